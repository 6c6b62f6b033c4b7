''' <summary>
''' Collects the options for exporting the cash flow report on the effect of exchange rate changes,
''' then runs that export. The caller passes option type, period, group, entity and intercompany
''' flag to the constructor, and Load uses them to fill the combos. Group and entity are mutually
''' exclusive: choosing one clears and disables the other. While chkDefaultName is checked,
''' gf_DefaultFileName rebuilds the file name from entity or group, fiscal year and period, and
''' option type. Process starts a progress thread, calls the export helper with the chosen controls
''' and then closes the form.
''' </summary>
Public Class Rpt_CF_EffectExRateChanges_ReconWork
    Dim pclsTrxCFReconWorkingTool As New clsTrxCFReconWorkingTool
    Dim pclsProfitLoss As New FMergeBusiness.clsProfitLoss
    Dim pclsRptCFEffectExRateChangesSimulation As New clsRptCFEffectExRateChangesSimulation
    ''' <summary>
    ''' Filled by gf_RetrieveFiscalPeriodYr inside gf_DefaultFileName and read only there to build
    ''' the file name.
    ''' </summary>
    Dim sFiscalPeriod As String = ""
    Dim sFiscalYear As String = ""
    Dim objErrorProvider As New ErrorProvider
    Dim sOptionType As String
    Dim sPeriodCode As String
    Dim sGroupCode As String
    Dim sEntityCode As String
    Dim blnInterCoCF9 As Boolean

    ''' <summary>
    ''' The arguments are ByRef but only read; their values are kept in fields because the controls
    ''' they fill do not get their data until Load runs.
    ''' </summary>
    Public Sub New(ByRef objOptionType As String, ByRef objPeriodCode As String, ByRef objGroupCode As String, ByRef objEntityCode As String, ByRef objInterCoCF9 As Boolean)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        sOptionType = objOptionType
        sPeriodCode = objPeriodCode
        sGroupCode = objGroupCode
        sEntityCode = objEntityCode
        blnInterCoCF9 = objInterCoCF9

    End Sub

    Private Sub Rpt_CF_EffectExRateChanges_ReconWork_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Binds the group, entity and option type lookups; the option type is then selected by its
        ' ParameterID and locked, so the caller's choice cannot be changed here.
        pclsTrxCFReconWorkingTool.gf_IntializeForm(cboGroup, cboEntity, cboOptionType, Nothing)
        cboOptionType.ReturnID(sOptionType, "ParameterID")
        cboOptionType.Enabled = False

        ' Prefills period, group, entity and the intercompany checkbox from the values given to
        ' the constructor.
        pclsRptCFEffectExRateChangesSimulation.gf_IntializeForm(cboFromPeriod, sPeriodCode, cboGroup, sGroupCode, cboEntity, sEntityCode, blnInterCoCF9, chkIntercoCF9)

        With txtExportLocation
            ' The export folder is always a subfolder named Export; the box is disabled so only
            ' Browse can change it, which keeps that suffix in place.
            .Text = Application.StartupPath & "\Export"
            .Enabled = False
        End With

        'Default file name
        chkDefaultName.Checked = True
        ' Setting Checked raises CheckedChanged only when the value actually changes, so this
        ' explicit call makes sure a name is built even if the box was already checked.
        gf_DefaultFileName()
    End Sub
    Private Sub Rpt_CF_EffectExRateChanges_ReconWork_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Runs after Load, so the form appears briefly before it closes when the user's group may
        ' not view CashFlowRpt.
        If Not FMergeBusiness.clsData.gf_ValidateAllowViewForm("CashFlowRpt", FMergeBusiness.clsData.UserGroupId, False) Then
            Me.Close()
            Return
        End If
    End Sub
    Private Sub cboOptionType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOptionType.TextChanged
        objErrorProvider.Clear()
        ' Any option type change reconfigures the period label and period lookup and clears old
        ' validation marks.
        pclsTrxCFReconWorkingTool.gf_IntializeForm(cboOptionType, lblFromPeriod, cboFromPeriod)
    End Sub
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' A string compared with > "" is true for any non-empty text, even spaces. Setting
        ' cboGroup.Text to "" re-enters the group handler, which enables the entity box and may
        ' blank the file name; this handler then continues, disables the group box and rebuilds
        ' the name.
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
            chkIntercoCF9.Checked = False
        End If

        ' Text made only of spaces passed the check above, so the group is still cleared, but this
        ' branch re-enables it and blanks the name.
        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
            If chkDefaultName.Checked Then
                txtFileName.Text = ""
            End If
        Else
            cboGroup.Enabled = False
            If chkDefaultName.Checked Then
                gf_DefaultFileName()
            End If
        End If
    End Sub
    Private Sub cboInvestingCo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
            ' Picking a group always checks the intercompany box, while picking an entity always
            ' unchecks it.
            chkIntercoCF9.Checked = True
        End If
        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True

            If chkDefaultName.Checked Then
                txtFileName.Text = ""
            End If
        Else
            cboEntity.Enabled = False
            If chkDefaultName.Checked Then
                gf_DefaultFileName()
            End If
        End If
    End Sub
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            ' The columns are looked up by name, so the bound lookup data must contain them.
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
    Private Sub cboFromPeriod_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFromPeriod.Validated
        ' When the period is emptied, a name built earlier is cleared. With manual naming, any
        ' period change clears the typed name.
        If cboFromPeriod.Text.Trim <> "" Then
            If chkDefaultName.Checked Then
                gf_DefaultFileName()
            Else
                txtFileName.Text = ""
            End If
        Else
            If chkDefaultName.Checked Then
                txtFileName.Text = ""
            End If
        End If


    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' The grid layout follows pCashFlowTransactionYearType: Year and Quarter have their
            ' own columns, and any other value is treated as a period list.
            If pclsTrxCFReconWorkingTool.pCashFlowTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxCFReconWorkingTool.pCashFlowTransactionYearType = "Quarter" Then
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
        Dim sTempStr As String

        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop
        If FMergeBusiness.clsExtended.IsDBStrNull(txtExportLocation.Text) <> "" Then
            sTempStr = txtExportLocation.Text
            ' Removes the 7 characters of "\Export", so for example "C:\App\Export" becomes
            ' "C:\App" and the dialog opens on the parent folder.
            sTempStr = sTempStr.Substring(0, txtExportLocation.Text.Length - 7) 'Substring out \Export
            If System.IO.Directory.Exists(sTempStr) = True Then
                FolderBrowserDialog.SelectedPath = sTempStr
            End If
        End If

        If FolderBrowserDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Appends Export again, which keeps the suffix rule that the trim above depends on.
            txtExportLocation.Text = FolderBrowserDialog.SelectedPath & "\" & "Export"
        Else
            Return
        End If

    End Sub
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Close()
    End Sub
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim pthProcessBarThread As Threading.Thread = Nothing
            pthProcessBarThread = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)

            With pclsRptCFEffectExRateChangesSimulation
                'Process the export
                If FMergeBusiness.clsExtended.CheckFolderExists(txtExportLocation.Text) Then
                    pthProcessBarThread.Priority = Threading.ThreadPriority.Highest
                    pthProcessBarThread.IsBackground = True
                    pthProcessBarThread.Start()

                    ' The helper receives the combos themselves rather than their text, along with
                    ' the error provider for marking invalid inputs.
                    If .gf_ExportCFEffectofExchangeRateChangesSimulation(objErrorProvider, txtExportLocation.Text, txtFileName.Text, cboGroup, cboEntity, cboFromPeriod, chkIntercoCF9, sOptionType) = False Then
                        gclsError.gf_ErrorHandler("ExportFail", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)
                    End If

                    'release the waiting form
                    SplashFrom.LoadingCircle1.Active = False
                End If
            End With
            Me.Cursor = Cursors.Default
            ' Lets pending window messages run before the form closes.
            Application.DoEvents()
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' SplashFrom may not exist yet if the failure happened before the thread started.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Despite its name, this handles CheckedChanged. Unchecking clears the name and lets the user
    ''' type one.
    ''' </summary>
    Private Sub chkDefaultName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        'chkDefaultName - the checkbox
        'Auto generate the file name when checked

        If chkDefaultName.Checked = True Then 'if is checked, then auto generate the file name & make the text box disable


            txtFileName.Enabled = False

            gf_DefaultFileName()
        Else
            txtFileName.Enabled = True
            txtFileName.Text = ""
        End If
    End Sub
    Private Sub gf_DefaultFileName()

        ' Fills sFiscalYear and sFiscalPeriod from the selected period before they are used below.
        pclsProfitLoss.gf_RetrieveFiscalPeriodYr(cboFromPeriod, sFiscalYear, sFiscalPeriod)
        Dim sTempFilename As String = "SOCF - Effect of Exchange Rate Changes Report - Reconciliation & Working - "
        ' Entity has priority over group. For entity E1, year Y, period P and option O, the name
        ' ends "Working - E1_Y_P_(O)"; with neither set, the name is blank.
        If cboEntity.Text <> "" Then
            txtFileName.Text = sTempFilename & cboEntity.Text & "_" & sFiscalYear & "_" & sFiscalPeriod & "_" & "(" & cboOptionType.Text & ")"
        ElseIf cboGroup.Text <> "" Then
            txtFileName.Text = sTempFilename & cboGroup.Text & "_" & sFiscalYear & "_" & sFiscalPeriod & "_" & "(" & cboOptionType.Text & ")"
        Else
            txtFileName.Text = ""
        End If

    End Sub
    Private Sub txtFileName_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            Select Case Asc(e.KeyChar)
                Case 34, 58, 63, 124, 92, 47, 62, 46, 39, 60, 42 '", :, ?, |, \, /, >, .,',<,*
                    ' Marking the key handled drops it from the text box. All other keys,
                    ' including letters, digits and spaces, are accepted.
                    e.Handled = True
            End Select
        Catch ex As Exception
        End Try

    End Sub

End Class
