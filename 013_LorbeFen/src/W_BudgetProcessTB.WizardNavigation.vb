' Runs a multi-page trial balance wizard on one form. The Next and Back handlers pick an action
' from the clicked button's name, hide every page through WizardInvisible, and then dock and show
' one group box. On the import page, Next is gated by a process permission check. Import mode runs
' ProcessImportTB, which validates the inputs and gets the user's confirmations before calling
' ImportTrialBalance. Export mode starts a background progress thread, asks for a folder and a
' confirmation, and then calls gf_ExecuteReport.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError

''' <summary>
''' Class Name     : W_BudgetProcessTB.vb
''' Class Purpose  : Contain General function for Trial Balance import/export screens
''' </summary>

Partial Public Class W_BudgetProcessTB
    Inherits System.Windows.Forms.Form

#Region "Global Variables"
#End Region

#Region "Controls"
#End Region

#Region "Event Procedures"

    ''' <summary>
    ''' This handler serves five buttons. btnProgress matches no Case below, so clicking it changes
    ''' nothing.
    ''' </summary>
    Private Sub WizardNextButton_Click(ByVal sender As Object, _
                        ByVal e As System.EventArgs) Handles btnNext.Click, _
                                                           btnNextImport.Click, btnNextImportStep2.Click, _
                                                           btnProgress.Click, btnFinished.Click
        Dim sMsg As String
        Dim sResponse As DialogResult
        Dim task As System.Threading.Thread

        ' The button is chosen by comparing its name as a string, so renaming a button on the
        ' designer silently stops its Case from matching.
        Select Case sender.name
            Case "btnNext"
                WizardInvisible()
                With grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

            Case "btnNextImport"
                ' Both import and export run only when this permission check for "BudgetTrans" and
                ' the current user group passes. Otherwise the click does nothing here.
                If gf_ValidateAllowProcessForm("BudgetTrans", UserGroupId) Then
                    If rbtnImport.Checked = True Then
                        ProcessImportTB()
                    Else
                        ' BackgroundProcessBar runs on its own thread while the UI thread blocks
                        ' in the dialogs below. IsBackground means this thread will not keep the
                        ' process alive once the form closes.
                        task = New Threading.Thread(AddressOf BackgroundProcessBar)

                        Me.Cursor = Windows.Forms.Cursors.WaitCursor

                        task.Priority = Threading.ThreadPriority.Highest
                        task.IsBackground = True
                        task.Start()

                        Dim sExportPath As String
                        Dim bSuccess As Boolean = False

                        ' The default directory is checked before it is offered as the dialog's
                        ' starting folder. The return value is not used here.
                        CheckFolderExists(sConsoleDefaultDir)

                        'Show the Browse Folder dialog

                        FolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.Desktop
                        ' The first time through, the dialog starts at the default directory.
                        ' After that, the self-assignment keeps the user's last chosen folder as
                        ' the start.
                        If FolderBrowserDialog.SelectedPath = "" Then
                            FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
                        Else
                            FolderBrowserDialog.SelectedPath = FolderBrowserDialog.SelectedPath
                        End If

                        If FolderBrowserDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                            sExportPath = FolderBrowserDialog.SelectedPath

                            'screen entry text: 
                            sMsg = "Are you sure to export?"
                            'display confirmation message entered above via message dialog screen 
                            sResponse = gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OKCancel, MessageBoxIcon.Information, True)

                            ' The export runs only after three things: OK in the folder dialog, OK
                            ' in the confirmation, and a true result from CheckFolderExists. Any
                            ' cancel leaves bSuccess False.
                            If sResponse = Windows.Forms.DialogResult.OK Then
                                If CheckFolderExists(sExportPath) Then

                                    bSuccess = pclsWBudgetProcessTB.gf_ExecuteReport(sExportPath, chkMultiplePeriod)
                                End If
                            End If
                        End If

                        ' The cursor reset and the stop of the splash loading circle run on every
                        ' export outcome, cancels included. DoEvents lets pending UI messages
                        ' process first.
                        Me.Cursor = Cursors.Default
                        Application.DoEvents()
                        SplashFrom.LoadingCircle1.Active = False

                        If bSuccess = True Then
                            ' The wizard closes only after a successful export. On a failure or a
                            ' cancel, the user stays on the import page.
                            Me.Close()
                        End If
                    End If
                End If
            ' This jumps straight to the finished page. The progress page and step-two page are
            ' not shown on this route.
            Case "btnNextImportStep2"
                WizardInvisible()
                With grpFinished
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
            Case "btnFinished"
                Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' This Back handler serves four buttons. btnErrorList and btnBackImportStep2 both return to
    ''' the import page.
    ''' </summary>
    Private Sub WizardBackButton_Click(ByVal sender As Object, _
                    ByVal e As System.EventArgs) Handles btnCancel.Click, _
                                                       btnBackImport.Click, _
                                                       btnBackImportStep2.Click, btnErrorList.Click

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
            Case "btnErrorList"
                WizardInvisible()
                With grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

            Case "btnBackImportStep2"
                WizardInvisible()
                With grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
        End Select
    End Sub

#End Region

#Region "User-defined Procedures"

    ''' <summary>
    '''   Subroutine used to set all tabs invisible
    ''' </summary>
    Private Sub WizardInvisible()
        ' Every wizard page is hidden and all ErrorProvider icons are cleared, so each page change
        ' starts without stale validation marks. The caller then shows exactly one page.
        With Me
            grpIntro.Visible = False
            grpImportTB.Visible = False
            grpProgress.Visible = False
            grpImportStep2.Visible = False
            grpFinished.Visible = False
            grpErrorList.Visible = False
            ErrorProvider.Clear()
        End With
    End Sub

    ''' <summary>
    ''' This method adds the import trial balance within the same period.
    ''' </summary>
    Private Function ProcessImportTB() As Boolean
        ' The result starts as True and is set False on most failed checks. The caller under
        ' btnNextImport does not use it.
        ProcessImportTB = True
        Dim ResultConfirmMessage As DialogResult
        ' These entity, plan and period codes feed the COA, next-period and duplicate checks
        ' below.
        Dim strEntity As String = cboEntity.Text("Fin_Entity_Main_Code")
        Dim strPeriod As String
        Dim strPlan As String = cboPlan.Text("Fin_BudgetPlan_Code")
        strPeriod = cboPeriod.Text("Fin_Period_Code")
        ' The checks run in order and stop at the first failure. For example, if the file at
        ' txtLocation is missing, the COA, year-lock and period checks never run.
        If Not pclsWBudgetProcessTB.gf_Validate(ErrorProvider, cboPeriod, cboEntity, cboPlan, _
                                    txtLocation, "ImportTB", txtCurRate) Then

            ProcessImportTB = False
            Exit Function
        ElseIf Not txtPLCurRate.Text > 0 Then
            ErrorProvider.SetError(txtPLCurRate, resourcesError.GetString("InvalidForex"))
            Exit Function
        ElseIf Not gf_DetermineIfFileExists(txtLocation.Text, ErrorProvider, btnBrowse, "") Then
            ProcessImportTB = False
            Exit Function
        ElseIf Not pclsWBudgetProcessTB.gf_CheckIsCOAExits(strEntity, "") Then
            ProcessImportTB = False
            Exit Function
        ElseIf Not gf_ValidateYearLock(cboPeriod, False) Then
            ProcessImportTB = False
            Exit Function
        ElseIf Not pclsWBudgetProcessTB.gf_VerifyNextPeriodExits(strEntity, _
                                                                 strPlan, strPeriod) Then
            ' If a trial balance already exists for this entity, plan and period, the user must
            ' press OK on "TBExits" to import. Cancel goes back to the import page through
            ' ShowImportTBPage.
            If pclsWBudgetProcessTB.gf_CheckDuplicateTB(strEntity, _
                                                        strPlan, _
                                                        strPeriod) Then
                ResultConfirmMessage = gclsError.gf_ErrorHandler("TBExits", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                If ResultConfirmMessage = Windows.Forms.DialogResult.OK Then
                    Call ImportTrialBalance()
                Else
                    ShowImportTBPage()
                    Exit Function
                End If
            Else
                Call ImportTrialBalance()
                Exit Function
            End If
        Else
            ' This path can show up to three dialogs in a row: NextPeriodImportTB, ConfirmProcess,
            ' and then TBExits if a duplicate exists. A cancel at any of them stops without
            ' importing.
            ResultConfirmMessage = gclsError.gf_ErrorHandler("NextPeriodImportTB", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
            If ResultConfirmMessage = Windows.Forms.DialogResult.OK Then
                'Both combos BFC and Next Period
                ResultConfirmMessage = gclsError.gf_ErrorHandler("ConfirmProcess", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                If ResultConfirmMessage = Windows.Forms.DialogResult.OK Then

                    If pclsWBudgetProcessTB.gf_CheckDuplicateTB(strEntity, _
                                                                strPlan, _
                                                                strPeriod) Then
                        ResultConfirmMessage = gclsError.gf_ErrorHandler("TBExits", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                        If ResultConfirmMessage = Windows.Forms.DialogResult.OK Then
                            Call ImportTrialBalance()
                        Else
                            ShowImportTBPage()
                            Exit Function
                        End If
                    Else
                        Call ImportTrialBalance()
                        Exit Function
                    End If
                Else
                    'Exit if btnCancel is clicked from the confirmation dialog
                    Exit Function
                End If
            Else
                'Exit if btnCancel is clicked from the landing dialog 
                Exit Function
            End If
        End If
    End Function

#End Region

End Class
