' A Windows form for deleting trial-balance compare batches. The user picks entity, compare
' version, year and period, the matching batches show in a grid, and the user ticks the rows to
' delete. Load configures the lookups and closes the form if the user group lacks view rights.
' Every filter change clears error icons and has the delete-batch object decide which grid rows
' are visible. Delete starts BackgroundProcessBar on a background thread, checks securities and
' the selection, and deletes each ticked row in its own transaction with an audit entry.
Imports FMergeBusiness
Imports DrateTix
Imports System.Threading
Public Class Trx_Compare_DeleteTB_Batch
    ''' <summary>
    ''' Handles form setup, period loading, row filtering and validation; the actual delete goes
    ''' through pclsTrxCompareTBBatch instead.
    ''' </summary>
    Private pclsTrxCompareDeleteBatch As New clsTrxCompareDeleteBatch
    Private ErrorProvider As New ErrorProvider

    Private pclsTrxCompareTBBatch As New clsTrxCompareTBBatch

    Private Sub Trx_Compare_DeleteTB_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnAllowUserAccessForm As Boolean

        ' The summary tab is removed at load, so only the details tab is shown on this form.
        tabInfomation.TabPages.Remove(tabpSummary)
        ' The same initializer is applied to the entity/version pair and then to the period
        ' label/year pair.
        pclsTrxCompareDeleteBatch.gf_IntializeForm(cboEntity, cboVersion)
        pclsTrxCompareDeleteBatch.gf_IntializeForm(lblPeriod, cboYear)
        pclsTrxCompareDeleteBatch.gf_IntializeTBExpResultDGV(1, dgvDetails)

        dgvDetails.Visible = True

        cboYear.Enabled = True
        ' Period stays disabled until a year is entered, because cboYear_TextChanged loads periods
        ' from the chosen year.
        cboPeriod.Enabled = False

        cboEntity.Focus()
        ' The access check runs after setup; if it fails the form closes and Exit Sub skips any
        ' further Load work.
        blnAllowUserAccessForm = clsData.gf_ValidateAllowViewForm("CompareModuleTranx", clsData.UserGroupId, False)
        If Not blnAllowUserAccessForm Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Hides the code columns so the entity lookup shows only the description, relabelled as the
    ''' subsidiary.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        cboTextChange()
    End Sub

    Private Sub cboVersion_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboVersion.DataCompleteBinding
        With cboVersion.frmLookUpDGV.dgvLookUp
            .Columns("Fin_CompareVer_Code").Visible = False
        End With
    End Sub

    Private Sub cboVersion_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboVersion.TextChanged
        cboTextChange()
    End Sub

    Private Sub cboYearFilter_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboYear.DataCompleteBinding
        ' Casts sender rather than naming cboYear, so it works for whichever lookup raised it; a
        ' sender of another type would throw InvalidCastException.
        With CType(sender, FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_Year_Code").Visible = False
            .Columns("FiscalYear").HeaderText = "Fiscal Year"
            .Columns("FiscalYear").Width = 105
            .Columns("StartDate").Visible = False
        End With
    End Sub

    Private Sub cboYear_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboYear.TextChanged
        ' Clearing the year blanks and disables period, since a period has no meaning without a
        ' year; otherwise the period list is reloaded for the new year.
        If cboYear.Text.Trim = "" Then
            cboPeriod.Text = ""
            cboPeriod.Enabled = False
        Else
            pclsTrxCompareDeleteBatch.gf_IntializePeriod(cboYear, cboPeriod)
            cboPeriod.Enabled = True
        End If
        ' Runs after both branches, so the grid is refiltered whether the year was set or cleared.
        cboTextChange()
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' The lookup's columns depend on pTransactionYearType: "Year" and "Quarter" get their
            ' own layouts, and any other value falls to the fiscal-period layout.
            If pclsTrxCompareDeleteBatch.pTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxCompareDeleteBatch.pTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    Private Sub cboPeriod_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        cboTextChange()
    End Sub

    ''' <summary>
    ''' Shared by all four filter TextChanged handlers: error icons are cleared first, then the
    ''' delete-batch object sets row visibility from the current entity, version, year and period.
    ''' </summary>
    Private Sub cboTextChange()
        ErrorProvider.Clear()
        pclsTrxCompareDeleteBatch.gf_InitializeDGVRowVisible(dgvDetails _
                                                   , cboEntity _
                                                   , cboVersion _
                                                   , cboYear _
                                                   , cboPeriod _
                                                   )
    End Sub

    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        ErrorProvider.Clear()
        ' Only the first selected cell has its error text cleared after an edit.
        If Me.dgvDetails.SelectedCells.Count > 0 Then
            Me.dgvDetails.SelectedCells(0).ErrorText = ""
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim a As Integer
        Dim strEntity As String
        Dim strEntityCode As String
        Dim strPeriodCode As String
        Dim strYearCode As String
        Dim strCompareVersionCode As String
        Dim strCompareVersion As String
        Dim strPeriod As String
        Dim strFiscalYear As String
        Dim objThread As Thread = Nothing
        Dim blnTransOpen As Boolean = False
        ' The form is disabled for the whole run to block a second click; Finally turns it back
        ' on.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        ' IsBackground lets the process exit even if this thread is still running.
        objThread = New Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        objThread.Priority = ThreadPriority.Highest
        With objThread
            .IsBackground = True
            .Start()
        End With
        Try

            ' Two gates: user securities, then validation of the ticked grid rows; if either fails
            ' nothing is deleted, but Finally still restores the form.
            If pclsTrxCompareDeleteBatch.gf_ValidateUserSecurities(False) Then
                If pclsTrxCompareDeleteBatch.gf_Validate(ErrorProvider _
                                , chkShowAll _
                                , dgvDetails _
                                ) Then

                    With dgvDetails
                        If .Rows.Count > 0 Then
                            ' Walks backwards because RemoveAt shifts later rows up: with ticked
                            ' rows 0 and 2, removing 2 first leaves index 0 unchanged, while a
                            ' forward loop would skip rows and pass the count taken at the start.
                            For a = .Rows.Count - 1 To 0 Step -1
                                If CBool(.Rows(a).Cells("Select").Value) Then
                                    ' One transaction per ticked row, so each row commits or rolls
                                    ' back on its own; blnTransOpen tells Catch whether one is
                                    ' open.
                                    clsConnection.gf_BeginTrans()
                                    blnTransOpen = True
                                    ' Code columns drive the delete, while the display columns
                                    ' (entity, version, fiscal year, period) go into the audit
                                    ' entry.
                                    strEntity = clsExtended.IsDBStrNull(.Rows(a).Cells("Entity").Value)
                                    strEntityCode = clsExtended.IsDBStrNull(.Rows(a).Cells("EntityCode").Value)
                                    strCompareVersionCode = clsExtended.IsDBStrNull(.Rows(a).Cells("Fin_CompareVer_Code").Value)
                                    strCompareVersion = clsExtended.IsDBStrNull(.Rows(a).Cells("Version").Value)
                                    strYearCode = clsExtended.IsDBStrNull(.Rows(a).Cells("Fin_Year_Code").Value)
                                    strFiscalYear = clsExtended.IsDBStrNull(.Rows(a).Cells("FiscalYear").Value)
                                    strPeriodCode = clsExtended.IsDBStrNull(.Rows(a).Cells("Fin_Period_Code").Value)
                                    strPeriod = clsExtended.IsDBStrNull(.Rows(a).Cells("FiscalPeriod").Value)

                                    ' AndAlso writes the audit entry only if the delete returned
                                    ' True; if either returns False the row is rolled back and
                                    ' stays in the grid.
                                    If pclsTrxCompareTBBatch.gf_DeleteRecord(strEntityCode, strCompareVersionCode, strPeriodCode) AndAlso _
                                        clsExtended.gf_AuditTrialInsert(Me.Name _
                                        , strCompareVersion _
                                        , "" _
                                        , "" _
                                        , "" _
                                        , "" _
                                        , "" _
                                        , "" _
                                        , strEntity _
                                        , "" _
                                        , "" _
                                        , strFiscalYear _
                                        , strPeriod _
                                        , "" _
                                        , "Delete" _
                                        , True _
                                        , "" _
                                        ) Then
                                        ' The row leaves the grid only on success, before the
                                        ' commit.
                                        .Rows.RemoveAt(a)
                                        clsConnection.gf_CommitTrans()
                                    Else
                                        clsConnection.gf_RollbackTrans()
                                    End If
                                    ' Cleared after commit or rollback, so an exception on a later
                                    ' row does not roll back a closed transaction.
                                    blnTransOpen = False
                                End If
                            Next

                        End If
                    End With
                End If
            End If

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()


        Catch ex As Exception
            ' An exception leaves the loop, so an open transaction is rolled back and later ticked
            ' rows are not processed; rows committed earlier stay deleted.
            If blnTransOpen Then clsConnection.gf_RollbackTrans()
            ' Cancels an abort pending on the current thread so the handler can finish restoring
            ' the form.
            If (Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                Thread.ResetAbort()
            End If
            Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            ' The error is passed to the shared handler only after the form is re-enabled.
            gclsError.gf_ErrorHandler(ex)
        Finally
            ' Finally also runs on every exit, so the cursor and the enabled form are always
            ' restored.
            Me.Cursor = Cursors.Default
            ' Pending window messages are processed before the loading circle is stopped and the
            ' form restored.
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try

    End Sub

    ''' <summary>
    ''' Ticks or unticks Select only on visible rows, so rows hidden by the current filters keep
    ''' their own state.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Dim a As Integer

        Try
            ErrorProvider.Clear()

            With dgvDetails
                If .Rows.Count > 0 Then
                    For a = 0 To .Rows.Count - 1
                        If .Rows(a).Visible Then
                            If chkShowAll.Checked Then
                                .Rows(a).Cells("Select").Value = True
                            Else
                                .Rows(a).Cells("Select").Value = False
                            End If
                        End If
                    Next
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub
End Class
