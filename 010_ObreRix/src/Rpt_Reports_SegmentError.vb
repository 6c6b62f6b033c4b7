' Collects the options for a segment data error report and hands them to the profit-and-loss
' business object, which writes the report into a chosen export folder. The options are a fiscal
' period, either an entity or a group (never both), a detail level, and one of three segment radio
' buttons. While the default-name box is ticked, each change to these inputs rebuilds the export
' file name through gf_DefaultFileName. Load sets defaults and then reapplies saved settings,
' Shown checks view rights, and FormClosing saves the settings when asked. sConsoleDefaultDir is
' shared by Load, the browse button and the set-default button.
Imports System.Threading

''' <summary>
''' Process and Close are wired to toolbar events, so the form has no Process or Close buttons of
''' its own.
''' </summary>
Public Class Rpt_Reports_SegmentError

    '================================================================
    'Purpose: Variables declaration
    '================================================================
    Dim pclsProfitLoss As New FMergeBusiness.clsProfitLoss
    ''' <summary>
    ''' A private main-form instance created here; only its ErrorProvider is used, for the
    ''' validation in ProcessClick, and the Disposed handler disposes it.
    ''' </summary>
    Dim fMdiForm As New mdiMain
    ''' <summary>
    ''' This field and sFiscalYear are filled by gf_RetrieveFiscalPeriodYr inside
    ''' gf_DefaultFileName, and they become the last two parts of the default file name.
    ''' </summary>
    Dim sFiscalPeriod As String = ""
    Dim sFiscalYear As String = ""
    ''' <summary>
    ''' Starts as the stored default export folder read in Load. btnSetDefaultDir replaces it, and
    ''' btnBrowse falls back to it.
    ''' </summary>
    Dim sConsoleDefaultDir As String = ""
    ''' <summary>
    ''' Despite the name, this holds only the assembly's simple name from GetName().Name. It is
    ''' passed as a key when the default folder is loaded and saved.
    ''' </summary>
    Dim currentAssemblyFullName As String = ""

    '================================================================
    'Purpose: Before close the form save the files in current name
    '================================================================
    Private Sub Rpt_Reports_SegmentError_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any exception while saving is swallowed, so a failed save never stops the form from
        ' closing.
        Try

            If chkSaveUponClosing.Checked Then
                ' The radio buttons and the entity, group and level combos are saved under the
                ' form name. gf_SaveDataSet then runs after this call.
                Call FMergeBusiness.clsRptFormSetting.gs_Save_Rpt_Reports_SegmentError(Me.Name, _
                    rdIndustries, rdLocation, rdAssets, cboEntity, cboGroup, cboLevel)
                Call FMergeBusiness.clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Rpt_Reports_SegmentError_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    '================================================================
    'Purpose: Initialize the form and control properties
    '================================================================
    Private Sub Rpt_Reports_SegmentError_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '----------------------------------------------------------------------------------------
        'Purpose: General Section - Month, Period, Entity and Group
        '----------------------------------------------------------------------------------------
        With pclsProfitLoss
            ' gf_IntializeForm fills the period, group, entity and level lookups; a second
            ' overload is then called with the level combo alone. The transaction type kept in
            ' pclsProfitLoss later decides which period columns are used.
            Call .gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, Nothing, Nothing, cboLevel, lblFromPeriod)
            Call .gf_IntializeForm(cboLevel)
        End With
        '----------------------------------------------------------------------------------------
        'Purpose: Insert the default value for report detail level
        '----------------------------------------------------------------------------------------
        cboLevel.ReturnID("1", "ParameterID")
        '----------------------------------------------------------------------------------------
        'Purpose:   Default value of Export Location 
        '           and Default file name
        '----------------------------------------------------------------------------------------
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name()
        ' Fills sConsoleDefaultDir with the stored default folder for this form and assembly. The
        ' text box below is disabled, so the folder can only change through the browse dialog.
        Call FMergeBusiness.clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        With txtExportLocation
            .Text = sConsoleDefaultDir
            .Enabled = False
        End With

        ' Ticking this may raise CheckedChanged, which already builds a name. The explicit call
        ' after it also builds the name when the box was ticked already.
        chkDefaultName.Checked = True
        Call gf_DefaultFileName()
        '----------------------------------------------------------------------------------------
        'Purpose: The reload the previous saved report setting 
        '----------------------------------------------------------------------------------------
        Call FMergeBusiness.clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        ' Saved settings are applied last, so they override the default level, folder and name set
        ' above.
        Call FMergeBusiness.clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)
    End Sub

    '================================================================
    'Purpose: Set form to close if user does not rights to access
    '================================================================
    Private Sub Rpt_Reports_SegmentError_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Rights are checked on Shown rather than Load, so an unauthorised user sees the form
        ' briefly before it closes.
        If Not FMergeBusiness.clsData.gf_ValidateAllowViewForm("SegmentReports", FMergeBusiness.clsData.UserGroupId, True) Then
            Close()
        End If
    End Sub

#Region "Setup Combobox Setting"
    '================================================================
    'Purpose: Combobox Entity Sheet Setup
    '================================================================
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        ' The column names must match the lookup's data. A missing name makes Columns() return
        ' Nothing, and setting a property on it throws.
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With

    End Sub

    '================================================================
    'Purpose: Assign the value and set the default file name if groupcombobox value is empty
    'Process: 1. When Entity value is not empty assign empty to group value
    '         2. Disabled groupcombo box
    '================================================================
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Any non-empty text, even blanks, compares greater than "". So choosing an entity clears
        ' the group, and that may run cboGroup_TextChanged first, which can blank the file name.
        ' The code below then rebuilds it.
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If

        ' The trimmed test means whitespace-only text counts as empty. In that case the group is
        ' cleared above and also re-enabled here.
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

    '================================================================
    'Purpose: Assign the value and set the default file name if entity combobox value is empty
    'Process: 1. When Group value is not empty assign empty to entity value
    '         2. Disabled entity combo box
    '================================================================
    Private Sub cboGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ' This mirrors cboEntity_TextChanged, so at most one of entity and group holds a value and
        ' the other combo is disabled.
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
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

    '================================================================
    'Purpose: Setup the headertext of datagridview 
    '================================================================
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With

    End Sub

    '================================================================
    'Purpose:   Change File name if from period textbox changed 
    'Condition:  1. Default name set to true and period textbox not empty
    '               Default the file name 
    '            2. Default name set to true and period textbox empty
    '               Set txtFilename to empty
    '================================================================
    Private Sub cboFromPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromPeriod.TextChanged
        ' With the default-name box unticked, a non-empty period still blanks the typed file name,
        ' so the user must type it again after changing the period.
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

    '================================================================
    'Purpose:       Setup the combobox gridview setting
    'Process:       1. If transactiontype is year then hidden fin_period_code and fin_year_code
    '               2. If transactiontype is quarter then hidden fin_period_code and set fin_quarter_code header
    '               3. If transactiontype is period then hidden fin_period_code and set fiscalperiod header
    '================================================================
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' The period lookup's columns depend on the transaction type: Year hides both codes,
            ' Quarter only relabels the quarter code, and every other value is treated as Period.
            If pclsProfitLoss.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsProfitLoss.pgTransactionYearType = "Quarter" Then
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

    '================================================================
    'Purpose: Setup the headertext of datagridview for detaillevel
    '================================================================
    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        ' Only Description stays visible. ParameterID stays hidden but is still read, by ReturnID
        ' in Load and by gf_DefaultFileName.
        With cboLevel.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105
        End With
    End Sub

    '================================================================
    'Purpose:   Change File name if detail level combobox changed 
    'Condition:  1. Default name set to true and detail level combobox not empty
    '               Default the file name 
    '            2. Default name set to true and detail level combobox empty
    '               Set txtFilename to empty
    '================================================================
    Private Sub cboLevel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevel.TextChanged
        ' Follows the same rules as cboFromPeriod_TextChanged, so changing the detail level also
        ' blanks a typed name.
        If cboLevel.Text.Trim <> "" Then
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
#End Region

    '================================================================
    'Purpose: Call subroutine in BusinessClass to run the query
    '================================================================
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim iFilterBy As Integer
        Dim bgThd As Thread
        Try

            ' First the segment choice is checked, then the period, group or entity, file name and
            ' level, both on fMdiForm's ErrorProvider. The report runs only when both checks pass.
            If pclsProfitLoss.gf_Validate(fMdiForm.ErrorProvider, rdIndustries, rdLocation, rdAssets) = True Then
                If pclsProfitLoss.gf_SegmentErrorValidate(fMdiForm.ErrorProvider, cboFromPeriod, cboGroup, cboEntity, _
                    txtFileName, Nothing, cboLevel) = True Then
                    ObreRix.mdiMain.Cursor = Cursors.WaitCursor

                    bgThd = Nothing
                    ' BackgroundProcessBar runs on a separate background thread while the report
                    ' itself runs on the UI thread. Because it is a background thread, it cannot
                    ' keep the process alive at exit.
                    bgThd = New Thread(AddressOf BackgroundProcessBar)
                    bgThd.Priority = ThreadPriority.Highest
                    bgThd.IsBackground = True
                    bgThd.Start()

                    ' The radios map to 1, 2 and 3, for example Customer location gives 2. If none
                    ' is checked, the value stays at the Integer default of 0.
                    If rdIndustries.Checked Then
                        iFilterBy = 1
                    End If
                    If rdLocation.Checked Then
                        iFilterBy = 2
                    End If
                    If rdAssets.Checked Then
                        iFilterBy = 3
                    End If

                    ' The export folder and file name are passed as plain text, so the name shown
                    ' in txtFileName is the one used.
                    Call pclsProfitLoss.gf_LoadSegmentErrorReport(cboFromPeriod, cboGroup, cboEntity, txtExportLocation.Text, _
                        txtFileName.Text, iFilterBy, cboLevel)

                    ' DoEvents lets the cursor change and the splash loading circle stop repaint
                    ' before control returns.
                    ObreRix.mdiMain.Cursor = Cursors.Default
                    System.Windows.Forms.Application.DoEvents()
                    globalModule.SplashFrom.LoadingCircle1.Active = False
                    System.Windows.Forms.Application.DoEvents()
                End If
            End If
        Catch ex As Exception
            ObreRix.mdiMain.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            ' Unlike the success path, this checks SplashFrom for Nothing before using it.
            If globalModule.SplashFrom IsNot Nothing Then globalModule.SplashFrom.LoadingCircle1.Active = False
            System.Windows.Forms.Application.DoEvents()
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '================================================================
    'Purpose: Close the form
    '================================================================
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Close()
    End Sub

    '================================================================
    'Purpose: Initialize Default Directory Foldername
    '================================================================
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        ' Runs with the stored default folder before the dialog is seeded.
        Call FMergeBusiness.clsExtended.CheckFolderExists(sConsoleDefaultDir)

        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop
        ' Seeding order: a path already picked in this dialog is kept; otherwise the current
        ' export location is used if it exists; otherwise the stored default.
        If FolderBrowserDialog.SelectedPath = "" Then
            If FMergeBusiness.clsExtended.IsDBStrNull(txtExportLocation.Text) <> "" Then
                If System.IO.Directory.Exists(txtExportLocation.Text) Then
                    FolderBrowserDialog.SelectedPath = txtExportLocation.Text
                Else
                    FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
                End If
            Else
                FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
            End If
        Else
            FolderBrowserDialog.SelectedPath = FolderBrowserDialog.SelectedPath
        End If
        If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
            txtExportLocation.Text = FolderBrowserDialog.SelectedPath
        Else
            ' On cancel the export location stays unchanged.
            Exit Sub
        End If
    End Sub

    '================================================================
    'Purpose: Set textbox txtfilename enable or disabled
    'Process: 1. If chkbox check then disabled txtfilename textbox 
    '         2. If chkbox uncheck then enabled txtfilename textbox
    '================================================================
    Private Sub chkDefaultName_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles chkDefaultName.CheckedChanged
        ' Ticking the box locks the name and rebuilds it. Unticking unlocks it and clears it, so
        ' the user starts from an empty name.
        If chkDefaultName.Checked = True Then
            txtFileName.Enabled = False
            Call gf_DefaultFileName()
        Else
            txtFileName.Enabled = True
            txtFileName.Text = ""
        End If
    End Sub

    '================================================================
    'Purpose:   Initialize the default file name
    'Order:     Report name, error type, entity or group name, fiscal year and period
    '================================================================
    Private Sub gf_DefaultFileName()
        Dim sErrType As String
        Dim sReportName As String
        Dim gridviewParam As DataGridView

        gridviewParam = cboFromPeriod.frmLookUpDGV.dgvLookUp
        ' ReturnID resolves the displayed period text against the column that matches the
        ' transaction type, the same columns the period lookup's binding handler relabels.
        If pclsProfitLoss.pgTransactionYearType = "Year" Then
            cboFromPeriod.ReturnID(cboFromPeriod.Text, "FiscalYear")
        ElseIf pclsProfitLoss.pgTransactionYearType = "Quarter" Then
            cboFromPeriod.ReturnID(cboFromPeriod.Text, "Fin_Quater_Code")
        Else
            cboFromPeriod.ReturnID(cboFromPeriod.Text, "FiscalPeriod")
        End If
        gridviewParam = Nothing

        'Set fiscal year and period based on transaction type
        Call pclsProfitLoss.gf_RetrieveFiscalPeriodYr(cboFromPeriod, sFiscalYear, sFiscalPeriod)

        ' sErrType defaults to a single blank. With level ParameterID 4 it becomes "detail ".
        ' Example: Business segment, level 4, entity ABC, year Y and period P give "Business
        ' segment - detail segment data error_ABC_Y_P". Any other level gives "Business segment -
        ' segment data error_ABC_Y_P", with two spaces.
        sReportName = ""
        sErrType = " "

        ' If no radio is checked, the report name part stays empty and the name starts with the
        ' blank error-type part.
        If rdIndustries.Checked = True Then
            sReportName = "Business segment - "
            '-----------------------------------------------------------------------------------------------------------------
        ElseIf rdLocation.Checked = True Then
            sReportName = "Customer location - "
            '-----------------------------------------------------------------------------------------------------------------------
        ElseIf rdAssets.Checked = True Then
            sReportName = "Assets location - "
        End If

        If cboLevel.Text("ParameterID") = "4" Then
            sErrType = "detail "
        End If

        ' Entity is checked before group; since the TextChanged handlers keep only one filled, the
        ' order matters only while text is changing. With both empty the name is blanked.
        If cboEntity.Text <> "" Then
            txtFileName.Text = sReportName & sErrType & "segment data error_" & _
                cboEntity.Text & "_" & sFiscalYear & "_" & sFiscalPeriod
        Else
            If cboGroup.Text <> "" Then
                txtFileName.Text = sReportName & sErrType & "segment data error_" & _
                    cboGroup.Text & "_" & sFiscalYear & "_" & sFiscalPeriod
            Else
                txtFileName.Text = ""
            End If
        End If
    End Sub

    '================================================================
    'Purpose: Search the file name with suitable report setting
    'Scenario: 1. Enity code not empty
    '          2. Group code not empty
    '================================================================
    Private Sub rd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdIndustries.CheckedChanged, rdLocation.CheckedChanged, rdAssets.CheckedChanged
        ' Both the radio losing its check and the one gaining it raise this event. The name
        ' survives only because the newly checked radio's event rebuilds it.
        Try
            Dim rdCtrl As RadioButton
            rdCtrl = CType(sender, RadioButton)

            ' The cast assumes the sender is one of the three radios; any failure is swallowed by
            ' the empty Catch.
            If rdCtrl.Checked = True Then
                If chkDefaultName.Checked = True Then
                    Call gf_DefaultFileName()
                End If
            Else
                If chkDefaultName.Checked = True Then
                    txtFileName.Text = ""
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    '================================================================
    'Purpose: Validate the file name by avoid some keys into file
    '================================================================
    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            ' Keys whose character codes are in this list are discarded by setting Handled, so
            ' they never reach the text. Text pasted through the context menu does not pass
            ' through KeyPress.
            If Asc(e.KeyChar) = 34 Or _
                Asc(e.KeyChar) = 58 Or _
                Asc(e.KeyChar) = 63 Or _
                Asc(e.KeyChar) = 124 Or _
                Asc(e.KeyChar) = 92 Or _
                Asc(e.KeyChar) = 47 Or _
                Asc(e.KeyChar) = 62 Or _
                Asc(e.KeyChar) = 46 Or _
                Asc(e.KeyChar) = 39 Or _
                Asc(e.KeyChar) = 60 Or _
                Asc(e.KeyChar) = 42 Then
                e.Handled = True
            End If
        Catch ex As Exception
        End Try

    End Sub

    '================================================================
    'Purpose:   Set entered location to default export location
    '           and store it user file
    '================================================================
    Private Sub btnSetDefaultDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        ' Unlike ProcessClick, this validates through mdiMain's ErrorProvider, not fMdiForm's.
        If pclsProfitLoss.gf_Validate(ObreRix.mdiMain.ErrorProvider, txtExportLocation) Then
            FMergeBusiness.clsData.gf_SetDefaultDir(txtExportLocation.Text, Me.Name, currentAssemblyFullName)
            ' Updating the field as well as the stored value lets btnBrowse fall back to the new
            ' folder in this session.
            sConsoleDefaultDir = txtExportLocation.Text
        End If
    End Sub

End Class
