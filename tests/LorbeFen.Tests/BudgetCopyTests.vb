Public Class BudgetCopyTests

    ''' <summary>
    ''' The batch copy of a budget checks the source before the target and flags the first choice
    ''' missing; the target fields share the source messages.
    ''' </summary>
    <Fact>
    Public Sub BatchCopyFlagsTheMissingTargetPlan()
        Dim pcls As New LorbeFen.clsCOAImportTBBudget
        Dim errProvider As New ErrorProvider
        Dim lookups(5) As DrateTix.FMerge_LookUp
        For i As Integer = 0 To 5
            lookups(i) = New DrateTix.FMerge_LookUp
            lookups(i).Text = "X"
        Next
        lookups(4).Text = ""

        Assert.False(pcls.gf_ValidateCopy(errProvider, lookups(0), lookups(1), lookups(2), lookups(3), lookups(4), lookups(5)))
        Assert.Equal("Please Select Plan.", errProvider.GetError(lookups(4)))
        Assert.Equal("", errProvider.GetError(lookups(1)))

        lookups(4).Text = "X"
        Assert.True(pcls.gf_ValidateCopy(errProvider, lookups(0), lookups(1), lookups(2), lookups(3), lookups(4), lookups(5)))
    End Sub

End Class
