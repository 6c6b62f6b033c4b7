' Lets the user run an intercompany offset update over the rows of dgvDetails for a chosen entity
' and period, one selected row at a time. The shared pclsTrxIntercoOffsetUpdateTool helper sets up
' the combos and grid on load, validates before processing, updates each row, and holds the year
' type that decides the period lookup layout. Processing first checks the process right. It then
' disables the form, starts a background progress thread and clears old results, so each run
' starts from a clean grid.
Imports DrateTix


Public Class Trx_Interco_OffsetUpdate_Tool
    Inherits bsForm

    ''' <summary>
    ''' One helper instance is shared by Load, Process and the lookup binding handler, so its
    ''' pgTransactionYearType set during initialisation is the one read later.
    ''' </summary>
    Dim pclsTrxIntercoOffsetUpdateTool As New clsTrxIntercoOffsetUpdateTool
    ''' <summary>
    ''' This single ErrorProvider is handed to gf_Validate, so any validation marks attach to
    ''' controls through it.
    ''' </summary>
    Dim objError As New ErrorProvider

    Private Sub Trx_Interco_OffsetUpdate_Tool_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The summary tab is removed at load, so it is never shown on this form.
        tabInfomation.TabPages.Remove(tabpSummary)

        pclsTrxIntercoOffsetUpdateTool.gf_IntializeForm(cboEntity, cboPeriod, lblPeriod, dgvDetails)

        dgvDetails.Visible = True

        Dim lvMenuItemDesc As String = "BacthImExIntercoTrnx"
        ' View and process rights are checked separately against the same menu key; lacking view
        ' rights closes the form from inside Load.
        If Not gf_ValidateAllowViewForm(lvMenuItemDesc, UserGroupId) Then
            Me.Close()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        Dim lvMenuItemDesc As String = "BacthImExIntercoTrnx"
        If Not gf_ValidateAllowProcessForm(lvMenuItemDesc, UserGroupId) Then
            Exit Sub
        End If

        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim t As System.Threading.Thread = Nothing
        ' The progress animation runs on its own thread marked IsBackground, so it does not keep
        ' the application alive while the form stays disabled.
        t = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        t.Priority = System.Threading.ThreadPriority.Highest
        t.IsBackground = True
        t.Start()
        Try

            With dgvDetails

                ' Status text, error text, colour and Progress are reset for every row, selected
                ' or not, so results from a previous run never mix with this one.
                For i As Integer = 0 To dgvDetails.RowCount - 1
                    dgvDetails.Rows(i).Cells("Status").ErrorText = ""
                    dgvDetails.Rows(i).Cells("Status").Value = ""
                    dgvDetails.Rows(i).Cells("Progress").Value = 0
                    dgvDetails.Rows(i).Cells("Status").Style.BackColor = Color.White
                Next

            End With

            ' Saves the user's scroll position; it is restored after the loop and again in
            ' Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            ' If validation fails, no row is updated, but the form is still re-enabled below.
            If pclsTrxIntercoOffsetUpdateTool.gf_Validate(objError, dgvDetails, cboPeriod) Then

                Application.DoEvents()

                'Start processing
                For i As Integer = 0 To dgvDetails.Rows.Count - 1

                    ' Only rows whose Select cell is True are processed, in grid order; passing i
                    ' tells the helper which row to update.
                    If dgvDetails.Rows(i).Cells("Select").Value = True Then
                        ' Scrolls the current row into view, and the DoEvents calls let the grid
                        ' repaint between rows because the work runs on the UI thread.
                        dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)

                        Application.DoEvents()

                        Me.BringToFront()
                        Application.DoEvents()
                        Me.Refresh()
                        Application.DoEvents()

                        pclsTrxIntercoOffsetUpdateTool.gf_UpdateIntercoOffSetTrans(dgvDetails, cboPeriod, cboEntity, i, numAddAvrRate, numAddAvrCode, numAddAvrDesc, numClosingRate, numClosingCode, numClosingDesc, Me.Name)
                    End If

                Next

                System.Threading.Thread.Sleep(1000)

            End If

            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ex As System.Threading.ThreadAbortException
            ' ResetAbort cancels the pending abort, so the form can be restored here instead of
            ' the exception carrying on.
            System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Finally
            ' Every exit path restores the cursor, stops the loading circle and re-enables the
            ' form.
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

            ' The helper's year type picks the layout: "Year" and "Quarter" hide the code columns,
            ' and anything else shows period columns.
            If pclsTrxIntercoOffsetUpdateTool.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105

            ElseIf pclsTrxIntercoOffsetUpdateTool.pgTransactionYearType = "Quarter" Then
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

    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            With dgvDetails
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Copies the checkbox state to every row, so checking selects all rows and
                        ' unchecking clears them; any exception is ignored.
                        .Rows(i).Cells("Select").Value = chkShowAll.Checked
                    Next
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

End Class
