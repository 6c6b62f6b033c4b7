' Restores notes subgroup exclusions, notes subgroup natures and XBRL setup data from an imported
' DataSet into the database. Most methods follow the same sequence. They assign named DataTables
' from the DataSet to class fields and drop any leftover _Restore staging tables found through
' sys.tables. They then create the staging tables again, bulk copy the fields into them, and run a
' RestoreInsert stored procedure for the current company, but only when the method's main table
' has rows. Finally they drop the staging tables. pf_XBRLSet instead inserts set rows one at a
' time and stores each returned code in dtMXBRLSet, which the later XBRL methods stage. Several
' methods also stage fields that they never assign, so those fields must already be filled.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Windows.Forms
Imports System.Math
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

Imports FMergeControl.clsFmerge_Control
Imports FinTPSConfig.clsConfig
Imports FMergeSecurity.clsFMerge_Security
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class clsImport
    Inherits clsData

#Region "Declare Table !"

#End Region

#Region "SubGroup"
    ''' <summary>
    ''' Restores exclusion export groups. It stages the main and detail tables from lDataSet plus
    ''' four notes setup tables held in fields, then runs the restore procedure for gCompanyCode and
    ''' gLoginId. It returns False on a bulk copy failure, a procedure failure or an exception. It
    ''' returns True otherwise, including when the main table is empty and the procedure is skipped.
    ''' </summary>
    Private Function gf_NotesV2SubGroupExcl(ByRef lDataSet As DataSet) As Boolean
        Dim lSQLString As String
        Dim ldataset2 As DataSet

        ' Lists every staging table this method creates. The same query clears leftovers before
        ' creation and cleans up after success or failure, so any staging table added later must
        ' also be added here.
        Dim lSQL_Check_Table As String = "SELECT * FROM sys.tables WITH (NOLOCK) " _
                                          & "WHERE Name IN ('M_NotesV2_SubGroupExport_Excl_Main_Restore', 'M_NotesV2_SubGroupExport_Excl_Detail_Restore', " _
                                          & "               'M_NotesV2_Setup_Main_Restore', 'M_Notes_SubCategory_Restore', 'M_Notes_SubTranx_Restore', " _
                                          & "               'M_Notes_Conversion_Restore')"

        Dim lGroupCode As SqlParameter
        Dim lLoginID As SqlParameter

        Dim lCommand As String

        Dim lResult As Boolean

        Try
            lResult = True
            lCommand = "Finproc_M_NotesV2_SubGroupExport_Excl_RestoreInsert"

            With lDataSet
                ' If lDataSet has no tables, both fields keep whatever they held before. If a
                ' table name is absent, IndexOf returns -1 and indexing with it throws, which
                ' lands in the Catch and returns False.
                If .Tables.Count > 0 Then
                    dtMNotesV2SubGroupExportExclMain = .Tables(.Tables.IndexOf("M_NotesV2_SubGroupExport_Excl_Main"))
                    dtMNotesV2SubGroupExportExclDetail = .Tables(.Tables.IndexOf("M_NotesV2_SubGroupExport_Excl_Detail"))
                End If
            End With

            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            ' Clearing first matters because CREATE TABLE fails when a table of that name already
            ' exists. This includes tables left by an earlier call whose bulk copy failed, since
            ' those exits jump past the final drop.
            gf_DropData(ldataset2)

            ' Column names and order must line up with dtMNotesV2SubGroupExportExclMain for the
            ' bulk copy. The column types are database alias types that must exist in the target
            ' database.
            lSQLString = "CREATE TABLE M_NotesV2_SubGroupExport_Excl_Main_Restore(" _
            & "Fin_Notes_Export_Excl_Code Fin_Code_Int NULL, " _
            & "GroupCode Fin_Code_Int NULL, " _
            & "Code Fin_Code_NvarChar NULL, " _
            & "Description Fin_Description NULL, " _
            & "Fin_Notes_Code Fin_Code_Int NULL, " _
            & "LoginID Fin_Code_Int NULL, " _
            & "Fin_Notes_Conversion_Code Fin_Code_Int NULL)"
            ' gf_ExecuteDataset also runs DDL here; its result is not used.
            gf_ExecuteDataset(lSQLString)

            ' gf_BulkCopy reports failure by returning False rather than throwing. The jump then
            ' skips the closing drop, so the staging tables remain until the next call clears
            ' them.
            If Not Me.gf_BulkCopy("M_NotesV2_SubGroupExport_Excl_Main_Restore", dtMNotesV2SubGroupExportExclMain) Then
                lResult = False
                GoTo Check_GroupOut
            End If

            lSQLString = "CREATE TABLE M_NotesV2_SubGroupExport_Excl_Detail_Restore(" _
            & "Fin_Notes_Export_Excl_Code Fin_Code_Int NULL, " _
            & "Fin_Notes_SubCategory_Code Fin_Code_Int NULL, " _
            & "Fin_Notes_SubTranx_Code Fin_Code_Int NULL)"
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_NotesV2_SubGroupExport_Excl_Detail_Restore", dtMNotesV2SubGroupExportExclDetail) Then
                lResult = False
                GoTo Check_GroupOut
            End If

            ' gf_CreateCommonTblStr fills lSQLString with the statement that creates the staging
            ' table the next bulk copy writes to. dtMNotesV2SetupMain and the three tables after
            ' it are not loaded from lDataSet here, so they must already hold data when this
            ' method runs.
            Call gf_CreateCommonTblStr("M_NotesV2_Setup_Main", lSQLString)
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_NotesV2_Setup_Main_Restore", dtMNotesV2SetupMain) Then
                lResult = False
                GoTo Check_GroupOut
            End If

            Call gf_CreateCommonTblStr("M_Notes_SubCategory", lSQLString)
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_Notes_SubCategory_Restore", dtMNotesSubCategory) Then
                lResult = False
                GoTo Check_GroupOut
            End If

            Call gf_CreateCommonTblStr("M_Notes_SubTranx", lSQLString)
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_Notes_SubTranx_Restore", dtMNotesSubTranx) Then
                lResult = False
                GoTo Check_GroupOut
            End If

            Call gf_CreateCommonTblStr("M_Notes_Conversion", lSQLString)
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_Notes_Conversion_Restore", dtMNotesConversion) Then
                lResult = False
                GoTo Check_GroupOut
            End If

            ' The procedure is given only the company and login. It works from the staging tables,
            ' so all six must be filled before this call.
            lGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lLoginID = New SqlParameter("@LoginID", SqlDbType.Int)
            lGroupCode.Value = gCompanyCode
            lLoginID.Value = gLoginId

            ' With no main rows the procedure is skipped, and the method still drops the staging
            ' tables and returns True.
            If dtMNotesV2SubGroupExportExclMain.Rows.Count > 0 Then
                ' A return of 0 from gf_ExecuteStoredProcedure counts as failure, and the staging
                ' tables are dropped before leaving.
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lCommand, lGroupCode, lLoginID) = 0 Then
                    lSQLString = lSQL_Check_Table
                    ldataset2 = gf_ExecuteDataset(lSQLString)

                    gf_DropData(ldataset2)

                    lResult = False

                    GoTo Check_GroupOut
                End If
            End If

            ' On the success path the staging tables are dropped, so only the procedure's effects
            ' remain.
            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            gf_DropData(ldataset2)

        Catch ex As Exception
            ' The exception is reported before cleanup. If the cleanup query itself throws, that
            ' exception is not caught here and reaches the caller.
            gclsError.gf_ErrorHandler(ex, False)

            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            gf_DropData(ldataset2)

            lResult = False
        End Try

' Every exit path, whether normal, a jump or the Catch, arrives here, so lResult alone decides the
' return value.
Check_GroupOut:
        gf_NotesV2SubGroupExcl = lResult

    End Function

    ''' <summary>
    ''' Runs the same sequence as gf_NotesV2SubGroupExcl for nature export groups, with the same
    ''' four shared notes fields. The structural difference is the extra Nature column in the detail
    ''' staging table.
    ''' </summary>
    Private Function gf_NotesV2SubGroupNature(ByRef lDataSet As DataSet) As Boolean
        Dim lSQLString As String
        Dim ldataset2 As DataSet

        Dim lSQL_Check_Table As String = "SELECT * FROM sys.tables WITH (NOLOCK) " _
                                          & "WHERE Name IN ('M_NotesV2_SubGroupExport_Nature_Main_Restore', 'M_NotesV2_SubGroupExport_Nature_Detail_Restore', " _
                                          & "               'M_NotesV2_Setup_Main_Restore', 'M_Notes_SubCategory_Restore', 'M_Notes_SubTranx_Restore', " _
                                          & "               'M_Notes_Conversion_Restore')"

        Dim lGroupCode As SqlParameter
        Dim lLoginID As SqlParameter

        Dim lCommand As String

        Dim lResult As Boolean


        Try
            lResult = True
            lCommand = "Finproc_M_NotesV2_SubGroupExport_Nature_RestoreInsert"

            With lDataSet
                If .Tables.Count > 0 Then
                    ' A missing table name makes IndexOf return -1, and the failed indexing is
                    ' caught below, returning False.
                    dtMNotesV2SubGroupExportNatureMain = .Tables(.Tables.IndexOf("M_NotesV2_SubGroupExport_Nature_Main"))
                    dtMNotesV2SubGroupExportNatureDetail = .Tables(.Tables.IndexOf("M_NotesV2_SubGroupExport_Nature_Detail"))
                End If
            End With

            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            gf_DropData(ldataset2)

            lSQLString = "CREATE TABLE M_NotesV2_SubGroupExport_Nature_Main_Restore(" _
            & "Fin_Notes_Export_Nature_Code Fin_Code_Int NULL, " _
            & "GroupCode Fin_Code_Int NULL, " _
            & "Code Fin_Code_NvarChar NULL, " _
            & "Description Fin_Description NULL, " _
            & "Fin_Notes_Code Fin_Code_Int NULL, " _
            & "LoginID Fin_Code_Int NULL, " _
            & "Fin_Notes_Conversion_Code Fin_Code_Int NULL)"
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_NotesV2_SubGroupExport_Nature_Main_Restore", dtMNotesV2SubGroupExportNatureMain) Then
                lResult = False
                GoTo Check_GroupOut
            End If

            ' Nature is the fourth column, so dtMNotesV2SubGroupExportNatureDetail must supply it
            ' in that position for the bulk copy.
            lSQLString = "CREATE TABLE M_NotesV2_SubGroupExport_Nature_Detail_Restore(" _
            & "Fin_Notes_Export_Nature_Code Fin_Code_Int NULL, " _
            & "Fin_Notes_SubCategory_Code Fin_Code_Int NULL, " _
            & "Fin_Notes_SubTranx_Code Fin_Code_Int NULL, " _
            & "Nature Fin_Code_NvarChar NULL)"
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_NotesV2_SubGroupExport_Nature_Detail_Restore", dtMNotesV2SubGroupExportNatureDetail) Then
                lResult = False
                GoTo Check_GroupOut
            End If

            Call gf_CreateCommonTblStr("M_NotesV2_Setup_Main", lSQLString)
            gf_ExecuteDataset(lSQLString)

            ' dtMNotesV2SetupMain is staged from the field, not from lDataSet, so it must already
            ' be filled.
            If Not Me.gf_BulkCopy("M_NotesV2_Setup_Main_Restore", dtMNotesV2SetupMain) Then
                lResult = False
                GoTo Check_GroupOut
            End If

            Call gf_CreateCommonTblStr("M_Notes_SubCategory", lSQLString)
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_Notes_SubCategory_Restore", dtMNotesSubCategory) Then
                lResult = False
                GoTo Check_GroupOut
            End If

            Call gf_CreateCommonTblStr("M_Notes_SubTranx", lSQLString)
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_Notes_SubTranx_Restore", dtMNotesSubTranx) Then
                lResult = False
                GoTo Check_GroupOut
            End If

            Call gf_CreateCommonTblStr("M_Notes_Conversion", lSQLString)
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_Notes_Conversion_Restore", dtMNotesConversion) Then
                lResult = False
                GoTo Check_GroupOut
            End If

            lGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lLoginID = New SqlParameter("@LoginID", SqlDbType.Int)
            lGroupCode.Value = gCompanyCode
            lLoginID.Value = gLoginId

            ' The procedure runs only when the nature main table has rows; an empty table still
            ' yields True.
            If dtMNotesV2SubGroupExportNatureMain.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lCommand, lGroupCode, lLoginID) = 0 Then
                    lSQLString = lSQL_Check_Table
                    ldataset2 = gf_ExecuteDataset(lSQLString)

                    gf_DropData(ldataset2)

                    lResult = False

                    GoTo Check_GroupOut
                End If
            End If

            ' The success path drops all six staging tables named in lSQL_Check_Table.
            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            gf_DropData(ldataset2)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            gf_DropData(ldataset2)

            lResult = False

        End Try

Check_GroupOut:
        gf_NotesV2SubGroupNature = lResult

    End Function

#End Region

    ''' <summary>
    ''' Inserts each XBRL set row through Finproc_M_XBRL_SetInsert and writes the code the procedure
    ''' returns into a new Fin_New_XBRL_Set_Code column on dtMXBRLSet. The section, item, worksheet
    ''' and category restores bulk copy dtMXBRLSet, so they see these codes only if this runs first.
    ''' The first failed insert returns False, leaving earlier rows inserted and later rows with no
    ''' new code.
    ''' </summary>
    Private Function pf_XBRLSet(ByRef ldataset As DataSet) As Boolean
        Dim lCommand As String

        Dim lFin_XBRL_Set_Code As SqlParameter
        Dim lFin_XBRL_Set_CodeReturn As SqlParameter
        Dim lGroupCode As SqlParameter
        Dim lCode As SqlParameter
        Dim lDescription As SqlParameter
        Dim lFin_CurrencyCode As SqlParameter
        Dim lMethodBS As SqlParameter
        Dim lMethodPL As SqlParameter
        Dim i As Integer

        Try

            pf_XBRLSet = True

            lCommand = "Finproc_M_XBRL_SetInsert"

            With ldataset
                If .Tables.Count > 0 Then
                    ' With no tables in ldataset, dtMXBRLSet keeps its earlier value and the loop
                    ' below works on that table.
                    dtMXBRLSet = .Tables(.Tables.IndexOf("M_XBRL_Set"))
                End If
            End With

            ' Parameter objects are created once and reused for every row, so each value is
            ' reassigned on every iteration. @Code is sized to 20 characters and @Description to
            ' 100.
            lFin_XBRL_Set_Code = New SqlParameter("@Fin_XBRL_Set_Code", SqlDbType.Int)
            lGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            lDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            lFin_CurrencyCode = New SqlParameter("@Fin_CurrencyCode", SqlDbType.Int)
            lMethodBS = New SqlParameter("@MethodBS", SqlDbType.Int)
            lMethodPL = New SqlParameter("@MethodPL", SqlDbType.Int)
            lFin_XBRL_Set_CodeReturn = New SqlParameter("@Fin_XBRL_Set_CodeReturn", SqlDbType.Int)

            With Me.dtMXBRLSet
                ' Adding a column that already exists throws. This method must therefore run only
                ' once per loaded dtMXBRLSet; a second call ends in the Catch and returns False.
                .Columns.Add("Fin_New_XBRL_Set_Code", GetType(System.String))

                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' @Fin_XBRL_Set_Code is always sent as 0, and the code the procedure
                        ' assigns comes back through the output parameter instead.
                        lFin_XBRL_Set_Code.Value = 0
                        lGroupCode.Value = gCompanyCode
                        lCode.Value = IsDBStrNull(.Rows(i).Item("Code"))
                        lDescription.Value = IsDBStrNull(.Rows(i).Item("Description"))
                        ' The row's currency code goes through pf_Currency before binding rather
                        ' than being sent as imported.
                        lFin_CurrencyCode.Value = pf_Currency(IsDBNumberNull(.Rows(i).Item("Fin_CurrencyCode")))
                        lMethodBS.Value = IsDBNumberNothing(.Rows(i).Item("MethodBS"))
                        lMethodPL.Value = IsDBNumberNothing(.Rows(i).Item("MethodPL"))
                        lFin_XBRL_Set_CodeReturn.Direction = ParameterDirection.Output

                        ' A return of 0 stops the loop at row i. Rows before i keep their inserts
                        ' and their new codes.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lCommand, lFin_XBRL_Set_Code, lGroupCode, lCode, lDescription, lFin_CurrencyCode, lMethodBS, lMethodPL, lFin_XBRL_Set_CodeReturn) = 0 Then
                            pf_XBRLSet = False
                            pf_XBRLSet = False
                            GoTo Update_Out
                        End If

                        ' This records the procedure's output for this row, and the staged copies
                        ' of dtMXBRLSet carry it forward.
                        .Rows(i).Item("Fin_New_XBRL_Set_Code") = lFin_XBRL_Set_CodeReturn.Value

                    Next

                End If

            End With
Update_Out:

        Catch ex As Exception
            pf_XBRLSet = False
            ' The error handler gets True here, unlike the restore methods, which pass False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Restores XBRL section headers and detail rows for the current company through staging
    ''' tables, along with a staged copy of dtMXBRLSet. It returns False on a bulk copy, procedure
    ''' or exception failure. It returns True when the section table is empty.
    ''' </summary>
    Private Function gf_XBRLSection(ByRef ldataset As DataSet) As Boolean
        Dim lSQLString As String
        Dim lCommand As String
        Dim ldataset2 As DataSet

        Dim lSQL_Check_Table As String = "SELECT * FROM sys.tables WITH (NOLOCK) " _
                                         & "WHERE Name IN ('M_XBRL_SectionMain_Restore', 'M_XBRL_SectionDetail_Restore', 'M_XBRL_Set_Restore')"

        Dim lGroupCode As SqlParameter

        Try

            gf_XBRLSection = True

            lCommand = "Finproc_M_XBRL_Section_RestoreInsert"
            With ldataset
                If .Tables.Count > 0 Then
                    dtMXBRLSectionMain = .Tables(.Tables.IndexOf("M_XBRL_SectionMain"))
                    dtMXBRLSectionDetail = .Tables(.Tables.IndexOf("M_XBRL_SectionDetail"))
                End If
            End With

            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            ' Leftover staging tables from an earlier failed call must be removed before the
            ' CREATE statements below can succeed.
            gf_DropData(ldataset2)

            Call gf_CreateCommonTblStr("M_XBRL_SectionMain", lSQLString)
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_XBRL_SectionMain_Restore", dtMXBRLSectionMain) Then
                gf_XBRLSection = False
                GoTo Update_Out
            End If

            ' Only the section code and ObreRixSource are staged, and dtMXBRLSectionDetail must
            ' present columns in that order.
            lSQLString = "CREATE TABLE M_XBRL_SectionDetail_Restore(" _
            & "Fin_XBRL_Section_Code Fin_Code_Int NULL, " _
            & "ObreRixSource Fin_Code_Int NULL)"
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_XBRL_SectionDetail_Restore", dtMXBRLSectionDetail) Then
                gf_XBRLSection = False
                GoTo Update_Out
            End If

            Call gf_CreateCommonTblStr("M_XBRL_Set", lSQLString)
            gf_ExecuteDataset(lSQLString)

            ' dtMXBRLSet is not read from ldataset here. It is the table pf_XBRLSet assigns and
            ' extends with Fin_New_XBRL_Set_Code.
            If Not Me.gf_BulkCopy("M_XBRL_Set_Restore", dtMXBRLSet) Then
                gf_XBRLSection = False
                GoTo Update_Out
            End If

            ' Only the company code is passed; unlike the notes restores, no login parameter is
            ' sent.
            lGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lGroupCode.Value = gCompanyCode

            ' The procedure is skipped when there are no section rows.
            If dtMXBRLSectionMain.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lCommand, lGroupCode) = 0 Then
                    lSQLString = lSQL_Check_Table
                    ldataset2 = gf_ExecuteDataset(lSQLString)

                    gf_DropData(ldataset2)

                    gf_XBRLSection = False
                    GoTo Update_Out
                End If
            End If

            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            gf_DropData(ldataset2)

' The label sits inside the Try, so jumping to it leaves without running the Catch and without
' dropping the staging tables.
Update_Out:
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            gf_DropData(ldataset2)

            gf_XBRLSection = False
        End Try

    End Function

    ''' <summary>
    ''' Restores XBRL items. It stages dtMXBRLItem together with dtMXBRLSectionMain and dtMXBRLSet,
    ''' neither of which it loads, so gf_XBRLSection and pf_XBRLSet must have assigned those fields
    ''' first. Its failure handling and return value match gf_XBRLSection.
    ''' </summary>
    Private Function gf_XBRLItem(ByRef ldataset As DataSet) As Boolean
        Dim lSQLString As String
        Dim lCommand As String
        Dim ldataset2 As DataSet

        Dim lSQL_Check_Table As String = "SELECT * FROM sys.tables WITH (NOLOCK) " _
                                         & "WHERE Name IN ('M_XBRL_Item_Restore', 'M_XBRL_SectionMain_Restore', 'M_XBRL_Set_Restore')"

        Dim lGroupCode As SqlParameter

        Try

            gf_XBRLItem = True

            lCommand = "Finproc_M_XBRL_Item_RestoreInsert"
            With ldataset
                If .Tables.Count > 0 Then
                    dtMXBRLItem = .Tables(.Tables.IndexOf("M_XBRL_Item"))
                End If
            End With

            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            gf_DropData(ldataset2)

            Call gf_CreateCommonTblStr("M_XBRL_Item", lSQLString)
            gf_ExecuteDataset(lSQLString)

            ' A failed copy jumps out without dropping, so the next call's opening drop removes
            ' these tables.
            If Not Me.gf_BulkCopy("M_XBRL_Item_Restore", dtMXBRLItem) Then
                gf_XBRLItem = False
                GoTo Update_Out
            End If

            ' dtMXBRLSectionMain is staged as well, and it must already hold the section rows.
            Call gf_CreateCommonTblStr("M_XBRL_SectionMain", lSQLString)
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_XBRL_SectionMain_Restore", dtMXBRLSectionMain) Then
                gf_XBRLItem = False
                GoTo Update_Out
            End If

            Call gf_CreateCommonTblStr("M_XBRL_Set", lSQLString)
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_XBRL_Set_Restore", dtMXBRLSet) Then
                gf_XBRLItem = False
                GoTo Update_Out
            End If

            lGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lGroupCode.Value = gCompanyCode

            ' The restore procedure runs only when there are item rows; otherwise the staging
            ' tables are dropped and True is returned.
            If dtMXBRLItem.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lCommand, lGroupCode) = 0 Then
                    lSQLString = lSQL_Check_Table
                    ldataset2 = gf_ExecuteDataset(lSQLString)

                    gf_DropData(ldataset2)

                    gf_XBRLItem = False
                    GoTo Update_Out
                End If
            End If

            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            gf_DropData(ldataset2)

' A jump here bypasses cleanup.
Update_Out:
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            gf_DropData(ldataset2)

            gf_XBRLItem = False
        End Try

    End Function

    ''' <summary>
    ''' Restores XBRL main categories and their detail rows, following the same sequence as
    ''' gf_XBRLSection. The staged dtMXBRLSet is the table pf_XBRLSet assigns.
    ''' </summary>
    Private Function gf_XBRLWorksheet(ByRef ldataset As DataSet) As Boolean
        Dim lSQLString As String
        Dim lCommand As String
        Dim ldataset2 As DataSet

        Dim lSQL_Check_Table As String = "SELECT * FROM sys.tables WITH (NOLOCK) " _
                                         & "WHERE Name IN ('M_XBRL_MainCat_Main_Restore', 'M_XBRL_MainCat_Detail_Restore', 'M_XBRL_Set_Restore')"

        Dim lGroupCode As SqlParameter

        Try

            gf_XBRLWorksheet = True

            lCommand = "Finproc_M_XBRL_Worksheet_RestoreInsert"
            With ldataset
                If .Tables.Count > 0 Then
                    dtMXBRLMainCatMain = .Tables(.Tables.IndexOf("M_XBRL_MainCat_Main"))
                    dtMXBRLMainCatDetail = .Tables(.Tables.IndexOf("M_XBRL_MainCat_Detail"))
                End If
            End With

            ' Clearing must come first, because the CREATE statements fail if any of these three
            ' tables still exists.
            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            gf_DropData(ldataset2)

            Call gf_CreateCommonTblStr("M_XBRL_MainCat_Main", lSQLString)
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_XBRL_MainCat_Main_Restore", dtMXBRLMainCatMain) Then
                gf_XBRLWorksheet = False
                GoTo Update_Out
            End If

            ' dtMXBRLMainCatDetail must supply the main category code and then ObreRixSource, in
            ' that order.
            lSQLString = "CREATE TABLE M_XBRL_MainCat_Detail_Restore(" _
            & "Fin_XBRL_MainCat_Code Fin_Code_Int NULL, " _
            & "ObreRixSource Fin_Code_Int NULL)"
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_XBRL_MainCat_Detail_Restore", dtMXBRLMainCatDetail) Then
                gf_XBRLWorksheet = False
                GoTo Update_Out
            End If

            Call gf_CreateCommonTblStr("M_XBRL_Set", lSQLString)
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_XBRL_Set_Restore", dtMXBRLSet) Then
                gf_XBRLWorksheet = False
                GoTo Update_Out
            End If

            lGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lGroupCode.Value = gCompanyCode

            ' The procedure is skipped when dtMXBRLMainCatMain is empty, and the method still
            ' returns True.
            If dtMXBRLMainCatMain.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lCommand, lGroupCode) = 0 Then
                    lSQLString = lSQL_Check_Table
                    ldataset2 = gf_ExecuteDataset(lSQLString)

                    gf_DropData(ldataset2)

                    gf_XBRLWorksheet = False
                    GoTo Update_Out
                End If
            End If

            ' The success path drops the three staging tables named in lSQL_Check_Table.
            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            gf_DropData(ldataset2)

Update_Out:
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            gf_DropData(ldataset2)

            gf_XBRLWorksheet = False
        End Try

    End Function

    ''' <summary>
    ''' Restores XBRL subcategories. It stages dtMXBRLSubCat with dtMXBRLMainCatMain and dtMXBRLSet,
    ''' which it does not load, so they must already be assigned, as gf_XBRLWorksheet and pf_XBRLSet
    ''' do. Its return value follows the same rules as the other restores.
    ''' </summary>
    Private Function gf_XBRLCategory(ByRef ldataset As DataSet) As Boolean
        Dim lSQLString As String
        Dim lCommand As String
        Dim ldataset2 As DataSet

        Dim lSQL_Check_Table As String = "SELECT * FROM sys.tables WITH (NOLOCK) " _
                                         & "WHERE Name IN ('M_XBRL_SubCat_Restore', 'M_XBRL_MainCat_Main_Restore', 'M_XBRL_Set_Restore')"

        Dim lGroupCode As SqlParameter

        Try

            gf_XBRLCategory = True

            lCommand = "Finproc_M_XBRL_Category_RestoreInsert"
            With ldataset
                If .Tables.Count > 0 Then
                    dtMXBRLSubCat = .Tables(.Tables.IndexOf("M_XBRL_SubCat"))
                End If
            End With

            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            gf_DropData(ldataset2)

            Call gf_CreateCommonTblStr("M_XBRL_SubCat", lSQLString)
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_XBRL_SubCat_Restore", dtMXBRLSubCat) Then
                gf_XBRLCategory = False
                GoTo Update_Out
            End If

            Call gf_CreateCommonTblStr("M_XBRL_MainCat_Main", lSQLString)
            gf_ExecuteDataset(lSQLString)

            ' If dtMXBRLMainCatMain has never been assigned, the bulk copy gets no table, and the
            ' outcome depends on how gf_BulkCopy or the Catch handles it.
            If Not Me.gf_BulkCopy("M_XBRL_MainCat_Main_Restore", dtMXBRLMainCatMain) Then
                gf_XBRLCategory = False
                GoTo Update_Out
            End If

            Call gf_CreateCommonTblStr("M_XBRL_Set", lSQLString)
            gf_ExecuteDataset(lSQLString)

            If Not Me.gf_BulkCopy("M_XBRL_Set_Restore", dtMXBRLSet) Then
                gf_XBRLCategory = False
                GoTo Update_Out
            End If

            lGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lGroupCode.Value = gCompanyCode

            ' The procedure runs only when there are subcategory rows; an empty table returns True
            ' after cleanup.
            If dtMXBRLSubCat.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lCommand, lGroupCode) = 0 Then
                    lSQLString = lSQL_Check_Table
                    ldataset2 = gf_ExecuteDataset(lSQLString)

                    gf_DropData(ldataset2)

                    gf_XBRLCategory = False
                    GoTo Update_Out
                End If
            End If

            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            gf_DropData(ldataset2)

Update_Out:
        Catch ex As Exception
            ' Errors are reported without stopping the import, then the staging tables are dropped
            ' and False is returned.
            gclsError.gf_ErrorHandler(ex, False)

            lSQLString = lSQL_Check_Table
            ldataset2 = gf_ExecuteDataset(lSQLString)

            gf_DropData(ldataset2)

            gf_XBRLCategory = False
        End Try

    End Function

End Class
