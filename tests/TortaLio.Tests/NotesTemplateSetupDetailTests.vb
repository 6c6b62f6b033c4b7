Imports System.Collections.Generic

''' <summary>
''' The Formula2 picker of the notes template cell detail (clsMNotesTemplateSetupDetail) leaves out
''' every column whose formula on the same row leads back to the cell's own column.
''' </summary>
Public Class NotesTemplateSetupDetailTests

    <Fact>
    Public Sub Formula2PickerLeavesOutColumnsReachedThroughALaterCodeOfALevel()
        ' On row R, columns A and B refer to the cell's own column P, C refers to B and D to C.
        ' A has no further references, so D is reached only through B, the second code of its level.
        Dim objReturn2 As New DataTable
        For Each sName As String In New String() {"Fin_Notes_SubCategory_Code", "Fin_Notes_SubTranx_Code", _
                                                  "Fin_Other_ColumnCode", "Fin_Other_RowCode", "ExtraType", "FormulaNature"}
            objReturn2.Columns.Add(sName, GetType(String))
        Next
        objReturn2.Rows.Add("A", "R", "P", "R", "Formula2", "")
        objReturn2.Rows.Add("B", "R", "P", "R", "Formula2", "")
        objReturn2.Rows.Add("C", "R", "B", "R", "Formula2", "")
        objReturn2.Rows.Add("D", "R", "C", "R", "Formula2", "")

        Dim objReturn As New DataTable
        For Each sName As String In New String() {"Fin_Notes_SubCategory_Code", "Fin_Notes_SubTranx_Code", "ExtraType"}
            objReturn.Columns.Add(sName, GetType(String))
        Next

        ' The parent grid keeps six leading columns and rows; the template columns "Rpt<code>"
        ' follow.
        Dim dgParent As New DrateTix.FMerge_DataGridViewEntry
        dgParent.AllowUserToAddRows = False
        dgParent.Columns.Add("Fin_Notes_SubTranx_Code", "")
        dgParent.Columns.Add("No", "")
        For i As Integer = 2 To 5
            dgParent.Columns.Add("Lead" & i, "")
        Next
        For Each sCode As String In New String() {"P", "A", "B", "C", "D", "E"}
            dgParent.Columns.Add("Rpt" & sCode, sCode)
        Next
        dgParent.Rows.Add(7)

        Dim dgFormula As New DrateTix.FMerge_DataGridViewEntry
        Call New TortaLio.clsMNotesTemplateSetupDetail().gf_IntializeFormulaDGV(dgFormula, "Formula2", "P", "R", dgParent, _
                                                                                New DataRow() {}, objReturn, objReturn2)

        Dim lstOffered As New List(Of String)
        For Each dgRow As DataGridViewRow In dgFormula.Rows
            lstOffered.Add(CStr(dgRow.Cells("Formula").Tag))
        Next
        Assert.Equal(New String() {"E"}, lstOffered.ToArray())

        dgFormula.Dispose()
        dgParent.Dispose()
    End Sub

End Class
