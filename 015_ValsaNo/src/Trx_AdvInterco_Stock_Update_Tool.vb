''' <summary>
''' A form for choosing an entity and a period, ticking rows in a details grid and running a stock
''' update on each ticked row. The offset-tool instance sets up the controls, checks the input and
''' supplies pgTransactionYearType. The stock-tool instance does the per-row update. Load checks
''' view rights and Process checks process rights, using the same "AdvInterCoTrans" key. Process
''' disables the form and starts a background thread running BackgroundProcessBar. It then works
''' through the rows in grid order, and its Finally block re-enables the form and restores the
''' grid's scroll position.
''' </summary>
Public Class Trx_AdvInterco_Stock_Update_Tool
    Inherits bsForm
    Dim pclsTrxIntercoOffsetUpdateTool As New clsTrxIntercoOffsetUpdateTool
    Dim pclsTrxAdvIntercoStockUpdateTool As New clsTrxAdvIntercoStockUpdateTool
    Dim objError As New ErrorProvider

    Private Sub Trx_AdvInterco_Stock_Update_Tool_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The summary tab is removed at load, so only the remaining tabs are shown.
        tabInfomation.TabPages.Remove(tabpSummary)

        ' Process and the period lookup handler reuse this same initialized instance.
        pclsTrxIntercoOffsetUpdateTool.gf_IntializeForm(cboEntity, cboPeriod, lblPeriod, dgvDetails)
        dgvDetails.Visible = True

        'Default no right to view this form
        If FMergeBusiness.clsData.gf_ValidateAllowViewForm("AdvInterCoTrans", FMergeBusiness.clsData.UserGroupId, False) = False Then
            ' Initialization has already run, so a user without view rights still has the form
            ' load briefly before it closes.
            Me.Close()
            Exit Sub
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        'check permision
        If FMergeBusiness.clsData.gf_ValidateAllowProcessForm("AdvInterCoTrans", FMergeBusiness.clsData.UserGroupId) = False Then Exit Sub

        ' The update loop pumps messages with DoEvents, so disabling the form blocks further
        ' clicks until Finally re-enables it.
        Me.Enabled = False

        Me.BringToFront()
        Me.Refresh()

        Dim TLoadBar As Threading.Thread
        TLoadBar = Nothing

        TLoadBar = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor

        TLoadBar.Priority = System.Threading.ThreadPriority.Highest
        ' As a background thread, it will not keep the process alive on exit.
        TLoadBar.IsBackground = True
        TLoadBar.Start()

        Try

            With dgvDetails
                Dim rowIndex As Integer

                ' Every row is cleared, selected or not, so the status shown afterwards comes only
                ' from this run.
                For rowIndex = 0 To .RowCount - 1
                    .Rows(rowIndex).Cells(1).ErrorText = ""
                    .Rows(rowIndex).Cells("Status").Value = ""
                    .Rows(rowIndex).Cells("Progress").Value = 0
                    .Rows(rowIndex).Cells("Status").Style.BackColor = Color.White
                Next
            End With


            ' Saves the first visible row so it can be restored after the loop scrolls the grid.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            ' If validation fails, no row is updated, but the form is still re-enabled below.
            If pclsTrxIntercoOffsetUpdateTool.gf_Validate(objError, dgvDetails, cboPeriod) Then
                Application.DoEvents()

                With dgvDetails
                    Dim intRowIdx As Integer

                    For intRowIdx = 0 To .Rows.Count - 1

                        ' An unset cell (Nothing) converts to False, so that row is skipped.
                        If .Rows(intRowIdx).Cells("Select").Value Then


                            dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(intRowIdx)

                            Application.DoEvents()
                            Me.BringToFront()
                            Application.DoEvents()
                            Me.Refresh()
                            Application.DoEvents()
                            ' Each ticked row is updated on its own by index, along with the three
                            ' numAddAvr controls.
                            pclsTrxAdvIntercoStockUpdateTool.gf_UpdateStockTrans(dgvDetails, cboPeriod, cboEntity, intRowIdx, numAddAvrRate, numAddAvrCode, numAddAvrDesc, Me.Name)


                        End If
                    Next
                    ' The thread sleeps for one second on the UI thread after all rows finish.
                    System.Threading.Thread.Sleep(1000)

                End With


            End If

            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Enabled = True


            Me.BringToFront()
            Me.Refresh()

        Catch ex As Threading.ThreadAbortException
            ' ResetAbort stops the abort being raised again at the end of this handler. Finally
            ' still runs afterwards.
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            'Not an error -- thrown by Abort
        Finally
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        End Try
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' "Year" shows the fiscal-year layout and "Quarter" renames the quarter column. Any
            ' other value gets the period layout.
            If pclsTrxIntercoOffsetUpdateTool.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            Else
                If pclsTrxIntercoOffsetUpdateTool.pgTransactionYearType = "Quarter" Then
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
                Else
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("RowNo").Visible = False
                    .Columns("FiscalPeriod").HeaderText = "Financial Period"
                    .Columns("FiscalPeriod").Width = 105
                End If
            End If
        End With
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim rowsLoop As Integer
            With dgvDetails
                If .Rows.Count > 0 Then
                    For rowsLoop = 0 To .Rows.Count - 1
                        ' Ticking the box selects every row and unticking clears every row. The
                        ' empty Catch discards any error.
                        .Rows(rowsLoop).Cells("Select").Value = chkShowAll.Checked        'Show All
                    Next rowsLoop
                End If
            End With
        Catch ex As Exception
        End Try

    End Sub


End Class
