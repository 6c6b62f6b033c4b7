' Restores saved data for two areas into the database. The cash-flow working routine takes the
' working tables out of a supplied DataSet into class-level fields. It then creates a _Restore
' staging table for each of them and for five master tables, bulk-copies the rows in, and runs one
' stored procedure over them. It drops the staging tables after that procedure, after a failed
' procedure call, and on an exception. The advance intercompany routine inserts each batch header
' through a stored procedure and receives a new batch code back; it then hands the old and new
' codes to a detail routine that inserts the matching detail rows under the new code. Each routine
' returns True on success and False as soon as a step fails.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports DrateTix
Imports Excel = Microsoft.Office.Interop.Excel
Imports FMergeControl
Imports FMergeSecurity

Partial Public Class clsImport
    Inherits clsData

#Region "P3"

#End Region

#Region "P4"


#End Region


#Region "Phase 3"


    ''' <summary>
    ''' Returns True when every staging step succeeds, or when the main table is empty and no
    ''' procedure call is made. The steps run in a fixed order: clear old staging tables, create and
    ''' fill all nineteen, call the procedure only if the main table has rows, then drop them again.
    ''' A False from a bulk copy exits at once without the final drop, so those staging tables stay
    ''' until the next call clears them at its start.
    ''' </summary>
    Private Function pf_CashFlowWorking(ByRef lDataset As DataSet) As Boolean

        Dim tDataset As New DataSet
        ' Names all nineteen staging tables this function creates. The same query runs before
        ' creation, after the procedure, after a failed procedure call and in the Catch block. A
        ' table added below must also be listed here or it will not be found for dropping. Each
        ' name must match its CREATE TABLE and gf_BulkCopy target letter for letter, as the
        ' MovementNTFS entity table does.
        Dim tCheckSQLstr As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_CashFlow_Working_Main_Restore', 'Trx_CashFlow_Working_Movement_Group_Restore'," & _
                    "                'Trx_CashFlow_Working_Movement_Entity_Restore', 'Trx_CashFlow_Working_MovementNTFS_Group_Restore'," & _
                    "                'Trx_CashFlow_Working_MovementNTFS_Entity_Rsetore', 'Trx_CashFlow_Working_Transfer_Group_Restore'," & _
                    "                'Trx_CashFlow_Working_Transfer_Entity_Restore', 'Trx_CashFlow_Working_Transfer_Extra_Group_Restore'," & _
                    "                'Trx_CashFlow_Working_Transfer_Extra_Entity_Restore', 'Trx_CashFlow_Working_NonCash_Group_Restore'," & _
                    "                'Trx_CashFlow_Working_NonCash_Entity_Restore', 'Trx_CashFlow_Working_MIAcqDisp_Restore'," & _
                    "                'Trx_CashFlow_Working_MIPL_Group_Restore', 'Trx_CashFlow_Working_MIPL_Entity_Restore'," & _
                    "                'M_Entity_Main_Restore', 'M_Period_Restore', 'M_CashFlow_SubCategory_Restore'," & _
                    "                'M_COA_LevelFour_Restore', 'M_CashFlow_TransactionHeader_Restore')"
        Dim tSQLstr As String

        Try
            Dim tCommand As SqlParameter
            Dim tLoginID As SqlParameter
            Dim tStoredProcedure As String

            ' Starts as True; each failing step below sets it to False and leaves.
            pf_CashFlowWorking = True
            '-->Insert to table 
            tStoredProcedure = "Finproc_Trx_CashFlow_WorkingRestoreInsert"

            With lDataset
                ' The tables are looked up by name, so the incoming DataSet must use these exact
                ' table names. When the DataSet has no tables, the fields keep whatever they held
                ' before this call.
                If .Tables.Count > 0 Then
                    ' These assignments fill class-level fields. Later steps in this function read
                    ' them as bulk-copy sources, and the main table's row count decides whether
                    ' the stored procedure runs.
                    dtTrxCashFlowWorkingMain = .Tables(.Tables.IndexOf("Trx_CashFlow_Working_Main"))
                    dtTrxCashFlowWorkingMovementGroup = .Tables(.Tables.IndexOf("Trx_CashFlow_Working_Movement_Group"))
                    dtTrxCashFlowWorkingMovementEntity = .Tables(.Tables.IndexOf("Trx_CashFlow_Working_Movement_Entity"))
                    dtTrxCashFlowWorkingMovementNTFSGroup = .Tables(.Tables.IndexOf("Trx_CashFlow_Working_MovementNTFS_Group"))
                    dtTrxCashFlowWorkingMovementNTFSEntity = .Tables(.Tables.IndexOf("Trx_CashFlow_Working_MovementNTFS_Entity"))
                    dtTrxCashFlowWorkingTransferGroup = .Tables(.Tables.IndexOf("Trx_CashFlow_Working_Transfer_Group"))
                    dtTrxCashFlowWorkingTransferEntity = .Tables(.Tables.IndexOf("Trx_CashFlow_Working_Transfer_Entity"))
                    dtTrxCashFlowWorkingTransferExtraGroup = .Tables(.Tables.IndexOf("Trx_CashFlow_Working_Transfer_Extra_Group"))
                    dtTrxCashFlowWorkingTransferExtraEntity = .Tables(.Tables.IndexOf("Trx_CashFlow_Working_Transfer_Extra_Entity"))
                    dtTrxCashFlowWorkingNonCashGroup = .Tables(.Tables.IndexOf("Trx_CashFlow_Working_NonCash_Group"))
                    dtTrxCashFlowWorkingNonCashEntity = .Tables(.Tables.IndexOf("Trx_CashFlow_Working_NonCash_Entity"))
                    dtTrxCashFlowWorkingMIAcqDisp = .Tables(.Tables.IndexOf("Trx_CashFlow_Working_MIAcqDisp"))
                    dtTrxCashFlowWorkingMIPLGroup = .Tables(.Tables.IndexOf("Trx_CashFlow_Working_MIPL_Group"))
                    dtTrxCashFlowWorkingMIPLEntity = .Tables(.Tables.IndexOf("Trx_CashFlow_Working_MIPL_Entity"))
                End If
            End With


            'drop table
            tSQLstr = tCheckSQLstr
            ' Clears any _Restore tables left from an earlier call before the CREATE TABLE
            ' statements run, so those statements do not meet tables that already exist.
            tDataset = gf_ExecuteDataset(tSQLstr)
            gf_DropData(tDataset)

            ' Every column allows NULL, so source rows with missing values still bulk-copy.
            ' Fin_Code_Int, Fin_Value and Fin_Currency are not built-in SQL Server types, so they
            ' must be defined in the target database for this statement to run.
            tSQLstr = "CREATE TABLE Trx_CashFlow_Working_Main_Restore(Fin_CashFlow_Working_Code Fin_Code_Int NULL, " & _
                                                                    "GroupCode Fin_Code_Int NULL, " & _
                                                                    "SubGroupCode Fin_Code_Int NULL, " & _
                                                                    "EntityCode Fin_Code_Int NULL, " & _
                                                                    "Fin_Period_Code Fin_Code_Int NULL, " & _
                                                                    "Fin_SubCategoryCode Fin_Code_Int NULL, " & _
                                                                    "Fin_PostTransactionHeaderCode Fin_Code_Int NULL, " & _
                                                                    "Amount Fin_Value NULL, " & _
                                                                    "LoginID Fin_Code_Int NULL, " & _
                                                                    "Fin_UpdateTimeStamp timestamp NULL, " & _
                                                                    "DoNotAllowNTFSTransfer BIT NULL, " & _
                                                                    "AdjCFForexDiffManual Fin_Value NULL)"

            ' gf_ExecuteDataset serves here to run DDL; its result is not used, and only the
            ' following bulk copy's return value is checked.
            gf_ExecuteDataset(tSQLstr)

            ' Each table follows the same create-then-copy pair. A False from gf_BulkCopy ends the
            ' function with False and skips the remaining tables and the stored procedure.
            If gf_BulkCopy("Trx_CashFlow_Working_Main_Restore", dtTrxCashFlowWorkingMain) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If

            'Trx_CashFlow_Working_Movement_Group
            tSQLstr = "CREATE TABLE Trx_CashFlow_Working_Movement_Group_Restore(Fin_CashFlow_Working_Code Fin_Code_Int NULL, " & _
                                                                                "SubGroupCode Fin_Code_Int NULL, " & _
                                                                                "Fin_TransactionHeaderCode Fin_Code_Int NULL, " & _
                                                                                "Amount Fin_Value NULL)"

            gf_ExecuteDataset(tSQLstr)
            If gf_BulkCopy("Trx_CashFlow_Working_Movement_Group_Restore", dtTrxCashFlowWorkingMovementGroup) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If

            'Trx_CashFlow_Working_Movement_Entity
            tSQLstr = "CREATE TABLE Trx_CashFlow_Working_Movement_Entity_Restore(Fin_CashFlow_Working_Code Fin_Code_Int NULL, " & _
                                                                                "EntityCode Fin_Code_Int NULL, " & _
                                                                                "Fin_TransactionHeaderCode Fin_Code_Int NULL, " & _
                                                                                "Amount Fin_Value NULL, " & _
                                                                                "Forex_Rate Fin_Currency NULL, " & _
                                                                                "Forex_Amount Fin_Value NULL, " & _
                                                                                "ForexDifferent Fin_Value NULL, " & _
                                                                                "EquityRate Fin_Currency NULL, " & _
                                                                                "EquityAmount Fin_Value NULL, " & _
                                                                                "EquityForex Fin_Value NULL)"
            ' Entity-level tables carry forex and equity columns that the group-level ones lack.
            ' Each group and entity variant must therefore keep a column list that fits its own
            ' DataTable.
            gf_ExecuteDataset(tSQLstr)

            If gf_BulkCopy("Trx_CashFlow_Working_Movement_Entity_Restore", dtTrxCashFlowWorkingMovementEntity) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If


            'Trx_CashFlow_Working_MovementNTFS_Group
            tSQLstr = "CREATE TABLE Trx_CashFlow_Working_MovementNTFS_Group_Restore(Fin_CashFlow_Working_Code Fin_Code_Int NULL, " & _
                                                                                    "SubGroupCode Fin_Code_Int NULL, " & _
                                                                                    "Fin_TransactionHeaderCode Fin_Code_Int NULL, " & _
                                                                                    "Amount Fin_Value NULL)"

            gf_ExecuteDataset(tSQLstr)
            If gf_BulkCopy("Trx_CashFlow_Working_MovementNTFS_Group_Restore", dtTrxCashFlowWorkingMovementNTFSGroup) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If


            'Trx_CashFlow_Working_MovementNTFS_Entity
            tSQLstr = "CREATE TABLE Trx_CashFlow_Working_MovementNTFS_Entity_Rsetore(Fin_CashFlow_Working_Code Fin_Code_Int NULL, " & _
                                                                                    "EntityCode Fin_Code_Int NULL, " & _
                                                                                    "Fin_TransactionHeaderCode Fin_Code_Int NULL, " & _
                                                                                    "Amount Fin_Value NULL)"
            gf_ExecuteDataset(tSQLstr)

            If gf_BulkCopy("Trx_CashFlow_Working_MovementNTFS_Entity_Rsetore", dtTrxCashFlowWorkingMovementNTFSEntity) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If

            'Trx_CashFlow_Working_Transfer_Group
            tSQLstr = "CREATE TABLE Trx_CashFlow_Working_Transfer_Group_Restore(Fin_CashFlow_Working_Code Fin_Code_Int NULL, " & _
                                                                                "SubGroupCode Fin_Code_Int NULL, " & _
                                                                                "DrFin_COA_Code Fin_Code_Int NULL, " & _
                                                                                "CrFin_COA_Code Fin_Code_Int NULL, " & _
                                                                                "Amount Fin_Value NULL)"

            gf_ExecuteDataset(tSQLstr)
            If gf_BulkCopy("Trx_CashFlow_Working_Transfer_Group_Restore", dtTrxCashFlowWorkingTransferGroup) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If

            'Trx_CashFlow_Working_Transfer_Entity
            tSQLstr = "CREATE TABLE Trx_CashFlow_Working_Transfer_Entity_Restore(Fin_CashFlow_Working_Code Fin_Code_Int NULL, " & _
                                                                                "EntityCode Fin_Code_Int NULL, " & _
                                                                                "DrFin_COA_Code Fin_Code_Int NULL, " & _
                                                                                "CrFin_COA_Code Fin_Code_Int NULL, " & _
                                                                                "Amount Fin_Value NULL, " & _
                                                                                "Forex_Rate Fin_Currency NULL, " & _
                                                                                "Forex_Amount Fin_Value NULL, " & _
                                                                                "ForexDifferent Fin_Value NULL, " & _
                                                                                "EquityRate Fin_Currency NULL, " & _
                                                                                "EquityAmount Fin_Value NULL, " & _
                                                                                "EquityForex Fin_Value NULL)"
            gf_ExecuteDataset(tSQLstr)

            If gf_BulkCopy("Trx_CashFlow_Working_Transfer_Entity_Restore", dtTrxCashFlowWorkingTransferEntity) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If


            'Trx_CashFlow_Working_Transfer_Extra_Group
            tSQLstr = "CREATE TABLE Trx_CashFlow_Working_Transfer_Extra_Group_Restore(Fin_CashFlow_Working_Code Fin_Code_Int NULL, " & _
                                                                                    "SubGroupCode Fin_Code_Int NULL, " & _
                                                                                    "DrFin_COA_Code Fin_Code_Int NULL, " & _
                                                                                    "CrFin_COA_Code Fin_Code_Int NULL, " & _
                                                                                    "Amount Fin_Value NULL)"

            gf_ExecuteDataset(tSQLstr)
            If gf_BulkCopy("Trx_CashFlow_Working_Transfer_Extra_Group_Restore", dtTrxCashFlowWorkingTransferExtraGroup) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If


            'Trx_CashFlow_Working_Transfer_Extra_Entity
            tSQLstr = "CREATE TABLE Trx_CashFlow_Working_Transfer_Extra_Entity_Restore(Fin_CashFlow_Working_Code Fin_Code_Int NULL, " & _
                                                                                        "EntityCode Fin_Code_Int NULL, " & _
                                                                                        "DrFin_COA_Code Fin_Code_Int NULL, " & _
                                                                                        "CrFin_COA_Code Fin_Code_Int NULL, " & _
                                                                                        "Amount Fin_Value NULL, " & _
                                                                                        "Forex_Rate Fin_Currency NULL, " & _
                                                                                        "Forex_Amount Fin_Value NULL, " & _
                                                                                        "ForexDifferent Fin_Value NULL, " & _
                                                                                        "EquityRate Fin_Currency NULL, " & _
                                                                                        "EquityAmount Fin_Value NULL, " & _
                                                                                        "EquityForex Fin_Value NULL)"
            gf_ExecuteDataset(tSQLstr)

            If gf_BulkCopy("Trx_CashFlow_Working_Transfer_Extra_Entity_Restore", dtTrxCashFlowWorkingTransferExtraEntity) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If

            'Trx_CashFlow_Working_NonCash_Group
            tSQLstr = "CREATE TABLE Trx_CashFlow_Working_NonCash_Group_Restore(Fin_CashFlow_Working_Code Fin_Code_Int NULL, " & _
                                                                                "SubGroupCode Fin_Code_Int NULL, " & _
                                                                                "Fin_COA_Code Fin_Code_Int NULL, " & _
                                                                                "Amount Fin_Value NULL)"

            gf_ExecuteDataset(tSQLstr)
            If gf_BulkCopy("Trx_CashFlow_Working_NonCash_Group_Restore", dtTrxCashFlowWorkingNonCashGroup) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If

            'Trx_CashFlow_Working_NonCash_Entity
            tSQLstr = "CREATE TABLE Trx_CashFlow_Working_NonCash_Entity_Restore(Fin_CashFlow_Working_Code Fin_Code_Int NULL, " & _
                                                                                "EntityCode Fin_Code_Int NULL, " & _
                                                                                "Fin_COA_Code Fin_Code_Int NULL, " & _
                                                                                "Amount Fin_Value NULL)"

            gf_ExecuteDataset(tSQLstr)
            If gf_BulkCopy("Trx_CashFlow_Working_NonCash_Entity_Restore", dtTrxCashFlowWorkingNonCashEntity) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If

            'Trx_CashFlow_Working_MIAcqDisp
            tSQLstr = "CREATE TABLE Trx_CashFlow_Working_MIAcqDisp_Restore(Fin_CashFlow_Working_Code Fin_Code_Int NULL, " & _
                                                                            "CashFlow_Extra_Code Fin_Code_NvarChar NULL, " & _
                                                                            "Amount Fin_Value NULL)"

            ' CashFlow_Extra_Code is the only text column among these staging tables, typed
            ' Fin_Code_NvarChar; the two MIPL tables below use it too.
            gf_ExecuteDataset(tSQLstr)
            If gf_BulkCopy("Trx_CashFlow_Working_MIAcqDisp_Restore", dtTrxCashFlowWorkingMIAcqDisp) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If

            'Trx_CashFlow_Working_MIPL_Group
            tSQLstr = "CREATE TABLE Trx_CashFlow_Working_MIPL_Group_Restore(Fin_CashFlow_Working_Code Fin_Code_Int NULL, " & _
                                                                              "SubGroupCode Fin_Code_Int NULL, " & _
                                                                              "CashFlow_Extra_Code Fin_Code_NvarChar NULL, " & _
                                                                              "Amount Fin_Value NULL)"

            gf_ExecuteDataset(tSQLstr)
            If gf_BulkCopy("Trx_CashFlow_Working_MIPL_Group_Restore", dtTrxCashFlowWorkingMIPLGroup) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If

            'Trx_CashFlow_Working_MIPL_Entity
            tSQLstr = "CREATE TABLE Trx_CashFlow_Working_MIPL_Entity_Restore(Fin_CashFlow_Working_Code Fin_Code_Int NULL, " & _
                                                                              "EntityCode Fin_Code_Int NULL, " & _
                                                                              "CashFlow_Extra_Code Fin_Code_NvarChar NULL, " & _
                                                                              "Amount Fin_Value NULL)"

            gf_ExecuteDataset(tSQLstr)
            If gf_BulkCopy("Trx_CashFlow_Working_MIPL_Entity_Restore", dtTrxCashFlowWorkingMIPLEntity) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If

            'M_Period
            gf_CreateCommonTblStr("M_Period", tSQLstr)
            ' gf_CreateCommonTblStr fills tSQLstr with the statement for this master table. Since
            ' the copy then targets M_Period_Restore, that statement has to create a table of that
            ' name; the same holds for the four master tables after it.
            gf_ExecuteDataset(tSQLstr)

            ' dtPeriod, dtEntity, dtSubCat, dtCOALevelFour and dtTransHeader are class-level
            ' tables this function reads but never assigns, so they must already hold data before
            ' it is called. Unlike the working tables, they are not taken from lDataset.
            If gf_BulkCopy("M_Period_Restore", dtPeriod) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If

            'm_entity
            gf_CreateCommonTblStr("M_Entity_Main", tSQLstr)
            gf_ExecuteDataset(tSQLstr)

            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If

            'M_CashFlow_SubCategory
            gf_CreateCommonTblStr("M_CashFlow_SubCategory", tSQLstr)
            gf_ExecuteDataset(tSQLstr)

            If gf_BulkCopy("M_CashFlow_SubCategory_Restore", dtSubCat) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If

            'M_COA_LevelFour
            gf_CreateCommonTblStr("M_COA_LevelFour", tSQLstr)
            gf_ExecuteDataset(tSQLstr)

            If gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If

            'M_CashFlow_TransactionHeader
            gf_CreateCommonTblStr("M_CashFlow_TransactionHeader", tSQLstr)
            gf_ExecuteDataset(tSQLstr)

            If gf_BulkCopy("M_CashFlow_TransactionHeader_Restore", dtTransHeader) = False Then
                pf_CashFlowWorking = False
                Exit Function
            End If

            ' The procedure receives only the company code as @GroupCode and the login. The rows
            ' reach the database only through the _Restore tables filled above, which is why they
            ' are dropped after the call and not before.
            tCommand = New SqlParameter("@GroupCode", SqlDbType.Int)
            tLoginID = New SqlParameter("@LoginID", SqlDbType.Int)

            tCommand.Value = gCompanyCode
            tLoginID.Value = gLoginId

            'Update from old table to new table
            If dtTrxCashFlowWorkingMain.Rows.Count > 0 Then
                ' When the main working table has 0 rows, the procedure is skipped and the
                ' function still returns True after creating, filling and dropping the staging
                ' tables. A return of 0 from gf_ExecuteStoredProcedure counts as failure: the
                ' staging tables are dropped, then False is returned.
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, tStoredProcedure, tCommand, tLoginID) = 0 Then

                    '--> drop data
                    tSQLstr = tCheckSQLstr
                    tDataset = gf_ExecuteDataset(tSQLstr)
                    gf_DropData(tDataset)
                    pf_CashFlowWorking = False
                    Exit Function
                End If
            End If
            ' Normal end: the staging tables are dropped whether or not the procedure ran.
            tSQLstr = tCheckSQLstr
            tDataset = gf_ExecuteDataset(tSQLstr)
            gf_DropData(tDataset)
        Catch ex As Exception
            '-->drop table
            tSQLstr = tCheckSQLstr
            ' On an exception, the staging tables are dropped before the error is reported. The
            ' check query runs inside this handler, so an error there is not caught by this Try.
            ' gf_ErrorHandler receives True here, while the Phase 4 functions pass False.
            tDataset = gf_ExecuteDataset(tSQLstr)
            gf_DropData(tDataset)
            pf_CashFlowWorking = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

#Region "Phase 4"

    ''' <summary>
    ''' For each batch header row, inserts the header through the stored procedure and reads the new
    ''' code from the output parameter. It then inserts that batch's detail rows under the new code,
    ''' so header and detail inserts alternate. The first failing header or detail stops the loop
    ''' with False, and rows already inserted are not removed here. An empty header table returns
    ''' True without any call.
    ''' </summary>
    Private Function gf_AdvIntercoUnrealProfErrorTrackBatchMain(ByRef lDataset As DataSet) As Boolean

        Try
            Dim tEntityCode As SqlParameter
            Dim tDefaultDirectory As SqlParameter
            Dim tBatchName As SqlParameter
            Dim tFinCode As SqlParameter
            Dim tLoginId As SqlParameter
            Dim tStoredProcedure As String

            Dim tDataTable As DataTable
            Dim tRow As DataRow
            Dim tCount As Integer

            gf_AdvIntercoUnrealProfErrorTrackBatchMain = True
            '-->Insert to table 
            tStoredProcedure = "Finproc_Trx_AdvInterCo_UP_ET_Default_MainInsert"

            With lDataset
                If .Tables.Count > 0 Then
                    ' Both tables are found by name and stored in class-level fields.
                    ' gf_AdvIntercoUnrealProfErrorTrackBatchDetail filters the details field, so
                    ' it must be set before that function is called.
                    dtTrxAdvInterCoUPETDefaultMain = .Tables(.Tables.IndexOf("Trx_AdvInterCo_UP_ET_Default_Main"))
                    dtTrxAdvInterCoUPETDefaultDetails = .Tables(.Tables.IndexOf("Trx_AdvInterCo_UP_ET_Default_Details"))
                End If
            End With

            '-->assigned value
            tEntityCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            ' The parameter objects are created once and reused for every row; only their Value
            ' changes per iteration.
            tDefaultDirectory = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            tBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            tLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            ' The procedure returns the new batch code through this output parameter, and its
            ' Value is read after each call.
            tFinCode = New SqlParameter("@Fin_AdvInterco_UP_ETrack_ReturnCode", SqlDbType.Int)

            tDataTable = dtTrxAdvInterCoUPETDefaultMain
            If tDataTable.Rows.Count > 0 Then
                For tCount = 0 To tDataTable.Rows.Count - 1
                    tRow = tDataTable.Rows(tCount)
                    ' @GroupCode gets the company code on every row, not a value from the row;
                    ' only the directory and batch name come from the data.
                    tEntityCode.Value = gCompanyCode
                    tDefaultDirectory.Value = IsDBStrNull(tRow("DefaultDirectory"))
                    tBatchName.Value = IsDBStrNull(tRow("BatchName"))
                    tLoginId.Value = gLoginId
                    ' Setting the direction inside the loop repeats the same value each time. It
                    ' must be Output before the first call so that tFinCode.Value holds the
                    ' returned code.
                    tFinCode.Direction = ParameterDirection.Output
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, tStoredProcedure, tEntityCode, tDefaultDirectory, tBatchName, tLoginId, tFinCode) = 0 Then

                        gf_AdvIntercoUnrealProfErrorTrackBatchMain = False
                        Exit Function

                    Else

                        ' The row's old batch code and the newly returned code are passed
                        ' together. The detail function finds detail rows by the old code and
                        ' sends them with the new one: a saved batch 7 that comes back as 42 has
                        ' its details selected by 7 and sent with 42. Option Strict Off lets the
                        ' Object output value pass as the String argument.
                        If gf_AdvIntercoUnrealProfErrorTrackBatchDetail(IsDBStrNull(tRow("Fin_AdvInterco_UP_ETrack_Batch_Code")), tFinCode.Value) = False Then
                            gf_AdvIntercoUnrealProfErrorTrackBatchMain = False
                            Exit Function
                        End If

                    End If
                    tRow = Nothing
                Next
            End If
            tDataTable = Nothing

        Catch ex As Exception
            gf_AdvIntercoUnrealProfErrorTrackBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Inserts the detail rows of one batch. It selects the rows whose batch code equals
    ''' sDtblFinCode, maps the advance intercompany code and entity codes through the pf_ functions,
    ''' and calls the insert procedure once per row with sFinCode as the batch code. Returns True
    ''' when no row matches, and False at the first failed call or on an exception.
    ''' </summary>
    Private Function gf_AdvIntercoUnrealProfErrorTrackBatchDetail(ByRef sDtblFinCode As String, ByRef sFinCode As String) As Boolean
        Try
            Dim tDataRow() As DataRow
            Dim tDefaultCode As SqlParameter
            Dim tAdvIntercoCode As SqlParameter
            Dim tAllEntity As SqlParameter
            Dim tEntityCode1 As SqlParameter
            Dim tEntityCode2 As SqlParameter
            Dim tEntity1IsRef As SqlParameter
            Dim tEntity2IsRef As SqlParameter

            Dim tStoredProcedure As String
            Dim Cnt As Integer

            gf_AdvIntercoUnrealProfErrorTrackBatchDetail = True
            tStoredProcedure = "Finproc_Trx_AdvInterCo_UP_ET_Default_DetailsInsert"

            tDefaultCode = New SqlParameter("@Fin_AdvInterco_UP_ETrack_Batch_Code", SqlDbType.Int)
            tAdvIntercoCode = New SqlParameter("@Fin_AdvInterco_Code", SqlDbType.Int)
            tAllEntity = New SqlParameter("@AllEntity", SqlDbType.Bit)
            tEntityCode1 = New SqlParameter("@EntityCode1", SqlDbType.Int)
            tEntityCode2 = New SqlParameter("@EntityCode2", SqlDbType.Int)
            tEntity1IsRef = New SqlParameter("@Entity1IsReference", SqlDbType.Bit)
            tEntity2IsRef = New SqlParameter("@Entity2IsReference", SqlDbType.Bit)


            ' Builds a filter such as Fin_AdvInterco_UP_ETrack_Batch_Code = '7' from the header
            ' row's saved code, so only that batch's details are sent.
            tDataRow = dtTrxAdvInterCoUPETDefaultDetails.Select("Fin_AdvInterco_UP_ETrack_Batch_Code = '" & _
                                                              sDtblFinCode & "'")
            If tDataRow.Length > 0 Then
                For Cnt = 0 To tDataRow.Length - 1
                    ' Every detail row gets the new batch code from the header insert, not the
                    ' code stored in the row.
                    tDefaultCode.Value = sFinCode
                    ' The value sent is whatever pf_AdvInterCoEliminationCode returns for the
                    ' stored code, not the stored code itself.
                    tAdvIntercoCode.Value = pf_AdvInterCoEliminationCode(tDataRow(Cnt)("Fin_AdvInterco_Code"))
                    tAllEntity.Value = tDataRow(Cnt)("AllEntity")
                    ' When AllEntity is True, both entity codes are sent as 0 and both reference
                    ' flags as False. These fixed values replace whatever the reused parameters
                    ' held from the previous row.
                    If tDataRow(Cnt)("AllEntity") = True Then
                        tEntityCode1.Value = 0
                        tEntityCode2.Value = 0
                        tEntity1IsRef.Value = False
                        tEntity2IsRef.Value = False
                    Else

                        ' A null reference flag is written back into the DataRow as False. This
                        ' changes the shared details table itself, so the comparisons below and
                        ' any later reads see False instead of DBNull.
                        If tDataRow(Cnt)("Entity1IsReference") Is DBNull.Value Then
                            tDataRow(Cnt)("Entity1IsReference") = False
                        End If
                        If tDataRow(Cnt)("Entity2IsReference") Is DBNull.Value Then
                            tDataRow(Cnt)("Entity2IsReference") = False
                        End If

                        '--> EntityCode1
                        If tDataRow(Cnt)("Entity1IsReference") = False Then
                            ' A plain entity goes through pf_EntityCodeTrans, and one flagged as a
                            ' reference goes through pf_EntityReferenceCode. IsDBNumberNothing is
                            ' applied to the raw value first in both cases.
                            tEntityCode1.Value = pf_EntityCodeTrans(IsDBNumberNothing(tDataRow(Cnt)("EntityCode1")))
                        Else
                            tEntityCode1.Value = pf_EntityReferenceCode(IsDBNumberNothing(tDataRow(Cnt)("EntityCode1")))
                        End If
                        tEntity1IsRef.Value = tDataRow(Cnt)("Entity1IsReference")

                        '--> EntityCode2
                        If IsDBNumberNothing(tDataRow(Cnt)("EntityCode2")) = "0" Then
                            ' A second entity whose IsDBNumberNothing result is the string "0"
                            ' counts as absent. It is sent as 0 with the flag False, no
                            ' translation is called, and Entity2IsReference is ignored.
                            tEntityCode2.Value = 0
                            tEntity2IsRef.Value = False
                        Else
                            ' Otherwise the second entity follows the same rule as the first: its
                            ' reference flag chooses the translation, and the flag is then sent
                            ' unchanged.
                            If tDataRow(Cnt)("Entity2IsReference") = False Then
                                tEntityCode2.Value = pf_EntityCodeTrans(IsDBNumberNothing(tDataRow(Cnt)("EntityCode2")))
                            Else
                                tEntityCode2.Value = pf_EntityReferenceCode(IsDBNumberNothing(tDataRow(Cnt)("EntityCode2")))
                            End If
                            tEntity2IsRef.Value = tDataRow(Cnt)("Entity2IsReference")
                        End If

                    End If

                    '--> Execute Stored Procedure
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, tStoredProcedure, tDefaultCode, tAdvIntercoCode, tAllEntity, _
                                                 tEntityCode1, tEntityCode2, tEntity1IsRef, tEntity2IsRef) = 0 Then

                        ' A 0 from the procedure call stops at this row. Detail rows already sent
                        ' for this batch stay, and the caller then ends its header loop with
                        ' False.
                        gf_AdvIntercoUnrealProfErrorTrackBatchDetail = False
                        Exit Function

                    End If
                Next
            End If
        Catch ex As Exception
            ' Any exception here, including one raised by the pf_ translation calls, ends with
            ' False and is reported; the caller treats it the same as a failed call.
            gf_AdvIntercoUnrealProfErrorTrackBatchDetail = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

#End Region

End Class
