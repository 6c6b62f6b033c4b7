' Restores four kinds of comparison data from an imported DataSet into the database, plus the
' per-row insert of one expected-batch's details. Each restore method follows the same order. It
' copies named tables from the DataSet into class-level DataTable fields. It drops any leftover
' "_Restore" staging tables found through sys.tables, then recreates and bulk-copies each one.
' Then, if the main table has rows, it calls a stored procedure with @GroupCode, and finally drops
' the staging tables again. Master tables such as dtEntity, dtPeriod and the COA levels are read
' from class fields that these methods do not fill.
Option Explicit On
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix.clsCoreuiHelper

Partial Public Class clsImport
    Inherits clsData

    ''' <summary>
    ''' Inserts every row of dtTrxCompareExpectedBatchDetail whose batch code matches
    ''' sFin_Compare_Expected_Batch_Code, re-keyed under sFin_Compare_Expected_Batch_ReturnCode. It
    ''' makes one stored procedure call per row and stops at the first call that returns 0. Rows
    ''' inserted before that stay inserted. When no rows match, the loop never runs and the result
    ''' stays True.
    ''' </summary>
    Private Function gf_CompareExpectedBatchDetail(ByRef sFin_Compare_Expected_Batch_Code As String _
                                             , ByRef sFin_Compare_Expected_Batch_ReturnCode As String) As Boolean
        Dim bResult As Boolean
        Dim rowsImport As DataRow()
        Dim cmd_EntityCode As SqlParameter
        Dim cmd_FileName As SqlParameter
        Dim cmd_Fin_Compare_Expected_Batch_Code As SqlParameter
        Dim sGet As String
        Dim i As Integer

        Try
            bResult = True
            sGet = "Finproc_Trx_Compare_Expected_Batch_DetailInsert"

            ' The three parameters are created once and reused for every row; only their Value
            ' properties change inside the loop.
            cmd_Fin_Compare_Expected_Batch_Code = New SqlParameter("@Fin_Compare_Expected_Batch_Code", SqlDbType.Int)
            cmd_EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            cmd_FileName = New SqlParameter("@FileName", SqlDbType.NVarChar, 255)

            ' The filter compares against a quoted literal built from the argument, so a code of
            ' "15" gives the expression Fin_Compare_Expected_Batch_Code = '15'.
            rowsImport = dtTrxCompareExpectedBatchDetail.Select("Fin_Compare_Expected_Batch_Code = '" & sFin_Compare_Expected_Batch_Code & "'")

            If rowsImport.Length > 0 Then
                For i = 0 To rowsImport.Length - 1
                    ' The string return code is assigned to an Int parameter, so it must hold a
                    ' numeric text; the same value is set on every pass.
                    cmd_Fin_Compare_Expected_Batch_Code.Value = sFin_Compare_Expected_Batch_ReturnCode
                    ' The stored EntityCode goes through IsDBNumberNothing and then
                    ' pf_EntityCodeTrans before it is sent, so the inserted entity code can differ
                    ' from the one in the imported row.
                    cmd_EntityCode.Value = pf_EntityCodeTrans(IsDBNumberNothing((rowsImport(i)("EntityCode"))))
                    cmd_FileName.Value = IsDBStrNull(rowsImport(i)("FileName"))

                    ' gf_ExecuteStoredProcedure returning 0 is treated as a failed insert for this
                    ' row.
                    If gf_ExecuteStoredProcedure(CommandType.StoredProcedure _
                                    , sGet _
                                    , cmd_Fin_Compare_Expected_Batch_Code _
                                    , cmd_EntityCode _
                                    , cmd_FileName) = 0 Then
                        bResult = False
                        ' Leaving through GoTo skips the remaining rows and jumps past the Catch
                        ' to the label, where the False result is returned.
                        GoTo gotoExit
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any exception, including one from the Select filter or the parameter conversion,
            ' ends the loop and yields False after being passed to gf_ErrorHandler.
            bResult = False
            Call gclsError.gf_ErrorHandler(ex, False)
        End Try

gotoExit:
        gf_CompareExpectedBatchDetail = bResult
    End Function

    ''' <summary>
    ''' Restores expected-comparison data: the Main, L2, L3 and L4 tables from the DataSet, plus six
    ''' master tables, are staged in "_Restore" tables, and
    ''' Finproc_Trx_Compare_Expected_RestoreInsert then merges them for the current group. Returns
    ''' True on success or when the main table is empty.
    ''' </summary>
    Private Function gf_CompareExpected(ByRef ldataset As DataSet) As Boolean
        Dim bResult As Boolean
        Dim ldatasetRes As DataSet
        ' The same lookup is run at the start, after a failed procedure call, on normal completion
        ' and in the Catch. Each result goes to gf_DropData, so the name list must cover every
        ' staging table this method creates.
        Dim strSQLExist As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Compare_Expected_Main_Restore', 'Trx_Compare_Expected_L2_Restore', 'Trx_Compare_Expected_L3_Restore'," & _
                                    "                'Trx_Compare_Expected_L4_Restore', 'M_Entity_Main_Restore', 'M_Compare_Version_Restore'," & _
                                    "                'M_Period_Restore', 'M_COA_LevelFour_Restore', 'M_COA_LevelTwo_Restore', 'M_COA_LevelThree_Restore')"
        Dim strSQL As String
        Dim cmd As SqlParameter
        Dim sGet As String

        Try
            bResult = True
            sGet = "Finproc_Trx_Compare_Expected_RestoreInsert"
            'Assign From Set
            With ldataset
                ' With an empty DataSet the fields keep whatever tables they held before. If one
                ' named table is absent, IndexOf gives -1, Tables(-1) throws, and the Catch path
                ' returns False.
                If .Tables.Count > 0 Then
                    dtTrxCompareExpectedMain = .Tables(.Tables.IndexOf("Trx_Compare_Expected_Main"))
                    dtTrxCompareExpectedL2 = .Tables(.Tables.IndexOf("Trx_Compare_Expected_L2"))
                    dtTrxCompareExpectedL3 = .Tables(.Tables.IndexOf("Trx_Compare_Expected_L3"))
                    dtTrxCompareExpectedL4 = .Tables(.Tables.IndexOf("Trx_Compare_Expected_L4"))
                End If
            End With

            'Drop and creation existing DT Structure and append new data
            strSQL = strSQLExist
            ' Leftover staging tables are dropped first because CREATE TABLE fails when the table
            ' already exists, for example after an earlier run that stopped early.
            ldatasetRes = gf_ExecuteDataset(strSQL)
            Call gf_DropData(ldatasetRes)

            ' The columns use the database's user-defined types (Fin_Code_Int, Fin_Value), so
            ' these types must exist in the target database for the CREATE to work.
            strSQL = "CREATE TABLE Trx_Compare_Expected_Main_Restore" & _
                            "(Fin_Compare_Expected_Code Fin_Code_Int NULL, " & _
                            "GroupCode Fin_Code_Int NULL, " & _
                            "Fin_CompareVer_Code Fin_Code_Int NULL, " & _
                            "EntityCode Fin_Code_Int NULL, " & _
                            "Fin_Period_Code Fin_Code_Int NULL)"
            ' The returned DataSet is ignored; gf_ExecuteDataset is used here only to run the DDL.
            gf_ExecuteDataset(strSQL)
            ' A bulk-copy failure jumps to gotoExit, past the final cleanup, so staging tables
            ' created so far remain until the next run drops them at its start.
            If Not gf_BulkCopy("Trx_Compare_Expected_Main_Restore", dtTrxCompareExpectedMain) Then
                bResult = False
                GoTo gotoExit
            End If

            strSQL = "CREATE TABLE Trx_Compare_Expected_L2_Restore" & _
                    "(Fin_Compare_Expected_Code Fin_Code_Int NULL, " & _
                    "Fin_COA_LevelTwo_Code Fin_Code_Int NULL, " & _
                    "Debit Fin_Value NULL, " & _
                    "Credit Fin_Value NULL)"
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("Trx_Compare_Expected_L2_Restore", dtTrxCompareExpectedL2) Then
                bResult = False
                GoTo gotoExit
            End If

            strSQL = "CREATE TABLE Trx_Compare_Expected_L3_Restore" & _
                        "(Fin_Compare_Expected_Code Fin_Code_Int NULL, " & _
                        "Fin_COA_LevelThree_Code Fin_Code_Int NULL, " & _
                        "Debit Fin_Value NULL, " & _
                        "Credit Fin_Value NULL)"
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("Trx_Compare_Expected_L3_Restore", dtTrxCompareExpectedL3) Then
                bResult = False
                GoTo gotoExit
            End If

            strSQL = "CREATE TABLE Trx_Compare_Expected_L4_Restore" & _
                        "(Fin_Compare_Expected_Code Fin_Code_Int NULL, " & _
                        "Fin_COA_Code Fin_Code_Int NULL, " & _
                        "Debit Fin_Value NULL, " & _
                        "Credit Fin_Value NULL)"
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("Trx_Compare_Expected_L4_Restore", dtTrxCompareExpectedL4) Then
                bResult = False
                GoTo gotoExit
            End If

            ' The statement executed next is whatever gf_CreateCommonTblStr leaves in strSQL for
            ' the named master table.
            gf_CreateCommonTblStr("M_Entity_Main", strSQL)
            gf_ExecuteDataset(strSQL)
            ' dtEntity is not assigned in this method, so it must already be loaded when this
            ' restore runs.
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                bResult = False
                GoTo gotoExit
            End If

            gf_CreateCommonTblStr("M_Compare_Version", strSQL)
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_Compare_Version_Restore", dtMCompareVersion) Then
                bResult = False
                GoTo gotoExit
            End If

            gf_CreateCommonTblStr("M_Period", strSQL)
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                bResult = False
                GoTo gotoExit
            End If

            gf_CreateCommonTblStr("M_COA_LevelFour", strSQL)
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                bResult = False
                GoTo gotoExit
            End If

            gf_CreateCommonTblStr("M_COA_LevelTwo", strSQL)
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_COA_LevelTwo_Restore", dtCOALevelTwo) Then
                bResult = False
                GoTo gotoExit
            End If

            gf_CreateCommonTblStr("M_COA_LevelThree", strSQL)
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_COA_LevelThree_Restore", dtCOALevelThree) Then
                bResult = False
                GoTo gotoExit
            End If

            ' The only input to the merge procedure is the group code taken from gCompanyCode; all
            ' row data reaches it through the staging tables.
            cmd = New SqlParameter("@GroupCode", SqlDbType.Int)
            cmd.Value = gCompanyCode

            'Call stored procedure to update table.
            If dtTrxCompareExpectedMain.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure _
                                             , sGet _
                                             , cmd) = 0 Then
                    ' On a 0 return the staging tables are dropped before reporting failure, so no
                    ' partial staging data is left behind in this case.
                    strSQL = strSQLExist
                    ldatasetRes = gf_ExecuteDataset(strSQL)
                    Call gf_DropData(ldatasetRes)
                    bResult = False
                    GoTo gotoExit
                End If

            End If

            ' Normal-path cleanup; it runs only when every bulk copy succeeded.
            strSQL = strSQLExist
            ldatasetRes = gf_ExecuteDataset(strSQL)
            Call gf_DropData(ldatasetRes)
' The label sits inside the Try, which is what lets the GoTo statements in the same block reach
' it.
gotoExit:

        Catch ex As Exception
            ' If the drop inside the Catch throws too, that exception leaves the method, because
            ' the Catch is not itself protected.
            Call gclsError.gf_ErrorHandler(ex, False)
            strSQL = strSQLExist
            ldatasetRes = gf_ExecuteDataset(strSQL)
            Call gf_DropData(ldatasetRes)
            bResult = False
        End Try
        ' bResult becomes False only on a failed bulk copy, a 0 procedure return or an exception.
        gf_CompareExpected = bResult
    End Function 'gf_CompareExpected     

    ''' <summary>
    ''' Restores TB code-category data through three staging tables: Main, Detail and the entity
    ''' master, merged by Finproc_M_Compare_TBCodeCat_RestoreInsert. M_Entity_Main_Restore is also
    ''' dropped and recreated by the other restore methods, so these methods work on the same
    ''' staging name one at a time.
    ''' </summary>
    Private Function gf_CompareTBCodeCat(ByRef ldataset As DataSet) As Boolean
        Dim bResult As Boolean
        Dim ldatasetRes As DataSet
        ' Only these three tables are dropped here, so COA or period staging tables left by
        ' another restore are not touched by this method.
        Dim strSQLExist As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_Compare_TBCodeCat_Main_Restore', 'M_Compare_TBCodeCat_Detail_Restore', 'M_Entity_Main_Restore')"
        Dim strSQL As String
        Dim cmd As SqlParameter
        Dim sGet As String

        Try
            bResult = True
            sGet = "Finproc_M_Compare_TBCodeCat_RestoreInsert"
            'Assign From Set
            With ldataset
                If .Tables.Count > 0 Then
                    ' If either name is missing from the DataSet, Tables(-1) throws and the method
                    ' returns False through the Catch.
                    dtMCompareTBCodeCatMain = .Tables(.Tables.IndexOf("M_Compare_TBCodeCat_Main"))
                    dtMCompareTBCodeCatDetail = .Tables(.Tables.IndexOf("M_Compare_TBCodeCat_Detail"))
                End If
            End With

            'Drop and creation existing DT Structure and append new data
            strSQL = strSQLExist
            ldatasetRes = gf_ExecuteDataset(strSQL)
            Call gf_DropData(ldatasetRes)

            ' Code and Description use the text types Fin_Code_NvarChar and Fin_Description,
            ' unlike the integer key columns.
            strSQL = "CREATE TABLE M_Compare_TBCodeCat_Main_Restore" & _
                     "(Fin_Compare_TBCodeCat_Code Fin_Code_Int NULL, " & _
                     "GroupCode Fin_Code_Int NULL, " & _
                     "Code Fin_Code_NvarChar NULL, " & _
                     "Description Fin_Description NULL, " & _
                     "EntityCode Fin_Code_Int NULL)"
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_Compare_TBCodeCat_Main_Restore", dtMCompareTBCodeCatMain) Then
                bResult = False
                GoTo gotoExit
            End If

            ' FromTBCode and ToTBCode are stored with Fin_Description, while the two category
            ' columns are integer codes.
            strSQL = "CREATE TABLE M_Compare_TBCodeCat_Detail_Restore" & _
                     "(Fin_Compare_TBCodeCat_Code Fin_Code_Int NULL, " & _
                     "FromTBCode Fin_Description NULL, " & _
                     "ToTBCode Fin_Description NULL, " & _
                     "CompareMainCat Fin_Code_Int NULL, " & _
                     "CompareSubCat Fin_Code_Int NULL)"
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_Compare_TBCodeCat_Detail_Restore", dtMCompareTBCodeCatDetail) Then
                bResult = False
                GoTo gotoExit
            End If

            gf_CreateCommonTblStr("M_Entity_Main", strSQL)
            gf_ExecuteDataset(strSQL)
            ' The same class field dtEntity feeds this staging table in all four restore methods.
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                bResult = False
                GoTo gotoExit
            End If

            cmd = New SqlParameter("@GroupCode", SqlDbType.Int)
            cmd.Value = gCompanyCode

            'Call stored procedure to update table.
            If dtMCompareTBCodeCatMain.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure _
                                             , sGet _
                                             , cmd) = 0 Then
                    strSQL = strSQLExist
                    ldatasetRes = gf_ExecuteDataset(strSQL)
                    Call gf_DropData(ldatasetRes)
                    bResult = False
                    GoTo gotoExit
                End If

            End If

            ' Normal-path cleanup of the three staging tables.
            strSQL = strSQLExist
            ldatasetRes = gf_ExecuteDataset(strSQL)
            Call gf_DropData(ldatasetRes)
gotoExit:

        Catch ex As Exception
            ' The error is reported first, then the staging tables are dropped, so a failure
            ' during the drop does not hide the original error report.
            Call gclsError.gf_ErrorHandler(ex, False)
            strSQL = strSQLExist
            ldatasetRes = gf_ExecuteDataset(strSQL)
            Call gf_DropData(ldatasetRes)
            bResult = False
        End Try
        gf_CompareTBCodeCat = bResult
    End Function 'gf_CompareTBCodeCat

    ''' <summary>
    ''' Restores comparison-tool data: Main, Detail, Extra and three note tables from the DataSet,
    ''' plus the same six master tables used by the expected restore. All of it is staged and then
    ''' merged by Finproc_Trx_Compare_Tool_RestoreInsert.
    ''' </summary>
    Private Function gf_CompareTool(ByRef ldataset As DataSet) As Boolean
        Dim bResult As Boolean
        Dim ldatasetRes As DataSet
        ' This list has twelve names, matching the six tool tables and six master tables created
        ' below, so each run starts and ends without them.
        Dim strSQLExist As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Compare_Tool_Main_Restore', 'Trx_Compare_Tool_Detail_Restore', 'Trx_Compare_Tool_Extra_Restore'," & _
                                    "                'Trx_Compare_Tool_NoteL2_Restore', 'Trx_Compare_Tool_NoteL3_Restore', 'Trx_Compare_Tool_NoteL4_Restore'," & _
                                    "                'M_Entity_Main_Restore', 'M_Compare_Version_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore'," & _
                                    "                'M_COA_LevelTwo_Restore', 'M_COA_LevelThree_Restore')"
        Dim strSQL As String
        Dim cmd As SqlParameter
        Dim sGet As String

        Try
            bResult = True
            sGet = "Finproc_Trx_Compare_Tool_RestoreInsert"
            'Assign From Set
            With ldataset
                ' All six named tables must be present in a non-empty DataSet; one missing name
                ' throws and the Catch returns False.
                If .Tables.Count > 0 Then
                    dtTrxCompareToolMain = .Tables(.Tables.IndexOf("Trx_Compare_Tool_Main"))
                    dtTrxCompareToolDetail = .Tables(.Tables.IndexOf("Trx_Compare_Tool_Detail"))
                    dtTrxCompareToolExtra = .Tables(.Tables.IndexOf("Trx_Compare_Tool_Extra"))
                    dtTrxCompareToolNoteL2 = .Tables(.Tables.IndexOf("Trx_Compare_Tool_NoteL2"))
                    dtTrxCompareToolNoteL3 = .Tables(.Tables.IndexOf("Trx_Compare_Tool_NoteL3"))
                    ' The L4 note table goes into the field dtTrxComparToolNoteL4, which is the
                    ' name used again for its bulk copy below.
                    dtTrxComparToolNoteL4 = .Tables(.Tables.IndexOf("Trx_Compare_Tool_NoteL4"))
                End If
            End With

            'Drop and creation existing DT Structure and append new data
            strSQL = strSQLExist
            ldatasetRes = gf_ExecuteDataset(strSQL)
            Call gf_DropData(ldatasetRes)

            ' Main carries both a Code and a Description next to the version, entity and period
            ' keys.
            strSQL = "CREATE TABLE Trx_Compare_Tool_Main_Restore" & _
                     "(Fin_Compare_Tool_Code Fin_Code_Int NULL, " & _
                     "GroupCode Fin_Code_Int NULL, " & _
                     "Code Fin_Code_NvarChar NULL, " & _
                     "Description Fin_Description NULL, " & _
                     "Fin_CompareVer_Code Fin_Code_Int NULL, " & _
                     "EntityCode Fin_Code_Int NULL, " & _
                     "Fin_Period_Code Fin_Code_Int NULL)"
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("Trx_Compare_Tool_Main_Restore", dtTrxCompareToolMain) Then
                bResult = False
                GoTo gotoExit
            End If

            ' The second column is literally named Fin_Code_Int and also uses the Fin_Code_Int
            ' type.
            strSQL = "CREATE TABLE Trx_Compare_Tool_Detail_Restore" & _
                     "(Fin_Compare_Tool_Code Fin_Code_Int NULL, " & _
                     "Fin_Code_Int Fin_Code_Int NULL, " & _
                     "Debit Fin_Value NULL, " & _
                     "Credit Fin_Value NULL)"
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("Trx_Compare_Tool_Detail_Restore", dtTrxCompareToolDetail) Then
                bResult = False
                GoTo gotoExit
            End If

            ' Extra holds the display and filter settings as nullable bit columns, plus
            ' MappingSort and Fin_Filter_COA_Code as integer codes.
            strSQL = "CREATE TABLE Trx_Compare_Tool_Extra_Restore" & _
                     "(Fin_Compare_Tool_Code Fin_Code_Int NULL, " & _
                     "MappingSort Fin_Code_Int NULL, " & _
                     "HideMapCode bit NULL, " & _
                     "HideL2VarZero bit NULL, " & _
                     "HideL2NetVar bit NULL, " & _
                     "HideL2ExpectedValue bit NULL, " & _
                     "HideL3VarZero bit NULL, " & _
                     "HideL3NetVar bit NULL, " & _
                     "HideL3ExpectedValue bit NULL, " & _
                     "HideL4VarZero bit NULL, " & _
                     "HideL4NetVar bit NULL, " & _
                     "HideL4ExpectedValue bit NULL, " & _
                     "Fin_Filter_COA_Code Fin_Code_Int NULL, " & _
                     "UnMap bit NULL, " & _
                     "MapL4 bit NULL, " & _
                     "MapWithError bit NULL, " & _
                     "MapWithoutError bit NULL, " & _
                     "HideL2Amt BIT NULL, " & _
                     "HideL3Amt BIT NULL, " & _
                     "HideL4Amt BIT NULL, " & _
                     "MainCatFilter BIT NULL, " & _
                     "SubCatFilter BIT NULL, " & _
                     "HideL2TBAmt BIT NULL, " & _
                     "HideL3TBAmt BIT NULL, " & _
                     "HideL4TBAmt BIT NULL)"
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("Trx_Compare_Tool_Extra_Restore", dtTrxCompareToolExtra) Then
                bResult = False
                GoTo gotoExit
            End If

            ' The three note tables share the layout of tool code, COA key for that level, and a
            ' Fin_MediumDescription note.
            strSQL = "CREATE TABLE Trx_Compare_Tool_NoteL2_Restore" & _
                     "(Fin_Compare_Tool_Code Fin_Code_Int NULL, " & _
                     "Fin_COA_LevelTwo_Code Fin_Code_Int NULL, " & _
                     "Note Fin_MediumDescription NULL)"
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("Trx_Compare_Tool_NoteL2_Restore", dtTrxCompareToolNoteL2) Then
                bResult = False
                GoTo gotoExit
            End If

            strSQL = "CREATE TABLE Trx_Compare_Tool_NoteL3_Restore" & _
                     "(Fin_Compare_Tool_Code Fin_Code_Int NULL, " & _
                     "Fin_COA_LevelThree_Code Fin_Code_Int NULL, " & _
                     "Note Fin_MediumDescription NULL)"
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("Trx_Compare_Tool_NoteL3_Restore", dtTrxCompareToolNoteL3) Then
                bResult = False
                GoTo gotoExit
            End If

            strSQL = "CREATE TABLE Trx_Compare_Tool_NoteL4_Restore" & _
                     "(Fin_Compare_Tool_Code Fin_Code_Int NULL, " & _
                     "Fin_COA_Code Fin_Code_Int NULL, " & _
                     "Note Fin_MediumDescription NULL)"
            gf_ExecuteDataset(strSQL)
            ' A failure at any bulk copy leaves the staging tables created so far in place; the
            ' next call removes them through its first drop.
            If Not gf_BulkCopy("Trx_Compare_Tool_NoteL4_Restore", dtTrxComparToolNoteL4) Then
                bResult = False
                GoTo gotoExit
            End If

            gf_CreateCommonTblStr("M_Entity_Main", strSQL)
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                bResult = False
                GoTo gotoExit
            End If

            gf_CreateCommonTblStr("M_Compare_Version", strSQL)
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_Compare_Version_Restore", dtMCompareVersion) Then
                bResult = False
                GoTo gotoExit
            End If

            gf_CreateCommonTblStr("M_Period", strSQL)
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                bResult = False
                GoTo gotoExit
            End If

            ' The master staging steps are the same as in gf_CompareExpected and run in the same
            ' order.
            gf_CreateCommonTblStr("M_COA_LevelFour", strSQL)
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                bResult = False
                GoTo gotoExit
            End If

            gf_CreateCommonTblStr("M_COA_LevelTwo", strSQL)
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_COA_LevelTwo_Restore", dtCOALevelTwo) Then
                bResult = False
                GoTo gotoExit
            End If

            gf_CreateCommonTblStr("M_COA_LevelThree", strSQL)
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_COA_LevelThree_Restore", dtCOALevelThree) Then
                bResult = False
                GoTo gotoExit
            End If

            cmd = New SqlParameter("@GroupCode", SqlDbType.Int)
            cmd.Value = gCompanyCode

            'Call stored procedure to update table.
            If dtTrxCompareToolMain.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure _
                                             , sGet _
                                             , cmd) = 0 Then
                    strSQL = strSQLExist
                    ldatasetRes = gf_ExecuteDataset(strSQL)
                    Call gf_DropData(ldatasetRes)
                    bResult = False
                    GoTo gotoExit
                End If

            End If

            ' Normal-path cleanup of all twelve staging tables.
            strSQL = strSQLExist
            ldatasetRes = gf_ExecuteDataset(strSQL)
            Call gf_DropData(ldatasetRes)
gotoExit:

        Catch ex As Exception
            ' The Catch repeats the drop so that staging tables are also removed after an
            ' exception.
            Call gclsError.gf_ErrorHandler(ex, False)
            strSQL = strSQLExist
            ldatasetRes = gf_ExecuteDataset(strSQL)
            Call gf_DropData(ldatasetRes)
            bResult = False
        End Try
        gf_CompareTool = bResult
    End Function 'gf_CompareTool

    ''' <summary>
    ''' Restores journal comparison data: Main, Detail and Extra tables plus the entity, version,
    ''' period, level-four COA and industries masters, merged by
    ''' Finproc_Trx_Compare_Jr_RestoreInsert. Unlike the other restores, it writes the sys.tables
    ''' lookup result back into the ByRef ldataset argument.
    ''' </summary>
    Private Function gf_CompareJr(ByRef ldataset As DataSet) As Boolean
        Dim bResult As Boolean
        Dim ldatasetRes As DataSet
        ' M_Industries_Restore is in this list, and the COA level two and three staging tables are
        ' not, matching the masters this method creates.
        Dim strSQLExist As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Compare_Jr_Main_Restore', 'Trx_Compare_Jr_Detail_Restore', 'Trx_Compare_Jr_Extra_Restore'," & _
                                    "                'M_Entity_Main_Restore', 'M_Compare_Version_Restore', 'M_Period_Restore', 'M_COA_LevelFour_Restore'," & _
                                    "                'M_Industries_Restore')"
        Dim strSQL As String
        Dim cmd As SqlParameter
        Dim sGet As String

        Try
            bResult = True
            sGet = "Finproc_Trx_Compare_Jr_RestoreInsert"
            'Assign From Set
            With ldataset
                If .Tables.Count > 0 Then
                    ' With an empty DataSet these fields keep their earlier values, and the
                    ' row-count check at the end reads the old dtTrxCompareJrMain.
                    dtTrxCompareJrMain = .Tables(.Tables.IndexOf("Trx_Compare_Jr_Main"))
                    dtTrxCompareJrDetail = .Tables(.Tables.IndexOf("Trx_Compare_Jr_Detail"))
                    dtTrxCompareJrExtra = .Tables(.Tables.IndexOf("Trx_Compare_Jr_Extra"))
                End If
            End With

            'Drop and creation existing DT Structure and append new data
            strSQL = strSQLExist
            ' This first lookup goes into ldatasetRes; the later ones reuse ldataset instead.
            ldatasetRes = gf_ExecuteDataset(strSQL)
            Call gf_DropData(ldatasetRes)

            strSQL = "CREATE TABLE Trx_Compare_Jr_Main_Restore" & _
                     "(Fin_Compare_Jr_Code Fin_Code_Int NULL, " & _
                     "GroupCode Fin_Code_Int NULL, " & _
                     "Fin_CompareVer_Code Fin_Code_Int NULL, " & _
                     "EntityCode Fin_Code_Int NULL, " & _
                     "Fin_Period_Code Fin_Code_Int NULL)"
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("Trx_Compare_Jr_Main_Restore", dtTrxCompareJrMain) Then
                bResult = False
                GoTo gotoExit
            End If

            ' Detail adds forex rate and amounts and three more coded keys (industry, customer
            ' location, customer assets) to the debit and credit columns.
            strSQL = "CREATE TABLE Trx_Compare_Jr_Detail_Restore" & _
                     "(Fin_Compare_Jr_Code Fin_Code_Int NULL, " & _
                     "Fin_COA_Code Fin_Code_Int NULL, " & _
                     "Debit Fin_Value NULL, " & _
                     "Credit Fin_Value NULL, " & _
                     "Forex_Rate Fin_Currency NULL, " & _
                     "Forex_Debit Fin_Value NULL, " & _
                     "Forex_Credit Fin_Value NULL, " & _
                     "Fin_IndustriesCode Fin_Code_Int NULL, " & _
                     "Fin_Customer_Location Fin_Code_Int NULL, " & _
                     "Fin_Customer_Assets Fin_Code_Int NULL)"
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("Trx_Compare_Jr_Detail_Restore", dtTrxCompareJrDetail) Then
                bResult = False
                GoTo gotoExit
            End If

            ' Extra holds the variance and rounding target codes, each split into COA, industry,
            ' customer location and customer assets, plus the SameAsVarianceCode flag.
            strSQL = "CREATE TABLE Trx_Compare_Jr_Extra_Restore" & _
                     "(Fin_Compare_Jr_Code Fin_Code_Int NULL, " & _
                     "Fin_Variance_COA_Code Fin_Code_Int NULL, " & _
                     "Fin_Variance_IndCode Fin_Code_Int NULL, " & _
                     "Fin_Variance_Cust_Loc Fin_Code_Int NULL, " & _
                     "Fin_Variance_Cust_Assets Fin_Code_Int NULL, " & _
                     "SameAsVarianceCode BIT NULL, " & _
                     "Fin_Round_COA_Code Fin_Code_Int NULL, " & _
                     "Fin_Round_IndCode Fin_Code_Int NULL, " & _
                     "Fin_Round_Cust_Loc Fin_Code_Int NULL, " & _
                     "Fin_Round_Cust_Assets Fin_Code_Int NULL)"
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("Trx_Compare_Jr_Extra_Restore", dtTrxCompareJrExtra) Then
                bResult = False
                GoTo gotoExit
            End If

            gf_CreateCommonTblStr("M_Entity_Main", strSQL)
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                bResult = False
                GoTo gotoExit
            End If

            gf_CreateCommonTblStr("M_Compare_Version", strSQL)
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_Compare_Version_Restore", dtMCompareVersion) Then
                bResult = False
                GoTo gotoExit
            End If

            gf_CreateCommonTblStr("M_Period", strSQL)
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                bResult = False
                GoTo gotoExit
            End If

            gf_CreateCommonTblStr("M_COA_LevelFour", strSQL)
            gf_ExecuteDataset(strSQL)
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                bResult = False
                GoTo gotoExit
            End If

            gf_CreateCommonTblStr("M_Industries", strSQL)
            gf_ExecuteDataset(strSQL)
            ' dtIndustries is used only by this restore.
            If Not gf_BulkCopy("M_Industries_Restore", dtIndustries) Then
                bResult = False
                GoTo gotoExit
            End If

            cmd = New SqlParameter("@GroupCode", SqlDbType.Int)
            cmd.Value = gCompanyCode

            'Call stored procedure to update table.
            If dtTrxCompareJrMain.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure _
                                             , sGet _
                                             , cmd) = 0 Then
                    strSQL = strSQLExist
                    ' Because ldataset is ByRef, the caller's DataSet variable now points to the
                    ' sys.tables result rather than the imported data.
                    ldataset = gf_ExecuteDataset(strSQL)
                    Call gf_DropData(ldataset)
                    bResult = False
                    GoTo gotoExit
                End If

            End If

            strSQL = strSQLExist
            ' The same replacement of the caller's DataSet happens on the normal path, so the
            ' caller cannot reuse its imported DataSet after this call.
            ldataset = gf_ExecuteDataset(strSQL)
            Call gf_DropData(ldataset)
gotoExit:

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            strSQL = strSQLExist
            ' The replacement also happens after an exception, before False is returned.
            ldataset = gf_ExecuteDataset(strSQL)
            Call gf_DropData(ldataset)
            bResult = False
        End Try
        gf_CompareJr = bResult
    End Function 'gf_CompareJr
End Class
