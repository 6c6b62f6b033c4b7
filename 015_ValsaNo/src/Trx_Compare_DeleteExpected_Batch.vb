' This form lets the user pick a subsidiary, comparison version, year and period, tick rows of
' expected-result records in a grid, and delete the ticked rows. Changing any picker clears errors
' and hands all four pickers to the business helper, which decides which grid rows are visible.
' Changing the year also refills and enables the period picker. The Delete button starts a
' progress thread, checks security and validation, then deletes each ticked row with an audit
' entry in its own transaction. Show All ticks or unticks every visible row.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsMessages
Imports DrateTix.FMerge_DataGridView
Imports System.Threading

Public Class Trx_Compare_DeleteExpected_Batch
    Inherits DrateTix.bsForm

#Region "Local Declaration"
    ''' <summary>
    ''' Besides building the form, this helper holds pTransactionYearType, which
    ''' cboPeriod_DataCompleteBinding reads to choose which columns to show.
    ''' </summary>
    Private pclsTrxCompareDeleteBatch As New clsTrxCompareDeleteBatch
    ''' <summary>
    ''' This one provider is shared: gf_Validate receives it, and every picker change, grid edit and
    ''' Show All toggle clears it.
    ''' </summary>
    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' This helper is used only for gf_DeleteRecord in the delete loop.
    ''' </summary>
    Private pclsTrxCompareExpectedBatch As New clsTrxCompareExpectedBatch
#End Region
    ''' <summary>
    ''' The period picker starts disabled and is enabled only once a year has text.
    ''' </summary>
    Private Sub Trx_Compare_DeleteExpected_Batch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Remove Tab
        tabInfomation.TabPages.Remove(tabpSummary)
        'Intialize Form
        pclsTrxCompareDeleteBatch.gf_IntializeForm(cboEntity, cboVersion)
        pclsTrxCompareDeleteBatch.gf_IntializeForm(lblPeriod, cboYear)
        'Intialize TB_Expected Result DataGridView
        pclsTrxCompareDeleteBatch.gf_IntializeTBExpResultDGV(2, dgvDetails)
        dgvDetails.Visible = True
        cboYear.Enabled = True
        cboPeriod.Enabled = False
        cboEntity.Focus()
        ' The access check runs after the form has been built, so a user group without
        ' "CompareModuleTranx" rights sees the form load and then close at once.
        If gf_ValidateAllowViewForm("CompareModuleTranx", UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' The code columns are hidden from the subsidiary lookup, and Description is shown under the
    ''' heading "Subsidiary".
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_Entity_Main_Code").Visible = False
            .Columns.Item("SubGroup_Code").Visible = False
            .Columns.Item("Description").HeaderText = "Subsidiary"
            .Columns.Item("Description").Width = 105
        End With
    End Sub
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        'Clear Expected result
        cboTextChange()
    End Sub
    Private Sub cboVersion_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboVersion.DataCompleteBinding
        With cboVersion.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_CompareVer_Code").Visible = False
        End With
    End Sub
    Private Sub cboVersion_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboVersion.TextChanged
        'Clear Expected result
        cboTextChange()
    End Sub
    Private Sub cboYearFilter_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboYear.DataCompleteBinding
        ' This handler casts sender instead of going through cboYear.frmLookUpDGV, so sender must
        ' be an FMerge_LookUpDGV or CType throws InvalidCastException.
        Dim pLookup As DrateTix.FMerge_LookUpDGV = CType(sender, DrateTix.FMerge_LookUpDGV)
        With pLookup.dgvLookUp
            .Columns.Item("Fin_Year_Code").Visible = False
            .Columns.Item("FiscalYear").HeaderText = "Fiscal Year"
            .Columns.Item("FiscalYear").Width = 105
            .Columns.Item("StartDate").Visible = False
        End With
    End Sub
    Private Sub cboYear_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboYear.TextChanged
        ' A year that is blank after trimming empties and disables the period picker. If the
        ' period held text, emptying it raises cboPeriod_TextChanged, so cboTextChange runs once
        ' there and again below.
        If cboYear.Text.Trim = "" Then
            cboPeriod.Text = ""
            cboPeriod.Enabled = False
        Else
            pclsTrxCompareDeleteBatch.gf_IntializePeriod(cboYear, cboPeriod)
            cboPeriod.Enabled = True
        End If
        cboTextChange()
    End Sub
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' With "Year" the FiscalYear column is shown, and with "Quarter" the quarter code
            ' column is shown. Any other value is treated as a period list and shows FiscalPeriod.
            If pclsTrxCompareDeleteBatch.pTransactionYearType = "Year" Then
                .Columns.Item("Fin_Period_Code").Visible = False
                .Columns.Item("Fin_Year_Code").Visible = False
                .Columns.Item("FiscalYear").HeaderText = "Financial Year"
                .Columns.Item("FiscalYear").Width = 105
            ElseIf pclsTrxCompareDeleteBatch.pTransactionYearType = "Quarter" Then
                .Columns.Item("Fin_Period_Code").Visible = False
                .Columns.Item("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns.Item("Fin_Period_Code").Visible = False
                .Columns.Item("RowNo").Visible = False
                .Columns.Item("FiscalPeriod").HeaderText = "Financial Period"
                .Columns.Item("FiscalPeriod").Width = 105
            End If
        End With
    End Sub
    Private Sub cboPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        'Clear Expected result
        cboTextChange()
    End Sub
    ''' <summary>
    ''' All four picker TextChanged handlers share this routine, so any change to the filters resets
    ''' row visibility and errors the same way.
    ''' </summary>
    Private Sub cboTextChange()
        'Clear Error
        ErrorProvider.Clear()
        'Make Expected Result Invisible
        pclsTrxCompareDeleteBatch.gf_InitializeDGVRowVisible(dgvDetails, cboEntity, cboVersion, cboYear, cboPeriod)
    End Sub
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        'Clear Error
        ErrorProvider.Clear()
        ' Only the first selected cell loses its error text, so an error left on other cells stays
        ' visible.
        If dgvDetails.SelectedCells.Count > 0 Then
            dgvDetails.SelectedCells.Item(0).ErrorText = ""
        End If
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        ' The delete loop runs on the UI thread, so the form is disabled to block input until the
        ' Finally block enables it again. The progress thread is marked as a background thread, so
        ' it does not keep the process alive after the form closes.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Dim demothread As System.Threading.Thread = Nothing
        demothread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor

        demothread.Priority = ThreadPriority.Highest
        demothread.IsBackground = True
        demothread.Start()
        Try
            Dim pDGVCurrentRow As Integer
            Dim pTrx_Compare_Expected_Result_Detail_Code As String
            Dim pEntity As String
            Dim pFin_CompareVer_Code As String
            Dim pVersion As String
            Dim pFin_Year_Code As String
            Dim pFin_Period_Code As String
            Dim pFiscalPeriod As String
            Dim pFiscalYear As String
            Dim pTransOpen As Boolean = False
            Try
                If pclsTrxCompareDeleteBatch.gf_ValidateUserSecurities(False) Then
                    If pclsTrxCompareDeleteBatch.gf_Validate(ErrorProvider, chkShowAll, dgvDetails) Then
                        With dgvDetails
                            If .Rows.Count > 0 Then
                                ' The loop runs from the last row to the first because RemoveAt
                                ' shifts later rows up. For example, with three rows where rows 0
                                ' and 2 are ticked, removing row 2 first leaves row 0 at index 0.
                                ' A forward loop would skip the row that slides into a removed
                                ' index.
                                For pDGVCurrentRow = .Rows.Count - 1 To 0 Step -1
                                    ' The cell value is converted to Boolean, so Nothing counts as
                                    ' unticked. A value that cannot be converted throws, which
                                    ' lands in the Catch block.
                                    If .Rows(pDGVCurrentRow).Cells("Select").Value Then
                                        'Begin New Trans
                                        gf_BeginTrans()
                                        ' This flag lets the Catch block roll back only while a
                                        ' row's transaction is open.
                                        pTransOpen = True
                                        ' The key passed to gf_DeleteRecord comes from the
                                        ' EntityCode column, together with the version code and
                                        ' period code read below.
                                        pTrx_Compare_Expected_Result_Detail_Code = IsDBStrNull(.Rows(pDGVCurrentRow).Cells("EntityCode").Value)
                                        pEntity = IsDBStrNull(.Rows(pDGVCurrentRow).Cells("Entity").Value)
                                        pFin_CompareVer_Code = IsDBStrNull(.Rows(pDGVCurrentRow).Cells("Fin_CompareVer_Code").Value)
                                        pVersion = IsDBStrNull(.Rows(pDGVCurrentRow).Cells("Version").Value)
                                        pFin_Year_Code = IsDBStrNull(.Rows(pDGVCurrentRow).Cells("Fin_Year_Code").Value)
                                        pFiscalYear = IsDBStrNull(.Rows(pDGVCurrentRow).Cells("FiscalYear").Value)

                                        pFin_Period_Code = IsDBStrNull(.Rows(pDGVCurrentRow).Cells("Fin_Period_Code").Value)
                                        pFiscalPeriod = IsDBStrNull(.Rows(pDGVCurrentRow).Cells("FiscalPeriod").Value)

                                        ' Each ticked row is deleted in its own transaction. A
                                        ' failure on one row does not undo rows already committed
                                        ' earlier in the loop.
                                        ' The audit entry is written inside the same
                                        ' transaction as the delete, before the commit. If it
                                        ' fails, the row is rolled back like a failed delete.
                                        If pclsTrxCompareExpectedBatch.gf_DeleteRecord(pTrx_Compare_Expected_Result_Detail_Code, pFin_CompareVer_Code, pFin_Period_Code) AndAlso _
                                            gf_AuditTrialInsert(Me.Name, pVersion, "", "", "", "", "", "", pEntity, "", "", pFiscalYear, pFiscalPeriod, "", "Delete", True, "") Then
                                            ' A row leaves the grid only when both the delete and
                                            ' the audit entry succeed, so failed rows stay in the
                                            ' grid and stay ticked.
                                            .Rows.RemoveAt(pDGVCurrentRow)
                                            'Commit Trans
                                            gf_CommitTrans()
                                        Else
                                            'RollBack Trans
                                            gf_RollbackTrans()
                                        End If
                                        ' The flag is cleared after the commit or rollback, so a
                                        ' later exception does not roll back a second time.
                                        pTransOpen = False
                                    End If
                                Next
                            End If
                        End With
                    End If
                End If
                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()



            Catch ex As System.Exception
                ' Only the transaction of the row being processed is undone. Rows committed
                ' earlier stay deleted and are already gone from the grid.
                If pTransOpen Then gf_RollbackTrans()
                System.Threading.Thread.Sleep(1000)
                SplashFrom.LoadingCircle1.Active = False
                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()
                gclsError.gf_ErrorHandler(ex)
            End Try
        Finally
            ' The Finally block runs on every path, including failed security checks or validation
            ' where nothing is deleted. It restores the cursor, stops the loading circle and
            ' enables the form.
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkShowAll.CheckedChanged
        Try
            'Clear Error
            ErrorProvider.Clear()
            Dim pDGVCurrentRow As Integer
            With dgvDetails
                If .Rows.Count > 0 Then
                    For pDGVCurrentRow = 0 To .Rows.Count - 1
                        ' Only visible rows change, so rows hidden by gf_InitializeDGVRowVisible
                        ' keep their tick state and may still be deleted if they were ticked
                        ' before being hidden.
                        If .Rows(pDGVCurrentRow).Visible Then
                            If chkShowAll.Checked Then
                                .Rows(pDGVCurrentRow).Cells("Select").Value = True
                            Else
                                .Rows(pDGVCurrentRow).Cells("Select").Value = False
                            End If
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

End Class
