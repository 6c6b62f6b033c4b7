' Restores note-related data from a backup DataSet into the database in two ways. Batch tables are
' inserted row by row through stored procedures: each parent insert returns a new code through an
' output parameter, and its child rows are then inserted under that code. The other tables are
' staged: the method creates *_Restore tables, bulk-copies DataTables into them, runs one restore
' procedure with the current group and login, and then clears the staging tables. The class-level
' dt fields are shared state, set here from the DataSet or filled elsewhere and read by later
' methods. Each function returns False on failure and passes exceptions to gclsError.
Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData


#Region "NotesV2Backup"

    ''' <summary>
    ''' Inserts the detail rows of one TBData batch. The first argument is the batch code as stored
    ''' in the backup rows and picks the rows of dtTrxNotesV2TBDataBatchDetail to insert. The second
    ''' is the code the database gave the parent on insert, and it is the value written. Returns
    ''' True when no rows match.
    ''' </summary>
    Private Function gf_NTFSTBDataBatchDetail(ByRef sFinNTFSTBDataCode As String, ByRef sFinNTFSTBDataReturnCode As String) As Boolean
        Dim lb_RetValue As Boolean
        Dim larrResult() As DataRow

        Dim lspFinNTFSTBDataCode As SqlParameter
        Dim lspEntityCode As SqlParameter
        Dim lspFileName As SqlParameter

        Dim lstrStoredProcedure As String
        Try
            lb_RetValue = True


            lstrStoredProcedure = "Finproc_Trx_NotesV2_TBData_Batch_DetailInsert"
            ' The parameter objects are created once and their Values are overwritten for each
            ' row, so each call sends only the current row's values.
            lspFinNTFSTBDataCode = New SqlParameter("@Fin_NTFS_TBData_Code", SqlDbType.Int)
            lspEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            lspFileName = New SqlParameter("@FileName", SqlDbType.NVarChar, 255)

            ' The filter is built as text, so a code of "17" gives Fin_NTFS_TBData_Code = '17'.
            ' dtTrxNotesV2TBDataBatchDetail is not assigned here and must already hold the backup
            ' detail rows.
            larrResult = dtTrxNotesV2TBDataBatchDetail.Select("Fin_NTFS_TBData_Code = '" & sFinNTFSTBDataCode & "'")
            If larrResult.Length > 0 Then
                For intCounter As Integer = 0 To larrResult.Length - 1
                    ' Every detail row gets the parent's new code instead of its own stored code,
                    ' so the children point at the parent row just inserted in this database.
                    lspFinNTFSTBDataCode.Value = sFinNTFSTBDataReturnCode 'Update the Return Code from Main
                    ' The backup EntityCode goes through IsDBNumberNothing, is turned into a
                    ' string and is mapped by pf_EntityCodeTrans before it is sent, so the entity
                    ' is translated rather than copied.
                    lspEntityCode.Value = pf_EntityCodeTrans(CStr(clsExtended.IsDBNumberNothing(larrResult(intCounter)("EntityCode"))))
                    lspFileName.Value = clsExtended.IsDBStrNull(larrResult(intCounter)("FileName"))

                    ' A return of 0 from gf_ExecuteStoredProcedure is treated as failure.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, lspFinNTFSTBDataCode, lspEntityCode, lspFileName) = 0 Then
                        lb_RetValue = False
                        ' Exit Function leaves the loop at the first failure, so the rows after it
                        ' are not inserted.
                        Exit Function
                    End If
                Next
            End If
        Catch ex As Exception
            lb_RetValue = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
        Return lb_RetValue
    End Function


#End Region

#Region "NotesV2SubGroupBackup"

    'This part is for the SubGroup restore

    Private Function gf_NTFSV2_SubGrComment(ByRef lDataSet As DataSet) As Boolean
        Dim lb_RetValue As Boolean

        ' This query lists which of the four staging tables exist, and its result goes to
        ' gf_DropData. It runs at the start, after success, after a failed procedure and in Catch,
        ' so that tables left by an earlier or failed run do not block the CREATE TABLE statements
        ' below.
        Dim drop As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_NotesV2_SubGrComment_Restore', 'M_Period_Restore', 'M_Entity_Main_Restore', 'M_NotesV2_Setup_Main_Restore')"
        Dim statement As String
        Dim lDropDataset As DataSet

        Dim lspGroupCode As SqlParameter
        Dim lspLoginId As SqlParameter
        Dim lstrStoredProcedure As String

        Try
            lb_RetValue = True

            lstrStoredProcedure = "Finproc_Trx_NotesV2_SubGrComment_RestoreInsert"

            ' When the DataSet has tables, the field is replaced by Trx_NotesV2_SubGrComment. If
            ' that name is absent, IndexOf gives -1, the indexer throws and control goes to Catch.
            ' With no tables at all, the field keeps its previous contents.
            If lDataSet.Tables.Count > 0 Then dtTrxNotesV2SubGrComment = lDataSet.Tables(lDataSet.Tables.IndexOf("Trx_NotesV2_SubGrComment"))

            statement = drop
            lDropDataset = clsConnection.gf_ExecuteDataset(statement)
            gf_DropData(lDropDataset)

            ' This staging table is written out in full. The other three take their CREATE text
            ' from gf_CreateCommonTblStr, which the next steps rely on to fill statement.
            statement = "CREATE TABLE Trx_NotesV2_SubGrComment_Restore(Fin_NotesV2_GrCommentCode Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, Fin_Notes_Code Fin_Code_Int NULL, Fin_Period_Code Fin_Code_Int NULL, CommentOne NVARCHAR(2500) NULL, CommentTwo NVARCHAR(2500) NULL, LoginId Fin_Code_Int NULL)"
            Call clsConnection.gf_ExecuteDataset(statement)
            ' A failed bulk copy returns at once without the cleanup query. Any staging tables
            ' created so far remain until the next call's opening cleanup.
            If gf_BulkCopy("Trx_NotesV2_SubGrComment_Restore", dtTrxNotesV2SubGrComment) = False Then
                lb_RetValue = False
                Exit Function
            End If

            ' Period, entity and setup-main data are staged before the procedure runs. dtPeriod,
            ' dtEntity and dtMNotesV2SetupMain are not set in this method and must be filled
            ' beforehand.
            Call gf_CreateCommonTblStr("M_Period", statement)
            Call clsConnection.gf_ExecuteDataset(statement)
            If gf_BulkCopy("M_Period_Restore", dtPeriod) = False Then
                lb_RetValue = False
                Exit Function
            End If

            Call gf_CreateCommonTblStr("M_Entity_Main", statement)
            Call clsConnection.gf_ExecuteDataset(statement)
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                lb_RetValue = False
                Exit Function
            End If

            Call gf_CreateCommonTblStr("M_NotesV2_Setup_Main", statement)
            Call clsConnection.gf_ExecuteDataset(statement)
            If gf_BulkCopy("M_NotesV2_Setup_Main_Restore", dtMNotesV2SetupMain) = False Then
                lb_RetValue = False
                Exit Function
            End If

            ' The procedure receives only the current company code as @GroupCode and the current
            ' login. The row data reaches it through the staging tables.
            lspGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lspLoginId = New SqlParameter("@LoginID", SqlDbType.Int)

            lspGroupCode.Value = globalModule.gCompanyCode
            lspLoginId.Value = globalModule.gLoginId

            ' With no comment rows, the procedure is skipped, but the staging tables are still
            ' created, filled and cleared.
            If dtTrxNotesV2SubGrComment.Rows.Count > 0 Then
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, lspGroupCode, lspLoginId) = 0 Then
                    statement = drop
                    lDropDataset = clsConnection.gf_ExecuteDataset(statement)
                    gf_DropData(lDropDataset)
                    lb_RetValue = False
                    Exit Function
                End If
            End If

            statement = drop
            lDropDataset = clsConnection.gf_ExecuteDataset(statement)
            gf_DropData(lDropDataset)

        Catch ex As Exception
            ' The error is logged before cleanup. The cleanup runs inside Catch, so an exception
            ' there leaves the method instead of returning False.
            gclsError.gf_ErrorHandler(ex, False)
            statement = drop
            lDropDataset = clsConnection.gf_ExecuteDataset(statement)
            gf_DropData(lDropDataset)
            lb_RetValue = False
        End Try
        Return lb_RetValue
    End Function

    'NotesV2_SubGroup_Import_Batch_Main and NotesV2_SubGroup_Import_Batch_Detail

    'Import Batch Main
    Private Function gf_NTFSSubGrpImportBatchMain(ByRef lDataset As DataSet) As Boolean
        ' Restores sub-group import batches. Each main row is inserted, its new code is read from
        ' the output parameter, and that batch's detail rows are then inserted with it by
        ' gf_NTFSSubGrpImportBatchDetail. The parent must be inserted first because the children
        ' need the returned code.
        Dim lb_RetValue As Boolean
        Dim lrow As DataRow
        'Passing Stored Procedure
        Dim lspGroupCode As SqlParameter
        Dim lspBatchName As SqlParameter
        Dim lspDefaultDirectory As SqlParameter

        Dim lspLoginId As SqlParameter
        'Return Code
        Dim lspReturnCode As SqlParameter
        Dim lstrStoredProcedure As String
        Dim lintcounter As Integer

        Try
            lb_RetValue = True
            lstrStoredProcedure = "Finproc_Trx_NotesV2_SubGrImport_Batch_MainInsert"

            With lDataset
                If .Tables.Count > 0 Then
                    ' Both tables come from the same DataSet here. The detail method only reads
                    ' dtTrxNotesV2SubGrImportBatchDetail, so it depends on this assignment.
                    dtTrxNotesV2SubGrImportBatchMain = .Tables(.Tables.IndexOf("Trx_NotesV2_SubGrImport_Batch_Main"))
                    dtTrxNotesV2SubGrImportBatchDetail = .Tables(.Tables.IndexOf("Trx_NotesV2_SubGrImport_Batch_Detail"))

                End If
            End With

            lspGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lspBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            lspDefaultDirectory = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            lspLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            ' This is the output that carries the new batch code. Its Direction is set inside the
            ' loop before each call.
            lspReturnCode = New SqlParameter("@Fin_NTFS_SubGrImport_Batch_ReturnCode", SqlDbType.Int)

            With dtTrxNotesV2SubGrImportBatchMain
                If .Rows.Count > 0 Then
                    For lintcounter = 0 To .Rows.Count - 1
                        'getting the row from the Data table
                        'which was taken from the dataset

                        lrow = .Rows(lintcounter)

                        lspGroupCode.Value = globalModule.gCompanyCode
                        ' Batch name and directory come from the backup row through IsDBStrNull.
                        ' Group and login are the current session's values, not the backup's.
                        lspBatchName.Value = clsExtended.IsDBStrNull(lrow("BatchName"))
                        lspDefaultDirectory.Value = clsExtended.IsDBStrNull(lrow("DefaultDirectory"))
                        lspLoginId.Value = globalModule.gLoginId
                        lspReturnCode.Direction = ParameterDirection.Output

                        'Execute the Stored Procedure to insert, But take the return code
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, lspGroupCode, lspBatchName, lspDefaultDirectory, lspLoginId, lspReturnCode) = 0 Then
                            lb_RetValue = False
                            Exit Function
                        Else
                            'Insert the child
                            'This property is used to get the Output from SP
                            If gf_NTFSSubGrpImportBatchDetail(clsExtended.IsDBStrNull(lrow("Fin_NTFS_SubGrImport_Batch_Code")), lspReturnCode.Value) = False Then
                                lb_RetValue = False
                                Exit Function
                            End If
                        End If
                        lrow = Nothing
                    Next
                End If
            End With

        Catch ex As Exception
            lb_RetValue = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
        Return lb_RetValue
    End Function

    ''' <summary>
    ''' Inserts sub-group batch details the same way as gf_NTFSTBDataBatchDetail. It selects rows of
    ''' dtTrxNotesV2SubGrImportBatchDetail whose batch code equals the first argument and inserts
    ''' each under the second, the parent's returned code. Returns True when nothing matches.
    ''' </summary>
    Private Function gf_NTFSSubGrpImportBatchDetail(ByRef sFinNTFSSubGrImportBatchCode As String, ByRef sFinNTFSSubGrImportBatchReturnCode As String) As Boolean
        Dim lb_RetValue As Boolean
        Dim larrResult() As DataRow

        Dim lspFinNTFSSubGrImportBatchCode As SqlParameter
        Dim lspEntityCode As SqlParameter
        Dim lspFileName As SqlParameter

        Dim lstrStoredProcedure As String

        Try

            lb_RetValue = True

            lstrStoredProcedure = "Finproc_Trx_NotesV2_SubGrImport_Batch_DetailInsert"
            lspFinNTFSSubGrImportBatchCode = New SqlParameter("@Fin_NTFS_SubGrImport_Batch_Code", SqlDbType.Int)
            lspEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            lspFileName = New SqlParameter("@FileName", SqlDbType.NVarChar, 255)


            ' For a backup code of "3", the filter reads Fin_NTFS_SubGrImport_Batch_Code = '3'.
            larrResult = dtTrxNotesV2SubGrImportBatchDetail.Select("Fin_NTFS_SubGrImport_Batch_Code = '" & sFinNTFSSubGrImportBatchCode & "'")
            If larrResult.Length > 0 Then
                For intCounter As Integer = 0 To larrResult.Length - 1
                    ' The parent's new code replaces the row's stored batch code so the details
                    ' attach to the freshly inserted parent.
                    lspFinNTFSSubGrImportBatchCode.Value = sFinNTFSSubGrImportBatchReturnCode 'Update the Return Code from Main
                    ' The entity code is translated through pf_EntityCodeTrans, as in the TBData
                    ' details.
                    lspEntityCode.Value = pf_EntityCodeTrans(CStr(clsExtended.IsDBNumberNothing(larrResult(intCounter)("EntityCode"))))
                    lspFileName.Value = clsExtended.IsDBStrNull(larrResult(intCounter)("FileName"))

                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, lspFinNTFSSubGrImportBatchCode, lspEntityCode, lspFileName) = 0 Then
                        lb_RetValue = False
                        Exit Function
                    End If
                Next
            End If
        Catch ex As Exception
            lb_RetValue = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
        Return lb_RetValue
    End Function


#End Region

#Region "M_Notes_Conversion"
    'This is the Restore Part for Notes Conversion

    Private Function pf_NTFSConversion(ByRef ldataset As DataSet) As Boolean
        ' Inserts each conversion row one at a time and writes the code the procedure returns back
        ' into the same row, under the new column Fin_New_Notes_Conversion_Code. The three restore
        ' methods below bulk-copy dtMNotesConversion into M_Notes_Conversion_Restore, so this
        ' method must run before them if those copies are to carry the new codes.
        Dim lb_RetValue As Boolean

        Dim lspFin_Notes_Conversion_Code As SqlParameter
        Dim lspCode As SqlParameter
        Dim lspDescription As SqlParameter
        Dim lspLoginId As SqlParameter
        Dim lspGroupCode As SqlParameter
        Dim lspFin_Notes_Conversion_ReturnCode As SqlParameter
        Dim lstrStoredProcedure As String
        Dim lintCounter As Integer

        Try
            lb_RetValue = True
            'My Stored Procedure
            lstrStoredProcedure = "Finproc_M_Notes_ConversionInsert"

            With ldataset
                ' The same -1 and no-table behaviour applies here as in the other methods.
                If .Tables.Count > 0 Then dtMNotesConversion = .Tables(.Tables.IndexOf("M_Notes_Conversion"))
            End With

            lspFin_Notes_Conversion_Code = New SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)
            lspGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lspCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            lspDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            lspLoginId = New SqlParameter("@LoginID", SqlDbType.Int)
            lspFin_Notes_Conversion_ReturnCode = New SqlParameter("@Fin_Notes_Conversion_ReturnCode", SqlDbType.Int)

            With dtMNotesConversion
                ' Columns.Add throws DuplicateNameException if the column already exists, so a
                ' second call on the same table goes to Catch. The column is added even when the
                ' table has no rows.
                .Columns.Add("Fin_New_Notes_Conversion_Code", GetType(System.String))
                If .Rows.Count > 0 Then


                    For lintCounter = 0 To .Rows.Count - 1

                        ' Zero is sent as the code on every row, so the backup's code is not
                        ' passed. The new code comes back through the output parameter.
                        lspFin_Notes_Conversion_Code.Value = 0
                        lspGroupCode.Value = globalModule.gCompanyCode
                        lspCode.Value = clsExtended.IsDBStrNull(.Rows(lintCounter)("Code"))
                        lspDescription.Value = clsExtended.IsDBStrNull(.Rows(lintCounter)("Description"))
                        lspLoginId.Value = globalModule.gLoginId
                        lspFin_Notes_Conversion_ReturnCode.Direction = ParameterDirection.Output
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, lspFin_Notes_Conversion_Code, lspGroupCode, lspCode, lspDescription, lspLoginId, lspFin_Notes_Conversion_ReturnCode) = 0 Then
                            lb_RetValue = False
                            lb_RetValue = False
                            Exit Function
                        Else
                            ' The column is typed String, so a returned 52 is stored as "52" in
                            ' the row that was just inserted.
                            .Rows(lintCounter)("Fin_New_Notes_Conversion_Code") = lspFin_Notes_Conversion_ReturnCode.Value

                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            lb_RetValue = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
        Return lb_RetValue
    End Function


   
#End Region


    ''' <summary>
    ''' Stages dtMNotesConvesionNotes, dtMNotesConversion and dtMNotesV2SetupMain into *_Restore
    ''' tables. It then runs Finproc_M_Notes_ConvesionNotes_RestoreInsert once with the current
    ''' group and login, and clears the staging tables. It has the same shape as
    ''' gf_NTFSV2_SubGrComment: clear, create and copy each table, call the procedure only when
    ''' there are rows, then clear again.
    ''' </summary>
    Private Function gf_NTFSNotesConversion(ByRef ldataset As DataSet) As Boolean
        Dim lb_RetValue As Boolean

        ' These names must match the CREATE targets below. A staging table added to this method
        ' must also be listed here, or the cleanup will not find it.
        Dim drop As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_Notes_ConvesionNotes_Restore', 'M_Notes_Conversion_Restore', 'M_NotesV2_Setup_Main_Restore')"
        Dim statement As String
        Dim lDropDataset As DataSet

        Dim lspGroupCode As SqlParameter
        Dim lspLoginId As SqlParameter
        Dim lstrStoredProcedure As String

        Try
            lb_RetValue = True

            lstrStoredProcedure = "Finproc_M_Notes_ConvesionNotes_RestoreInsert"

            With ldataset
                If .Tables.Count > 0 Then dtMNotesConvesionNotes = .Tables(.Tables.IndexOf("M_Notes_ConvesionNotes"))
            End With

            'DROP TABLES FIRST
            statement = drop
            lDropDataset = clsConnection.gf_ExecuteDataset(statement)
            gf_DropData(lDropDataset)

            ' Columns use the database's own types such as Fin_Code_Int and Fin_Description. The
            ' table is created empty before the bulk copy fills it.
            statement = "CREATE TABLE M_Notes_ConvesionNotes_Restore(Fin_Notes_ConversionNotes_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, Fin_Notes_Conversion_Code Fin_Code_Int NULL, Fin_Notes_Code Fin_Code_Int NULL, Code Fin_Code_NvarChar NULL, Description Fin_Description NULL, LoginID Fin_Code_Int NULL)"
            Call clsConnection.gf_ExecuteDataset(statement)
            If gf_BulkCopy("M_Notes_ConvesionNotes_Restore", dtMNotesConvesionNotes) = False Then
                lb_RetValue = False
                Exit Function
            End If

            Call gf_CreateCommonTblStr("M_Notes_Conversion", statement)
            Call clsConnection.gf_ExecuteDataset(statement)
            ' dtMNotesConversion includes Fin_New_Notes_Conversion_Code here when
            ' pf_NTFSConversion has already run on it.
            If gf_BulkCopy("M_Notes_Conversion_Restore", dtMNotesConversion) = False Then
                lb_RetValue = False
                Exit Function
            End If

            Call gf_CreateCommonTblStr("M_NotesV2_Setup_Main", statement)
            Call clsConnection.gf_ExecuteDataset(statement)
            If gf_BulkCopy("M_NotesV2_Setup_Main_Restore", dtMNotesV2SetupMain) = False Then
                lb_RetValue = False
                Exit Function
            End If

            lspGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lspLoginId = New SqlParameter("@LoginID", SqlDbType.Int)

            lspGroupCode.Value = globalModule.gCompanyCode
            lspLoginId.Value = globalModule.gLoginId

            ' With no rows in dtMNotesConvesionNotes, the procedure is skipped but the staging
            ' tables are still built and cleared.
            If dtMNotesConvesionNotes.Rows.Count > 0 Then
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, lspGroupCode, lspLoginId) = 0 Then
                    ' On a 0 result, the staging tables are cleared before returning False.
                    statement = drop
                    lDropDataset = clsConnection.gf_ExecuteDataset(statement)
                    gf_DropData(lDropDataset)
                    lb_RetValue = False
                    Exit Function
                End If
            End If

            ' This is the normal cleanup after the procedure has run or been skipped.
            statement = drop
            lDropDataset = clsConnection.gf_ExecuteDataset(statement)
            gf_DropData(lDropDataset)

        Catch ex As Exception
            ' The error is logged first. The cleanup inside Catch can itself throw, and that
            ' exception is not caught here.
            gclsError.gf_ErrorHandler(ex, False)
            statement = drop
            lDropDataset = clsConnection.gf_ExecuteDataset(statement)
            gf_DropData(lDropDataset)
            lb_RetValue = False
        End Try
        Return lb_RetValue
    End Function


#Region "M_Notes_ConversionSubCat"

    ''' <summary>
    ''' Performs the same staged restore for conversion sub-categories. dtMNotesConversionSubCat is
    ''' taken from the DataSet, while dtMNotesConversion and dtMNotesSubCategory must already be
    ''' filled. Finproc_M_Notes_ConversionSubCat_RestoreInsert runs once, only when there are
    ''' sub-category conversion rows.
    ''' </summary>
    Private Function gf_NTFSSubCatConversion(ByRef ldataset As DataSet) As Boolean
        Dim lb_RetValue As Boolean
        ' These must be the same three table names that are created below, so the clear-first and
        ' clear-after steps cover them all.
        Dim drop As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_Notes_ConversionSubCat_Restore', 'M_Notes_Conversion_Restore', 'M_Notes_SubCategory_Restore')"
        Dim statement As String
        Dim lDropDataset As DataSet

        Dim lspGroupCode As SqlParameter
        Dim lspLoginId As SqlParameter
        Dim lstrStoredProcedure As String

        Try
            lb_RetValue = True

            lstrStoredProcedure = "Finproc_M_Notes_ConversionSubCat_RestoreInsert"

            With ldataset
                ' If M_Notes_ConversionSubCat is missing, IndexOf returns -1 and the indexer
                ' throws into Catch.
                If .Tables.Count > 0 Then dtMNotesConversionSubCat = .Tables(.Tables.IndexOf("M_Notes_ConversionSubCat"))
            End With

            'DROP TABLES FIRST
            statement = drop
            lDropDataset = clsConnection.gf_ExecuteDataset(statement)
            gf_DropData(lDropDataset)

            ' The layout matches the ConvesionNotes staging table except that
            ' Fin_Notes_SubCategory_Code takes the place of the notes code.
            statement = "CREATE TABLE M_Notes_ConversionSubCat_Restore(Fin_Notes_ConversionSubCat_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, Fin_Notes_Conversion_Code Fin_Code_Int NULL, Fin_Notes_SubCategory_Code Fin_Code_Int NULL, Code Fin_Code_NvarChar NULL, Description Fin_Description NULL, LoginID Fin_Code_Int NULL)"
            Call clsConnection.gf_ExecuteDataset(statement)
            If gf_BulkCopy("M_Notes_ConversionSubCat_Restore", dtMNotesConversionSubCat) = False Then
                lb_RetValue = False
                Exit Function
            End If

            Call gf_CreateCommonTblStr("M_Notes_Conversion", statement)
            Call clsConnection.gf_ExecuteDataset(statement)
            If gf_BulkCopy("M_Notes_Conversion_Restore", dtMNotesConversion) = False Then
                lb_RetValue = False
                Exit Function
            End If

            Call gf_CreateCommonTblStr("M_Notes_SubCategory", statement)
            Call clsConnection.gf_ExecuteDataset(statement)
            ' dtMNotesSubCategory is not assigned in this method. It must be filled before the
            ' call.
            If gf_BulkCopy("M_Notes_SubCategory_Restore", dtMNotesSubCategory) = False Then
                lb_RetValue = False
                Exit Function
            End If
            lspGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lspLoginId = New SqlParameter("@LoginID", SqlDbType.Int)

            lspGroupCode.Value = globalModule.gCompanyCode
            lspLoginId.Value = globalModule.gLoginId

            ' The procedure gets only the group and login, and every row comes from the staging
            ' tables.
            If dtMNotesConversionSubCat.Rows.Count > 0 Then
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, lspGroupCode, lspLoginId) = 0 Then
                    statement = drop
                    lDropDataset = clsConnection.gf_ExecuteDataset(statement)
                    gf_DropData(lDropDataset)
                    lb_RetValue = False
                    Exit Function
                End If
            End If

            statement = drop
            lDropDataset = clsConnection.gf_ExecuteDataset(statement)
            gf_DropData(lDropDataset)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            statement = drop
            lDropDataset = clsConnection.gf_ExecuteDataset(statement)
            gf_DropData(lDropDataset)
            lb_RetValue = False
        End Try
        Return lb_RetValue
    End Function

#End Region

#Region "M_Notes_ConversionSubTranx"

    ''' <summary>
    ''' Performs the same staged restore for conversion sub-transactions, using
    ''' dtMNotesConversionSubTranx, dtMNotesConversion and dtMNotesSubTranx.
    ''' Finproc_M_Notes_ConversionSubTranx_RestoreInsert runs once with the current group and login
    ''' when there are rows.
    ''' </summary>
    Private Function gf_NTFSSubTranxConversion(ByRef ldataset As DataSet) As Boolean
        Dim lb_RetValue As Boolean
        Dim drop As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('M_Notes_ConversionSubTranx_Restore', 'M_Notes_Conversion_Restore', 'M_Notes_SubTranx_Restore')"
        Dim statement As String
        Dim lDropDataset As DataSet


        Dim lspGroupCode As SqlParameter
        Dim lspLoginId As SqlParameter
        Dim lstrStoredProcedure As String

        Try
            lb_RetValue = True


            lstrStoredProcedure = "Finproc_M_Notes_ConversionSubTranx_RestoreInsert"

            With ldataset
                If .Tables.Count > 0 Then dtMNotesConversionSubTranx = .Tables(.Tables.IndexOf("M_Notes_ConversionSubTranx"))
            End With

            'DROP TABLES FIRST
            statement = drop
            lDropDataset = clsConnection.gf_ExecuteDataset(statement)
            gf_DropData(lDropDataset)

            ' Description here is plain nvarchar(200) rather than the Fin_Description type used in
            ' the other staging tables. The first column keeps the name
            ' Fin_Notes_ConversionSubCat_Code.
            statement = "CREATE TABLE M_Notes_ConversionSubTranx_Restore(Fin_Notes_ConversionSubCat_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, Fin_Notes_Conversion_Code Fin_Code_Int NULL, Fin_Notes_SubTranx_Code Fin_Code_Int NULL, Code Fin_Code_NvarChar NULL, Description nvarchar(200) NULL, LoginID Fin_Code_Int NULL)"
            Call clsConnection.gf_ExecuteDataset(statement)
            If gf_BulkCopy("M_Notes_ConversionSubTranx_Restore", dtMNotesConversionSubTranx) = False Then
                lb_RetValue = False
                Exit Function
            End If

            Call gf_CreateCommonTblStr("M_Notes_Conversion", statement)
            Call clsConnection.gf_ExecuteDataset(statement)
            If gf_BulkCopy("M_Notes_Conversion_Restore", dtMNotesConversion) = False Then
                lb_RetValue = False
                Exit Function
            End If


            Call gf_CreateCommonTblStr("M_Notes_SubTranx", statement)
            Call clsConnection.gf_ExecuteDataset(statement)
            ' dtMNotesSubTranx is read from the field as it stands. A failure here returns before
            ' the staging tables are cleared.
            If gf_BulkCopy("M_Notes_SubTranx_Restore", dtMNotesSubTranx) = False Then
                lb_RetValue = False
                Exit Function
            End If

            lspGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lspLoginId = New SqlParameter("@LoginID", SqlDbType.Int)

            lspGroupCode.Value = globalModule.gCompanyCode
            lspLoginId.Value = globalModule.gLoginId

            ' An empty sub-transaction table skips the procedure but still passes through the
            ' cleanup below.
            If dtMNotesConversionSubTranx.Rows.Count > 0 Then
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrStoredProcedure, lspGroupCode, lspLoginId) = 0 Then
                    statement = drop
                    lDropDataset = clsConnection.gf_ExecuteDataset(statement)
                    gf_DropData(lDropDataset)
                    lb_RetValue = False
                    Exit Function
                End If
            End If

            ' Clearing on the success path leaves no staging tables for the next restore method,
            ' which also creates M_Notes_Conversion_Restore.
            statement = drop
            lDropDataset = clsConnection.gf_ExecuteDataset(statement)
            gf_DropData(lDropDataset)

        Catch ex As Exception
            ' The error is logged, the staging tables are cleared, and False is returned.
            gclsError.gf_ErrorHandler(ex, False)
            statement = drop
            lDropDataset = clsConnection.gf_ExecuteDataset(statement)
            gf_DropData(lDropDataset)
            lb_RetValue = False
        End Try
        Return lb_RetValue
    End Function

#End Region

End Class
