' Builds, but never runs, the SQL Server CREATE TABLE statement for a "_Restore" copy of one named
' table and hands it back through the ByRef sSQL argument. A single Select Case on the table name
' picks a fixed column list for most tables. Trx_Interco_Main is the exception: its column list is
' assembled at run time from the columns of dtInterCo, so that table must be filled before the
' call. The Boolean result reports whether building finished without an exception. It does not
' report whether sType matched a case, because an unmatched name still returns True with sSQL left
' empty.
Imports Microsoft.Office.Interop

Partial Public Class clsImport
    Inherits clsData


    ''' <summary>
    ''' Purpose: Fills sSQL with the CREATE TABLE statement for the "_Restore" copy of the table
    ''' named by sType. The statement is only built here, not executed. The restore tables are
    ''' ordinary tables, not # temporary tables, so the CREATE fails if a table with that name
    ''' already exists. The caller must drop any earlier copy first. Fin_Code_Int,
    ''' Fin_Code_NvarChar, Fin_Description, Fin_MediumDescription, Fin_Value and Fin_Currency are
    ''' not built-in SQL Server types. They must exist as user-defined types in the target database,
    ''' or the CREATE fails.
    ''' </summary>
    Private Function gf_CreateCommonTblStr(ByRef sType As String, ByRef sSQL As String) As Boolean
        'Purpose    :   Create Common Table structure for comparision
        Try
            ' Cleared first so that an sType with no matching Case returns sSQL as a zero-length
            ' string. Without this, sSQL would still hold whatever the caller passed in, and that
            ' could be run by mistake.
            sSQL = ""
            ' Each table name is matched against the Case strings as written. A name that matches
            ' none falls through with sSQL left cleared.
            Select Case sType
                ' Every column is declared NULL so that backup rows with missing values can still
                ' be loaded for comparison. Fin_UpdateTimeStamp is a SQL Server timestamp column.
                ' The server sets its value on every insert and update, and it cannot be given an
                ' explicit value. So the restore copy never carries the backup's own timestamp
                ' values. A table may hold only one timestamp column, and each statement here has
                ' at most one.
                Case "M_Entity_Main"
                    ' ImmediateHolding, IntermediateHolding and UltimateHolding use
                    ' DECIMAL(22,12). That allows 10 digits before the point and 12 after, e.g.
                    ' 1234567890.123456789012. A value that needs 11 integer digits does not fit.
                    ' The trailing Fin_New_Entity_Main_Code column, like the other Fin_New_
                    ' columns in later cases, is created NULL. It stays NULL for every loaded row
                    ' until a later statement sets it.
                    sSQL = "CREATE TABLE M_Entity_Main_Restore(" & _
                        "Fin_Entity_Main_Code Fin_Code_Int NULL, " & _
                        "Group_Code Fin_Code_Int NULL, " & _
                        "SubGroup_Code Fin_Code_Int NULL, " & _
                        "EntityCode Fin_Code_Int NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "Short_Description Fin_Description NULL, " & _
                        "IsGroup BIT NULL, " & _
                        "Fin_CurrencyCode Fin_Code_Int NULL, " & _
                        "ParValue Fin_Value NULL, " & _
                        "CustomerLocation Fin_Code_Int NULL, " & _
                        "CustomerAssets Fin_Code_Int NULL, " & _
                        "BusinessSegment Fin_Code_Int NULL, " & _
                        "ImmediateHolding DECIMAL(22,12) NULL, " & _
                        "IntermediateHolding DECIMAL(22,12) NULL, " & _
                        "UltimateHolding decimal(22,12) NULL, " & _
                        "LoginId Fin_Code_Int NULL, " & _
                        "Fin_UpdateTimeStamp TimeStamp NULL, " & _
                        "ShowDetail BIT NULL, " & _
                        "WeightedPLCompute BIT NULL, " & _
                        "EntityFrontCode Fin_Code_NvarChar NULL, " & _
                        "DefaultSegmentJEAsso BIT NULL, " & _
                        "AssoSegmentSOFP Fin_Code_Int NULL, " & _
                        "AssoSegmentSOPL Fin_Code_Int NULL, " & _
                        "CompRegNo Fin_Description NULL, " & _
                        "ActualAcqDate DATETIME NULL, " & _
                        "Fin_New_Entity_Main_Code Fin_Code_Int NULL)"
                ' The period restore table has nine columns, ending in its own Fin_New_ column.
                ' Fin_Year_Code is also the first column of M_Year_Restore, so the two tables
                ' share that column name.
                Case "M_Period"
                    ' FiscalPeriod holds text as Fin_Code_NvarChar, while StartDate and EndDate
                    ' are plain datetime columns that can hold both a date and a time of day.
                    sSQL = "CREATE TABLE M_Period_Restore(" & _
                        "Fin_Period_Code Fin_Code_Int NULL, " & _
                        "Fin_Quater_Code Fin_Code_Int NULL, " & _
                        "Fin_Year_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "FiscalPeriod Fin_Code_NvarChar NULL, " & _
                        "StartDate datetime NULL, " & _
                        "EndDate datetime NULL, " & _
                        "Fin_UpdateTimeStamp TimeStamp NULL, " & _
                        "Fin_New_Period_Code Fin_Code_Int NULL)"
                ' Unlike the period table, this eight-column structure has no trailing Fin_New_
                ' column, so the restore copy holds only the values loaded from the backup.
                Case "M_COA_LevelTwo"
                    ' COA_LevelTwo_Code is declared Fin_Description rather than Fin_Code_NvarChar,
                    ' so its width follows the description type. Fin_COA_LevelOne_Code also
                    ' appears in Trx_COAMap_Restore.
                    sSQL = "CREATE TABLE M_COA_LevelTwo_Restore(" & _
                    "Fin_COA_LevelTwo_Code Fin_Code_Int NULL, " & _
                    "GroupCode Fin_Code_Int NULL, " & _
                    "COA_LevelTwo_Code Fin_Description NULL, " & _
                    "Description Fin_Description NULL, " & _
                    "Fin_COA_LevelOne_Code Fin_Code_Int NULL, " & _
                    "Fin_AccountTypeCode Fin_Code_Int NULL, " & _
                    "LoginId Fin_Code_Int NULL, " & _
                    "Fin_UpdateTimeStamp timestamp NULL)"
                ' The level-three structure has seven columns and, like level two, no Fin_New_
                ' column.
                Case "M_COA_LevelThree"
                    ' Fin_COA_LevelTwo_Code has the same name and type as the first column of
                    ' M_COA_LevelTwo_Restore, so rows of the two restore tables can be matched on
                    ' it.
                    sSQL = "CREATE TABLE M_COA_LevelThree_Restore(" & _
                    "Fin_COA_LevelThree_Code Fin_Code_Int NULL, " & _
                    "GroupCode Fin_Code_Int NULL, " & _
                    "COA_LevelThree_Code Fin_Description NULL, " & _
                    "Description Fin_Description NULL, " & _
                    "Fin_COA_LevelTwo_Code Fin_Code_Int NULL, " & _
                    "LoginId Fin_Code_Int NULL, " & _
                    "Fin_UpdateTimeStamp timestamp NULL)"

                ' The level-four table is the widest of the chart-of-accounts copies, with 13
                ' columns, and the only one of the three here that carries a Fin_New_ column.
                Case "M_COA_LevelFour"

                    ' Fin_COA_Code is also used by Trx_COAMap_Restore. Fin_SubCategoryCode matches
                    ' the first column of M_CashFlow_SubCategory_Restore. Fin_COA_LevelThree_Code
                    ' matches the first column of the level-three restore table.
                    sSQL = "CREATE TABLE M_COA_LevelFour_Restore(" & _
                        "Fin_COA_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "COA_Code Fin_Description NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "Fin_COA_LevelThree_Code Fin_Code_Int NULL, " & _
                        "Fin_SubCategoryCode Fin_Code_Int NULL, " & _
                        "Fin_CashFlowCode Fin_Code_Int NULL, " & _
                        "Schedule_Nine BIT NULL, " & _
                        "Fin_AccountTypeCode Fin_Code_Int NULL, " & _
                        "Remarks Fin_Description NULL, " & _
                        "LoginId Fin_Code_Int NULL, " & _
                        "Fin_UpdateTimeStamp TimeStamp NULL, " & _
                        "Fin_New_COA_Code Fin_Code_Int NULL)"
                ' The industries copy has seven columns: key, group, code text, description,
                ' login, timestamp and Fin_New_ code, in that order.
                Case "M_Industries"
                    ' IndustriesCode is text in Fin_Code_NvarChar, while Fin_IndustriesCode is the
                    ' integer Fin_Code_Int. The two are different columns despite the similar
                    ' names.
                    sSQL = "CREATE TABLE M_Industries_Restore(" & _
                        "Fin_IndustriesCode Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "IndustriesCode Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "LoginId Fin_Code_Int NULL, " & _
                        "Fin_UpdateTimeStamp TimeStamp NULL, " & _
                        "Fin_New_IndustriesCode Fin_Code_Int NULL)"
                ' This 14-column journal table uses GroupCode, SubGroupCode and EntityCode without
                ' underscores, unlike Group_Code and SubGroup_Code in M_Entity_Main_Restore. It
                ' has no Fin_New_ column. Its closing parenthesis is a separate literal after the
                ' timestamp column.
                Case "Trx_Journal_Main"
                    ' Remarks is NVARCHAR(500) here, as in the budget journal, journal template,
                    ' XBRL item and intercompany restore tables. Loaded remarks must fit in 500
                    ' characters.
                    sSQL = "CREATE TABLE Trx_Journal_Main_Restore(" & _
                        "Fin_JournalCode Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "SubGroupCode Fin_Code_Int NULL, " & _
                        "EntityCode Fin_Code_Int NULL, " & _
                        "JournalType Fin_Description NULL, " & _
                        "JournalNo Fin_Code_NvarChar NULL, " & _
                        "Remarks NVARCHAR(500) NULL, " & _
                        "JournalDate datetime NULL, " & _
                        "IncludeSegment BIT NULL, " & _
                        "AggregateEntityCode Fin_Code_Int NULL, " & _
                        "AggregateCode Fin_Description NULL, " & _
                        "AggregateGroupCode Fin_Code_Int NULL, " & _
                        "LoginId Fin_Code_Int NULL, " & _
                        "Fin_UpdateTimeStamp TimeStamp NULL" & _
                        ")"
                ' Fin_BudgetPlan_Code, the first of this table's eight columns, is also a column
                ' of the budget journal, journal template and data extract restore tables.
                Case "M_BudgetPlan"
                    ' BudgetType is stored as Fin_Code_NvarChar text. It is not a BIT, so it is
                    ' not limited to 0, 1 or NULL.
                    sSQL = "CREATE TABLE M_BudgetPlan_Restore(" & _
                        "Fin_BudgetPlan_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "LoginId Fin_Code_Int NULL, " & _
                        "BudgetType Fin_Code_NvarChar NULL, " & _
                        "Fin_UpdateTimeStamp TimeStamp NULL, " & _
                        "Fin_New_BudgetPlan_Code Fin_Code_Int NULL)"
                ' The mapping table's key is COAMap_Code, without the Fin_ prefix the other key
                ' columns carry. The table has nine columns and no Fin_New_ column.
                Case "Trx_COAMap"
                    ' AccSource is Fin_Description text, and Fin_COA_Code, Fin_AccountTypeCode and
                    ' Fin_COA_LevelOne_Code are integers. This lets a source account text sit
                    ' beside chart-of-accounts codes in one row.
                    sSQL = "CREATE TABLE Trx_COAMap_Restore(" & _
                        "COAMap_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "SubGroupCode Fin_Code_Int NULL, " & _
                        "EntityCode Fin_Code_Int NULL, " & _
                        "AccSource Fin_Description NULL, " & _
                        "Fin_COA_Code Fin_Code_Int NULL, " & _
                        "Fin_AccountTypeCode Fin_Code_Int NULL, " & _
                        "Fin_COA_LevelOne_Code Fin_Code_Int NULL, " & _
                        "Fin_UpdateTimeStamp TimeStamp NULL)"
                ' This 13-column trial-balance table places its timestamp in the middle, with
                ' AccSourceSaveDesc and Fin_Save_COA_Code after it, so column order here differs
                ' from the cases that end on the timestamp.
                Case "Trx_TBImport"
                    ' Debit and Credit are separate Fin_Value columns rather than one signed
                    ' amount. ImportType is BIT, so it holds only 0, 1 or NULL.
                    sSQL = "CREATE TABLE Trx_TBImport_Restore(" & _
                        "Fin_TBImport_Trx_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "SubGroupCode Fin_Code_Int NULL, " & _
                        "EntityCode Fin_Code_Int NULL, " & _
                        "Fin_Period_Code Fin_Code_Int NULL, " & _
                        "AccSource Fin_Description NULL, " & _
                        "Debit Fin_Value NULL, " & _
                        "Credit Fin_Value NULL, " & _
                        "ImportType BIT NULL, " & _
                        "Fin_JournalCode Fin_Code_Int NULL, " & _
                        "Fin_UpdateTimeStamp TimeStamp NULL, " & _
                        "AccSourceSaveDesc Fin_Description NULL, " & _
                        "Fin_Save_COA_Code Fin_Code_Int NULL)"
                ' This table has no Fin_UpdateTimeStamp column, so no server-generated value is
                ' added to its rows.
                Case "M_Notes_Journal_Setup_Main"
                    ' Six columns, with the note link held as Fin_Note. The later NotesV2 journal
                    ' restore table has the same layout but names that link Fin_Notes_Code.
                    sSQL = "CREATE TABLE M_Notes_Journal_Setup_Main_Restore(" & _
                        "Fin_NTFS_M_JournalCode Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "NTFS_M_JournalCode Fin_Code_NvarChar NULL, " & _
                        "NTFS_M_JournalDescription Fin_Description NULL, " & _
                        "Fin_Note Fin_Code_Int NULL, " & _
                        "LoginID Fin_Code_Int NULL)"
                ' The budget journal copy mirrors Trx_Journal_Main_Restore column for column,
                ' except that Fin_BudgetPlan_Code takes the place of IncludeSegment and
                ' MainJEJournalNo is added last, giving 15 columns against 14.
                Case "Trx_Budget_Journal_Main"
                    ' MainJEJournalNo comes after the timestamp column and closes the list with
                    ' its own ")" literal. A column added after it needs a ", " on that line.
                    sSQL = "CREATE TABLE Trx_Budget_Journal_Main_Restore(" & _
                        "Fin_BudgetJournalCode Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "SubGroupCode Fin_Code_Int NULL, " & _
                        "EntityCode Fin_Code_Int NULL, " & _
                        "JournalType Fin_Description NULL, " & _
                        "JournalNo Fin_Code_NvarChar NULL, " & _
                        "Remarks nvarchar(500) NULL, " & _
                        "JournalDate datetime NULL, " & _
                        "Fin_BudgetPlan_Code Fin_Code_Int NULL, " & _
                        "AggregateEntityCode Fin_Code_Int NULL, " & _
                        "AggregateCode Fin_Description NULL, " & _
                        "AggregateGroupCode Fin_Code_Int NULL, " & _
                        "LoginId Fin_Code_Int NULL, " & _
                        "Fin_UpdateTimeStamp timestamp NULL, " & _
                        "MainJEJournalNo Fin_Code_NvarChar NULL" & _
                        ")"
                ' This 16-column table has neither a LoginId nor a timestamp column. GroupCode is
                ' its fourth column, after Code and Description, rather than the second.
                Case "M_InvTranSetup_Main"
                    ' OpeningBal and DTAOpeningBal use DECIMAL(22,7): 15 digits before the point
                    ' and 7 after, e.g. 123456789012345.1234567. This is a different scale from
                    ' the Fin_Value columns next to them.
                    sSQL = "CREATE TABLE M_InvTranSetup_Main_Restore(" & _
                        "Fin_InvTranSetupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Fin_Period_Code Fin_Code_Int NULL, " & _
                        "SellingEntityCode Fin_Code_Int NULL, " & _
                        "BuyingEntityCode Fin_Code_Int NULL, " & _
                        "TransactionType Fin_Code_Int NULL, " & _
                        "OpeningBal DECIMAL(22,7) NULL, " & _
                        "DTAOpeningBal DECIMAL(22,7) NULL, " & _
                        "InvestingCo Fin_Code_Int NULL, " & _
                        "LatestChangeEachPeriodAmt Fin_Value NULL, " & _
                        "LatestChangeLastPeriodAmt Fin_Value NULL, " & _
                        "InfiniteUsefulLife BIT NULL, " & _
                        "IsAssociate BIT NULL, " & _
                        "Fin_New_InvTranSetupCode Fin_Code_Int NULL)"


                ' The cash-flow subcategory copy has eight columns and no Fin_New_ column.
                ' ShowOnCashFlow is BIT, so it stores only 0, 1 or NULL.
                Case "M_CashFlow_SubCategory"
                    ' Fin_MainCategoryCode is an integer column. Its counterpart,
                    ' Fin_SubCategoryCode, is the first column here and also appears in
                    ' M_COA_LevelFour_Restore.
                    sSQL = "CREATE TABLE M_CashFlow_SubCategory_Restore(" & _
                        "Fin_SubCategoryCode Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "SubCategoryCode Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "Fin_MainCategoryCode Fin_Code_Int NULL, " & _
                        "ShowOnCashFlow BIT NULL, " & _
                        "LoginId Fin_Code_Int NULL, " & _
                        "Fin_UpdateTimeStamp TimeStamp NULL)"

                ' Nine columns, with IntercoCFSetting placed after the timestamp column and
                ' closing the list.
                Case "M_CashFlow_TransactionHeader"
                    ' The column named Show is a BIT, as is ShowOnCashFlow in the subcategory copy
                    ' above.
                    sSQL = "CREATE TABLE M_CashFlow_TransactionHeader_Restore(" & _
                        "Fin_TransactionHeaderCode Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "TransactionHeaderCode Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "Show BIT NULL, " & _
                        "Fin_HeaderCode Fin_Code_Int NULL, " & _
                        "LoginId Fin_Code_Int NULL, " & _
                        "Fin_UpdateTimeStamp TimeStamp NULL, " & _
                        "IntercoCFSetting Fin_Code_Int NULL)"
                ' This 14-column stock table holds six integer account codes for sales, purchase,
                ' inventory, unrealised profit, deferred tax and tax expense. Two more,
                ' Fin_NCIBS_Code and Fin_NCIIS_Code, come after the timestamp.
                Case "M_AdvInterCo_Stock_Main"
                    ' LoginID is spelled with a capital D here and in several later cases, against
                    ' LoginId elsewhere. The statement writes each name exactly as given.
                    sSQL = "CREATE TABLE M_AdvInterCo_Stock_Main_Restore(" & _
                        "Fin_Adv_StockCode Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "Fin_Sales_Code Fin_Code_Int NULL, " & _
                        "Fin_Purchase_Code Fin_Code_Int NULL, " & _
                        "Fin_Inventory_Code Fin_Code_Int NULL, " & _
                        "Fin_UnrealProfCode Fin_Code_Int NULL, " & _
                        "Fin_DeferTaxCode Fin_Code_Int NULL, " & _
                        "Fin_TaxExpensesCode Fin_Code_Int NULL, " & _
                        "LoginID Fin_Code_Int NULL, " & _
                        "Fin_UpdateTimeStamp timestamp NULL, " & _
                        "Fin_NCIBS_Code Fin_Code_Int NULL, " & _
                        "Fin_NCIIS_Code Fin_Code_Int NULL)"
                ' The tax rate copy is among the smallest, with five columns: no LoginId, no
                ' timestamp, and a Fin_New_ column last.
                Case "M_TaxRate_Main"
                    ' Code and Description follow the same Fin_Code_NvarChar and Fin_Description
                    ' pattern used by most of the master tables here.
                    sSQL = "CREATE TABLE M_TaxRate_Main_Restore(" & _
                        "Fin_TaxRateCode Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "Fin_New_TaxRateCode Fin_Code_Int NULL)"
                ' The entity reference copy has 13 columns and repeats six column names and types
                ' from M_Entity_Main_Restore: Short_Description, CustomerLocation, CustomerAssets,
                ' BusinessSegment, Fin_CurrencyCode and WeightedPLCompute.
                Case "M_EntityReference"
                    ' Its timestamp sits seventh, so the five columns after it follow the
                    ' server-generated one in column order.
                    sSQL = "CREATE TABLE M_EntityReference_Restore(" & _
                        "Fin_EntityReference_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "Short_Description Fin_Description NULL, " & _
                        "LoginId Fin_Code_Int NULL, " & _
                        "Fin_UpdateTimeStamp timestamp NULL, " & _
                        "CustomerLocation Fin_Code_Int NULL, " & _
                        "CustomerAssets Fin_Code_Int NULL, " & _
                        "BusinessSegment Fin_Code_Int NULL, " & _
                        "Fin_CurrencyCode Fin_Code_Int NULL, " & _
                        "WeightedPLCompute BIT NULL, " & _
                        "Fin_New_EntityReference_Code Fin_Code_Int NULL)"
                ' Six columns and no Fin_New_ column, so this copy keeps only the loaded values
                ' plus the server-set timestamp.
                Case "M_BudgetReportingGroup_Main"
                    ' ReportingGroupCode is text in Fin_Code_NvarChar, separate from the integer
                    ' key Fin_BudgetReportingCode.
                    sSQL = "CREATE TABLE M_BudgetReportingGroup_Main_Restore(" & _
                        "Fin_BudgetReportingCode Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "ReportingGroupCode Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "LoginId Fin_Code_Int NULL, " & _
                        "Fin_UpdateTimeStamp TimeStamp NULL)"
                ' The template copy has 12 columns, with Journal_Template_Code placed before
                ' GroupCode. AggregateCode is Fin_Description while AggregateCode3 is
                ' Fin_Code_NvarChar, so the two aggregate columns can differ in width.
                Case "Trx_Budget_JournalTemplate_Main"
                    ' This table has no timestamp column. Every one of its columns takes the value
                    ' loaded into it, or NULL.
                    sSQL = "CREATE TABLE Trx_Budget_JournalTemplate_Main_Restore(" & _
                        "Fin_Budget_Journal_Template_Code Fin_Code_Int NULL, " & _
                        "Journal_Template_Code Fin_Code_NvarChar NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "SubGroupCode Fin_Code_Int NULL, " & _
                        "EntityCode Fin_Code_Int NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "TemplateType Fin_Description NULL, " & _
                        "AggregateCode Fin_Description NULL, " & _
                        "Remarks nvarchar(500) NULL, " & _
                        "LoginId Fin_Code_Int NULL, " & _
                        "AggregateCode3 Fin_Code_NvarChar NULL, " & _
                        "Fin_BudgetPlan_Code Fin_Code_Int NULL)"
                ' Seven columns, without LoginId, with a timestamp and a trailing Fin_New_ column.
                Case "Trx_OtherSubCategory"
                    ' Fin_OtherCategoryCode is the integer parent link stored beside the
                    ' subcategory's own code and description.
                    sSQL = "CREATE TABLE Trx_OtherSubCategory_Restore(" & _
                        "Fin_OtherSubCategoryCode Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "OtherSubCategoryCode Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "Fin_OtherCategoryCode Fin_Code_Int NULL, " & _
                        "Fin_UpdateTimeStamp timestamp NULL, " & _
                        "Fin_New_OtherSubCategoryCode Fin_Code_Int NULL)"
                ' This eight-column subcategory table has no timestamp column. IsDefault is BIT,
                ' so it stores 0, 1 or NULL.
                Case "M_SOCIE_SubCategory_Main"
                    ' Fin_SOCIE_MainCategoryCode is held as an integer, and the Fin_New_ column
                    ' closes the list.
                    sSQL = "CREATE TABLE M_SOCIE_SubCategory_Main_Restore(" & _
                        "Fin_SOCIE_SubCategoryCode Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "Fin_SOCIE_MainCategoryCode Fin_Code_Int NULL, " & _
                        "IsDefault bit NULL, " & _
                        "LoginID Fin_Code_Int NULL, " & _
                        "Fin_New_SOCIE_SubCategoryCode Fin_Code_Int NULL)"
                ' This eight-column table has the same shape as the SOCIE subcategory copy above,
                ' with RptBlankRow in place of IsDefault.
                Case "M_SOCIE_Tranx_Sub"
                    ' Fin_SOCIE_Tranx_Main_Code is the integer parent link, and it sits in the
                    ' same fifth position as the parent column of the subcategory table.
                    sSQL = "CREATE TABLE M_SOCIE_Tranx_Sub_Restore(" & _
                        "Fin_SOCIE_Tranx_Sub_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "Fin_SOCIE_Tranx_Main_Code Fin_Code_Int NULL, " & _
                        "RptBlankRow bit NULL, " & _
                        "LoginID Fin_Code_Int NULL, " & _
                        "Fin_New_SOCIE_Tranx_Sub_Code Fin_Code_Int NULL)"
                ' Eight columns, with no timestamp and no Fin_New_ column. Fin_Notes_Code is also
                ' a column of the NotesV2 journal and variance post restore tables.
                Case "M_NotesV2_Setup_Main"
                    ' Header, CommentOne and CommentTwo each hold up to 1000 characters.
                    sSQL = "CREATE TABLE M_NotesV2_Setup_Main_Restore(" & _
                        "Fin_Notes_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Notes_Main_Code Fin_Code_NvarChar NULL, " & _
                        "Notes_Main_Description Fin_Description NULL, " & _
                        "Header nvarchar(1000) NULL, " & _
                        "CommentOne nvarchar(1000) NULL, " & _
                        "CommentTwo nvarchar(1000) NULL, " & _
                        "LoginID Fin_Code_Int NULL)"
                ' The notes subcategory copy has ten columns, two of them BIT: IsAlternateText and
                ' HideRptColumn.
                Case "M_Notes_SubCategory"
                    ' AlternateText uses Fin_Description here, while the SubTranx table below
                    ' fixes it at NVARCHAR(200), so the two copies can accept different lengths.
                    sSQL = "CREATE TABLE M_Notes_SubCategory_Restore(" & _
                        "Fin_Notes_SubCategory_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "IsAlternateText bit NULL, " & _
                        "AlternateText Fin_Description NULL, " & _
                        "Fin_Notes_MainCategory_Code Fin_Code_Int NULL, " & _
                        "HideRptColumn bit NULL, " & _
                        "LoginID Fin_Code_Int NULL, " & _
                        "Fin_New_Notes_SubCategory_Code Fin_Code_Int NULL)"
                ' Eleven columns, three of them BIT: IsAlternateText, HideRptRow and
                ' HideRptRowDesc. The table ends with its own Fin_New_ column.
                Case "M_Notes_SubTranx"
                    ' Description and AlternateText are fixed at NVARCHAR(200) rather than
                    ' Fin_Description. Text loaded into them is limited to 200 characters.
                    sSQL = "CREATE TABLE M_Notes_SubTranx_Restore(" & _
                        "Fin_Notes_SubTranx_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description NVARCHAR(200) NULL, " & _
                        "IsAlternateText bit NULL, " & _
                        "AlternateText NVARCHAR(200) NULL, " & _
                        "Fin_Notes_MainTranx_Code Fin_Code_Int NULL, " & _
                        "HideRptRow bit NULL, " & _
                        "HideRptRowDesc bit NULL, " & _
                        "LoginID Fin_Code_Int NULL, " & _
                        "Fin_New_Notes_SubTranx_Code Fin_Code_Int NULL)"
                ' Six columns, laid out like M_Notes_Journal_Setup_Main_Restore apart from the key
                ' name and the Fin_Notes_Code link.
                Case "M_NotesV2_Journal_Setup_Main"
                    ' NTFS_M_JournalCode and NTFS_M_JournalDescription keep the same names and
                    ' types as in the older notes journal setup table.
                    sSQL = "CREATE TABLE M_NotesV2_Journal_Setup_Main_Restore(" & _
                        "Fin_Notes_MJournalCode Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "NTFS_M_JournalCode Fin_Code_NvarChar NULL, " & _
                        "NTFS_M_JournalDescription Fin_Description NULL, " & _
                        "Fin_Notes_Code Fin_Code_Int NULL, " & _
                        "LoginID Fin_Code_Int NULL)"
                ' The variance post copy has eight columns, no timestamp, and two trailing BIT
                ' flags: FormulaCellWithZero and TargetSameCat.
                Case "M_NotesV2_VariancePost_Main"
                    ' NTAVarianceCode is text in Fin_Code_NvarChar, and NTAVarianceDesc uses
                    ' Fin_Description.
                    sSQL = "CREATE TABLE M_NotesV2_VariancePost_Main_Restore(" & _
                        "Fin_Notes_MVarianceCode Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "NTAVarianceCode Fin_Code_NvarChar NULL, " & _
                        "NTAVarianceDesc Fin_Description NULL, " & _
                        "Fin_Notes_Code Fin_Code_Int NULL, " & _
                        "LoginID Fin_Code_Int NULL, " & _
                        "FormulaCellWithZero BIT NULL, " & _
                        "TargetSameCat BIT NULL)"
                ' Six columns: key, group, code, description, login and a Fin_New_ column, with no
                ' timestamp.
                Case "M_Notes_Conversion"
                    ' The column set matches the compare version table further down, except that
                    ' this one has LoginID.
                    sSQL = "CREATE TABLE M_Notes_Conversion_Restore(" & _
                        "Fin_Notes_Conversion_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "LoginID Fin_Code_Int NULL, " & _
                        "Fin_New_Notes_Conversion_Code Fin_Code_Int NULL)"
                ' Eight columns. Fin_XBRL_Set_Code here is the same name the section and main
                ' category restore tables use for their set link.
                Case "M_XBRL_Set"
                    ' MethodBS and MethodPL are stored as integer codes in Fin_Code_Int, not as
                    ' text.
                    sSQL = "CREATE TABLE M_XBRL_Set_Restore(" & _
                        "Fin_XBRL_Set_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "Fin_CurrencyCode Fin_Code_Int NULL, " & _
                        "MethodBS Fin_Code_Int NULL, " & _
                        "MethodPL Fin_Code_Int NULL, " & _
                        "Fin_New_XBRL_Set_Code Fin_Code_Int NULL)"
                ' Five columns, with no timestamp, no LoginID and no Fin_New_ column.
                ' Fin_XBRL_Set_Code ties a section to a row of M_XBRL_Set_Restore by name and
                ' type.
                Case "M_XBRL_SectionMain"
                    ' Description, here and in the XBRL item and subcategory tables, uses
                    ' Fin_MediumDescription rather than Fin_Description. Its width comes from that
                    ' type.
                    sSQL = "CREATE TABLE M_XBRL_SectionMain_Restore(" & _
                        "Fin_XBRL_Section_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_MediumDescription NULL, " & _
                        "Fin_XBRL_Set_Code Fin_Code_Int NULL)"
                ' Five columns like the section table, but Description here is Fin_Description
                ' rather than Fin_MediumDescription.
                Case "M_XBRL_MainCat_Main"
                    ' Fin_XBRL_Set_Code is the last column, in the same position as in the section
                    ' copy.
                    sSQL = "CREATE TABLE M_XBRL_MainCat_Main_Restore(" & _
                        "Fin_XBRL_MainCat_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "Fin_XBRL_Set_Code Fin_Code_Int NULL)"
                ' The item copy has ten columns and no timestamp or Fin_New_ column.
                ' Fin_XBRL_Section_Code matches the first column of M_XBRL_SectionMain_Restore.
                Case "M_XBRL_Item"
                    ' ElementID and ElementLabel use Fin_MediumDescription, the same type as
                    ' Description. AmountType and ValueType are integer codes.
                    sSQL = "CREATE TABLE M_XBRL_Item_Restore(" & _
                        "Fin_XBRL_Item_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_MediumDescription NULL, " & _
                        "Fin_XBRL_Section_Code Fin_Code_Int NULL, " & _
                        "ElementID Fin_MediumDescription NULL, " & _
                        "ElementLabel Fin_MediumDescription NULL, " & _
                        "Remarks nvarchar(500) NULL, " & _
                        "AmountType Fin_Code_Int NULL, " & _
                        "ValueType Fin_Code_Int NULL)"
                ' Eight columns. Fin_XBRL_MainCat_Code matches the first column of
                ' M_XBRL_MainCat_Main_Restore.
                Case "M_XBRL_SubCat"
                    ' IsTotal is BIT and closes the list, and there is no timestamp column.
                    sSQL = "CREATE TABLE M_XBRL_SubCat_Restore(" & _
                        "Fin_XBRL_SubCat_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_MediumDescription NULL, " & _
                        "Fin_XBRL_MainCat_Code Fin_Code_Int NULL, " & _
                        "ElementID Fin_MediumDescription NULL, " & _
                        "ElementLabel Fin_MediumDescription NULL, " & _
                        "IsTotal bit NULL)"
                ' This 12-column table repeats SellingEntityCode, BuyingEntityCode, InvestingCo
                ' and IsAssociate from M_InvTranSetup_Main_Restore, but has no amount columns.
                Case "M_InvTELNODORSetup_Main"
                    ' Fin_LinkInvTELNODORSetupCode has the same integer type as the table's own
                    ' key, so it can hold a code of another row in the same table.
                    sSQL = "CREATE TABLE M_InvTELNODORSetup_Main_Restore(" & _
                        "Fin_InvTELNODORSetupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Fin_Period_Code Fin_Code_Int NULL, " & _
                        "SellingEntityCode Fin_Code_Int NULL, " & _
                        "BuyingEntityCode Fin_Code_Int NULL, " & _
                        "InvestingCo Fin_Code_Int NULL, " & _
                        "Fin_LinkInvTELNODORSetupCode Fin_Code_Int NULL, " & _
                        "IsAssociate BIT NULL, " & _
                        "CompletedProj BIT NULL, " & _
                        "Fin_New_InvTELNODORSetupCode Fin_Code_Int NULL)"
                ' Nine columns. YearLock is BIT, and Fin_Year_Code matches the column of the same
                ' name in M_Period_Restore.
                Case "M_Year"
                    ' The runs of spaces inside these literals reach the SQL only as whitespace
                    ' between column definitions. They do not change the table, and a comma still
                    ' separates each column.
                    sSQL = "CREATE TABLE M_Year_Restore(" & _
                            "Fin_Year_Code Fin_Code_Int NULL, " & _
                            "GroupCode Fin_Code_Int NULL," & _
                            "                             FiscalYear Fin_Code_NvarChar NULL, " & _
                            "StartDate datetime NULL," & _
                            "                             EndDate datetime NULL, " & _
                            "YearLock BIT NULL, " & _
                            "LoginId Fin_Code_Int NULL," & _
                            "                             Fin_UpdateTimeStamp TimeStamp NULL, " & _
                            "Fin_New_Year_Code Fin_Code_Int NULL)"
                ' InvestmentCostRate is the only column in this method declared as Fin_Currency.
                ' The other amounts here use Fin_Value.
                Case "Trx_Investing_Company"
                    ' The investing company copy has 12 columns and no GroupCode.
                    ' Fin_Entity_Main_Code matches the first column of M_Entity_Main_Restore, and
                    ' ActualTrxDate follows the timestamp.
                    sSQL = "CREATE TABLE Trx_Investing_Company_Restore(" & _
                        "InvestingCompanyCode Fin_Code_Int NULL, " & _
                        "Fin_Entity_Main_Code Fin_Code_Int NULL, " & _
                        "Investing_Company Fin_Code_Int NULL, " & _
                        "NoOfSharePurchased Fin_Value NULL, " & _
                        "TotalShareIssued Fin_Value NULL, " & _
                        "TrxDate DATETIME NULL, " & _
                        "EntityAssociateCost Fin_Value NULL, " & _
                        "InvestmentCostRate Fin_Currency NULL, " & _
                        "ForexInvestmentCost Fin_Value NULL, " & _
                        "LoginId Fin_Code_Int NULL, " & _
                        "Fin_UpdateTimeStamp TIMESTAMP NULL, " & _
                        "ActualTrxDate DATETIME NULL)"
                ' The smallest fixed layout besides the tax rate table: five columns, with no
                ' LoginId and no timestamp.
                Case "M_Compare_Version"
                    ' Its columns and types match those of M_TaxRate_Main_Restore, apart from the
                    ' key and Fin_New_ column names.
                    sSQL = "CREATE TABLE M_Compare_Version_Restore(" & _
                        "Fin_CompareVer_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "Fin_New_CompareVer_Code Fin_Code_Int NULL)"
                ' This is the widest fixed structure here, with 21 columns. Five of them are BIT:
                ' CurrentYrDataOnly, LatestYrQtrPeriodLeft, InterCoExcludeGrpJr, JrChangePLDivtoRE
                ' and JrExcludeAutoReversal.
                Case "M_DataExtractExport_TemptSetup_Consol"
                    ' Fin_BudgetPlan_Code links to the budget plan copy by name. BudgetJrActual1
                    ' and BudgetJrActual2 are integer codes, and there is no timestamp column.
                    sSQL = "CREATE TABLE M_DataExtractExport_TemptSetup_Consol_Restore(" & _
                        "Fin_DataExtractExport_Tempt_Code Fin_Code_Int NULL, " & _
                        "GroupCode Fin_Code_Int NULL, " & _
                        "Code Fin_Code_NvarChar NULL, " & _
                        "Description Fin_Description NULL, " & _
                        "DataSource Fin_Code_Int NULL, " & _
                        "DataFormat Fin_Code_Int NULL, " & _
                        "PrimaryRptGrpEntity Fin_Code_Int NULL, " & _
                        "SecondaryRptGrpEntity Fin_Code_Int NULL, " & _
                        "NumberOfYrQtrPeriod Fin_Code_Int NULL, " & _
                        "CurrentYrDataOnly bit NULL, " & _
                        "LatestYrQtrPeriodLeft bit NULL, " & _
                        "SegmentType Fin_Code_Int NULL, " & _
                        "SegmentListing Fin_Code_Int NULL, " & _
                        "Segment Fin_Code_Int NULL, " & _
                        "Fin_BudgetPlan_Code Fin_Code_Int NULL, " & _
                        "BudgetJrActual1 Fin_Code_Int NULL, " & _
                        "BudgetJrActual2 Fin_Code_Int NULL, " & _
                        "InterCoExcludeGrpJr BIT NULL, " & _
                        "JrChangePLDivtoRE BIT NULL, " & _
                        "JrExcludeAutoReversal BIT NULL, " & _
                        "Fin_New_DataExtractExport_Tempt_Code Fin_Code_Int NULL)"
                ' Because the structure follows dtInterCo, two calls with differently shaped
                ' dtInterCo tables produce two different CREATE statements for the same table
                ' name.
                Case "Trx_Interco_Main"
                    ' Unlike the other cases, this structure is built at run time from the columns
                    ' of dtInterCo. dtInterCo must therefore already hold the intercompany columns
                    ' when this method runs.
                    sSQL = "CREATE TABLE Trx_Interco_Main_Restore("
                    ' Reads dtInterCo only for column names. The rows it holds play no part in the
                    ' statement.
                    With dtInterCo
                        ' Columns are written in dtInterCo's column order, so the restore table
                        ' keeps the same column order as the loaded data table.
                        For i As Integer = 0 To .Columns.Count - 1
                            ' The name is written into the SQL unquoted, exactly as dtInterCo
                            ' reports it, so the restore column takes that spelling.
                            sSQL = sSQL & .Columns(i).ColumnName
                            ' Every branch appends both the SQL type and the ", " separator. So
                            ' each column of dtInterCo must match one of these lists exactly as
                            ' spelled here, including "Groupcode" and "reclassType". A name found
                            ' in no list gets neither a type nor a separator, and the next column
                            ' name is joined straight onto it.
                            If .Columns(i).ColumnName = "Fin_Interco_Code" Or _
                                .Columns(i).ColumnName = "Groupcode" Or _
                                .Columns(i).ColumnName = "Fin_SubGroupCode" Or _
                                .Columns(i).ColumnName = "Fin_EntityCode" Or _
                                .Columns(i).ColumnName = "AggregateEntityCode" Or _
                                .Columns(i).ColumnName = "AggregateGroupCode" Or _
                                .Columns(i).ColumnName = "reclassType" Or _
                                .Columns(i).ColumnName = "AllocateOfSegment" Or _
                                .Columns(i).ColumnName = "AllocateSegmentVariance" Then

                                ' Nine names map to Fin_Code_Int: the intercompany key, the group,
                                ' subgroup and entity codes, the two aggregate codes, reclassType
                                ' and the two segment allocation columns.
                                sSQL = sSQL & " Fin_Code_Int NULL, "
                            ' BIT columns store 0, 1 or NULL. SQL Server stores any nonzero number
                            ' inserted into them as 1.
                            ElseIf .Columns(i).ColumnName = "CheckReminder" Or _
                                .Columns(i).ColumnName = "CheckSegment" Or _
                                .Columns(i).ColumnName = "CheckAutoReversal" Or _
                                .Columns(i).ColumnName = "RevenueEntitySegment" Then

                                ' Four names map to BIT: CheckReminder, CheckSegment,
                                ' CheckAutoReversal and RevenueEntitySegment.
                                sSQL = sSQL & " BIT NULL, "

                            ' Only the description and AggregateCode map to Fin_Description, the
                            ' same type AggregateCode has in the journal restore tables.
                            ElseIf .Columns(i).ColumnName = "Fin_Interco_Description" Or _
                                .Columns(i).ColumnName = "AggregateCode" Then

                                ' Each type string starts with a space, so the name appended on
                                ' the line above and its type stay separated.
                                sSQL = sSQL & " Fin_Description NULL, "
                            ' Percentage is the only intercompany column given an explicit DECIMAL
                            ' precision.
                            ElseIf .Columns(i).ColumnName = "Percentage" Then

                                ' Same DECIMAL(22,12) precision as the holding columns of
                                ' M_Entity_Main_Restore: 10 integer digits and 12 decimal places.
                                sSQL = sSQL & " Decimal(22,12) NULL, "
                            ' Tracehold maps to Fin_Value, the same type used for the amount
                            ' columns of the fixed tables.
                            ElseIf .Columns(i).ColumnName = "Tracehold" Then

                                ' The trailing ", " is added here as in every other branch, ready
                                ' for the next column or for removal after the loop.
                                sSQL = sSQL & " Fin_Value NULL, "
                            ' A dtInterCo that holds Fin_UpdateTimeStamp gives the restore table a
                            ' server-set timestamp. One without it gives a table with no
                            ' timestamp.
                            ElseIf .Columns(i).ColumnName = "Fin_UpdateTimeStamp" Then

                                ' Only Fin_UpdateTimeStamp maps to TimeStamp. A second timestamp
                                ' column would make the CREATE fail, because a table allows only
                                ' one.
                                sSQL = sSQL & " TimeStamp NULL, "
                            ' Remarks is matched with this capitalisation. A differently spelled
                            ' remarks column falls through every branch.
                            ElseIf .Columns(i).ColumnName = "Remarks" Then

                                ' Same NVARCHAR(500) width as the Remarks columns of the other
                                ' journal restore tables, so remarks from either source fit the
                                ' same limit.
                                sSQL = sSQL & " NVARCHAR(500) NULL, "

                            End If
                        Next
                        ' Removes the ", " left after the last column and closes the column list.
                        ' For example, if dtInterCo holds only Fin_Interco_Code and Percentage,
                        ' the result is "CREATE TABLE Trx_Interco_Main_Restore(Fin_Interco_Code
                        ' Fin_Code_Int NULL, Percentage Decimal(22,12) NULL)". This relies on at
                        ' least one column having been mapped. With none, the two characters
                        ' removed would come from the "CREATE TABLE ...(" header itself.
                        sSQL = sSQL.Remove(sSQL.Length - 2, 2) & ")"

                    End With
            End Select
            ' True is set after any Select outcome, including an unmatched sType with sSQL empty.
            ' Only an exception reaching the Catch leaves the Boolean default, False, with sSQL
            ' holding whatever had been built so far.
            gf_CreateCommonTblStr = True
        Catch ex As Exception

        End Try
    End Function


End Class
