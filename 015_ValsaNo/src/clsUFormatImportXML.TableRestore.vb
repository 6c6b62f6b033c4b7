' Restores chart-of-accounts data from an imported DataSet by staging its tables in SQL Server,
' running a stored procedure over them, and appending the procedure's five result sets back into
' the same DataSet. The order of calls matters. First the input is validated and the import status
' is set to 1. Leftover staging tables are dropped, then each of 18 `_Restore` tables is created
' and bulk copied. The procedure runs, the staging tables are dropped again and the status is
' reset to 0. Only then are the results mapped into the Trx_EffectiveCOA tables. The code shares
' state through the class's pclsImport, clsConnection, blnGotEffectiveCOA and blnCompressXML, and
' the file also declares two subclasses that add no members.
Option Explicit On

Imports System.Data.SqlClient
Imports FMergeBusiness

Partial Public Class clsUFormatImportXML

    ''' <summary>
    ''' Returns True only when every step succeeds, and on success appends rows to the five
    ''' Trx_EffectiveCOA tables inside lDataset. It returns False if validation fails, any bulk copy
    ''' fails, the procedure returns other than five tables, or an exception is raised. Every False
    ''' path after the status is set to 1 also drops the staging tables and resets the status to 0.
    ''' </summary>
    Private Function gf_EffectiveCOA_FirstData(ByRef lDataset As DataSet) As Boolean

        Dim objData As New DataSet
        ' The query reports only the staging tables that currently exist in the database. Each
        ' cleanup point reuses it, so it can run at any stage and drops only what is actually
        ' there. The long runs of spaces inside the IN list are plain whitespace to SQL Server.
        Dim lsSQLCheck As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_GroupProfile_Restore', 'M_GroupProfile_Extra_Restore', 'M_Entity_Main_Restore',                'Trx_Entity_History_Restore', 'M_Entity_TotalShareIssued_Restore',                'M_Entity_Details_Industries_Restore', 'M_Entity_Details_Country_Location_Restore',                'M_Entity_Details_Country_Assets_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore',                'M_Segmentation_Restore', 'M_AccountType_Restore', 'M_Industries_Restore',                'Trx_COAImport_TB_Restore', 'Trx_COAMap_Restore', 'Trx_COAMap_Details_Industries_Restore',                'Trx_COAMap_Details_Country_Location_Restore', 'Trx_COAMap_Details_Country_Assets_Restore')"
        Dim lsSQL As String

        Try
            ' The result is set to True first, and every exit path that fails overwrites it with
            ' False before leaving.
            gf_EffectiveCOA_FirstData = True

            Dim M_GroupProfile As DataTable
            Dim M_GroupProfile_Extra As DataTable
            Dim M_Entity_Main As DataTable
            Dim Trx_Entity_History As DataTable
            Dim M_Entity_TotalShareIssued As DataTable
            Dim M_Entity_Details_Industries As DataTable
            Dim M_Entity_Details_Country_Location As DataTable
            Dim M_Entity_Details_Country_Assets As DataTable
            Dim M_Period As DataTable
            Dim M_COA_LevelFour As DataTable
            Dim M_Segmentation As DataTable
            Dim M_AccountType As DataTable
            Dim M_Industries As DataTable
            Dim Trx_COAImport_TB As DataTable
            Dim Trx_COAMap As DataTable
            Dim Trx_COAMap_Details_Industries As DataTable
            Dim Trx_COAMap_Details_Country_Location As DataTable
            Dim Trx_COAMap_Details_Country_Assets As DataTable
            Dim Trx_EffectiveCOA_Main As DataTable
            Dim Trx_EffectiveCOA_Map As DataTable
            Dim Trx_EffectiveCOA_Map_Industries As DataTable
            Dim Trx_EffectiveCOA_Map_Country_Location As DataTable
            Dim Trx_EffectiveCOA_Map_Country_Assets As DataTable

            Dim objDT_Temp As DataTable

            ' Each variable starts as an empty table with no columns. If the input DataSet has no
            ' tables, they stay that way, and the later row copy into Trx_EffectiveCOA_Main fails
            ' on its first column name and falls into the Catch block.
            M_GroupProfile = New DataTable
            M_GroupProfile_Extra = New DataTable
            M_Entity_Main = New DataTable
            Trx_Entity_History = New DataTable
            M_Entity_TotalShareIssued = New DataTable
            M_Entity_Details_Industries = New DataTable
            M_Entity_Details_Country_Location = New DataTable
            M_Entity_Details_Country_Assets = New DataTable
            M_Period = New DataTable
            M_COA_LevelFour = New DataTable
            M_Segmentation = New DataTable
            M_AccountType = New DataTable
            M_Industries = New DataTable
            Trx_COAImport_TB = New DataTable
            Trx_COAMap = New DataTable
            Trx_COAMap_Details_Industries = New DataTable
            Trx_COAMap_Details_Country_Location = New DataTable
            Trx_COAMap_Details_Country_Assets = New DataTable
            Trx_EffectiveCOA_Main = New DataTable
            Trx_EffectiveCOA_Map = New DataTable
            Trx_EffectiveCOA_Map_Industries = New DataTable
            Trx_EffectiveCOA_Map_Country_Location = New DataTable
            Trx_EffectiveCOA_Map_Country_Assets = New DataTable


            With lDataset

                ' Tables are looked up only when the input holds at least one table, which avoids
                ' lookups on an empty collection.
                If .Tables.Count > 0 Then

                    ' Lookup is by name, so the order of tables in the input does not matter. For
                    ' example, if M_GroupProfile is the third table, IndexOf returns 2. A missing
                    ' name gives -1, which the indexer rejects with an exception, and that
                    ' exception is handled by the Catch block.
                    M_GroupProfile = lDataset.Tables(lDataset.Tables.IndexOf("M_GroupProfile"))
                    M_GroupProfile_Extra = lDataset.Tables(lDataset.Tables.IndexOf("M_GroupProfile_Extra"))
                    M_Entity_Main = lDataset.Tables(lDataset.Tables.IndexOf("M_Entity_Main"))
                    Trx_Entity_History = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Entity_History"))
                    M_Entity_TotalShareIssued = lDataset.Tables(lDataset.Tables.IndexOf("M_Entity_TotalShareIssued"))
                    M_Entity_Details_Industries = lDataset.Tables(lDataset.Tables.IndexOf("M_Entity_Details_Industries"))
                    M_Entity_Details_Country_Location = lDataset.Tables(lDataset.Tables.IndexOf("M_Entity_Details_Country_Location"))
                    M_Entity_Details_Country_Assets = lDataset.Tables(lDataset.Tables.IndexOf("M_Entity_Details_Country_Assets"))
                    M_Period = lDataset.Tables(lDataset.Tables.IndexOf("M_Period"))
                    M_COA_LevelFour = lDataset.Tables(lDataset.Tables.IndexOf("M_COA_LevelFour"))
                    M_Segmentation = lDataset.Tables(lDataset.Tables.IndexOf("M_Segmentation"))
                    M_AccountType = lDataset.Tables(lDataset.Tables.IndexOf("M_AccountType"))
                    M_Industries = lDataset.Tables(lDataset.Tables.IndexOf("M_Industries"))
                    Trx_COAImport_TB = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COAImport_TB"))
                    Trx_COAMap = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COAMap"))
                    Trx_COAMap_Details_Industries = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COAMap_Details_Industries"))
                    Trx_COAMap_Details_Country_Location = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COAMap_Details_Country_Location"))
                    Trx_COAMap_Details_Country_Assets = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COAMap_Details_Country_Assets"))

                    ' These five tables are not staged in the database. The variables refer to the
                    ' tables inside lDataset itself, so the rows added at the end of the method
                    ' land in the caller's DataSet.
                    Trx_EffectiveCOA_Main = lDataset.Tables(lDataset.Tables.IndexOf("Trx_EffectiveCOA_Main"))
                    Trx_EffectiveCOA_Map = lDataset.Tables(lDataset.Tables.IndexOf("Trx_EffectiveCOA_Map"))
                    Trx_EffectiveCOA_Map_Industries = lDataset.Tables(lDataset.Tables.IndexOf("Trx_EffectiveCOA_Map_Industries"))
                    Trx_EffectiveCOA_Map_Country_Location = lDataset.Tables(lDataset.Tables.IndexOf("Trx_EffectiveCOA_Map_Country_Location"))
                    Trx_EffectiveCOA_Map_Country_Assets = lDataset.Tables(lDataset.Tables.IndexOf("Trx_EffectiveCOA_Map_Country_Assets"))

                End If

            End With

            ' Validation happens before any database change or status change. A failure here
            ' therefore shows the InvalidRestore message and leaves with nothing to clean up.
            If pclsImport.gf_Validate = False Then

                gclsError.gf_ErrorHandler("InvalidRestore", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, False)
                gf_EffectiveCOA_FirstData = False
                Exit Function

            End If
            ' Status 1 marks the restore as in progress. Every exit after this point resets it to
            ' 0, either directly, through ls_DropRestoreTables, or in the Catch block.
            pclsImport.gf_ChangeStatus(1)

            '**
            '* Use this to remove original data and start fresh
            '**
            lsSQL = lsSQLCheck
            ' Dropping staging tables left by an earlier interrupted run must come first, because
            ' CREATE TABLE fails if a table of the same name already exists.
            objData = clsConnection.gf_ExecuteDataset(lsSQL)
            pclsImport.gf_DropData(objData)

            ' The same pattern repeats for all 18 staging tables: create a table whose columns are
            ' all nullable, then bulk copy the matching input table into it. The column types such
            ' as Fin_Code_Int, Fin_Description and Fin_Value are user-defined types, so they must
            ' already exist in the target database or the CREATE fails.
            lsSQL = "CREATE TABLE M_GroupProfile_Restore(GroupCode Fin_Code_Int NULL, CurrentYear Fin_Code_NvarChar NULL, GroupName Fin_Description NULL, AccInCharge Fin_Description NULL, AccExecutive Fin_Description NULL, FinControler Fin_Description NULL, IndustrySegment bit NULL, CountryLocationSegment bit NULL, CountryCustomerSegment bit NULL, CurrentPL Fin_Code_Int NULL, RetainEarning Fin_Code_Int NULL, MiscAcc Fin_Code_Int NULL, ExDifference Fin_Code_Int NULL, CurrentPLPreAcq Fin_Code_Int NULL, Address1 Fin_Description NULL, Address2 Fin_Description NULL, Address3 Fin_Description NULL, TelephoneNo Fin_Code_NvarChar NULL, FaxNo Fin_Code_NvarChar NULL, LoginId Fin_Code_Int NULL, CashFlow_Year bit NULL, CashFlow_Quater bit NULL, CashFlow_Period bit NULL, DisposalRealised Fin_Code_Int NULL, Fin_CurrencyCode Fin_Code_Int NULL, AssociateDebit Fin_Code_Int NULL, AssociateCredit Fin_Code_Int NULL, TaxOfAssociates Fin_Code_Int NULL, Trans_Year bit NULL, Trans_Quarter bit NULL, Trans_Period bit NULL, MiscAcc_Open Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL, PostEquityMovement bit NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            ' If the bulk copy fails, every staging table created so far, including this one, is
            ' dropped, the status goes back to 0, and the method returns False.
            If pclsImport.gf_BulkCopy("M_GroupProfile_Restore", M_GroupProfile) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE M_GroupProfile_Extra_Restore(GroupCode Fin_Code_Int NULL, DisSegIndustry Fin_Code_Int NULL, UnallocatedIndustry Fin_Code_Int NULL, UnclassifiedIndustry Fin_Code_Int NULL, AdjustmentIndustry Fin_Code_Int NULL, DisSegCountry Fin_Code_Int NULL, UnallocatedCountry Fin_Code_Int NULL, UnclassifiedCountry Fin_Code_Int NULL, AdjustmentCountry Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("M_GroupProfile_Extra_Restore", M_GroupProfile_Extra) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            ' ImmediateHolding, IntermediateHolding and UltimateHolding are fixed at
            ' DECIMAL(22,12), so up to ten whole digits and twelve decimal places survive the bulk
            ' copy.
            lsSQL = "CREATE TABLE M_Entity_Main_Restore(Fin_Entity_Main_Code Fin_Code_Int NULL, Group_Code Fin_Code_Int NULL, SubGroup_Code Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, Description Fin_Description NULL, Short_Description Fin_Description NULL, IsGroup BIT NULL, Fin_CurrencyCode Fin_Code_Int NULL, ParValue Fin_Value NULL, CustomerLocation Fin_Code_Int NULL, CustomerAssets Fin_Code_Int NULL, BusinessSegment Fin_Code_Int NULL, ImmediateHolding DECIMAL(22,12) NULL, IntermediateHolding DECIMAL(22,12) NULL, UltimateHolding decimal(22,12) NULL, LoginId Fin_Code_Int NULL, Fin_UpdateTimeStamp TimeStamp NULL, ShowDetail BIT NULL, WeightedPLCompute BIT NULL, EntityFrontCode Fin_Code_NvarChar NULL, DefaultSegmentJEAsso BIT NULL, AssoSegmentSOFP Fin_Code_Int NULL, AssoSegmentSOPL Fin_Code_Int NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("M_Entity_Main_Restore", M_Entity_Main) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE Trx_Entity_History_Restore(EntityHistoryCode Fin_Code_Int NULL, Fin_Entity_Main_Code Fin_Code_Int NULL, EntityTypeCode Fin_Code_Int NULL, Imediate_Holding_Company_Code Fin_Code_Int NULL, NoOfSharePurchased Fin_Value NULL, TrxDate datetime NULL, EndDate datetime NULL, LoginId Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("Trx_Entity_History_Restore", Trx_Entity_History) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE M_Entity_TotalShareIssued_Restore(EntityTotalShared Fin_Code_Int NULL, Fin_Entity_Main_Code Fin_Code_Int NULL, TotalShareIssued Fin_Value NULL, TrxDate datetime NULL, LoginId Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("M_Entity_TotalShareIssued_Restore", M_Entity_TotalShareIssued) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE M_Entity_Details_Industries_Restore(Fin_Entity_Main_Code Fin_Code_Int NULL, Fin_IndustriesCode Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("M_Entity_Details_Industries_Restore", M_Entity_Details_Industries) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE M_Entity_Details_Country_Location_Restore(Fin_Entity_Main_Code Fin_Code_Int NULL, Fin_CountryCode Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("M_Entity_Details_Country_Location_Restore", M_Entity_Details_Country_Location) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE M_Entity_Details_Country_Assets_Restore(Fin_Entity_Main_Code Fin_Code_Int NULL, Fin_CountryCode Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("M_Entity_Details_Country_Assets_Restore", M_Entity_Details_Country_Assets) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            ' The period rows carry StartDate and EndDate as datetime, so the input column values
            ' must convert to datetime for the bulk copy to succeed.
            lsSQL = "CREATE TABLE M_Period_Restore(Fin_Period_Code Fin_Code_Int NULL, Fin_Quater_Code Fin_Code_Int NULL, Fin_Year_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, FiscalPeriod Fin_Code_NvarChar NULL, StartDate datetime NULL, EndDate datetime NULL, Fin_UpdateTimeStamp TimeStamp NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("M_Period_Restore", M_Period) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE M_COA_LevelFour_Restore(Fin_COA_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, COA_Code Fin_Description NULL, Description Fin_Description NULL, Fin_COA_LevelThree_Code Fin_Code_Int NULL, Fin_SubCategoryCode Fin_Code_Int NULL, Fin_CashFlowCode Fin_Code_Int NULL, Schedule_Nine BIT NULL, Fin_AccountTypeCode Fin_Code_Int NULL, Remarks Fin_Description NULL, LoginId Fin_Code_Int NULL, Fin_UpdateTimeStamp TimeStamp NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("M_COA_LevelFour_Restore", M_COA_LevelFour) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE M_Segmentation_Restore(Fin_SegmentationCode Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, Fin_AccountTypeCode Fin_Code_Int NULL, BusinessSegment bit NULL, CustomerLocation bit NULL, CustomerAssets bit NULL, Fin_UpdateTimeStamp timestamp NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("M_Segmentation_Restore", M_Segmentation) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE M_AccountType_Restore(Fin_AccountTypeCode Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, AccountTypeCode Fin_Code_NvarChar NULL, Description Fin_Description NULL, Fin_Type Fin_Code_NvarChar NULL, Primary_Segment Fin_Description NULL, Secondary_Segment Fin_Code_NvarChar NULL, Fin_UpdateTimeStamp timestamp NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("M_AccountType_Restore", M_AccountType) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE M_Industries_Restore(Fin_IndustriesCode Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, IndustriesCode Fin_Code_NvarChar NULL, Description Fin_Description NULL, LoginId Fin_Code_Int NULL, Fin_UpdateTimeStamp TimeStamp NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("M_Industries_Restore", M_Industries) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE Trx_COAImport_TB_Restore(Fin_Import_Trx_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, SubGroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, AccSource Fin_Description NULL, Description Fin_Description NULL, LoginId Fin_Code_Int NULL, Fin_UpdateTimeStamp timestamp NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("Trx_COAImport_TB_Restore", Trx_COAImport_TB) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            ' COAMap_Code is the column shared with the three Trx_COAMap_Details staging tables
            ' created next, which is how their detail rows relate to a map row.
            lsSQL = "CREATE TABLE Trx_COAMap_Restore(COAMap_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, SubGroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, AccSource Fin_Description NULL, Fin_COA_Code Fin_Code_Int NULL, Fin_AccountTypeCode Fin_Code_Int NULL, Fin_COA_LevelOne_Code Fin_Code_Int NULL, Fin_UpdateTimeStamp TimeStamp NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("Trx_COAMap_Restore", Trx_COAMap) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE Trx_COAMap_Details_Industries_Restore(COAMap_Code Fin_Code_Int NULL, Fin_IndustriesCode Fin_Code_Int NULL, Inactive bit NULL, Fin_UpdateTimeStamp timestamp NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("Trx_COAMap_Details_Industries_Restore", Trx_COAMap_Details_Industries) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE Trx_COAMap_Details_Country_Location_Restore(COAMap_Code Fin_Code_Int NULL, Fin_CountryCode Fin_Code_Int NULL, Inactive bit NULL, Fin_UpdateTimeStamp timestamp NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("Trx_COAMap_Details_Country_Location_Restore", Trx_COAMap_Details_Country_Location) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            lsSQL = "CREATE TABLE Trx_COAMap_Details_Country_Assets_Restore(COAMap_Code Fin_Code_Int NULL, Fin_CountryCode Fin_Code_Int NULL, Inactive bit NULL, Fin_UpdateTimeStamp timestamp NULL)"
            clsConnection.gf_ExecuteDataset(lsSQL)
            If pclsImport.gf_BulkCopy("Trx_COAMap_Details_Country_Assets_Restore", Trx_COAMap_Details_Country_Assets) = False Then
                ls_DropRestoreTables(lsSQLCheck)
                gf_EffectiveCOA_FirstData = False
                Exit Function
            End If

            Dim lsSPName As String
            Dim objDS_SP As DataSet
            Dim objParameter As SqlParameter
            ' In Visual Basic, a bound of (0) declares a one-element array, which holds the single
            ' @EffectiveCOA parameter.
            Dim objSQLParameter(0) As SqlParameter

            lsSPName = "Movement_COA_To_EffectiveCOA_RestoreOldBackUpProcess"
            objDS_SP = New DataSet

            objParameter = New SqlParameter("@EffectiveCOA", SqlDbType.Bit)
            ' blnGotEffectiveCOA is a class field set outside this method, and it is passed to the
            ' procedure as a bit.
            objParameter.Value = blnGotEffectiveCOA

            objSQLParameter(0) = objParameter

            ' The procedure runs only after all 18 staging tables are filled and before they are
            ' dropped, so the staging data exists in the database only for the duration of this
            ' call.
            objDS_SP = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, lsSPName, objSQLParameter)

            ' The staging tables are dropped right after the procedure returns and before its
            ' output is checked, so none of the exit paths below needs its own cleanup.
            lsSQL = lsSQLCheck
            objData = clsConnection.gf_ExecuteDataset(lsSQL)
            pclsImport.gf_DropData(objData)

            ' The status is reset here for the same reason, so the early False returns that follow
            ' leave the status at 0.
            pclsImport.gf_ChangeStatus(0)

            Dim lidx As Int32

            With objDS_SP
                If .Tables.Count > 0 Then
                    ' Exactly five result sets are expected. If the procedure returns, say, four,
                    ' the method returns False and nothing is appended to lDataset.
                    If .Tables.Count <> 5 Then

                        gf_EffectiveCOA_FirstData = False
                        Exit Function

                    Else

                        ' Tables are renamed by position so that the copy blocks below can look
                        ' them up by name. Position 0 is the main table, 1 the map, 2 industries,
                        ' 3 country location and 4 country assets, so a change in the procedure's
                        ' output order would put rows into the wrong target tables.
                        For lidx = 0 To .Tables.Count - 1

                            If lidx = 0 Then
                                .Tables(lidx).TableName = "dtExportEffectiveMain"

                            End If

                            If lidx = 1 Then
                                .Tables(lidx).TableName = "dtExportEffectiveMap"

                            End If

                            If lidx = 2 Then
                                .Tables(lidx).TableName = "dtExportEffectiveMapInd"

                            End If

                            If lidx = 3 Then
                                .Tables(lidx).TableName = "dtExportEffectiveMapCL"

                            End If

                            If lidx = 4 Then
                                .Tables(lidx).TableName = "dtExportEffectiveMapCA"

                            End If

                        Next

                    End If

                Else

                    ' An empty procedure result also counts as failure.
                    gf_EffectiveCOA_FirstData = False
                    Exit Function

                End If

            End With

            With objDS_SP


                If .Tables.Count > 0 Then
                    ' Four columns are copied from each procedure row into a new row of the
                    ' caller's Trx_EffectiveCOA_Main. Rows are appended with no clearing and no
                    ' duplicate check, so 3 result rows add 3 rows to whatever the table already
                    ' holds. A missing target column raises an exception that the Catch block
                    ' handles.
                    objDT_Temp = objDS_SP.Tables(objDS_SP.Tables.IndexOf("dtExportEffectiveMain"))

                    If objDT_Temp.Rows.Count > 0 Then

                        Dim lsDT_Row As DataRow

                        For lidx = 0 To objDT_Temp.Rows.Count - 1

                            lsDT_Row = Trx_EffectiveCOA_Main.NewRow()

                            lsDT_Row("Fin_EffectiveCOA_Code") = objDT_Temp.Rows(lidx)("Fin_EffectiveCOA_Code")
                            lsDT_Row("GroupCode") = objDT_Temp.Rows(lidx)("GroupCode")
                            lsDT_Row("EntityCode") = objDT_Temp.Rows(lidx)("EntityCode")
                            lsDT_Row("Fin_Period_Code") = objDT_Temp.Rows(lidx)("Fin_Period_Code")
                            Trx_EffectiveCOA_Main.Rows.Add(lsDT_Row)
                        Next

                    End If

                    ' Clearing the variable only releases the reference, because the result table
                    ' still belongs to objDS_SP.
                    objDT_Temp = Nothing

                End If

            End With

            With objDS_SP

                If .Tables.Count > 0 Then

                    ' Each map row carries both Fin_EffectiveCOA_Code, which ties it to a main
                    ' row, and Fin_EffectiveCOA_MapCode, which the three detail tables below use
                    ' to tie their rows to it.
                    objDT_Temp = objDS_SP.Tables(objDS_SP.Tables.IndexOf("dtExportEffectiveMap"))

                    If objDT_Temp.Rows.Count > 0 Then

                        Dim lsDT_Row As DataRow

                        For lidx = 0 To objDT_Temp.Rows.Count - 1

                            lsDT_Row = Trx_EffectiveCOA_Map.NewRow()

                            lsDT_Row("Fin_EffectiveCOA_Code") = objDT_Temp.Rows(lidx)("Fin_EffectiveCOA_Code")
                            lsDT_Row("Fin_EffectiveCOA_MapCode") = objDT_Temp.Rows(lidx)("Fin_EffectiveCOA_MapCode")
                            lsDT_Row("AccSource") = objDT_Temp.Rows(lidx)("AccSource")
                            lsDT_Row("Description") = objDT_Temp.Rows(lidx)("Description")
                            lsDT_Row("Fin_COA_Code") = objDT_Temp.Rows(lidx)("Fin_COA_Code")
                            Trx_EffectiveCOA_Map.Rows.Add(lsDT_Row)
                        Next

                    End If

                    objDT_Temp = Nothing

                End If

            End With
            With objDS_SP

                If .Tables.Count > 0 Then
                    ' Industry detail rows copy just two columns, the map code and
                    ' Fin_IndustriesCode, into Trx_EffectiveCOA_Map_Industries.
                    objDT_Temp = objDS_SP.Tables(objDS_SP.Tables.IndexOf("dtExportEffectiveMapInd"))

                    If objDT_Temp.Rows.Count > 0 Then

                        Dim lsDT_Row As DataRow

                        For lidx = 0 To objDT_Temp.Rows.Count - 1

                            lsDT_Row = Trx_EffectiveCOA_Map_Industries.NewRow()

                            lsDT_Row("Fin_EffectiveCOA_MapCode") = objDT_Temp.Rows(lidx)("Fin_EffectiveCOA_MapCode")
                            lsDT_Row("Fin_IndustriesCode") = objDT_Temp.Rows(lidx)("Fin_IndustriesCode")
                            Trx_EffectiveCOA_Map_Industries.Rows.Add(lsDT_Row)

                        Next

                    End If

                    objDT_Temp = Nothing

                End If

            End With
            With objDS_SP

                If .Tables.Count > 0 Then

                    ' Country location rows have the same two-column shape as the industry rows,
                    ' with Fin_CountryCode in place of the industry code.
                    objDT_Temp = objDS_SP.Tables(objDS_SP.Tables.IndexOf("dtExportEffectiveMapCL"))

                    If objDT_Temp.Rows.Count > 0 Then

                        Dim lsDT_Row As DataRow

                        For lidx = 0 To objDT_Temp.Rows.Count - 1

                            lsDT_Row = Trx_EffectiveCOA_Map_Country_Location.NewRow()

                            lsDT_Row("Fin_EffectiveCOA_MapCode") = objDT_Temp.Rows(lidx)("Fin_EffectiveCOA_MapCode")
                            lsDT_Row("Fin_CountryCode") = objDT_Temp.Rows(lidx)("Fin_CountryCode")
                            Trx_EffectiveCOA_Map_Country_Location.Rows.Add(lsDT_Row)

                        Next


                    End If

                    objDT_Temp = Nothing

                End If

            End With
            With objDS_SP

                If .Tables.Count > 0 Then

                    ' Country asset rows use the same columns as the country location rows but go
                    ' to a separate target table. Swapping the two result positions would
                    ' therefore mix them silently, with no error raised.
                    objDT_Temp = objDS_SP.Tables(objDS_SP.Tables.IndexOf("dtExportEffectiveMapCA"))

                    If objDT_Temp.Rows.Count > 0 Then

                        Dim lsDT_Row As DataRow

                        For lidx = 0 To objDT_Temp.Rows.Count - 1

                            lsDT_Row = Trx_EffectiveCOA_Map_Country_Assets.NewRow()

                            lsDT_Row("Fin_EffectiveCOA_MapCode") = objDT_Temp.Rows(lidx)("Fin_EffectiveCOA_MapCode")
                            lsDT_Row("Fin_CountryCode") = objDT_Temp.Rows(lidx)("Fin_CountryCode")
                            Trx_EffectiveCOA_Map_Country_Assets.Rows.Add(lsDT_Row)

                        Next

                    End If

                    objDT_Temp = Nothing

                End If

            End With

        Catch ex As Exception

            ' The Catch block runs the same cleanup as the normal path, because the exception may
            ' come before, during or after the staging tables exist. The check query drops only
            ' whichever of them are present.
            lsSQL = lsSQLCheck
            objData = clsConnection.gf_ExecuteDataset(lsSQL)
            pclsImport.gf_DropData(objData)

            pclsImport.gf_ChangeStatus(0)

            gf_EffectiveCOA_FirstData = False
            ' The error is reported only after cleanup and the status reset, so the database is
            ' left without staging tables before the handler runs.
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Drops the restore tables named by the given check query and resets the import status to 0.
    ''' </summary>
    Private Sub ls_DropRestoreTables(ByVal sSQLCheck As String)
        ' The check query lists only tables that exist at this moment. A failure at the fourth
        ' bulk copy, for example, drops exactly the four staging tables created so far.
        pclsImport.gf_DropData(clsConnection.gf_ExecuteDataset(sSQLCheck))
        pclsImport.gf_ChangeStatus(0)
    End Sub

    ''' <summary>
    ''' Removes one named table from the DataSet if it is present. It returns True whether or not
    ''' the table existed, and returns False only when an exception is caught and reported.
    ''' </summary>
    Private Function gf_DirectRemoveTable(ByRef lDataset As DataSet, ByRef sTableName As String) As Boolean

        Try
            gf_DirectRemoveTable = True

            With lDataset

                ' IndexOf returns -1 for an absent name, and in that case Remove is never called,
                ' so the absent table raises no exception and the flag stays untouched.
                If .Tables.IndexOf(sTableName) > -1 Then
                    lDataset.Tables.Remove(sTableName)
                    ' blnCompressXML is a class field that is set only when a table was actually
                    ' removed. It is never reset here, so once set it stays True for later calls.
                    blnCompressXML = True
                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DirectRemoveTable = False
        End Try

    End Function

End Class

''' <summary>
''' Declares no members of its own, so everything it does comes from
''' clsWMinorityInterestShareofProfit.
''' </summary>
Public Class clsW_BatchMinorityInterestShareofProfit
    Inherits clsWMinorityInterestShareofProfit
End Class

''' <summary>
''' Declares no members of its own, so everything it does comes from clsWMIForeignExchangeReserve.
''' </summary>
Public Class clsW_BatchMIForeignExchangeReserve
    Inherits clsWMIForeignExchangeReserve
End Class
