' Restores a company from a backup file into a newly created company and reports its progress on a
' label and a progress bar. ImportData reads the file into a DataSet and may clear the company of
' the same code. It then creates the new company, points gCompanyCode at it and runs a fixed,
' ordered array of status-text and step-function pairs, stopping at the first step that returns
' False. Steps such as pf_Industries and pf_Entity add Fin_New_ columns to the backup's tables,
' mapping old codes to new ones. Later steps read those columns through class fields such as
' dtIndustries and dtEntity, so the array's order is a dependency order. gf_IntializeForm prepares
' the form and keeps control references in fields for later validation.
Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData

    ''' <summary>
    ''' Fills the restore form's defaults and keeps the location and password boxes for gf_Validate.
    ''' Name is ByRef, so the caller's variable receives the menu description; if no T_Import menu
    ''' row exists, it keeps whatever value it had.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef txtImportPassword As DrateTix.FMerge_TextBox, ByRef chkSetPassword As CheckBox, ByRef Name As String, ByRef OpenFileDialog As OpenFileDialog) As Boolean
        'Purpose            :   Set the default values for form components.
        'Function Output    :   TRUE  - Successfully set all components in this form
        '                       FALSE - Failed to set all components in this form.

        Dim dsTemp As DataSet
        Dim strSQl As String

        ' Only the location box and the checkbox go into fields, not the password box. They are
        ' the control objects themselves, so later reads through the fields see whatever the user
        ' has typed or ticked since this call.
        ptxtImportLocation = txtImportLocation
        pchkSetPassword = chkSetPassword
        Try
            ' The location box starts at the application folder, while the dialog opens one level
            ' lower, in that folder's Export subfolder.
            txtImportLocation.Text = Application.StartupPath
            OpenFileDialog.InitialDirectory = Application.StartupPath & "\Export"
            ' Each filter entry is a "label|pattern" pair, so this string defines two choices: XML
            ' files and Compressed Files.
            OpenFileDialog.Filter = "XML Files|*.xml|Compressed Files|*.bz"
            OpenFileDialog.DefaultExt = "xml"
            ' FilterIndex counts from 1, so 2 preselects the "Compressed Files|*.bz" entry even
            ' though DefaultExt names xml.
            OpenFileDialog.FilterIndex = 2
            ' With RestoreDirectory set, the dialog puts the process's current directory back when
            ' it closes, so browsing does not change relative paths used elsewhere.
            OpenFileDialog.RestoreDirectory = True

            ' The password option starts off: the box is unchecked and the password field is
            ' disabled until something enables it.
            chkSetPassword.Checked = False
            txtImportPassword.Enabled = False

            ' This looks up a single menu row by its fixed code, using a NOLOCK read because only
            ' the display text is needed.
            strSQl = "SELECT Description FROM M_Menu WITH (NOLOCK) WHERE Code= 'T_Import'"
            ' Tables(0) is read without a check, so a result with no tables would throw and end up
            ' in the Catch block.
            dsTemp = clsConnection.gf_ExecuteDataset(strSQl)
            With dsTemp.Tables(0)
                ' Item returns an Object that is converted implicitly to String. A NULL
                ' Description would fail that conversion, and the form would report an error
                ' instead of leaving Name unchanged.
                If .Rows.Count > 0 Then Name = .Rows(0).Item("Description")
            End With
            ' The function's return value defaults to False, so only a run that reaches this line
            ' reports success.
            gf_IntializeForm = True
        Catch ex As Exception
            ' After the error is reported, the function ends without assigning a result, so the
            ' caller gets False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Restores a whole company from a backup file. When CreateNewCo is False the company of the
    ''' file is cleared first (the screen has asked before overwriting it); either way the data
    ''' goes into a newly created company. The steps run in the order their code lookups need,
    ''' and the first step that fails stops the chain. M_SystemSetting keeps the 'Restore' mark
    ''' until every step has run, so an unfinished restore shows at company selection.
    ''' </summary>
    Public Function ImportData(ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef txtImportPassword As DrateTix.FMerge_TextBox, ByRef chkSetPassword As CheckBox, ByVal CreateNewCo As Boolean, ByRef ProgressBar As ProgressBar, ByRef lblStatus As Label) As Boolean
        '*****************************************************************
        'Purpose            :   This function restores a company from its backup file.
        'Function Output    :   TRUE  - If the company is successfully restored.
        '                       False - If the company could not be restored.
        Dim dsBackup As New DataSet
        ' This holds the company code read from the backup file. clearData uses it when the
        ' existing company is to be overwritten.
        Dim sCompanyId As String
        ' This holds the code of the company created for this restore. It becomes gCompanyCode
        ' before any step runs.
        Dim sNewCompanyCode As String
        ' This flag records whether the backup carries a yearly chart-of-accounts summary table.
        ' It is passed into the COASummary step.
        Dim blnBakGotCOAYearly As Boolean

        Try
            ' Each status change is followed by DoEvents because the restore runs on the UI
            ' thread. Without it the label and bar would not repaint until the whole restore
            ' finished; with it, other queued UI events can also run between steps.
            lblStatus.Text = "Reading backup file ..."
            Application.DoEvents()

            ' The password text is always passed; the checkbox only tells readXmlFile whether to
            ' use it. An empty company code means the file could not be read.
            sCompanyId = readXmlFile(dsBackup, txtImportLocation.Text, txtImportPassword.Text, chkSetPassword.Checked)
            ' Nothing has been written to the database at this point, so returning here needs no
            ' cleanup and leaves no restore mark.
            If sCompanyId = "" Then Return False

            ' The check runs once, before any step, and the lambda for COASummary captures the
            ' resulting flag.
            blnBakGotCOAYearly = dsBackup.Tables.Contains("Trx_COA_Summary_Yearly")

            ' When CreateNewCo is True, nothing is cleared, so the company of the file stays as it
            ' is and the restored data becomes an additional company beside it.
            If Not CreateNewCo Then
                lblStatus.Text = "Clearing existing company ..."
                Application.DoEvents()
                ' Clearing runs before gf_ChangeStatus(1), so a failed clear returns without
                ' setting the restore mark.
                If Not clearData(sCompanyId) Then Return False
            End If

            ' The mark is set only after the file has been read and any clearing has succeeded.
            ' From here on, every early return and every exception leaves it set, because only the
            ' final gf_ChangeStatus(0) reverses it.
            gf_ChangeStatus(1)

            lblStatus.Text = "Creating company ..."
            Application.DoEvents()
            sNewCompanyCode = CreateNewCompany()
            ' An empty code from CreateNewCompany is taken as failure, and no steps run.
            If sNewCompanyCode = "" Then Return False
            ' This runs while gCompanyCode still holds its earlier value, receiving the new code
            ' explicitly as an argument.
            AssignUserGroup(sNewCompanyCode)
            ' Every step writes its rows under gCompanyCode.
            gCompanyCode = sNewCompanyCode

            ' This must come before the step list runs, because it fills the class fields such as
            ' dtAccountType that steps read for code lookups. Those tables have no loading step of
            ' their own.
            pf_LoadRestoreTables(dsBackup)

            ' Each pair holds the status text shown while a step runs and a lambda that captures
            ' dsBackup or blnBakGotCOAYearly. Building the array runs no step; each lambda
            ' executes only when the loop below invokes it. The order is significant: Currency and
            ' Industries come before Entity, because pf_Entity translates their codes. Steps with
            ' no DataSet argument sit directly after the step whose data they continue. A new step
            ' must go below every step whose mapped codes it needs.
            Dim lSteps() As KeyValuePair(Of String, Func(Of Boolean)) = { _
                pf_Step("Importing Financial Year ...", Function() Year(dsBackup)), _
                pf_Step("Importing Financial Period ...", Function() Period()), _
                pf_Step("Importing Currency ...", Function() Currency(dsBackup)), _
                pf_Step("Importing Currency Rate ...", Function() CurrencyDetail()), _
                pf_Step("Importing Cash Flow Category ...", Function() MainCat(dsBackup)), _
                pf_Step("Importing Cash Flow Sub Category ...", Function() SubCat()), _
                pf_Step("Importing Cash Flow Transaction Header ...", Function() TransactionHeader(dsBackup)), _
                pf_Step("Importing Chart of Account ...", Function() COA(dsBackup)), _
                pf_Step("Importing Chart of Account Level Two ...", Function() COA2()), _
                pf_Step("Importing Chart of Account Level Three ...", Function() COA3()), _
                pf_Step("Importing Chart of Account Level Four ...", Function() COA4()), _
                pf_Step("Importing Industries ...", Function() pf_Industries(dsBackup)), _
                pf_Step("Importing Industry Group ...", Function() IndustryGroup(dsBackup)), _
                pf_Step("Importing Industry Group Details ...", Function() IndustryGroupDetails()), _
                pf_Step("Importing Industry Main Group ...", Function() IndustryMainGroup()), _
                pf_Step("Importing Industry Main Group Details ...", Function() IndustryMainGroupDetails()), _
                pf_Step("Importing Region ...", Function() Region(dsBackup)), _
                pf_Step("Importing Region Details ...", Function() RegionDetails()), _
                pf_Step("Importing Group Profile ...", Function() GroupProfile(dsBackup)), _
                pf_Step("Importing Group Profile Discontinued Operations ...", Function() pf_GroupProfileCFProfDiscOps()), _
                pf_Step("Importing Entity ...", Function() pf_Entity(dsBackup)), _
                pf_Step("Importing Entity Reference ...", Function() pf_EntityReference(dsBackup)), _
                pf_Step("Importing Entity TB Format Profile ...", Function() pf_EntityTBFormatProfile(dsBackup)), _
                pf_Step("Importing Additional Segment Header ...", Function() AdditionalHeader(dsBackup)), _
                pf_Step("Importing Additional Segment Description ...", Function() AdditionalDescription(dsBackup)), _
                pf_Step("Importing Intercompany Elimination Setup ...", Function() pf_IntercoEliminationSetup(dsBackup)), _
                pf_Step("Importing Mapped Chart of Account ...", Function() COAMap(dsBackup)), _
                pf_Step("Importing Chart of Accounts Summary ...", Function() COASummary(dsBackup, blnBakGotCOAYearly)), _
                pf_Step("Importing Journal Template ...", Function() JournalTemplate(dsBackup)), _
                pf_Step("Importing Journal Template Details ...", Function() JournalTemplateDetail()), _
                pf_Step("Importing Journal ...", Function() Journal(dsBackup)), _
                pf_Step("Importing Journal Details ...", Function() JournalDetail()), _
                pf_Step("Importing Journal Auto Reversal ...", Function() JournalAutoReversal()), _
                pf_Step("Importing Journal Extra ...", Function() JournalExtra()), _
                pf_Step("Importing Journal Reminder ...", Function() JournalReminder()), _
                pf_Step("Importing Inter Industries ...", Function() InterIndustries()), _
                pf_Step("Importing Inter Location ...", Function() InterLocation()), _
                pf_Step("Importing Inter Assets ...", Function() InterAssets()), _
                pf_Step("Importing Trial Balance ...", Function() gf_ImportTB(dsBackup)), _
                pf_Step("Importing Trial Balance Group Segment ...", Function() gf_ImportTBGroupSegment(dsBackup)), _
                pf_Step("Importing Pre Acquisition ...", Function() gf_ImportPreAcquaciation(dsBackup)), _
                pf_Step("Importing Disposal ...", Function() gf_ImportDisposal(dsBackup)), _
                pf_Step("Importing Disposal Details ...", Function() gf_ImportDisposalDetail()), _
                pf_Step("Importing Associate ...", Function() pf_Associate(dsBackup)), _
                pf_Step("Importing Customize Report ...", Function() CustomizeReport(dsBackup)), _
                pf_Step("Importing Customize Report Details ...", Function() CustomizeReportDetail()), _
                pf_Step("Importing Customize Report Extra ...", Function() CustomizeReportExtra()), _
                pf_Step("Importing Customize Report Capital Expenditure ...", Function() gf_CustomizeReportCapitalExpenditure()), _
                pf_Step("Importing Ratio Report ...", Function() RatioReport(dsBackup)), _
                pf_Step("Importing Ratio Report Details ...", Function() RatioReportDetail()), _
                pf_Step("Importing Other Comprehensive Income Category ...", Function() gf_OCIMainCategory(dsBackup)), _
                pf_Step("Importing Other Comprehensive Income Sub Category ...", Function() gf_OCISubcategory(dsBackup)), _
                pf_Step("Importing Other Comprehensive Income Description ...", Function() gf_OCIDescription(dsBackup)), _
                pf_Step("Importing Other Profile ...", Function() gf_OtherProfile(dsBackup)), _
                pf_Step("Importing Other Comprehensive Income ...", Function() gf_OCIOtherIncomeMain(dsBackup)), _
                pf_Step("Importing Other Comprehensive Income Details ...", Function() gf_OCIOtherIncomeDetail()), _
                pf_Step("Importing Other Comprehensive Income Template ...", Function() gf_OCITemplate(dsBackup)), _
                pf_Step("Importing Other Comprehensive Income Template Details ...", Function() gf_OCITemplateDetail()), _
                pf_Step("Importing Other Comprehensive Income Default ...", Function() gf_OtherIncomeDefault(dsBackup)), _
                pf_Step("Importing Other Category Import ...", Function() gf_OtherCategoryImport(dsBackup)), _
                pf_Step("Importing Goodwill ...", Function() pf_Goodwill(dsBackup)), _
                pf_Step("Importing Segment Entry ...", Function() SegmentEntry(dsBackup)), _
                pf_Step("Importing Trial Balance Default ...", Function() gf_TBImportDefault(dsBackup)), _
                pf_Step("Importing Trial Balance Associate Default ...", Function() gf_TBImportAssociateDefault(dsBackup)), _
                pf_Step("Importing Minority Interest Exchange Reserve ...", Function() gf_MIExchangeReserveShareProfit(dsBackup)), _
                pf_Step("Importing Goodwill Exchange ...", Function() gf_GoodwillExchange(dsBackup)), _
                pf_Step("Importing Goodwill Exchange Batch ...", Function() gf_GoodwillExchangeBatch(dsBackup)), _
                pf_Step("Importing Joint Venture Format TB Default ...", Function() gf_JointVentureFormatTBDefault(dsBackup)), _
                pf_Step("Importing Format Excel Default ...", Function() gf_TrxFormatExcel(dsBackup)), _
                pf_Step("Importing Cash Flow Batch Default ...", Function() gf_CashFlowBatchDefault(dsBackup)), _
                pf_Step("Importing Budget Plan ...", Function() BudgetPlan(dsBackup)), _
                pf_Step("Importing Budget Reporting Group ...", Function() gf_BudgetReportingGroup(dsBackup)), _
                pf_Step("Importing Budget Currency Rate ...", Function() CurrencyDetailBudget(dsBackup)), _
                pf_Step("Importing Budget Trial Balance ...", Function() gf_ImportTBBudget(dsBackup)), _
                pf_Step("Importing Budget Chart of Accounts Summary ...", Function() COASummaryBudget(dsBackup)), _
                pf_Step("Importing Budget Summary Assets ...", Function() COASummAssetBudget()), _
                pf_Step("Importing Budget Summary Location ...", Function() COASumLocBudget()), _
                pf_Step("Importing Budget Summary Industries ...", Function() COASumIndusBudget()), _
                pf_Step("Importing Budget Trial Balance Default ...", Function() gf_TBImportBudgetDefault(dsBackup)), _
                pf_Step("Importing Budget Journal ...", Function() pf_BudgetJournal(dsBackup)), _
                pf_Step("Importing Budget Journal Details ...", Function() pf_BudgetJournalDetail()), _
                pf_Step("Importing Budget Journal Auto Reversal ...", Function() pf_BudgetJournalAutoReversal()), _
                pf_Step("Importing Budget Journal Reminder ...", Function() pf_BudgetJournalReminder()), _
                pf_Step("Importing Budget Journal Template ...", Function() pf_BudgetJournalTemplate(dsBackup)), _
                pf_Step("Importing Budget Journal Template Details ...", Function() pf_BudgetJournalTemplateDetail()), _
                pf_Step("Importing Budget Journal Report Exclusion ...", Function() pf_BudgetJrGrpETRptExclude(dsBackup)), _
                pf_Step("Importing Audit Adjustment ...", Function() gf_AuditAdjustmentMain(dsBackup)), _
                pf_Step("Importing Audit Adjustment Details ...", Function() gf_AuditAdjustmentDetail()), _
                pf_Step("Importing Audit Adjustment Reminder ...", Function() gf_AuditAdjustmentReminder()), _
                pf_Step("Importing Audit Adjustment Template ...", Function() gf_AuditAdjTemplate(dsBackup)), _
                pf_Step("Importing Audit Adjustment Template Details ...", Function() gf_AuditAdjTemplateDetail()), _
                pf_Step("Importing Notes Default Password ...", Function() gf_NotesdefaultPassword(dsBackup)), _
                pf_Step("Importing Reversal Journal ...", Function() gf_ReversalJournal(dsBackup)), _
                pf_Step("Importing Converting Rule Worksheet ...", Function() gf_ConvertingRuleWorksheetName(dsBackup)), _
                pf_Step("Importing Converting Rule Setup ...", Function() gf_ConvertingRuleSetupMain(dsBackup)), _
                pf_Step("Importing Advance TB Converter Default ...", Function() gf_AdvanceTBConverterDefault(dsBackup)), _
                pf_Step("Importing Converting Rule Batch Default ...", Function() gf_ConvertingRuleBatchDefault(dsBackup)), _
                pf_Step("Importing Historical Value Setup ...", Function() gf_HistoricalValueSetup(dsBackup)), _
                pf_Step("Importing Historical Value Plan ...", Function() gf_HistoricalValuePlanMain(dsBackup)), _
                pf_Step("Importing Historical Value Batch Default ...", Function() gf_HistoricalValueBatchDefault(dsBackup)), _
                pf_Step("Importing Tax Rate Setup ...", Function() gf_TaxRateSetup_Main(dsBackup)), _
                pf_Step("Importing Tax Rate Period ...", Function() gf_TaxRateSetup_DetailPeriod()), _
                pf_Step("Importing Investment Transaction Setup ...", Function() gf_InvTranSetup_Main(dsBackup)), _
                pf_Step("Importing Investment Transaction Useful Life ...", Function() gf_InvTranSetup_UsefulLife()), _
                pf_Step("Importing Investment Transaction Details ...", Function() gf_InvTranSetup_Detail()), _
                pf_Step("Importing Investment Transaction Depreciation ...", Function() gf_InvTranSetup_Depn()), _
                pf_Step("Importing Investment Transaction Adjustment ...", Function() gf_InvTranSetup_EditAdj_Detail()), _
                pf_Step("Importing Investment Transaction Disposal ...", Function() gf_InvTranSetup_Disp_Detail()), _
                pf_Step("Importing Investment Transaction Batch Default ...", Function() gf_InvTranSetupDefault(dsBackup)), _
                pf_Step("Importing Investment Transaction Monthly NCI ...", Function() gf_InvTranMonthlyNCI()), _
                pf_Step("Importing Investment Transaction Agreement Code ...", Function() gf_InvTranAgrCode_Main(dsBackup)), _
                pf_Step("Importing Adv. Interco Stock Setup ...", Function() pf_AdvIntercoStockSetup(dsBackup)), _
                pf_Step("Importing Adv. Interco Stock ...", Function() pf_AdvIntercoStockImport(dsBackup)), _
                pf_Step("Importing Adv. Interco Stock Batch ...", Function() gf_AdvIntercoStockImportBatchMain(dsBackup)), _
                pf_Step("Importing Adv. Interco Elimination Setup ...", Function() pf_AdvIntercoEliminationSetup(dsBackup)), _
                pf_Step("Importing Interco Report Batch ...", Function() gf_IntercoRptDetailBatchMain(dsBackup)), _
                pf_Step("Importing Adv. Interco Report Batch ...", Function() gf_AdvIntercoRptDetailBatchMain(dsBackup)), _
                pf_Step("Importing Adv. Interco Unrealised Profit Batch ...", Function() gf_AdvIntercoUnrealProfErrorTrackBatchMain(dsBackup)), _
                pf_Step("Importing Adv. Interco Stock Forex ...", Function() pf_AdvIntercoStockForex(dsBackup)), _
                pf_Step("Importing Adv. Interco Stock Exclusion ...", Function() pf_AdvIntercoStockExclSetup(dsBackup)), _
                pf_Step("Importing Interco Offset ...", Function() pf_IntercoOffsetData(dsBackup)), _
                pf_Step("Importing Interco Offset Exclusion ...", Function() pf_IntercoOffsetExclSetup(dsBackup)), _
                pf_Step("Importing Interco Offset Forex ...", Function() pf_IntercoOffsetForex(dsBackup)), _
                pf_Step("Importing Interco Offset Batch ...", Function() gf_IntercoOffSetSubGrpImportBatchMain(dsBackup)), _
                pf_Step("Importing Cash Flow Extra Batch ...", Function() gf_CashFlowExtraBatchMain(dsBackup)), _
                pf_Step("Importing Cash Flow Extra ...", Function() gf_CashFlowExtraImport(dsBackup)), _
                pf_Step("Importing Cash Flow Working ...", Function() pf_CashFlowWorking(dsBackup)), _
                pf_Step("Importing Cash Flow Sub Group Information ...", Function() gf_CashFlowSubGroupInfoImport(dsBackup)), _
                pf_Step("Importing Cash Flow Sub Group Information Batch ...", Function() gf_CashFlowSubgroupInfoBatchMain(dsBackup)), _
                pf_Step("Importing Cash Flow Sub Group Forex ...", Function() gf_CashFlowSubGroupForexImport(dsBackup)), _
                pf_Step("Importing Cash Flow Sub Group Forex Batch ...", Function() gf_SubgroupForexBatchMain(dsBackup)), _
                pf_Step("Importing SOCIE Category ...", Function() pf_SOCIEMainCat(dsBackup)), _
                pf_Step("Importing SOCIE Sub Category ...", Function() pf_SOCIESubCat(dsBackup)), _
                pf_Step("Importing SOCIE Transaction ...", Function() pf_SOCIEMainTranx(dsBackup)), _
                pf_Step("Importing SOCIE Sub Transaction ...", Function() pf_SOCIESubTranx(dsBackup)), _
                pf_Step("Importing SOCIE Transaction Description ...", Function() gf_SOCIETranxDesc(dsBackup)), _
                pf_Step("Importing SOCIE Transaction Setting ...", Function() pf_SOCIETranxSetMain(dsBackup)), _
                pf_Step("Importing SOCIE Transaction Setting Details ...", Function() pf_SOCIETranxSetDetail(dsBackup)), _
                pf_Step("Importing SOCIE Entry ...", Function() pf_SOCIEEntry(dsBackup)), _
                pf_Step("Importing SOCIE Template ...", Function() pf_SOCIEEntry_Template(dsBackup)), _
                pf_Step("Importing SOCIE Batch ...", Function() gf_SOCIEEntryBatchMain(dsBackup)), _
                pf_Step("Importing Notes Category Type ...", Function() pf_NTFSCatType(dsBackup)), _
                pf_Step("Importing Notes Category ...", Function() pf_NTFSMainCat(dsBackup)), _
                pf_Step("Importing Notes ...", Function() gf_NotesV2Import(dsBackup)), _
                pf_Step("Importing Notes Journal Rule ...", Function() gf_NotesV2JournalRule(dsBackup)), _
                pf_Step("Importing Notes Journal ...", Function() gf_NTFSV2_JournalEntry(dsBackup)), _
                pf_Step("Importing Notes Variance Post Setup ...", Function() gf_NotesV2_VarPost_Setup(dsBackup)), _
                pf_Step("Importing Notes Variance Post ...", Function() gf_NotesV2_VarPost_Tranx(dsBackup)), _
                pf_Step("Importing Notes Variance Post Batch ...", Function() gf_NotesV2_VarPostBatchMain(dsBackup)), _
                pf_Step("Importing Notes Group Journal ...", Function() gf_NTFSV2_GrpJrEntry(dsBackup)), _
                pf_Step("Importing Notes Group Journal Template ...", Function() gf_NTFSV2_GrpJrEntryTemplate(dsBackup)), _
                pf_Step("Importing Notes TB Data Batch ...", Function() gf_NTFSTBDataBatchMain(dsBackup)), _
                pf_Step("Importing Notes Sub Group Comment ...", Function() gf_NTFSV2_SubGrComment(dsBackup)), _
                pf_Step("Importing Notes Sub Group Import Batch ...", Function() gf_NTFSSubGrpImportBatchMain(dsBackup)), _
                pf_Step("Importing Notes Conversion ...", Function() pf_NTFSConversion(dsBackup)), _
                pf_Step("Importing Notes Conversion Notes ...", Function() gf_NTFSNotesConversion(dsBackup)), _
                pf_Step("Importing Notes Conversion Sub Category ...", Function() gf_NTFSSubCatConversion(dsBackup)), _
                pf_Step("Importing Notes Conversion Sub Transaction ...", Function() gf_NTFSSubTranxConversion(dsBackup)), _
                pf_Step("Importing Notes Sub Group Exclusion ...", Function() gf_NotesV2SubGroupExcl(dsBackup)), _
                pf_Step("Importing Notes Sub Group Nature ...", Function() gf_NotesV2SubGroupNature(dsBackup)), _
                pf_Step("Importing Notes Report Status Batch ...", Function() gf_Notes_RptStatusBatchMain(dsBackup)), _
                pf_Step("Importing XBRL Set ...", Function() pf_XBRLSet(dsBackup)), _
                pf_Step("Importing XBRL Section ...", Function() gf_XBRLSection(dsBackup)), _
                pf_Step("Importing XBRL Item ...", Function() gf_XBRLItem(dsBackup)), _
                pf_Step("Importing XBRL Worksheet ...", Function() gf_XBRLWorksheet(dsBackup)), _
                pf_Step("Importing XBRL Category ...", Function() gf_XBRLCategory(dsBackup)), _
                pf_Step("Importing XBRL Linkage ...", Function() gf_XBRLLinkage(dsBackup)), _
                pf_Step("Importing XBRL Share Item ...", Function() gf_XBRLShareItem(dsBackup)), _
                pf_Step("Importing XBRL Transaction Batch ...", Function() gf_XBRLTranxBatchMain(dsBackup)), _
                pf_Step("Importing Cash Flow Simulation Batch ...", Function() gf_CFSimulationBatchMain(dsBackup)), _
                pf_Step("Importing Cash Flow Simulation Forex Batch ...", Function() gf_CFSimulationForexBatchMain(dsBackup)), _
                pf_Step("Importing Investment Setup (TELNODOR) ...", Function() gf_InvTELNODORSetup(dsBackup)), _
                pf_Step("Importing Investment Setup (TELNODOR) Details ...", Function() gf_InvTELNODORSetup_Detail()), _
                pf_Step("Importing Investment (TELNODOR) Batch ...", Function() gf_InvTELNODORBatchMain(dsBackup)), _
                pf_Step("Importing Adv. Interco Elimination Associate Setup ...", Function() pf_AdvIntercoEliminationAssoSetup(dsBackup)), _
                pf_Step("Importing Adv. Interco Associate Batch ...", Function() gf_AdvInterCoAssoUPETBatchMain(dsBackup)), _
                pf_Step("Importing Compare Version ...", Function() pf_CompareVersion(dsBackup)), _
                pf_Step("Importing Compare COA Batch ...", Function() gf_CompareCOABatchMain(dsBackup)), _
                pf_Step("Importing Compare COA ...", Function() gf_CompareCOAImport(dsBackup)), _
                pf_Step("Importing Compare COA Mapping ...", Function() gf_CompareCOAMap(dsBackup)), _
                pf_Step("Importing Compare TB Batch ...", Function() gf_CompareTBBatchMain(dsBackup)), _
                pf_Step("Importing Compare TB ...", Function() gf_CompareTBImport(dsBackup)), _
                pf_Step("Importing Compare Expected Batch ...", Function() gf_CompareExpectedBatchMain(dsBackup)), _
                pf_Step("Importing Compare Expected ...", Function() gf_CompareExpected(dsBackup)), _
                pf_Step("Importing Compare TB Code Category ...", Function() gf_CompareTBCodeCat(dsBackup)), _
                pf_Step("Importing Compare Tool ...", Function() gf_CompareTool(dsBackup)), _
                pf_Step("Importing Compare Journal ...", Function() gf_CompareJr(dsBackup)), _
                pf_Step("Importing Compare Variance Report Batch ...", Function() gf_CompareVarRptBatchMain(dsBackup)), _
                pf_Step("Importing Compare Report Batch ...", Function() gf_CompareRptBatchMain(dsBackup)), _
                pf_Step("Importing Associate TB Data Batch ...", Function() gf_AssoTBDataBatchMain(dsBackup)), _
                pf_Step("Importing Pre Acquisition TB Group Segment ...", Function() gf_ImportPreAcqTBGroupSegment(dsBackup)), _
                pf_Step("Importing TB Group Segment YTD ...", Function() gf_ImportTBImportGroupSegmentYTD(dsBackup)), _
                pf_Step("Importing Effective Chart of Account ...", Function() pf_EffectiveCOA(dsBackup)), _
                pf_Step("Importing Small Balance Elimination Batch ...", Function() gf_SmallBalEliBatchMain(dsBackup)), _
                pf_Step("Importing System TB Batch ...", Function() gf_SysTBBatchMain(dsBackup)), _
                pf_Step("Importing OCI Associate/JV Batch ...", Function() gf_OCIAssoJVBatchMain(dsBackup)), _
                pf_Step("Importing InterCo Division ...", Function() pf_M_InterCoDivMain(dsBackup)), _
                pf_Step("Importing TB Raw Data Converter Batch ...", Function() gf_TBRawDataConvertBatchMain(dsBackup)), _
                pf_Step("Importing TB Raw Data ...", Function() gf_TBRawDataEntry(dsBackup)), _
                pf_Step("Importing Investment Adjustment Setup ...", Function() pf_SOPLInvtSetup(dsBackup)), _
                pf_Step("Importing Investment Adjustment Group ...", Function() gf_SOPLInvtSetupGroupMain(dsBackup)), _
                pf_Step("Importing Journal Reversal Register ...", Function() gf_JournalReversalRegister(dsBackup)), _
                pf_Step("Importing Edit COA Mapping ...", Function() gf_EditCOAMapping(dsBackup)), _
                pf_Step("Importing Cash Flow Reconciliation ...", Function() CFReconWorking(dsBackup))}

            ' The bar is reset before Maximum is set from the array length, so adding or removing
            ' a step keeps the scale right without other changes. For example, if the third step
            ' fails, the bar stays at 2, because Increment runs only after a step succeeds.
            ProgressBar.Value = 0
            ProgressBar.Maximum = lSteps.Length

            ' For Each over an array visits the entries in declaration order, which is the
            ' dependency order described above.
            For Each lStep As KeyValuePair(Of String, Func(Of Boolean)) In lSteps
                lblStatus.Text = lStep.Key
                Application.DoEvents()
                ' A step that returns False ends the restore at once, and rows written by earlier
                ' steps are not removed here. The label still shows that step's text, which tells
                ' the user where the restore stopped.
                If Not lStep.Value.Invoke() Then
                    Return False
                End If
                ' The bar advances only after a step reports success, so its value equals the
                ' number of completed steps.
                ProgressBar.Increment(1)
            Next

            ' This runs only when every step has returned True. Clearing the restore mark here is
            ' what tells company selection that the restore finished.
            gf_ChangeStatus(0)
            ' The label is emptied only on success; on any failure it keeps the last step's text.
            lblStatus.Text = ""
            ImportData = True
        Catch ex As Exception
            ' A step that throws rather than returning False lands here, and the restore mark and
            ' the partly filled company stay as they are.
            ImportData = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' This pairs a status text with a deferred step, keeping the long initializer in ImportData to
    ''' one call per line. It is Shared because it touches no instance state.
    ''' </summary>
    Private Shared Function pf_Step(ByVal sStatus As String, ByVal fnStep As Func(Of Boolean)) As KeyValuePair(Of String, Func(Of Boolean))
        Return New KeyValuePair(Of String, Func(Of Boolean))(sStatus, fnStep)
    End Function

    ''' <summary>
    ''' Loads the backup tables that the steps read for their code lookups but that no step of
    ''' their own loads. A table the backup lacks stays empty.
    ''' </summary>
    Private Sub pf_LoadRestoreTables(ByRef lDataset As DataSet)
        ' Each field is assigned only when its table exists, so a missing table leaves that field
        ' holding whatever value it had before this call.
        With lDataset.Tables
            ' Tables.Item returns the backup's own DataTable object, not a copy, so the field and
            ' the DataSet share rows and columns.
            If .Contains("M_AccountType") Then dtAccountType = .Item("M_AccountType")
            If .Contains("Trx_Investing_Company") Then dtEntityInvest = .Item("Trx_Investing_Company")
            If .Contains("Trx_CashFlow_TemplateMain") Then dtCashFlowTemp = .Item("Trx_CashFlow_TemplateMain")
            If .Contains("M_NotesV2_Setup_Main") Then dtMNotesV2SetupMain = .Item("M_NotesV2_Setup_Main")
            If .Contains("M_Notes_SubCategory") Then dtMNotesSubCategory = .Item("M_Notes_SubCategory")
            If .Contains("M_Notes_SubTranx") Then dtMNotesSubTranx = .Item("M_Notes_SubTranx")
        End With
    End Sub

    ''' <summary>
    ''' Inserts the industries of the backup under the current group and keeps each new code in
    ''' Fin_New_IndustriesCode, where pf_indusCode finds it.
    ''' </summary>
    Private Function pf_Industries(ByRef lDataset As DataSet) As Boolean
        Try
            ' The parameter objects are created once and reused for every row; only their values
            ' change inside the loop.
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmFinIndustriesCode As New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            Dim prmIndustriesCode As New SqlParameter("@IndustriesCode", SqlDbType.NChar, 20)
            Dim prmDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim prmLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim prmFinIndustriesCodeReturn As New SqlParameter("@FinIndustriesCodeReturn", SqlDbType.Int)

            ' IndexOf gives -1 for a missing table, and indexing with -1 throws. A backup without
            ' M_Industries therefore fails this step through the Catch block.
            dtIndustries = lDataset.Tables(lDataset.Tables.IndexOf("M_Industries"))
            ' The mapping column is added to the backup's own table. A second call on the same
            ' DataSet would throw, because the column already exists.
            dtIndustries.Columns.Add("Fin_New_IndustriesCode", GetType(System.String))

            For Each drIndustry As DataRow In dtIndustries.Rows
                ' The output value is cleared before each call so that a row never keeps the code
                ' returned for the row before it.
                prmFinIndustriesCodeReturn.Direction = ParameterDirection.Output
                prmFinIndustriesCodeReturn.Value = ""
                ' The input code is always 0 here. The code assigned by the procedure comes back
                ' only through the output parameter.
                prmFinIndustriesCode.Value = 0
                ' gCompanyCode was switched to the new company in ImportData, so the industries
                ' land under that company, not the one in the file.
                prmGroupCode.Value = gCompanyCode
                prmIndustriesCode.Value = drIndustry("IndustriesCode")
                prmDescription.Value = drIndustry("Description")
                prmLoginId.Value = gLoginId

                ' A zero result from the procedure counts as failure and ends the step at that
                ' row. Rows inserted before it stay, since this method opens no transaction.
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, "Finproc_M_IndustryInsert", prmGroupCode, prmFinIndustriesCode, prmIndustriesCode, prmDescription, prmLoginId, prmFinIndustriesCodeReturn) = 0 Then
                    Return False
                End If
                ' The new code is stored as text in the String column. For example, if the
                ' procedure returns 37 for a backup row, that row's Fin_New_IndustriesCode becomes
                ' "37" beside its original IndustriesCode.
                drIndustry("Fin_New_IndustriesCode") = prmFinIndustriesCodeReturn.Value
            Next
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts the entities of the backup under the current group, keeping each new code in
    ''' Fin_New_Entity_Main_Code, where pf_EntityCodeTrans and the restore procedures find it.
    ''' The child rows follow once every entity has its new code, so a holding company is found
    ''' whatever its place in the file. It runs in one transaction, rolled back on failure.
    ''' </summary>
    Private Function pf_Entity(ByRef lDataset As DataSet) As Boolean
        ' This records whether BeginTrans has run, so the Catch block rolls back only a
        ' transaction that was actually opened.
        Dim blnTransaction As Boolean = False
        Try
            ' As in pf_Industries, one set of parameter objects is reused for every entity row.
            Dim prmFinEntityMainCode As New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
            Dim prmGroupCode As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim prmDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim prmShortDescription As New SqlParameter("@Short_Description", SqlDbType.NVarChar, 100)
            Dim prmIsGroup As New SqlParameter("@IsGroup", SqlDbType.Bit)
            Dim prmCurrencyCode As New SqlParameter("@Fin_CurrencyCode", SqlDbType.Int)
            Dim prmParValue As New SqlParameter("@ParValue", SqlDbType.Decimal)
            Dim prmLocation As New SqlParameter("@CustomerLocation", SqlDbType.Int)
            Dim prmAssets As New SqlParameter("@CustomerAssets", SqlDbType.Int)
            Dim prmBusinessSegment As New SqlParameter("@BusinessSegment", SqlDbType.Int)
            Dim prmImmediateHolding As New SqlParameter("@ImmediateHolding", SqlDbType.Decimal)
            Dim prmIntermediateHolding As New SqlParameter("@IntermediateHolding", SqlDbType.Decimal)
            Dim prmUltimateHolding As New SqlParameter("@UltimateHolding", SqlDbType.Decimal)
            Dim prmLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim prmShowDetail As New SqlParameter("@ShowDetail", SqlDbType.Bit)
            Dim prmWeightedPLCompute As New SqlParameter("@WeightedPLCompute", SqlDbType.Bit)
            Dim prmEntityFrontCode As New SqlParameter("@EntityFrontCode", SqlDbType.NVarChar, 20)
            Dim prmDefaultSegmentJE As New SqlParameter("@DefaultSegmentJEAsso", SqlDbType.Bit)
            Dim prmAssoSOFP As New SqlParameter("@AssoSegmentSOFP", SqlDbType.Int)
            Dim prmAssoSOPL As New SqlParameter("@AssoSegmentSOPL", SqlDbType.Int)
            Dim prmCompRegNo As New SqlParameter("@CompRegNo", SqlDbType.NVarChar, 100)
            Dim prmActualAcqDate As New SqlParameter("@ActualAcqDate", SqlDbType.DateTime)
            Dim prmFinEntityMainCodeReturn As New SqlParameter("@Fin_Entity_Main_CodeReturn", SqlDbType.Int)

            ' A missing M_Entity_Main table throws here, before the transaction starts, so the
            ' Catch block skips the rollback.
            dtEntity = lDataset.Tables(lDataset.Tables.IndexOf("M_Entity_Main"))
            ' The column is added outside the transaction, so it stays on the backup table even
            ' when the inserts are rolled back.
            dtEntity.Columns.Add("Fin_New_Entity_Main_Code", GetType(System.String))

            ' Every insert for the entities and their detail rows runs between this call and the
            ' final commit or rollback.
            clsConnection.gf_BeginTrans()
            blnTransaction = True

            For Each drEntity As DataRow In dtEntity.Rows
                prmFinEntityMainCodeReturn.Direction = ParameterDirection.Output
                ' The output and input codes are reset for each row, as in pf_Industries, so each
                ' insert gets a fresh code.
                prmFinEntityMainCodeReturn.Value = ""
                prmFinEntityMainCode.Value = 0
                ' Entities are written under the new company's code, which ImportData set before
                ' the step list began.
                prmGroupCode.Value = gCompanyCode
                prmDescription.Value = drEntity("Description")
                prmShortDescription.Value = drEntity("Short_Description")
                prmIsGroup.Value = drEntity("IsGroup")
                ' Currency and business-segment codes go through pf_Currency and pf_indusCode.
                ' Those lookups rely on the Currency and Industries steps having run earlier in
                ' ImportData's list.
                prmCurrencyCode.Value = pf_Currency(IsDBStrNull(drEntity("Fin_CurrencyCode")))
                prmParValue.Value = IsDBNumberNull(drEntity("ParValue"))
                prmLocation.Value = IsDBNumberNull(drEntity("CustomerLocation"))
                prmAssets.Value = IsDBNumberNull(drEntity("CustomerAssets"))
                prmBusinessSegment.Value = pf_indusCode(IsDBStrNull(drEntity("BusinessSegment")))
                prmImmediateHolding.Value = IsDBNumberNull(drEntity("ImmediateHolding"))
                prmIntermediateHolding.Value = IsDBNumberNull(drEntity("IntermediateHolding"))
                prmUltimateHolding.Value = IsDBNumberNull(drEntity("UltimateHolding"))
                prmLoginId.Value = gLoginId
                prmShowDetail.Value = drEntity("ShowDetail")
                prmWeightedPLCompute.Value = drEntity("WeightedPLCompute")
                prmEntityFrontCode.Value = IsDBStrNull(drEntity("EntityFrontCode"))
                prmDefaultSegmentJE.Value = drEntity("DefaultSegmentJEAsso")
                prmAssoSOFP.Value = IsDBNumberNull(drEntity("AssoSegmentSOFP"))
                prmAssoSOPL.Value = IsDBNumberNull(drEntity("AssoSegmentSOPL"))
                prmCompRegNo.Value = IsDBStrNull(drEntity("CompRegNo"))
                ' The acquisition date is passed unconverted. A DBNull value in the row reaches
                ' the procedure as SQL NULL.
                prmActualAcqDate.Value = drEntity("ActualAcqDate")

                ' The call's return value is not used. Success is judged only by the output code
                ' checked next.
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_M_Entity_MainInsert", prmFinEntityMainCode, prmGroupCode, prmDescription, _
                    prmShortDescription, prmIsGroup, prmCurrencyCode, prmParValue, prmLocation, prmAssets, prmBusinessSegment, _
                    prmImmediateHolding, prmIntermediateHolding, prmUltimateHolding, prmLoginId, _
                    prmShowDetail, prmWeightedPLCompute, prmEntityFrontCode, prmDefaultSegmentJE, prmAssoSOFP, prmAssoSOPL, prmCompRegNo, prmActualAcqDate, _
                    prmFinEntityMainCodeReturn)

                ' A zero code from the output parameter counts as failure. The rollback then
                ' discards every entity inserted so far in this step, not just this row.
                If IsDBNumberNull(prmFinEntityMainCodeReturn.Value) = 0 Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
                ' This keeps the new code beside the old Fin_Entity_Main_Code, so
                ' pf_EntityCodeTrans can translate references in the child tables and in later
                ' steps.
                drEntity("Fin_New_Entity_Main_Code") = prmFinEntityMainCodeReturn.Value
            Next

            ' The child rows are written inside the same transaction, so a failure there also
            ' undoes the entity rows themselves.
            If Not pf_EntityDetails(lDataset) Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            ' The commit happens only after the entities and all their child rows have been
            ' written.
            clsConnection.gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' An exception from pf_EntityDetails also reaches this handler, because
            ' pf_EntityDetails has no Try block of its own.
            If blnTransaction Then clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts the group names, shares issued, holding history, countries and industries of the
    ''' backup's entities under their new codes, within pf_Entity's transaction.
    ''' </summary>
    Private Function pf_EntityDetails(ByRef lDataset As DataSet) As Boolean
        ' A new parameter object is created for each row rather than reused, while the remaining
        ' parameters are built inline in each call.
        Dim prmFinEntityMainCode As SqlParameter

        With lDataset.Tables
            ' Each child table is optional. A table missing from the backup is skipped without
            ' counting as failure.
            If .Contains("M_Entity_Details") Then
                For Each drRow As DataRow In .Item("M_Entity_Details").Rows
                    prmFinEntityMainCode = New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
                    ' The row's old entity code becomes the new one through the mapping column
                    ' filled in pf_Entity.
                    prmFinEntityMainCode.Value = pf_EntityCodeTrans(IsDBStrNull(drRow("Fin_Entity_Main_Code")))
                    ' SubGroupFrontCode is not read from this row. It is looked up from the entity
                    ' table by the row's old entity code.
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_M_Entity_DetailsInsert", prmFinEntityMainCode, _
                        New SqlParameter("@Description", IsDBStrNull(drRow("Description"))), _
                        New SqlParameter("@Short_Description", IsDBStrNull(drRow("Short_Description"))), _
                        New SqlParameter("@SubGroupFrontCode", pf_EntityFrontCode(IsDBStrNull(drRow("Fin_Entity_Main_Code")))))
                Next
            End If

            If .Contains("M_Entity_TotalShareIssued") Then
                For Each drRow As DataRow In .Item("M_Entity_TotalShareIssued").Rows
                    prmFinEntityMainCode = New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
                    prmFinEntityMainCode.Value = pf_EntityCodeTrans(IsDBStrNull(drRow("Fin_Entity_Main_Code")))
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_Entity_TotalShareIssuedInsert", prmFinEntityMainCode, _
                        New SqlParameter("@TotalShareIssued", drRow("TotalShareIssued")), _
                        New SqlParameter("@TrxDate", drRow("TrxDate")), _
                        New SqlParameter("@LoginId", gLoginId))
                Next
            End If

            ' Both the entity and its immediate holding company go through the same translation,
            ' so this table relies on every entity already having its new code.
            If .Contains("Trx_Entity_History") Then
                For Each drRow As DataRow In .Item("Trx_Entity_History").Rows
                    prmFinEntityMainCode = New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
                    prmFinEntityMainCode.Value = pf_EntityCodeTrans(IsDBStrNull(drRow("Fin_Entity_Main_Code")))
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_M_Entity_ImmediateHoldingInsert", prmFinEntityMainCode, _
                        New SqlParameter("@EntityTypeCode", drRow("EntityTypeCode")), _
                        New SqlParameter("@Imediate_Holding_Company_Code", pf_EntityCodeTrans(IsDBStrNull(drRow("Imediate_Holding_Company_Code")))), _
                        New SqlParameter("@NoOfSharePurchased", drRow("NoOfSharePurchased")), _
                        New SqlParameter("@TrxDate", drRow("TrxDate")), _
                        New SqlParameter("@EndDate", drRow("EndDate")), _
                        New SqlParameter("@LoginId", gLoginId))
                Next
            End If

            ' Both country tables share one loop, and the procedure name is built from the table
            ' name, for example Finproc_M_Entity_Details_Country_AssetsInsert. Country codes are
            ' passed through unchanged.
            For Each sTable As String In New String() {"M_Entity_Details_Country_Assets", "M_Entity_Details_Country_Location"}
                If .Contains(sTable) Then
                    For Each drRow As DataRow In .Item(sTable).Rows
                        prmFinEntityMainCode = New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
                        prmFinEntityMainCode.Value = pf_EntityCodeTrans(IsDBStrNull(drRow("Fin_Entity_Main_Code")))
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_" & sTable & "Insert", prmFinEntityMainCode, _
                            New SqlParameter("@Fin_CountryCode", drRow("Fin_CountryCode")))
                    Next
                End If
            Next

            ' Industry codes here are translated with pf_indusCode, like the entity's
            ' BusinessSegment in pf_Entity.
            If .Contains("M_Entity_Details_Industries") Then
                For Each drRow As DataRow In .Item("M_Entity_Details_Industries").Rows
                    prmFinEntityMainCode = New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
                    prmFinEntityMainCode.Value = pf_EntityCodeTrans(IsDBStrNull(drRow("Fin_Entity_Main_Code")))
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_M_Entity_Details_IndustriesInsert", prmFinEntityMainCode, _
                        New SqlParameter("@Fin_IndustriesCode", pf_indusCode(IsDBStrNull(drRow("Fin_IndustriesCode")))))
                Next
            End If
        End With

        ' Reaching this line returns True, since the procedure results are not inspected. Any
        ' error arrives as an exception in pf_Entity's handler.
        Return True
    End Function

    ''' <summary>
    ''' The EntityFrontCode of the backup's entity sFinEntityCode, which the entity screen also
    ''' stores as the group's SubGroupFrontCode.
    ''' </summary>
    Private Function pf_EntityFrontCode(ByVal sFinEntityCode As String) As String
        ' The old code is compared as a quoted string, with single quotes doubled so the filter
        ' expression stays valid. For example, O'B is written as 'O''B'.
        Dim drEntity() As DataRow = dtEntity.Select("Fin_Entity_Main_Code = '" & sFinEntityCode.Replace("'", "''") & "'")
        ' When more than one row matches, the first one is used, and a NULL front code is passed
        ' through IsDBStrNull.
        If drEntity.Length > 0 Then Return IsDBStrNull(drEntity(0)("EntityFrontCode"))
        ' An entity code with no match in the backup's entity table yields an empty front code.
        Return ""
    End Function

End Class
