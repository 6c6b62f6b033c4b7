' Windows form for deleting comparison records in batch: the user picks an entity and a version,
' ticks rows in the details grid, and deletes the ticked rows. Load checks security and fills the
' combos and grid through pclsTrxCompareDeleteBatch. Changing either combo re-applies the grid's
' row visibility, and Show All ticks or unticks only the rows currently visible. Delete validates
' first, then works through the ticked rows, deleting each one through pclsTrxCompareCOABatch and
' writing an audit entry, with each row in its own transaction.
Option Strict Off
Imports DrateTix
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports System.Threading
Public Class Trx_Compare_DeleteCOA_Batch
    ''' <summary>
    ''' Handles security checks, combo and grid setup, row visibility and pre-delete validation; the
    ''' actual deletion goes through pclsTrxCompareCOABatch below.
    ''' </summary>
    Private pclsTrxCompareDeleteBatch As New clsTrxCompareDeleteBatch
    ''' <summary>
    ''' Shared by validation and the edit handlers, which clear it whenever the user changes input
    ''' so stale errors vanish.
    ''' </summary>
    Dim ErrorProvider As New ErrorProvider
    Dim pclsTrxCompareCOABatch As New clsTrxCompareCOABatch

    Private Sub Trx_Compare_DeleteCOA_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The summary tab is removed at load, so only the details tab is shown on this form.
        Me.tabInfomation.TabPages.Remove(tabpSummary)

        If Not (pclsTrxCompareDeleteBatch.gf_ValidateUserSecurities(False)) Then
            Exit Sub
        End If

        With pclsTrxCompareDeleteBatch
            .gf_IntializeForm(cboEntity, cboVersion)
            .gf_IntializeCOADGV(dgvDetails)
        End With
        dgvDetails.Visible = True

        cboEntity.Focus()

        ' This view-permission check runs after the form is set up; if it fails, the form closes.
        If gf_ValidateAllowViewForm("CompareModuleTranx", UserGroupId) = False Then
            Me.Close()
        End If
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding

        ' Hides the code columns in the entity lookup so the user sees only the description,
        ' labelled as Subsidiary.
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        cboTextChange()
    End Sub

    Private Sub cboVersion_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboVersion.DataCompleteBinding

        With cboVersion.frmLookUpDGV.dgvLookUp
            .Columns("Fin_CompareVer_Code").Visible = False
        End With

    End Sub

    Private Sub cboVersion_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboVersion.TextChanged
        cboTextChange()
    End Sub

    ''' <summary>
    ''' Both combos call this, so a change to either entity or version clears errors and hands the
    ''' grid and both combos to gf_InitializeDGVRowVisible.
    ''' </summary>
    Private Sub cboTextChange()
        ErrorProvider.Clear()
        pclsTrxCompareDeleteBatch.gf_InitializeDGVRowVisible(dgvDetails, cboEntity, cboVersion)

    End Sub

    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        ErrorProvider.Clear()
        ' Only the first selected cell's error text is cleared.
        If dgvDetails.SelectedCells.Count > 0 Then
            dgvDetails.SelectedCells(0).ErrorText = ""
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        ' The form is disabled while the batch runs so the user cannot edit the grid or click
        ' again mid-delete.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Dim BackgroundThread As System.Threading.Thread = Nothing
        Dim nextMethod = New ThreadStart(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        BackgroundThread = New Thread(nextMethod)
        BackgroundThread.Priority = ThreadPriority.Highest
        ' As a background thread it does not keep the process alive if the form's application
        ' exits.
        BackgroundThread.IsBackground = True
        BackgroundThread.Start()
        ' Set while a row's transaction is open so the Catch block knows whether a rollback is
        ' owed.
        Dim blnInTrans As Boolean = False
        Try

            If pclsTrxCompareDeleteBatch.gf_ValidateUserSecurities(False) Then
                With pclsTrxCompareDeleteBatch
                    If .gf_Validate(ErrorProvider, chkShowAll, dgvDetails) Then
                        With dgvDetails
                            Dim intRow As Integer
                            If .Rows.Count > 0 Then
                                ' Walks from the last row up so RemoveAt does not shift unvisited
                                ' rows; with rows 0 to 3, removing 3 and then 2 leaves rows 0 and
                                ' 1 at their indexes.
                                For intRow = .Rows.Count - 1 To 0 Step -1
                                    If .Rows(intRow).Cells("Select").Value Then
                                        clsConnection.gf_BeginTrans()
                                        blnInTrans = True
                                        ' The code columns are the keys passed to the delete,
                                        ' while the Entity and Version display values go into the
                                        ' audit entry.
                                        Dim strCriteria As String = clsExtended.IsDBStrNull(.Rows(intRow).Cells("EntityCode").Value)
                                        Dim stSubsidiaryCriteria As String = clsExtended.IsDBStrNull(.Rows(intRow).Cells("Entity").Value)
                                        Dim strVersionCriteria As String = clsExtended.IsDBStrNull(.Rows(intRow).Cells("Fin_CompareVer_Code").Value)
                                        Dim stVersion As String = clsExtended.IsDBStrNull(.Rows(intRow).Cells("Version").Value)
                                        ' The row is removed and committed only when both the
                                        ' delete and the audit insert succeed; if either fails,
                                        ' the whole row's work is rolled back.
                                        If pclsTrxCompareCOABatch.gf_DeleteRecord(strCriteria, strVersionCriteria) AndAlso _
                                            clsExtended.gf_AuditTrialInsert(Me.Name, stVersion, "", "", "", "", "", "", stSubsidiaryCriteria, "", "", "", "", "", "Delete", True, "") Then
                                            .Rows.RemoveAt(intRow)
                                            clsConnection.gf_CommitTrans()
                                        Else
                                            clsConnection.gf_RollbackTrans()
                                        End If
                                        blnInTrans = False
                                    End If
                                Next
                            End If
                        End With
                    End If
                End With
            End If
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            ' Exit Sub still runs the Finally block, which restores the cursor and stops the
            ' loading circle on success too.
            Exit Sub
        Catch ex As Exception
            If blnInTrans Then clsConnection.gf_RollbackTrans()
            Me.Cursor = Cursors.Default
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            ' If an abort has been requested on this thread, it is reset so the handler can finish
            ' restoring the form and reporting the error.
            If (Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                Thread.ResetAbort()
            End If
            Thread.Sleep(1000)
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        End Try
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            ErrorProvider.Clear()
            With dgvDetails
                If .Rows.Count > 0 Then
                    Dim intRow As Integer
                    For intRow = 0 To .Rows.Count - 1
                        ' Hidden rows, filtered out by the entity and version combos, keep their
                        ' current Select value.
                        If .Rows(intRow).Visible Then
                            If chkShowAll.Checked Then
                                .Rows(intRow).Cells("Select").Value = True
                            Else
                                .Rows(intRow).Cells("Select").Value = False
                            End If
                        End If
                    Next
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
End Class
