' Drives a budget report form: on load it sets up the period, group, entity, level, plan and view
' lookups, and on close it can store the current choices under the form's name so that Shown
' restores them next time. Radio and check box handlers keep the options consistent with each
' other. They reload the period lookup for the chosen report span, keep entity and group
' exclusive, and show or hide the adjustment group controls and the view selector. The Process
' button validates through clsBudgetReport and clsBudget_BS and starts a background progress
' thread. It then picks report calls from the checked radios and chkCompare, passing each the
' shared fMdiForm, a new Rpt_Container and the numeric plan code. Several handlers are
' Overridable, and the resize runs only when Name is Rpt_Budget, so derived forms can reuse the
' flow.
Option Explicit On
Imports FmergeBusiness.clsConnection
Imports FmergeBusiness.clsData
Imports DrateTix.MyObject
Imports DrateTix.ErrMsgID
Imports DrateTix.FmergeMessage
Imports DrateTix.ErrMsgText
Public Class Rpt_Budget

    Public pclsProfitLoss As New FMergeBusiness.clsProfitLoss
    ''' <summary>
    ''' Supplies the form setup, the first validation pass and every report call that ProcessClick
    ''' makes.
    ''' </summary>
    Public pclsBudgetReport As New clsBudgetReport
    ''' <summary>
    ''' Sets up the view lookup and runs the second validation pass over adjustment group,
    ''' actual-equals-budget and view.
    ''' </summary>
    Public pclsBudget_BS As New clsBudget_BS

    ''' <summary>
    ''' A new Form created for each instance and passed as the first argument to each report call.
    ''' </summary>
    Public fMdiForm As New System.Windows.Forms.Form
    ''' <summary>
    ''' Shared by both validators in ProcessClick, so errors from either pass show on the same
    ''' provider.
    ''' </summary>
    Public ErrorProvider As New System.Windows.Forms.ErrorProvider

    ''' <summary>
    ''' Overridable so a derived report form can change what is saved. The settings are keyed by
    ''' Me.Name, the same key that Shown uses to restore them.
    ''' </summary>
    Public Overridable Sub Rpt_Budget_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Settings are saved only when the user asks for it. A save error is shown, and the
            ' form still closes.
            If chkSaveUponClosing.Checked = True Then
                ' Hands every option control, including the report list grid and the view lookup,
                ' to the setting store under this form's name; gf_SaveDataSet is called after it,
                ' once this form's values are staged.
                FMergeBusiness.clsRptFormSetting.gs_Save_Rpt_Budget(Me.Name, _
                    rdYearToPeriod, _
                    rdYearToQuarter, _
                    rdYearToDate, _
                    rdAnalysisYearly, _
                    rdAnalysisQuarterly, _
                    rdAnalysisComparison, _
                    rdAnalysisComparisonYTD, _
                    cboGroup, _
                    cboEntity, _
                    cboLevel, _
                    cboPlan, _
                    chkRemoveZero, _
                    chkShowDetail, _
                    chkPriorYear, _
                    chkPercentage, _
                    chkPreviousM, dgReportList, cboAdjustmentGroup, chkActualEqualBudget, chkCustomDetailTotalOnly, cboView, rdMultipleQuarter)
                FMergeBusiness.clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Closing through Me.Close raises FormClosing, so the optional settings save still runs.
    ''' </summary>
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs before Shown. It binds the lookups and applies the period setup for whichever span
    ''' radio is checked at load; restored settings arrive later in Shown.
    ''' </summary>
    Private Sub Rpt_Reports_TB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The two gf_IntializeForm overloads split the setup: this one takes the period,
        ' adjustment group, entity, level and option controls plus the period label, and the next
        ' takes the report grid and the group lookup.
        pclsBudgetReport.gf_IntializeForm(cboFromPeriod, cboAdjustmentGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, lblFromPeriod)
        pclsBudgetReport.gf_IntializeForm(dgReportList, cboGroup)
        pclsBudget_BS.gf_IntializeCboView(cboView)

        ' Starts with no group. Setting the text fires cboInvestingCo_TextChanged, which with
        ' empty text only enables cboEntity.
        Me.cboGroup.Text = ""

        Dim cboLookup As DrateTix.FMerge_LookUp

        ' cboPlan is assigned to a FMerge_LookUp variable so its lookup properties can be set. The
        ' query lists plan key, code and description, and the WHERE clause keeps only plans whose
        ' GroupCode equals intGroupId.
        If Not cboPlan Is Nothing Then
            cboLookup = cboPlan
            With cboLookup
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT DISTINCT Fin_BudgetPlan_Code,Code,Description" & _
                             " FROM M_BudgetPlan WITH (NOLOCK) "
                .WhereClause = "Where GroupCode='" & intGroupId & "'"
                .ReturnValue = "Description"
            End With
        End If

        ' Only the base form forces its size here, so a derived form with another Name keeps its
        ' own size. Passing False runs the drop-down handler as if the panel were closed.
        If Me.Name = "Rpt_Budget" Then
            Fmerge_DropDownPanel_DropDown(Nothing, False)
        End If

        ' Calls the radio handler directly with the radio as sender, so its rd.Checked guard
        ' passes and the period lookup and label load for the initial span without waiting for a
        ' CheckedChanged.
        If rdYearToDate.Checked Then
            rdCheck_Others(rdYearToDate, Nothing)
        End If
        If rdYearToPeriod.Checked Then
            rdCheck_Others(rdYearToPeriod, Nothing)
        End If

        ' Prepares the save-on-close check box that FormClosing reads.
        FMergeBusiness.clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
    End Sub
    ''' <summary>
    ''' Restores the saved settings first, then checks the view permission for "BudgetRpt" and the
    ''' user's group. Shown runs once the form is on screen, so a user without the permission sees
    ''' it close right after it appears.
    ''' </summary>
    Public Overridable Sub Rpt_Budget_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim IsAllowViewForm As Boolean

        FMergeBusiness.clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, True)
        ' Opens the drop-down panel when any of the three comparison options came back checked, so
        ' those boxes are visible. With all three off, the panel is left as it is.
        If ((chkPriorYear.Checked = True) Or (chkPercentage.Checked = True) Or (chkPreviousM.Checked = True)) Then Fmerge_DropDownPanel.IsOpen = True

        IsAllowViewForm = FMergeBusiness.clsData.gf_ValidateAllowViewForm("BudgetRpt", UserGroupId, True)
        If Not IsAllowViewForm Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Keeps entity and group mutually exclusive. Text &gt; "" is true for any non-empty text,
    ''' while the Trim test below treats blanks as empty. For a text of one space, the group and
    ''' adjustment controls are cleared and hidden, yet cboGroup stays enabled.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged

        If cboEntity.Text > "" Then
            ' Clearing cboGroup fires its own TextChanged, which with empty text re-enables
            ' cboEntity. The adjustment group options apply only to a group, so they are reset and
            ' hidden here.
            Me.cboGroup.Text = ""
            Me.chkActualEqualBudget.Checked = False
            Me.chkActualEqualBudget.Visible = False
            Me.cboAdjustmentGroup.Text = ""
            Me.lblAdjustmentGroup.Visible = False
            Me.cboAdjustmentGroup.Visible = False
        End If
        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Mirror of the entity handler for the group lookup: choosing a group clears the entity and
    ''' shows the actual-equals-budget and adjustment group controls. For example, typing a group
    ''' code sets cboEntity.Text to "", whose handler enables cboGroup, and then the Trim test here
    ''' disables cboEntity.
    ''' </summary>
    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged

        If Me.cboGroup.Text > "" Then
            Me.cboEntity.Text = ""
            Me.chkActualEqualBudget.Visible = True
            Me.lblAdjustmentGroup.Visible = True
            Me.cboAdjustmentGroup.Visible = True
        End If
        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Hides the key column and renames the visible ones in the group lookup grid. These column
    ''' names must match what the lookup returns, or the property access on the missing column
    ''' fails.
    ''' </summary>
    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        Dim dgvlookup As DataGridView = Me.cboGroup.frmLookUpDGV.dgvLookUp
        dgvlookup.Columns("Fin_BudgetReportingCode").Visible = False

        dgvlookup.Columns("RptCode").HeaderText = "Reporting Code"
        dgvlookup.Columns("RptDesc").HeaderText = "Description"
        dgvlookup.Columns("RptDesc").Width = 105
        ' Setting the local to Nothing only drops this reference; the grid stays with the lookup
        ' control.
        dgvlookup = Nothing
    End Sub

    ''' <summary>
    ''' Same grid tidy-up for the adjustment group lookup, which carries Fin_Entity_Main_Code and
    ''' Description.
    ''' </summary>
    Private Sub cboAdjustmentGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboAdjustmentGroup.DataCompleteBinding
        Dim dgvlookup As DataGridView = Me.cboAdjustmentGroup.frmLookUpDGV.dgvLookUp
        dgvlookup.Columns("Fin_Entity_Main_Code").Visible = False

        dgvlookup.Columns("Description").HeaderText = "Group"
        dgvlookup.Columns("Description").Width = 105
        dgvlookup = Nothing
    End Sub
    ''' <summary>
    ''' The period lookup is rebound with different column sets depending on the span, so
    ''' ReturnValue tells which set is present. Each branch touches only its own columns, and any
    ''' other ReturnValue leaves the grid as it came.
    ''' </summary>
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        Dim dgvlookup As DataGridView = Me.cboFromPeriod.frmLookUpDGV.dgvLookUp
        Dim ReturnVal As String = Me.cboFromPeriod.ReturnValue
        ' Year list: both key columns are hidden, leaving FiscalYear visible.
        If ReturnVal = "FiscalYear" Then
            dgvlookup.Columns("Fin_Period_Code").Visible = False
            dgvlookup.Columns("Fin_Year_Code").Visible = False
            dgvlookup.Columns("FiscalYear").HeaderText = "Financial Year"
            dgvlookup.Columns("FiscalYear").Width = 105
        ElseIf ReturnVal = "Fin_Quater_Code" Then
            dgvlookup.Columns("Fin_Period_Code").Visible = False
            dgvlookup.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
        ElseIf ReturnVal = "FiscalPeriod" Then
            dgvlookup.Columns("Fin_Period_Code").Visible = False
            dgvlookup.Columns("RowNo").Visible = False
            dgvlookup.Columns("FiscalPeriod").HeaderText = "Financial Period"
            dgvlookup.Columns("FiscalPeriod").Width = 105
        End If
        dgvlookup = Nothing
    End Sub
    ''' <summary>
    ''' Entity grid: hides the main code and row number and titles Description as Entity Name.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        Dim dgvlookup As DataGridView = Me.cboEntity.frmLookUpDGV.dgvLookUp

        dgvlookup.Columns("Fin_Entity_Main_Code").Visible = False
        dgvlookup.Columns("RowNo").Visible = False

        dgvlookup.Columns("Description").HeaderText = "Entity Name"
        dgvlookup.Columns("Description").Width = 105
        dgvlookup = Nothing
    End Sub
    ''' <summary>
    ''' The account level grid comes from parameter rows, so type, id and row number are hidden.
    ''' </summary>
    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        Dim dgvlookup As DataGridView = Me.cboLevel.frmLookUpDGV.dgvLookUp

        dgvlookup.Columns("ParameterType").Visible = False
        dgvlookup.Columns("ParameterID").Visible = False
        dgvlookup.Columns("RowNo").Visible = False

        dgvlookup.Columns("Description").HeaderText = "Account Level"
        dgvlookup.Columns("Description").Width = 105
        dgvlookup = Nothing
    End Sub

    ''' <summary>
    ''' Clicking any cell in column index 11 sets Select to False on every row. Clicks in other
    ''' columns do nothing here.
    ''' </summary>
    Private Sub dgReportList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick
        Select Case e.ColumnIndex
            Case 11
                For pintrow As Integer = 0 To dgReportList.RowCount - 1
                    dgReportList.Rows(pintrow).Cells("Select").Value = False
                Next
        End Select
    End Sub
    Private Sub dgReportList_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellValueChanged
        Try
            ' Any value change in the grid wipes the error text on each row's
            ' Custom_Rpt_Description cell. Any exception raised in the loop is discarded.
            For pintrow As Integer = 0 To dgReportList.RowCount - 1
                dgReportList.Rows(pintrow).Cells("Custom_Rpt_Description").ErrorText = ""
            Next
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Runs on both show and hide, and each time ticks Select on the first row. An empty grid is
    ''' skipped.
    ''' </summary>
    Private Sub Rpt_Reports_IS_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If dgReportList.RowCount > 0 Then
            dgReportList.Rows(0).Cells("Select").Value = True
        End If
    End Sub
    ''' <summary>
    ''' Plan grid: the key that ProcessClick reads is hidden, and Code and Description stay visible
    ''' at 70 and 50 pixels wide.
    ''' </summary>
    Private Sub cboPlan_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPlan.DataCompleteBinding
        Dim dgvlookup As DataGridView = Me.cboPlan.frmLookUpDGV.dgvLookUp

        dgvlookup.Columns("Fin_BudgetPlan_Code").Visible = False
        dgvlookup.Columns("RowNo").Visible = False
        dgvlookup.Columns("Code").HeaderText = "Code"
        dgvlookup.Columns("Code").Width = 70
        dgvlookup.Columns("Description").HeaderText = "Description"
        dgvlookup.Columns("Description").Width = 50
        dgvlookup = Nothing
    End Sub
    ''' <summary>
    ''' The view grid comes from parameter rows like the level grid. The ParameterID hidden here is
    ''' the column that the check box handlers pass to ReturnID.
    ''' </summary>
    Private Sub cboView_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboView.DataCompleteBinding
        Dim dgvlookup As DataGridView = Me.cboView.frmLookUpDGV.dgvLookUp

        dgvlookup.Columns("ParameterType").Visible = False
        dgvlookup.Columns("ParameterID").Visible = False
        dgvlookup.Columns("RowNo").Visible = False

        dgvlookup.Columns("Description").HeaderText = "Description"
        dgvlookup.Columns("Description").Width = 105
        dgvlookup = Nothing
    End Sub
    ''' <summary>
    ''' Handles only rdAnalysisYearly, so it runs both when that radio becomes checked and when it
    ''' is cleared. When checked, it switches the period lookup to years, disables prior year and
    ''' previous month, and forces chkCompare on so ProcessClick takes the condensed path. When
    ''' cleared, it re-enables those options and turns chkCompare off, leaving chkCompare.Enabled as
    ''' it was.
    ''' </summary>
    Private Sub rdAnalysisYearly_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly.CheckedChanged
        If rdAnalysisYearly.Checked = True Then
            chkPreviousM.Enabled = False
            chkPreviousM.Checked = False
            chkPriorYear.Enabled = False
            chkPriorYear.Checked = False
            chkPercentage.Checked = False
            chkPercentage.Enabled = True

            ' The label text doubles as the lookup kind passed to gf_retrieveLookUpPeriod, so
            ' changing the wording changes the lookup request.
            lblFromPeriod.Text = "Year"
            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            cboFromPeriod.Focus()

            ' This block, repeated in the other radio handlers, rebuilds control states from the
            ' current selection. With nothing chosen, both lookups unlock and the adjustment
            ' options are hidden. A group locks the entity and shows the options; an entity locks
            ' the group and clears them.
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                cboEntity.Enabled = True
                cboGroup.Enabled = True
                chkActualEqualBudget.Checked = False
                chkActualEqualBudget.Visible = False
                lblAdjustmentGroup.Visible = False
                cboAdjustmentGroup.Text = ""
                cboAdjustmentGroup.Visible = False
            Else
                If cboGroup.Text <> "" Then
                    cboGroup.Enabled = True
                    cboEntity.Enabled = False
                    chkActualEqualBudget.Visible = True
                    lblAdjustmentGroup.Visible = True
                    cboAdjustmentGroup.Visible = True
                Else
                    cboGroup.Enabled = False
                    cboEntity.Enabled = True
                    chkActualEqualBudget.Checked = False
                    chkActualEqualBudget.Visible = False
                    lblAdjustmentGroup.Visible = False
                    cboAdjustmentGroup.Visible = False
                    cboAdjustmentGroup.Text = ""
                End If
            End If
            ' Disabled while checked, so a yearly analysis cannot leave the condensed path.
            chkCompare.Checked = True
            chkCompare.Enabled = False
        Else
            chkPreviousM.Enabled = True
            chkPriorYear.Enabled = True
            chkPriorYear.Checked = False
            chkPreviousM.Checked = False
            chkPercentage.Checked = False
            chkPercentage.Enabled = True

            chkCompare.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Serves four radios. CheckedChanged fires on the radio being cleared as well as on the one
    ''' being checked. The first block reads the current radio states and runs for both; the guarded
    ''' block below runs only for the newly checked radio.
    ''' </summary>
    Private Sub rdCheck_Others(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToPeriod.CheckedChanged, rdAnalysisComparisonYTD.CheckedChanged, rdYearToDate.CheckedChanged, rdAnalysisComparison.CheckedChanged
        Dim rd As RadioButton
        rd = CType(sender, RadioButton)
        ' Year to date and both comparison spans turn previous month off and lock it, while year
        ' to period allows it. In every case prior year and percentage end up unchecked and
        ' enabled.
        If rdYearToDate.Checked Or rdAnalysisComparison.Checked Or rdAnalysisComparisonYTD.Checked Then

            chkPreviousM.Enabled = False
            chkPreviousM.Checked = False
            chkPriorYear.Enabled = True
            chkPriorYear.Checked = False
            chkPercentage.Checked = False
            chkPercentage.Enabled = True
        Else
            chkPreviousM.Enabled = True
            chkPriorYear.Enabled = True
            chkPriorYear.Checked = False
            chkPreviousM.Checked = False
            chkPercentage.Checked = False
            chkPercentage.Enabled = True
        End If
        ' Reloads the period lookup once per switch, from the radio that became checked.
        If rd.Checked = True Then
            If rdYearToPeriod.Checked = True Then
                ' Year to period lists monthly periods. The other three pass an empty kind and
                ' label the box with TransactionYearType.
                FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "Monthly")
                lblFromPeriod.Text = "Period"
            Else
                FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
                lblFromPeriod.Text = TransactionYearType
            End If
            cboFromPeriod.Focus()
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                cboEntity.Enabled = True
                cboGroup.Enabled = True
                chkActualEqualBudget.Checked = False
                chkActualEqualBudget.Visible = False
                lblAdjustmentGroup.Visible = False
                cboAdjustmentGroup.Text = ""
                cboAdjustmentGroup.Visible = False
            Else
                If cboGroup.Text <> "" Then
                    cboGroup.Enabled = True
                    cboEntity.Enabled = False
                    chkActualEqualBudget.Visible = True
                    lblAdjustmentGroup.Visible = True
                    cboAdjustmentGroup.Visible = True
                Else
                    cboGroup.Enabled = False
                    cboEntity.Enabled = True
                    chkActualEqualBudget.Checked = False
                    chkActualEqualBudget.Visible = False
                    lblAdjustmentGroup.Visible = False
                    cboAdjustmentGroup.Visible = False
                    cboAdjustmentGroup.Text = ""

                End If
            End If
            ' None of these four spans use the condensed path, so chkCompare is cleared and
            ' locked.
            chkCompare.Checked = False
            chkCompare.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Serves the three quarter-based radios with the same cleared/checked split as rdCheck_Others.
    ''' Quarterly analysis disables prior year and previous month and leaves percentage alone.
    ''' Multiple quarter allows prior year but not previous month. Year to quarter re-enables all
    ''' three options.
    ''' </summary>
    Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdMultipleQuarter.CheckedChanged, rdAnalysisQuarterly.CheckedChanged, rdYearToQuarter.CheckedChanged
        Dim rd As RadioButton
        rd = CType(sender, RadioButton)
        If rdAnalysisQuarterly.Checked Then
            chkPriorYear.Checked = False
            chkPriorYear.Enabled = False
            chkPreviousM.Enabled = False
            chkPreviousM.Checked = False
        Else
            If rdMultipleQuarter.Checked Then
                chkPriorYear.Enabled = True
                chkPriorYear.Checked = False
                chkPreviousM.Checked = False
                chkPreviousM.Enabled = False
                chkPercentage.Checked = False
                chkPercentage.Enabled = True
            Else
                chkPreviousM.Enabled = True
                chkPriorYear.Enabled = True
                chkPriorYear.Checked = False
                chkPreviousM.Checked = False
                chkPercentage.Checked = False
                chkPercentage.Enabled = True
            End If
        End If

        ' All three radios load the quarter lookup, with the label text again serving as the
        ' lookup kind.
        If rd.Checked = True Then
            lblFromPeriod.Text = "Quarter"
            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            cboFromPeriod.Focus()
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                cboEntity.Enabled = True
                cboGroup.Enabled = True
                chkActualEqualBudget.Checked = False
                chkActualEqualBudget.Visible = False
                lblAdjustmentGroup.Visible = False
                cboAdjustmentGroup.Text = ""
                cboAdjustmentGroup.Visible = False
            Else
                If cboGroup.Text <> "" Then
                    cboGroup.Enabled = True
                    cboEntity.Enabled = False
                    chkActualEqualBudget.Visible = True
                    lblAdjustmentGroup.Visible = True
                    cboAdjustmentGroup.Visible = True
                Else
                    cboGroup.Enabled = False
                    cboEntity.Enabled = True
                    chkActualEqualBudget.Checked = False
                    chkActualEqualBudget.Visible = False
                    lblAdjustmentGroup.Visible = False
                    cboAdjustmentGroup.Visible = False
                    cboAdjustmentGroup.Text = ""
                End If
            End If

            ' Only quarterly analysis uses the condensed report, so it alone forces and locks
            ' chkCompare. The other two clear it but leave its Enabled state unchanged.
            If rd.Name = "rdAnalysisQuarterly" Then
                chkCompare.Checked = True
                chkCompare.Enabled = False
            Else
                chkCompare.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Overridable entry point for the Process toolbar button. The progress thread is created up
    ''' front but started only after both validations pass, so a failed validation starts no thread
    ''' and sets no wait cursor.
    ''' </summary>
    Public Overridable Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click

        Dim m_thdProcessBar As System.Threading.Thread = Nothing
        m_thdProcessBar = New System.Threading.Thread(AddressOf BackgroundProcessBar)

        Try
            Dim gsglIsValid As Boolean

            Dim intSerialNumber As Integer = 0
            With pclsBudgetReport
                ' intSerialNumber starts at 0 and goes to gf_Validate together with the grid and
                ' plan; the same variable is then passed on to every report call.
                gsglIsValid = .gf_Validate(ErrorProvider, cboFromPeriod, cboGroup, cboEntity, cboLevel, dgReportList, intSerialNumber, cboPlan, Nothing, Nothing, False)


                If gsglIsValid = True Then
                    If pclsBudget_BS.gf_Validate(ErrorProvider, cboAdjustmentGroup, chkActualEqualBudget, cboView) = True Then

                        Me.Cursor = Cursors.WaitCursor
                        ' IsBackground means this thread does not keep the process alive on exit.
                        m_thdProcessBar.Priority = System.Threading.ThreadPriority.Highest
                        m_thdProcessBar.IsBackground = True
                        m_thdProcessBar.Start()

                        Dim strPlan As String
                        ' The plan lookup displays Description, so the code is read from its
                        ' Fin_BudgetPlan_Code column. CInt needs that code to be numeric. An empty
                        ' or non-numeric value raises an exception that lands in the Catch below,
                        ' which restores the cursor, stops the loading circle and shows the error.
                        strPlan = cboPlan.Text("Fin_BudgetPlan_Code")

                        ' chkCompare splits the work: unchecked runs the period-based reports and
                        ' checked runs the condensed ones. Each radio is tested in its own If, so
                        ' every checked radio tested launches its own report. If no tested radio
                        ' is checked, nothing runs, but the cursor is still reset below.
                        If chkCompare.Checked = False Then
                            ' Year to period and year to date share one call, and both pass
                            ' rdYearToPeriod as the span radio.
                            If rdYearToPeriod.Checked = True Or rdYearToDate.Checked = True Then

                                .gf_ProcessReport(fMdiForm, New MelbeTor.Rpt_Container, _
                                                                 cboFromPeriod, _
                                                                 cboGroup, _
                                                                 cboEntity, _
                                                                 chkRemoveZero, _
                                                                 chkShowDetail, _
                                                                 cboLevel, _
                                                                 rdYearToPeriod, _
                                                                 intSerialNumber, _
                                                                 chkPriorYear, _
                                                                 chkPercentage, _
                                                                 chkPreviousM, _
                                                                 cboAdjustmentGroup, _
                                                                 chkActualEqualBudget, _
                                                                 cboView, _
                                                                 chkCustomDetailTotalOnly, _
                                                                 Nothing, _
                                                                 CInt(strPlan))
                            End If
                            ' Year to quarter uses the same method, with rdYearToQuarter as the
                            ' span radio.
                            If rdYearToQuarter.Checked = True Then
                                .gf_ProcessReport(fMdiForm, New MelbeTor.Rpt_Container, _
                                                                 cboFromPeriod, _
                                                                 cboGroup, _
                                                                 cboEntity, _
                                                                 chkRemoveZero, _
                                                                 chkShowDetail, _
                                                                 cboLevel, _
                                                                 rdYearToQuarter, _
                                                                 intSerialNumber, _
                                                                 chkPriorYear, _
                                                                 chkPercentage, _
                                                                 chkPreviousM, _
                                                                 cboAdjustmentGroup, _
                                                                 chkActualEqualBudget, _
                                                                 cboView, _
                                                                 chkCustomDetailTotalOnly, _
                                                                 Nothing, _
                                                                 CInt(strPlan))
                            End If
                            ' Month-by-month comparison. The stored procedure name is passed in
                            ' and differs from the YTD comparison's only by the ByMonthly suffix.
                            If rdAnalysisComparison.Checked = True Then
                                .gf_ProcessReportMutiplePeriod(fMdiForm, New MelbeTor.Rpt_Container, _
                                                                 cboFromPeriod, _
                                                                 cboGroup, _
                                                                 cboEntity, _
                                                                 chkRemoveZero, _
                                                                 chkShowDetail, _
                                                                 cboLevel, _
                                                                 intSerialNumber, _
                                                                 chkPriorYear, _
                                                                 chkPercentage, _
                                                                 chkPreviousM, _
                                                                 cboAdjustmentGroup, _
                                                                 chkActualEqualBudget, _
                                                                 cboView, _
                                                                 chkCustomDetailTotalOnly, _
                                                                 "Finproc_Rpt_BudgetMultiplePeriodByMonthly", _
                                                                 CInt(strPlan))
                            End If
                            ' Multiple quarter has its own method and takes no procedure name.
                            If rdMultipleQuarter.Checked = True Then
                                .gf_ProcessReportMutipleQuarterly(fMdiForm, New MelbeTor.Rpt_Container, _
                                                                 cboFromPeriod, _
                                                                 cboGroup, _
                                                                 cboEntity, _
                                                                 chkRemoveZero, _
                                                                 chkShowDetail, _
                                                                 cboLevel, _
                                                                 intSerialNumber, _
                                                                 chkPriorYear, _
                                                                 chkPercentage, _
                                                                 chkPreviousM, _
                                                                 cboAdjustmentGroup, _
                                                                 chkActualEqualBudget, _
                                                                 cboView, _
                                                                 chkCustomDetailTotalOnly, _
                                                                 CInt(strPlan))
                            End If
                            ' Comparison YTD reuses the multiple-period method with
                            ' Finproc_Rpt_BudgetMultiplePeriod.
                            If rdAnalysisComparisonYTD.Checked = True Then
                                .gf_ProcessReportMutiplePeriod(fMdiForm, New MelbeTor.Rpt_Container, _
                                                                 cboFromPeriod, _
                                                                 cboGroup, _
                                                                 cboEntity, _
                                                                 chkRemoveZero, _
                                                                 chkShowDetail, _
                                                                 cboLevel, _
                                                                 intSerialNumber, _
                                                                 chkPriorYear, _
                                                                 chkPercentage, _
                                                                 chkPreviousM, _
                                                                 cboAdjustmentGroup, _
                                                                 chkActualEqualBudget, _
                                                                 cboView, _
                                                                 chkCustomDetailTotalOnly, _
                                                                 "Finproc_Rpt_BudgetMultiplePeriod", _
                                                                 CInt(strPlan))
                            End If
                        End If

                        If chkCompare.Checked = True Then
                            ' Yearly and quarterly analysis both go through
                            ' gf_ProcessReportCondensed and are told apart by the radio passed.
                            If rdAnalysisYearly.Checked = True Then
                                .gf_ProcessReportCondensed(fMdiForm, New MelbeTor.Rpt_Container, _
                                                                 cboFromPeriod, _
                                                                 cboGroup, _
                                                                 cboEntity, _
                                                                 chkRemoveZero, _
                                                                 chkShowDetail, _
                                                                 cboLevel, _
                                                                 rdAnalysisYearly, _
                                                                 intSerialNumber, _
                                                                 chkPriorYear, _
                                                                 chkPercentage, _
                                                                 chkPreviousM, _
                                                                 cboAdjustmentGroup, _
                                                                 chkActualEqualBudget, _
                                                                 cboView, _
                                                                 chkCustomDetailTotalOnly, _
                                                                 CInt(strPlan))
                            End If
                            If rdAnalysisQuarterly.Checked = True Then
                                .gf_ProcessReportCondensed(fMdiForm, New MelbeTor.Rpt_Container, _
                                                                 cboFromPeriod, _
                                                                 cboGroup, _
                                                                 cboEntity, _
                                                                 chkRemoveZero, _
                                                                 chkShowDetail, _
                                                                 cboLevel, _
                                                                 rdAnalysisQuarterly, _
                                                                 intSerialNumber, _
                                                                 chkPriorYear, _
                                                                 chkPercentage, _
                                                                 chkPreviousM, _
                                                                 cboAdjustmentGroup, _
                                                                 chkActualEqualBudget, _
                                                                 cboView, _
                                                                 chkCustomDetailTotalOnly, _
                                                                 CInt(strPlan))
                            End If
                        End If

                        ' Reached only when both validations pass. The Catch below also stops the
                        ' loading circle and shows the error.
                        Me.Cursor = Cursors.Default
                        SplashFrom.LoadingCircle1.Active = False
                        ' Pumps pending messages so the cursor and loading circle changes are
                        ' drawn at once.
                        Application.DoEvents()
                    End If

                End If
            End With
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Both branches set 890 by 480, so the form ends at that size whether the panel opens or
    ''' closes.
    ''' </summary>
    Private Sub Fmerge_DropDownPanel_DropDown(ByVal sender As Object, ByVal IsOpen As Boolean) Handles Fmerge_DropDownPanel.DropDown
        If IsOpen Then
            Me.Size = New System.Drawing.Size(890, 480)
        Else
            Me.Size = New System.Drawing.Size(890, 480)
        End If
    End Sub

    ''' <summary>
    ''' Actual-equals-budget and an adjustment group exclude each other. Ticking the box clears and
    ''' locks the group lookup; unticking it only unlocks the lookup and restores no value.
    ''' </summary>
    Private Sub chkActualEqualBudget_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkActualEqualBudget.CheckedChanged
        If chkActualEqualBudget.Checked = True Then
            cboAdjustmentGroup.Enabled = False
            cboAdjustmentGroup.Text = ""
        Else
            cboAdjustmentGroup.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The three comparison options share one rule: while any of them is on, cboView is disabled,
    ''' and it unlocks only when all three are off. Turning one on also calls cboView.ReturnID with
    ''' "100" and ParameterID. For example, with prior year and percentage both on, turning prior
    ''' year off leaves percentage on, so the view stays disabled.
    ''' </summary>
    Private Sub chkPriorYear_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPriorYear.CheckedChanged

        If chkPriorYear.Checked = True Then
            cboView.Enabled = False
            cboView.ReturnID("100", "ParameterID")
        Else
            If chkPreviousM.Checked = True Or chkPercentage.Checked = True Then
                cboView.Enabled = False
            Else
                cboView.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule as chkPriorYear_CheckedChanged, driven by the previous month box.
    ''' </summary>
    Private Sub chkPreviousM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPreviousM.CheckedChanged

        If chkPreviousM.Checked = True Then
            cboView.Enabled = False
            cboView.ReturnID("100", "ParameterID")
        Else
            If chkPriorYear.Checked = True Or chkPercentage.Checked = True Then
                cboView.Enabled = False
            Else
                cboView.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule, driven by the percentage box. The radio handlers uncheck all three options on a
    ''' span change, which fires these handlers for any box that was on and can re-enable cboView.
    ''' </summary>
    Private Sub chkPercentage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPercentage.CheckedChanged

        If chkPercentage.Checked = True Then
            cboView.Enabled = False
            cboView.ReturnID("100", "ParameterID")
        Else
            If chkPriorYear.Checked = True Or chkPreviousM.Checked = True Then
                cboView.Enabled = False
            Else
                cboView.Enabled = True
            End If
        End If
    End Sub

End Class
