Public Class BudgetGraphTests

    ''' <summary>
    ''' The graph report adds its top-value filter and two options to the budget report's controls.
    ''' </summary>
    <Fact>
    Public Sub BudgetGraphIsCreatedWithItsOwnControls()
        Using frm As New LorbeFen.Rpt_Budget_Graph
            Assert.IsType(Of DrateTix.FMerge_NumberBox)(frm.Controls.Find("txtFilterOption", True)(0))
            Assert.IsType(Of CheckBox)(frm.Controls.Find("chkIncludeOther", True)(0))
            Assert.IsType(Of CheckBox)(frm.Controls.Find("chkFavourable", True)(0))
            Assert.IsType(Of DrateTix.FMerge_LookUp)(frm.Controls.Find("cboPlan", True)(0))
        End Using
    End Sub

End Class
