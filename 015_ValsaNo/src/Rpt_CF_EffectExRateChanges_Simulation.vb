' Runs a form that exports the simulation report on the effect of exchange rate changes for one
' reporting period and either a single entity or a group, into a chosen folder and file name. The
' entity and group boxes are kept mutually exclusive by their TextChanged handlers, and each
' change of scope or period rebuilds the default file name through gf_DefaultFileName while the
' default-name box is ticked. The Process button validates the inputs and confirms the folder,
' then starts a background progress thread and runs the export on the form's own thread. The
' chosen settings are saved on close when the save box is ticked.
Imports FMergeBusiness.clsDeclaration
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsSubRoutine
Imports FMergeBusiness.clsRptFormSetting
Imports System.Windows.Forms
Imports System.IO
Imports System.Math
Imports System.Threading

Public Class Rpt_CF_EffectExRateChanges_Simulation
    ''' <summary>
    ''' Used once at load to set up the period, group and entity boxes, and later read for the
    ''' period type that decides the period lookup's columns.
    ''' </summary>
    Private pclsNonCash As New FMergeBusiness.clsCFErrorTrack_NonCash
    Private pclsProfitLoss As New FMergeBusiness.clsProfitLoss
    ''' <summary>
    ''' Holds the validation and export logic; the same error provider is passed to both calls so
    ''' problems show against the form's controls.
    ''' </summary>
    Private pclsRptCFEffectExRateChangesSimulation As New clsRptCFEffectExRateChangesSimulation
    ''' <summary>
    ''' Passed with the period box to the profit-and-loss helper on every default-name rebuild, and
    ''' used as the last parts of the generated file name.
    ''' </summary>
    Dim sFiscalPeriod As String = ""
    Dim sFiscalYear As String = ""

    Dim objErrorProvider As New ErrorProvider

#Region "Form Event"

    Private Sub Rpt_CF_EffectExRateChanges_Simulation_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Any error while saving is swallowed so that a failed save never stops the form from
            ' closing.
            If chkSaveUponClosing.Checked Then
                Call gs_Save_Rpt_CF_EffectExRateChanges_Simulation(Me.Name, cboGroup, cboEntity, chkIntercoCF9)
                Call gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Rpt_CF_EffectExRateChanges_Simulation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call pclsNonCash.gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, lblFromPeriod)

        ' The export path always ends in "\Export"; the browse handler relies on that suffix when
        ' it strips it off.
        With txtExportLocation
            .Text = Application.StartupPath & "\Export"
            .Enabled = False
        End With

        chkDefaultName.Checked = True
        Call gf_DefaultFileName()
        Call gf_initializeCheckBox(chkSaveUponClosing)

        Call FormLoad_PreviousFormSetting(Me, Me.Name, False)

        ' The view-permission check runs after the controls are set up, and a False result closes
        ' the form straight away.
        If gf_ValidateAllowViewForm("CashFlowRpt", UserGroupId, False) = False Then
            Me.Close()
            Exit Sub
        End If

    End Sub
#End Region

    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Any non-empty text compares greater than "", so picking an entity clears the group and
        ' unticks the intercompany box.
        If cboEntity.Text > "" Then
            ' Clearing the group fires its own TextChanged handler, which re-enables this box and
            ' may blank the file name; the block below runs afterwards, so the entity's settings
            ' win.
            cboGroup.Text = ""
            chkIntercoCF9.Checked = False
        End If


        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
            If chkDefaultName.Checked = True Then
                txtFileName.Text = ""
            End If
        Else
            cboGroup.Enabled = False
            If chkDefaultName.Checked = True Then
                Call gf_DefaultFileName()
            End If
        End If

    End Sub

    Private Sub cboInvestingCo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ' Mirror of the entity handler, except that choosing a group ticks the intercompany box
        ' instead of clearing it.
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
            chkIntercoCF9.Checked = True
        End If

        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
            If chkDefaultName.Checked = True Then
                txtFileName.Text = ""
            End If
        Else
            cboEntity.Enabled = False
            If chkDefaultName.Checked = True Then
                Call gf_DefaultFileName()
            End If
        End If


    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboFromPeriod_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromPeriod.Validated
        If cboFromPeriod.Text.Trim <> "" Then
            If chkDefaultName.Checked = True Then
                Call gf_DefaultFileName()
            Else
                txtFileName.Text = ""
            End If
        Else
            If chkDefaultName.Checked = True Then
                txtFileName.Text = ""
            End If
        End If
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' The period lookup returns different columns for year, quarter and period modes, so
            ' each mode hides and relabels its own columns; any value other than "Year" or
            ' "Quarter" is treated as period mode.
            If pclsNonCash.pgTransactionCashFlowYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsNonCash.pgTransactionCashFlowYearType = "Quarter" Then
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

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        FolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.Desktop

        If IsDBStrNull(txtExportLocation.Text) <> "" Then
            Dim url As String
            url = txtExportLocation.Text
            ' "\Export" is seven characters, so "C:\App\Export" becomes "C:\App" and the dialog
            ' opens on the parent folder.
            url = url.Substring(0, txtExportLocation.Text.Length - 7)  'ignore the last \Export word

            If IO.Directory.Exists(url) Then
                FolderBrowserDialog.SelectedPath = url
            End If
        End If

        If FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The suffix is added back so the export always goes into an Export subfolder of
            ' whatever folder was picked.
            txtExportLocation.Text = FolderBrowserDialog.SelectedPath & "\Export"
        Else
            Exit Sub
        End If

    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click

        Dim pobjThread As Thread

        Try
            Me.Cursor = Cursors.WaitCursor
            pobjThread = Nothing
            ' The thread is created before validation but only started once validation passes and
            ' the folder check succeeds.
            pobjThread = New Thread(AddressOf BackgroundProcessBar)

            With pclsRptCFEffectExRateChangesSimulation
                If .gf_Validate(objErrorProvider, cboFromPeriod, cboGroup, cboEntity, txtExportLocation, txtFileName) = True Then
                    If CheckFolderExists(txtExportLocation.Text) = True Then

                        pobjThread.Priority = ThreadPriority.Highest
                        pobjThread.IsBackground = True
                        ' The progress display runs on its own background thread because the
                        ' export below blocks the form's thread until it finishes.
                        pobjThread.Start()

                        If .gf_ExportCFEffectofExchangeRateChangesSimulation(objErrorProvider, _
                                                                             txtExportLocation.Text, _
                                                                             txtFileName.Text, _
                                                                             cboGroup, _
                                                                             cboEntity, _
                                                                             cboFromPeriod, _
                                                                             chkIntercoCF9, _
                                                                             "0") = False Then
                            Call gclsError.gf_ErrorHandler("ExportFail", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                        End If

                        ' Stops the splash animation after the export, whether it returned True or
                        ' False.
                        SplashFrom.LoadingCircle1.Active = False
                    End If
                End If
            End With

            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' The splash form may not exist if the failure happened before the progress thread
            ' started, hence the null check.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    Private Sub chkDefaultName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        If chkDefaultName.Checked Then
            ' While the default name is on, the box is read-only and its text always comes from
            ' gf_DefaultFileName; switching it off clears the box for manual entry.
            txtFileName.Enabled = False

            Call gf_DefaultFileName()
        Else
            txtFileName.Enabled = True
            txtFileName.Text = ""
        End If
    End Sub

    Private Sub gf_DefaultFileName()

        With pclsProfitLoss
            ' The year and period fields are passed along with the period box, and the name below
            ' is built from them once this call returns.
            Call .gf_RetrieveFiscalPeriodYr(cboFromPeriod, sFiscalYear, sFiscalPeriod)
        End With

        ' Entity takes priority over group, so with entity "E01", year "FY1" and period "P3" the
        ' name ends "- E01_FY1_P3"; with neither chosen the name is left blank.
        If cboEntity.Text <> "" Then
            txtFileName.Text = "SOCF - Effect of Exchange Rate Changes Report - Simulation - " & cboEntity.Text & "_" & sFiscalYear & "_" & sFiscalPeriod
        ElseIf cboGroup.Text <> "" Then
            txtFileName.Text = "SOCF - Effect of Exchange Rate Changes Report - Simulation - " & cboGroup.Text & "_" & sFiscalYear & "_" & sFiscalPeriod
        Else
            txtFileName.Text = ""
        End If
    End Sub

    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            ' Blocks the ASCII codes for " : ? | \ / > < * which are not allowed in Windows file
            ' names, plus the period and the apostrophe.
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
