' Seeds a new company group's chart of accounts and cash-flow categories by copying template rows
' from the six DataTable fields into the database through insert stored procedures, one call per
' row. Parent rows must exist first because child rows find their parent's Fin_ code by querying
' the database on code, description and group. Level one comes before two, two before three, and
' the cash-flow main categories before the sub-categories. Sub-categories and account types must
' exist before level four, which looks up both. Each create method returns True or False, and any
' exception is passed to gclsError.gf_ErrorHandler.
Option Explicit On

Imports System.Drawing
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports ICSharpCode.SharpZipLib.Zip
Imports System.DirectoryServices
Imports System.Security.Principal

Partial Public Class clsNewCompanyWizard
    Inherits clsData

#Region "Variables"

    ''' <summary>
    ''' Template tables read by the create methods below; each must be filled before its method
    ''' runs, otherwise the .Rows access throws and that method returns False. dtCOALevelOne needs
    ''' COA_LevelOne_Code, COA_Level_Code, Description and Type columns, and pf_getCOALevelOne also
    ''' searches it.
    ''' </summary>
    Private dtCOALevelOne As DataTable
    ''' <summary>
    ''' Rows need Description, COA_LevelTwo_Code, COA_LevelOne_Code and LevelOneDescription; the
    ''' last two identify the parent level-one row.
    ''' </summary>
    Private dtCOALevelTwo As DataTable
    ''' <summary>
    ''' Rows need Description, COA_LevelThree_Code, COA_LevelTwo_Code and LevelTwoDescription; the
    ''' last two identify the parent level-two row.
    ''' </summary>
    Private dtCOALevelThree As DataTable
    ''' <summary>
    ''' Rows need Description and MainCategoryCode.
    ''' </summary>
    Private dtCashFlowMainCat As DataTable
    ''' <summary>
    ''' Rows need SubCategoryCode, Description, ShowOnCashFlow, and the parent's MainCategoryCode
    ''' and CatDescription.
    ''' </summary>
    Private dtSubCatTemplate As DataTable
    ''' <summary>
    ''' Level-four account rows; besides Description and COA_Code they carry the parent level-three
    ''' code and description, the sub-category code and description, Schedule_Nine and
    ''' AccountTypeCode.
    ''' </summary>
    Private dtCOATemplate As DataTable

#End Region

#Region "Functions"

#Region "Create Company Data"

    ''' <summary>
    ''' Inserts every dtCOALevelOne row for the group with no existence check, unlike the lower
    ''' levels, so running it twice for the same group calls the insert procedure twice per row. An
    ''' empty table gives no calls and True.
    ''' </summary>
    Private Function pf_CreateCOALevelOne(ByVal sGroupCode As String) As Boolean

        Try

            Dim prmGroupCode As SqlParameter
            Dim prmFinCOA_LevelOne_Code As SqlParameter
            Dim prmCOA_Level_Code As SqlParameter
            Dim prmDescription As SqlParameter
            Dim prmType As SqlParameter

            Dim strSPName As String

            strSPName = "Finproc_M_COA_LevelOneInsert"
            ' The parameter objects are built once and reused; each pass overwrites their values
            ' before the call.
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            prmFinCOA_LevelOne_Code = New SqlParameter("@COA_LevelOne_Code", SqlDbType.Int)
            prmCOA_Level_Code = New SqlParameter("@COA_Level_Code", SqlDbType.Int)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmType = New SqlParameter("@Type", SqlDbType.NVarChar, 100)
            With dtCOALevelOne
                Dim index As Integer
                For index = 0 To .Rows.Count - 1
                    'Execute stored procedure
                    prmGroupCode.Value = sGroupCode
                    prmFinCOA_LevelOne_Code.Value = .Rows(index).Item("COA_LevelOne_Code")
                    prmCOA_Level_Code.Value = .Rows(index).Item("COA_Level_Code")
                    prmDescription.Value = .Rows(index).Item("Description")
                    prmType.Value = .Rows(index).Item("Type")
                    ' On an exception partway through, rows inserted on earlier passes are not
                    ' undone here; the method only reports False.
                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, _
                                             prmGroupCode, _
                                             prmFinCOA_LevelOne_Code, _
                                             prmCOA_Level_Code, _
                                             prmDescription, _
                                             prmType)
                Next
            End With

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts the level-two rows the group does not yet have, linking each to its level-one
    ''' parent's Fin_COA_LevelOne_Code, so pf_CreateCOALevelOne must have run first for the parent
    ''' lookup to find a row.
    ''' </summary>
    Private Function pf_CreateCOALevelTwo(ByVal sGroupCode As String) As Boolean

        Try
            Dim ds As DataSet

            Dim prmFinCOA_LevelTwo_Code As SqlParameter
            Dim prmGroupCode As SqlParameter
            Dim prmCOA_LevelTwo_Code As SqlParameter
            Dim prmDescription As SqlParameter
            Dim prmFinCOA_LevelOne_Code As SqlParameter
            Dim prmLoginID As SqlParameter
            Dim prmFinCOA_LevelTwo_CodeReturn As SqlParameter

            Dim sSql As String
            Dim strSPName As String

            prmFinCOA_LevelTwo_Code = New SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.NVarChar, 20)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            prmCOA_LevelTwo_Code = New SqlParameter("@COA_LevelTwo_Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmFinCOA_LevelOne_Code = New SqlParameter("@Fin_COA_LevelOne_Code", SqlDbType.NVarChar, 20)
            prmLoginID = New SqlParameter("@LoginId", SqlDbType.Int)
            prmFinCOA_LevelTwo_CodeReturn = New SqlParameter("@Fin_COA_LevelTwo_CodeReturn", SqlDbType.NVarChar, 20)

            strSPName = "Finproc_M_COA_LevelTwoInsert"
            With dtCOALevelTwo
                Dim index As Integer
                For index = 0 To .Rows.Count - 1
                    'Execute stored procedure
                    sSql = "SELECT * FROM M_COA_LevelTwo WITH (NOLOCK) WHERE Description= '" & .Rows(index).Item("Description").ToString.Replace("'", "''") & _
                                    "' AND COA_LevelTwo_Code = '" & .Rows(index).Item("COA_LevelTwo_Code").ToString.Replace("'", "''") & "' AND GroupCode = '" & validSQLStr(sGroupCode) & "'"
                    ' Existence check on Description, COA_LevelTwo_Code and GroupCode together;
                    ' row values have their quotes doubled by Replace and the group code by
                    ' validSQLStr. A row matching on all three is skipped, so reruns do not
                    ' duplicate it.
                    ds = clsConnection.gf_ExecuteDataset(sSql)
                    If Not ds.Tables(0).Rows.Count > 0 Then
                        ' An empty Fin_ code is sent, and the stored procedure itself produces the
                        ' key returned in the output parameter.
                        prmFinCOA_LevelTwo_Code.Value = ""
                        prmGroupCode.Value = sGroupCode
                        prmCOA_LevelTwo_Code.Value = .Rows(index).Item("COA_LevelTwo_Code")
                        prmDescription.Value = .Rows(index).Item("Description")
                        ' The parent is found by level-one code plus description, already
                        ' quote-doubled for the lookup query. If no parent row exists the lookup
                        ' gives "0", and that value is sent as the parent code.
                        prmFinCOA_LevelOne_Code.Value = pf_getFinCOALevelOneCode(.Rows(index).Item("COA_LevelOne_Code").ToString, .Rows(index).Item("LevelOneDescription").ToString.Replace("'", "''"), sGroupCode)
                        ' Nothing comes back only when the lookup threw, and then the whole method
                        ' stops with False, leaving any rows inserted so far in place.
                        If prmFinCOA_LevelOne_Code.Value Is Nothing Then Return False
                        prmLoginID.Value = gLoginId
                        prmFinCOA_LevelTwo_CodeReturn.Direction = ParameterDirection.Output

                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, _
                                                    prmFinCOA_LevelTwo_Code, _
                                                    prmGroupCode, _
                                                    prmCOA_LevelTwo_Code, _
                                                    prmDescription, _
                                                    prmFinCOA_LevelOne_Code, _
                                                    prmLoginID, _
                                                    prmFinCOA_LevelTwo_CodeReturn)
                    End If
                Next
            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as level two one level down: rows already present for the group on Description,
    ''' COA_LevelThree_Code and GroupCode are skipped, and each new row is linked to the
    ''' Fin_COA_LevelTwo_Code of its parent, so level two must be created first.
    ''' </summary>
    Private Function pf_CreateCOALevelThree(ByRef sGroupCode As String) As Boolean

        Try

            Dim ds As DataSet

            Dim prmFinCOA_LevelThree_Code As SqlParameter
            Dim prmGroupCode As SqlParameter
            Dim prmCOA_LevelThree_Code As SqlParameter
            Dim prmDescription As SqlParameter
            Dim prmFinCOA_LevelTwo_Code As SqlParameter
            Dim prmLoginID As SqlParameter
            Dim prmFinCOA_LevelThree_CodeReturn As SqlParameter

            Dim sSql As String
            Dim strSPName As String

            prmFinCOA_LevelThree_Code = New SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.NVarChar, 20)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            prmCOA_LevelThree_Code = New SqlParameter("@COA_LevelThree_Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmFinCOA_LevelTwo_Code = New SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.NVarChar, 20)
            prmLoginID = New SqlParameter("@LoginId", SqlDbType.Int)
            prmFinCOA_LevelThree_CodeReturn = New SqlParameter("@Fin_COA_LevelThree_CodeReturn", SqlDbType.NVarChar, 20)


            strSPName = "Finproc_M_COA_LevelThreeInsert"
            With dtCOALevelThree
                Dim index As Integer
                For index = 0 To .Rows.Count - 1
                    'Execute stored procedure

                    sSql = "SELECT * FROM M_COA_LevelThree WITH (NOLOCK) WHERE Description= '" & .Rows(index).Item("Description").ToString.Replace("'", "''") & _
                                    "' AND       COA_LevelThree_Code = '" & .Rows(index).Item("COA_LevelThree_Code").ToString.Replace("'", "''") & "' AND       GroupCode = '" & validSQLStr(sGroupCode) & "'"
                    ' Empty result means the row is new for this group and gets inserted.
                    ds = clsConnection.gf_ExecuteDataset(sSql)
                    If Not ds.Tables(0).Rows.Count > 0 Then

                        prmFinCOA_LevelThree_Code.Value = ""
                        prmGroupCode.Value = sGroupCode
                        prmCOA_LevelThree_Code.Value = .Rows(index).Item("COA_LevelThree_Code")
                        prmDescription.Value = .Rows(index).Item("Description")
                        ' Parent lookup by level-two code and LevelTwoDescription; a missing
                        ' parent yields "0", which is passed on as the parent code.
                        prmFinCOA_LevelTwo_Code.Value = pf_getFinCOALevelTwoCode(.Rows(index).Item("COA_LevelTwo_Code").ToString, .Rows(index).Item("LevelTwoDescription").ToString.Replace("'", "''"), sGroupCode)
                        ' Only a failed lookup (Nothing) aborts the loop; later rows are then not
                        ' processed.
                        If prmFinCOA_LevelTwo_Code.Value Is Nothing Then Return False
                        prmLoginID.Value = gLoginId
                        prmFinCOA_LevelThree_CodeReturn.Direction = ParameterDirection.Output

                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, _
                                                    prmFinCOA_LevelThree_Code, _
                                                    prmGroupCode, _
                                                    prmCOA_LevelThree_Code, _
                                                    prmDescription, _
                                                    prmFinCOA_LevelTwo_Code, _
                                                    prmLoginID, _
                                                    prmFinCOA_LevelThree_CodeReturn)

                    End If
                Next
            End With

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts level-four accounts from dtCOATemplate, resolving three foreign codes per row: the
    ''' level-three parent, the cash-flow sub-category and the account type. It therefore depends on
    ''' level three, the sub-categories and M_AccountType rows already existing for the group.
    ''' </summary>
    Private Function pf_CreateCOALevelFour(ByRef sGroupCode As String) As Boolean

        Try

            Dim ds As DataSet

            Dim sSql As String
            Dim strSPName As String

            Dim prmFinCOACode As SqlParameter
            Dim prmGroupCode As SqlParameter
            Dim prmCOACode As SqlParameter
            Dim prmDescription As SqlParameter
            Dim prmFinCOALevelThree As SqlParameter
            Dim prmFinSubCategoryCode As SqlParameter
            Dim prmFinCashFlowCode As SqlParameter
            Dim prmFinScheduleNineCode As SqlParameter
            Dim prmFinAccountTypeCode As SqlParameter
            Dim prmRemarks As SqlParameter
            Dim prmLoginID As SqlParameter
            Dim prmFinCOACodeReturn As SqlParameter

            strSPName = "Finproc_M_COA_LevelFourInsert"

            prmFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.NVarChar, 20)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            prmCOACode = New SqlParameter("@COA_Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmFinCOALevelThree = New SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.NVarChar, 20)
            prmFinSubCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar, 20)
            prmFinCashFlowCode = New SqlParameter("@Fin_CashFlowCode", SqlDbType.NVarChar, 20)
            prmFinScheduleNineCode = New SqlParameter("@Schedule_Nine", SqlDbType.NVarChar, 20)
            prmFinAccountTypeCode = New SqlParameter("@Fin_AccountTypeCode", SqlDbType.NVarChar, 20)
            prmRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar, 20)
            prmLoginID = New SqlParameter("@LoginId", SqlDbType.Int)
            prmFinCOACodeReturn = New SqlParameter("@Fin_COA_CodeReturn ", SqlDbType.NVarChar, 20)

            With dtCOATemplate
                Dim index As Integer
                ' With zero rows the loop bounds 0 To -1 would already run no passes; either way
                ' the method returns True.
                If .Rows.Count > 0 Then
                    For index = 0 To .Rows.Count - 1
                        'Execute stored procedure

                        sSql = "SELECT * FROM M_COA_LevelFour WITH (NOLOCK)  WHERE Description= '" & .Rows(index).Item("Description").ToString.Replace("'", "''") & _
                                        "' AND COA_Code = '" & .Rows(index).Item("COA_Code").ToString.Replace("'", "''") & "' AND GroupCode = '" & validSQLStr(sGroupCode) & "'"
                        ' Duplicate check on Description, COA_Code and GroupCode, as in the other
                        ' levels.
                        ds = clsConnection.gf_ExecuteDataset(sSql)
                        If Not ds.Tables(0).Rows.Count > 0 Then
                            prmFinCOACode.Value = ""
                            prmGroupCode.Value = sGroupCode
                            prmCOACode.Value = .Rows(index).Item("COA_Code")
                            prmDescription.Value = .Rows(index).Item("Description")
                            ' A failed level-three lookup returns Nothing and aborts with False; a
                            ' missing parent only yields "0".
                            prmFinCOALevelThree.Value = pf_getFinCOALevelThreeCode(.Rows(index).Item("COA_LevelThree_Code"), .Rows(index).Item("COALevelThreeDesc").ToString.Replace("'", "''"), sGroupCode)
                            If prmFinCOALevelThree.Value Is Nothing Then Return False
                            ' The sub-category and account-type lookups return "0" both when
                            ' nothing matches and when they throw, so neither can stop the insert;
                            ' the account row is then stored with "0" there.
                            prmFinSubCategoryCode.Value = pf_getFinCashFlowSubCatCode(.Rows(index).Item("SubCategoryCode"), .Rows(index).Item("SubCategoryDesc").ToString.Replace("'", "''"), sGroupCode)
                            ' The cash-flow code and remarks are always sent empty; only the
                            ' sub-category links the account to cash flow.
                            prmFinCashFlowCode.Value = ""
                            prmFinScheduleNineCode.Value = .Rows(index).Item("Schedule_Nine")
                            ' Description is passed but the account-type lookup does not use it;
                            ' only AccountTypeCode and GroupCode select the row.
                            prmFinAccountTypeCode.Value = pf_getFinAccountTypeCode(.Rows(index).Item("AccountTypeCode"), .Rows(index).Item("Description"), sGroupCode)
                            prmRemarks.Value = ""
                            prmLoginID.Value = gLoginId
                            prmFinCOACodeReturn.Direction = ParameterDirection.Output

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, _
                                                       prmFinCOACode, _
                                                       prmGroupCode, _
                                                       prmCOACode, _
                                                       prmDescription, _
                                                       prmFinCOALevelThree, _
                                                       prmFinSubCategoryCode, _
                                                       prmFinCashFlowCode, _
                                                       prmFinScheduleNineCode, _
                                                        prmFinAccountTypeCode, _
                                                        prmRemarks, _
                                                       prmLoginID, _
                                                       prmFinCOACodeReturn)
                        End If
                    Next
                End If
            End With

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

#Region "Get Codes"
    ''' <summary>
    ''' Searches the in-memory dtCOALevelOne, not the database, for the first row whose Description
    ''' equals sDesc and returns its COA_LevelOne_Code. It returns "0" when nothing matches or on
    ''' error, so callers cannot tell a missing row from a failure.
    ''' </summary>
    Private Function pf_getCOALevelOne(ByRef sDesc As String) As String
        Try
            Dim sCOALevel As String = "0"
            With dtCOALevelOne
                Dim index As Integer
                For index = 0 To .Rows.Count - 1
                    ' First match wins; later rows with the same description are ignored.
                    If .Rows(index).Item("Description") = sDesc Then
                        sCOALevel = .Rows(index).Item("COA_LevelOne_Code")
                        Exit For
                    End If
                Next
            End With
            Return sCOALevel
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' Turns a template level-one code and description into the Fin_COA_LevelOne_Code stored for
    ''' the group. It returns "0" when no row matches and Nothing when the query throws, and callers
    ''' treat only Nothing as fatal.
    ''' </summary>
    Private Function pf_getFinCOALevelOneCode(ByRef sCode As String, ByRef sDesc As String, ByRef sGroupCode As String) As String
        Try
            Dim sSql As String
            Dim ds As DataSet
            Dim sCOALevelOneCode As String = "0"
            ' sDesc goes into the text as given, so callers double its quotes before calling,
            ' while code and group go through validSQLStr.
            sSql = "SELECT * FROM M_COA_LevelOne WITH (NOLOCK)  WHERE COA_LevelOne_Code= '" & validSQLStr(sCode) & "'AND Description='" & sDesc & "'" & " AND GroupCode = '" & validSQLStr(sGroupCode) & "'"
            ds = clsConnection.gf_ExecuteDataset(sSql)
            With ds.Tables(0)
                If .Rows.Count > 0 Then
                    ' If several rows match, the first one returned by the query is used.
                    sCOALevelOneCode = .Rows(0).Item("Fin_COA_LevelOne_Code")
                End If
            End With
            Return sCOALevelOneCode
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Level-two counterpart of pf_getFinCOALevelOneCode with the same return rule: the Fin_ code
    ''' when found, "0" when not found, Nothing on an exception.
    ''' </summary>
    Private Function pf_getFinCOALevelTwoCode(ByRef sCode As String, ByRef sDesc As String, ByRef sGroupCode As String) As String
        Try
            Dim sSql As String
            Dim ds As DataSet
            Dim sCOALevelTwoCode As String = "0"
            sSql = "SELECT * FROM M_COA_LevelTwo WITH (NOLOCK) WHERE COA_LevelTwo_Code= '" & validSQLStr(sCode) & "' AND Description='" & sDesc & "'" & " AND GroupCode = '" & validSQLStr(sGroupCode) & "'"
            ds = clsConnection.gf_ExecuteDataset(sSql)
            With ds.Tables(0)
                If .Rows.Count > 0 Then
                    sCOALevelTwoCode = .Rows(0).Item("Fin_COA_LevelTwo_Code")
                End If
            End With
            Return sCOALevelTwoCode
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Level-three counterpart with the same contract: "0" when no row matches code, description
    ''' and group, Nothing when the query fails.
    ''' </summary>
    Private Function pf_getFinCOALevelThreeCode(ByRef sCode As String, ByRef sDesc As String, ByRef sGroupCode As String) As String
        Try
            Dim sSql As String
            Dim ds As DataSet
            Dim sCOALevelThreeCode As String = "0"
            sSql = "SELECT * FROM M_COA_LevelThree WITH (NOLOCK)  WHERE COA_LevelThree_Code= '" & validSQLStr(sCode) & "' AND Description ='" & sDesc & "'" & " AND GroupCode = '" & validSQLStr(sGroupCode) & "'"
            ds = clsConnection.gf_ExecuteDataset(sSql)
            With ds.Tables(0)
                If .Rows.Count > 0 Then
                    sCOALevelThreeCode = .Rows(0).Item("Fin_COA_LevelThree_Code")
                End If
            End With
            Return sCOALevelThreeCode
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Maps a template account-type code to the group's Fin_AccountTypeCode. Unlike the level
    ''' lookups it returns "0" on an exception too, so the caller cannot detect a failure from the
    ''' result.
    ''' </summary>
    Private Function pf_getFinAccountTypeCode(ByRef sCode As String, ByRef sDesc As String, ByRef sGroupCode As String) As String
        Try
            Dim sSql As String
            Dim ds As DataSet
            Dim sFinAccountTypeCode As String = "0"
            ' Matches on AccountTypeCode and GroupCode only; sDesc plays no part in the query.
            sSql = "SELECT * FROM M_AccountType WITH (NOLOCK) WHERE AccountTypeCode= '" & validSQLStr(sCode) & "'" & " AND GroupCode = '" & validSQLStr(sGroupCode) & "'"
            ds = clsConnection.gf_ExecuteDataset(sSql)
            With ds.Tables(0)
                If .Rows.Count > 0 Then
                    sFinAccountTypeCode = .Rows(0).Item("Fin_AccountTypeCode")
                End If
            End With
            Return sFinAccountTypeCode
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return "0"
        End Try
    End Function

#Region "Get FinCashFlowSubCatCode"
    ''' <summary>
    ''' Maps a sub-category code and description, with quotes already doubled by the caller, to the
    ''' group's Fin_SubCategoryCode. It returns "0" both when nothing matches and on error, so
    ''' pf_CreateSubCategory must run before level four for real codes to be found.
    ''' </summary>
    Private Function pf_getFinCashFlowSubCatCode(ByRef sCode As String, ByRef sDesc As String, ByRef sGroupCode As String) As String
        Try
            Dim sSql As String
            Dim ds As DataSet
            Dim sFinCashFlowSubCatCode As String = "0"
            sSql = "SELECT * FROM M_CashFlow_SubCategory WITH (NOLOCK) WHERE SubCategoryCode= '" & validSQLStr(sCode) & "' AND Description ='" & sDesc & "'" & " AND GroupCode = '" & validSQLStr(sGroupCode) & "'"
            ds = clsConnection.gf_ExecuteDataset(sSql)
            With ds.Tables(0)
                If .Rows.Count > 0 Then
                    sFinCashFlowSubCatCode = .Rows(0).Item("Fin_SubCategoryCode")
                End If
            End With
            Return sFinCashFlowSubCatCode
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return "0"
        End Try
    End Function
#End Region


    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal. Example:
    ''' "O'Neil" finds a quote at 2; Left gives "O'" and Mid gives "'Neil", together "O''Neil". The
    ''' next search starts at 4, past both quotes, so a quote is never doubled twice.
    ''' </summary>
    Private Function validSQLStr(ByVal InputString As String) As String
        Dim intStrPosition As Integer = 0
        ' InStr is 1-based and returns 0 when there is no quote, so a string without quotes comes
        ' back unchanged.
        intStrPosition = InStr(InputString, "'")
        Do While intStrPosition <> 0
            ' Left keeps the characters up to and including the quote, and Mid restarts at that
            ' same quote, which writes it twice.
            InputString = Left(InputString, intStrPosition) & Mid(InputString, intStrPosition)
            ' The string has grown by one, so skipping two positions lands just past the doubled
            ' pair.
            intStrPosition = InStr(intStrPosition + 2, InputString, "'")
        Loop
        Return InputString
    End Function

#End Region

    ''' <summary>
    ''' Inserts the cash-flow main categories the group does not yet have, matching on Description,
    ''' MainCategoryCode and GroupCode. It must run before pf_CreateSubCategory, which reads the
    ''' resulting Fin_MainCategoryCode back from M_CashFlow_MainCategory.
    ''' </summary>
    Private Function pf_CreateMainCategory(ByVal sGroupCode As String) As Boolean

        Try
            Dim ds As DataSet

            Dim prmMainCatCode As SqlParameter
            Dim prmGroupCode As SqlParameter
            Dim prmCatCode As SqlParameter
            Dim prmDescription As SqlParameter
            Dim prmLoginID As SqlParameter
            Dim prmMainCatCodeReturn As SqlParameter

            Dim sSql As String
            Dim strSPName As String

            strSPName = "Finproc_M_CashFlow_MainCategoryInsert"

            prmMainCatCode = New SqlParameter("@Fin_MainCategoryCode", SqlDbType.NVarChar, 20)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            prmCatCode = New SqlParameter("@MainCategoryCode", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmLoginID = New SqlParameter("@LoginId", SqlDbType.Int)
            prmMainCatCodeReturn = New SqlParameter("@Fin_MainCategoryCodeReturn", SqlDbType.NVarChar, 100)
            With dtCashFlowMainCat
                Dim index As Integer
                For index = 0 To .Rows.Count - 1
                    'Execute stored procedure
                    sSql = "SELECT * FROM M_CashFlow_MainCategory WITH (NOLOCK) WHERE Description= '" & .Rows(index).Item("Description").ToString.Replace("'", "''") & _
                                        "' AND MainCategoryCode = '" & .Rows(index).Item("MainCategoryCode").ToString.Replace("'", "''") & "' AND GroupCode = '" & validSQLStr(sGroupCode) & "'"
                    ' A match on all three columns means the category already exists, and the
                    ' insert is skipped.
                    ds = clsConnection.gf_ExecuteDataset(sSql)
                    If Not ds.Tables(0).Rows.Count > 0 Then
                        prmMainCatCode.Value = ""
                        prmGroupCode.Value = sGroupCode
                        prmCatCode.Value = .Rows(index).Item("MainCategoryCode")
                        prmDescription.Value = .Rows(index).Item("Description")
                        prmLoginID.Value = gLoginId
                        prmMainCatCodeReturn.Direction = ParameterDirection.Output
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, prmMainCatCode, prmGroupCode, prmCatCode, prmDescription, prmLoginID, prmMainCatCodeReturn)
                    End If
                Next
            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts every dtSubCatTemplate row for the group, first resolving its main category in the
    ''' database by CatDescription and MainCategoryCode. Unlike the other create methods it does not
    ''' check whether the sub-category itself already exists, so a rerun calls the insert again for
    ''' each row.
    ''' </summary>
    Private Function pf_CreateSubCategory(ByVal sGroupCode As String) As Boolean

        Try

            Dim ds As DataSet

            Dim prmSubCatCode As SqlParameter
            Dim prmGroupCode As SqlParameter
            Dim prmCatCode As SqlParameter
            Dim prmDescription As SqlParameter
            Dim prmMainCatCode As SqlParameter
            Dim prmShowOnCashFlow As SqlParameter
            Dim prmLoginID As SqlParameter
            Dim prmSubCatCodeReturn As SqlParameter

            Dim sSql As String
            Dim strSPName As String

            strSPName = "Finproc_M_CashFlow_SubCategoryInsert"

            prmSubCatCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar, 20)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            prmCatCode = New SqlParameter("@SubCategoryCode", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmMainCatCode = New SqlParameter("@Fin_MainCategoryCode", SqlDbType.NVarChar, 20)
            prmShowOnCashFlow = New SqlParameter("@ShowOnCashFlow", SqlDbType.Bit)
            prmLoginID = New SqlParameter("@LoginId", SqlDbType.Int)
            prmSubCatCodeReturn = New SqlParameter("@Fin_SubCategoryCodeReturn", SqlDbType.NVarChar, 20)
            ' The output direction is set once before the loop because the same parameter object
            ' is reused on every pass.
            prmSubCatCodeReturn.Direction = ParameterDirection.Output
            With dtSubCatTemplate
                Dim index As Integer
                For index = 0 To .Rows.Count - 1
                    'Execute stored procedure
                    sSql = "SELECT * FROM M_CashFlow_MainCategory WITH (NOLOCK) WHERE Description= '" & .Rows(index).Item("CatDescription").ToString.Replace("'", "''") & _
                                        "' AND       MainCategoryCode = '" & .Rows(index).Item("MainCategoryCode").ToString.Replace("'", "''") & "' AND       GroupCode = '" & validSQLStr(sGroupCode) & "'"
                    ' This query looks up the parent main category, not the sub-category, so
                    ' pf_CreateMainCategory must already have inserted it.
                    ds = clsConnection.gf_ExecuteDataset(sSql)
                    If ds.Tables(0).Rows.Count > 0 Then
                        prmMainCatCode.Value = ds.Tables(0).Rows(0).Item("Fin_MainCategoryCode")
                    Else
                        ' With no matching main category an empty code is sent, and the insert
                        ' still runs for that row.
                        prmMainCatCode.Value = ""
                    End If
                    prmSubCatCode.Value = ""
                    prmGroupCode.Value = sGroupCode
                    prmCatCode.Value = .Rows(index).Item("SubCategoryCode")
                    prmDescription.Value = .Rows(index).Item("Description")
                    prmShowOnCashFlow.Value = .Rows(index).Item("ShowOnCashFlow")
                    prmLoginID.Value = gLoginId
                    ' ShowOnCashFlow is passed straight from the template row into the Bit
                    ' parameter, so that column must hold a value the Bit type accepts.
                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, prmSubCatCode, prmGroupCode, prmCatCode, prmDescription, prmMainCatCode, prmShowOnCashFlow, prmLoginID, prmSubCatCodeReturn)
                Next
            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function
#End Region

#End Region
End Class
