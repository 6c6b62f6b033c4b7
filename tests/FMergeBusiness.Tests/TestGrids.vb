Imports DrateTix

''' <summary>
''' Grids and account lookups as the entry screens hand them to the business classes.
''' </summary>
Friend Module TestGrids

    ''' <summary>A grid that takes no added rows, with the named columns and the given lines.</summary>
    Friend Function NewGrid(ByVal aNames() As String, ByVal ParamArray aLines()() As Object) As FMerge_DataGridViewEntry
        Dim dg As New FMerge_DataGridViewEntry With {.AllowUserToAddRows = False}
        For Each sName As String In aNames
            dg.Columns.Add(sName, sName)
        Next
        For Each aLine As Object() In aLines
            dg.Rows.Add(aLine)
        Next
        Return dg
    End Function

    ''' <summary>An account lookup set to its one account.</summary>
    Friend Function NewAccount(ByVal sFinCode As String, ByVal sCode As String, ByVal sDescription As String) As FMerge_LookUp
        Dim dt As New DataTable
        dt.Columns.Add("Fin_COA_Code")
        dt.Columns.Add("COA_Code")
        dt.Columns.Add("Description")
        dt.Rows.Add(sFinCode, sCode, sDescription)
        Dim cbo As New FMerge_LookUp With {.LookupDataBinding = dt, .ReturnValue = "Description"}
        cbo.ReturnID(sFinCode, "Fin_COA_Code")
        Return cbo
    End Function

End Module
