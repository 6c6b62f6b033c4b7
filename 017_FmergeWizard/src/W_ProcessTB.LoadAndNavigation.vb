' A wizard form that imports a trial balance, shown as one panel (group box) at a time. Every move
' between panels first calls WizardInvisible to hide all panels and clear ErrorProvider, then
' docks and shows the single target panel. Load sets up the grids through pclsWProcessTB and
' pclsWProcessOBTB. Shown loads the saved default directory and closes the form if the user's
' group may not view it. The Next handler gates each step: permission, rates and shareholding
' checks before the Excel import, forex rate checks before the forex import, and equal debit and
' credit totals before the finished panel. The lookup and validating handlers set up lookup
' columns and refresh currency rates.
Imports FMergeBusiness

Partial Public Class W_ProcessTB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The column changes below use fixed indexes 2, 5, 6 and 7, so they rely on those columns
    ''' being present once gf_IntializeForm has run, and must stay after that call.
    ''' </summary>
    Private Sub W_ProcessTB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsWProcessTB.gf_IntializeForm(cboGroup, cboEntity, cboPeriod, dgvTBForex, lblPeriod)

        pclsWProcessOBTB.gf_IntializeForm(Nothing, Nothing, dgvTBForexImported, Nothing, Nothing, Nothing)
        dgvTBForexImported.ReadOnly = True
        ' Column 2 takes column 5's width before column 5 is hidden, so the grid's total width
        ' stays the same. For example, widths 100 and 60 give column 2 a width of 160.
        dgvTBForexImported.Columns(2).Width = dgvTBForexImported.Columns(2).Width + dgvTBForexImported.Columns(5).Width
        dgvTBForexImported.Columns(5).Visible = False
        dgvTBForexImported.Columns(6).Visible = False
        dgvTBForexImported.Columns(7).Visible = False

        ' The intro panel is the first step, so it is the only panel visible at start.
        WizardInvisible()
        With grpIntro
            .Visible = True
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent
        End With

        ' The Excel file option is the default choice. The subgroup option is hidden and never
        ' offered.
        rbtnExcelFile.Checked = True
        rbtnSubGroup.Visible = False
    End Sub

#Region "Wizard Browse"
    ''' <summary>
    ''' With the raw data option checked, the user picks a folder. Otherwise the user picks a single
    ''' Excel file through OpenFileDialog, whose filters are set in Shown.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim dlgFolder As FolderBrowserDialog
        If rbtnTBRawData.Checked = True Then
            dlgFolder = New System.Windows.Forms.FolderBrowserDialog

            ' Creates the default directory if needed before it is preselected in the folder
            ' dialog.
            clsExtended.CheckFolderExists(sConsoleDefaultDir)
            dlgFolder.RootFolder = Environment.SpecialFolder.Desktop
            Dim sPath As String = ""
            ' A newly created dialog starts with an empty SelectedPath, so the default directory
            ' is the one preselected.
            If dlgFolder.SelectedPath = "" Then
                dlgFolder.SelectedPath = sConsoleDefaultDir
            Else
                dlgFolder.SelectedPath = dlgFolder.SelectedPath
            End If
            ' After Cancel, SelectedPath still holds the preselected path, so txtLocation is set
            ' only when the user confirms.
            If dlgFolder.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK AndAlso dlgFolder.SelectedPath > "" Then
                sPath = dlgFolder.SelectedPath
                txtLocation.Text = sPath
            End If
        Else
            If OpenFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                txtLocation.Text = OpenFileDialog.FileName
            End If
        End If

    End Sub
#End Region

#Region "Wizard Next Button"
    ''' <summary>
    ''' One handler serves six buttons and picks the step by the sender's Name, read through late
    ''' binding, so renaming a button breaks its case. btnProgress has no case here, so clicking it
    ''' does nothing.
    ''' </summary>
    Private Sub WizardNextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click, btnNextImport.Click, btnNextImportStep2.Click, btnProgress.Click, btnFinished.Click, btnForexTBNext.Click

        Select Case sender.name
            Case "btnNext"
                WizardInvisible()
                With grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

                ' Check user group accessbility
            Case "btnNextImport"

                ' Uses the same module name that Shown uses for its view check. Any later step
                ' exits quietly when access is refused.
                Dim sModuleName As String = "ImportTBSubGrp"
                Dim sGroupID As String = FMergeBusiness.clsData.UserGroupId
                Dim bAllow As Boolean = FMergeBusiness.clsData.gf_ValidateAllowProcessForm(sModuleName, sGroupID)
                FMergeBusiness.clsData.UserGroupId = sGroupID

                If bAllow = False Then Exit Sub

                ' Checks the rate boxes that the cboEntity and cboPeriod validating handlers fill.
                If pclsWProcessTB.gf_ValidateImportRate(ErrorProvider, txtCurRate, txtPLCurRate) = False Then Exit Sub
                Dim sImportType As String = pclsWProcessTB.gf_GetImportFileType(txtLocation.Text)


                ' The percentage is required only when the shareholding lookup is visible and the
                ' import type is "Fingroup.bz". The accepted range is -100 to 100 inclusive.
                If cboPercentageShareholding.Visible = True Then
                    If sImportType = "Fingroup.bz" Then
                        If cboPercentageShareholding.Text = "" Then
                            gclsError.gf_ErrorHandler("PercentageShareholdingBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If

                        If cboPercentageShareholding.Text <> "" Then

                            Try
                                ' Comparing Text with a number makes VB convert the string to
                                ' Double. Non-numeric text such as "abc" throws, and the Catch
                                ' below reports it as InvalidPercentage. "-100" passes and "100.5"
                                ' fails.
                                If cboPercentageShareholding.Text < -100 Then
                                    gclsError.gf_ErrorHandler("InvalidPercentage", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Exit Sub

                                End If

                                If cboPercentageShareholding.Text > 100 Then
                                    gclsError.gf_ErrorHandler("InvalidPercentage", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Exit Sub
                                End If
                            Catch ex As Exception
                                gclsError.gf_ErrorHandler("InvalidPercentage", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Exit Sub
                            End Try

                        End If

                    End If

                End If

                ' ImportTrialBalanceExcel runs only when ProcessImportTB returns True. On False
                ' the wizard stays on the import panel.
                If ProcessImportTB() = False Then Exit Sub

                ImportTrialBalanceExcel()

            Case "btnForexTBNext"

                ' The forex grid's rates must pass validation before ImportTrialBalance runs.
                If pclsWProcessTB.gf_ValidateTBForexRate(dgvTBForex, ErrorProvider) = False Then Exit Sub

                ImportTrialBalance()

            Case "btnNextImportStep2"


                ' The two totals, as returned by IsDBNumberNull, must be equal to continue. For
                ' example, 1500 against 1499 puts the DbCrBalance error on the credit box and
                ' keeps the panel open. The next navigation clears that error through
                ' WizardInvisible.
                If clsExtended.IsDBNumberNull(txtTotalDebit.Text) <> clsExtended.IsDBNumberNull(txtTotalCredit.Text) Then
                    ErrorProvider.SetError(txtTotalCredit, clsError.resourcesError.GetString("DbCrBalance"))
                    Exit Sub
                End If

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
#End Region

#Region "Wizard Back Button"
    ''' <summary>
    ''' Back targets are as follows: btnBackImport goes to the intro panel, btnTBForexBack and
    ''' btnErrorList go to the import panel, btnBackImportStep2 goes to the forex panel, and
    ''' btnCancel closes the form.
    ''' </summary>
    Private Sub WizardBackButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click, btnBackImport.Click, btnBackImportStep2.Click, btnErrorList.Click, btnTBForexBack.Click

        Select Case sender.name
            Case "btnCancel" ' General

                Me.Close()

            Case "btnBackImport"
                WizardInvisible()
                With grpIntro
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

            Case "btnTBForexBack"
                WizardInvisible()
                With grpImportTB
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
                With grpbTBForex
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With


        End Select

    End Sub
#End Region

#Region "Wizard Core"
    ''' <summary>
    ''' Hides all seven panels and clears every ErrorProvider mark. Each navigation calls it before
    ''' showing a panel, so no error icon or second panel carries over.
    ''' </summary>
    Private Sub WizardInvisible()
        grpIntro.Visible = False
        grpImportTB.Visible = False
        grpProgress.Visible = False
        grpImportStep2.Visible = False
        grpFinished.Visible = False
        grpErrorList.Visible = False
        grpbTBForex.Visible = False
        ErrorProvider.Clear()
    End Sub
#End Region

#Region "Collusion Loading"

    ''' <summary>
    ''' Reads the default directory saved for this form name and assembly name into
    ''' sConsoleDefaultDir. txtLocation, OpenFileDialog and the folder browser then all start from
    ''' it.
    ''' </summary>
    Private Sub W_ProcessTB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim bResult As Boolean

        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name

        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)

        clsExtended.CheckFolderExists(sConsoleDefaultDir)
        txtLocation.Text = sConsoleDefaultDir

        'Opendialog box filter of import file
        With OpenFileDialog
            .InitialDirectory = sConsoleDefaultDir
            .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
            .DefaultExt = "xls"
            ' FilterIndex 1 makes the .xls filter the one shown first.
            .FilterIndex = 1
            .RestoreDirectory = True
        End With

        'Security check 
        bResult = clsData.gf_ValidateAllowViewForm("ImportTBSubGrp", clsData.UserGroupId)
        If bResult = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub
#End Region

#Region "Databinding cboEntity"
    ''' <summary>
    ''' The group and entity lookups share one column setup that hides the code and RowNo columns.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        cboEntityDataBinding(cboGroup)
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        cboEntityDataBinding(cboEntity)
    End Sub

    Private Sub cboEntityDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub
#End Region

#Region "Databinding cboPeriod"
    ''' <summary>
    ''' The visible period columns depend on pgTransactionYearType. "Year" shows the fiscal year,
    ''' "Quarter" shows the quarter, and any other value shows the fiscal period.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsWProcessTB.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWProcessTB.pgTransactionYearType = "Quarter" Then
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
#End Region

#Region "Validating cboEntity"
    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        ' The first call passes no rate type and fills the main rate boxes. The second passes
        ' "Average" and fills the P&L boxes.
        FMergeBusiness.clsExtended.gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc, cboPeriod)
        FMergeBusiness.clsExtended.gf_RetrieveCurrency(cboEntity, txtPLCurRate, txtPLCurCode, txtPLCurDesc, cboPeriod, "Average")

        ' A new entity clears the chosen percentage and reloads the shareholding options for that
        ' entity.
        If cboPercentageShareholding.Visible = True Then

            cboPercentageShareholding.Text = ""
            pclsWProcessTB.gf_InitialiazeOCIPercentage(cboPercentageShareholding, cboEntity)
        End If


    End Sub
#End Region

#Region "Validating cboPeriod"
    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' The rates depend on the period as well, so a period picked after the entity reads them again.
        FMergeBusiness.clsExtended.gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc, cboPeriod)
        FMergeBusiness.clsExtended.gf_RetrieveCurrency(cboEntity, txtPLCurRate, txtPLCurCode, txtPLCurDesc, cboPeriod, "Average")
    End Sub
#End Region

#Region "Databinding cboPercentageShareholding"
    ''' <summary>
    ''' Hides the key columns so only the percentage appears, under a readable header.
    ''' </summary>
    Private Sub cboPercentageShareholding_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPercentageShareholding.DataCompleteBinding
        With cboPercentageShareholding.frmLookUpDGV.dgvLookUp
            .Columns("RowNo").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Percentage").HeaderText = "% of Shareholding"
            .Columns("Percentage").Width = 105
        End With
    End Sub
#End Region

End Class
