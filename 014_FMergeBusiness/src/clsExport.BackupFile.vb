' Backs up one company's data to a single XML file. ExportData reads the column list of every
' table in the database, pf_BackupFilters turns it into a WHERE clause for each backup table
' present, and each table is then read with its clause into one DataSet. gf_WriteBackupFile writes
' that DataSet with its schema and can compress it. The company is identified throughout by
' gCompanyCode, sent to the server as @GroupCode. Filters must be built before any table is read,
' because one table's clause may embed another table's clause.
Imports System.Data.SqlClient
Imports System.IO
Imports DrateTix

Partial Public Class clsExport
    Inherits clsData

    ''' <summary>
    ''' The tables of a company backup: every table clsImport reads back from the file, and
    ''' M_SystemSetting, whose Fin_Version the restore screen checks before it imports.
    ''' </summary>
    Private Shared ReadOnly pBackupTables() As String = { _
        "M_AccountType", "M_AdvInterCo_Stock_Main", "M_AdvInterco_Detail_Elimination_Percentage", _
        "M_AdvInterco_Detail_Elimination_Stock_Exclude", _
        "M_AdvInterco_Detail_Elimination_UserDefinePercentage", "M_AdvInterco_EliminationAsso_Detail", _
        "M_AdvInterco_EliminationAsso_EffectivePercentage", "M_AdvInterco_EliminationAsso_Main", _
        "M_AdvInterco_EliminationAsso_Shareholding", "M_AdvInterco_EliminationAsso_Stock", _
        "M_AdvInterco_EliminationAsso_Stock_Default", "M_AdvInterco_EliminationAsso_Stock_Exclude", _
        "M_AdvInterco_Elimination_Detail", "M_AdvInterco_Elimination_Detail_Extra", _
        "M_AdvInterco_Elimination_Detail_Stock", "M_AdvInterco_Elimination_Detail_Stock_Default", _
        "M_AdvInterco_Elimination_Main", "M_AdvInterco_StockExclude_Detail", _
        "M_AdvInterco_StockExclude_Main", "M_AdvInterco_Stock_Entity", "M_AdvInterco_Stock_Entity_Detail", _
        "M_AdvInterco_Stock_JV", "M_AdvInterco_Stock_JV_Detail", "M_BudgetPlan", _
        "M_BudgetReportingGroup_Details", "M_BudgetReportingGroup_Main", "M_COA_LevelFour", "M_COA_LevelOne", _
        "M_COA_LevelThree", "M_COA_LevelTwo", "M_CashFlow_MainCategory", "M_CashFlow_SubCategory", _
        "M_CashFlow_TransactionHeader", "M_CashFlow_TransactionHeaderDetail", "M_Compare_TBCodeCat_Detail", _
        "M_Compare_TBCodeCat_Main", "M_Compare_Version", "M_ConvertingRule_Setup_Detail", _
        "M_ConvertingRule_Setup_Main", "M_ConvertingRule_WorksheetName", "M_Currency", "M_CurrencyDetail", _
        "M_CurrencyDetail_Budget", "M_EntityReference", "M_EntityReference_Details_Country_Assets", _
        "M_EntityReference_Details_Country_Location", "M_EntityReference_Details_Industries", _
        "M_Entity_Details", "M_Entity_Details_Country_Assets", "M_Entity_Details_Country_Location", _
        "M_Entity_Details_Industries", "M_Entity_Main", "M_Entity_TBFormatProfile", _
        "M_Entity_TotalShareIssued", "M_GroupProfile", "M_GroupProfile_CFProfDiscOps", _
        "M_GroupProfile_Extra", "M_GroupProfile_JVEquity", "M_HistoricalValuePlan_Detail", _
        "M_HistoricalValuePlan_Main", "M_HistoricalValueSetup", "M_Industries", "M_IndustryGroup_Details", _
        "M_IndustryGroup_Main", "M_IndustryMainGroup_Details", "M_IndustryMainGroup_Main", _
        "M_InterCoDiv_CFMovDivPay", "M_InterCoDiv_CFMovDivRec", "M_InterCoDiv_CFTrfEnt", _
        "M_InterCoDiv_CFTrfGrp", "M_InterCoDiv_Extra", "M_InterCoDiv_Jr", "M_InterCoDiv_Main", _
        "M_Interco_OffsetExclude_Detail", "M_Interco_OffsetExclude_Main", "M_InvTELNODORSetup_Costs", _
        "M_InvTELNODORSetup_DTA", "M_InvTELNODORSetup_Disp", "M_InvTELNODORSetup_Extra", _
        "M_InvTELNODORSetup_Main", "M_InvTELNODORSetup_Sales", "M_InvTELNODORSetup_Tranx", _
        "M_InvTELNODORSetup_UnrealProf", "M_InvTranSetup_Depn", "M_InvTranSetup_Detail", _
        "M_InvTranSetup_Disp_Detail", "M_InvTranSetup_Disp_Main", "M_InvTranSetup_EditAdj_Detail", _
        "M_InvTranSetup_EditAdj_Main", "M_InvTranSetup_Extra", "M_InvTranSetup_Main", _
        "M_InvTranSetup_UsefulLife", "M_InvTran_AgrCode_Setup", "M_NotesV2_Journal_Setup_Detail", _
        "M_NotesV2_Journal_Setup_Main", "M_NotesV2_Setup_CellType", "M_NotesV2_Setup_Extra", _
        "M_NotesV2_Setup_Extra_Details", "M_NotesV2_Setup_Forex", "M_NotesV2_Setup_Forex_Details", _
        "M_NotesV2_Setup_Formula", "M_NotesV2_Setup_Formula_Details", "M_NotesV2_Setup_Main", _
        "M_NotesV2_Setup_SubCategory", "M_NotesV2_Setup_SubTranx", "M_NotesV2_Setup_Values", _
        "M_NotesV2_Setup_ValuesTwo", "M_NotesV2_SubGroupExport_Excl_Detail", _
        "M_NotesV2_SubGroupExport_Excl_Main", "M_NotesV2_SubGroupExport_Nature_Detail", _
        "M_NotesV2_SubGroupExport_Nature_Main", "M_NotesV2_TemplatePlan_Detail", _
        "M_NotesV2_TemplatePlan_Main", "M_NotesV2_VariancePost_Detail", "M_NotesV2_VariancePost_Main", _
        "M_Notes_CategoryType", "M_Notes_Conversion", "M_Notes_ConversionSubCat", _
        "M_Notes_ConversionSubTranx", "M_Notes_ConvesionNotes", "M_Notes_DefaultPassword", _
        "M_Notes_MainCategory", "M_Notes_SubCategory", "M_Notes_SubTranx", "M_OtherProfile", "M_Period", _
        "M_Region", "M_RegionMainGroup", "M_RegionMainGroup_Details", "M_Region_Details", _
        "M_SOCIE_MainCategory", "M_SOCIE_SubCategory_Detail", "M_SOCIE_SubCategory_Main", _
        "M_SOCIE_Tranx_Desc_Detail", "M_SOCIE_Tranx_Desc_Main", "M_SOCIE_Tranx_Main", _
        "M_SOCIE_Tranx_Setting_Detail", "M_SOCIE_Tranx_Setting_Main", "M_SOCIE_Tranx_Sub", "M_SOPLInvtAdj", _
        "M_SOPLInvtAdj_Grp_Detail", "M_SOPLInvtAdj_Grp_Main", "M_SegmentInfo_Header", _
        "M_SegmentInfo_TranDesc", "M_SystemSetting", "M_TaxRate_DetailPeriod", "M_TaxRate_DetailYear", _
        "M_TaxRate_Main", "M_XBRL_Item", "M_XBRL_Linkage_COA", "M_XBRL_Linkage_ExceptionCol", _
        "M_XBRL_Linkage_ExceptionRow", "M_XBRL_Linkage_Extra", "M_XBRL_Linkage_Main", "M_XBRL_Linkage_Notes", _
        "M_XBRL_Linkage_OCI", "M_XBRL_Linkage_SOCIE", "M_XBRL_MainCat_Detail", "M_XBRL_MainCat_Main", _
        "M_XBRL_SectionDetail", "M_XBRL_SectionMain", "M_XBRL_Set", "M_XBRL_ShareItem", "M_XBRL_SubCat", _
        "M_Year", "Rpt_BatchNTFS_RptStatus_Detail", "Rpt_BatchNTFS_RptStatus_Main", _
        "Rpt_Compare_Rpt_Batch_Detail", "Rpt_Compare_Rpt_Batch_Main", "Rpt_Compare_Rpt_Batch_Ver", _
        "Rpt_Compare_VarRpt_Batch_Detail", "Rpt_Compare_VarRpt_Batch_Main", _
        "Trx_AdvInterCoAsso_UP_ET_Batch_Details", "Trx_AdvInterCoAsso_UP_ET_Batch_Main", _
        "Trx_AdvInterCo_Detail_Default_Detail", "Trx_AdvInterCo_Detail_Default_Main", _
        "Trx_AdvInterCo_UP_ET_Default_Details", "Trx_AdvInterCo_UP_ET_Default_Main", _
        "Trx_AdvIntercoAsso_Monthly_NCI", "Trx_AdvInterco_Monthly_NCI", _
        "Trx_AdvInterco_Stock_Forex_Detail_Purchase", "Trx_AdvInterco_Stock_Forex_Detail_Selling", _
        "Trx_AdvInterco_Stock_Forex_Main", "Trx_AdvInterco_Stock_Import_Default_Detail", _
        "Trx_AdvInterco_Stock_Import_Default_Main", "Trx_AdvInterco_Stock_Import_Detail_Purchase", _
        "Trx_AdvInterco_Stock_Import_Detail_Selling", "Trx_AdvInterco_Stock_Import_Detail_UnrealProfit", _
        "Trx_AdvInterco_Stock_Import_Main", "Trx_AdvanceTBConverter_Default", _
        "Trx_Associate_TBData_Batch_Detail", "Trx_Associate_TBData_Batch_Main", "Trx_Associate_TBImport", _
        "Trx_AuditAdjustment_Details", "Trx_AuditAdjustment_Main", "Trx_AuditAdjustment_Reminder", _
        "Trx_AuditAdjustment_TemplateDetails", "Trx_AuditAdjustment_TemplateMain", _
        "Trx_Budget_JournalTemplate_Details", "Trx_Budget_JournalTemplate_Main", _
        "Trx_Budget_Journal_AutoReversal", "Trx_Budget_Journal_Details", _
        "Trx_Budget_Journal_GrpETRpt_Exclude", "Trx_Budget_Journal_Main", "Trx_Budget_Journal_Reminder", _
        "Trx_CF_ReconWorking_Compute", "Trx_CF_ReconWorking_Extra", "Trx_CF_ReconWorking_Main", _
        "Trx_CF_ReconWorking_Mov", "Trx_CF_ReconWorking_Rpt", "Trx_CF_SimulationForex_Batch_Detail", _
        "Trx_CF_SimulationForex_Batch_Main", "Trx_COAMap", "Trx_COAMap_Details_Country_Assets", _
        "Trx_COAMap_Details_Country_Location", "Trx_COAMap_Details_Industries", "Trx_COA_Summary", _
        "Trx_COA_Summary_Budget", "Trx_COA_Summary_Budget_Country_Assets", _
        "Trx_COA_Summary_Budget_Country_Location", "Trx_COA_Summary_Budget_Industries", _
        "Trx_COA_Summary_Country_Assets", "Trx_COA_Summary_Country_Location", "Trx_COA_Summary_Industries", _
        "Trx_COA_Summary_Inter_Country_Assets", "Trx_COA_Summary_Inter_Country_Location", _
        "Trx_COA_Summary_Inter_Indrustries", "Trx_COA_Summary_Yearly", "Trx_CashFlow_Default", _
        "Trx_CashFlow_Extra_Deafult_Detail", "Trx_CashFlow_Extra_Default_Main", _
        "Trx_CashFlow_Extra_Import_Main", "Trx_CashFlow_Extra_Import_ManualForex_Entity", _
        "Trx_CashFlow_Extra_Import_ManualForex_Group", "Trx_CashFlow_Extra_Import_Mv_Entity", _
        "Trx_CashFlow_Extra_Import_Mv_Group", "Trx_CashFlow_Extra_Import_Trf_Entity", _
        "Trx_CashFlow_Extra_Import_Trf_Group", "Trx_CashFlow_Simulation_Batch_Detail", _
        "Trx_CashFlow_Simulation_Batch_Main", "Trx_CashFlow_SubGroupInfo_Main", _
        "Trx_CashFlow_SubGroup_Forex_Detail", "Trx_CashFlow_SubGroup_Forex_MIAcqDispEX", _
        "Trx_CashFlow_SubGroup_Forex_MIAcqDispOther", "Trx_CashFlow_SubGroup_Forex_Main", _
        "Trx_CashFlow_SubgroupForex_Default_Detail", "Trx_CashFlow_SubgroupForex_Default_Main", _
        "Trx_CashFlow_SubgroupInfo_Default_Detail", "Trx_CashFlow_SubgroupInfo_Default_Main", _
        "Trx_CashFlow_SubgroupInfo_Detail", "Trx_CashFlow_TemplateMain", "Trx_CashFlow_Working_MIAcqDisp", _
        "Trx_CashFlow_Working_MIPL_Entity", "Trx_CashFlow_Working_MIPL_Group", "Trx_CashFlow_Working_Main", _
        "Trx_CashFlow_Working_MovementNTFS_Entity", "Trx_CashFlow_Working_MovementNTFS_Group", _
        "Trx_CashFlow_Working_Movement_Entity", "Trx_CashFlow_Working_Movement_Group", _
        "Trx_CashFlow_Working_NonCash_Entity", "Trx_CashFlow_Working_NonCash_Group", _
        "Trx_CashFlow_Working_Transfer_Entity", "Trx_CashFlow_Working_Transfer_Extra_Entity", _
        "Trx_CashFlow_Working_Transfer_Extra_Group", "Trx_CashFlow_Working_Transfer_Group", _
        "Trx_Compare_COAImport", "Trx_Compare_COAMap", "Trx_Compare_COA_Batch_Detail", _
        "Trx_Compare_COA_Batch_Main", "Trx_Compare_Expected_Batch_Detail", "Trx_Compare_Expected_Batch_Main", _
        "Trx_Compare_Expected_L2", "Trx_Compare_Expected_L3", "Trx_Compare_Expected_L4", _
        "Trx_Compare_Expected_Main", "Trx_Compare_Jr_Detail", "Trx_Compare_Jr_Extra", "Trx_Compare_Jr_Main", _
        "Trx_Compare_TBImport", "Trx_Compare_TBImport_Batch_Detail", "Trx_Compare_TBImport_Batch_Main", _
        "Trx_Compare_Tool_Detail", "Trx_Compare_Tool_Extra", "Trx_Compare_Tool_Main", _
        "Trx_Compare_Tool_NoteL2", "Trx_Compare_Tool_NoteL3", "Trx_Compare_Tool_NoteL4", _
        "Trx_ConvertingRuleBatch_Default", "Trx_Custom_Report_Detail", _
        "Trx_Custom_Report_Detail_CapitalExpenditure", "Trx_Custom_Report_Detail_Extra", _
        "Trx_Custom_Report_Main", "Trx_Disposal_TBImport", "Trx_Disposal_TBImport_Details", _
        "Trx_EditCOAMapping_Extra", "Trx_EditCOAMapping_L4", "Trx_EditCOAMapping_Main", _
        "Trx_EditCOAMapping_Mapping", "Trx_EditCOAMapping_NoteL2", "Trx_EditCOAMapping_NoteL3", _
        "Trx_EditCOAMapping_NoteL4", "Trx_EditCOAMapping_SysAmt", "Trx_EditCOAMapping_TB", _
        "Trx_EffectiveCOA_Main", "Trx_EffectiveCOA_Map", "Trx_EffectiveCOA_Map_Country_Assets", _
        "Trx_EffectiveCOA_Map_Country_Location", "Trx_EffectiveCOA_Map_Industries", "Trx_Entity_History", _
        "Trx_FormatExcel_Default", "Trx_GoodwillExchange_Default", "Trx_GoodwillExchange_Detail", _
        "Trx_GoodwillExchange_Main", "Trx_Goodwill_Detail", "Trx_Goodwill_Extra", _
        "Trx_Goodwill_GainLossREWorking", "Trx_Goodwill_JournalData", "Trx_Goodwill_Main", _
        "Trx_Goodwill_OCI", "Trx_Goodwill_RemainShares", "Trx_Goodwill_RemeasureGainLossPreSubsi", _
        "Trx_HistoricalValueBatch_Default", "Trx_Interco_Detail", "Trx_Interco_Detail_COA", _
        "Trx_Interco_Detail_COA_Default", "Trx_Interco_Detail_COA_Exclude", _
        "Trx_Interco_Detail_ControlLedger", "Trx_Interco_Detail_Default_Detail", _
        "Trx_Interco_Detail_Default_Main", "Trx_Interco_Detail_Extra", "Trx_Interco_Detail_LedgerCOA", _
        "Trx_Interco_Main", "Trx_Interco_OffSetSubGrpImp_Default_Detail", _
        "Trx_Interco_OffSetSubGrpImp_Default_Main", "Trx_Interco_OffSet_Detail", "Trx_Interco_OffSet_Main", _
        "Trx_Interco_Offset_Forex_Detail", "Trx_Interco_Offset_Forex_Main", "Trx_InvTELNODOR_Batch_Detail", _
        "Trx_InvTELNODOR_Batch_Main", "Trx_InvTELNODOR_Monthly_NCI", "Trx_InvTranSetup_BatchDefault", _
        "Trx_InvTran_Monthly_NCI", "Trx_Investing_Company", "Trx_JointVentureFormatTB_Default", _
        "Trx_JournalReversal_Detail", "Trx_JournalReversal_Extra", "Trx_JournalReversal_Main", _
        "Trx_Journal_AutoReversal", "Trx_Journal_Details", "Trx_Journal_Extra", "Trx_Journal_Main", _
        "Trx_Journal_Reminder", "Trx_Journal_ReversalRegister", "Trx_Journal_Template_Details", _
        "Trx_Journal_Template_Main", "Trx_MIExchangeReserve_ShareofProfit_Default", _
        "Trx_NotesV2_GrpJrDetail", "Trx_NotesV2_GrpJrMain", "Trx_NotesV2_GrpJrTemplate_Detail", _
        "Trx_NotesV2_GrpJrTemplate_Main", "Trx_NotesV2_Import", "Trx_NotesV2_Import_Detail", _
        "Trx_NotesV2_JournalDetail", "Trx_NotesV2_JournalMain", "Trx_NotesV2_SubGrComment", _
        "Trx_NotesV2_SubGrImport_Batch_Detail", "Trx_NotesV2_SubGrImport_Batch_Main", _
        "Trx_NotesV2_TBData_Batch_Detail", "Trx_NotesV2_TBData_Batch_Main", "Trx_NotesV2_Tranx_Batch_Detail", _
        "Trx_NotesV2_Tranx_Batch_Main", "Trx_NotesV2_VariancePost_Default_Detail", _
        "Trx_NotesV2_VariancePost_Default_Main", "Trx_NotesV2_VariancePost_Detail", _
        "Trx_NotesV2_VariancePost_Main", "Trx_OCI_AssoJV_Batch_Detail", "Trx_OCI_AssoJV_Batch_Main", _
        "Trx_OtherCategory", "Trx_OtherCategory_Import", "Trx_OtherDescription", _
        "Trx_OtherIncomeTemplate_Detail", "Trx_OtherIncomeTemplate_Main", "Trx_OtherIncome_Default", _
        "Trx_OtherIncome_Detail", "Trx_OtherIncome_Main", "Trx_OtherSubCategory", _
        "Trx_OtherSubCategoryDetail", "Trx_PreAcq_TBImport", "Trx_PreAcq_TBImport_GroupSegment", _
        "Trx_Ratio_Detail", "Trx_Ratio_Main", "Trx_SOCIE_Batch_Detail", "Trx_SOCIE_Batch_Main", _
        "Trx_SOCIE_Main", "Trx_SOCIE_OCITranx", "Trx_SOCIE_PL", "Trx_SOCIE_PYAdj", "Trx_SOCIE_SOCIETranx", _
        "Trx_SOCIE_Template_Main", "Trx_SOCIE_Template_OCITranx", "Trx_SOCIE_Template_PYAdj", _
        "Trx_SOCIE_Template_SOCIETranx", "Trx_SOCIE_Template_Transfer", "Trx_SOCIE_Transfer", _
        "Trx_SegmentInfo_Details", "Trx_SegmentInfo_Main", "Trx_SmallBalEli_Batch_Detail", _
        "Trx_SmallBalEli_Batch_Main", "Trx_SysTB_Batch_Detail", "Trx_SysTB_Batch_Main", "Trx_TBImport", _
        "Trx_TBImport_Associate_Default", "Trx_TBImport_Budget", "Trx_TBImport_Default", _
        "Trx_TBImport_Default_Budget", "Trx_TBImport_GroupSegment", "Trx_TBImport_GroupSegmentYTD", _
        "Trx_TBRawData_Converter_Detail", "Trx_TBRawData_Converter_Main", "Trx_TBRawData_Import_Equity", _
        "Trx_TBRawData_Import_EquityTB", "Trx_TBRawData_Import_Main", "Trx_TBRawData_Import_MissCOA", _
        "Trx_TBRawData_Import_TB", "Trx_XBRL_Tranx_Batch_Detail", "Trx_XBRL_Tranx_Batch_Main"}

    ''' <summary>
    ''' Backs up the current company into one file in the export folder, which
    ''' clsImport.ImportData restores: the backup tables, each holding only the company's rows.
    ''' Unless chkWithoutCompress is ticked, the file is compressed to .bz. If the folder does
    ''' not exist, nothing is exported.
    ''' </summary>
    Public Function ExportData(ByRef txtExportLocation As FMerge_TextBox, ByRef chkWithoutCompress As CheckBox, _
                               ByRef ProgressBar As ProgressBar, ByRef frmExport As Form) As Boolean
        ' One DataSet collects every table read below and is written as a whole, so nothing
        ' reaches the file until all tables have been read.
        Dim dsBackup As New DataSet
        Try
            ' When the folder is missing, the function returns its default False without any
            ' message, and the Finally block still resets the cursor.
            If clsExtended.CheckFolderExists(txtExportLocation.Text) Then
                frmExport.Cursor = Cursors.WaitCursor

                ' The column list of the whole database is read once, ordered by ordinal position
                ' so that each table's first column comes first; pf_BackupFilters relies on this
                ' to take a table's first column as its key.
                Dim dtColumns As DataTable = clsConnection.gf_ExecuteDataset( _
                    "SELECT TABLE_NAME, COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS ORDER BY TABLE_NAME, ORDINAL_POSITION").Tables(0)
                ' Only backup tables that exist in this database appear in the list, so a table
                ' named in pBackupTables but absent here is skipped rather than queried.
                Dim lFilters As List(Of KeyValuePair(Of String, String)) = pf_BackupFilters(dtColumns)

                ProgressBar.Value = 0
                ' There is one step per table plus one for writing the file; with 300 tables
                ' found, the bar runs to 301.
                ProgressBar.Maximum = lFilters.Count + 1

                For Each lFilter As KeyValuePair(Of String, String) In lFilters
                    ' The table name comes only from pBackupTables and is bracketed. The clause
                    ' either tests @GroupCode directly, nests it inside a subquery on a parent
                    ' table, or is empty so the whole shared table is read, in which case the
                    ' parameter goes unused.
                    ExecuteDataset("SELECT * FROM [" & lFilter.Key & "] WITH (NOLOCK) " & lFilter.Value, lFilter.Key, dsBackup, _
                                   New SqlParameter("@GroupCode", gCompanyCode))
                    ProgressBar.Increment(1)
                    ' DoEvents lets the form repaint the progress bar between tables while this
                    ' loop holds the thread.
                    Application.DoEvents()
                Next

                ' The name embeds the company code and the time to the minute, for example
                ' FinBackUp-C1-yyyyMMddHHmm.xml for company C1, so a second export in the same
                ' minute reuses the name; a ticked checkbox means plain XML is kept.
                gf_WriteBackupFile(dsBackup, txtExportLocation.Text & "\FinBackUp-" & gCompanyCode & "-" & _
                                   DateTime.Now.ToString("yyyyMMddHHmm") & ".xml", Not chkWithoutCompress.Checked)

                ' The final step marks the file as written, and then the bar is reset to zero for
                ' the next run.
                ProgressBar.Increment(1)
                ProgressBar.Value = 0
                Application.DoEvents()

                ' The success text is read from the error messages resource under the key
                ' ExportSuccess and shown with an information icon.
                gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                ExportData = True
            End If
        Catch ex As Exception
            ' Any failure while reading a table or writing the file lands here. The bar is
            ' cleared, the exception's message is shown and False is returned; no file exists yet
            ' if the failure came before gf_WriteBackupFile.
            ProgressBar.Value = 0
            gclsError.gf_ErrorHandler(ex, True)
            ExportData = False
        Finally
            ' Restores the cursor on every path, including the missing-folder case and after an
            ' error.
            frmExport.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Writes the backup as the XML of the DataSet with its schema, the form
    ''' clsImport.readXmlFile reads. When blnCompress is set the file is packed to .bz, which the
    ''' restore screen unpacks, and only the .bz is kept. Returns the path of the file kept.
    ''' </summary>
    Public Shared Function gf_WriteBackupFile(ByVal dsBackup As DataSet, ByVal sPath As String, ByVal blnCompress As Boolean) As String
        ' Writing the schema inline keeps the table structure and column types with the data, so
        ' the file can be read back without a separate schema.
        dsBackup.WriteXml(sPath, XmlWriteMode.WriteSchema)

        ' AndAlso skips compression entirely when blnCompress is False; if CompressFile reports
        ' failure, the plain XML is kept and its path is returned.
        If blnCompress AndAlso clsExtended.CompressFile(sPath) Then
            ' The plain file is removed only once CompressFile has returned True.
            File.Delete(sPath)
            ' The returned path is the original with .bz appended, for example
            ' FinBackUp-C1-yyyyMMddHHmm.xml.bz.
            sPath = sPath & ".bz"
        End If

        Return sPath
    End Function

    ''' <summary>
    ''' The WHERE clause of each backup table the database holds, in the list's order. A table
    ''' with a group code column is filtered on @GroupCode. A table without one belongs to the
    ''' company through a column that is the key (first column) of a table already filtered, and
    ''' takes the rows whose key that table holds. A table linked to neither is shared by all
    ''' companies and is taken whole.
    ''' </summary>
    Private Shared Function pf_BackupFilters(ByVal dtColumns As DataTable) As List(Of KeyValuePair(Of String, String))
        ' Maps each table to its column names in ordinal order. Table names match without regard
        ' to case, but the Contains calls below compare column names with exact case.
        Dim lColumns As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
        ' Holds the WHERE clause of each table filtered so far; a table's presence here marks it
        ' as filtered and lets it serve as a parent.
        Dim lWhere As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ' Holds the backup tables found in the database, in pBackupTables order, which also sets
        ' the order of the returned list.
        Dim lTables As New List(Of String)
        ' Starts True so that the propagation loop runs at least one pass.
        Dim blnFound As Boolean = True

        For Each drColumn As DataRow In dtColumns.Rows
            ' Rows arrive grouped by table, so the first row of each table creates its list and
            ' later rows append to it.
            If Not lColumns.ContainsKey(CStr(drColumn("TABLE_NAME"))) Then lColumns.Add(CStr(drColumn("TABLE_NAME")), New List(Of String))
            lColumns(CStr(drColumn("TABLE_NAME"))).Add(CStr(drColumn("COLUMN_NAME")))
        Next

        ' First pass: every listed table present in the database is kept, and those carrying a
        ' group code column are filtered directly.
        For Each sTable As String In pBackupTables
            If lColumns.ContainsKey(sTable) Then
                ' Tables present are kept even when unfiltered, so they are later backed up whole
                ' if no parent is found for them.
                lTables.Add(sTable)
                ' GroupCode is tried before Group_Code, so a table with both is filtered on
                ' GroupCode; Exit For stops at the first match, so the table is added to lWhere
                ' only once.
                For Each sGroupColumn As String In New String() {"GroupCode", "Group_Code"}
                    If lColumns(sTable).Contains(sGroupColumn) Then
                        ' The clause names the column actually found, so both spellings bind to
                        ' the same @GroupCode parameter.
                        lWhere.Add(sTable, "WHERE [" & sGroupColumn & "] = @GroupCode")
                        Exit For
                    End If
                Next
            End If
        Next

        ' Passes repeat until one adds no new filter, so chains of any depth are followed: a table
        ' whose parent is filtered in this pass is picked up in the same pass or the next. Each
        ' pass either adds at least one table or ends the loop, so the loop stops after at most as
        ' many passes as there are tables.
        Do While blnFound
            blnFound = False
            For Each sTable As String In lTables
                If Not lWhere.ContainsKey(sTable) Then
                    ' The keys are copied because lWhere gains entries inside this loop, and
                    ' changing a Dictionary while enumerating it throws. The first parent whose
                    ' key column the table holds wins.
                    For Each sParent As String In New List(Of String)(lWhere.Keys)
                        ' Example: table A has Group_Code and first column A_Code, and table B has
                        ' A_Code but no group column. B's clause becomes WHERE [A_Code] IN (SELECT
                        ' [A_Code] FROM [A] WITH (NOLOCK) WHERE [Group_Code] = @GroupCode). A
                        ' table C holding B's first column then nests B's clause in turn.
                        If lColumns(sTable).Contains(lColumns(sParent)(0)) Then
                            lWhere.Add(sTable, "WHERE [" & lColumns(sParent)(0) & "] IN (SELECT [" & lColumns(sParent)(0) & _
                                       "] FROM [" & sParent & "] WITH (NOLOCK) " & lWhere(sParent) & ")")
                            ' Setting this makes the outer loop run another pass, since tables
                            ' earlier in lTables may now have a parent.
                            blnFound = True
                            Exit For
                        End If
                    Next
                End If
            Next
        Loop

        ' Results follow lTables order, so a table can come before the parent its subquery reads;
        ' this does not matter, because each subquery reads the parent from the database, not from
        ' the DataSet.
        pf_BackupFilters = New List(Of KeyValuePair(Of String, String))
        For Each sTable As String In lTables
            If lWhere.ContainsKey(sTable) Then
                ' Filtered tables pass their clause through unchanged, whether it is a direct
                ' group filter or a nested subquery.
                pf_BackupFilters.Add(New KeyValuePair(Of String, String)(sTable, lWhere(sTable)))
            Else
                ' An empty clause means the table has no link to any company and is read in full,
                ' so the same rows go into every company's backup.
                pf_BackupFilters.Add(New KeyValuePair(Of String, String)(sTable, ""))
            End If
        Next
    End Function

End Class
