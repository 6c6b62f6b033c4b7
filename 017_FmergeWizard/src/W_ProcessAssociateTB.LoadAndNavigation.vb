' Runs a wizard form in which each page is a group box: every navigation step calls
' WizardInvisible and then shows one group docked to fill the form with a transparent background.
' Load sets up the entity and period lookups and opens on the intro page, and Shown puts a saved
' default folder into the location box and the open-file dialog. Validating handlers on the entity
' and period lookups refresh the closing and average currency rates, and the entity handler also
' reloads the investment history list. One Next handler and one Back handler dispatch on the
' clicked button's Name. Next validates the chosen process (deleting a pre-acquisition journal, or
' importing a pre-acquisition trial balance for a new or an additional acquisition) before moving
' on, and Back returns to an earlier page. A form whose Name is "W_ProcessAssociateOBTB" gets a
' permission check on delete and has its P&L rate forced to the closing rate.
Imports System.Reflection
Imports FMergeBusiness


Partial Public Class W_ProcessAssociateTB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These two buttons choose which import branch WizardNextButton_Click runs when
    ''' rbtnImportPreAcq is checked, and Load checks rbtnAddAcq so additional acquisition is the
    ''' starting choice.
    ''' </summary>
    Public WithEvents rbtnAddAcq As System.Windows.Forms.RadioButton
    Public WithEvents rbtnNewAcq As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Any exception raised while setting up is reported, and the form is then closed.
    ''' </summary>
    Private Sub W_ProcessOBTB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            btnBackImportPreAcq.Enabled = False
            ' The entity and period lookups and the exchange-difference and period labels are
            ' handed to the business object for setup before any page is shown.
            pclsWProcessAssociateTB.gf_IntializeForm(cboEntity, cboPeriod, _
                                                         lblExchangeDifference, lblExchangeDifference02, lblPeriod)

            Me.Label1.Text = Me.Text
            ' Every page switch follows this pattern: hide all groups first, then make one visible
            ' and dock it to Fill, so that only one page occupies the form.
            WizardInvisible()

            With grpIntro
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With

            Me.rbtnAddAcq.Checked = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Me.Close()
        End Try

    End Sub

    Private Sub W_ProcessAssociateTB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' GetName.Name gives the assembly's simple name, not its full display name, and it is used
        ' together with the form's Name to look up the saved default folder.
        currentAssemblyFullName = Assembly.GetExecutingAssembly.GetName.Name
        clsData.gf_LoadLocalSaveFormDefaultDir(Name, sConsoleDefaultDir, currentAssemblyFullName)
        ' The folder is checked before it becomes the location text and the dialog's starting
        ' directory.
        clsExtended.CheckFolderExists(sConsoleDefaultDir)

        Me.txtLocation.Text = sConsoleDefaultDir

        ' FilterIndex is 1-based, so the .xls filter is selected first, matching DefaultExt;
        ' RestoreDirectory puts the process's current directory back after the dialog closes.
        With OpenFileDialog
            .InitialDirectory = sConsoleDefaultDir
            .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
            .DefaultExt = "xls"
            .FilterIndex = 1
            .RestoreDirectory = True
        End With
    End Sub

    ''' <summary>
    ''' The lookup grid's columns are looked up by name after binding, and a name missing from the
    ''' bound data yields Nothing and throws on the property access.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' pgTransactionYearType picks the column layout: "Year" and "Quarter" get their own layouts,
    ''' and any other value is treated as period data with FiscalPeriod and RowNo columns. The
    ''' column names, including the spelling Fin_Quater_Code, must match the bound data.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsWProcessAssociateTB.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWProcessAssociateTB.pgTransactionYearType = "Quarter" Then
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

    Private Sub cboEntityInvestInfo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntityInvestInfo.DataCompleteBinding
        With cboEntityInvestInfo.frmLookUpDGV.dgvLookUp
            .Columns("InvestingCompanyCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("TrxDate").HeaderText = "Date"
        End With
    End Sub


    ''' <summary>
    ''' Both rates are looked up for the current entity and period, and again in
    ''' cboPeriod_Validating when the period is picked after the entity.
    ''' </summary>
    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        ' Both rates are fetched for the pair of entity and period: "Closing" fills the txtCurRate
        ' group and "Average" fills the txtPLCurRate group.
        clsExtended.gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc, cboPeriod, "Closing")
        clsExtended.gf_RetrieveCurrency(cboEntity, txtPLCurRate, txtPLCurCode, txtPLCurDesc, cboPeriod, "Average")

        ' The copy comes after both lookups, so on the OBTB-named form the fetched average rate is
        ' discarded and the P&L rate equals the closing rate.
        If Me.Name = "W_ProcessAssociateOBTB" Then
            Me.txtPLCurRate.Text = Me.txtCurRate.Text
        End If


        ' The history call takes only the entity code, so it runs here and not in
        ' cboPeriod_Validating; both import branches of the Next handler later require a non-empty
        ' cboEntityInvestInfo.
        pclsWProcessAssociateTB.gf_RetrieveEntityHistoryInfo(cboEntity.Text("Fin_Entity_Main_Code"), cboEntityInvestInfo)
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        clsExtended.gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc, cboPeriod, "Closing")
        clsExtended.gf_RetrieveCurrency(cboEntity, txtPLCurRate, txtPLCurCode, txtPLCurDesc, cboPeriod, "Average")
        If Me.Name = "W_ProcessAssociateOBTB" Then Me.txtPLCurRate.Text = Me.txtCurRate.Text
    End Sub

    Private Sub cboEntityInvestInfo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntityInvestInfo.Validating
        ' An empty investment selection leaves dtpDate untouched.
        If cboEntityInvestInfo.Text <> "" Then
            pclsJournal.gf_RetrieveRecord(dtpDate)
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Only an OK result replaces the path, so Cancel keeps the default folder set in Shown.
        If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txtLocation.Text = OpenFileDialog.FileName
        End If
    End Sub

    Private Sub WizardNextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click, btnNextImport.Click, _
                                                                                                            btnNextImportPreAcq.Click, _
                                                                                                           btnNextImportStep2.Click, btnNextPreAcq.Click, _
                                                                                                           btnProgress.Click, btnFinished.Click
        Dim iRCount As Integer
        ' sender.name is resolved by late binding, so the Case strings must match the buttons'
        ' design-time names exactly, and a name that matches no Case does nothing.
        Select Case sender.name
            Case "btnNext"
                WizardInvisible()

                With grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

            Case "btnNextImport"
                ErrorProvider.Clear()

                ' A process type must be chosen before any other check. The error is shown on the
                ' delete option and the wizard stays on the import page.
                If rbtnImportPreAcq.Checked = False And rbtnDeletePreAcq.Checked = False Then
                    ErrorProvider.SetError(rbtnDeletePreAcq, clsError.resourcesError.GetString("ChooseProcessType"))
                    Exit Sub
                End If

                If rbtnDeletePreAcq.Checked = True Then 'Delete Pre Acquisition Journal
                    ' Only the OBTB-named form checks the user group's right to delete, using the
                    ' fixed form code below.
                    If Me.Name = "W_ProcessAssociateOBTB" Then
                        Dim strFormCode As String = "HistGrpStructAsso"
                        If Not clsData.gf_ValidateAllowDeleteForm(strFormCode, clsData.UserGroupId) Then Exit Sub

                    End If

                    If Not pclsWProcessAssociateTB.gf_Validate(ErrorProvider, cboPeriod, cboEntity, txtLocation, "DeletePreAcq", txtCurRate) Then Exit Sub

                    If Not pclsWProcessAssociateTB.gf_Validate(ErrorProvider, txtLocation) Then Exit Sub
                    ' The wizard moves to the pre-acquisition list only when the retrieval
                    ' succeeds; otherwise it stays on the import page.
                    If pclsWProcessAssociateTB.gf_RetrieveAvailablePreAcq(dgvPreAcqList, cboEntity, "NotWizard", "") Then
                        WizardInvisible()
                        With grpbPreAcqDateList
                            .Visible = True
                            .Dock = DockStyle.Fill
                            .BackColor = Color.Transparent
                        End With
                    End If

                ElseIf rbtnImportPreAcq.Checked = True And rbtnNewAcq.Checked = True Then
                    If cboEntityInvestInfo.Text = "" Then
                        ErrorProvider.SetError(cboEntityInvestInfo, clsError.resourcesError.GetString("EnInvEmpty"))
                        Exit Sub
                    End If
                    If pclsWProcessAssociateTB.gf_CheckIsCOAExits(cboEntity.Text("Fin_Entity_Main_Code"), "") = False Then Exit Sub
                    If clsData.gf_ValidateYearLock(cboPeriod, False) = False Then Exit Sub
                    If Not pclsWProcessAssociateTB.gf_Validate(ErrorProvider, txtLocation) Then Exit Sub
                    ' Both acquisition branches end in the same import call, so they differ only
                    ' in the rate checks made before it.
                    ImportAdditionPreAcqTrialBalance()

                ElseIf rbtnImportPreAcq.Checked = True And rbtnAddAcq.Checked = True Then
                    If cboEntityInvestInfo.Text = "" Then
                        ErrorProvider.SetError(cboEntityInvestInfo, clsError.resourcesError.GetString("EnInvEmpty"))
                        Exit Sub
                    End If

                    If pclsWProcessAssociateTB.gf_CheckIsCOAExits(cboEntity.Text("Fin_Entity_Main_Code"), "") = False Then Exit Sub
                    If clsData.gf_ValidateYearLock(cboPeriod, False) = False Then Exit Sub
                    ' Rate text that is not numeric is rejected before CDbl converts it. Zero and
                    ' negative rates are rejected. Only this
                    ' additional-acquisition branch checks the rates.
                    If Not IsNumeric(txtCurRate.Text) OrElse Not CDbl(txtCurRate.Text) > 0 Then
                        ErrorProvider.SetError(txtCurRate, clsError.resourcesError.GetString("InvalidForex"))
                        Exit Sub
                    End If
                    If Not IsNumeric(txtPLCurRate.Text) OrElse Not CDbl(txtPLCurRate.Text) > 0 Then
                        ErrorProvider.SetError(txtPLCurRate, clsError.resourcesError.GetString("InvalidForex"))
                        Exit Sub
                    End If

                    If Not pclsWProcessAssociateTB.gf_Validate(ErrorProvider, txtLocation) Then Exit Sub
                    ImportAdditionPreAcqTrialBalance()
                End If

            Case "btnNextPreAcq"

                ' Ticked rows are counted across the whole grid. For example, two ticked rows give
                ' iRCount 2, which shows the one-at-a-time message and stops, while zero ticked
                ' rows pass this check and go on to the delete.
                iRCount = 0
                With dgvPreAcqList
                    If .Rows.Count > 0 Then
                        For iRow As Integer = 0 To .Rows.Count - 1
                            If .Rows(iRow).Cells("Select").Value = True Then
                                iRCount = iRCount + 1
                            End If
                        Next
                    End If
                End With

                If iRCount > 1 Then
                    gclsError.gf_ErrorHandler("OneTBDelete", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Exit Sub
                End If

                ' The progress page is painted with Refresh before the delete runs, because the
                ' delete runs on the UI thread and would otherwise block the repaint.
                ShowProgressPage()
                Refresh()

                ' Success moves on to the finish page, and failure shows the pre-acquisition list
                ' again so that the user can choose again.
                If pclsWProcessAssociateTB.gf_DeleteSelectedPreAcq(dgvPreAcqList, cboEntity, cboEntity.Text("Fin_Entity_Main_Code"), ProgressBarCOA, Name) Then
                    WizardInvisible()

                    With grpFinished
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With
                Else
                    WizardInvisible()
                    With grpbPreAcqDateList
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With
                End If
            Case "btnNextImportStep2"
                ' Totals are compared after IsDBNumberNull is applied to each text, so debit and
                ' credit must match exactly. Even when they balance, any counted import error
                ' (iImportError > 0) blocks the finish page.
                If clsExtended.IsDBNumberNull(Me.txtTotalDebit.Text) <> clsExtended.IsDBNumberNull(Me.txtTotalCredit.Text) Then
                    ErrorProvider.SetError(txtTotalCredit, clsError.resourcesError.GetString("DbCrBalance"))
                    Exit Sub
                Else
                    If iImportError > 0 Then
                        gclsError.gf_ErrorHandler("VerifyImportOBTBError", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Exit Sub
                    End If
                End If

                WizardInvisible()

                With grpFinished
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

            Case "btnNextImportPreAcq"
                ' The checks are the same as for btnNextImportStep2: a balanced trial balance with
                ' no import errors leads to the finish page.
                If clsExtended.IsDBNumberNull(Me.txtTotalDebit.Text) <> clsExtended.IsDBNumberNull(Me.txtTotalCredit.Text) Then
                    ErrorProvider.SetError(txtTotalCredit, clsError.resourcesError.GetString("DbCrBalance"))
                    Exit Sub
                Else
                    If iImportError > 0 Then
                        gclsError.gf_ErrorHandler("VerifyImportOBTBError", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        Exit Sub
                    End If
                End If

                WizardInvisible()

                With grpFinished
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

            Case "btnFinished"
                ' Finish and Cancel both close the form; no further step runs on close in this
                ' handler.
                Me.Close()

        End Select

    End Sub

    Private Sub WizardBackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click, btnBackImport.Click, _
                                                                                                           btnBackImportPreAcq.Click, _
                                                                                                           btnBackPreAcq.Click, btnBackImportStep2.Click, btnErrorList.Click

        ' Back uses the same dispatch on the button name. Cancel closes, btnBackImport returns to
        ' the intro page, and every other listed button returns to the import page, where the
        ' process choice can be made again.
        Select Case sender.name
            Case "btnCancel"
                Me.Close()

            Case "btnBackImport"
                WizardInvisible()

                With grpIntro
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

            Case "btnBackPreAcq"
                WizardInvisible()

                With Me.grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

            Case "btnTBForexBack"
                WizardInvisible()

                With Me.grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

            Case "btnBackImportStep2"
                WizardInvisible()

                With Me.grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

            Case "btnBackImportPreAcq"
                WizardInvisible()

                With Me.grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

            Case "btnErrorList"
                WizardInvisible()

                With Me.grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
        End Select

    End Sub
End Class
