Imports System.Reflection

''' <summary>
''' The part of the reconciliation working tool that its other files leave out: construction, Load,
''' the toolbar and summary (new, open, save, delete, close, generate code and description), the
''' selection lookups, Retrieve All, the grid's Detail button and the buttons of the movement and
''' statement tabs, which open the sub-category movement, activity and account reports.
''' </summary>
Partial Public Class Trx_CFReconWorkingTool

    ''' <summary>
    ''' WithEvents control fields are Nothing until InitializeComponent runs, so it comes first.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        pclsTrxCFReconWorkingTool = New clsTrxCFReconWorkingTool
        ErrorProvider = New System.Windows.Forms.ErrorProvider
        lDSCFReconWork = New DataSet
    End Sub

    Private Sub Trx_CFReconWorkingTool_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' bIsLoadForm keeps the sort-by preselection from rebuilding the grid while nothing is
        ' retrieved yet.
        bIsLoadForm = True
        With pclsTrxCFReconWorkingTool
            .gf_IntializeForm(dgvSummary, cboGroup, cboEntity, cboOptionType, cboSortBy, cboSubCategory)
            .gf_Initializeform(dgvReconWorking)
        End With
        bIsLoadForm = False
    End Sub

#Region "Toolbar and summary"
    ''' <summary>
    ''' The key of the working on the details tab; empty for a new one, which Save inserts.
    ''' </summary>
    Private sFinCode As String = ""
    ''' <summary>
    ''' 1 while a stored working is loaded, so Delete asks before removing it; 0 after every reset.
    ''' </summary>
    Private iDeleteDirty As Integer

    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        ClearForm()
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_CF_ReconWorking_Code").Value
        bIsLoadForm = True
        RetrieveFormData()
        bIsLoadForm = False
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        iDeleteDirty = 1
    End Sub

    ''' <summary>
    ''' The stored figures belong to the stored selection, so once they are loaded the working may be
    ''' saved again without another Retrieve All (the lookups' TextChanged cleared the flag).
    ''' </summary>
    Private Sub RetrieveFormData()
        With pclsTrxCFReconWorkingTool
            If .gf_RetrieveRecord(sFinCode, cboOptionType, txtCode, txtDesc, cboPeriod, cboGroup, cboEntity, chkIntercoCF1, chkIntercoCF2, chkIntercoCF3, chkIntercoCF4, chkIntercoCF5, chkIntercoCF6, chkIntercoCF7, chkIntercoCF8, chkIntercoCF9, chkExcludeAll, cboSortBy, chkHideWODiscrepancy, lDSCFReconWork, cboSubCategory, txtReconWorkingTotal, txtSOCFProfit, txtSOCFNoncash, txtSOCFOperating, txtSOCFWorkingCapital, txtSOCFCFOperatingActivity, txtSOCFExternalCFOperatingActivity, txtSOCFCFInvestingActivity, txtSOCFExternalCFInvestingActivity, txtSOCFCFFinancingActivity, txtSOCFExternalCFFinancingActivity, txtSOCFNetIncreaseDescrese, txtSOCFEffect, txtSOCFBalBF, txtSOCFEnd, txtSOCFBalCF, txtSOCFVar) = True Then
                blnClickRetrieve = True
                .gf_Initializeform(dgvReconWorking)
                .gf_InitializeDGV(lDSCFReconWork, dgvReconWorking, cboSortBy, chkHideWODiscrepancy)
                If cboSubCategory.Text.Trim <> "" Then
                    pf_FillMovement()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Empties the details tab and its working data and reloads the summary, so a saved or deleted
    ''' working shows there at once.
    ''' </summary>
    Private Sub ClearForm()
        bIsLoadForm = True
        With pclsTrxCFReconWorkingTool
            .gf_ClearForm(Me)
            .gf_IntializeForm(dgvSummary, cboGroup, cboEntity, cboOptionType, cboSortBy, cboSubCategory)
            .gf_Initializeform(dgvReconWorking)
        End With
        sFinCode = ""
        iDeleteDirty = 0
        lDSCFReconWork = New DataSet
        blnClickRetrieve = False
        ErrorProvider.Clear()
        bIsLoadForm = False
    End Sub

    Private Function pf_SaveRecord() As Boolean
        With pclsTrxCFReconWorkingTool
            If .gf_ValidateUserSecurities(True) = False Then Return False
            If .gf_Validate(ErrorProvider, sFinCode, txtCode, txtDesc, cboOptionType, cboGroup, cboEntity, cboPeriod, tabCFReconWorking, blnClickRetrieve, btnRetrieveAll) = False Then Return False
            Return .gf_SaveRecord(sFinCode, cboOptionType, txtCode, txtDesc, cboPeriod, cboGroup, cboEntity, chkIntercoCF1, chkIntercoCF2, chkIntercoCF3, chkIntercoCF4, chkIntercoCF5, chkIntercoCF6, chkIntercoCF7, chkIntercoCF8, chkIntercoCF9, cboSortBy, chkHideWODiscrepancy, lDSCFReconWork, Me.Name)
        End With
    End Function

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        If pf_SaveRecord() = True Then
            ClearForm()
            tabInfomation.SelectTab("tabpDetails")
            txtCode.Focus()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        If pf_SaveRecord() = True Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Security, confirmation and the period lock of the stored working must all pass, in that
    ''' order, before gf_DeleteRecord removes it.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsTrxCFReconWorkingTool
            If .gf_ValidateUserSecurities(False) = True Then
                If clsData.gf_DeleteTrans(iDeleteDirty) = DialogResult.Yes Then
                    If .gf_ValidateRecord(ErrorProvider, sFinCode, True, cboPeriod) = True Then
                        If .gf_DeleteRecord(sFinCode, True, Me.Name) = True Then
                            ClearForm()
                            tabInfomation.SelectTab("tabpDetails")
                            txtCode.Focus()
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The code and description are made from the chosen data type, period and group or entity, so
    ''' those must be chosen first; a box already holding text is overwritten only if the user agrees.
    ''' </summary>
    Private Sub btnGenerateCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerateCode.Click
        pf_Generate(True, txtCode)
    End Sub

    Private Sub btnGenerateDesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerateDesc.Click
        pf_Generate(False, txtDesc)
    End Sub

    Private Sub pf_Generate(ByVal bIsFromCode As Boolean, ByVal txtSender As FMerge_TextBox)
        With pclsTrxCFReconWorkingTool
            If .gf_Validate(ErrorProvider, cboOptionType, cboGroup, cboEntity, cboPeriod, tabCFReconWorking) = False Then Exit Sub
            If .gf_Validate(txtSender, bIsFromCode) = False Then Exit Sub
            .gf_Generate(cboPeriod, cboGroup, cboEntity, cboOptionType, bIsFromCode, txtSender)
        End With
    End Sub
#End Region

#Region "Selection"
    ''' <summary>
    ''' A new data type reloads the period list. Any change of the selection means the retrieved
    ''' figures no longer belong to it, so Retrieve All must run again before a save or report.
    ''' </summary>
    Private Sub cboOptionType_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOptionType.TextChanged
        ErrorProvider.Clear()
        blnClickRetrieve = False
        pclsTrxCFReconWorkingTool.gf_IntializeForm(cboOptionType, lblPeriod, cboPeriod)
    End Sub

    Private Sub cboPeriod_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        ErrorProvider.Clear()
        blnClickRetrieve = False
    End Sub

    ''' <summary>
    ''' Group and entity are exclusive. Choosing one clears and locks the other; clearing the other
    ''' raises its own TextChanged, which with empty text only unlocks this one, so the two do not loop.
    ''' </summary>
    Private Sub cboGroup_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ErrorProvider.Clear()
        blnClickRetrieve = False
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If
        cboEntity.Enabled = (cboGroup.Text.Trim = "")
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ErrorProvider.Clear()
        blnClickRetrieve = False
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If
        cboGroup.Enabled = (cboEntity.Text.Trim = "")
    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' The period list has other columns for years, quarters and periods. lblPeriod carries the kind
    ''' the data type loaded (quarters for data type 2000, else the cash flow year type).
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If lblPeriod.Text = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf lblPeriod.Text = "Quarter" Then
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

    Private Sub cboSortBy_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSortBy.DataCompleteBinding
        With cboSortBy.frmLookUpDGV.dgvLookUp
            .Columns("ParameterID").Visible = False
            .Columns("Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Sort By"
            .Columns("Description").Width = 105
        End With
    End Sub
#End Region

#Region "Retrieve"
    ''' <summary>
    ''' gf_RetriveAll runs the calculation and fills the statement boxes only; the grid and, when a
    ''' sub-category is chosen, the movement panel are filled here from the same working data set.
    ''' </summary>
    Private Sub btnRetrieveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetrieveAll.Click
        With pclsTrxCFReconWorkingTool
            If .gf_Validate(ErrorProvider, cboOptionType, cboGroup, cboEntity, cboPeriod, tabCFReconWorking) = False Then
                Exit Sub
            End If
            Cursor = Cursors.WaitCursor
            If .gf_RetriveAll(cboPeriod, cboGroup, cboEntity, cboOptionType, chkIntercoCF1, chkIntercoCF2, chkIntercoCF3, chkIntercoCF4, chkIntercoCF5, chkIntercoCF6, chkIntercoCF7, chkIntercoCF8, chkIntercoCF9, lDSCFReconWork, txtReconWorkingTotal, txtSOCFProfit, txtSOCFNoncash, txtSOCFOperating, txtSOCFWorkingCapital, txtSOCFCFOperatingActivity, txtSOCFExternalCFOperatingActivity, txtSOCFCFInvestingActivity, txtSOCFExternalCFInvestingActivity, txtSOCFCFFinancingActivity, txtSOCFExternalCFFinancingActivity, txtSOCFNetIncreaseDescrese, txtSOCFEffect, txtSOCFBalBF, txtSOCFEnd, txtSOCFBalCF, txtSOCFVar) = True Then
                blnClickRetrieve = True
                .gf_InitializeDGV(lDSCFReconWork, dgvReconWorking, cboSortBy, chkHideWODiscrepancy)
                If cboSubCategory.Text.Trim <> "" Then
                    pf_FillMovement()
                End If
            End If
            Cursor = Cursors.Default
        End With
    End Sub

    ''' <summary>
    ''' The Detail button is live only on the rows gf_InitializeDGV leaves editable (GroupType 1). It
    ''' shows that sub-category's movement on the movement tab.
    ''' </summary>
    Private Sub dgvReconWorking_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvReconWorking.CellClick
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
        With dgvReconWorking.Rows(e.RowIndex)
            If dgvReconWorking.Columns(e.ColumnIndex).Name <> "Detail" Or .Cells(e.ColumnIndex).ReadOnly Then Exit Sub
            cboSubCategory.ReturnID(.Cells("Fin_SubCategoryCode").Value, "Fin_SubCategoryCode")
        End With
        pf_FillMovement()
        tabCFReconWorking.SelectTab("TabMov")
    End Sub

    Private Sub pf_FillMovement()
        pclsTrxCFReconWorkingTool.gf_Initializeform(cboSubCategory, lDSCFReconWork, txtMovExternalCFOperatingActivity, txtMovInternalCFOperatingActivity, txtMovExternalCfInvestingActivity, txtMovInternalCfInvestingActivity, txtMovExternalCFFinancingActivity, txtMovInternalCFFinancingActivity, txtMovBalBFCF, txtMovCFOperatingActivity, txtMovCfInvestingActivity, txtMovCFFinancingActivity, txtMovTransfer, txtMovNonCash, txtMovNCIAcqDisp, txtMovForex, txtMovSubTotal, txtMovWorkingCapital, txtMovNetVariance)
    End Sub
#End Region

#Region "Cash flow subcategory movement"
    ''' <summary>
    ''' Report option 1000 is the whole sub-category report; the line buttons ask for one line of the
    ''' movement, numbered in the order the lines stand on the tab.
    ''' </summary>
    Private Sub btnMovExport_Click(ByVal sender As System.Object) Handles btnMovExport.Click
        pf_SubCatMovRpt_Common("1000", lblMov.Text)
    End Sub

    Private Sub btnMovBalBFCF_Click(ByVal sender As System.Object) Handles btnMovBalBFCF.Click
        pf_SubCatMovRpt_Common("2000", lblMovBalBFCF.Text)
    End Sub

    Private Sub btnMovCFOperatingActivity_Click(ByVal sender As System.Object) Handles btnMovCFOperatingActivity.Click
        pf_SubCatMovRpt_Common("3000", lblMovCFOperatingActivity.Text)
    End Sub

    Private Sub btnMovCfInvestingActivity_Click(ByVal sender As System.Object) Handles btnMovCfInvestingActivity.Click
        pf_SubCatMovRpt_Common("4000", lblMovCfInvestingActivity.Text)
    End Sub

    Private Sub btnMovCFFinancingActivity_Click(ByVal sender As System.Object) Handles btnMovCFFinancingActivity.Click
        pf_SubCatMovRpt_Common("5000", lblMovCFFinancingActivity.Text)
    End Sub

    Private Sub btnMovTransfer_Click(ByVal sender As System.Object) Handles btnMovTransfer.Click
        pf_SubCatMovRpt_Common("6000", lblMovTransfer.Text)
    End Sub

    Private Sub btnMovNonCash_Click(ByVal sender As System.Object) Handles btnMovNonCash.Click
        pf_SubCatMovRpt_Common("7000", lblMovNonCash.Text)
    End Sub

    Private Sub btnMovNCIAcqDisp_Click(ByVal sender As System.Object) Handles btnMovNCIAcqDisp.Click
        pf_SubCatMovRpt_Common("8000", lblMovNCIAcqDisp.Text)
    End Sub

    Private Sub btnMovForex_Click(ByVal sender As System.Object) Handles btnMovForex.Click
        pf_SubCatMovRpt_Common("9000", lblMovForex.Text)
    End Sub

    Private Sub pf_SubCatMovRpt_Common(ByVal sReportType As String, ByVal sReportTitle As String)
        Try
            Dim sParameterCode, sCurFinPeriodCode, sFinGrpCCode, sChild As String
            If pf_ReportSelection(sParameterCode, sCurFinPeriodCode, sFinGrpCCode, sChild) = False Then
                Exit Sub
            End If
            If pclsTrxCFReconWorkingTool.gf_Validate(ErrorProvider, cboSubCategory, tabCFReconWorking) = False Then
                Exit Sub
            End If
            Dim objFMRptView As New Rpt_CF_ReconWorking_SubCat_Mov(sReportType, sReportTitle, sParameterCode, sCurFinPeriodCode, sFinGrpCCode, sChild, chkIntercoCF1.Checked, chkIntercoCF2.Checked, chkIntercoCF3.Checked, chkIntercoCF4.Checked, chkIntercoCF5.Checked, chkIntercoCF6.Checked, chkIntercoCF7.Checked, chkIntercoCF8.Checked, chkIntercoCF9.Checked, cboSubCategory.Text("Fin_SubCategoryCode"))
            With objFMRptView
                ' The report heads itself with this text, followed by the line title for options
                ' other than 1000.
                .Text = lblMov.Text
                .StartPosition = FormStartPosition.CenterScreen
                .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                .Show()
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub btnMovCFSourceData_Click(ByVal sender As System.Object) Handles btnMovCFSourceData.Click
        ' The source data screen checks the user's view right itself when it loads.
        clsData.ShowForm(New Trx_CashFlow_Extra_Entry)
    End Sub

    Private Sub btnMovCFTemplate_Click(ByVal sender As System.Object) Handles btnMovCFTemplate.Click
        Try
            ' The template screen is in ObreRix.exe in the startup folder, loaded at run time as the
            ' profit-or-loss report is. It checks the user's view right itself when shown.
            Dim AssName As AssemblyName = New AssemblyName
            AssName.CodeBase = Application.StartupPath & "\ObreRix.exe"
            Dim objType As Type = [Assembly].Load(AssName).GetType("ObreRix.Trx_CashFlow_Template", True, True)
            clsData.ShowForm(CType(Activator.CreateInstance(objType), Form))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
#End Region

#Region "Statement of cash flows activities"
    ''' <summary>
    ''' The activity report takes the cash flow header code: 1 operating, 3 investing and 4 financing,
    ''' the codes the movement data carries. The report heads itself with the window caption.
    ''' </summary>
    Private Sub btnSOCFCFOperatingActivity_Click(ByVal sender As System.Object) Handles btnSOCFCFOperatingActivity.Click
        pf_SOCFActivityRpt_Common("1", lblSOCFCFOperatingActivity.Text)
    End Sub

    Private Sub btnSOCFCFInvestingActivity_Click(ByVal sender As System.Object) Handles btnSOCFCFInvestingActivity.Click
        pf_SOCFActivityRpt_Common("3", lblSOCFCFInvestingActivity.Text)
    End Sub

    Private Sub btnSOCFCFFinancingActivity_Click(ByVal sender As System.Object) Handles btnSOCFCFFinancingActivity.Click
        pf_SOCFActivityRpt_Common("4", lblSOCFCFFinancingActivity.Text)
    End Sub

    ''' <summary>
    ''' The non-cash adjustments come from the profit-or-loss accounts: account report option 1000.
    ''' </summary>
    Private Sub btnSOCFNoncash_Click(ByVal sender As System.Object) Handles btnSOCFNoncash.Click
        Me.pf_AccBalRpt_Common(1000, "Adj: Non-cash, Inv/Fin (Inc)/Exp")
    End Sub

    Private Sub pf_SOCFActivityRpt_Common(ByVal sReportType As String, ByVal sReportTitle As String)
        Try
            Dim sParameterCode, sCurFinPeriodCode, sFinGrpCCode, sChild As String
            If pf_ReportSelection(sParameterCode, sCurFinPeriodCode, sFinGrpCCode, sChild) = False Then
                Exit Sub
            End If
            Dim objFMRptView As New Rpt_CF_ReconWorking_SOCF_Activity(sReportType, sParameterCode, sCurFinPeriodCode, sFinGrpCCode, sChild, chkIntercoCF1.Checked, chkIntercoCF2.Checked, chkIntercoCF3.Checked, chkIntercoCF4.Checked, chkIntercoCF5.Checked, chkIntercoCF6.Checked, chkIntercoCF7.Checked, chkIntercoCF8.Checked, chkIntercoCF9.Checked)
            With objFMRptView
                .Text = String.Concat(sReportTitle, " report")
                .StartPosition = FormStartPosition.CenterScreen
                .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                .Show()
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the selection and hands back the data type, period and the group or entity code; the
    ''' code of a lookup showing no text is empty.
    ''' </summary>
    Private Function pf_ReportSelection(ByRef sParameterCode As String, ByRef sCurFinPeriodCode As String, ByRef sFinGrpCCode As String, ByRef sChild As String) As Boolean
        If pclsTrxCFReconWorkingTool.gf_Validate(ErrorProvider, cboOptionType, cboGroup, cboEntity, cboPeriod, tabCFReconWorking) = False Then
            Return False
        End If
        sParameterCode = cboOptionType.Text("ParameterID")
        sCurFinPeriodCode = cboPeriod.Text("Fin_Period_Code")
        sFinGrpCCode = ""
        sChild = ""
        If cboGroup.Text.Trim <> "" Then
            sFinGrpCCode = cboGroup.Text("Fin_Entity_Main_Code")
        End If
        If cboEntity.Text.Trim <> "" Then
            sChild = cboEntity.Text("Fin_Entity_Main_Code")
        End If
        Return True
    End Function
#End Region

End Class
