' Windows form that collects the parameters for a cash-flow reconciliation working report by
' sub-category and hands them to clsRptCFReconWorkingSubCatMov to produce it. The constructor
' stores the caller's selections in private fields, and Load passes them to the two helper objects
' that fill and preset the lookup combos and check boxes. Group and entity choices clear and lock
' each other, and the period lookup's columns depend on the tool's year type. Process runs the
' report from the stored fields, not from the on-screen controls, then closes the form.
Imports FMergeBusiness
Imports FMergeControl
Imports RalviRel
Imports MelbeTor
Imports DrateTix

Public Class Rpt_CF_ReconWorking_SubCat_Mov

    ''' <summary>
    ''' Shared by Load, the option-type handler and the period lookup layout, so the same instance
    ''' that filled the combos also supplies pCashFlowTransactionYearType.
    ''' </summary>
    Private pclsTrxCFReconWorkingTool As New clsTrxCFReconWorkingTool
    Private pclsRptCFReconWorkingSubCatMov As New clsRptCFReconWorkingSubCatMov
    Private objError As New ErrorProvider

    ''' <summary>
    ''' Filled once in the constructor and never reassigned in this form, so ProcessClick reports on
    ''' the values the form was opened with.
    ''' </summary>
    Private sReportType As String
    Private sReportTitle As String
    Private sOptionType As String
    Private sPeriodCode As String
    Private sGroupCode As String
    Private sEntityCode As String
    Private sCFSubCatCode As String

    ''' <summary>
    ''' The nine intercompany flags seed chkIntercoCF1 to chkIntercoCF9 on Load and are passed
    ''' unchanged to gf_ProcessReport.
    ''' </summary>
    Private blnInterCoCF1 As Boolean
    Private blnInterCoCF2 As Boolean
    Private blnInterCoCF3 As Boolean
    Private blnInterCoCF4 As Boolean
    Private blnInterCoCF5 As Boolean
    Private blnInterCoCF6 As Boolean
    Private blnInterCoCF7 As Boolean
    Private blnInterCoCF8 As Boolean
    Private blnInterCoCF9 As Boolean

    ''' <summary>
    ''' ByRef is used only to read the arguments: each value is copied into a field, and String and
    ''' Boolean copies do not follow later changes the caller makes to its variables.
    ''' </summary>
    Public Sub New(ByRef objReportType As String, ByRef objReportTitle As String, ByRef objOptionType As String, ByRef objPeriodCode As String, ByRef objGroupCode As String, ByRef objEntityCode As String, ByRef objInterCoCF1 As Boolean, ByRef objInterCoCF2 As Boolean, ByRef objInterCoCF3 As Boolean, ByRef objInterCoCF4 As Boolean, ByRef objInterCoCF5 As Boolean, ByRef objInterCoCF6 As Boolean, ByRef objInterCoCF7 As Boolean, ByRef objInterCoCF8 As Boolean, ByRef objInterCoCF9 As Boolean, ByRef objCFSubCatCode As String)

        InitializeComponent()

        sReportType = objReportType
        sReportTitle = objReportTitle
        sOptionType = objOptionType
        sPeriodCode = objPeriodCode
        sGroupCode = objGroupCode
        sEntityCode = objEntityCode
        sCFSubCatCode = objCFSubCatCode

        blnInterCoCF1 = objInterCoCF1
        blnInterCoCF2 = objInterCoCF2
        blnInterCoCF3 = objInterCoCF3
        blnInterCoCF4 = objInterCoCF4

        blnInterCoCF5 = objInterCoCF5
        blnInterCoCF6 = objInterCoCF6
        blnInterCoCF7 = objInterCoCF7
        blnInterCoCF8 = objInterCoCF8
        blnInterCoCF9 = objInterCoCF9

    End Sub

    Private Sub Rpt_CF_ReconWorking_SubCat_Mov_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The tool initializes the combos first, so the option type can be selected and locked,
        ' and the report helper can then apply the stored group, entity, period and sub-category
        ' codes.
        Call pclsTrxCFReconWorkingTool.gf_IntializeForm(cboGroup, cboEntity, cboOptionType, cboSubCategory)
        cboOptionType.ReturnID(sOptionType, "ParameterID")
        cboOptionType.Enabled = False

        Call pclsRptCFReconWorkingSubCatMov.gf_IntializeForm(txtReportTitle, sReportTitle, cboFromPeriod, sPeriodCode, cboGroup, sGroupCode, cboEntity, sEntityCode, blnInterCoCF1, blnInterCoCF2, blnInterCoCF3, blnInterCoCF4, blnInterCoCF5, blnInterCoCF6, blnInterCoCF7, blnInterCoCF8, blnInterCoCF9, chkIntercoCF1, chkIntercoCF2, chkIntercoCF3, chkIntercoCF4, chkIntercoCF5, chkIntercoCF6, chkIntercoCF7, chkIntercoCF8, chkIntercoCF9, chkExcludeAll, cboSubCategory, sCFSubCatCode)

        ' Reset to checked on every load, whatever the caller passed, and handed to
        ' gf_ProcessReport as a control.
        chkHideSubEntityNoData.Checked = True

    End Sub

    Private Sub Rpt_CF_ReconWorking_SubCat_Mov_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim strForm As String = "CashFlowRpt"
        ' The check runs in Shown rather than Load, so the form appears briefly before it closes
        ' for a user group that may not view the CashFlowRpt form.
        If clsData.gf_ValidateAllowViewForm(strForm, clsData.UserGroupId, False) = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub cboOptionType_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOptionType.TextChanged
        objError.Clear()

        ' Re-runs the tool's period setup with the option type, the period label and the period
        ' combo each time the option type text changes.
        Call pclsTrxCFReconWorkingTool.gf_IntializeForm(cboOptionType, lblFromPeriod, cboFromPeriod)

    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged

        ' Any non-empty text, even "  ", compares greater than "", so the group is cleared, yet
        ' Trim makes "  " count as empty below and the group stays enabled.
        If cboEntity.Text > "" Then
            ' Clearing the group raises cboGroup.TextChanged, whose empty-text branch re-enables
            ' the entity combo, so group and entity stay mutually exclusive.
            cboGroup.Text = ""
        End If

        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Despite its name, this handler is bound to cboGroup and mirrors cboEntity_TextChanged: a
    ''' group choice blanks and disables the entity.
    ''' </summary>
    Private Sub cboInvestingCo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged

        If cboGroup.Text > "" Then
            cboEntity.Text = ""

        End If

        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        ' Hides the key and row-number columns in the entity lookup grid, leaving only a renamed
        ' Description column 105 wide.
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding

        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' Only "Year" and "Quarter" are matched; any other year type, including an empty one,
            ' gets the period layout with the RowNo and FiscalPeriod columns.
            If pclsTrxCFReconWorkingTool.pCashFlowTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105

            ElseIf pclsTrxCFReconWorkingTool.pCashFlowTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                ' The quarter layout renames Fin_Quater_Code but leaves its width at the grid's
                ' default.
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"

            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105

            End If
        End With

    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click

        Try

            Cursor = Cursors.WaitCursor
            ' The progress indicator runs on its own background thread because gf_ProcessReport
            ' then blocks the UI thread until the report is built.
            Dim thrLookUpFil As Threading.Thread = Nothing
            thrLookUpFil = New System.Threading.Thread(AddressOf BackgroundProcessBar)
            thrLookUpFil.Priority = Threading.ThreadPriority.Highest
            thrLookUpFil.IsBackground = True
            thrLookUpFil.Start()

            ' A fresh Rpt_Container is created for each run, and the form's caption is passed
            ' along with the stored parameters.
            Call pclsRptCFReconWorkingSubCatMov.gf_ProcessReport(New Rpt_Container, sGroupCode, sEntityCode, cboOptionType, sPeriodCode, sCFSubCatCode, blnInterCoCF1, blnInterCoCF2, blnInterCoCF3, blnInterCoCF4, blnInterCoCF5, blnInterCoCF6, blnInterCoCF7, blnInterCoCF8, blnInterCoCF9, chkHideSubEntityNoData, sReportType, sReportTitle, Me.Text)

            SplashFrom.LoadingCircle1.Active = False
            Me.Cursor = Cursors.Default
            ' Lets pending window messages, such as the cursor reset, be processed before the form
            ' closes.
            Application.DoEvents()

            Me.Close()

        Catch ex As Exception
            ' On failure the cursor is reset, the loading circle stopped and the error shown; the form stays open.
            Me.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    Private Sub chkExcludeAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExcludeAll.CheckedChanged
        Try
            With Me
                ' Checking "exclude all" ticks and locks all nine intercompany boxes; unchecking
                ' clears and unlocks them, so earlier individual ticks are not restored.
                If chkExcludeAll.Checked = True Then
                    .chkIntercoCF1.Checked = True
                    .chkIntercoCF2.Checked = True
                    .chkIntercoCF3.Checked = True
                    .chkIntercoCF4.Checked = True
                    .chkIntercoCF5.Checked = True
                    .chkIntercoCF6.Checked = True
                    .chkIntercoCF7.Checked = True
                    .chkIntercoCF8.Checked = True
                    .chkIntercoCF9.Checked = True
                    .chkIntercoCF1.Enabled = False
                    .chkIntercoCF2.Enabled = False
                    .chkIntercoCF3.Enabled = False
                    .chkIntercoCF4.Enabled = False
                    .chkIntercoCF5.Enabled = False
                    .chkIntercoCF6.Enabled = False
                    .chkIntercoCF7.Enabled = False
                    .chkIntercoCF8.Enabled = False
                    .chkIntercoCF9.Enabled = False
                Else
                    .chkIntercoCF1.Checked = False
                    .chkIntercoCF2.Checked = False
                    .chkIntercoCF3.Checked = False
                    .chkIntercoCF4.Checked = False
                    .chkIntercoCF5.Checked = False
                    .chkIntercoCF6.Checked = False
                    .chkIntercoCF7.Checked = False
                    .chkIntercoCF8.Checked = False
                    .chkIntercoCF9.Checked = False
                    .chkIntercoCF1.Enabled = True
                    .chkIntercoCF2.Enabled = True
                    .chkIntercoCF3.Enabled = True
                    .chkIntercoCF4.Enabled = True
                    .chkIntercoCF5.Enabled = True
                    .chkIntercoCF6.Enabled = True
                    .chkIntercoCF7.Enabled = True
                    .chkIntercoCF8.Enabled = True
                    .chkIntercoCF9.Enabled = True
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub


End Class
