' A WinForms screen for batch importing multi-period data for one entity from a chosen folder,
' with the row-by-row work handed to helper objects. On load it starts a loading-circle thread,
' initialises the lookups, grid and check box through the multi-period helper, and then runs
' permission, opening-year and year-type checks, any of which can close the form. Any change to
' the entity or the from/to period rebuilds the grid. The Process button checks user security,
' then validates the header and year lock, then validates and saves each grid row in turn. A row
' runs only while blnCanProcess stays true.
Imports FMergeBusiness
Imports DrateTix

Public Class Trx_BatchImportTB_MultiPeriod

    ''' <summary>
    ''' These helper instances live for the whole form, so every handler shares the same state;
    ''' objError holds the validation markers and is cleared before each refresh or browse.
    ''' </summary>
    Dim pclsTrxBatchImportTBMultiPeriod As New clsTrxBatchImportTBMultiPeriod
    Dim pclsCommonUseCode As New clsCommonUseCode
    Dim pclsTrx_BatchImportTB As New clsTrx_BatchImportTB
    Dim objError As New ErrorProvider

#Region "FORM EVENT"
    Private Sub Trx_BatchImportTB_MultiPeriod_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnRes As Boolean

        'Set Process Bar
        Dim t As Threading.Thread = Nothing
        ' The thread runs beside the rest of Load; IsBackground means it cannot keep the process
        ' alive after the form's thread ends.
        t = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor

        t.Priority = Threading.ThreadPriority.Highest
        t.IsBackground = True
        t.Start()


        ' The summary tab is dropped at load, so only the remaining tabs are shown.
        tabInfomation.TabPages.Remove(tabpSummary)

        pclsTrxBatchImportTBMultiPeriod.gf_IntializeForm( _
                                                            cboEntity, _
                                                            dgvDetails, _
                                                            cboFromPeriod, _
                                                            lblFromPeriod, _
                                                            cboToPeriod, _
                                                            lblToPeriod, _
                                                            cboPeriod, _
                                                            lblPeriod, _
                                                            chkAutoPostEquityMV)

        ' The loading circle is switched off only after the helper has populated the controls.
        SplashFrom.LoadingCircle1.Active = False
        Me.Cursor = Cursors.Default


        ' Permission is checked after initialisation; if it is denied, Exit Sub skips the
        ' opening-year and year-type checks.
        blnRes = clsData.gf_ValidateAllowViewForm("ImportTBSubGrp", clsData.UserGroupId)

        If blnRes = False Then
            Me.Close()
            Exit Sub
        End If

        ' If validateOpeningYear closes the form, Load still carries on here and runs the
        ' year-type check below.
        validateOpeningYear()

        ' A transaction year type of "Year" shows the resource message and closes the form once
        ' the user presses OK.
        If pclsTrxBatchImportTBMultiPeriod.pgTransactionYearType = "Year" Then
            Dim strMsg As String = ""
            Dim objDialogResult As DialogResult
            strMsg = clsError.resourcesError.GetString("TranxSettingYrNoTranxAllow")
            objDialogResult = MessageBox.Show(strMsg, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            If objDialogResult = Windows.Forms.DialogResult.OK Then
                Me.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Closes the form when gf_checkOpeningYear returns True. Any exception from the check is
    ''' caught with no action, so the form stays open.
    ''' </summary>
    Private Sub validateOpeningYear()
        Try
            Dim blnRes As Boolean = False
            Dim strMsg As String = ""
            Dim objDialogResult As DialogResult
            blnRes = pclsCommonUseCode.gf_checkOpeningYear
            If blnRes Then
                strMsg = clsError.resourcesError.GetString("OpeningYearNotAllowTrans")
                objDialogResult = MessageBox.Show(strMsg, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                If objDialogResult = Windows.Forms.DialogResult.OK Then
                    Me.Close()
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The entity lookup hides its key and row-number columns and shows only a labelled,
    ''' fixed-width Description column.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        cboPeriodDetail_DataCompleteBinding(cboPeriod)
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        cboPeriodDetail_DataCompleteBinding(cboFromPeriod)
    End Sub

    Private Sub cboToPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod.DataCompleteBinding
        cboPeriodDetail_DataCompleteBinding(cboToPeriod)
    End Sub

    ''' <summary>
    ''' The same handler serves all three period lookups. ReturnValue decides which columns are
    ''' present: with "Fin_Quater_Code", only Fin_Period_Code is hidden and the quarter column is
    ''' relabelled. A ReturnValue matching no case leaves the grid as bound.
    ''' </summary>
    Private Sub cboPeriodDetail_DataCompleteBinding(ByRef cboLookUp As FMerge_LookUp)
        With cboLookUp.frmLookUpDGV.dgvLookUp
            Select Case cboLookUp.ReturnValue
                Case "FiscalYear"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Year_Code").Visible = False

                    .Columns("FiscalYear").HeaderText = "Financial Year"
                    .Columns("FiscalYear").Width = 105
                Case "Fin_Quater_Code"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
                Case "FiscalPeriod"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("RowNo").Visible = False

                    .Columns("FiscalPeriod").HeaderText = "Financial Period"
                    .Columns("FiscalPeriod").Width = 105
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Changing the to-period, the from-period or the entity each rebuilds the detail grid.
    ''' </summary>
    Private Sub cboToPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboToPeriod.TextChanged
        pf_RefreshFrom()
    End Sub
    Private Sub cboFromPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromPeriod.TextChanged
        pf_RefreshFrom()
    End Sub
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        pf_RefreshFrom()
    End Sub

    ''' <summary>
    ''' Old error markers are cleared first, so they never point at controls whose grid has just
    ''' been rebuilt; cboPeriod is passed along with the three selections.
    ''' </summary>
    Private Sub pf_RefreshFrom()
        objError.Clear()
        pclsTrxBatchImportTBMultiPeriod.gf_IntializeFormDGV( _
                                                            dgvDetails, _
                                                            cboFromPeriod, _
                                                            cboToPeriod, _
                                                            cboEntity, _
                                                            cboPeriod)
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        objError.Clear()

        ' Set the root folder where the browsing starts from.

        FolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.Desktop

        'remember last position
        If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
            If System.IO.Directory.Exists(txtImportLocation.Text) Then
                FolderBrowserDialog.SelectedPath = txtImportLocation.Text
            End If
        End If
        ' Show the FolderBrowserDialog.
        ' Cancel does not clear SelectedPath, so the text is rewritten only when the user confirms.
        If FolderBrowserDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso FolderBrowserDialog.SelectedPath > "" Then
            txtImportLocation.Text = FolderBrowserDialog.SelectedPath
        End If


    End Sub
#End Region

#Region "Tool Strip Button Event Handler"
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs the import: a security check first, then header validation, then a per-row
    ''' validate-and-save loop, with the UI locked throughout.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        With pclsTrx_BatchImportTB
            ' The security check comes before any UI change, so a denied user gets back a form
            ' that is still enabled.
            If .gf_ValidateBatchProcessUserSecurities("ImportTBSubGrp") = False Then
                Exit Sub
            End If
        End With

        Dim t As Threading.Thread = Nothing

        ' Disabling the form blocks input while rows are processed on the UI thread.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        t = Nothing
        t = New Threading.Thread(AddressOf BackgroundProcessBar)


        Me.Cursor = Cursors.WaitCursor

        t.Priority = Threading.ThreadPriority.Highest
        t.IsBackground = True
        t.Start()

        Try
            ' Only visible rows are reset to blank status, zero progress and a white background;
            ' hidden rows keep their earlier values.
            With dgvDetails
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        If .Rows(i).Visible Then
                            .Rows(i).Cells("Status").Value = ""
                            .Rows(i).Cells("Progress").Value = 0
                            .Rows(i).Cells("Status").Style.BackColor = Color.White
                        End If
                    Next
                End If
            End With

            ' Records the user's scroll position; it is restored after the loop and again in
            ' Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()


            With pclsTrxBatchImportTBMultiPeriod
                ' Rows run only if the entity, import location and from/to periods pass, and then
                ' the year lock on cboPeriod; a failure marks controls through objError.
                If .gf_Validate(objError, cboEntity, txtImportLocation, cboFromPeriod, cboToPeriod) = True Then
                    If clsData.gf_ValidateYearLock(objError, cboPeriod) Then
                        Dim blnCanProcess As Boolean = True
                        Dim blnCheckProcess As Boolean = True
                        ' blnCheckProcess is reset for each row, so a skip affects one row only.
                        ' Once blnCanProcess is false, each later row is still scrolled into view
                        ' but is neither validated nor saved. For example, if it turns false at
                        ' row 2 of 5, rows 3 to 5 are left untouched.
                        For i As Integer = 0 To dgvDetails.Rows.Count - 1
                            blnCheckProcess = True
                            dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)
                            If blnCanProcess = True Then
                                If .gf_Validate(objError, dgvDetails, cboEntity, cboPeriod, i, chkReImport.Checked, blnCanProcess, blnCheckProcess) Then
                                    If blnCheckProcess Then
                                        .gf_SaveRecord(dgvDetails, cboEntity, cboPeriod, i, Me.Name, chkAutoPostEquityMV, blnCanProcess, blnCheckProcess, txtImportLocation.Text)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End With

            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            ' A one-second pause before the form is enabled again.
            System.Threading.Thread.Sleep(1000)

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch thExec As System.Threading.ThreadAbortException
            System.Threading.Thread.ResetAbort()

            System.Threading.Thread.Sleep(1000)

            SplashFrom.LoadingCircle1.Active = False

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Finally

            ' Finally restores scroll position, cursor and enabled state on every exit path.
            ' DoEvents processes pending messages before the loading circle is stopped.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Me.Cursor = Cursors.Default
            Application.DoEvents()

            SplashFrom.LoadingCircle1.Active = False

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try

    End Sub
#End Region

End Class
