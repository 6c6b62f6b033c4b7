' These methods support a trial-balance import screen. They run stored procedures and ad hoc SQL
' through the connection helper, configure lookup controls and grid cell editors, and copy account
' rows from one grid to another. Most methods catch exceptions, pass them to
' gclsError.gf_ErrorHandler and report False or an empty result; the two retained-earnings
' validators catch exceptions without reporting them. Queries are scoped by gCompanyCode, or by
' clsData.GroupId in two places, and text arguments are embedded with single quotes doubled.
' gs_PostEquityMovement calls gf_GotAcqTB to decide whether a "TB" import skips rebuilding the
' target grid.
Imports DrateTix.FMerge_DataGridViewEntry
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports FmergeReport.clsWordFunc

Partial Public Class clsWProcessOBTB
    Public Function gf_CalculateDiv(ByVal cboGroupEntity As DrateTix.FMerge_LookUp, ByVal cboEntity As DrateTix.FMerge_LookUp, ByRef Fin_PeriodCode As String, ByRef ErrorMsg As String) As Boolean
        Try
            Dim parGroup As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            Dim parGroupEntity As New SqlClient.SqlParameter("@FinGroupEntity", SqlDbType.Int)
            Dim parEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim parPeriod As New SqlClient.SqlParameter("@FinFromPeriod", SqlDbType.Int)
            Dim parUser As New SqlClient.SqlParameter("@User_Id", SqlDbType.Int)
            Dim parErrorMsg As New SqlClient.SqlParameter("@ErrorMsg", SqlDbType.VarChar, 1000)
            Dim SP As String
            SP = "Movement_TBImport_Dividend"
            parGroup.Value = gCompanyCode
            ' cboGroupEntity is optional. When it is Nothing, the group-entity parameter is given
            ' no value, while the entity lookup below is always read.
            If cboGroupEntity Is Nothing Then
                parGroupEntity.Value = Nothing
            Else
                parGroupEntity.Value = cboGroupEntity.Text("Fin_Entity_Main_Code")
            End If
            parEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            parPeriod.Value = Fin_PeriodCode
            parUser.Value = gLoginId
            ' The parameter is marked as output so the procedure can write up to 1000 characters
            ' of error text that is read back after execution.
            parErrorMsg.Direction = ParameterDirection.Output
            ClsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, SP, parGroup, parGroupEntity, parEntity, parPeriod, parUser, parErrorMsg)
            ' Only an empty string counts as success. Any text the procedure returns is treated as
            ' a failure message.
            If parErrorMsg.Value = "" Then
                gf_CalculateDiv = True
            Else
                gf_CalculateDiv = False
                ErrorMsg = parErrorMsg.Value
            End If
        Catch Excep As Exception
            gf_CalculateDiv = False
            ' Exceptions return False without touching ErrorMsg, so a caller may see False
            ' together with an empty message.
            gclsError.gf_ErrorHandler(Excep, True)
        End Try
    End Function
    ''' <summary>
    ''' Attaches an editor to the grid based on the clicked column. Columns 1 and 2 get an account
    ''' lookup, and column 5 gets a 13-digit number box. Columns 1, 2 and 5 then all reach the
    ''' shared AddNumberBox call after End Select. Only the Case Else branch, with a 7-digit box,
    ''' leaves early.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef ClickColumn As Integer, ByRef cboEntity As DrateTix.FMerge_LookUp)
        Try
            Dim sCaption As String
            Dim sQuerry, sWhere As String
            Select Case ClickColumn
                Case 1, 2
                    ' The four chart-of-accounts levels are joined so that the filter below can
                    ' check GroupCode on every level and match level-one codes.
                    sQuerry = "SELECT Fin_COA_Code, COA_Code AS Account, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) " _
                    & "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " _
                    & "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " _
                    & "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " _
                    & "      INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "
                    ' The where text also carries the ORDER BY, because the lookup receives it as
                    ' a single clause. Casting to NUMERIC sorts codes numerically, so '10' comes
                    ' after '9', and it requires each listed COA_Code to convert to a number.
                    sWhere = "WHERE A.GroupCode='" & gCompanyCode & "' AND " _
                    & "       B.GroupCode='" & gCompanyCode & "' AND " _
                    & "      C.GroupCode='" & gCompanyCode & "' AND " _
                    & "       D.GroupCode='" & gCompanyCode & "' AND " _
                    & "      COA_LevelOne_Code IN('50','51','52','55','56','59') ORDER BY CAST(COA_Code AS NUMERIC) "

                    ' The caption matches a column alias in the query: column 1 shows the lookup
                    ' by account code and column 2 by description.
                    If ClickColumn = 1 Then
                        sCaption = "Account"
                    Else
                        sCaption = "Description"
                    End If
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, strConnection, sQuerry, sWhere, sCaption, "", "ObreRix", "M_COA_LevelFour", True)
                Case 5
                    Call dgDetailEntry.AddNumberBox(False, 13, 0)
                Case Else
                    Call dgDetailEntry.AddNumberBox(False, 7, 0)
                    Exit Sub
            End Select
            Call dgDetailEntry.AddNumberBox(False, 13, 0)
        Catch Excep As Exception
            gclsError.gf_ErrorHandler(Excep, True)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the partner column after a lookup pick in column 1 or 2. The key is the Tag of the
    ''' first selected cell, used as Fin_COA_Code. Both cells end with the same Tag, so either
    ''' column can later supply the key. Any other iCol fetches the record but writes nothing.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByVal dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByVal iCol As Integer)
        Try
            Dim ds As DataSet
            ' Any non-empty string compares greater than "", so the lookup runs only when the
            ' selected cell already carries a key.
            If clsExtended.IsDBStrNull(dgDetailEntry.SelectedCells(0).Tag) > "" Then
                ds = clsCOA_LevelFour.gf_RetrieveRecord(dgDetailEntry.Item(dgDetailEntry.SelectedCells(0).ColumnIndex, dgDetailEntry.SelectedCells(0).RowIndex).Tag, "All")
                Select Case iCol
                    Case 1
                        ' The code column (1) was picked, so the description cell (2) is filled.
                        dgDetailEntry.Item(2, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ds.Tables(0).Rows(0)("Fin_COA_Code").ToString
                        dgDetailEntry.Item(2, dgDetailEntry.SelectedCells(0).RowIndex).Value = ds.Tables(0).Rows(0)("Description").ToString
                    Case 2
                        ' The description column (2) was picked, so the code cell (1) receives
                        ' COA_Code.
                        dgDetailEntry.Item(1, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ds.Tables(0).Rows(0)("Fin_COA_Code").ToString
                        dgDetailEntry.Item(1, dgDetailEntry.SelectedCells(0).RowIndex).Value = ds.Tables(0).Rows(0)("COA_Code").ToString
                End Select
            End If
        Catch Excep As Exception
            gclsError.gf_ErrorHandler(Excep, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the earliest FiscalYear for the company as text. It returns "" when the dataset has
    ''' no table or row, or when an exception occurs.
    ''' </summary>
    Public Function pf_getMinYear() As String
        Dim strSQl As String
        Dim ds As DataSet
        Try
            pf_getMinYear = ""
            strSQl = "SELECT Min(FiscalYear)AS FiscalYear FROM M_Year WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'"
            ds = clsConnection.gf_ExecuteDataset(strSQl)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            pf_getMinYear = .Rows(0).Item("FiscalYear")
                        End If
                    End With
                End If
            End With
        Catch Excep As Exception
            pf_getMinYear = ""
            gclsError.gf_ErrorHandler(Excep, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs Movement_TB_Import_UnclassifiedUnallocated with sub-group fixed at 0. The result is
    ''' True unless an exception occurs, because the procedure returns nothing that is checked. The
    ''' entity and period strings go into Int parameters and must be numeric.
    ''' </summary>
    Public Function gf_InsertUnclasifiedUnallocatedTrialBalance(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean
        Dim SP As String
        Try
            gf_InsertUnclasifiedUnallocatedTrialBalance = True
            SP = "Movement_TB_Import_UnclassifiedUnallocated"
            Dim parGroup As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parSubGroup As New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim parEntity As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim parPeriod As New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)

            ' Lets the form process pending window messages before the blocking procedure call.
            Application.DoEvents()
            parGroup.Value = gCompanyCode
            parSubGroup.Value = 0
            parEntity.Value = sEntityCode
            parPeriod.Value = sPeriodCode

            ClsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, SP, parGroup, parSubGroup, parEntity, parPeriod)

        Catch Excep As Exception
            gf_InsertUnclasifiedUnallocatedTrialBalance = False
            gclsError.gf_ErrorHandler(Excep, True)
        End Try
    End Function
    ''' <summary>
    ''' Returns True in any of three cases: the account joins a segmentation row whose column
    ''' sColumnName equals 'False'; that column equals 'True' and the account type code is in the
    ''' listed set; or the account's Fin_COA_Code equals gMiscAcc. Otherwise it returns False.
    ''' </summary>
    Public Function gf_CheckUnClassifiedUnallocated(ByRef sColumnName As String, ByRef sCOACode As String) As Boolean
        Dim ds As DataSet
        Dim sSQL As String
        Dim dr As DataRow
        Dim dt As DataTable
        Dim sColumn As String
        Try
            gf_CheckUnClassifiedUnallocated = False
            ' Brackets the name as an identifier and doubles any ']' inside it, so "A]B" becomes
            ' "[A]]B]".
            sColumn = "[" & Replace(sColumnName, "]", "]]") & "]"
            sSQL = ""
            ' The common table expression takes the same bracketed name as the column. The final
            ' SELECT COUNT(*) FROM it therefore counts the union of both branches, and UNION ALL
            ' keeps duplicates.
            sSQL = "WITH " & sColumn & " (Fin_COA_Code) AS " _
                   & "    (    " _
                    & "  SELECT Fin_COA_Code  " _
                    & "     FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_Segmentation WITH (NOLOCK) ON " _
                    & "           M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " _
                    & "      WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND " _
                    & "            COA_Code = '" & Replace(sCOACode, "'", "''") & "' AND M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND " _
                    & "            " & sColumn & " = 'False' " _
                    & "      UNION ALL " _
                    & "  SELECT Fin_COA_Code " _
                    & "     FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_Segmentation WITH (NOLOCK) ON " _
                    & "           M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " _
                    & "           INNER JOIN M_AccountType WITH (NOLOCK) ON " _
                    & "           M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode " _
                    & "      WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND " _
                    & "            COA_Code = '" & Replace(sCOACode, "'", "''") & "' AND M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND " _
                    & "            " & sColumn & " = 'True' AND AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') " _
                    & "      ) " _
                    & "SELECT COUNT(*) FROM " & sColumn

            ds = ClsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        dr = dt.Rows(0)
                        ' Any positive count is enough to return True without running the second
                        ' query.
                        If dr(0) > 0 Then
                            gf_CheckUnClassifiedUnallocated = True
                            Exit Function
                        End If
                    End If
                End If
            End With
            ds.Dispose()
            ' Reached only when the segmentation check found nothing. It reads the account's
            ' Fin_COA_Code for comparison with gMiscAcc.
            sSQL = "SELECT Fin_COA_Code FROM M_COA_levelFour  WITH (NOLOCK) Where GroupCode='" & gCompanyCode & "' AND COA_Code='" & Replace(sCOACode, "'", "''") & "' "
            ds = ClsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        dr = dt.Rows(0)
                        If dr(0) = gMiscAcc Then
                            gf_CheckUnClassifiedUnallocated = True
                            Exit Function
                        End If
                    End If
                End If
            End With
        Catch Excep As Exception
            ' Exceptions are reported and return False, the same result as "not unclassified or
            ' unallocated".
            gf_CheckUnClassifiedUnallocated = False
            gclsError.gf_ErrorHandler(Excep, True)
        End Try
    End Function

    ''' <summary>
    ''' Configures the selection and entity lookups with connection, query, filter and return
    ''' column. Both are scoped to gCompanyCode.
    ''' </summary>
    Public Function gf_AssociateAcqDispInitialize(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboSelection As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboSelection
                .ConnectionString = strConnection
                ' Style 106 renders the date as day, abbreviated month and year. The trimmed text
                ' is used both as the displayed value and as the value returned by the lookup.
                .SetQuerry = "SELECT DISTINCT LTRIM(RTRIM(CONVERT(CHAR(25),Trx_Date, 106))) AS Trx_Date, AssociateType, Description, " _
                            & "       ISNULL(EntityHistoryCode,0) AS EntityHistoryCode FROM Trx_Associate_TBImport WITH (NOLOCK) INNER JOIN M_SystemParameter WITH (NOLOCK) ON AssociateType = ParameterID "
                ' Excludes the 'AddAss' type and any date equal to the end date of the company's
                ' earliest year. Both sides are compared as the same formatted text, so
                ' time-of-day parts do not matter.
                .WhereClause = "WHERE GroupCode= '" & gCompanyCode & "' AND " _
                               & "      AssociateType NOT IN ('AddAss') AND " _
                               & "      LTRIM(RTRIM(CONVERT(CHAR(25),Trx_Date, 106))) NOT IN (SELECT LTRIM(RTRIM(CONVERT(CHAR(25),MIN(EndDate), 106))) " _
                               & "                                                            FROM M_Year WITH (NOLOCK)" _
                               & "                                                            WHERE GroupCode = '" & gCompanyCode & "')"
                .ReturnValue = "Trx_Date"
            End With

            With cboEntity
                .ConnectionString = strConnection
                ' The entity lookup is sorted by name and returns Description.
                ' Fin_Entity_Main_Code stays available in the row, and gf_CalculateDiv reads it
                ' through Text.
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
            gf_AssociateAcqDispInitialize = True

        Catch Excep As Exception
            gf_AssociateAcqDispInitialize = False
            gclsError.gf_ErrorHandler(Excep, True)
        End Try
    End Function
    ''' <summary>
    ''' Copies rows that have an account code from the imported grid into a staging table. Unless a
    ''' "TB" import already has NewAcq rows, it then rebuilds dgvTBForex with resolved account keys,
    ''' amounts, the rate and converted amounts. For example, a debit of 1,000 at a rate of 3.5
    ''' gives 3,500 in column 6.
    ''' </summary>
    Public Sub gs_PostEquityMovement(ByRef dgvTBForexImported As DrateTix.FMerge_DataGridViewEntry, ByRef dgvTBForex As DrateTix.FMerge_DataGridViewEntry, ByRef txtCurRate As DrateTix.FMerge_NumberBox, ByRef sImportType As String, ByRef sEntityCode As String, ByRef sPeriodCode As String)
        Dim dtRetailEarning As DataTable
        Dim i As Integer
        Dim ds As DataSet
        Dim sSQL As String
        Dim dr As DataRow
        Dim bRetainGot As Boolean
        Try
            ds = New DataSet
            bRetainGot = False
            ' The staging table stores Debit and Credit as text. Later steps convert them back to
            ' numbers with IsDBNumberNull.
            dtRetailEarning = New DataTable
            With dtRetailEarning
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Debit", GetType(String))
                .Columns.Add("Credit", GetType(String))
            End With
            With dgvTBForexImported
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Rows with a blank account code in column 1 are dropped, so staging row
                        ' indexes need not match source grid rows.
                        If clsExtended.IsDBStrNull(dgvTBForexImported.Rows(i).Cells(1).Value) <> "" Then
                            dr = dtRetailEarning.NewRow
                            ' Starts empty and is filled by the per-row lookup below. It stays
                            ' empty when no M_COA_LevelFour row matches the code.
                            dr("Fin_COA_Code") = ""
                            dr("COA_Code") = clsExtended.IsDBStrNull(dgvTBForexImported.Rows(i).Cells(1).Value)
                            dr("Description") = clsExtended.IsDBStrNull(dgvTBForexImported.Rows(i).Cells(2).Value)
                            dr("Debit") = clsExtended.IsDBNumberNull(dgvTBForexImported.Rows(i).Cells(3).Value)
                            dr("Credit") = clsExtended.IsDBNumberNull(dgvTBForexImported.Rows(i).Cells(4).Value)
                            dtRetailEarning.Rows.Add(dr)
                        End If
                    Next
                End If

            End With
            ' For "TB" imports, existing NewAcq pre-acquisition data makes the method exit before
            ' dgvTBForex is cleared, so its current contents remain.
            If sImportType = "TB" Then
                bRetainGot = gf_GotAcqTB(sEntityCode, sPeriodCode)
            End If
            If sImportType = "TB" Then
                If bRetainGot = True Then
                    Exit Sub
                End If
            End If
            With dtRetailEarning
                If .Rows.Count > 0 Then

                    ' Clearing and then adding exactly Rows.Count rows keeps grid row i aligned
                    ' with staging row i.
                    dgvTBForex.Rows.Clear()
                    dgvTBForex.Rows.Add(.Rows.Count)

                    For i = 0 To .Rows.Count - 1
                        ' Resolves the key by account code within clsData.GroupId, not
                        ' gCompanyCode, running one query per row.
                        sSQL = "SELECT * FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND COA_Code = '" & Replace(CStr(.Rows(i)("COA_Code")), "'", "''") & "'"
                        ds = clsConnection.gf_ExecuteDataset(sSQL)
                        If ds.Tables.Count > 0 Then
                            If ds.Tables(0).Rows.Count > 0 Then .Rows(i)("Fin_COA_Code") = ds.Tables(0).Rows(0)("Fin_COA_Code")
                        End If

                        ' Column 0 receives the current date and time for every row.
                        dgvTBForex.Rows(i).Cells(0).Value = Now()
                        dgvTBForex.Rows(i).Cells(1).Value = .Rows(i)("COA_Code")
                        ' The key is stored on both the code and description cells, the same
                        ' convention gf_GetChartOfAccDesc keeps.
                        dgvTBForex.Rows(i).Cells(1).Tag = .Rows(i)("Fin_COA_Code")
                        dgvTBForex.Rows(i).Cells(2).Value = .Rows(i)("Description")
                        dgvTBForex.Rows(i).Cells(2).Tag = .Rows(i)("Fin_COA_Code")
                        dgvTBForex.Rows(i).Cells(3).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(i)("Debit")))
                        dgvTBForex.Rows(i).Cells(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(i)("Credit")))
                        dgvTBForex.Rows(i).Cells(5).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(txtCurRate.Text))
                        ' Converted amount is amount times the rate in txtCurRate. For example, a
                        ' credit of 200 at a rate of 0.25 gives 50 in column 7.
                        dgvTBForex.Rows(i).Cells(6).Value = clsExtended.FormatNumber((clsExtended.IsDBNumberNull(.Rows(i)("Debit")) * (clsExtended.IsDBNumberNull(txtCurRate.Text))), False)
                        dgvTBForex.Rows(i).Cells(7).Value = clsExtended.FormatNumber((clsExtended.IsDBNumberNull(.Rows(i)("Credit")) * (clsExtended.IsDBNumberNull(txtCurRate.Text))), False)
                    Next
                End If
            End With
        Catch Excep As Exception
            gclsError.gf_ErrorHandler(Excep, True)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when any Trx_PreAcq_TBImport row of type 'NewAcq' exists for the group, entity
    ''' and period.
    ''' </summary>
    Public Function gf_GotAcqTB(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean
        Dim ds As DataSet
        Dim sSQL As String
        Try
            gf_GotAcqTB = False
            ds = New DataSet

            sSQL = "SELECT * FROM Trx_PreAcq_TBImport WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " _
                  & "       Fin_Period_Code = '" & Replace(sPeriodCode, "'", "''") & "' AND PreAcqType = 'NewAcq'"
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then gf_GotAcqTB = True
                    End With
                End If
            End With

        Catch Excep As Exception
            gf_GotAcqTB = False
            gclsError.gf_ErrorHandler(Excep, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when imported trial-balance rows for the entity and period, joined to
    ''' Trx_COAMap on group, entity and AccSource, map to the gRetainedEarning account.
    ''' </summary>
    Public Function gf_ValidateTBExcelFileGotRE(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean
        Dim ds As DataSet
        Dim sSQL As String
        Try
            gf_ValidateTBExcelFileGotRE = False
            sSQL = ""
            ds = New DataSet
            sSQL = "SELECT * FROM Trx_TBImport A WITH (NOLOCK) INNER JOIN Trx_COAMap B WITH (NOLOCK) ON " _
                 & "     A.GroupCode = B.GroupCode And A.EntityCode = B.EntityCode And A.AccSource = B.AccSource" _
                 & " WHERE A.GroupCode = '" & gCompanyCode & "' AND A.EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " _
                 & "       Fin_Period_Code = '" & Replace(sPeriodCode, "'", "''") & "' AND Fin_COA_Code = '" & gRetainedEarning & "'"

            ds = ClsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then gf_ValidateTBExcelFileGotRE = True
                    End With
                End If
            End With
        Catch Excep As Exception
            ' The exception is not reported, so a failed query cannot be told apart from "no
            ' retained-earnings row".
            gf_ValidateTBExcelFileGotRE = False
        End Try
    End Function
    ''' <summary>
    ''' Same check as gf_ValidateTBExcelFileGotRE, but on pre-acquisition imports. It also filters
    ''' by PreAcqType = sImportType and by EntityHistoryCode equal to InvestingCompanyCode from the
    ''' current investment lookup selection.
    ''' </summary>
    Public Function gf_ValidateAcqTBExcelFileGotRE(ByRef sEntityCode As String, ByRef sPeriodCode As String, ByRef sImportType As String, ByRef cboEntityInvestInfo As DrateTix.FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Dim sSQL As String
        Try
            gf_ValidateAcqTBExcelFileGotRE = False
            sSQL = ""
            ds = New DataSet
            sSQL = "SELECT * FROM Trx_PreAcq_TBImport A WITH (NOLOCK) INNER JOIN Trx_COAMap B WITH (NOLOCK) ON " _
                 & "     A.GroupCode = B.GroupCode And A.EntityCode = B.EntityCode And A.AccSource = B.AccSource" _
                 & " WHERE A.GroupCode = '" & gCompanyCode & "' AND A.EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " _
                 & "       Fin_Period_Code = '" & Replace(sPeriodCode, "'", "''") & "' AND PreAcqType = '" & Replace(sImportType, "'", "''") & "' AND " _
                 & "       EntityHistoryCode = '" & Replace(CStr(cboEntityInvestInfo.Text("InvestingCompanyCode")), "'", "''") & "' AND " _
                 & "       Fin_COA_Code = '" & gRetainedEarning & "'"

            ds = ClsConnection.gf_ExecuteDataset(sSQL)
            If Not ds Is Nothing Then
                If ds.Tables.Count > 0 Then
                    If Not ds.Tables(0) Is Nothing Then
                        If ds.Tables(0).Rows.Count > 0 Then
                            gf_ValidateAcqTBExcelFileGotRE = True
                        End If
                    End If
                End If
            End If
        Catch Excep As Exception
            ' As in the trial-balance validator, exceptions return False without being reported.
            gf_ValidateAcqTBExcelFileGotRE = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when imported chart-of-accounts rows exist for the entity at group level,
    ''' meaning SubGroupCode is null or 0. Otherwise it shows the "COANotFound" message and returns
    ''' False.
    ''' </summary>
    Public Function gf_CheckIsCOAExits(ByRef sEntityCode As String) As Boolean
        Dim sSQL As String
        Dim ds As DataSet
        Try
            ds = New DataSet
            ' Starts as True, so a dataset without tables leaves the result True and shows no
            ' message.
            gf_CheckIsCOAExits = True
            sSQL = "SELECT * FROM Trx_COAImport_TB WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'AND " _
                & "       ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "',0) AND ISNULL(SubGroupCode,0)=0 "
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        gf_CheckIsCOAExits = True
                    Else
                        gf_CheckIsCOAExits = False
                        ' A message key is passed to the error handler and shown with an OK button
                        ' and exclamation icon.
                        gclsError.gf_ErrorHandler("COANotFound", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    End If
                End If
            End With
        Catch Excep As Exception
            gf_CheckIsCOAExits = False
            gclsError.gf_ErrorHandler(Excep, True)
        End Try
    End Function
End Class
