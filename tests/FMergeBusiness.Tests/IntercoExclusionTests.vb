' Tests two interco exclusion steps. The first removes the account rows that match excluded entity
' pairs from a chart of accounts table, and the second pairs up the selected entities into a
' temporary table. An entity is told apart by its code together with the reference flag held in
' the cell tags. Both calls run inside a MessageBoxCloser scope.
Imports DrateTix

''' <summary>
''' Interco setup: the entity pairs generated for exclusion and the account rows they remove.
''' Entity tags hold "code|reference flag", as the entity lookups give them.
''' </summary>
Public Class IntercoExclusionTests

    <Fact>
    Public Sub ExclusionRowsAfterAnUnsetRowStillRemoveTheirAccounts()
        Dim dgCOAExclude As FMerge_DataGridViewEntry = NewGrid({"EntityI", "EntityII", "AccCode"})
        dgCOAExclude.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "Exclude"})
        ' The first exclusion row is blank and unticked, and the ticked row after it must still be
        ' processed.
        dgCOAExclude.Rows.Add("", "", "", False)
        dgCOAExclude.Rows.Add("Alpha", "Beta", "", True)
        dgCOAExclude.Rows(1).Cells("EntityI").Tag = "12|No"
        dgCOAExclude.Rows(1).Cells("EntityII").Tag = "15|No"
        Dim dtCOA As New DataTable
        For Each sName As String In New String() {"Fin_Interco_EntityCode", "EntityReference", "Fin_Interco_EntityDealCode", "DealEntityReference", "Fin_COA_Code"}
            dtCOA.Columns.Add(sName)
        Next
        ' The contra table starts as an empty copy with the same columns.
        Dim dtCOAContra As DataTable = dtCOA.Clone
        dtCOA.Rows.Add("12", "No", "15", "No", "100")
        ' Both rows have entity 12 and account 100; the first pairs it with entity 15 and the
        ' second with entity 20.
        dtCOA.Rows.Add("12", "No", "20", "No", "100")

        Using New MessageBoxCloser
            Assert.True(New clsTrxInterco().gf_ExcludeEntitiesCOA(dgCOAExclude, dtCOA, dtCOAContra))
        End Using

        Assert.Equal(1, dtCOA.Rows.Count)
        ' The 12/15 row is removed by the Alpha / Beta exclusion, and the 12/20 row stays.
        Assert.Equal("20", dtCOA.Rows(0)("Fin_Interco_EntityDealCode"))
    End Sub

    <Fact>
    Public Sub GeneratedPairsIncludeAReferenceEntityAndKeepAnExistingReversedPair()
        Dim dgEntityExclude As New FMerge_DataGridViewEntry With {.AllowUserToAddRows = False}
        dgEntityExclude.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "Select"})
        For Each sName As String In New String() {"Fin_Entity_Main_Code", "Description", "EntityReference"}
            dgEntityExclude.Columns.Add(sName, sName)
        Next
        dgEntityExclude.Rows.Add(True, "12", "Alpha", "No")
        ' This row has the same code 12 as Alpha but a different reference flag, so it counts as a
        ' separate entity in the pairs.
        dgEntityExclude.Rows.Add(True, "12", "Alpha Partner", "Yes")
        dgEntityExclude.Rows.Add(True, "15", "Beta", "No")
        ' Beta / Alpha is already excluded, stored in the reverse order of the generated pair.
        Dim dgCOAExclude As FMerge_DataGridViewEntry = NewGrid({"EntityI", "EntityII", "AccCode", "AccDesc"})
        dgCOAExclude.Rows.Add("Beta", "Alpha", "", "")
        dgCOAExclude.Rows(0).Cells(0).Tag = "15|No"
        dgCOAExclude.Rows(0).Cells(1).Tag = "12|No"
        Dim dtCOAExcludeTemp As New DataTable

        Using New MessageBoxCloser
            Assert.True(New clsTrxInterco().gf_GenerateEntityExclusion(dgEntityExclude, dgCOAExclude, New CheckBox, dtCOAExcludeTemp))
        End Using

        Dim aPairs As List(Of String) = dtCOAExcludeTemp.Rows.Cast(Of DataRow).Select(Function(dr) CStr(dr("EntityDesc")) & " / " & CStr(dr("EntityDescII"))).ToList()
        ' Three entities give three pairs. The existing reversed pair Beta / Alpha comes first and
        ' stands in for Alpha / Beta, which is not added a second time.
        Assert.Equal(New String() {"Beta / Alpha", "Alpha / Alpha Partner", "Alpha Partner / Beta"}, aPairs)
    End Sub

End Class
