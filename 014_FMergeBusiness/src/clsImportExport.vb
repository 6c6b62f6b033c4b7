' Restores imported Notes V2 data into the database for the current company: template setups,
' template plans and transaction batches. The two restore methods copy class fields taken from the
' imported dataset into *_Restore tables through gf_BulkCopy, run a stored procedure with
' gCompanyCode and gLoginId, and then drop the restore tables again. The two pf_ lookups turn
' imported setup and plan codes into local codes by matching code and description, and they read
' the same class fields that the restore methods filled. The batch method inserts each imported
' batch through a stored procedure and resolves its template code with those lookups, so setups
' and plans must be restored first on the same instance.
Imports System.Data.SqlClient

Partial Public Class clsImport
    Inherits clsData

#Region "  Data Table  "
#End Region

#Region "Notes Template Format Setup V2.0"

    ''' <summary>
    ''' Returns True when every bulk copy succeeds and the procedure is either skipped or returns
    ''' non-zero. The fields loaded below remain set after the call, and pf_FinNTFSTemplateSetup and
    ''' gf_NTFSTemplatePlanV2 both read dtMNotesV2SetupMain from them.
    ''' </summary>
    Private Function gf_NTFSTemplateSetupV2(ByRef ldataset As DataSet) As Boolean

        ' Holds the listing of existing restore tables for the first clean-out only; the later
        ' cleanups load their listing into ldataset instead.
        Dim iDtSetAddress As DataSet
        ' This one listing is used both for the clear-out before the tables are created and for
        ' the cleanup at the end. Every restore table this method creates must be named here, or
        ' it is never passed to gf_DropData.
        Dim lSql As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " _
                                     & "('M_NotesV2_Setup_Main_Restore', 'M_NotesV2_Setup_SubCategory_Restore', 'M_NotesV2_Setup_SubTranx_Restore', " _
                                     & "               'M_NotesV2_Setup_CellType_Restore', 'M_NotesV2_Setup_Extra_Restore', " _
                                     & "               'M_NotesV2_Setup_Extra_Details_Restore', 'M_NotesV2_Setup_Values_Restore', " _
                                     & "               'M_NotesV2_Setup_ValuesTwo_Restore', 'M_NotesV2_Setup_Formula_Restore', " _
                                     & "               'M_NotesV2_Setup_Formula_Details_Restore', 'M_NotesV2_Setup_Forex_Restore', " _
                                     & "               'M_NotesV2_Setup_Forex_Details_Restore', 'M_Notes_SubCategory_Restore', " _
                                     & "               'M_Notes_SubTranx_Restore', 'M_CashFlow_TransactionHeader_Restore', " _
                                     & "               'M_CashFlow_SubCategory_Restore')"
        Dim lstrSql As String
        Dim lchkSql As SqlParameter
        Dim lchkLoginId As SqlParameter
        Dim lstrspName As String

        Try

            ' Starts as True; each failure branch sets False before leaving.
            gf_NTFSTemplateSetupV2 = True

            ' The procedure is called with just @GroupCode and @LoginID; the imported rows are
            ' staged in the restore tables below before it runs.
            lstrspName = "Finproc_M_NotesV2_Setup_RestoreInsert"

            'Get datatables
            With ldataset
                ' With no tables in the dataset, the fields keep whatever an earlier call left in
                ' them.
                If .Tables.Count > 0 Then
                    ' IndexOf returns -1 for a missing table and Tables(-1) throws, which lands in
                    ' the Catch and returns False.
                    dtMNotesV2SetupMain = .Tables(.Tables.IndexOf("M_NotesV2_Setup_Main"))
                    dtMNotesV2SetupSubCategory = .Tables(.Tables.IndexOf("M_NotesV2_Setup_SubCategory"))
                    dtMNotesV2SetupSubTranx = .Tables(.Tables.IndexOf("M_NotesV2_Setup_SubTranx"))
                    dtMNotesV2SetupCellType = .Tables(.Tables.IndexOf("M_NotesV2_Setup_CellType"))
                    dtMNotesV2SetupExtra = .Tables(.Tables.IndexOf("M_NotesV2_Setup_Extra"))
                    dtMNotesV2SetupExtraDetails = .Tables(.Tables.IndexOf("M_NotesV2_Setup_Extra_Details"))
                    dtMNotesV2SetupValues = .Tables(.Tables.IndexOf("M_NotesV2_Setup_Values"))
                    dtMNotesV2SetupValuesTwo = .Tables(.Tables.IndexOf("M_NotesV2_Setup_ValuesTwo"))
                    dtMNotesV2SetupFormula = .Tables(.Tables.IndexOf("M_NotesV2_Setup_Formula"))
                    dtMNotesV2SetupFormulaDetails = .Tables(.Tables.IndexOf("M_NotesV2_Setup_Formula_Details"))
                    dtMNotesV2SetupForex = .Tables(.Tables.IndexOf("M_NotesV2_Setup_Forex"))
                    dtMNotesV2SetupForexDetails = .Tables(.Tables.IndexOf("M_NotesV2_Setup_Forex_Details"))

                End If
            End With

            lstrSql = lSql
            ' This runs before any CREATE TABLE below, so restore tables left by an earlier run
            ' that stopped early are removed before the same names are created again.
            iDtSetAddress = gf_ExecuteDataset(lstrSql)
            gf_DropData(iDtSetAddress)


            'Create Tables & Bulk Insert
            'dtMNotesV2SetupMain
            gf_CreateCommonTblStr("M_NotesV2_Setup_Main", lstrSql)
            ' The SQL executed here is whatever lstrSql holds after gf_CreateCommonTblStr. The
            ' result of gf_ExecuteDataset is not checked here or after any CREATE, so only
            ' gf_BulkCopy decides whether a step failed.
            gf_ExecuteDataset(lstrSql)
            ' Each step follows the same pattern: create the restore table, then bulk copy the
            ' matching field into it. The next table is created only if this copy succeeded.
            If Not gf_BulkCopy("M_NotesV2_Setup_Main_Restore", dtMNotesV2SetupMain) Then
                gf_NTFSTemplateSetupV2 = False
                ' A failed bulk copy jumps past the cleanup below, so restore tables created so
                ' far stay in place until a later run reaches its gf_DropData step.
                GoTo lbl_End
            End If

            'dtMNotesV2SetupSubCategory
            lstrSql = "CREATE TABLE M_NotesV2_Setup_SubCategory_Restore(Fin_Notes_Code Fin_Code_Int NULL, Fin_Notes_SubCategory_Code Fin_Code_Int NULL)"
            ' Every column is declared NULL and uses the database's Fin_ type names, so the
            ' restore table accepts rows with missing values.
            gf_ExecuteDataset(lstrSql)

            If Not gf_BulkCopy("M_NotesV2_Setup_SubCategory_Restore", dtMNotesV2SetupSubCategory) Then
                gf_NTFSTemplateSetupV2 = False
                GoTo lbl_End
            End If

            'dtMNotesV2SetupSubTranx
            lstrSql = "CREATE TABLE M_NotesV2_Setup_SubTranx_Restore(Fin_Notes_Code Fin_Code_Int NULL, Fin_Notes_SubTranx_Code Fin_Code_Int NULL, " _
                            & "Row_FontStyle Fin_Code_NvarChar NULL, Row_StyleOption Fin_Code_NvarChar NULL, Row_RateOption Fin_Code_NvarChar NULL, " _
                            & "RowVisibleOption Fin_Code_Int NULL, ApplicableToMainTranx BIT NULL)"
            gf_ExecuteDataset(lstrSql)

            If Not gf_BulkCopy("M_NotesV2_Setup_SubTranx_Restore", dtMNotesV2SetupSubTranx) Then
                gf_NTFSTemplateSetupV2 = False
                GoTo lbl_End
            End If

            'dtMNotesV2SetupCellType
            lstrSql = "CREATE TABLE M_NotesV2_Setup_CellType_Restore(Fin_Notes_Code Fin_Code_Int NULL, Fin_Notes_SubCategory_Code Fin_Code_Int NULL, " _
                            & "Fin_Notes_SubTranx_Code Fin_Code_Int NULL, Row_Values Fin_Code_NvarChar NULL)"
            gf_ExecuteDataset(lstrSql)

            If Not gf_BulkCopy("M_NotesV2_Setup_CellType_Restore", dtMNotesV2SetupCellType) Then
                gf_NTFSTemplateSetupV2 = False
                GoTo lbl_End
            End If

            'dtMNotesV2SetupExtra
            lstrSql = "CREATE TABLE M_NotesV2_Setup_Extra_Restore(Fin_Notes_Code Fin_Code_Int NULL, Fin_Notes_SubCategory_Code Fin_Code_Int NULL, " _
                            & "Fin_Notes_SubTranx_Code Fin_Code_Int NULL, Row_ForwardOption Fin_Code_NvarChar NULL, ValuesSetting Fin_Description NULL, " _
                            & "Nature Fin_Code_NvarChar NULL, IsSectionAccCode bit NULL, SameAsSectionAccCode bit NULL)"
            gf_ExecuteDataset(lstrSql)

            If Not gf_BulkCopy("M_NotesV2_Setup_Extra_Restore", dtMNotesV2SetupExtra) Then
                gf_NTFSTemplateSetupV2 = False
                GoTo lbl_End
            End If

            'dtMNotesV2SetupExtraDetails
            lstrSql = "CREATE TABLE M_NotesV2_Setup_Extra_Details_Restore(Fin_Notes_Code Fin_Code_Int NULL, Fin_Notes_SubCategory_Code Fin_Code_Int NULL, " _
                            & "Fin_Notes_SubTranx_Code Fin_Code_Int NULL, RangeFrom Fin_Code_NvarChar NULL, RangeTo Fin_Code_NvarChar NULL)"
            gf_ExecuteDataset(lstrSql)

            If Not gf_BulkCopy("M_NotesV2_Setup_Extra_Details_Restore", dtMNotesV2SetupExtraDetails) Then
                gf_NTFSTemplateSetupV2 = False
                GoTo lbl_End
            End If

            'dtMNotesV2SetupValues
            lstrSql = "CREATE TABLE M_NotesV2_Setup_Values_Restore(Fin_Notes_Code Fin_Code_Int NULL, Fin_Notes_SubCategory_Code Fin_Code_Int NULL, " _
                            & "Fin_Notes_SubTranx_Code Fin_Code_Int NULL, ValuesSetting Fin_Description NULL, Nature Fin_Code_NvarChar NULL, " _
                            & "Fin_TransactionHeaderCode Fin_Code_Int NULL, CFNature Fin_Code_NvarChar NULL, Fin_TransferSubCatCode Fin_Code_Int NULL, " _
                            & "CFTransferSubCatNature Fin_Code_NvarChar NULL)"
            gf_ExecuteDataset(lstrSql)

            If Not gf_BulkCopy("M_NotesV2_Setup_Values_Restore", dtMNotesV2SetupValues) Then
                gf_NTFSTemplateSetupV2 = False
                GoTo lbl_End
            End If

            'dtMNotesV2SetupValuesTwo
            lstrSql = "CREATE TABLE M_NotesV2_Setup_ValuesTwo_Restore(Fin_Notes_Code Fin_Code_Int NULL, Fin_Notes_SubCategory_Code Fin_Code_Int NULL, " _
                            & "Fin_Notes_SubTranx_Code Fin_Code_Int NULL, ValuesSetting Fin_Description NULL, Nature Fin_Code_NvarChar NULL)"
            gf_ExecuteDataset(lstrSql)

            If Not gf_BulkCopy("M_NotesV2_Setup_ValuesTwo_Restore", dtMNotesV2SetupValuesTwo) Then
                gf_NTFSTemplateSetupV2 = False
                GoTo lbl_End
            End If

            'dtMNotesV2SetupFormula
            lstrSql = "CREATE TABLE M_NotesV2_Setup_Formula_Restore(Fin_Notes_Code Fin_Code_Int NULL, Fin_Notes_SubCategory_Code Fin_Code_Int NULL, " _
                            & "Fin_Notes_SubTranx_Code Fin_Code_Int NULL, ValuesSetting Fin_Description NULL, ValidatedZero bit NULL, " _
                            & "Row_Option Fin_Code_NvarChar NULL)"
            gf_ExecuteDataset(lstrSql)

            If Not gf_BulkCopy("M_NotesV2_Setup_Formula_Restore", dtMNotesV2SetupFormula) Then
                gf_NTFSTemplateSetupV2 = False
                GoTo lbl_End
            End If

            'dtMNotesV2SetupFormulaDetails
            lstrSql = "CREATE TABLE M_NotesV2_Setup_Formula_Details_Restore(Fin_Notes_Code Fin_Code_Int NULL, Fin_Notes_SubCategory_Code Fin_Code_Int NULL, " _
                            & "Fin_Notes_SubTranx_Code Fin_Code_Int NULL, Fin_Total_Column_Code Fin_Code_Int NULL, Fin_Total_Row_Code Fin_Code_Int NULL, " _
                            & "Nature Fin_Code_NvarChar NULL)"
            gf_ExecuteDataset(lstrSql)

            If Not gf_BulkCopy("M_NotesV2_Setup_Formula_Details_Restore", dtMNotesV2SetupFormulaDetails) Then
                gf_NTFSTemplateSetupV2 = False
                GoTo lbl_End
            End If

            'dtMNotesV2SetupForex
            lstrSql = "CREATE TABLE M_NotesV2_Setup_Forex_Restore(Fin_Notes_Code Fin_Code_Int NULL, Fin_Notes_SubCategory_Code Fin_Code_Int NULL, " _
                            & "Fin_Notes_SubTranx_Code Fin_Code_Int NULL, ValuesSetting Fin_Description NULL, Nature Fin_Code_NvarChar NULL, " _
                            & "Row_Option Fin_Code_NvarChar NULL)"
            gf_ExecuteDataset(lstrSql)

            If Not gf_BulkCopy("M_NotesV2_Setup_Forex_Restore", dtMNotesV2SetupForex) Then
                gf_NTFSTemplateSetupV2 = False
                GoTo lbl_End
            End If

            'dtMNotesV2SetupForexDetails
            lstrSql = "CREATE TABLE M_NotesV2_Setup_Forex_Details_Restore(Fin_Notes_Code Fin_Code_Int NULL, Fin_Notes_SubCategory_Code Fin_Code_Int NULL, " _
                            & "Fin_Notes_SubTranx_Code Fin_Code_Int NULL, Fin_Forex_Column_Code Fin_Code_Int NULL, Fin_Forex_Row_Code Fin_Code_Int NULL)"
            gf_ExecuteDataset(lstrSql)

            ' Forex details is the last table built from this method's own CREATE statements; the
            ' next four tables go through gf_CreateCommonTblStr, as Main did.
            If Not gf_BulkCopy("M_NotesV2_Setup_Forex_Details_Restore", dtMNotesV2SetupForexDetails) Then
                gf_NTFSTemplateSetupV2 = False
                GoTo lbl_End
            End If

            '"M_Notes_SubCategory"
            gf_CreateCommonTblStr("M_Notes_SubCategory", lstrSql)
            gf_ExecuteDataset(lstrSql)

            ' dtMNotesSubCategory, like dtMNotesSubTranx, dtTransHeader and dtSubCat below, is not
            ' assigned in this method; it is copied as the field stands when this line runs.
            If Not gf_BulkCopy("M_Notes_SubCategory_Restore", dtMNotesSubCategory) Then
                gf_NTFSTemplateSetupV2 = False
                GoTo lbl_End
            End If

            'M_Notes_SubTranx
            gf_CreateCommonTblStr("M_Notes_SubTranx", lstrSql)
            gf_ExecuteDataset(lstrSql)

            If Not gf_BulkCopy("M_Notes_SubTranx_Restore", dtMNotesSubTranx) Then
                gf_NTFSTemplateSetupV2 = False
                GoTo lbl_End
            End If

            'M_CashFlow_TransactionHeader
            gf_CreateCommonTblStr("M_CashFlow_TransactionHeader", lstrSql)
            gf_ExecuteDataset(lstrSql)

            If Not gf_BulkCopy("M_CashFlow_TransactionHeader_Restore", dtTransHeader) Then
                gf_NTFSTemplateSetupV2 = False
                GoTo lbl_End
            End If

            'M_CashFlow_SubCategory
            gf_CreateCommonTblStr("M_CashFlow_SubCategory", lstrSql)
            gf_ExecuteDataset(lstrSql)

            If Not gf_BulkCopy("M_CashFlow_SubCategory_Restore", dtSubCat) Then
                gf_NTFSTemplateSetupV2 = False
                GoTo lbl_End
            End If

            '<=====Main===>
            lchkSql = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lchkLoginId = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            ' The company and login come from gCompanyCode and gLoginId, not from anything in the
            ' imported rows.
            lchkSql.Value = gCompanyCode
            lchkLoginId.Value = gLoginId

            ' The restore tables are created and loaded even when the imported main table is
            ' empty, but the procedure runs only when it has rows. A return of 0 from
            ' gf_ExecuteStoredProcedure counts as failure and still triggers the cleanup.
            If dtMNotesV2SetupMain.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrspName, _
                                             lchkSql, _
                                             lchkLoginId) = 0 Then
                    lstrSql = lSql
                    ' The failure cleanup uses the same lSql listing, so every restore table
                    ' created above is removed, including the ones that loaded successfully.
                    ldataset = gf_ExecuteDataset(lstrSql)
                    gf_DropData(ldataset)
                    gf_NTFSTemplateSetupV2 = False
                    GoTo lbl_End
                End If
            End If

            lstrSql = lSql
            ' ldataset is ByRef, so from here on the caller's dataset holds this sys.tables
            ' listing instead of the imported tables.
            ldataset = gf_ExecuteDataset(lstrSql)
            gf_DropData(ldataset)

        Catch ex As Exception

            ' An exception at any step, including the IndexOf lookups, ends here, and the cleanup
            ' still drops whichever listed restore tables exist at that moment.
            gclsError.gf_ErrorHandler(ex, False)
            lstrSql = lSql
            ldataset = gf_ExecuteDataset(lstrSql)
            gf_DropData(ldataset)
            gf_NTFSTemplateSetupV2 = False

        End Try
' Every GoTo lbl_End in this method is taken only after the result has been set to False.
lbl_End:

    End Function

    ''' <summary>
    ''' Takes an imported setup code as text and returns the matching local Fin_Notes_Code, or 0.
    ''' gf_NTFSImportExportBatchMain calls it for each batch row whose blnTemplatePlan is False.
    ''' </summary>
    Private Function pf_FinNTFSTemplateSetup(ByRef sFinNotes As String) As Integer
        Dim idataset As DataSet
        Dim lstrSql As String
        Dim lrow As DataRow()

        Try

            ' An empty code returns 0; the string "0" is converted to the Integer result.
            If sFinNotes = "" Then pf_FinNTFSTemplateSetup = "0" : Exit Function

            ' Reads dtMNotesV2SetupMain as loaded by gf_NTFSTemplateSetupV2. The matching local
            ' rows must already exist, so setups have to be restored before batches.
            If dtMNotesV2SetupMain.Rows.Count > 0 Then
                ' The imported code is compared as a quoted literal in a DataTable filter. Only
                ' lrow(0) is used below, so duplicate imported codes resolve through the first of
                ' them.
                lrow = dtMNotesV2SetupMain.Select("Fin_Notes_Code = '" & sFinNotes & "'")
                If lrow.Length > 0 Then

                    ' Maps an imported note code to the local one by matching code and description
                    ' within this company. Example: imported Fin_Notes_Code 12 has code N01 and
                    ' description Fixed assets; if the local row with that pair has Fin_Notes_Code
                    ' 40, the result is 40. No match gives 0, and if several rows match, the first
                    ' one wins. Doubling single quotes keeps each text value inside its SQL string
                    ' literal.
                    lstrSql = "SELECT * FROM M_NotesV2_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND" _
                             & "       Notes_Main_Code = '" & IsDBStrNull(lrow(0).Item("Notes_Main_Code")).Replace("'", "''") & "' AND" _
                             & "       Notes_Main_Description = '" & IsDBStrNull(lrow(0).Item("Notes_Main_Description")).Replace("'", "''") & "'"

                    ' The local query returns every column, but only Fin_Notes_Code of the first
                    ' row is read.
                    idataset = gf_ExecuteDataset(lstrSql)
                    With idataset
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    ' A DBNull Fin_Notes_Code cannot convert to Integer, so the
                                    ' exception goes to the Catch and the result stays 0.
                                    pf_FinNTFSTemplateSetup = .Rows(0).Item("Fin_Notes_Code")
                                Else
                                    pf_FinNTFSTemplateSetup = 0
                                End If
                            End With
                        Else
                            pf_FinNTFSTemplateSetup = 0
                        End If
                    End With
                Else
                    pf_FinNTFSTemplateSetup = 0
                End If
            Else
                ' This is reached when the imported setup table has no rows at all. If the field
                ' was never set, the Rows check throws instead, and the Catch gives the same 0.
                pf_FinNTFSTemplateSetup = 0
            End If

        Catch ex As Exception

            ' On any error the result stays at its Integer default of 0, the same value as no
            ' match.
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Restores template plans with the same sequence as gf_NTFSTemplateSetupV2 (drop, create, bulk
    ''' copy, procedure, drop) over three restore tables. It does not load dtMNotesV2SetupMain from
    ''' ldataset, so that field must already hold the imported setup rows.
    ''' </summary>
    Private Function gf_NTFSTemplatePlanV2(ByRef ldataset As DataSet) As Boolean

        Dim iDtSetAddress As DataSet
        Dim lSql As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " _
                                     & "('M_NotesV2_TemplatePlan_Main_Restore', 'M_NotesV2_TemplatePlan_Detail_Restore', 'M_NotesV2_Setup_Main_Restore')"
        Dim lstrSql As String
        Dim lchkSql As SqlParameter
        Dim lchkLoginId As SqlParameter
        Dim lstrspName As String

        Try

            gf_NTFSTemplatePlanV2 = True

            lstrspName = "Finproc_M_NotesV2_TemplatePlan_RestoreInsert"

            'Get datatables
            With ldataset
                If .Tables.Count > 0 Then
                    dtMNotesV2TemplatePlanMain = .Tables(.Tables.IndexOf("M_NotesV2_TemplatePlan_Main"))
                    dtMNotesV2TemplatePlanDetail = .Tables(.Tables.IndexOf("M_NotesV2_TemplatePlan_Detail"))
                End If
            End With

            ' lSql also lists M_NotesV2_Setup_Main_Restore because this method creates that table
            ' too.
            lstrSql = lSql
            ' This is the same clean-out as in the setup restore, run here over this method's
            ' three table names.
            iDtSetAddress = gf_ExecuteDataset(lstrSql)
            gf_DropData(iDtSetAddress)

            'Create Tables
            'dtMNotesV2TemplatePlanMain
            lstrSql = "CREATE TABLE M_NotesV2_TemplatePlan_Main_Restore(Fin_Notes_TemplatePlan_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, Code Fin_Code_NvarChar NULL, Description Fin_Description NULL, LoginID Fin_Code_Int NULL)"
            gf_ExecuteDataset(lstrSql)

            If Not gf_BulkCopy("M_NotesV2_TemplatePlan_Main_Restore", dtMNotesV2TemplatePlanMain) Then
                gf_NTFSTemplatePlanV2 = False
                GoTo lbl_End
            End If

            'dtMNotesV2TemplatePlanDetail
            lstrSql = "CREATE TABLE M_NotesV2_TemplatePlan_Detail_Restore(Fin_Notes_TemplatePlan_Code Fin_Code_Int NULL, Fin_Notes_Code Fin_Code_Int NULL)"
            gf_ExecuteDataset(lstrSql)

            If Not gf_BulkCopy("M_NotesV2_TemplatePlan_Detail_Restore", dtMNotesV2TemplatePlanDetail) Then
                gf_NTFSTemplatePlanV2 = False
                GoTo lbl_End
            End If

            'Rewrite "M_NotesV2_Setup_Main" table
            gf_CreateCommonTblStr("M_NotesV2_Setup_Main", lstrSql)
            ' gf_NTFSTemplateSetupV2 drops M_NotesV2_Setup_Main_Restore when it finishes, so the
            ' table is created and filled again here from the setup rows kept in
            ' dtMNotesV2SetupMain.
            gf_ExecuteDataset(lstrSql)

            If Not gf_BulkCopy("M_NotesV2_Setup_Main_Restore", dtMNotesV2SetupMain) Then
                gf_NTFSTemplatePlanV2 = False
                GoTo lbl_End
            End If

            '<=====Main===>
            lchkSql = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lchkLoginId = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            lchkSql.Value = gCompanyCode
            lchkLoginId.Value = gLoginId

            ' As in the setup restore, the procedure runs only when plan rows were imported, and a
            ' return of 0 counts as failure.
            If dtMNotesV2TemplatePlanMain.Rows.Count > 0 Then
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrspName, _
                                             lchkSql, _
                                             lchkLoginId) = 0 Then
                    lstrSql = lSql
                    ldataset = gf_ExecuteDataset(lstrSql)
                    gf_DropData(ldataset)
                    gf_NTFSTemplatePlanV2 = False
                    GoTo lbl_End
                End If
            End If

            lstrSql = lSql
            ldataset = gf_ExecuteDataset(lstrSql)
            gf_DropData(ldataset)

        Catch ex As Exception

            ' As in the setup restore, an exception anywhere drops whatever listed restore tables
            ' exist and returns False.
            gclsError.gf_ErrorHandler(ex, False)
            lstrSql = lSql
            ldataset = gf_ExecuteDataset(lstrSql)
            gf_DropData(ldataset)
            gf_NTFSTemplatePlanV2 = False

        End Try
lbl_End:

    End Function

    ''' <summary>
    ''' Resolves an imported template plan code to the local Fin_Notes_TemplatePlan_Code, reading
    ''' dtMNotesV2TemplatePlanMain as gf_NTFSTemplatePlanV2 left it. Example: imported plan 5 has
    ''' Code P1 and Description Year end; if a local plan with that pair has code 9, the result is
    ''' 9.
    ''' </summary>
    Private Function pf_FinNTFSTemplatePlanV2(ByRef sFinTemplatePlanCode As String) As Integer
        Dim idataset As DataSet
        Dim lstrSql As String
        Dim lrow As DataRow()

        Try

            ' As in pf_FinNTFSTemplateSetup, an empty code exits at once with 0.
            If sFinTemplatePlanCode = "" Then pf_FinNTFSTemplatePlanV2 = "0" : Exit Function

            If dtMNotesV2TemplatePlanMain.Rows.Count > 0 Then
                ' Same mapping for plans: matched on Code and Description within this company. An
                ' empty code or no match gives 0.
                lrow = dtMNotesV2TemplatePlanMain.Select("Fin_Notes_TemplatePlan_Code = '" & sFinTemplatePlanCode & "'")
                If lrow.Length > 0 Then

                    lstrSql = "SELECT * FROM M_NotesV2_TemplatePlan_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND" _
                             & "       Code = '" & IsDBStrNull(lrow(0).Item("Code")).Replace("'", "''") & "' AND" _
                             & "       Description = '" & IsDBStrNull(lrow(0).Item("Description")).Replace("'", "''") & "'"

                    idataset = gf_ExecuteDataset(lstrSql)
                    With idataset
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    ' Only the first matching local plan is used; a DBNull value
                                    ' here throws, and the Catch leaves 0.
                                    pf_FinNTFSTemplatePlanV2 = .Rows(0).Item("Fin_Notes_TemplatePlan_Code")
                                Else
                                    pf_FinNTFSTemplatePlanV2 = 0
                                End If
                            End With
                        Else
                            pf_FinNTFSTemplatePlanV2 = 0
                        End If
                    End With
                Else
                    pf_FinNTFSTemplatePlanV2 = 0
                End If
            Else
                pf_FinNTFSTemplatePlanV2 = 0
            End If

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Inserts each imported batch row through Finproc_Trx_NotesV2_Tranx_Batch_MainInsert and then
    ''' passes it to gf_NTFSImportExportBatchDetail, one row at a time. Returns False as soon as one
    ''' insert or one detail step fails, or on any exception.
    ''' </summary>
    Private Function gf_NTFSImportExportBatchMain(ByRef lDataset As DataSet) As Boolean
        Dim lchkGroupHeadOffice As SqlParameter
        Dim lchkDefaultDirectory As SqlParameter
        Dim lchkBatchName As SqlParameter
        Dim lchkAllTemplate As SqlParameter
        Dim lchkLockCell As SqlParameter
        Dim lchkFinPasswordCode As SqlParameter
        Dim lchkFinTemplateCode As SqlParameter
        Dim lchkblnTemplatePlan As SqlParameter
        Dim lchkLoginId As SqlParameter
        Dim lchkFormulaOption As SqlParameter
        Dim lchkReturnCode As SqlParameter
        Dim lstrspName As String
        Dim lDt As DataTable
        Dim lintCount As Integer
        Dim lDr As DataRow

        Try

            gf_NTFSImportExportBatchMain = True

            lstrspName = "Finproc_Trx_NotesV2_Tranx_Batch_MainInsert"
            'Main data

            'Get datatables
            With lDataset
                If .Tables.Count > 0 Then
                    dtTrxNotesV2TranxBatchMain = .Tables(.Tables.IndexOf("Trx_NotesV2_Tranx_Batch_Main"))
                    ' A missing table ends in the Catch, as in the restore methods.
                    ' dtTrxNotesV2TranxBatchDetail is only stored here, and this method reads
                    ' nothing from it.
                    dtTrxNotesV2TranxBatchDetail = .Tables(.Tables.IndexOf("Trx_NotesV2_Tranx_Batch_Detail"))
                End If
            End With

            lchkGroupHeadOffice = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lchkDefaultDirectory = New SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            lchkBatchName = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            lchkAllTemplate = New SqlClient.SqlParameter("@AllTemplate", SqlDbType.Bit)
            lchkLockCell = New SqlClient.SqlParameter("@LockCell", SqlDbType.Bit)
            lchkFinPasswordCode = New SqlClient.SqlParameter("@Fin_Notes_PasswordCode", SqlDbType.Int)
            lchkFinTemplateCode = New SqlClient.SqlParameter("@FinTemplateCode", SqlDbType.Int)
            lchkblnTemplatePlan = New SqlClient.SqlParameter("@blnTemplatePlan", SqlDbType.Bit)
            lchkLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            lchkFormulaOption = New SqlClient.SqlParameter("@FormulaOption", SqlDbType.Int)
            lchkReturnCode = New SqlClient.SqlParameter("@Fin_NTFS_ImportBatchReturnCode", SqlDbType.Int)

            ' If lDataset had no tables, lDt is whatever the field held before; a Nothing field
            ' throws at .Rows, and the Catch returns False.
            lDt = dtTrxNotesV2TranxBatchMain
            With lDt

                ' An empty batch table inserts nothing and returns True.
                If .Rows.Count > 0 Then
                    ' The parameters are built once and reused. Every value is set again for each
                    ' row, so nothing carries over from the previous batch.
                    For lintCount = 0 To .Rows.Count - 1
                        lDr = .Rows(lintCount)
                        ' gCompanyCode is used for every row, so batches are inserted under the
                        ' current company whatever the imported row holds.
                        lchkGroupHeadOffice.Value = gCompanyCode
                        lchkDefaultDirectory.Value = IsDBStrNull(lDr.Item("DefaultDirectory"))
                        lchkBatchName.Value = IsDBStrNull(lDr.Item("BatchName"))
                        ' AllTemplate and LockCell are sent as read. The comparison below needs a
                        ' real Boolean in AllTemplate: a DBNull there makes it throw, and the
                        ' Catch returns False.
                        lchkAllTemplate.Value = lDr.Item("AllTemplate")
                        lchkLockCell.Value = lDr.Item("LockCell")
                        ' The parameter carries the result of pf_FinNotesPasswordCodeTrans, not
                        ' the imported password number itself.
                        lchkFinPasswordCode.Value = pf_FinNotesPasswordCodeTrans(IsDBNumberNothing(lDr.Item("Fin_Notes_PasswordCode")))
                        ' With AllTemplate set, the template code and plan flag are both sent as
                        ' 0, whatever FinTemplateCode holds.
                        If lDr.Item("AllTemplate") = True Then

                            lchkFinTemplateCode.Value = 0
                            lchkblnTemplatePlan.Value = 0

                        Else

                            ' blnTemplatePlan decides which lookup resolves FinTemplateCode: setup
                            ' codes go through pf_FinNTFSTemplateSetup and plan codes through
                            ' pf_FinNTFSTemplatePlanV2. A code with no local match is sent as 0.
                            If lDr.Item("blnTemplatePlan") = False Then
                                lchkFinTemplateCode.Value = pf_FinNTFSTemplateSetup(IsDBStrNull(lDr.Item("FinTemplateCode")))
                                lchkblnTemplatePlan.Value = 0
                            Else
                                ' A plan code with no local match is still sent with
                                ' @blnTemplatePlan set to 1 and a template code of 0.
                                lchkFinTemplateCode.Value = pf_FinNTFSTemplatePlanV2(IsDBStrNull(lDr.Item("FinTemplateCode")))
                                lchkblnTemplatePlan.Value = 1
                            End If
                        End If

                        ' LoginId comes from the imported row here, while the two restore methods
                        ' use gLoginId.
                        lchkLoginId.Value = IsDBNumberNothing(lDr.Item("LoginId"))
                        lchkFormulaOption.Value = IsDBNumberNull(lDr.Item("FormulaOption"))
                        ' The direction must be Output before the call so that
                        ' lchkReturnCode.Value carries the procedure's value afterwards; setting
                        ' it on every row has the same effect as setting it once.
                        lchkReturnCode.Direction = ParameterDirection.Output


                        ' All eleven parameters go to gf_ExecuteStoredProcedure on each row, and a
                        ' result of 0 is taken as failure.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, lstrspName, _
                                                     lchkGroupHeadOffice, _
                                                     lchkDefaultDirectory, _
                                                     lchkBatchName, _
                                                     lchkAllTemplate, _
                                                     lchkLockCell, _
                                                     lchkFinPasswordCode, _
                                                     lchkFinTemplateCode, _
                                                     lchkblnTemplatePlan, _
                                                     lchkLoginId, _
                                                     lchkFormulaOption, _
                                                     lchkReturnCode) = 0 Then

                            ' Stops at the first failing row; nothing in this method reverses the
                            ' batches already inserted for earlier rows.
                            gf_NTFSImportExportBatchMain = False
                            GoTo lbl_Exit
                        End If

                        ' The output parameter holds the code the procedure returned for the new
                        ' batch. It is passed along with the imported batch code so the detail
                        ' rows can be tied to it.
                        If gf_NTFSImportExportBatchDetail(IsDBStrNull(lDr.Item("Fin_NTFS_ImportBatch_Code")), lchkReturnCode.Value) = False Then
                            ' A detail failure also ends the loop, so later batch rows are not
                            ' inserted.
                            gf_NTFSImportExportBatchMain = False
                            GoTo lbl_Exit
                        End If
                    Next
                End If

            End With

        Catch ex As Exception

            ' This method creates no restore tables, so unlike the two restore methods, its Catch
            ' has nothing to drop.
            gf_NTFSImportExportBatchMain = False
            gclsError.gf_ErrorHandler(ex, False)

        End Try
' Both GoTo lbl_Exit paths set the result to False first; the normal path reaches here with True.
lbl_Exit:

    End Function

#End Region


End Class
