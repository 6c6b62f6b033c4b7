' Imports cash-flow transaction headers with their detail rows, and a four-level chart of
' accounts, from a DataSet into the database for the current company (gCompanyCode) through stored
' procedures. TransactionHeader and COA cache the source tables in class fields, and COA2, COA3
' and COA4 read those fields, so COA must run first. Each level must also be inserted before the
' level below it, because a child's source parent key is turned into a database key by finding the
' parent row in the cached table and querying the database by its level code and description. Each
' insert routine stops at the first failed row and returns False; rows already inserted stay in
' place.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic

Partial Public Class clsImport
    Inherits clsData

#Region "CashFlow TransactionHeader & Header Detail"
    ''' <summary>
    ''' Inserts each cached header row, then its detail rows under the key the database returns.
    ''' Returns True only if every row succeeds; any exception goes to gclsError and gives False.
    ''' </summary>
    Private Function TransactionHeader(ByRef ldataset As DataSet) As Boolean
        Try
            ' Starts as success so that only the explicit failure paths and the Catch need to set
            ' the result.
            TransactionHeader = True

            Dim strProName As String

            strProName = "Finproc_M_CashFlow_TransactionHeaderInsert"

            ' IndexOf returns -1 for a missing table name, and indexing with -1 throws, so a
            ' DataSet without these tables ends in the Catch. If the DataSet has no tables at all,
            ' the fields keep whatever they held before.
            If ldataset.Tables.Count > 0 Then
                dtTransHeader = ldataset.Tables(ldataset.Tables.IndexOf("M_CashFlow_TransactionHeader"))
                dtTransactionHeaderDetail = ldataset.Tables(ldataset.Tables.IndexOf("M_CashFlow_TransactionHeaderDetail"))
            End If

            ' The parameter objects are built once and reused for every row, with their values
            ' overwritten on each pass. This parameter is passed to the procedure but is given no
            ' value here.
            Dim p_FinTransactionHeaderCodeInput As New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            Dim p_GroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim p_TransactionHeaderCode As New SqlParameter("@TransactionHeaderCode", SqlDbType.NVarChar, 20)
            Dim p_Description As New SqlParameter("@Description", SqlDbType.NVarChar)
            Dim p_Show As New SqlParameter("@Show", SqlDbType.Bit)
            Dim p_Header As New SqlParameter("@Fin_HeaderCode", SqlDbType.Int)
            Dim p_LoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim p_IntercoCFSetting As New SqlParameter("@IntercoCFSetting", SqlDbType.Int)
            Dim p_TransHeaderCodeReturn As New SqlParameter("@FinTransactionHeaderCodeReturn", SqlDbType.Int)

            Dim dtHead As DataTable
            Dim i As Integer
            Dim strTransHeaderCode As String
            dtHead = dtTransHeader
            If dtHead.Rows.Count > 0 Then
                For i = 0 To dtHead.Rows.Count - 1
                    ' The group code always comes from the current company, not from the imported
                    ' row, so rows are re-homed under the importing company.
                    p_GroupCode.Value = gCompanyCode
                    p_TransactionHeaderCode.Value = dtHead.Rows(i).Item("TransactionHeaderCode")
                    p_Description.Value = dtHead.Rows(i).Item("Description")
                    p_Show.Value = dtHead.Rows(i).Item("Show")
                    p_Header.Value = dtHead.Rows(i).Item("Fin_HeaderCode")
                    p_LoginId.Value = dtHead.Rows(i).Item("LoginId")
                    p_IntercoCFSetting.Value = dtHead.Rows(i).Item("IntercoCFSetting")

                    ' The procedure fills this output parameter with the new header key, which is
                    ' read after the call to link the detail rows.
                    p_TransHeaderCodeReturn.Direction = ParameterDirection.Output

                    ' A return of 0 from gf_ExecuteStoredProcedure is treated as failure: the loop
                    ' stops, and the headers already inserted are not rolled back.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProName, _
                                            p_FinTransactionHeaderCodeInput, p_GroupCode, p_TransactionHeaderCode, p_Description, _
                                            p_Show, p_Header, p_LoginId, p_IntercoCFSetting, p_TransHeaderCodeReturn) = 0 Then
                        TransactionHeader = False
                        Exit Function
                    End If
                    ' The source key is saved so the detail rows, which still carry the old key,
                    ' can be found.
                    strTransHeaderCode = dtHead.Rows(i).Item("Fin_TransactionHeaderCode")
                    ' Both arguments are bound to ByRef Integer parameters, so under Option Strict
                    ' Off the string key is converted to a number on entry. A non-numeric key
                    ' throws and is handled by the Catch.
                    If Not TransactionHeaderDetail(strTransHeaderCode, p_TransHeaderCodeReturn.Value) Then
                        TransactionHeader = False
                        Exit Function
                    End If
                Next
            End If
            dtHead = Nothing
        Catch ex As Exception
            TransactionHeader = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts every cached detail row whose source header key matches intTransHeaderCode,
    ''' attaching it to the newly created header key intCurrentTransHeaderCode. A header with no
    ''' detail rows still returns True.
    ''' </summary>
    Private Function TransactionHeaderDetail(ByRef intTransHeaderCode As Integer, ByRef intCurrentTransHeaderCode As Integer) As Boolean
        Try
            TransactionHeaderDetail = True

            Dim strProName As String

            strProName = "Finproc_M_CashFlow_TransactionHeaderDetailInsert"

            Dim p_FinTransactionHeaderCodeInput As New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            Dim p_Fin_SubCategoryCode As New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)


            Dim dtDtl As DataTable
            Dim drDtl() As DataRow
            Dim i As Integer
            dtDtl = dtTransactionHeaderDetail
            If dtDtl.Rows.Count > 0 Then
                ' Filters on the source key. For example, if header 5 was inserted and the
                ' database returned 42, the rows with Fin_TransactionHeaderCode 5 are selected
                ' here and written under 42.
                drDtl = dtDtl.Select("Fin_TransactionHeaderCode = '" & intTransHeaderCode & "'")
                If drDtl.Length > 0 Then
                    For i = 0 To drDtl.Length - 1
                        p_FinTransactionHeaderCodeInput.Value = intCurrentTransHeaderCode
                        ' The source sub-category is mapped to this company's key by code and
                        ' description. A blank code becomes 0.
                        p_Fin_SubCategoryCode.Value = pf_SubCat(clsExtended.IsDBStrNull(drDtl(i)("SubCategoryCode")), clsExtended.IsDBStrNull(drDtl(i)("Description")))

                        ' The first failed detail insert stops the loop. Details already written
                        ' for this header remain.
                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProName, _
                                                p_FinTransactionHeaderCodeInput, p_Fin_SubCategoryCode) = 0 Then
                            TransactionHeaderDetail = False
                            Exit Function
                        End If
                    Next
                End If
            End If
            dtDtl = Nothing
        Catch ex As Exception
            TransactionHeaderDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Looks up the current company's sub-category key by code and description. Exceptions are
    ''' passed on to the caller.
    ''' </summary>
    Private Function pf_SubCat(ByRef sSubCategoryCode As String, ByRef sDescription As String) As Integer
        Dim strSQL As String
        strSQL = "Finproc_M_CashFlow_SubCategory_ImportSelect"
        Dim ldataset As DataSet
        Dim p_GroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim p_SubCode As New SqlParameter("@SubCode", SqlDbType.NVarChar, 20)
        Dim p_Desc As New SqlParameter("@Desc", SqlDbType.NVarChar, 100)

        ' A blank code short-circuits to 0 with no database call.
        If sSubCategoryCode = "" Then
            pf_SubCat = 0
            Exit Function
        End If
        p_GroupCode.Value = gCompanyCode
        p_SubCode.Value = sSubCategoryCode
        p_Desc.Value = sDescription

        ldataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSQL, p_GroupCode, p_SubCode, p_Desc)

        ' When the lookup returns no row, the function keeps the Integer default of 0, so "not
        ' found" and "blank" give the same result. When there are several matches, the first row
        ' wins.
        If ldataset.Tables(0).Rows.Count > 0 Then
            pf_SubCat = ldataset.Tables(0).Rows(0).Item("Fin_SubCategoryCode")
        End If
    End Function

#End Region

#Region "COA"
    ''' <summary>
    ''' Caches all four chart-of-accounts source tables in class fields for COA2, COA3 and COA4,
    ''' then inserts the level-one rows. It must run before those three methods, which read the
    ''' cached tables. The DataSet is taken ByVal, but DataTable is a reference type, so the fields
    ''' point at the caller's tables.
    ''' </summary>
    Private Function COA(ByVal ldataset As DataSet) As Boolean
        Try
            COA = True
            Dim strProName As String

            strProName = "Finproc_M_COA_LevelOneInsert"

            If ldataset.Tables.Count > 0 Then
                dtCOALevelOne = ldataset.Tables(ldataset.Tables.IndexOf("M_COA_LevelOne"))
                dtCOALevelTwo = ldataset.Tables(ldataset.Tables.IndexOf("M_COA_LevelTwo"))
                dtCOALevelThree = ldataset.Tables(ldataset.Tables.IndexOf("M_COA_LevelThree"))
                dtCOALevelFour = ldataset.Tables(ldataset.Tables.IndexOf("M_COA_LevelFour"))
            End If

            ' In the chart-of-accounts procedures the group code is sent as NVarChar, while the
            ' cash-flow procedures above send it as Int.
            Dim p_GroupCode As New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            Dim p_Fin_COA_LevelOne_Code As New SqlParameter("@COA_LevelOne_Code", SqlDbType.Int)
            Dim p_COA_Level_Code As New SqlParameter("@COA_Level_Code", SqlDbType.Int)
            Dim p_Description As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim p_Type As New SqlParameter("@Type", SqlDbType.NVarChar, 100)

            Dim dtHead As DataTable
            Dim i As Integer
            dtHead = dtCOALevelOne
            If dtHead.Rows.Count > 0 Then
                For i = 0 To dtHead.Rows.Count - 1
                    p_GroupCode.Value = gCompanyCode
                    ' Level-one rows are inserted with their own level code and description. Lower
                    ' levels later use that same pair to look up the level-one database key.
                    p_Fin_COA_LevelOne_Code.Value = dtHead.Rows(i).Item("COA_LevelOne_Code")
                    p_COA_Level_Code.Value = dtHead.Rows(i).Item("COA_Level_Code")
                    p_Description.Value = dtHead.Rows(i).Item("Description")
                    p_Type.Value = dtHead.Rows(i).Item("Type")

                    ' On the first 0 result the method stops and returns False, without undoing
                    ' earlier rows.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProName, p_GroupCode, p_Fin_COA_LevelOne_Code, p_COA_Level_Code, p_Description, _
                                            p_Type) = 0 Then
                        COA = False
                        Exit Function
                    End If

                Next
            End If
            dtHead = Nothing

        Catch ex As Exception
            COA = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Inserts the level-two rows from dtCOALevelTwo, mapping each row's source level-one key to
    ''' the database key. Level one must already be in the database for that mapping to find
    ''' anything.
    ''' </summary>
    Private Function COA2() As Boolean
        Try
            COA2 = True
            Dim strProName As String

            strProName = "Finproc_M_COA_LevelTwoInsert"

            Dim p_GroupCode As New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            Dim p_Description As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim p_Fin_COA_LevelTwo_Code As New SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.NVarChar, 20)
            Dim p_COA_LevelTwo_Code As New SqlParameter("@COA_LevelTwo_Code", SqlDbType.NVarChar, 20)
            Dim p_Fin_COA_LevelOne_Code As New SqlParameter("@Fin_COA_LevelOne_Code", SqlDbType.NVarChar, 20)
            Dim p_LoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim p_Fin_COA_LevelTwo_CodeReturn As New SqlParameter("@Fin_COA_LevelTwo_CodeReturn", SqlDbType.NVarChar, 20)

            Dim dtHead As DataTable
            Dim i As Integer
            dtHead = dtCOALevelTwo
            If dtHead.Rows.Count > 0 Then
                For i = 0 To dtHead.Rows.Count - 1
                    p_Fin_COA_LevelOne_Code.Value = ""
                    p_GroupCode.Value = gCompanyCode
                    p_COA_LevelTwo_Code.Value = dtHead.Rows(i).Item("COA_LevelTwo_Code")
                    p_Description.Value = dtHead.Rows(i).Item("Description")
                    ' pf_COA2FindCOA1 returns "" for a blank source key, "0" when no database
                    ' match is found or an error occurs, and otherwise the database level-one key.
                    p_Fin_COA_LevelOne_Code.Value = pf_COA2FindCOA1(clsExtended.IsDBStrNull(dtHead.Rows(i).Item("Fin_COA_LevelOne_Code")))
                    ' IsDBNumberNull is applied so that a null LoginId cell is not passed to the
                    ' Int parameter as it stands.
                    p_LoginId.Value = clsExtended.IsDBNumberNull(dtHead.Rows(i).Item("LoginId"))
                    p_Fin_COA_LevelTwo_CodeReturn.Direction = ParameterDirection.Output

                    ' The output parameter is requested but its value is not read after the call.
                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProName, p_Fin_COA_LevelTwo_Code, p_GroupCode, p_COA_LevelTwo_Code, p_Description, _
                                            p_Fin_COA_LevelOne_Code, p_LoginId, p_Fin_COA_LevelTwo_CodeReturn) = 0 Then
                        COA2 = False
                        Exit Function
                    End If

                Next
            End If
            dtHead = Nothing

        Catch ex As Exception
            COA2 = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Maps a source level-one key to the database key. It finds rows in the cached level-one table
    ''' with that source key, then asks the database for the current company's level-one row that
    ''' has the same level code and description.
    ''' </summary>
    Private Function pf_COA2FindCOA1(ByRef FinCOAOneCode As String) As String
        Try
            ' "0" is the fallback result when no cached row leads to a database match.
            pf_COA2FindCOA1 = "0"
            Dim strSQL As String
            strSQL = "Finproc_M_COA_LevelOneImportSelect"
            Dim ldataset As DataSet
            Dim dtHead As DataTable
            Dim i As Integer
            Dim p_GroupCode As SqlParameter
            Dim p_LevelCode As SqlParameter
            Dim p_Desc As SqlParameter

            ' A blank key returns "" rather than "0", so the insert procedure receives an empty
            ' parent key instead of zero.
            If FinCOAOneCode = "" Then
                pf_COA2FindCOA1 = ""
                Exit Function
            End If


            dtHead = dtCOALevelOne
            If dtHead.Rows.Count > 0 Then
                For i = 0 To dtHead.Rows.Count - 1
                    ' Option Strict Off lets the Object cell be compared with the string directly;
                    ' the comparison is late-bound at run time.
                    If dtHead.Rows(i).Item("Fin_COA_LevelOne_Code") = FinCOAOneCode Then
                        p_GroupCode = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
                        p_LevelCode = New SqlParameter("@LevelCode", SqlDbType.Int)
                        p_Desc = New SqlParameter("@Desc", SqlDbType.NVarChar, 100)
                        p_GroupCode.Value = gCompanyCode
                        p_LevelCode.Value = dtHead.Rows(i).Item("COA_LevelOne_Code")
                        p_Desc.Value = dtHead.Rows(i).Item("Description")

                        ldataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSQL, p_GroupCode, p_LevelCode, p_Desc)

                        ' If one matching cached row finds nothing in the database, the loop goes
                        ' on to any later cached rows with the same source key. The first database
                        ' hit ends the search.
                        If ldataset.Tables(0).Rows.Count > 0 Then
                            pf_COA2FindCOA1 = ldataset.Tables(0).Rows(0).Item("Fin_COA_LevelOne_Code")
                            Exit For
                        End If
                    End If
                Next
            End If
            dtHead = Nothing

        Catch ex As Exception
            ' Errors are reported but not rethrown. The caller still inserts the child row, with
            ' "0" as its parent key.
            gclsError.gf_ErrorHandler(ex, True)
            pf_COA2FindCOA1 = "0"
        End Try
    End Function
    ''' <summary>
    ''' Inserts level-three rows in the same way as COA2, one level lower. Each row's source
    ''' level-two key is mapped through pf_COA3FindCOA2, so COA2 must have run first.
    ''' </summary>
    Private Function COA3() As Boolean
        Try
            COA3 = True
            Dim strProName As String

            strProName = "Finproc_M_COA_LevelThreeInsert"

            Dim p_Fin_COA_LevelThree_Code As New SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.NVarChar, 20)
            Dim p_GroupCode As New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            Dim p_COA_LevelThree_Code As New SqlParameter("@COA_LevelThree_Code", SqlDbType.NVarChar, 20)
            Dim p_Description As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim p_Fin_COA_LevelTwo_Code As New SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.NVarChar, 20)
            Dim p_LoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim p_Fin_COA_LevelThree_CodeReturn As New SqlParameter("@Fin_COA_LevelThree_CodeReturn", SqlDbType.NVarChar, 20)

            Dim dtHead As DataTable
            Dim i As Integer
            dtHead = dtCOALevelThree
            If dtHead.Rows.Count > 0 Then
                For i = 0 To dtHead.Rows.Count - 1
                    p_Fin_COA_LevelThree_Code.Value = ""
                    p_GroupCode.Value = gCompanyCode
                    p_COA_LevelThree_Code.Value = dtHead.Rows(i).Item("COA_LevelThree_Code")
                    p_Description.Value = dtHead.Rows(i).Item("Description")
                    ' The mapping returns "" for a blank source key and "0" when no match is found
                    ' or on error.
                    p_Fin_COA_LevelTwo_Code.Value = pf_COA3FindCOA2(clsExtended.IsDBStrNull(dtHead.Rows(i).Item("Fin_COA_LevelTwo_Code")))
                    p_LoginId.Value = clsExtended.IsDBNumberNull(dtHead.Rows(i).Item("LoginId"))
                    p_Fin_COA_LevelThree_CodeReturn.Direction = ParameterDirection.Output

                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProName, p_Fin_COA_LevelThree_Code, p_GroupCode, p_COA_LevelThree_Code, p_Description, _
                                            p_Fin_COA_LevelTwo_Code, p_LoginId, p_Fin_COA_LevelThree_CodeReturn) = 0 Then
                        COA3 = False
                        Exit Function
                    End If

                Next
            End If
            dtHead = Nothing

        Catch ex As Exception
            COA3 = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Maps a source level-two key to the database key by matching cached level-two rows and
    ''' querying by level code and description. It mirrors pf_COA2FindCOA1, including "" for a blank
    ''' key, "0" when nothing is found, and errors swallowed as "0".
    ''' </summary>
    Private Function pf_COA3FindCOA2(ByRef FinCOATwoCode As String) As String
        Try
            pf_COA3FindCOA2 = "0"
            Dim strSQL As String
            strSQL = "Finproc_M_COA_LevelTwoImportSelect"
            Dim ldataset As DataSet
            Dim dtHead As DataTable
            Dim i As Integer
            Dim p_GroupCode As SqlParameter
            Dim p_LevelCode As SqlParameter
            Dim p_Desc As SqlParameter

            If FinCOATwoCode = "" Then
                pf_COA3FindCOA2 = ""
                Exit Function
            End If


            dtHead = dtCOALevelTwo
            If dtHead.Rows.Count > 0 Then
                For i = 0 To dtHead.Rows.Count - 1
                    ' Every cached row whose source key matches is tried in order until one
                    ' returns a database row.
                    If dtHead.Rows(i).Item("Fin_COA_LevelTwo_Code") = FinCOATwoCode Then
                        p_GroupCode = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
                        p_LevelCode = New SqlParameter("@LevelCode", SqlDbType.Int)
                        p_Desc = New SqlParameter("@Desc", SqlDbType.NVarChar, 100)
                        p_GroupCode.Value = gCompanyCode
                        p_LevelCode.Value = dtHead.Rows(i).Item("COA_LevelTwo_Code")
                        p_Desc.Value = dtHead.Rows(i).Item("Description")

                        ldataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSQL, p_GroupCode, p_LevelCode, p_Desc)

                        If ldataset.Tables(0).Rows.Count > 0 Then
                            pf_COA3FindCOA2 = ldataset.Tables(0).Rows(0).Item("Fin_COA_LevelTwo_Code")
                            Exit For
                        End If
                    End If
                Next
            End If
            dtHead = Nothing

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_COA3FindCOA2 = "0"
        End Try
    End Function

    ''' <summary>
    ''' Inserts the level-four accounts. It maps their level-three, sub-category and account-type
    ''' references through lookup helpers, and records each new database account key back onto the
    ''' source row.
    ''' </summary>
    Private Function COA4() As Boolean
        Try
            COA4 = True
            Dim strProName As String

            strProName = "Finproc_M_COA_LevelFourInsert"

            Dim p_Fin_COA_Code As New SqlParameter("@Fin_COA_Code", SqlDbType.NVarChar, 20)
            Dim p_GroupCode As New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            Dim p_COA_Code As New SqlParameter("@COA_Code", SqlDbType.NVarChar, 20)
            Dim p_Description As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim p_Fin_COA_LevelThree_Code As New SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.NVarChar, 20)
            Dim p_Fin_SubCategoryCode As New SqlParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar, 20)
            Dim p_Fin_CashFlowCode As New SqlParameter("@Fin_CashFlowCode", SqlDbType.NVarChar, 20)
            Dim p_Schedule_Nine As New SqlParameter("@Schedule_Nine", SqlDbType.NVarChar, 20)
            Dim p_Fin_AccountTypeCode As New SqlParameter("@Fin_AccountTypeCode", SqlDbType.NVarChar, 20)
            Dim p_Remarks As New SqlParameter("@Remarks", SqlDbType.NVarChar, 20)
            Dim p_LoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim p_Fin_COA_CodeReturn As New SqlParameter("@Fin_COA_CodeReturn ", SqlDbType.NVarChar, 20)

            Dim dtHead As DataTable
            Dim i As Integer
            ' dtHead refers to the same DataTable as dtCOALevelFour, so the column added below and
            ' the values written into it are visible through the class field after this method
            ' returns.
            dtHead = dtCOALevelFour

            ' Adding a column that already exists throws, so a second run over the same loaded
            ' table ends in the Catch and returns False before any row is inserted.
            dtHead.Columns.Add("Fin_New_COA_Code", GetType(String))

            If dtHead.Rows.Count > 0 Then
                For i = 0 To dtHead.Rows.Count - 1
                    p_Fin_COA_Code.Value = ""
                    p_GroupCode.Value = gCompanyCode
                    p_COA_Code.Value = dtHead.Rows(i).Item("COA_Code")
                    p_Description.Value = dtHead.Rows(i).Item("Description")
                    ' The parent level-three key is resolved through pf_COA4FindCOA3 from the
                    ' row's source key. Level three must already be inserted for this to resolve.
                    p_Fin_COA_LevelThree_Code.Value = pf_COA4FindCOA3(clsExtended.IsDBStrNull(dtHead.Rows(i).Item("Fin_COA_LevelThree_Code")))
                    p_Fin_SubCategoryCode.Value = pf_SubCat(clsExtended.IsDBStrNull(dtHead.Rows(i).Item("Fin_SubCategoryCode")))
                    p_Fin_CashFlowCode.Value = dtHead.Rows(i).Item("Fin_CashFlowCode")
                    p_Schedule_Nine.Value = dtHead.Rows(i).Item("Schedule_Nine")
                    ' The account type is passed through pf_AccTypeCode, while the cash-flow code,
                    ' schedule and remarks are copied from the row unchanged.
                    p_Fin_AccountTypeCode.Value = pf_AccTypeCode(clsExtended.IsDBStrNull(dtHead.Rows(i).Item("Fin_AccountTypeCode")))
                    p_Remarks.Value = dtHead.Rows(i).Item("Remarks")
                    p_LoginId.Value = clsExtended.IsDBNumberNull(dtHead.Rows(i).Item("LoginId"))
                    p_Fin_COA_CodeReturn.Direction = ParameterDirection.Output

                    If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProName, p_Fin_COA_Code, p_GroupCode, p_COA_Code, p_Description, _
                                            p_Fin_COA_LevelThree_Code, p_Fin_SubCategoryCode, p_Fin_CashFlowCode, p_Schedule_Nine, p_Fin_AccountTypeCode, p_Remarks, p_LoginId, p_Fin_COA_CodeReturn) = 0 Then
                        COA4 = False
                        Exit Function
                    End If

                    ' The key returned by the insert is stored on the source row, pairing each old
                    ' account with its new key for later use. If the loop stops on a failure, the
                    ' rows after that point keep an empty value.
                    dtHead.Rows(i).Item("Fin_New_COA_Code") = p_Fin_COA_CodeReturn.Value

                Next
            End If
            ' This clears only the local reference. The table and the new column remain reachable
            ' through dtCOALevelFour.
            dtHead = Nothing

        Catch ex As Exception
            COA4 = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region
End Class
