Partial Public Class clsTrxGoodwillScheduleMain

    ''' <summary>
    ''' The trial balance grids, checked last before a save or a generate: every line that carries
    ''' an amount must carry an account. A grid not given (the schedules with two trial balances) or
    ''' whose tab the chosen type removed is skipped; on an error the grid's tab is shown and the
    ''' line's account cell selected.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, _
                                          ByRef dgTB2 As DrateTix.FMerge_DataGridViewEntry, Optional ByRef dgTB3 As DrateTix.FMerge_DataGridViewEntry = Nothing, _
                                          Optional ByRef TabDetails As System.Windows.Forms.TabControl = Nothing) As Boolean
        Dim dgTB As DrateTix.FMerge_DataGridViewEntry
        Dim dgvRow As DataGridViewRow
        Try
            ErrorProvider.Clear()
            For Each dgTB In New DrateTix.FMerge_DataGridViewEntry() {dgTB1, dgTB2, dgTB3}
                If dgTB Is Nothing Then Continue For
                If TypeOf dgTB.Parent Is TabPage AndAlso TabDetails IsNot Nothing AndAlso Not TabDetails.TabPages.Contains(CType(dgTB.Parent, TabPage)) Then Continue For
                For Each dgvRow In dgTB.Rows
                    If IsDBNumberNull(dgvRow.Cells("Debit").Value) <> 0 Or IsDBNumberNull(dgvRow.Cells("Credit").Value) <> 0 Or _
                       IsDBNumberNull(dgvRow.Cells("Forex_Debit").Value) <> 0 Or IsDBNumberNull(dgvRow.Cells("Forex_Credit").Value) <> 0 Then
                        If IsDBStrNull(dgvRow.Cells("Fin_COA_Code").Value) = "" Then
                            If TypeOf dgTB.Parent Is TabPage AndAlso TabDetails IsNot Nothing Then TabDetails.SelectTab(CType(dgTB.Parent, TabPage))
                            dgvRow.Cells("Fin_COA_Code").Selected = True
                            ErrorProvider.SetError(dgTB, clsError.resourcesError.GetString("TrxJournalAccCode"))
                            Return False
                        End If
                    End If
                Next
            Next
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

End Class
