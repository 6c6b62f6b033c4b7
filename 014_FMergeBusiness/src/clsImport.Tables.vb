' Gives every clsImport instance its own working set of tables: one clsGroupProfile object and a
' long run of public DataTable fields, each created empty, with no columns and no rows, whenever a
' clsImport is constructed. Nothing here fills, links or checks the tables, so any code holding
' the instance reads and writes them directly, and a table's schema and contents are whatever its
' first filler left there. Visual Basic runs field initializers after the base clsData constructor
' returns, so during that constructor every field here is still Nothing. With Option Strict Off,
' values read from these tables as Object convert implicitly at run time, so a type mismatch
' surfaces as InvalidCastException, not a compile error.
Option Strict Off
Option Explicit On
Partial Public Class clsImport
    Inherits clsData

    'Declare Security Table
    Public pclsGroupProfile As New clsGroupProfile
    ''' <summary>
    ''' dtGroupAccess and dtUserGroup are separate objects with nothing linking them, and while a
    ''' table is empty, Rows(0) throws IndexOutOfRangeException rather than returning Nothing, so
    ''' callers check Rows.Count first.
    ''' </summary>
    Public dtGroupAccess As New DataTable
    Public dtUserGroup As New DataTable

    'Declare COA Mapping Table
    Public dtCOALevelOne As New DataTable
    ''' <summary>
    ''' The four level tables are independent objects, and no DataRelation or ForeignKeyConstraint
    ''' ties a lower level to a higher one, so a row in dtCOALevelFour can hold a level-three key
    ''' that exists nowhere without any error being raised.
    ''' </summary>
    Public dtCOALevelTwo As New DataTable
    Public dtCOALevelThree As New DataTable
    Public dtCOALevelFour As New DataTable
    Public dtMainCat As New DataTable
    Public dtSubCat As New DataTable
    ''' <summary>
    ''' These are public fields, not read-only properties, so assigning a new table to dtYear or
    ''' dtPeriod changes what later callers see, while code that kept the old reference goes on
    ''' reading the old rows; Clear empties the same object and keeps its columns.
    ''' </summary>
    Public dtYear As New DataTable
    Public dtPeriod As New DataTable

    ''' <summary>
    ''' Until a column is added or a fill supplies one, asking a row from any of these tables for a
    ''' named column such as row("Code") throws ArgumentException, because the schema starts empty.
    ''' </summary>
    Public dtGroupProfile As New DataTable
    Public dtGroupProfileExtra As New DataTable
    Public dtAccountType As New DataTable
    Public dtTransHeader As New DataTable
    Public dtIndustries As New DataTable
    ''' <summary>
    ''' Each group table and its Details table are unconnected here, so deleting a group row leaves
    ''' its detail rows in place; cascading deletes would need both tables in one DataSet with a
    ''' DataRelation between them.
    ''' </summary>
    Public dtIndustryGroup As New DataTable
    Public dtIndustryGroupDetails As New DataTable
    Public dtIndustryMainGroup As New DataTable
    Public dtIndustryMainGroupDetails As New DataTable
    Public dtJournalMaster As New DataTable
    Public dtRegion As New DataTable
    Public dtRegionDetail As New DataTable
    Public dtRegionMainGroup As New DataTable
    Public dtRegionMainGroupDetails As New DataTable
    ''' <summary>
    ''' A DataRow belongs to exactly one table, so passing a row from dtEntity to
    ''' dtEntityHist.Rows.Add throws ArgumentException; ImportRow or LoadDataRow copies the values
    ''' instead and leaves the source row where it was.
    ''' </summary>
    Public dtEntity As New DataTable
    Public dtEntityDetail As New DataTable
    Public dtEntityTotal As New DataTable
    Public dtEntityCountryAsset As New DataTable
    Public dtEntityCountryLoc As New DataTable
    Public dtEntityIndus As New DataTable
    Public dtEntityHist As New DataTable
    Public dtEntityInvest As New DataTable
    ''' <summary>
    ''' A table with no primary key gets appended to, not replaced, when a data adapter fills it
    ''' again: two fills of three rows each leave dtCashFlow with six rows unless Clear runs between
    ''' them.
    ''' </summary>
    Public dtCashFlow As New DataTable
    Public dtCFIncome As New DataTable
    Public dtCFIncrease As New DataTable
    Public dtCFMovement As New DataTable
    Public dtCFTransfer As New DataTable
    Public dtCFMiAcqDisp As New DataTable
    ''' <summary>
    ''' For a SUM whose filter matches no rows, Compute on a summary table returns DBNull rather
    ''' than zero, and with Option Strict Off a direct CDbl on that result fails only at run time,
    ''' so the result is tested with IsDBNull first.
    ''' </summary>
    Public dtCOASum As New DataTable
    Public dtCOASumAsset As New DataTable
    Public dtCOASumLoc As New DataTable
    Public dtCOASumIndus As New DataTable

    Public dtCOAImportTB As New DataTable
    ''' <summary>
    ''' Merge into any of these map tables appends every incoming row when no PrimaryKey is set;
    ''' once a key is set, incoming rows with a matching key update the existing row instead of
    ''' adding a duplicate.
    ''' </summary>
    Public dtCOAMap As New DataTable
    Public dtCOAMapAsset As New DataTable
    Public dtCOAMapLoc As New DataTable
    Public dtCOAMapIndus As New DataTable

    ''' <summary>
    ''' Select on the journal tables returns an array of the table's own rows, not copies, so
    ''' editing an element edits the table; when nothing matches, the array is empty rather than
    ''' Nothing.
    ''' </summary>
    Public dtJournal As New DataTable
    Public dtJournalDetail As New DataTable
    Public dtJournalExtra As New DataTable
    Public dtPreAcq As New DataTable
    ''' <summary>
    ''' Each table has a single DefaultView, so setting Sort or RowFilter on dtCurrency.DefaultView
    ''' changes the order and rows seen by every other piece of code bound to that view.
    ''' </summary>
    Public dtCurrency As New DataTable
    Public dtTBForexMain As New DataTable
    Public dtTBForexDetails As New DataTable
    Public dtDisposal As New DataTable
    Public dtDisposalDetail As New DataTable
    Public dtImportTb As New DataTable
    ''' <summary>
    ''' The Temp tables are distinct objects from dtCashFlow, dtCFIncome and the other cash flow
    ''' tables above, so editing a Temp row never changes the other table; Copy duplicates schema
    ''' and rows into a new table, while Clone duplicates only the schema.
    ''' </summary>
    Public dtCashFlowTemp As New DataTable
    Public dtCFTempIncome As New DataTable
    Public dtCFTempIncrease As New DataTable
    Public dtCFTempMovement As New DataTable
    Public dtCFTempTransfer As New DataTable
    Public dtCFTempMIAcqDisp As New DataTable

    ''' <summary>
    ''' Rows added through Rows.Add start in the Added state and stay there until AcceptChanges
    ''' runs, so GetChanges on a table built in memory returns every row; when nothing has changed
    ''' it returns Nothing, not an empty table.
    ''' </summary>
    Public dtTransactionHeaderDetail As New DataTable
    Public dtSegmentation As New DataTable
    Public dtCOASummaryCashFlow As New DataTable
    Public dtJournalTemplate As New DataTable
    Public dtJournalTempDetail As New DataTable
    Public dtInterIndustries As New DataTable
    ''' <summary>
    ''' CaseSensitive starts False on these tables, so a Select filter on 'ABC' also matches 'abc'
    ''' unless the flag is set before filtering.
    ''' </summary>
    Public dtInterLocation As New DataTable
    Public dtInterAssets As New DataTable
    Public dtCurrencyDetail As New DataTable
    Public dtSegmentInfoHeader As New DataTable
    Public dtSegmentInfoTranDesc As New DataTable
    Public dtAssociate As New DataTable
    Public dtSegmentInfoDetails As New DataTable
    Public dtCustomReport As New DataTable
    Public dtCustomReportDetail As New DataTable

    Public dtJournalReminder As New DataTable

    Public dtCustomReportExtra As New DataTable
    ''' <summary>
    ''' The inter-company detail tables share no keys or constraints with dtInterCo; adding a column
    ''' whose name already exists throws DuplicateNameException, so schema setup must run once per
    ''' instance or test Columns.Contains first.
    ''' </summary>
    Public dtInterCo As New DataTable
    Public dtInterCoDetail As New DataTable
    Public dtInterCoDetailDefault As New DataTable
    Public dtIntercoDetailControlLedger As New DataTable
    Public dtInterCoDetailExclude As New DataTable
    Public dtInterCoDetailCOA As New DataTable
    Public dtIntercoDetailLedgerCOA As New DataTable
    Public dtInterCoDetailExtra As New DataTable
    Public dtCustomReportCapitalExpenditure As New DataTable
    ''' <summary>
    ''' Default tables such as dtTBImportDefault start with no primary key, so Rows.Find throws
    ''' MissingPrimaryKeyException until PrimaryKey is assigned, while Select with a filter string
    ''' works without one.
    ''' </summary>
    Public dtTBImportDefault As New DataTable
    Public dtTBImportGroupSegment As New DataTable
    Public dtEntityFormula As New DataTable
    Public dtCOAImportDefault As New DataTable
    Public dtEntityFormulaDetails As New DataTable
    ''' <summary>
    ''' Every field here is created on each construction whether it is used or not, so each new
    ''' clsImport allocates all of these tables even when a caller touches only one.
    ''' </summary>
    Public dtGoodwillExchange As New DataTable
    Public dtGoodwillExchangeDetail As New DataTable
    Public dtTBImportAssociateDefault As New DataTable
    Public dtMIExchangeReserve_ShareProfit As New DataTable
    Public dtRatioReport As New DataTable
    Public dtRatioReportDetail As New DataTable
    Public dtGoodwillExchangeDefault As New DataTable
    Public dtJointVentureDefault As New DataTable
    Public dtFormatExcelDefault As New DataTable
    Public dtCashFlowBatchDefault As New DataTable
    ''' <summary>
    ''' The budget tables are separate objects from dtCOASum and the other tables above, so a fill
    ''' into one never reaches the other; once a PrimaryKey is set on any of them, adding a second
    ''' row keyed "A1" beside an existing "A1" throws ConstraintException.
    ''' </summary>
    Public dtMBudgetPlan As New DataTable
    Public dtCurrencyDetailBudget As New DataTable
    Public dtTBImportBudget As New DataTable
    Public dtCOASumBudget As New DataTable

    Public dtCOASumAssBudget As New DataTable
    Public dtCOASumLocBudget As New DataTable
    Public dtCOASumIndBudget As New DataTable


    Public dtBudgetReportingGroupDetails As New DataTable
    ''' <summary>
    ''' ImportRow keeps each source row's RowState, so an unchanged row copied from
    ''' dtAuditAdjTemplate into dtAuditAdjMain arrives Unchanged and is left out of GetChanges.
    ''' </summary>
    Public dtAuditAdjMain As New DataTable
    Public dtAuditAdjDetail As New DataTable
    Public dtAuditAdjReminder As New DataTable
    Public dtAuditAdjTemplate As New DataTable
    Public dtAuditAdjTemplateDetail As New DataTable


    ''' <summary>
    ''' No relation joins the reversal main, detail and extra tables, so calling Delete on a main
    ''' row marks only that row; matching detail and extra rows stay until code removes them from
    ''' each table.
    ''' </summary>
    Public dtReversalJournalMain As New DataTable
    Public dtReversalJournalDetail As New DataTable
    Public dtReversalJournalExtra As New DataTable

    ''' <summary>
    ''' A row marked with Delete stays in Rows with RowState Deleted until AcceptChanges, and
    ''' reading its current values in that state throws DeletedRowInaccessibleException, so loops
    ''' over Rows skip deleted rows.
    ''' </summary>
    Public dtGoodwill As New DataTable
    Public dtGoodwillDetail As New DataTable
    Public dtGoodwillExtra As New DataTable
    Public dtGoodwillOCI As New DataTable
    Public dtGoodwillRemainShares As New DataTable
    Public dtGoodwillJournalData As New DataTable
    Public dtGoodwillRemeasureGainLossPreSubsi As New DataTable

    Public dtGoodwillGainLossREWorking As New DataTable

    ''' <summary>
    ''' A DataTable can belong to only one DataSet at a time, so adding one of these fields to a
    ''' second DataSet while it is still in the first throws ArgumentException.
    ''' </summary>
    Public dtOtherCategory As New DataTable
    Public dtOtherSubCategory As New DataTable
    Public dtOtherSubCategoryDetail As New DataTable
    Public dtOtherDescription As New DataTable
    Public dtOtherIncomeTemplateMain As New DataTable
    Public dtOtherIncomeTemplateDetail As New DataTable
    Public dtOtherIncomeMain As New DataTable
    Public dtOtherIncomeDetail As New DataTable
    Public dtOtherIncomeDefault As New DataTable
    Public dtOtherIncomeImport As New DataTable
    Public dtOtherProfile As New DataTable
    Public dtNotesdefaultPassword As New DataTable
    ''' <summary>
    ''' These tables hold data only in memory; changes made to them reach no database until some
    ''' code writes them back explicitly.
    ''' </summary>
    Public dtConvertingRuleSetupMain As New DataTable
    Public dtConvertingRuleSetupDetail As New DataTable
    Public dtConverterWorksheetName As New DataTable
    Public dtAdvanceTBConverterDefault As New DataTable
    Public dtHistoricalValuePlanMain As New DataTable
    Public dtHistoricalValuePlanDetail As New DataTable

    Public dtHistoricalValueSetup As New DataTable
    Public dtHistoricalValueBatchDefault As New DataTable
    Public dtJournalAutoReversal As New DataTable

    ''' <summary>
    ''' RejectChanges on a budget journal table removes rows still in the Added state and restores
    ''' Modified rows to their original values, so it undoes everything since the last
    ''' AcceptChanges.
    ''' </summary>
    Public dtBudgetJournal As New DataTable
    Public dtBudgetJournalDetail As New DataTable
    Public dtBudgetJournalReminder As New DataTable
    Public dtBudgetJournalAutoReversal As New DataTable

    Public dtConvertingRuleBatchDefault As New DataTable
    Public dtGroupProfileJVEquity As New DataTable
    Public dtGroupProfileCFProfDiscOps As New DataTable
    ''' <summary>
    ''' A DataTable is safe only for concurrent reads, so if one clsImport is shared across threads,
    ''' writes to any table such as dtTaxRateMain need outside locking.
    ''' </summary>
    Public dtTaxRateMain As New DataTable
    Public dtTaxRateDetailPeriod As New DataTable
    Public dtTaxRateDetailYear As New DataTable

    ''' <summary>
    ''' Once a column exists, its type is fixed: assigning the string "1.5" to a Decimal column
    ''' converts it, but assigning "abc" throws ArgumentException from the table at run time.
    ''' </summary>
    Public dtInvTranSetupMain As New DataTable
    Public dtInvTranSetupDetail As New DataTable
    Public dtInvTranSetupDepn As New DataTable
    Public dtInvTranSetupUsefulLife As New DataTable
    Public dtInvTranSetupEditAdjMain As New DataTable
    Public dtInvTranSetupEditAdjDetail As New DataTable
    Public dtInvTranSetupExtra As New DataTable
    Public dtInvTranSetupBatchDefault As New DataTable
    Public dtInvTranMonthlyNCI As New DataTable
    Public dtMInvTranSetupDispMain As New DataTable
    Public dtMInvTranSetupDispDetail As New DataTable
    Public dtInvTranAgrCodeSetup As New DataTable
    ''' <summary>
    ''' Columns.Add with no type creates a String column, so sorting it orders "10" before "9";
    ''' numeric order needs the column created with a numeric DataType.
    ''' </summary>
    Public dtMAdvInterCoStockMain As New DataTable
    Public dtMAdvIntercoStockEntity As New DataTable
    Public dtMAdvIntercoStockEntityDetail As New DataTable
    Public dtMAdvIntercoStockJV As New DataTable
    Public dtMAdvIntercoStockJVDetail As New DataTable
    Public dtTrxAdvIntercoStockImportMain As New DataTable
    Public dtTrxAdvIntercoStockImportSelling As New DataTable
    Public dtTrxAdvIntercoStockImportPurchase As New DataTable
    Public dtTrxAdvIntercoStockImportUnrealProfit As New DataTable
    Public dtTrxAdvIntercoStockImportDefaultMain As New DataTable
    Public dtTrxAdvIntercoStockImportDefaultDetail As New DataTable
    ''' <summary>
    ''' NewRow builds a row with the table's current columns but does not add it; the row appears in
    ''' Rows only after Rows.Add, so a row that is built and never added is lost.
    ''' </summary>
    Public dtMAdvIntercoEliminationMain As New DataTable
    Public dtMAdvIntercoEliminationDetail As New DataTable
    Public dtMAdvIntercoEliminationDetailStockDefault As New DataTable
    Public dtMAdvIntercoDetailEliminationStockExclude As New DataTable
    Public dtMAdvIntercoDetailEliminationPercentage As New DataTable
    Public dtMAdvIntercoEliminationDetailStock As New DataTable
    Public dtMAdvIntercoEliminationDetailExtra As New DataTable
    Public dtTrxTBImportDefaultBudget As New DataTable
    Public dtTrxIntercoDetailDefaultMain As New DataTable
    Public dtTrxIntercoDetailDefaultDetail As New DataTable
    Public dtTrxAdvInterCoDetailDefaultMain As New DataTable
    Public dtTrxAdvInterCoDetailDefaultDetail As New DataTable
    Public dtTrxCashFlowExtraDefaultMain As New DataTable
    Public dtTrxCashFlowExtraDeafultDetail As New DataTable
    ''' <summary>
    ''' Copy on any of these import tables returns a separate table with the same rows, and edits to
    ''' the copy leave the field's table unchanged, which keeps a snapshot apart from later edits.
    ''' </summary>
    Public dtTrxCashFlowExtraImportMain As New DataTable
    Public dtTrxCashFlowExtraImportMvGroup As New DataTable
    Public dtTrxCashFlowExtraImportMvEntity As New DataTable
    Public dtTrxCashFlowExtraImportTrfGroup As New DataTable
    Public dtTrxCashFlowExtraImportTrfEntity As New DataTable
    Public dtTrxCashFlowExtraImportManualForexGroup As New DataTable
    Public dtTrxCashFlowExtraImportManualForexEntity As New DataTable

    ''' <summary>
    ''' LoadDataRow with fAcceptChanges set to True adds rows as Unchanged, while Rows.Add leaves
    ''' them Added, so the method chosen to fill these working tables decides what GetChanges later
    ''' reports.
    ''' </summary>
    Public dtTrxCashFlowWorkingMain As New DataTable
    Public dtTrxCashFlowWorkingMovementGroup As New DataTable
    Public dtTrxCashFlowWorkingMovementEntity As New DataTable
    Public dtTrxCashFlowWorkingMovementNTFSGroup As New DataTable
    Public dtTrxCashFlowWorkingMovementNTFSEntity As New DataTable
    Public dtTrxCashFlowWorkingTransferGroup As New DataTable
    Public dtTrxCashFlowWorkingTransferEntity As New DataTable
    Public dtTrxCashFlowWorkingTransferExtraGroup As New DataTable
    Public dtTrxCashFlowWorkingTransferExtraEntity As New DataTable
    Public dtTrxCashFlowWorkingNonCashGroup As New DataTable
    Public dtTrxCashFlowWorkingNonCashEntity As New DataTable
    Public dtTrxCashFlowWorkingMIAcqDisp As New DataTable
    Public dtTrxCashFlowWorkingMIPLGroup As New DataTable
    Public dtTrxCashFlowWorkingMIPLEntity As New DataTable
    Public dtMAdvIntercoDetailEliminationUserDefinePercentage As New DataTable
    Public dtTrxAdvIntercoMonthlyNCI As New DataTable
    Public dtTrxAdvInterCoUPETDefaultMain As New DataTable
    Public dtTrxAdvInterCoUPETDefaultDetails As New DataTable
    Public dtMEntityReference As New DataTable
    Public dtTrxAdvIntercoStockForexMain As New DataTable
    Public dtTrxAdvIntercoStockForexSelling As New DataTable
    Public dtTrxAdvIntercoStockForexPurchase As New DataTable
    ''' <summary>
    ''' Rows.Clear removes the rows and keeps the columns, while Reset also drops columns and
    ''' constraints, so after Reset any lookup by column name throws ArgumentException until the
    ''' schema is rebuilt.
    ''' </summary>
    Public dtTrxIntercoOffSetMain As New DataTable
    Public dtTrxIntercoOffSetDetail As New DataTable
    Public dtMIntercoOffsetExcludeMain As New DataTable
    Public dtMIntercoOffsetExcludeDetail As New DataTable
    Public dtTrxIntercoOffsetForexMain As New DataTable
    Public dtTrxIntercoOffsetForexDetail As New DataTable
    Public dtTrxIntercoOffSetSubGrpImpDefaultMain As New DataTable
    Public dtTrxIntercoOffSetSubGrpImpDefaultDetail As New DataTable
    Public dtMAdvIntercoStockExcludeMain As New DataTable
    Public dtMAdvIntercoStockExcludeDetail As New DataTable
    ''' <summary>
    ''' BeginLoadData suspends notifications, index upkeep and constraints while many rows load;
    ''' EndLoadData then checks the constraints and can throw ConstraintException if a loaded row
    ''' breaks one.
    ''' </summary>
    Public dtTrxCashFlowSubGroupInfoMain As New DataTable
    Public dtTrxCashFlowSubgroupInfoDetail As New DataTable
    Public dtTrxCashFlowSubgroupInfoDefaultMain As New DataTable
    Public dtTrxCashFlowSubgroupInfoDefaultDetail As New DataTable
    Public dtTrxCashFlowSubGroupForexMain As New DataTable
    Public dtTrxCashFlowSubGroupForexDetail As New DataTable
    Public dtTrxCashFlowSubGroupForexMIAcqDispEX As New DataTable
    Public dtTrxCashFlowSubGroupForexMIAcqDispOther As New DataTable
    Public dtTrxCashFlowSubgroupForexDefaultMain As New DataTable
    Public dtTrxCashFlowSubgroupForexDefaultDetail As New DataTable
    Public dtTrxBudgetJournalTemplateMain As New DataTable
    Public dtTrxBudgetJournalTemplateDetails As New DataTable
    Public dtTrxBudgetJournalGrpETRptExclude As New DataTable
    ''' <summary>
    ''' A cell with no value holds DBNull.Value, not Nothing, so testing it with Is Nothing gives
    ''' False; empty cells are tested with IsDBNull or row.IsNull.
    ''' </summary>
    Public dtMSOCIEMainCategory As New DataTable
    Public dtMSOCIESubCategoryMain As New DataTable
    Public dtMSOCIESubCategoryDetail As New DataTable
    Public dtMSOCIETranxMain As New DataTable
    Public dtMSOCIETranxSub As New DataTable
    Public dtMSOCIETranxDescMain As New DataTable
    Public dtMSOCIETranxDescDetail As New DataTable
    Public dtMSOCIETranxSettingMain As New DataTable
    Public dtMSOCIETranxSettingDetail As New DataTable
    Public dtTrxSOCIEMain As New DataTable
    Public dtTrxSOCIEOCITranx As New DataTable
    Public dtTrxSOCIESOCIETranx As New DataTable
    Public dtTrxSOCIEPL As New DataTable
    Public dtTrxSOCIEPYAdj As New DataTable
    Public dtTrxSOCIETransfer As New DataTable
    Public dtTrxSOCIETemplateMain As New DataTable
    Public dtTrxSOCIETemplateOCITranx As New DataTable
    Public dtTrxSOCIETemplateSOCIETranx As New DataTable
    Public dtTrxSOCIETemplatePYAdj As New DataTable
    Public dtTrxSOCIETemplateTransfer As New DataTable
    ''' <summary>
    ''' A Select filter that names a column the table does not have throws EvaluateException, and
    ''' until the notes tables are filled, that is true of every column name.
    ''' </summary>
    Public dtMNotesCategoryType As New DataTable
    Public dtMNotesMainCategory As New DataTable
    Public dtMNotesSubCategory As New DataTable
    Public dtMNotesSection As New DataTable
    Public dtMNotesMainTranx As New DataTable
    Public dtMNotesSubTranx As New DataTable
    ''' <summary>
    ''' Rows.Remove takes a row out at once with no trace in GetChanges, while Delete keeps it
    ''' marked for later, so the choice decides whether the removal is reported as a change.
    ''' </summary>
    Public dtMNotesV2SetupMain As New DataTable
    Public dtMNotesV2SetupSubCategory As New DataTable
    Public dtMNotesV2SetupSubTranx As New DataTable
    Public dtMNotesV2SetupCellType As New DataTable
    Public dtMNotesV2SetupExtra As New DataTable
    Public dtMNotesV2SetupExtraDetails As New DataTable
    Public dtMNotesV2SetupValues As New DataTable
    Public dtMNotesV2SetupValuesTwo As New DataTable
    Public dtMNotesV2SetupFormula As New DataTable
    Public dtMNotesV2SetupFormulaDetails As New DataTable
    Public dtMNotesV2SetupForex As New DataTable
    Public dtMNotesV2SetupForexDetails As New DataTable
    Public dtMNotesV2TemplatePlanMain As New DataTable
    Public dtMNotesV2TemplatePlanDetail As New DataTable

    Public dtTrxNotesV2TranxBatchMain As New DataTable
    Public dtTrxNotesV2TranxBatchDetail As New DataTable
    Public dtTrxNotesV2Import As New DataTable
    ''' <summary>
    ''' drTrxNotesV2ImportDetail is declared as a DataTable like its neighbours, so it is used
    ''' through Rows and Columns in the same way.
    ''' </summary>
    Public drTrxNotesV2ImportDetail As New DataTable
    Public dtMNotesV2JournalSetupMain As New DataTable
    Public dtMNotesV2JournalSetupDetail As New DataTable
    Public dtTrxNotesV2JournalMain As New DataTable
    Public dtTrxNotesV2JournalDetail As New DataTable

    Public dtMNotesV2VariancePostMain As New DataTable
    Public dtMNotesV2VariancePostDetail As New DataTable
    Public dtTrxNotesV2VariancePostMain As New DataTable
    Public dtTrxNotesV2VariancePostDetail As New DataTable
    Public dtTrxNotesV2VariancePostDefaultMain As New DataTable
    Public dtTrxNotesV2VariancePostDefaultDetail As New DataTable
    Public dtTrxNotesV2GrpJrMain As New DataTable
    Public dtTrxNotesV2GrpJrDetail As New DataTable
    Public dtTrxNotesV2GrpJrTemplateMain As New DataTable
    Public dtTrxNotesV2GrpJrTemplateDetail As New DataTable
    Public dtTrxNotesV2TBDataBatchMain As New DataTable
    Public dtTrxNotesV2TBDataBatchDetail As New DataTable
    Public dtMNotesV2SubGroupExportExclMain As New DataTable
    Public dtMNotesV2SubGroupExportExclDetail As New DataTable
    Public dtMNotesV2SubGroupExportNatureMain As New DataTable
    Public dtMNotesV2SubGroupExportNatureDetail As New DataTable
    Public dtTrxNotesV2SubGrComment As New DataTable
    Public dtTrxNotesV2SubGrImportBatchMain As New DataTable
    Public dtTrxNotesV2SubGrImportBatchDetail As New DataTable
    Public dtMNotesConversion As New DataTable
    Public dtMNotesConvesionNotes As New DataTable
    Public dtMNotesConversionSubCat As New DataTable
    Public dtMNotesConversionSubTranx As New DataTable
    ''' <summary>
    ''' Setting RowFilter on a DefaultView hides rows only in that view; Rows.Count on the table
    ''' itself still counts every row.
    ''' </summary>
    Public dtMXBRLSet As New DataTable
    Public dtMXBRLSectionMain As New DataTable
    Public dtMXBRLSectionDetail As New DataTable
    Public dtMXBRLItem As New DataTable
    Public dtMXBRLMainCatMain As New DataTable
    Public dtMXBRLMainCatDetail As New DataTable
    Public dtMXBRLSubCat As New DataTable
    Public dtMXBRLShareItem As New DataTable
    Public dtMXBRLLinkageMain As New DataTable
    Public dtMXBRLLinkageExtra As New DataTable
    Public dtMXBRLLinkageCOA As New DataTable
    Public dtMXBRLLinkageSOCIE As New DataTable
    Public dtMXBRLLinkageNotes As New DataTable
    Public dtMXBRLLinkageExceptionCol As New DataTable
    Public dtMXBRLLinkageExceptionRow As New DataTable
    Public dtMXBRLLinkageOCI As New DataTable
    Public dtTrxCashFlowSimulationBatchMain As New DataTable
    Public dtTrxCashFloSimulationBatchDetail As New DataTable
    Public dtTrxXBRLTranxBatchMain As New DataTable
    Public dtTrxXBRLTranxBatchDetail As New DataTable
    Public dtMInvTELNODORSetupMain As New DataTable
    Public dtMInvTELNODORSetupExtra As New DataTable
    Public dtMInvTELNODORSetupTranx As New DataTable
    Public dtMInvTELNODORSetupSales As New DataTable
    Public dtMInvTELNODORSetupCosts As New DataTable
    Public dtMInvTELNODORSetupUnrealProf As New DataTable
    Public dtMInvTELNODORSetupDTA As New DataTable
    Public dtTrxInvTELNODORMonthlyNCI As New DataTable
    Public dtMInvTELNODORSetupDisp As New DataTable
    Public dtTrxInvTELNODORBatchMain As New DataTable
    Public dtTrxInvTELNODORBatchDetail As New DataTable

    Public dtMAdvIntercoEliminationAssoMain As New DataTable
    Public dtMAdvIntercoEliminationAssoDetail As New DataTable
    Public dtMAdvIntercoEliminationAssoStockDefault As New DataTable
    Public dtMAdvIntercoEliminationAssoStockExclude As New DataTable
    Public dtMAdvIntercoEliminationAssoShareholding As New DataTable
    Public dtMAdvIntercoEliminationAssoEffectivePercentage As New DataTable
    Public dtMAdvIntercoEliminationAssoStock As New DataTable
    Public dtTrxAdvIntercoAssoMonthlyNCI As New DataTable

    Public dtTrxAdvInterCoAssoUPETBatchMain As New DataTable
    Public dtTrxAdvInterCoAssoUPETBatchDetails As New DataTable
    ''' <summary>
    ''' DefaultView.ToTable(True, columnNames) returns a new table holding distinct values of the
    ''' named columns, for example two rows left from four when only two different codes occur.
    ''' </summary>
    Public dtMCompareVersion As New DataTable
    Public dtTrxCompareCOABatchMain As New DataTable
    Public dtTrxCompareCOABatchDetail As New DataTable
    Public dtTrxCompareCOAImport As New DataTable
    Public dtTrxCompareCOAMap As New DataTable
    Public dtTrxCompareTBImportBatchMain As New DataTable
    Public dtTrxCompareTBImportBatchDetail As New DataTable
    Public dtTrxCompareTBImport As New DataTable
    Public dtTrxCompareExpectedBatchMain As New DataTable
    Public dtTrxCompareExpectedBatchDetail As New DataTable
    Public dtTrxCompareExpectedMain As New DataTable
    Public dtTrxCompareExpectedL2 As New DataTable
    Public dtTrxCompareExpectedL3 As New DataTable
    Public dtTrxCompareExpectedL4 As New DataTable
    Public dtMCompareTBCodeCatMain As New DataTable
    Public dtMCompareTBCodeCatDetail As New DataTable
    Public dtTrxCompareToolMain As New DataTable
    Public dtTrxCompareToolDetail As New DataTable
    Public dtTrxCompareToolExtra As New DataTable
    Public dtTrxCompareJrMain As New DataTable
    Public dtTrxCompareJrDetail As New DataTable
    Public dtTrxCompareJrExtra As New DataTable
    Public dtRptCompareVarRptBatchMain As New DataTable
    Public dtRptCompareVarRptBatchDetail As New DataTable
    Public dtTrxCompareToolNoteL2 As New DataTable
    Public dtTrxCompareToolNoteL3 As New DataTable
    Public dtTrxComparToolNoteL4 As New DataTable

    Public dtTrxPreAcqTBImportGroupSegment As New DataTable
    Public dtTrxTBImportGroupSegmentYTD As New DataTable
    Public dtRptCompareRptBatchMain As New DataTable
    Public dtRptCompareRptBatchDetail As New DataTable
    Public dtRptCompareRptBatchVer As New DataTable
    Public dtRptBatchNTFSRptStatusMain As New DataTable
    Public dtRptBatchNTFSRptStatusDetail As New DataTable
    ''' <summary>
    ''' The effective mapping tables are separate objects from dtCOAMap and its sibling map tables
    ''' above, so filling one set leaves the other untouched.
    ''' </summary>
    Public dtTrxEffectiveCOAMain As New DataTable
    Public dtTrxEffectiveCOAMap As New DataTable
    Public dtTrxEffectiveCOAMapIndustries As New DataTable
    Public dtTrxEffectiveCOAMapCountryLocation As New DataTable
    Public dtTrxEffectiveCOAMapCountryAssets As New DataTable
    Public dtTrxAssociateTBDataBatchMain As New DataTable
    Public dtTrxAssociateTBDataBatchDetail As New DataTable
    Public dtTrxSOCIEBatchMain As New DataTable
    Public dtTrxSOCIEBatchDetail As New DataTable
    Public dtMDCFTranxDesc As New DataTable
    Public dtMDCFCategoryMain As New DataTable
    Public dtMDCFCategoryDetail As New DataTable
    Public dtMDCFCategoryEntity As New DataTable
    Public dtMDCFCategoryEntityDetail As New DataTable
    Public dtMDataExtractExpTemptSetupConsol As New DataTable
    Public dtMDataExtractExportTemptSetupCashFlow As New DataTable
    Public dtMDataExtractExportTemptSetupNotes As New DataTable
    Public dtMDataExtractExpTemptPackConsolMain As New DataTable
    Public dtMDataExtractExpTemptPackConsolDetail As New DataTable
    Public dtTrxForexMovementBatchMain As New DataTable
    Public dtTrxForexMovementBatchDetail As New DataTable
    ''' <summary>
    ''' Setting RowError on a row sets HasErrors on its table; GetErrors returns the flagged rows
    ''' and ClearErrors resets them.
    ''' </summary>
    Public dtMRJESetupMain As New DataTable
    Public dtMRJESetupDetail As New DataTable

    Public dtMRJESetupGroupMain As New DataTable
    Public dtMRJESetupGroupDetail As New DataTable
    Public dtTrxRJESpecifyBalMain As New DataTable
    Public dtTrxRJESpecifyBalDetail As New DataTable
    Public dtTrxRJESpecifyBalGroup As New DataTable
    Public dtTrxRJESpecifyBalBatchMain As New DataTable
    Public dtTrxRJESpecifyBalBatchDetail As New DataTable
    Public dtTrxRJEBatchMain As New DataTable
    Public dtTrxRJEBatchDetail As New DataTable
    Public dtMSmallBalExclListMain As New DataTable
    Public dtMSmallBalExclListUser As New DataTable
    Public dtMSmallBalExclListDefault As New DataTable
    Public dtTrxSmallBalEliBatchMain As New DataTable
    Public dtTrxSmallBalEliBatchDetail As New DataTable
    ''' <summary>
    ''' Rows are indexed from zero, so the last row is Rows(Rows.Count - 1); when Count is 0 that
    ''' index is -1 and the access throws.
    ''' </summary>
    Public dtTrxSysTBBatchMain As New DataTable
    Public dtTrxSysTBBatchDetail As New DataTable
    Public dtTrxCFSimulationForexBatchMain As New DataTable
    Public dtTrxCFSimulationForexBatchDetail As New DataTable
    Public dtTrxOCIAssoJVBatchMain As New DataTable
    Public dtTrxOCIAssoJVBatchDetail As New DataTable
    Public dtMInterCoDivMain As New DataTable
    Public dtMInterCoDivExtra As New DataTable
    Public dtMInterCoDivJr As New DataTable
    Public dtMInterCoDivCFTrfEnt As New DataTable
    Public dtMInterCoDivCFTrfGrp As New DataTable
    Public dtMInterCoDivCFMovDivPay As New DataTable
    Public dtMInterCoDivCFMovDivRec As New DataTable
    ''' <summary>
    ''' Calling AcceptChanges after loading raw data turns every Added row into Unchanged, so later
    ''' GetChanges calls report only edits made after the load.
    ''' </summary>
    Public dtTrxTBRawDataConverterMain As New DataTable
    Public dtTrxTBRawDataConverterDetail As New DataTable
    Public dtTrxTBRawDataImportMain As New DataTable
    Public dtTrxTBRawDataImportTB As New DataTable
    Public dtTrxTBRawDataImportMissCOA As New DataTable
    Public dtTrxTBRawDataImportEquityTB As New DataTable
    Public dtTrxTBRawDataImportEquity As New DataTable
    ''' <summary>
    ''' Copy carries each row's RowState, so a copy of a mapping table with pending edits still
    ''' reports them through GetChanges.
    ''' </summary>
    Public dtTrxEditCOAMappingMain As New DataTable
    Public dtTrxEditCOAMappingTB As New DataTable
    Public dtTrxEditCOAMappingMapping As New DataTable
    Public dtTrxEditCOAMappingSysAmt As New DataTable
    Public dtTrxEditCOAMappingL4 As New DataTable
    Public dtTrxEditCOAMappingExtra As New DataTable
    Public dtTrxEditCOAMappingNoteL4 As New DataTable
    Public dtTrxEditCOAMappingNoteL3 As New DataTable
    Public dtTrxEditCOAMappingNoteL2 As New DataTable
    Public dtMSOPLInvtAdj As New DataTable
    Public dtMSOPLInvtAdjGrpMain As New DataTable
    Public dtMSOPLInvtAdjGrpDetail As New DataTable
    Public dtTrxSOPLInvtAdjMain As New DataTable
    Public dtTrxSOPLInvtAdjDetail As New DataTable
    Public dtTrxSOPLInvtAdjBatchMain As New DataTable
    Public dtTrxSOPLInvtAdjBatchDetail As New DataTable

    ''' <summary>
    ''' dtCOASumYearly is a separate object from dtCOASum, so totals written to one are not visible
    ''' through the other.
    ''' </summary>
    Public dtCOASumYearly As New DataTable
    Public dtCFReconWorkingMain As New DataTable
    Public dtCFReconWorkingMov As New DataTable
    Public dtCFReconWorkingCompute As New DataTable
    Public dtCFReconWorkingRpt As New DataTable
    Public dtCFReconWorkingExtra As New DataTable
    Public dtMEntityTBFormatProfile As New DataTable
    ''' <summary>
    ''' The fields are instance members, so two clsImport objects never share these tables; data
    ''' loaded into one instance reaches another only if it is passed along explicitly.
    ''' </summary>
    Public dtRptPackageFSBatchMain As New DataTable
    Public dtRptPackageFSBatchDetail As New DataTable
    Public dtRptPackageFSBatchFPPLOCIDisc As New DataTable
    Public dtRptPackageFSBatchSOCIE As New DataTable
    Public dtRptPackageFSBatchSOCF As New DataTable
    Public dtRptPackageFSBatchSegment As New DataTable
    Public dtRptPackageFSBatchJrList As New DataTable
    Public dtRptPackageFSBatchJrCOA As New DataTable
    Public dtRptPackageFSBatchNCI As New DataTable
    Public dtRptPackageFSBatchAsso As New DataTable
    Public dtRptPackageNTFSBatchMain As New DataTable
    Public dtRptPackageNTFSBatchDetail As New DataTable
    Public dtRptPackageGLTranxBatchMain As New DataTable
    Public dtRptPackageGLTranxBatchDetail As New DataTable
    Public dtTrxJrReversalBatchMain As New DataTable
    Public dtTrxJrReversalBatchDetail As New DataTable
    Public dtTrxJrReversalBatchExtra As New DataTable

    ''' <summary>
    ''' Like every field above, these two tables are never Nothing after construction, so callers
    ''' can use them without a null check unless other code assigns Nothing to the public field.
    ''' </summary>
    Public dtTrxJournalReversal As New DataTable
    Public dtTrxJournalReversalRegister As New DataTable

End Class
