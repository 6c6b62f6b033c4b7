' Imports SOCIE entries, SOCIE templates, note category types and note main categories into the
' current company (gCompanyCode) under the current login (gLoginId). The two SOCIE methods stage
' data in *_Restore tables. They clear any leftover staging tables, create them again, bulk-copy
' the imported tables and the shared class-level master tables into them, run one stored
' procedure, and then drop the staging tables. The notes methods insert rows one at a time through
' stored procedures and record each new database code in an added column. pf_NTFSMainCat depends
' on pf_NTFSCatType having filled dtMNotesCategoryType first, because pf_NTFSCategoryTypeCode uses
' that table to map old category type codes to new ones. Each method returns True on success and
' False once any step fails.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

Imports System.Data.SqlClient
Imports FMergeControl

Imports VB = Microsoft.VisualBasic

Partial Public Class clsImport
    Inherits clsData

#Region "Module Data"

#End Region

#Region "SOCIE Entry"
    '---------------------------------------------------------------------
    ' Name	    : pf_SOCIEEntry              
    ' Type	    : Private
    '---------------------------------------------------------------------
    Private Function pf_SOCIEEntry(ByRef lDataset As DataSet) As Boolean

        ' Receives the list of staging tables that currently exist, which is then handed to
        ' gf_DropData.
        Dim ldataTmp As New DataSet
        ' Despite its name, strDrop only selects the names of staging tables that already exist;
        ' gf_DropData does the dropping. The same query runs before the tables are created, after
        ' the stored procedure, when the procedure fails and in the Catch block.
        Dim strDrop As String = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
                "WHERE Name IN ('Trx_SOCIE_Main_Restore', 'Trx_SOCIE_OCITranx_Restore', 'Trx_SOCIE_SOCIETranx_Restore', " & _
                "               'Trx_SOCIE_PL_Restore', 'Trx_SOCIE_PYAdj_Restore', 'Trx_SOCIE_Transfer_Restore', 'M_Entity_Main_Restore', " & _
                "               'M_Period_Restore', 'M_SOCIE_SubCategory_Main_Restore', 'M_COA_LevelFour_Restore', " & _
                "               'Trx_OtherSubCategory_Restore', 'M_SOCIE_Tranx_Sub_Restore')"
        Dim strSelect As String
        Dim lParaGroupCode As SqlParameter
        Dim lParaLoginID As SqlParameter
        Dim sSql As String

        Try
            ' The result starts as True, and every failure path sets it to False before leaving,
            ' so reaching the end means every step succeeded.
            pf_SOCIEEntry = True

            ' This stored procedure reads the staged *_Restore tables, scoped by the @GroupCode
            ' and @LoginID parameters built further down.
            sSql = "Finproc_Trx_SOCIE_RestoreInsert"

            With lDataset
                ' If lDataset has no tables, the dt fields keep whatever they already held. If a
                ' named table is missing, IndexOf returns -1 and the indexer throws, which the
                ' Catch block turns into False after cleaning up the staging tables.
                If .Tables.Count > 0 Then
                    dtTrxSOCIEMain = .Tables(.Tables.IndexOf("Trx_SOCIE_Main"))
                    dtTrxSOCIEOCITranx = .Tables(.Tables.IndexOf("Trx_SOCIE_OCITranx"))
                    dtTrxSOCIESOCIETranx = .Tables(.Tables.IndexOf("Trx_SOCIE_SOCIETranx"))
                    dtTrxSOCIEPL = .Tables(.Tables.IndexOf("Trx_SOCIE_PL"))
                    dtTrxSOCIEPYAdj = .Tables(.Tables.IndexOf("Trx_SOCIE_PYAdj"))
                    dtTrxSOCIETransfer = .Tables(.Tables.IndexOf("Trx_SOCIE_Transfer"))
                End If
            End With

            strSelect = strDrop

            ' Removing leftover staging tables from an earlier or interrupted run must happen
            ' first, otherwise the CREATE TABLE statements below would fail because the tables
            ' already exist.
            ldataTmp = clsConnection.gf_ExecuteDataset(strSelect)
            gf_DropData(ldataTmp)

            ' Every column is nullable and uses the database's own Fin_ types, so those types must
            ' already exist in the target database. The column list must match what gf_BulkCopy
            ' writes from dtTrxSOCIEMain.
            strSelect = "CREATE TABLE Trx_SOCIE_Main_Restore(Fin_SOCIE_Code Fin_Code_Int NULL, " & _
                                    "Fin_Period_Code Fin_Code_Int NULL, " & _
                                    "GroupCode Fin_Code_Int NULL, " & _
                                    "SubGroupCode Fin_Code_Int NULL, " & _
                                    "EntityCode Fin_Code_Int NULL, " & _
                                    "Fin_SOCIE_SubCategoryCode Fin_Code_Int NULL, " & _
                                    "LoginID Fin_Code_Int NULL)"

            clsConnection.gf_ExecuteDataset(strSelect)

            ' When a bulk copy fails, the function returns False straight away, and staging tables
            ' created so far are not dropped on this path.
            If Not gf_BulkCopy("Trx_SOCIE_Main_Restore", dtTrxSOCIEMain) Then
                pf_SOCIEEntry = False
                Exit Function
            End If

            strSelect = "CREATE TABLE Trx_SOCIE_OCITranx_Restore(Fin_SOCIE_Code Fin_Code_Int NULL, " & _
                                                                "Fin_OtherSubCategoryCode Fin_Code_Int NULL, " & _
                                                                "Amount Fin_Value NULL)"

            clsConnection.gf_ExecuteDataset(strSelect)

            If Not gf_BulkCopy("Trx_SOCIE_OCITranx_Restore", dtTrxSOCIEOCITranx) Then
                pf_SOCIEEntry = False
                Exit Function
            End If

            strSelect = "CREATE TABLE Trx_SOCIE_SOCIETranx_Restore(Fin_SOCIE_Code Fin_Code_Int NULL, " & _
                                                                  "Fin_SOCIE_Tranx_Sub_Code Fin_Code_Int NULL, " & _
                                                                  "Amount Fin_Value NULL)"

            clsConnection.gf_ExecuteDataset(strSelect)

            If Not gf_BulkCopy("Trx_SOCIE_SOCIETranx_Restore", dtTrxSOCIESOCIETranx) Then
                pf_SOCIEEntry = False
                Exit Function
            End If

            ' The PL staging table has only the SOCIE code and an amount, with no sub-code.
            strSelect = "CREATE TABLE Trx_SOCIE_PL_Restore(Fin_SOCIE_Code Fin_Code_Int NULL, Amount Fin_Value NULL)"

            clsConnection.gf_ExecuteDataset(strSelect)

            If Not gf_BulkCopy("Trx_SOCIE_PL_Restore", dtTrxSOCIEPL) Then
                pf_SOCIEEntry = False
                Exit Function
            End If

            ' The PYAdj staging table also carries IncludeInBF and BFAmount alongside the amount.
            strSelect = "CREATE TABLE Trx_SOCIE_PYAdj_Restore(Fin_SOCIE_Code Fin_Code_Int NULL, " & _
                                                                "Fin_SOCIE_Tranx_Sub_Code Fin_Code_Int NULL, " & _
                                                                "Amount Fin_Value NULL, " & _
                                                                "IncludeInBF bit NULL, " & _
                                                                "BFAmount Fin_Value NULL)"

            clsConnection.gf_ExecuteDataset(strSelect)

            If Not gf_BulkCopy("Trx_SOCIE_PYAdj_Restore", dtTrxSOCIEPYAdj) Then
                pf_SOCIEEntry = False
                Exit Function
            End If

            ' Transfer rows carry both a debit and a credit COA code for each SOCIE code and
            ' sub-code.
            strSelect = "CREATE TABLE Trx_SOCIE_Transfer_Restore(Fin_SOCIE_Code Fin_Code_Int NULL, " & _
                          "Fin_SOCIE_Tranx_Sub_Code Fin_Code_Int NULL, " & _
                                                                "Fin_DR_COA_Code Fin_Code_Int NULL, " & _
                                                                "Fin_CR_COA_Code Fin_Code_Int NULL, " & _
                                                                "Amount Fin_Value NULL)"
            clsConnection.gf_ExecuteDataset(strSelect)
            If Not gf_BulkCopy("Trx_SOCIE_Transfer_Restore", dtTrxSOCIETransfer) Then
                pf_SOCIEEntry = False
                Exit Function
            End If


            ' The next line executes strSelect, so this call is relied on to place the CREATE
            ' statement for M_Period_Restore in strSelect.
            gf_CreateCommonTblStr("M_Period", strSelect)
            clsConnection.gf_ExecuteDataset(strSelect)
            ' dtPeriod, dtEntity, dtMSOCIESubCategoryMain, dtCOALevelFour, dtOtherSubCategory and
            ' dtMSOCIETranxSub are class-level tables that this method reads but does not fill.
            ' Only the SOCIE entry import stages periods; the template import does not.
            If Not gf_BulkCopy("M_Period_Restore", dtPeriod) Then
                pf_SOCIEEntry = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_Entity_Main", strSelect)
            clsConnection.gf_ExecuteDataset(strSelect)
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                pf_SOCIEEntry = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_SOCIE_SubCategory_Main", strSelect)
            clsConnection.gf_ExecuteDataset(strSelect)
            If Not gf_BulkCopy("M_SOCIE_SubCategory_Main_Restore", dtMSOCIESubCategoryMain) Then
                pf_SOCIEEntry = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_COA_LevelFour", strSelect)
            clsConnection.gf_ExecuteDataset(strSelect)
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                pf_SOCIEEntry = False
                Exit Function
            End If

            gf_CreateCommonTblStr("Trx_OtherSubCategory", strSelect)
            clsConnection.gf_ExecuteDataset(strSelect)
            If Not gf_BulkCopy("Trx_OtherSubCategory_Restore", dtOtherSubCategory) Then
                pf_SOCIEEntry = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_SOCIE_Tranx_Sub", strSelect)
            clsConnection.gf_ExecuteDataset(strSelect)
            If Not gf_BulkCopy("M_SOCIE_Tranx_Sub_Restore", dtMSOCIETranxSub) Then
                pf_SOCIEEntry = False
                Exit Function
            End If

            ' Both parameters are plain inputs: the company being imported into and the current
            ' login.
            lParaGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lParaLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)

            lParaGroupCode.Value = gCompanyCode
            lParaLoginID.Value = gLoginId

            ' The procedure only runs when there are main rows. With zero main rows nothing is
            ' inserted, yet the function still drops the staging tables and returns True.
            If dtTrxSOCIEMain.Rows.Count > 0 Then
                ' A return value of 0 from gf_ExecuteStoredProcedure is treated as failure, so the
                ' staging tables are dropped before the function returns False.
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSql, _
                    lParaGroupCode, _
                    lParaLoginID) = 0 Then
                    strSelect = strDrop
                    ldataTmp = clsConnection.gf_ExecuteDataset(strSelect)
                    gf_DropData(ldataTmp)
                    pf_SOCIEEntry = False
                    Exit Function
                End If
            End If

            ' Normal cleanup, so the *_Restore tables do not outlive a successful import.
            strSelect = strDrop
            ldataTmp = clsConnection.gf_ExecuteDataset(strSelect)
            gf_DropData(ldataTmp)

        Catch ex As Exception
            ' Any exception from the steps above ends up here. The staging tables are dropped
            ' first, then the error is reported. If this cleanup query itself throws, that
            ' exception leaves the method.
            strSelect = strDrop
            ldataTmp = clsConnection.gf_ExecuteDataset(strSelect)
            gf_DropData(ldataTmp)

            pf_SOCIEEntry = False
            ' The error is passed to the shared handler with the flag True, and the False result
            ' set just before is what the caller sees.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "SOCIE Entry Template"
    '---------------------------------------------------------------------
    ' Name	    : pf_SOCIEEntry_Template              
    ' Type	    : Private
    '---------------------------------------------------------------------
    Private Function pf_SOCIEEntry_Template(ByRef lDataset As DataSet) As Boolean

        ' Holds the result of the existence query, which is handed to gf_DropData.
        Dim ldataTmp As New DataSet
        ' This list leaves out the PL and Period staging tables because the template import never
        ' creates them. The shared master staging tables appear here as well, so both SOCIE
        ' imports clear them.
        Dim strDrop As String = "SELECT * FROM sys.tables WITH (NOLOCK) " & _
                "WHERE Name IN ('Trx_SOCIE_Template_Main_Restore', 'Trx_SOCIE_Template_OCITranx_Restore', " & _
                "               'Trx_SOCIE_Template_SOCIETranx_Restore', 'Trx_SOCIE_Template_PYAdj_Restore', " & _
                "               'Trx_SOCIE_Template_Transfer_Restore', 'M_Entity_Main_Restore', " & _
                "               'M_SOCIE_SubCategory_Main_Restore', 'M_COA_LevelFour_Restore', " & _
                "               'Trx_OtherSubCategory_Restore', 'M_SOCIE_Tranx_Sub_Restore')"
        Dim strSelect As String
        Dim lParaGroupCode As SqlParameter
        Dim lParaLoginID As SqlParameter
        Dim sSql As String

        Try
            ' As in pf_SOCIEEntry, the result starts as True and each failure path sets it to
            ' False.
            pf_SOCIEEntry_Template = True

            ' This procedure reads the template staging tables in place of the entry tables.
            sSql = "Finproc_Trx_SOCIE_Template_RestoreInsert"

            With lDataset
                ' Only five template tables are read; templates have no PL table.
                If .Tables.Count > 0 Then
                    dtTrxSOCIETemplateMain = .Tables(.Tables.IndexOf("Trx_SOCIE_Template_Main"))
                    dtTrxSOCIETemplateOCITranx = .Tables(.Tables.IndexOf("Trx_SOCIE_Template_OCITranx"))
                    dtTrxSOCIETemplateSOCIETranx = .Tables(.Tables.IndexOf("Trx_SOCIE_Template_SOCIETranx"))
                    dtTrxSOCIETemplatePYAdj = .Tables(.Tables.IndexOf("Trx_SOCIE_Template_PYAdj"))
                    dtTrxSOCIETemplateTransfer = .Tables(.Tables.IndexOf("Trx_SOCIE_Template_Transfer"))
                End If
            End With

            strSelect = strDrop

            ldataTmp = clsConnection.gf_ExecuteDataset(strSelect)
            ' Leftover staging tables are cleared first so the CREATE TABLE statements below do
            ' not hit existing tables.
            gf_DropData(ldataTmp)

            ' Unlike the entry main table, the template main table has a text SOCIE_Template_Code
            ' and a Description, and it has no period column.
            strSelect = "CREATE TABLE Trx_SOCIE_Template_Main_Restore(Fin_SOCIE_Template_Code Fin_Code_Int NULL, " & _
                                    "SOCIE_Template_Code Fin_Code_NvarChar NULL, " & _
                                    "GroupCode Fin_Code_Int NULL, " & _
                                    "SubGroupCode Fin_Code_Int NULL, " & _
                                    "EntityCode Fin_Code_Int NULL, " & _
                                    "Fin_SOCIE_SubCategoryCode Fin_Code_Int NULL, " & _
                                    "Description Fin_Description NULL, " & _
                                    "LoginID Fin_Code_Int NULL)"

            clsConnection.gf_ExecuteDataset(strSelect)

            ' A failed bulk copy returns False immediately, without the staging cleanup used on
            ' other failure paths.
            If Not gf_BulkCopy("Trx_SOCIE_Template_Main_Restore", dtTrxSOCIETemplateMain) Then
                pf_SOCIEEntry_Template = False
                Exit Function
            End If

            strSelect = "CREATE TABLE Trx_SOCIE_Template_OCITranx_Restore(Fin_SOCIE_Template_Code Fin_Code_Int NULL, " & _
                                                                "Fin_OtherSubCategoryCode Fin_Code_Int NULL, " & _
                                                                "Amount Fin_Value NULL)"

            clsConnection.gf_ExecuteDataset(strSelect)

            If Not gf_BulkCopy("Trx_SOCIE_Template_OCITranx_Restore", dtTrxSOCIETemplateOCITranx) Then
                pf_SOCIEEntry_Template = False
                Exit Function
            End If

            strSelect = "CREATE TABLE Trx_SOCIE_Template_SOCIETranx_Restore(Fin_SOCIE_Template_Code Fin_Code_Int NULL, " & _
                                                                  "Fin_SOCIE_Tranx_Sub_Code Fin_Code_Int NULL, " & _
                                                                  "Amount Fin_Value NULL)"

            clsConnection.gf_ExecuteDataset(strSelect)

            If Not gf_BulkCopy("Trx_SOCIE_Template_SOCIETranx_Restore", dtTrxSOCIETemplateSOCIETranx) Then
                pf_SOCIEEntry_Template = False
                Exit Function
            End If

            strSelect = "CREATE TABLE Trx_SOCIE_Template_PYAdj_Restore(Fin_SOCIE_Template_Code Fin_Code_Int NULL, " & _
                                                                "Fin_SOCIE_Tranx_Sub_Code Fin_Code_Int NULL, " & _
                                                                "Amount Fin_Value NULL, " & _
                                                                "IncludeInBF bit NULL, " & _
                                                                "BFAmount Fin_Value NULL)"

            clsConnection.gf_ExecuteDataset(strSelect)

            If Not gf_BulkCopy("Trx_SOCIE_Template_PYAdj_Restore", dtTrxSOCIETemplatePYAdj) Then
                pf_SOCIEEntry_Template = False
                Exit Function
            End If

            strSelect = "CREATE TABLE Trx_SOCIE_Template_Transfer_Restore(Fin_SOCIE_Template_Code Fin_Code_Int NULL, " & _
                                                                "Fin_SOCIE_Tranx_Sub_Code Fin_Code_Int NULL, " & _
                                                                "Fin_DR_COA_Code Fin_Code_Int NULL, " & _
                                                                "Fin_CR_COA_Code Fin_Code_Int NULL, " & _
                                                                "Amount Fin_Value NULL)"
            clsConnection.gf_ExecuteDataset(strSelect)
            If Not gf_BulkCopy("Trx_SOCIE_Template_Transfer_Restore", dtTrxSOCIETemplateTransfer) Then
                pf_SOCIEEntry_Template = False
                Exit Function
            End If

            ' Only five shared master tables are staged here; M_Period_Restore is skipped because
            ' template rows carry no period.
            gf_CreateCommonTblStr("M_Entity_Main", strSelect)
            clsConnection.gf_ExecuteDataset(strSelect)
            If Not gf_BulkCopy("M_Entity_Main_Restore", dtEntity) Then
                pf_SOCIEEntry_Template = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_SOCIE_SubCategory_Main", strSelect)
            clsConnection.gf_ExecuteDataset(strSelect)
            If Not gf_BulkCopy("M_SOCIE_SubCategory_Main_Restore", dtMSOCIESubCategoryMain) Then
                pf_SOCIEEntry_Template = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_COA_LevelFour", strSelect)
            clsConnection.gf_ExecuteDataset(strSelect)
            If Not gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) Then
                pf_SOCIEEntry_Template = False
                Exit Function
            End If

            gf_CreateCommonTblStr("Trx_OtherSubCategory", strSelect)
            clsConnection.gf_ExecuteDataset(strSelect)
            If Not gf_BulkCopy("Trx_OtherSubCategory_Restore", dtOtherSubCategory) Then
                pf_SOCIEEntry_Template = False
                Exit Function
            End If

            gf_CreateCommonTblStr("M_SOCIE_Tranx_Sub", strSelect)
            clsConnection.gf_ExecuteDataset(strSelect)
            If Not gf_BulkCopy("M_SOCIE_Tranx_Sub_Restore", dtMSOCIETranxSub) Then
                pf_SOCIEEntry_Template = False
                Exit Function
            End If

            ' The company and login scope the template insert procedure, the same way they scope
            ' the entry import.
            lParaGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lParaLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)

            lParaGroupCode.Value = gCompanyCode
            lParaLoginID.Value = gLoginId

            ' When the template main table is empty, the procedure is skipped and the method still
            ' returns True.
            If dtTrxSOCIETemplateMain.Rows.Count > 0 Then
                ' A result of 0 counts as failure; the staging tables are cleared before returning
                ' False.
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSql, _
                    lParaGroupCode, _
                    lParaLoginID) = 0 Then
                    strSelect = strDrop
                    ldataTmp = clsConnection.gf_ExecuteDataset(strSelect)
                    gf_DropData(ldataTmp)
                    pf_SOCIEEntry_Template = False
                    Exit Function
                End If
            End If

            ' Normal cleanup of all listed template and master staging tables.
            strSelect = strDrop
            ldataTmp = clsConnection.gf_ExecuteDataset(strSelect)
            gf_DropData(ldataTmp)

        Catch ex As Exception
            ' The Catch block cleans up the staging tables the same way as pf_SOCIEEntry, then
            ' reports the error and returns False.
            strSelect = strDrop
            ldataTmp = clsConnection.gf_ExecuteDataset(strSelect)
            gf_DropData(ldataTmp)

            pf_SOCIEEntry_Template = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "Notes Category Type"
    '---------------------------------------------------------------------
    ' Name	    : pf_NTFSCatType              
    ' Type	    : Private
    ' Purpose	: Import data from M_Notes_CategoryType table 
    '             (Note Category Type)
    '---------------------------------------------------------------------
    Private Function pf_NTFSCatType(ByRef ldataset As DataSet) As Boolean
        ' The parameter objects are created once and reused for every row, with their values
        ' overwritten on each pass of the loop.
        Dim lParaNote_CatType_Code As SqlParameter
        Dim lParaGroupCode As SqlParameter
        Dim lParaCode As SqlParameter
        Dim lParaDescription As SqlParameter
        Dim lParaLoginID As SqlParameter
        Dim lParaNotes_CategoryCodeReturn As SqlParameter
        Dim sSql As String
        Dim iCount As Integer

        Try

            ' Starts as True; a failed insert or an exception changes it to False.
            pf_NTFSCatType = True

            sSql = "Finproc_M_Notes_CategoryTypeInsert"

            With ldataset
                If .Tables.Count > 0 Then
                    ' dtMNotesCategoryType is kept on the class because pf_NTFSCategoryTypeCode
                    ' later reads it to translate category type codes.
                    dtMNotesCategoryType = .Tables(.Tables.IndexOf("M_Notes_CategoryType"))
                End If
            End With

            ' This parameter is sent as 0 for every row. The imported row's own category type code
            ' is never passed to the procedure.
            lParaNote_CatType_Code = New SqlClient.SqlParameter("@Fin_Notes_CategoryType_Code", SqlDbType.Int)
            lParaGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lParaCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            lParaDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            lParaLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            ' The procedure returns the newly assigned category type code through this output
            ' parameter.
            lParaNotes_CategoryCodeReturn = New SqlParameter("@Fin_Notes_CategoryCodeReturn", SqlDbType.Int)

            With dtMNotesCategoryType
                ' The added column holds the new code for each imported row, so old codes can be
                ' mapped to new ones later. Adding it again to the same table instance would throw
                ' a duplicate-column exception, which the Catch block turns into False.
                .Columns.Add("Fin_New_Notes_CategoryType_Code", GetType(System.String))
                If .Rows.Count > 0 Then
                    ' Rows are inserted one at a time in table order, each through its own stored
                    ' procedure call.
                    For iCount = 0 To .Rows.Count - 1
                        lParaNote_CatType_Code.Value = 0
                        lParaGroupCode.Value = gCompanyCode
                        lParaCode.Value = clsExtended.IsDBStrNull(.Rows(iCount).Item("Code"))
                        lParaDescription.Value = clsExtended.IsDBStrNull(.Rows(iCount).Item("Description"))
                        lParaLoginID.Value = gLoginId
                        ' Setting the direction on every pass has the same effect as setting it
                        ' once; the output value is read after each call.
                        lParaNotes_CategoryCodeReturn.Direction = Data.ParameterDirection.Output

                        ' A result of 0 stops the loop and returns False. Rows inserted earlier in
                        ' the loop are not undone here.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSql, _
                                                    lParaNote_CatType_Code, _
                                                    lParaGroupCode, _
                                                    lParaCode, _
                                                    lParaDescription, _
                                                    lParaLoginID, _
                                                    lParaNotes_CategoryCodeReturn) = 0 Then
                            pf_NTFSCatType = False
                            pf_NTFSCatType = False
                            Exit Function
                        Else
                            ' Records the new code next to the imported row. For example, an
                            ' imported type whose old code is 3 and which is assigned 17 gets 17
                            ' stored here.
                            .Rows(iCount).Item("Fin_New_Notes_CategoryType_Code") = lParaNotes_CategoryCodeReturn.Value
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            pf_NTFSCatType = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    '---------------------------------------------------------------------
    ' Name	    : pf_NTFSMainCat              
    ' Type	    : Private
    ' Purpose	: Import data from M_Notes_MainCategory table (Note Main Category)
    '---------------------------------------------------------------------
    Private Function pf_NTFSMainCat(ByRef ldataset As DataSet) As Boolean
        Dim lParaNote_MainCat_Code As SqlParameter
        Dim lParaNote_CatType_Code As SqlParameter
        Dim lParaGroupCode As SqlParameter
        Dim lParaCode As SqlParameter
        Dim lParaDescription As SqlParameter
        Dim lParaIsAlternateText As SqlParameter
        Dim lParaAlternateText As SqlParameter
        Dim lParaHideRptColumn As SqlParameter
        Dim lParaLoginID As SqlParameter
        Dim lParaNotes_MainCategoryCodeReturn As SqlParameter
        Dim sSql As String
        Dim iCount As Integer

        Try
            ' Starts as True; a failed insert or an exception changes it to False.
            pf_NTFSMainCat = True

            sSql = "Finproc_M_Notes_MainCategoryInsert"

            With ldataset
                If .Tables.Count > 0 Then
                    ' The main categories are inserted one at a time, and each one's category type
                    ' reference is translated to the new codes first.
                    dtMNotesMainCategory = .Tables(.Tables.IndexOf("M_Notes_MainCategory"))
                End If
            End With

            lParaNote_MainCat_Code = New SqlClient.SqlParameter("@Fin_Notes_MainCategory_Code", SqlDbType.Int)
            lParaGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lParaCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            lParaDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            lParaIsAlternateText = New SqlClient.SqlParameter("@IsAlternateText", SqlDbType.Bit)
            lParaAlternateText = New SqlClient.SqlParameter("@AlternateText", SqlDbType.NVarChar, 100)
            ' Although this parameter is declared NVarChar(20), it receives the integer returned
            ' by pf_NTFSCategoryTypeCode, which is converted when the value is sent.
            lParaNote_CatType_Code = New SqlClient.SqlParameter("@Fin_Notes_CategoryType_Code", SqlDbType.NVarChar, 20)
            lParaHideRptColumn = New SqlClient.SqlParameter("@HideRptColumn", SqlDbType.Bit)
            lParaLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            lParaNotes_MainCategoryCodeReturn = New SqlParameter("@Fin_Notes_MainCategoryCodeReturn", SqlDbType.Int)

            With dtMNotesMainCategory
                ' The column collects each main category's newly assigned code. As with the
                ' category type table, adding it twice to the same table throws.
                .Columns.Add("Fin_New_Notes_MainCategory_Code", GetType(System.String))
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        lParaNote_MainCat_Code.Value = 0
                        lParaGroupCode.Value = gCompanyCode
                        lParaCode.Value = clsExtended.IsDBStrNull(.Rows(iCount).Item("Code"))
                        lParaDescription.Value = clsExtended.IsDBStrNull(.Rows(iCount).Item("Description"))
                        ' IsAlternateText and HideRptColumn are passed as they are, so a DBNull
                        ' value in the imported row goes to the procedure as a null value.
                        lParaIsAlternateText.Value = .Rows(iCount).Item("IsAlternateText")
                        lParaAlternateText.Value = clsExtended.IsDBStrNull(.Rows(iCount).Item("AlternateText"))
                        ' Maps the imported old category type code to its new code. For example,
                        ' if old type 3 was inserted as 17, a row pointing at 3 is sent as 17. An
                        ' unmatched code, or one whose new code was never recorded, is sent as 0.
                        lParaNote_CatType_Code.Value = pf_NTFSCategoryTypeCode(clsExtended.IsDBStrNull(.Rows(iCount).Item("Fin_Notes_CategoryType_Code")))
                        lParaHideRptColumn.Value = .Rows(iCount).Item("HideRptColumn")
                        lParaLoginID.Value = gLoginId
                        lParaNotes_MainCategoryCodeReturn.Direction = Data.ParameterDirection.Output

                        ' Each row's insert returns its new main category code through the last
                        ' parameter, which is read only when the call does not return 0.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSql, _
                                                    lParaNote_MainCat_Code, _
                                                    lParaGroupCode, _
                                                    lParaCode, _
                                                    lParaDescription, _
                                                    lParaIsAlternateText, _
                                                    lParaAlternateText, _
                                                    lParaNote_CatType_Code, _
                                                    lParaHideRptColumn, _
                                                    lParaLoginID, _
                                                    lParaNotes_MainCategoryCodeReturn) = 0 Then
                            ' The loop stops at the first failed insert, and earlier inserts are
                            ' left in place.
                            pf_NTFSMainCat = False
                            pf_NTFSMainCat = False
                            Exit Function
                        Else
                            ' Stores the new code on the imported row, in the same way
                            ' pf_NTFSCatType does for category types.
                            .Rows(iCount).Item("Fin_New_Notes_MainCategory_Code") = lParaNotes_MainCategoryCodeReturn.Value
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' An exception, such as a missing column in the imported table, ends the import with
            ' False after the error handler runs.
            pf_NTFSMainCat = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    '---------------------------------------------------------------------
    ' Name	    : pf_NTFSCategoryTypeCode              
    ' Type	    : Private
    '---------------------------------------------------------------------
    Private Function pf_NTFSCategoryTypeCode(ByRef sFinNotesCategoryTypeCode As String) As Integer
        ' Looks up an old category type code in dtMNotesCategoryType and returns the new code that
        ' pf_NTFSCatType recorded, or 0 when there is no usable match.
        Dim lNotesCatTypeRow() As DataRow

        Try
            pf_NTFSCategoryTypeCode = 0
            With dtMNotesCategoryType
                ' When the table is empty, the default of 0 is returned without searching.
                If .Rows.Count > 0 Then
                    ' The code is placed inside single quotes in the filter expression, so the
                    ' comparison is made as text. A value that itself contains a single quote
                    ' makes Select throw, and the Catch block then returns 0.
                    lNotesCatTypeRow = .Select("Fin_Notes_CategoryType_Code = '" & sFinNotesCategoryTypeCode & "'")
                    If lNotesCatTypeRow.Length > 0 Then
                        ' When clsExtended.IsDBNumberNothing gives 0 for the recorded new code, 0
                        ' is returned; otherwise the value is converted with CInt.
                        If clsExtended.IsDBNumberNothing(lNotesCatTypeRow(0).Item("Fin_New_Notes_CategoryType_Code")) = 0 Then
                            pf_NTFSCategoryTypeCode = 0
                        Else
                            ' Only the first matching row is used, so duplicate old codes all
                            ' resolve to the first row's new code.
                            pf_NTFSCategoryTypeCode = CInt(lNotesCatTypeRow(0).Item("Fin_New_Notes_CategoryType_Code"))
                        End If
                    Else
                        pf_NTFSCategoryTypeCode = 0
                    End If
                End If
            End With
        Catch ex As Exception
            ' The error is reported first and then 0 is returned, so the caller goes on and sends
            ' 0 as the category type code.
            gclsError.gf_ErrorHandler(ex, True)
            pf_NTFSCategoryTypeCode = 0
        End Try
    End Function
#End Region

End Class
