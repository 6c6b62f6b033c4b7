' Copies SOCIE set-up tables from an imported DataSet into the database for the current company
' (gCompanyCode) and login (gLoginId), mostly with one stored-procedure call per row. Main
' transactions are inserted first, and each new key returned by the procedure is written back into
' an added column of dtMSOCIETranxMain. pf_SOCIESubTranx then translates each sub row's old main
' code through pf_SOCIEMainTranxCode, so it must run after pf_SOCIEMainTranx. Subcategory
' references are translated the same way from the Fin_New_SOCIE_SubCategoryCode column of
' dtMSOCIESubCategoryMain, and chart-of-account codes go through pf_COA4. Transaction descriptions
' instead pass through _Restore staging tables, which are bulk-loaded, read by one procedure call
' and then dropped.
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports DrateTix.gloGlo
Imports DrateTix.gloExceptions
Imports System.Type
Imports FMergeControl

Partial Public Class clsImport
    Inherits clsData

#Region " Declaration "
#End Region

#Region " Subcategory Detail "
    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Import data into M_SOCIE_SubCategory_Detail
    ''' </summary>
    ''' ---------------------------------------------------------------------------------------
    Private Function gf_SOCIESubcategoryDetail(ByRef sFinSOCIESubCategoryCode As String, ByRef sNewFinSOCIESubCategoryCode As String) As Boolean
        ' Inserts one M_SOCIE_SubCategory_Detail row for each row of dtMSOCIESubCategoryDetail
        ' whose old subcategory code equals sFinSOCIESubCategoryCode, and links each to
        ' sNewFinSOCIESubCategoryCode. An empty table or no matching rows still returns True.
        Dim ldtbTranx As DataRow()
        Dim strSQL As String
        Try
            ' The two parameter objects are reused for every row, and only their values change
            ' between calls.
            Dim sqlPar_New_Subcategory_Code As New SqlParameter("@Fin_SOCIE_SubCategoryCode", SqlDbType.Int)
            Dim sqlPar_New_COA4_Code As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            gf_SOCIESubcategoryDetail = True

            strSQL = "Finproc_M_SOCIE_SubCategory_DetailInsert"

            If dtMSOCIESubCategoryDetail.Rows.Count > 0 Then
                ' DataTable.Select compares against the old code as quoted text, e.g. the filter
                ' Fin_SOCIE_SubCategoryCode = '12'.
                ldtbTranx = dtMSOCIESubCategoryDetail.Select("Fin_SOCIE_SubCategoryCode = '" & sFinSOCIESubCategoryCode & "'")

                If ldtbTranx.Length > 0 Then
                    For i As Integer = 0 To ldtbTranx.Length - 1
                        sqlPar_New_Subcategory_Code.Value = sNewFinSOCIESubCategoryCode
                        ' The old account code goes through IsDBNumberNothing and is then
                        ' translated to the new account code by pf_COA4 before the insert.
                        sqlPar_New_COA4_Code.Value = pf_COA4(clsExtended.IsDBNumberNothing(ldtbTranx(i).Item("Fin_COA_Code")))

                        ' A zero return from gf_ExecuteStoredProcedure counts as failure. The loop
                        ' stops at that row, and rows inserted by earlier iterations are not
                        ' undone here.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSQL, sqlPar_New_Subcategory_Code, sqlPar_New_COA4_Code) = 0 Then
                            gf_SOCIESubcategoryDetail = False
                            Exit Function
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' The exception is reported through gclsError and turned into a False result instead
            ' of being rethrown.
            gclsError.gf_ErrorHandler(ex, False)
            gf_SOCIESubcategoryDetail = False
        End Try
    End Function

    Private Function pf_SOCIESubCategoryCode(ByRef sFinSOCIESubCategoryCode As String) As Integer
        ' Translates an old subcategory code into the new one held in dtMSOCIESubCategoryMain. It
        ' returns 0 when that table is empty, when no row matches, or when the new code reads as
        ' 0. Example: a row with old code '12' and new code 57 makes "12" return 57, while "99"
        ' with no row returns 0. Callers pass that 0 straight on to their stored procedures.
        Dim ldtbT As DataRow()
        Try
            pf_SOCIESubCategoryCode = 0

            With dtMSOCIESubCategoryMain
                If .Rows.Count > 0 Then
                    ldtbT = .Select("Fin_SOCIE_SubCategoryCode = '" & sFinSOCIESubCategoryCode & "'")

                    If ldtbT.Length > 0 Then
                        ' Both a null and a zero new code end up as 0 here, so the caller cannot
                        ' tell them apart.
                        If clsExtended.IsDBNumberNothing(ldtbT(0).Item("Fin_New_SOCIE_SubCategoryCode")) = 0 Then
                            pf_SOCIESubCategoryCode = 0
                        Else
                            ' Only the first match is used, so duplicate old codes resolve to
                            ' whichever row Select returns first.
                            pf_SOCIESubCategoryCode = ldtbT(0).Item("Fin_New_SOCIE_SubCategoryCode")
                        End If
                    Else
                        pf_SOCIESubCategoryCode = 0
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' On any error the caller gets 0 rather than an exception, so a failed lookup looks
            ' the same as a missing mapping.
            pf_SOCIESubCategoryCode = 0
        End Try
    End Function
#End Region

#Region " Transaction Main "
    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Import data into M_SOCIE_Tranx_Main
    ''' </summary>
    ''' ---------------------------------------------------------------------------------------
    Private Function pf_SOCIEMainTranx(ByRef ldataset As DataSet) As Boolean
        ' Inserts each M_SOCIE_Tranx_Main row and stores the key returned in the procedure's
        ' output parameter in Fin_New_SOCIE_Tranx_Main_Code. pf_SOCIEMainTranxCode later reads
        ' that column.
        Dim strSQL As String
        Try
            Dim sqlPar_New_Main_Tranx_Code As New SqlParameter("@Fin_SOCIE_Tranx_Main_Code", SqlDbType.Int)
            Dim sqlPar_GroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlPar_Code As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim sqlPar_Description As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim sqlPar_Tranx_Type As New SqlParameter("@Fin_SOCIE_TranxType_Code", SqlDbType.NVarChar, 20)
            Dim sqlPar_LoginID As New SqlParameter("@LoginID", SqlDbType.Int)
            Dim sqlPar_New_Formula_Code As New SqlParameter("@Fin_SOCIE_Tranx_Main_CodeReturn", SqlDbType.Int)

            pf_SOCIEMainTranx = True
            strSQL = "Finproc_M_SOCIE_Tranx_MainInsert"

            With ldataset
                If .Tables.Count > 0 Then
                    ' IndexOf returns -1 for a missing table, and indexing with -1 throws, which
                    ' the catch turns into False. When the DataSet has no tables,
                    ' dtMSOCIETranxMain keeps whatever it held before.
                    dtMSOCIETranxMain = .Tables(.Tables.IndexOf("M_SOCIE_Tranx_Main"))
                End If
            End With

            With dtMSOCIETranxMain
                ' The column is added to the imported table itself. Adding it a second time to the
                ' same table throws a duplicate-column exception, so each loaded table can go
                ' through this function only once.
                .Columns.Add("Fin_New_SOCIE_Tranx_Main_Code", GetType(System.String))

                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Zero is sent as the main code for every row. The key used afterwards is
                        ' the one read back from the output parameter.
                        sqlPar_New_Main_Tranx_Code.Value = 0
                        sqlPar_GroupCode.Value = gCompanyCode
                        sqlPar_Code.Value = clsExtended.IsDBStrNull(.Rows(i)("Code"))
                        sqlPar_Description.Value = clsExtended.IsDBStrNull(.Rows(i)("Description"))
                        sqlPar_Tranx_Type.Value = clsExtended.IsDBStrNull(.Rows(i)("Fin_SOCIE_TranxType_Code"))
                        sqlPar_LoginID.Value = gLoginId
                        ' Marking the parameter as Output lets the procedure's new key be read
                        ' from Value once the call returns.
                        sqlPar_New_Formula_Code.Direction = ParameterDirection.Output

                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSQL, sqlPar_New_Main_Tranx_Code, sqlPar_GroupCode, sqlPar_Code, sqlPar_Description, sqlPar_Tranx_Type, sqlPar_LoginID, sqlPar_New_Formula_Code) = 0 Then
                            pf_SOCIEMainTranx = False
                            pf_SOCIEMainTranx = False
                            Exit Function
                        Else
                            ' Example: an old row with Fin_SOCIE_Tranx_Main_Code 3 whose insert
                            ' returns 41 gets "41" stored here, because the column is typed
                            ' String. A later lookup of "3" then yields 41.
                            .Rows(i)("Fin_New_SOCIE_Tranx_Main_Code") = sqlPar_New_Formula_Code.Value
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            pf_SOCIEMainTranx = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region " Transaction Main Sub "
    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Import data into M_SOCIE_Tranx_Sub
    ''' </summary>
    ''' ---------------------------------------------------------------------------------------
    Private Function pf_SOCIESubTranx(ByVal ldataset As DataSet) As Boolean
        ' Inserts M_SOCIE_Tranx_Sub rows and points each at the new main-transaction key. It
        ' relies on pf_SOCIEMainTranx having already filled the new-code column of
        ' dtMSOCIETranxMain.
        Dim strSQL As String
        Try
            Dim sqlPar_New_Sub_Tranx_Code As New SqlParameter("@Fin_SOCIE_Tranx_Sub_Code", SqlDbType.Int)
            Dim sqlPar_GroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlPar_Code As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim sqlPar_Description As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim sqlPar_New_Main_Tranx_Code As New SqlParameter("@Fin_SOCIE_Tranx_Main_Code", SqlDbType.Int)
            Dim sqlPar_RptBlankRow As New SqlParameter("@RptBlankRow", SqlDbType.Bit)

            Dim sqlPar_LoginID As New SqlParameter("@LoginID", SqlDbType.Int)
            Dim sqlPar_New_Formula_Code As New SqlParameter("@Fin_SOCIE_Tranx_SubReturn", SqlDbType.Int)

            pf_SOCIESubTranx = True
            strSQL = "Finproc_M_SOCIE_Tranx_SubInsert"

            With ldataset
                If .Tables.Count > 0 Then
                    dtMSOCIETranxSub = .Tables(.Tables.IndexOf("M_SOCIE_Tranx_Sub"))
                End If
            End With

            With dtMSOCIETranxSub
                ' The same one-time column rule as the main table applies here. Each new sub key
                ' from the output parameter is stored in this column.
                .Columns.Add("Fin_New_SOCIE_Tranx_Sub_Code", GetType(System.String))

                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        sqlPar_New_Sub_Tranx_Code.Value = 0
                        sqlPar_GroupCode.Value = gCompanyCode
                        sqlPar_Code.Value = clsExtended.IsDBStrNull(.Rows(i)("Code"))
                        sqlPar_Description.Value = clsExtended.IsDBStrNull(.Rows(i)("Description"))
                        ' An old main code with no mapped row is sent as 0, not rejected.
                        sqlPar_New_Main_Tranx_Code.Value = pf_SOCIEMainTranxCode(clsExtended.IsDBStrNull(.Rows(i)("Fin_SOCIE_Tranx_Main_Code")))
                        ' RptBlankRow is passed from the row as it stands, without IsDBStrNull, so
                        ' a DBNull value is sent as NULL.
                        sqlPar_RptBlankRow.Value = .Rows(i)("RptBlankRow")
                        sqlPar_LoginID.Value = gLoginId
                        sqlPar_New_Formula_Code.Direction = ParameterDirection.Output

                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSQL, sqlPar_New_Sub_Tranx_Code, sqlPar_GroupCode, sqlPar_Code, sqlPar_Description, sqlPar_New_Main_Tranx_Code, sqlPar_RptBlankRow, sqlPar_LoginID, sqlPar_New_Formula_Code) = 0 Then
                            pf_SOCIESubTranx = False
                            Exit Function
                        Else
                            .Rows(i)("Fin_New_SOCIE_Tranx_Sub_Code") = sqlPar_New_Formula_Code.Value
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            pf_SOCIESubTranx = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Works like pf_SOCIESubCategoryCode for main transactions. It finds the old code in
    ''' dtMSOCIETranxMain and returns Fin_New_SOCIE_Tranx_Main_Code. It returns 0 when the table is
    ''' empty, when nothing matches, or when the new value reads as 0.
    ''' </summary>
    Private Function pf_SOCIEMainTranxCode(ByRef sFinSOCIEMainTranxCode As String) As Integer
        Dim ldtbT As DataRow()
        Try
            pf_SOCIEMainTranxCode = 0

            With dtMSOCIETranxMain
                If .Rows.Count > 0 Then
                    ldtbT = .Select("Fin_SOCIE_Tranx_Main_Code = '" & sFinSOCIEMainTranxCode & "'")

                    If ldtbT.Length > 0 Then
                        If clsExtended.IsDBNumberNothing(ldtbT(0).Item("Fin_New_SOCIE_Tranx_Main_Code")) = 0 Then
                            pf_SOCIEMainTranxCode = 0
                        Else
                            ' The stored new code is text, because the column was added as String,
                            ' and it is converted to Integer on return: "41" becomes 41.
                            pf_SOCIEMainTranxCode = ldtbT(0).Item("Fin_New_SOCIE_Tranx_Main_Code")
                        End If
                    Else
                        pf_SOCIEMainTranxCode = 0
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_SOCIEMainTranxCode = 0
        End Try
    End Function

#End Region

#Region " Transaction Desc "
    Private Function gf_SOCIETranxDesc(ByRef ldataset As DataSet) As Boolean
        ' The sys.tables query finds whichever of the three staging tables exist. Its result is
        ' handed to gf_DropData each time the staging tables are to be removed.
        Dim strCheckStructure As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN " & _
                                          "('M_SOCIE_Tranx_Desc_Main_Restore', " & _
                                          "'M_SOCIE_Tranx_Desc_Detail_Restore', " & _
                                          "'M_Entity_Main_Restore')"

        Dim strSQL As String
        Dim strProcedure As String
        Dim ldtbTemp As DataSet
        Dim sqlPar_GroupCode As SqlParameter
        Dim sqlPar_LoginID As SqlParameter
        Try
            gf_SOCIETranxDesc = True
            strProcedure = "Finproc_M_SOCIE_Tranx_Desc_RestoreInsert"

            With ldataset
                If .Tables.Count > 0 Then
                    ' Both description tables come from the same DataSet, and the same IndexOf
                    ' rule as the other loaders applies to a missing table.
                    dtMSOCIETranxDescMain = .Tables(.Tables.IndexOf("M_SOCIE_Tranx_Desc_Main"))
                    dtMSOCIETranxDescDetail = .Tables(.Tables.IndexOf("M_SOCIE_Tranx_Desc_Detail"))
                End If
            End With

            'Drop Restore Table
            strSQL = strCheckStructure
            ' Dropping leftovers first keeps the CREATE TABLE statements below from failing on
            ' tables left by an earlier run.
            ldtbTemp = clsConnection.gf_ExecuteDataset(strSQL)
            gf_DropData(ldtbTemp)

            'Create Table
            strSQL = "CREATE TABLE M_SOCIE_Tranx_Desc_Main_Restore(Fin_SOCIE_Tranx_Desc_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, Code Fin_Code_NvarChar NULL, SubGroupCode Fin_Code_Int NULL, EntityCode Fin_Code_Int NULL, LoginID Fin_Code_Int NULL)"
            ' The staging columns use Fin_ user-defined types from the database. The bulk copy
            ' right after loads dtMSOCIETranxDescMain into this table.
            clsConnection.gf_ExecuteDataset(strSQL)
            ' A failed bulk copy ends the function with False straight away.
            If gf_BulkCopy("M_SOCIE_Tranx_Desc_Main_Restore", dtMSOCIETranxDescMain) = False Then
                gf_SOCIETranxDesc = False
                Exit Function
            End If

            strSQL = "CREATE TABLE M_SOCIE_Tranx_Desc_Detail_Restore(Fin_SOCIE_Tranx_Desc_Code Fin_Code_Int NULL, Fin_SOCIE_TranxType_Code Fin_Code_Int NULL, YearPeriodCode Fin_Code_NvarChar NULL, YearPeriod Fin_Code_NvarChar NULL, MainTranxDesc Fin_Description NULL, SubTranxDesc Fin_Description NULL)"
            clsConnection.gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_SOCIE_Tranx_Desc_Detail_Restore", dtMSOCIETranxDescDetail) = False Then
                gf_SOCIETranxDesc = False
                Exit Function
            End If

            ' strSQL is passed to gf_CreateCommonTblStr with the M_Entity_Main name and then
            ' executed. This builds M_Entity_Main_Restore, which receives the rows of dtEntity.
            gf_CreateCommonTblStr("M_Entity_Main", strSQL)
            clsConnection.gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                gf_SOCIETranxDesc = False
                Exit Function
            End If


            'Main
            sqlPar_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            ' The procedure receives only the group and login and no row values. That is why the
            ' single call comes after all three bulk copies have filled the staging tables.
            sqlPar_LoginID = New SqlParameter("@LoginID", SqlDbType.Int)

            sqlPar_GroupCode.Value = gCompanyCode
            sqlPar_LoginID.Value = gLoginId

            ' An empty description main table skips the procedure, but the staging tables are
            ' still dropped below.
            If dtMSOCIETranxDescMain.Rows.Count > 0 Then
                ' If the procedure fails, the staging tables are dropped before the function
                ' returns False.
                If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedure, sqlPar_GroupCode, sqlPar_LoginID) = 0 Then
                    'Drop Restore Table 
                    strSQL = strCheckStructure
                    ldtbTemp = clsConnection.gf_ExecuteDataset(strSQL)
                    gf_DropData(ldtbTemp)
                    gf_SOCIETranxDesc = False
                    Exit Function
                End If
            End If

            'Drop Restore Table 
            strSQL = strCheckStructure
            ldtbTemp = clsConnection.gf_ExecuteDataset(strSQL)
            ' On the normal path the staging tables are dropped, so the next import starts without
            ' them.
            gf_DropData(ldtbTemp)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

            'Drop Restore Table 
            strSQL = strCheckStructure
            ' The catch repeats the drop so that a failure part-way through does not leave staging
            ' tables behind. If this query itself throws, that exception leaves the function.
            ldtbTemp = clsConnection.gf_ExecuteDataset(strSQL)
            gf_DropData(ldtbTemp)
            gf_SOCIETranxDesc = False
        End Try
    End Function
#End Region

#Region " Transaction Setting - Main "
    Private Function pf_SOCIETranxSetMain(ByRef ldataset As DataSet) As Boolean
        ' Inserts M_SOCIE_Tranx_Setting_Main rows. Each row's four subcategory references (RE and
        ' NCI1 to NCI3) are translated from old to new codes through pf_SOCIESubCategoryCode,
        ' which needs dtMSOCIESubCategoryMain to hold the new codes.
        Dim strSQL As String
        Try
            Dim sqlPar_GroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlPar_Fin_RE_SOCIE_SubCategoryCode As New SqlParameter("@Fin_RE_SOCIE_SubCategoryCode", SqlDbType.Int)
            Dim sqlPar_REAllCode60to97 As New SqlParameter("@REAllCode60to97", SqlDbType.Bit)
            Dim sqlPar_NCI1Enable As New SqlParameter("@NCI1Enable", SqlDbType.Bit)
            Dim sqlPar_Fin_NCI1_SOCIE_SubCategoryCode As New SqlParameter("@Fin_NCI1_SOCIE_SubCategoryCode", SqlDbType.Int)
            Dim sqlPar_NCI1AllCode97 As New SqlParameter("@NCI1AllCode97", SqlDbType.Bit)
            Dim sqlPar_NCI2Enable As New SqlParameter("@NCI2Enable", SqlDbType.Bit)
            Dim sqlPar_Fin_NCI2_SOCIE_SubCategoryCode As New SqlParameter("@Fin_NCI2_SOCIE_SubCategoryCode", SqlDbType.Int)
            Dim sqlPar_NCI2AllCode97 As New SqlParameter("@NCI2AllCode97", SqlDbType.Bit)
            Dim sqlPar_NCI3Enable As New SqlParameter("@NCI3Enable", SqlDbType.Bit)
            Dim sqlPar_Fin_NCI3_SOCIE_SubCategoryCode As New SqlParameter("@Fin_NCI3_SOCIE_SubCategoryCode", SqlDbType.Int)
            Dim sqlPar_NCI3AllCode97 As New SqlParameter("@NCI3AllCode97", SqlDbType.Bit)
            Dim sqlPar_LoginID As New SqlParameter("@LoginID", SqlDbType.Int)

            pf_SOCIETranxSetMain = True
            strSQL = "Finproc_M_SOCIE_Tranx_Setting_MainInsert"

            With ldataset
                If .Tables.Count > 0 Then
                    dtMSOCIETranxSettingMain = .Tables(.Tables.IndexOf("M_SOCIE_Tranx_Setting_Main"))
                End If
            End With

            With dtMSOCIETranxSettingMain
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        sqlPar_GroupCode.Value = gCompanyCode
                        ' Example: an old RE subcategory code with no row in
                        ' dtMSOCIESubCategoryMain is sent as 0.
                        sqlPar_Fin_RE_SOCIE_SubCategoryCode.Value = pf_SOCIESubCategoryCode(clsExtended.IsDBStrNull(.Rows(i)("Fin_RE_SOCIE_SubCategoryCode")))
                        ' The bit flags are copied from the row without any null conversion.
                        sqlPar_REAllCode60to97.Value = .Rows(i)("REAllCode60to97")
                        sqlPar_NCI1Enable.Value = .Rows(i)("NCI1Enable")
                        sqlPar_Fin_NCI1_SOCIE_SubCategoryCode.Value = pf_SOCIESubCategoryCode(clsExtended.IsDBStrNull(.Rows(i)("Fin_NCI1_SOCIE_SubCategoryCode")))
                        sqlPar_NCI1AllCode97.Value = .Rows(i)("NCI1AllCode97")
                        sqlPar_NCI2Enable.Value = .Rows(i)("NCI2Enable")
                        sqlPar_Fin_NCI2_SOCIE_SubCategoryCode.Value = pf_SOCIESubCategoryCode(clsExtended.IsDBStrNull(.Rows(i)("Fin_NCI2_SOCIE_SubCategoryCode")))
                        sqlPar_NCI2AllCode97.Value = .Rows(i)("NCI2AllCode97")
                        sqlPar_NCI3Enable.Value = .Rows(i)("NCI3Enable")
                        sqlPar_Fin_NCI3_SOCIE_SubCategoryCode.Value = pf_SOCIESubCategoryCode(clsExtended.IsDBStrNull(.Rows(i)("Fin_NCI3_SOCIE_SubCategoryCode")))
                        sqlPar_NCI3AllCode97.Value = .Rows(i)("NCI3AllCode97")
                        sqlPar_LoginID.Value = gLoginId

                        ' The first zero return stops the loop with False. Settings rows inserted
                        ' before it remain.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSQL, sqlPar_GroupCode, sqlPar_Fin_RE_SOCIE_SubCategoryCode, sqlPar_REAllCode60to97, sqlPar_NCI1Enable, sqlPar_Fin_NCI1_SOCIE_SubCategoryCode, sqlPar_NCI1AllCode97, sqlPar_NCI2Enable, sqlPar_Fin_NCI2_SOCIE_SubCategoryCode, sqlPar_NCI2AllCode97, sqlPar_NCI3Enable, sqlPar_Fin_NCI3_SOCIE_SubCategoryCode, sqlPar_NCI3AllCode97, sqlPar_LoginID) = 0 Then
                            pf_SOCIETranxSetMain = False
                            pf_SOCIETranxSetMain = False
                            Exit Function
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            pf_SOCIETranxSetMain = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region " Transaction Setting - Detail "
    Private Function pf_SOCIETranxSetDetail(ByVal ldataset As DataSet) As Boolean
        ' Inserts one M_SOCIE_Tranx_Setting_Detail row per imported row, with the NCI tab type as
        ' text and the account code translated through pf_COA4. No key is read back.
        Dim strSQL As String
        Try
            Dim sqlPar_GroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlPar_NCITabType As New SqlParameter("@NCITabType", SqlDbType.NVarChar, 20)
            Dim sqlPar_New_COA4_Code As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            pf_SOCIETranxSetDetail = True

            strSQL = "Finproc_M_SOCIE_Tranx_Setting_DetailInsert"

            With ldataset
                If .Tables.Count > 0 Then
                    dtMSOCIETranxSettingDetail = .Tables(.Tables.IndexOf("M_SOCIE_Tranx_Setting_Detail"))
                End If
            End With

            With dtMSOCIETranxSettingDetail
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        sqlPar_GroupCode.Value = gCompanyCode
                        sqlPar_NCITabType.Value = clsExtended.IsDBStrNull(.Rows(i)("NCITabType"))
                        ' IsDBNumberNothing is applied before pf_COA4 looks up the new account
                        ' code.
                        sqlPar_New_COA4_Code.Value = pf_COA4(clsExtended.IsDBNumberNothing(.Rows(i)("Fin_COA_Code")))

                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSQL, sqlPar_GroupCode, sqlPar_NCITabType, sqlPar_New_COA4_Code) = 0 Then
                            pf_SOCIETranxSetDetail = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            pf_SOCIETranxSetDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

End Class
