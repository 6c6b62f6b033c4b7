' Batch deletion of compare journal rows from a grid, filtered by entity, version, year and period
' lookups. Every filter change goes through cboTextChange, which clears errors and hands the grid
' and all four filter boxes to gf_InitializeDGVRowVisible. The show-all box ticks or unticks the
' Select cell of visible rows. Delete then walks the ticked rows and deletes each record, writes
' an audit entry for it and removes its row. The grid and ErrorProvider are the state these
' handlers share.
Imports FMergeBusiness.clsExtended

Public Class Trx_Compare_DeleteJr_Batch
#Region "Class Level Variable"
    ''' <summary>
    ''' Business helper for form setup, period lists, validation and the year-type setting that
    ''' decides the period lookup's column layout.
    ''' </summary>
    Private pclsTrxCompareDeleteBatch As New clsTrxCompareDeleteBatch
    ''' <summary>
    ''' Shared by all handlers: cleared on each filter change, cell edit and show-all toggle, and
    ''' passed to gf_Validate before a delete.
    ''' </summary>
    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Used here only to delete individual compare journal records.
    ''' </summary>
    Private pclsWCompareJournal As New clsWCompareJournal
#End Region
#Region "Form Level Event"
    Private Sub Trx_Compare_DeleteJr_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.tabInfomation.TabPages.Remove(Me.tabpSummary)
        'Intialize Form
        pclsTrxCompareDeleteBatch.gf_IntializeForm(Me.cboEntity, Me.cboVersion)
        ' Second overload of gf_IntializeForm, this time for the period label and year lookup.
        pclsTrxCompareDeleteBatch.gf_IntializeForm(Me.lblPeriod, Me.cboYear)
        pclsTrxCompareDeleteBatch.gf_IntializeJrDGV(Me.dgvDetails)

        Me.dgvDetails.Visible = True
        Me.cboYear.Enabled = True
        ' Period stays locked until a year is chosen; cboYear_TextChanged unlocks it and loads its
        ' list.
        Me.cboPeriod.Enabled = False

        Me.cboEntity.Focus()

        ' The view permission is checked only after setup has run; without it the form closes
        ' straight away.
        If Not FMergeBusiness.clsData.gf_ValidateAllowViewForm("CompareModuleTranx", FMergeBusiness.clsData.UserGroupId, False) Then
            Me.Close()
        End If
    End Sub

#End Region
#Region "Entity LookUp"
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            ' Columns are addressed by name, so each named column must exist in the lookup's data
            ' or the indexer returns Nothing and the property set throws.
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        Me.cboTextChange()
    End Sub
#End Region
#Region "General"
    Private Sub cboVersion_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboVersion.DataCompleteBinding
        With cboVersion.frmLookUpDGV.dgvLookUp
            .Columns("Fin_CompareVer_Code").Visible = False
        End With
    End Sub
    Private Sub cboVersion_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboVersion.TextChanged
        Me.cboTextChange()
    End Sub
    Private Sub cboYearFilter_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboYear.DataCompleteBinding
        ' Unlike the other binding handlers, this one reaches the lookup through the sender cast
        ' rather than the control field.
        Dim lclsLookUpDGV As DrateTix.FMerge_LookUpDGV = CType(sender, DrateTix.FMerge_LookUpDGV)
        With lclsLookUpDGV.dgvLookUp
            .Columns("Fin_Year_Code").Visible = False
            .Columns("FiscalYear").HeaderText = "Fiscal Year"
            .Columns("FiscalYear").Width = 105
            .Columns("StartDate").Visible = False
        End With
    End Sub
    Private Sub cboYear_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboYear.TextChanged
        ' An empty year also empties and locks the period, since periods are loaded per year; that
        ' text change fires cboPeriod_TextChanged, so cboTextChange can run twice here.
        If Me.cboYear.Text.Trim = "" Then
            Me.cboPeriod.Text = ""
            Me.cboPeriod.Enabled = False
        Else
            pclsTrxCompareDeleteBatch.gf_IntializePeriod(Me.cboYear, Me.cboPeriod)
            Me.cboPeriod.Enabled = True
        End If
        Me.cboTextChange()
    End Sub
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' The period lookup has three column layouts: one when the year type is "Year", one
            ' for "Quarter", and a period layout for any other value.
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
        Me.cboTextChange()
    End Sub
    ''' <summary>
    ''' Common path for all four filter boxes.
    ''' </summary>
    Private Sub cboTextChange()
        ErrorProvider.Clear()
        pclsTrxCompareDeleteBatch.gf_InitializeDGVRowVisible(Me.dgvDetails, Me.cboEntity, Me.cboVersion, Me.cboYear, Me.cboPeriod)
    End Sub
#End Region

    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        ErrorProvider.Clear()
        ' Only the first selected cell has its error text cleared.
        If Me.dgvDetails.SelectedCells.Count > 0 Then
            Me.dgvDetails.SelectedCells(0).ErrorText = ""
        End If
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Close()
    End Sub

#Region "Delete"

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        ' The form is locked and a background thread runs BackgroundProcessBar while the deletes
        ' run on the UI thread; IsBackground keeps that thread from holding the process open.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim myThread As New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        myThread.Priority = Threading.ThreadPriority.Highest
        myThread.IsBackground = True
        myThread.Start()

        Try

            Dim intCount As Integer
            Dim iCompareJrCode As String
            Dim iEntityCode As String
            Dim iEntity As String
            Dim iYearCode As String
            Dim iPeriodCode As String
            Dim iVersionCode As String
            Dim iVersionName As String
            Dim istrFiscalPeriod As String
            Dim istrFiscalYear As String


            If pclsTrxCompareDeleteBatch.gf_ValidateUserSecurities(False) Then
                If pclsTrxCompareDeleteBatch.gf_Validate(ErrorProvider, Me.chkShowAll, Me.dgvDetails) Then
                    With dgvDetails
                        If .Rows.Count > 0 Then
                            ' Walks from the last row to the first because RemoveAt shifts later
                            ' rows up: with 5 rows, removing index 2 moves the old index 3 into
                            ' slot 2, which a forward loop would then skip.
                            For intCount = .Rows.Count - 1 To 0 Step -1

                                ' Only rows whose Select cell is ticked are processed; the named
                                ' cells are read as strings through IsDBStrNull.
                                If CType(.Rows(intCount).Cells("Select").Value, Boolean) = True Then
                                    iCompareJrCode = IsDBStrNull(.Rows(intCount).Cells("Fin_Compare_Jr_Code").Value)
                                    iEntityCode = IsDBStrNull(.Rows(intCount).Cells("EntityCode").Value)
                                    iEntity = IsDBStrNull(.Rows(intCount).Cells("Entity").Value)
                                    iVersionCode = IsDBStrNull(.Rows(intCount).Cells("Fin_CompareVer_Code").Value)
                                    iVersionName = IsDBStrNull(.Rows(intCount).Cells("Version").Value)
                                    iYearCode = IsDBStrNull(.Rows(intCount).Cells("Fin_Year_Code").Value)
                                    istrFiscalYear = IsDBStrNull(.Rows(intCount).Cells("FiscalYear").Value)
                                    iPeriodCode = IsDBStrNull(.Rows(intCount).Cells("Fin_Period_Code").Value)
                                    istrFiscalPeriod = IsDBStrNull(.Rows(intCount).Cells("FiscalPeriod").Value)

                                    ' A row leaves the grid only if its delete returns True; rows
                                    ' whose delete fails stay visible and ticked.
                                    If pclsWCompareJournal.gf_DeleteRecord(iCompareJrCode, True, Me.Name) = True Then

                                        ' The audit entry records version name, entity, fiscal
                                        ' year and fiscal period with action "Delete". If it
                                        ' fails, the method returns at once, so rows above this
                                        ' one are not processed, though Finally still restores the
                                        ' form.
                                        If gf_AuditTrialInsert(Me.Name, iVersionName, "", "", "", "", "", "", iEntity, "", "", istrFiscalYear, istrFiscalPeriod, "", "Delete", False, "") = False Then
                                            Exit Sub
                                        End If

                                        .Rows.RemoveAt(intCount)
                                    End If
                                End If
                            Next
                        End If

                    End With
                End If
            End If
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch Ex As Exception

            ' If the failure came with an abort request on this thread, the abort is cancelled so
            ' the handler can finish restoring the form.
            If (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                Threading.Thread.ResetAbort()
            End If

            'Wait for 1 sec
            Threading.Thread.Sleep(1000)

            'close the loading screen
            SplashFrom.LoadingCircle1.Active = False

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(Ex)

        Finally
            ' Runs on every exit, including the early return after a failed audit: restores the
            ' cursor, stops the loading circle and unlocks the form.
            Me.Cursor = Cursors.Default
            Application.DoEvents()

            'close the loading screen
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Sets Select on visible rows only, so hidden rows keep whatever tick they already had and are
    ''' still deleted if ticked.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try

            ErrorProvider.Clear()

            With Me.dgvDetails
                If .Rows.Count > 0 Then
                    For intCount As Integer = 0 To .Rows.Count - 1 Step 1
                        If .Rows(intCount).Visible = True Then
                            If Me.chkShowAll.Checked = True Then
                                .Rows(intCount).Cells("Select").Value = True
                            Else
                                .Rows(intCount).Cells("Select").Value = False
                            End If
                        End If
                    Next
                End If

            End With
        Catch Ex As Exception

        End Try

    End Sub
End Class
