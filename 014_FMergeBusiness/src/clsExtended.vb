#Region "References"
Imports System.IO
Imports System.Data.SqlClient
Imports System.Security.AccessControl
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports ICSharpCode.SharpZipLib.BZip2
Imports DrateTix
Imports FMergeBusiness.clsConnection
#End Region

''' ************************************************************************************************
''' <summary>
''' To handle Extended of VB function
''' </summary>
''' ************************************************************************************************
Public Class clsExtended

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage: To cater for Null Database value and auto trim the string
    ''' </summary>
    ''' <param name="sString">Value to check</param>
    ''' <returns>String</returns>
    ''' ************************************************************************************************
    Public Shared Function IsDBStrNull(ByVal sString As Object) As String
        ' Turns a database field into a trimmed string: DBNull gives String.Empty, and anything
        ' else goes through Trim, which converts numbers and other values to text first, so 42
        ' gives "42" and "  AB " gives "AB". A value that cannot be converted to text lands in the
        ' catch and also yields an empty string, so callers never get Nothing back and cannot tell
        ' a missing value from a blank one.
        Try
            If IsDBNull(sString) = True Then
                Return String.Empty
            Else
                ' Trim removes only leading and trailing spaces; spacing inside the text is kept
                ' as stored.
                Return Trim(sString)
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage: To cater for Null Database value
    ''' </summary>
    ''' <param name="sValue">Variable to List out</param>
    ''' <returns>Double</returns>
    ''' ************************************************************************************************
    Public Shared Function IsDBNumberNull(ByVal sValue As Object) As Double
        ' Null-safe numeric read used by the rate and year helpers below: Nothing, DBNull and an
        ' empty string all give 0, and any other value goes through CDbl, so "12.5" gives 12.5.
        ' Text CDbl cannot parse, such as "abc", raises inside the Try and also comes back as 0,
        ' so a result of 0 may mean a real zero, a missing value or an unreadable one.
        Try
            ' Nothing is tested before the ToString check further down, because calling ToString
            ' on Nothing would raise.
            If IsNothing(sValue) = True Then
                Return 0
            ElseIf IsDBNull(sValue) = True Then
                Return 0
            ElseIf sValue.ToString = "" Then
                Return 0
            Else
                ' CDbl reads text with the current culture, so the decimal separator expected
                ' follows the machine's regional settings.
                Return CDbl(sValue)
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage: To cater for Null Database value
    ''' </summary>
    ''' <param name="sValue">Variable to List out</param>
    ''' <returns>Double or Nothing</returns>
    ''' ************************************************************************************************
    Public Shared Function IsDBNumberNothing(ByVal sValue As Object) As Object
        ' Unlike IsDBNumberNull, a missing value comes back as Nothing rather than 0, so a caller
        ' can keep a real NULL apart from zero. Present values go through CInt, so the result is
        ' an Integer boxed in Object; CInt rounds to the nearest whole number with halves going to
        ' the even neighbour, so 2.6 gives 3, 2.5 gives 2 and 3.5 gives 4.
        Try
            If IsDBNull(sValue) OrElse sValue Is Nothing Then Return Nothing
            Return CInt(sValue)
        Catch ex As Exception
            ' Values CInt rejects, such as non-numeric text or numbers beyond the Integer range,
            ' also give Nothing instead of raising.
            Return Nothing
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage: To return the format of the number required.
    ''' </summary>
    ''' <param name="objCtrl">Objectes</param>
    ''' <returns>Objects</returns>
    ''' ************************************************************************************************
    Public Shared Function FormatNumber(ByRef objCtrl As Object, Optional ByRef blnDecimal As Boolean = True) As Object
        ' Returns either formatted text or the number 0 inside an Object, so a caller assigning
        ' the result to a control's Text gets "0" in every failure case. DBNull and empty text
        ' give 0 at once; with blnDecimal False the value goes through CDbl and the
        ' FinmergeIntegerFormat pattern, and with True through Strings.FormatNumber with default
        ' arguments, which take decimals and grouping from the machine's regional settings, so
        ' 1234.5 commonly becomes "1,234.50". Non-numeric text raises in either conversion and
        ' ends as 0.
        Try
            '^ ************************************************************************************************
            '^ To check if it is DB Null, then return 0
            '^ ************************************************************************************************
            If IsDBNull(objCtrl) = True Then
                Return 0
            ElseIf objCtrl.ToString = "" Then
                Return 0
            End If

            '^ ************************************************************************************************
            '^ To check if value of the ojects is nothing, if yes return 0
            '^ ************************************************************************************************
            If objCtrl Is Nothing Then Return 0

            ' blnDecimal is ByRef but only read; False chooses the integer pattern and True the
            ' regional decimal format.
            If blnDecimal = False Then
                Return Format(CDbl(objCtrl), FinmergeIntegerFormat)
            Else
                Return Strings.FormatNumber(objCtrl)
            End If

        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage: To return the format of the Date required.
    ''' </summary>
    ''' <param name="objCtrl">Objectes</param>
    ''' <returns>Objects</returns>
    ''' ************************************************************************************************
    Public Shared Function FormatDate(ByRef objCtrl As Date)
        ' Works by side effect: the ByRef argument is overwritten with its own date part, midnight
        ' of the same day, so a variable holding a time of 14:30 is left at 00:00 of that day. On
        ' success no value is assigned to the function result, so callers read the argument rather
        ' than the return value.
        Try
            objCtrl = objCtrl.Date
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage: To return the format of the Date required.
    ''' </summary>
    ''' <param name="objCtrl">Objectes</param>
    ''' <returns>Objects</returns>
    ''' ************************************************************************************************
    Public Shared Function FormatDateStr(ByRef objCtrl As Date) As String
        ' Renders the date as two-digit day, abbreviated month name and four-digit year separated
        ' by spaces. The month abbreviation comes from the current culture, so the text varies
        ' with the machine's language, while gf_Period fixes the invariant culture for the date
        ' text it sends to SQL Server.
        Try
            Return Format(CStr(objCtrl.ToString("dd MMM yyyy")), "")
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage: To convert a string to make it proper Insert or Select Statement
    ''' </summary>
    ''' <param name="strStmt">Sql Statement</param>
    ''' <returns>String</returns>
    ''' ************************************************************************************************
    Public Shared Function convertToSQL(ByRef strStmt As String) As String
        ' Prepares text for use between single quotes in a SQL literal by doubling each single
        ' quote, walking the string one character at a time with the 1-based Mid and emitting an
        ' extra quote before every quote it meets. For the input it's, the loop emits i, t, an
        ' extra quote, the original quote and s, giving it''s, which SQL Server reads back as
        ' it's. Nothing or empty input has length 0, so the loop never runs and an empty string
        ' comes back.
        Dim i As Integer
        Dim strCopy As String = ""
        Dim LenOfstrStmt As Integer = 0
        ' The length is taken once before the loop; strStmt itself is never changed, so the ByRef
        ' argument comes back exactly as passed.
        LenOfstrStmt = Microsoft.VisualBasic.Len(strStmt)
        For i = 1 To LenOfstrStmt
            If Mid(strStmt, i, 1) = "'" Then
                strCopy = strCopy & "'"
            End If
            strCopy = strCopy + Mid(strStmt, i, 1)
        Next
        Return strCopy
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To retrieve the last period for back posting
    ''' </summary>
    ''' <param name="sYear">Financial Year</param>
    ''' <returns>Financial Year Code</returns>
    ''' ************************************************************************************************    
    Public Shared Function gf_retrieveMaxPeriod(ByVal sYear As String) As String
        ' Finds the highest period code among the periods of one fiscal year of the current
        ' company. Because MAX is an aggregate with no GROUP BY, SQL Server always returns exactly
        ' one row, so an unknown year gives DBNull, whose ToString is an empty string, rather than
        ' the 0 of the Else branch. A failed query is caught and returns 0, which the String
        ' result turns into "0".
        Dim pDataSet As DataSet
        Dim sSQL As String
        Try
            ' GroupCode is checked on both joined tables, so rows belonging to other groups are
            ' excluded on either side of the join.
            sSQL = "SELECT Max(Fin_Period_Code) AS MaxFinPeriodCode FROM M_Period WITH (NOLOCK) " _
                & "INNER JOIN M_Year WITH (NOLOCK) " _
                & "ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " _
                & "WHERE M_Period.GroupCode='" & gCompanyCode & "' " _
                & "AND M_Year.GroupCode='" & gCompanyCode & "' " _
                & "AND M_Year.FiscalYear='" & convertToSQL(sYear) & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet.Tables(0)
                If .Rows.Count > 0 Then
                    Return CStr(.Rows(0).Item(0).ToString)
                Else
                    Return 0
                End If
            End With
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To retrieve the first period for back posting
    ''' </summary>
    ''' <param name="sYear">Financial Year</param>
    ''' <returns>Financial Year Code</returns>
    ''' ************************************************************************************************ 
    Public Shared Function gf_retrieveMinPeriod(ByVal sYear As String) As String
        ' Same query as gf_retrieveMaxPeriod with MIN, giving the first period of the fiscal year.
        ' Here the raw field is returned and converted to String implicitly; for an unknown year
        ' the aggregate row holds DBNull, that conversion raises, and the catch returns "0"
        ' instead of the empty string the MAX version gives, so the two functions signal the same
        ' miss with different values.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Try
            sSQL = "SELECT Min(Fin_Period_Code) AS MinFinPeriodCode FROM M_Period WITH (NOLOCK) " _
                & "INNER JOIN M_Year WITH (NOLOCK) " _
                & "ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " _
                & "WHERE M_Period.GroupCode='" & gCompanyCode & "' " _
                & "AND M_Year.GroupCode='" & gCompanyCode & "' " _
                & "AND M_Year.FiscalYear='" & convertToSQL(sYear) & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet.Tables(0)
                If .Rows.Count > 0 Then
                    Return .Rows(0).Item(0)
                Else
                    Return 0
                End If
            End With
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To retrieve the first period for back posting and end period if required
    ''' </summary>
    ''' <param name="sYear">Financial Year</param>
    ''' <param name="sPeriod">Financial period</param>
    ''' <param name="blnEndPeriod">True if retrieve enddate period</param>
    ''' <returns>Financial Year Code</returns>
    ''' ************************************************************************************************ 
    Public Shared Function gf_retrievePeriod(ByVal sYear As String, ByVal sPeriod As String, ByRef blnEndPeriod As Boolean) As String
        ' Picks a period code from a fiscal year, the period text entered and the global
        ' gTransactionYearType. For an end period, and for a start period in Year mode, it takes
        ' the year's highest code; in Quarter mode the lowest code inside quarter sPeriod; in any
        ' other mode the one period whose FiscalPeriod equals sPeriod. For example, in Quarter
        ' mode with sPeriod 2 the query takes MIN over the periods of quarter 2, returning its
        ' lowest-coded period.
        Dim pDataSet As DataSet
        Dim sSelectSQL As String
        Dim sFromSQL As String
        Dim dt As DataTable

        Try

            ' The shared FROM and WHERE text ends with a space so each mode can append its own AND
            ' clause directly.
            sFromSQL = "FROM M_Period WITH (NOLOCK) " _
                & "INNER JOIN M_Year WITH (NOLOCK) " _
                & "ON      M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " _
                & "WHERE M_Period.GroupCode='" & gCompanyCode & "' AND " _
                & "      M_Year.GroupCode='" & gCompanyCode & "' " _
                & "AND M_Year.FiscalYear='" & convertToSQL(sYear) & "' "
            If Not blnEndPeriod Then
                sSelectSQL = "SELECT MIN(Fin_Period_Code) AS PeriodCode " & sFromSQL
                ' In Year mode a start request yields the year's last period, the same code the
                ' end branch returns.
                If gTransactionYearType = "Year" Then
                    sSelectSQL = "SELECT MAX(Fin_Period_Code) AS PeriodCode " & sFromSQL
                ElseIf gTransactionYearType = "Quarter" Then
                    sSelectSQL = "SELECT MIN(Fin_Period_Code) AS PeriodCode " & sFromSQL & "AND Fin_Quater_Code= '" & convertToSQL(sPeriod) & "'"
                Else
                    ' Without an aggregate this query returns no row when sPeriod matches nothing,
                    ' and the Else branch below then gives "0"; the aggregate branches instead
                    ' return one row holding DBNull, which ToString turns into an empty string.
                    sSelectSQL = "SELECT Fin_Period_Code AS PeriodCode " & sFromSQL & "AND M_Period.FiscalPeriod= '" & convertToSQL(sPeriod) & "'"
                End If
            Else
                sSelectSQL = "SELECT MAX(Fin_Period_Code) AS PeriodCode " & sFromSQL
            End If
            pDataSet = gf_ExecuteDataset(sSelectSQL)
            dt = pDataSet.Tables(0)
            If dt.Rows.Count > 0 Then
                gf_retrievePeriod = CStr(dt.Rows(0).Item(0).ToString)
            Else
                gf_retrievePeriod = 0
            End If
            dt = Nothing
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To retrieve the previous period according to the period passed in
    ''' </summary>
    ''' <param name="sFinPeriodCode">Period</param>
    ''' <returns>Period Code</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_retrievePrevPeriod(ByVal sFinPeriodCode As String) As String
        ' Returns the period just before sFinPeriodCode, searching only the global gCurrentYear
        ' rather than a year passed in, so the first period of that year has no predecessor here
        ' and ISNULL turns the missing MAX into 0, returned as "0". Periods are ordered by
        ' comparing Fin_Period_Code with <, so the ordering follows that column's type in the
        ' database. There is no Try, so a query error reaches the caller.
        Dim pDataSet As DataSet
        Dim sSQL As String
        sSQL = "SELECT ISNULL(Max(Fin_Period_Code),0) AS FinPeriodCode FROM M_Period WITH (NOLOCK) " _
            & "INNER JOIN M_Year WITH (NOLOCK) " _
            & "ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " _
            & "WHERE M_Period.GroupCode='" & gCompanyCode & "' " _
            & "AND M_Year.GroupCode='" & gCompanyCode & "' " _
            & "AND M_Year.FiscalYear='" & gCurrentYear & "' " _
            & "AND M_Period.Fin_Period_Code < '" & convertToSQL(sFinPeriodCode) & "'"
        pDataSet = gf_ExecuteDataset(sSQL)
        With pDataSet.Tables(0)
            If .Rows.Count > 0 Then
                Return IsDBStrNull(.Rows(0).Item(0))
            Else
                Return 0
            End If
        End With
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To retrieve the next period according to the period passed in
    ''' </summary>
    ''' <param name="sFinPeriodCode">Period</param>
    ''' <returns>Period Code</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_retrieveNextPeriod(ByVal sFinPeriodCode As String) As String
        ' Mirror of gf_retrievePrevPeriod: the smallest code after sFinPeriodCode within
        ' gCurrentYear, with ISNULL giving "0" after the year's last period. Errors are not caught
        ' here either.
        Dim pDataSet As DataSet
        Dim sSQL As String
        sSQL = "SELECT ISNULL(Min(Fin_Period_Code),0) AS FinPeriodCode FROM M_Period WITH (NOLOCK) " _
            & "INNER JOIN M_Year WITH (NOLOCK) " _
            & "ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " _
            & "WHERE M_Period.GroupCode='" & gCompanyCode & "' " _
            & "AND M_Year.GroupCode='" & gCompanyCode & "' " _
            & "AND M_Year.FiscalYear='" & gCurrentYear & "' " _
            & "and M_Period.Fin_Period_Code > '" & convertToSQL(sFinPeriodCode) & "'"
        pDataSet = gf_ExecuteDataset(sSQL)
        With pDataSet.Tables(0)
            If .Rows.Count > 0 Then
                Return IsDBStrNull(.Rows(0).Item(0))
            Else
                Return 0
            End If
        End With
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To Retrieve Current Year Code        
    ''' </summary>
    ''' <returns>Year Code</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_retrieveCurrentYearCode() As String
        ' Maps the global gCurrentYear, the fiscal year value shown to users, to its Fin_Year_Code
        ' for the current company; no match gives "0". The previous-year helpers call it while
        ' building their SQL, and any query error reaches the caller.
        Dim pDataSet As DataSet
        Dim sSQL As String
        sSQL = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' And FiscalYear='" & gCurrentYear & "'"
        pDataSet = gf_ExecuteDataset(sSQL)
        With pDataSet.Tables(0)
            If .Rows.Count > 0 Then
                Return IsDBStrNull(.Rows(0).Item(0))
            Else
                Return 0
            End If
        End With
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To Retrieve Current Quarter Code        
    ''' </summary>
    ''' <returns>Quarter Code</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_retrieveCurrentQuarterCode(ByVal FinPeriodCode As String) As String
        ' Returns the quarter code stored on the given period for the current company, trimmed, or
        ' "0" when the period code has no row; query errors are not caught.
        Dim pDataSet As DataSet
        Dim sSQL As String
        sSQL = "SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' And Fin_Period_Code='" & convertToSQL(FinPeriodCode) & "'"
        pDataSet = gf_ExecuteDataset(sSQL)
        With pDataSet.Tables(0)
            If .Rows.Count > 0 Then
                Return IsDBStrNull(.Rows(0).Item(0))
            Else
                Return 0
            End If
        End With
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To Retrieve Previous Year        
    ''' </summary>
    ''' <returns>Year</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_retrievePreviousYear() As String
        ' Finds the fiscal year that comes before the current one, taking the largest FiscalYear
        ' among year rows whose code is below the current year code. When none exists, MAX gives
        ' DBNull, IsDBStrNull turns it into an empty string and IsDBNumberNull into 0, and a
        ' second query returns the current year itself, so the earliest year counts as its own
        ' predecessor. A FiscalYear value CDbl cannot read also scores 0 and takes that same
        ' fallback.
        Dim pDataSet As DataSet
        Dim dt As DataTable
        Dim sSQL As String
        Dim sYear As String = ""
        ' gf_retrieveCurrentYearCode runs its own query while this string is built, so this step
        ' costs two round trips to the database.
        sSQL = "SELECT MAX(FiscalYear) FROM M_Year WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' And Fin_Year_Code<'" & gf_retrieveCurrentYearCode() & "'"
        pDataSet = gf_ExecuteDataset(sSQL)
        With pDataSet.Tables(0)
            If .Rows.Count > 0 Then
                sYear = IsDBStrNull(.Rows(0).Item(0))
            Else
                sYear = 0
            End If
        End With
        '##############################################################################
        '## For getting value from year less from previous year.
        If IsDBNumberNull(sYear) = 0 Then
            ' Fallback query for the row of the current year code itself, so the result becomes
            ' the current fiscal year.
            sSQL = "SELECT FiscalYear FROM M_Year WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' And Fin_Year_Code='" & gf_retrieveCurrentYearCode() & "'"
            ' The first DataSet is disposed before the variable is reused for the second result.
            pDataSet.Dispose()
            pDataSet = gf_ExecuteDataset(sSQL)
            dt = pDataSet.Tables(0)
            If dt.Rows.Count > 0 Then
                sYear = IsDBStrNull(dt.Rows(0).Item(0))
            Else
                sYear = 0
            End If
            dt = Nothing
        End If
        gf_retrievePreviousYear = sYear
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To Retrieve Previous Year Code
    ''' </summary>
    ''' <returns>Year Code</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_retrievePreviousYearCode() As String
        ' Same two-step pattern as gf_retrievePreviousYear but with Fin_Year_Code values: the
        ' largest code below the current one, or the current code itself when no earlier year
        ' exists. A caller can therefore spot the first year by comparing this result with
        ' gf_retrieveCurrentYearCode and finding them equal.
        Dim pDataSet As DataSet
        Dim dt As DataTable
        Dim sSQL As String
        Dim sYear As String = ""
        sSQL = "SELECT MAX(Fin_Year_Code) FROM M_Year WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' And Fin_Year_Code<'" & gf_retrieveCurrentYearCode() & "'"
        pDataSet = gf_ExecuteDataset(sSQL)
        With pDataSet.Tables(0)
            If .Rows.Count > 0 Then
                sYear = IsDBStrNull(.Rows(0).Item(0))
            Else
                sYear = 0
            End If
        End With
        '##############################################################################
        '## For getting value from year less from previous year.
        If IsDBNumberNull(sYear) = 0 Then
            sSQL = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' And Fin_Year_Code='" & gf_retrieveCurrentYearCode() & "'"
            pDataSet.Dispose()
            pDataSet = gf_ExecuteDataset(sSQL)
            dt = pDataSet.Tables(0)
            If dt.Rows.Count > 0 Then
                sYear = IsDBStrNull(dt.Rows(0).Item(0))
            Else
                sYear = 0
            End If
            dt = Nothing
        End If
        gf_retrievePreviousYearCode = sYear
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To retrieve the period according to the given date
    ''' </summary>
    ''' <returns>Period</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_Period(ByRef sDate As Date) As Integer
        ' Finds the period whose StartDate to EndDate range contains the given date for the
        ' current company and returns its code as an Integer, or 0 when no period covers the date.
        ' The date is sent as text with a two-digit day, an English month abbreviation from the
        ' invariant culture and a four-digit year, so the day and month can never be swapped when
        ' SQL Server reads the digits; SET DATEFORMAT mdy runs in the same batch.
        Dim sSQL As String
        Dim sPeriod As Integer
        Dim DataSet As DataSet
        Try
            ' BETWEEN includes both bounds, so a date equal to a period's EndDate still belongs to
            ' that period; the time part is dropped by .Date before formatting.
            sSQL = "SET DATEFORMAT mdy SELECT Fin_Period_code FROM M_Period WITH (NOLOCK) WHERE '" & sDate.Date.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' BETWEEN StartDate AND EndDate AND GroupCode='" & gCompanyCode & "'"
            DataSet = gf_ExecuteDataset(sSQL)
            With DataSet.Tables(0)
                If .Rows.Count > 0 Then
                    ' If ranges overlap, the first row returned wins; a code that cannot convert
                    ' to Integer raises and ends in the catch.
                    sPeriod = .Rows(0).Item("Fin_Period_Code")
                End If
            End With
            Return sPeriod
        Catch ex As Exception
            ' Errors are reported through gf_ErrorHandler, and the caller then gets 0, the same
            ' value as a date outside every period.
            gclsError.gf_ErrorHandler(ex, True)
            Return 0
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To retrieve the lookup control of period
    ''' </summary>
    ''' <returns>Period</returns>
    ''' ************************************************************************************************
    Public Shared Sub gf_retrieveLookUpPeriod(ByRef cboPeriod As DrateTix.FMerge_LookUp, Optional ByVal pTransactionType As String = "")
        ' Sets up a period lookup control to load its rows from the Finproc_LookUp_SelectPeriod
        ' stored procedure, passing the transaction year type, company and current year, and
        ' preselects the current year, quarter or period to match the type. A non-empty
        ' pTransactionType replaces the global gTransactionYearType while the parameters and
        ' control are prepared, and is then reset from clsData.TransactionYearType. Errors are
        ' swallowed without any signal to the caller.
        Dim sTransYearTypeParam, sGroupParam, sCurrYearParam As SqlParameter
        Try
            sTransYearTypeParam = New SqlParameter("@TransactionYearType", SqlDbType.NVarChar, 20)
            sGroupParam = New SqlParameter("@GroupCode", SqlDbType.Int)
            sCurrYearParam = New SqlParameter("@CurrentYear", SqlDbType.NVarChar, 20)
            ' The > comparison with an empty string is true for any non-empty text; an omitted
            ' argument keeps the global type as it is.
            If pTransactionType > "" Then
                gTransactionYearType = pTransactionType
            End If
            sTransYearTypeParam.Value = gTransactionYearType
            sGroupParam.Value = gCompanyCode
            sCurrYearParam.Value = gCurrentYear
            If Not cboPeriod Is Nothing Then
                cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
                With cboPeriod
                    .ConnectionString = strConnection
                    .SetQuerry = "Finproc_LookUp_SelectPeriod"
                    .SQLParam(sTransYearTypeParam, sGroupParam, sCurrYearParam)
                    ' ReturnValue names the column matching the mode: FiscalYear for Year,
                    ' Fin_Quater_Code for Quarter, FiscalPeriod for any other type.
                    If gTransactionYearType = "Year" Then
                        .ReturnValue = "FiscalYear"
                        ' Text is set to the matching current global value, and ReturnID is then
                        ' called with that text and the same column name; the three branches
                        ' differ only in which column and which global they use.
                        .Text = gCurrentYear
                        .ReturnID(.Text, .ReturnValue)
                    ElseIf gTransactionYearType = "Quarter" Then
                        .ReturnValue = "Fin_Quater_Code"
                        .Text = gCurrentQuarter
                        .ReturnID(.Text, .ReturnValue)
                    Else
                        .ReturnValue = "FiscalPeriod"
                        .Text = gCurrentPeriod
                        .ReturnID(.Text, .ReturnValue)
                    End If
                End With
                ' The reset reads clsData.TransactionYearType, so the global returns to that
                ' stored setting, not to whatever value it held before the call.
                If pTransactionType > "" Then
                    gTransactionYearType = clsData.TransactionYearType
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To retrieve the lookup control of period
    ''' </summary>
    ''' <returns>Period</returns>
    ''' ************************************************************************************************
    Public Shared Sub gf_retrieveLookUpPeriodSetYr(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sYear As String, Optional ByVal pTransactionType As String = "")
        ' Same setup as gf_retrieveLookUpPeriod, but @CurrentYear comes from sYear, so the lookup
        ' lists the periods of the chosen year. No text is set and ReturnID is not called, so
        ' nothing is preselected. The transaction-type override and its reset from
        ' clsData.TransactionYearType work the same way.
        Dim sTransYearTypeParam, sGroupParam, sCurrYearParam As SqlParameter
        Try
            sTransYearTypeParam = New SqlParameter("@TransactionYearType", SqlDbType.NVarChar, 20)
            sGroupParam = New SqlParameter("@GroupCode", SqlDbType.Int)
            sCurrYearParam = New SqlParameter("@CurrentYear", SqlDbType.NVarChar, 20)
            If pTransactionType > "" Then
                gTransactionYearType = pTransactionType
            End If
            sTransYearTypeParam.Value = gTransactionYearType
            sGroupParam.Value = gCompanyCode
            ' sYear is ByRef but only read here.
            sCurrYearParam.Value = sYear
            If Not cboPeriod Is Nothing Then
                cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
                With cboPeriod
                    .ConnectionString = strConnection
                    .SetQuerry = "Finproc_LookUp_SelectPeriod"
                    .SQLParam(sTransYearTypeParam, sGroupParam, sCurrYearParam)
                    If gTransactionYearType = "Year" Then
                        .ReturnValue = "FiscalYear"
                    ElseIf gTransactionYearType = "Quarter" Then
                        .ReturnValue = "Fin_Quater_Code"
                    Else
                        .ReturnValue = "FiscalPeriod"
                    End If
                End With
                If pTransactionType > "" Then
                    gTransactionYearType = clsData.TransactionYearType
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To retrieve the lookup control of period
    ''' </summary>
    ''' <returns>Period</returns>
    ''' ************************************************************************************************
    Public Shared Sub gf_retrieveCashFlowLookUpPeriod(ByRef cboPeriod As DrateTix.FMerge_LookUp, Optional ByVal pTransactionCashFlowYearType As String = "")
        ' Cash-flow counterpart of gf_retrieveLookUpPeriod: it uses gTransactionCashFlowYearType
        ' and the Finproc_LookUp_SelectCashFlowPeriod procedure, and it sets the control text to
        ' the current year, quarter or period to match the type without calling ReturnID. An
        ' override passed in is reset afterwards from clsData.CashFlowTransactionYearType, and
        ' errors are swallowed.
        Dim sTransCashFlowYearTypeParam, sGroupParam, sCurrYearParam As SqlParameter
        Try
            sTransCashFlowYearTypeParam = New SqlParameter("@TransactionCashFlowYearType", SqlDbType.NVarChar, 20)
            sGroupParam = New SqlParameter("@GroupCode", SqlDbType.Int)
            sCurrYearParam = New SqlParameter("@CurrentYear", SqlDbType.NVarChar, 20)
            If pTransactionCashFlowYearType > "" Then
                gTransactionCashFlowYearType = pTransactionCashFlowYearType
            End If
            sTransCashFlowYearTypeParam.Value = gTransactionCashFlowYearType
            sGroupParam.Value = gCompanyCode
            sCurrYearParam.Value = gCurrentYear
            If Not cboPeriod Is Nothing Then
                cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
                With cboPeriod
                    .ConnectionString = strConnection
                    .SetQuerry = "Finproc_LookUp_SelectCashFlowPeriod"
                    .SQLParam(sTransCashFlowYearTypeParam, sGroupParam, sCurrYearParam)
                    If gTransactionCashFlowYearType = "Year" Then
                        .ReturnValue = "FiscalYear"
                        .Text = gCurrentYear
                    ElseIf gTransactionCashFlowYearType = "Quarter" Then
                        .ReturnValue = "Fin_Quater_Code"
                        .Text = gCurrentQuarter
                    Else
                        .ReturnValue = "FiscalPeriod"
                        .Text = gCurrentPeriod
                    End If
                End With
                If pTransactionCashFlowYearType > "" Then
                    gTransactionCashFlowYearType = clsData.CashFlowTransactionYearType
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To retrieve the lookup control of period
    ''' </summary>
    ''' <returns>Period</returns>
    ''' ************************************************************************************************
    Public Shared Sub gf_retrieveCashFlowLookUpPeriodSetYr(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sYear As String, Optional ByVal pTransactionCashFlowYearType As String = "")
        ' Like gf_retrieveCashFlowLookUpPeriod, but the procedure receives sYear as @CurrentYear,
        ' while the displayed text still comes from gCurrentYear, gCurrentQuarter or
        ' gCurrentPeriod. The override of gTransactionCashFlowYearType and its reset work as in
        ' the other lookup helpers.
        Dim sTransCashFlowYearTypeParam, sGroupParam, sCurrYearParam As SqlParameter
        Try
            sTransCashFlowYearTypeParam = New SqlParameter("@TransactionCashFlowYearType", SqlDbType.NVarChar, 20)
            sGroupParam = New SqlParameter("@GroupCode", SqlDbType.Int)
            sCurrYearParam = New SqlParameter("@CurrentYear", SqlDbType.NVarChar, 20)
            If pTransactionCashFlowYearType > "" Then
                gTransactionCashFlowYearType = pTransactionCashFlowYearType
            End If
            sTransCashFlowYearTypeParam.Value = gTransactionCashFlowYearType
            sGroupParam.Value = gCompanyCode
            sCurrYearParam.Value = sYear
            If Not cboPeriod Is Nothing Then
                cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
                With cboPeriod
                    .ConnectionString = strConnection
                    .SetQuerry = "Finproc_LookUp_SelectCashFlowPeriod"
                    .SQLParam(sTransCashFlowYearTypeParam, sGroupParam, sCurrYearParam)
                    If gTransactionCashFlowYearType = "Year" Then
                        .ReturnValue = "FiscalYear"
                        .Text = gCurrentYear
                    ElseIf gTransactionCashFlowYearType = "Quarter" Then
                        .ReturnValue = "Fin_Quater_Code"
                        .Text = gCurrentQuarter
                    Else
                        .ReturnValue = "FiscalPeriod"
                        .Text = gCurrentPeriod
                    End If
                End With
                If pTransactionCashFlowYearType > "" Then
                    gTransactionCashFlowYearType = clsData.CashFlowTransactionYearType
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To Determine If the Year is locked, the year is locked, return true
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_IsYearLock(ByRef sPeriodCode As String) As Boolean
        ' Reports whether the fiscal year containing a period is locked, by reading YearLock from
        ' the company's M_Year row whose code the period carries in M_Period. When no row comes
        ' back, Rows(0) raises and the catch answers False, so an unknown period reads as
        ' unlocked; a YearLock of True in the first row gives True, and anything else gives False.
        Dim blnResult As Boolean
        Dim sSQL As String
        Dim pDataSet As DataSet
        Try
            blnResult = False
            pDataSet = New DataSet
            sSQL = "SELECT YearLock FROM M_Year WITH (NOLOCK) " _
                    & "WHERE GroupCode = '" & gCompanyCode & "' AND " _
                    & "      Fin_Year_Code IN (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)  " _
                    & "                        WHERE Fin_Period_Code = '" & convertToSQL(sPeriodCode) & "')"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows(0).Item("YearLock") = True Then
                            blnResult = True
                        End If
                    End With
                End If
            End With
            Return blnResult
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To Determine If the Year is locked, the year is locked, return true
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_IsYearLockCheckByYear(ByRef sYearCode As String) As Boolean
        ' Same check as gf_IsYearLock, but it takes the Fin_Year_Code directly; an unknown code or
        ' a failed read again answers False.
        Dim blnResult As Boolean
        Dim sSQL As String
        Dim pDataSet As DataSet
        Try
            blnResult = False
            pDataSet = New DataSet
            sSQL = "SELECT YearLock FROM M_Year WITH (NOLOCK) " _
                    & "WHERE GroupCode = '" & gCompanyCode & "' AND " _
                    & "      Fin_Year_Code = '" & convertToSQL(sYearCode) & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows(0).Item("YearLock") = True Then
                            blnResult = True
                        End If
                    End With
                End If
            End With
            Return blnResult
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To Determine If the group file Year is locked, the year is locked, return true
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_IsOtherGroupFileYearLock(ByRef sOtherGroupFileCode As String, ByRef sPeriodCode As String) As Boolean
        ' Same lock test for another group: the GroupCode filter uses sOtherGroupFileCode instead
        ' of gCompanyCode, so the answer concerns that group's year rows, and a missing row again
        ' answers False.
        Dim blnResult As Boolean
        Dim sSQL As String
        Dim pDataSet As DataSet
        Try
            blnResult = False
            pDataSet = New DataSet
            sSQL = "SELECT YearLock FROM M_Year WITH (NOLOCK) " _
                    & "WHERE GroupCode = '" & convertToSQL(sOtherGroupFileCode) & "' AND " _
                    & "      Fin_Year_Code IN (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)  " _
                    & "                        WHERE Fin_Period_Code = '" & convertToSQL(sPeriodCode) & "')"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows(0).Item("YearLock") = True Then
                            blnResult = True
                        End If
                    End With
                End If
            End With
            Return blnResult
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To autonumber the running number
    ''' </summary>
    ''' <param name="Type">Account code</param>    
    ''' <param name="objTextBox">Text Box</param>
    ''' <param name="strTable">Table</param>    
    ''' <param name="strColumn">Column</param>
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_AutoNumber(ByRef Type As String, ByRef objTextBox As DrateTix.FMerge_TextBox, Optional ByVal strTable As String = "", Optional ByVal strColumn As String = "", Optional ByVal bUpdate As Boolean = False) As Boolean
        ' Works in two modes over the RunningNo and Prefix stored for the journal type. With
        ' bUpdate False it writes the next number into the text box: zeros are appended until the
        ' stored number plus what the box holds would reach five characters, then the number
        ' itself, then the prefix in front; with RunningNo 12, an empty box and prefix JV, three
        ' zeros are added and the box shows JV00012. With bUpdate True it rebuilds that text and
        ' increments RunningNo only when the box still shows it.
        Dim AutoNumberDataSet As DataSet
        Dim sRunningNo, strSql As String
        Dim i As Integer
        Dim sRunningNoTmp As String
        Dim k As Integer

        Try
            strSql = "SELECT RunningNo, Prefix FROM M_JournalMaster WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND TypeJournal='" & convertToSQL(Type) & "'"
            AutoNumberDataSet = gf_ExecuteDataset(strSql)

            If Not bUpdate Then
                If AutoNumberDataSet.Tables(0).Rows.Count > 0 Then
                    sRunningNo = AutoNumberDataSet.Tables(0).Rows(0).Item("RunningNo")
                    ' At most six passes; a RunningNo of five or more digits is appended on the
                    ' first pass with no padding, so 123456 gives the prefix followed by 123456.
                    ' Whatever the box already holds counts towards the five characters and stays
                    ' in front.
                    For i = 0 To 5
                        If Len(sRunningNo) + Len(objTextBox.Text) < 5 Then
                            objTextBox.Text = objTextBox.Text + "0"
                        Else
                            objTextBox.Text = objTextBox.Text + CStr(CInt(sRunningNo))
                            Exit For
                        End If
                    Next
                    objTextBox.Text = AutoNumberDataSet.Tables(0).Rows(0).Item("Prefix") & objTextBox.Text
                End If
            Else
                If AutoNumberDataSet.Tables(0).Rows.Count > 0 Then
                    sRunningNo = AutoNumberDataSet.Tables(0).Rows(0).Item("RunningNo")
                    sRunningNoTmp = ""
                    ' The same padding loop runs on a scratch string, so the comparison below
                    ' matches exactly what the non-update mode would have shown for an empty box.
                    For k = 0 To 5
                        If Len(sRunningNo) + Len(sRunningNoTmp) < 5 Then
                            sRunningNoTmp = sRunningNoTmp + "0"
                        Else
                            sRunningNoTmp = sRunningNoTmp + CStr(CInt(sRunningNo))
                            Exit For
                        End If
                    Next
                    sRunningNoTmp = AutoNumberDataSet.Tables(0).Rows(0).Item("Prefix") & sRunningNoTmp
                    ' Only when the box still holds the generated number is the counter raised by
                    ' one; a hand-typed or different number returns True without touching the
                    ' counter.
                    If sRunningNoTmp = objTextBox.Text Then
                        strSql = "UPDATE M_JournalMaster SET RunningNo=RunningNo+1 WHERE GroupCode='" & gCompanyCode & "' AND TypeJournal='" & convertToSQL(Type) & "'"
                        ' The UPDATE statement is sent through gf_ExecuteDataset, and its result
                        ' is ignored.
                        gf_ExecuteDataset(strSql)
                    Else
                        Return True
                    End If
                End If
            End If

            Return True
        Catch ex As Exception
            ' Failures are reported through gf_ErrorHandler and give False; every other path
            ' returns True, including a journal type with no row.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : Determine if profit and loss exists, it exist return true
    ''' </summary>    
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_DetermineIsProfitAndLossExists() As Boolean
        ' Tells whether the company profile has a non-zero CurrentPL value; ISNULL maps a NULL
        ' column to 0, so an unset value reads as absent. If the company has no profile row, the
        ' function ends without assigning a result and returns the Boolean default, False, and any
        ' error also gives False.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Try
            sSQL = "SELECT ISNULL(CurrentPL,0) AS CurrentPL FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet.Tables(0)
                If .Rows.Count > 0 Then
                    ' And evaluates both sides, so the value must both compare with 0 and convert
                    ' through CStr; a value that fails either raises and the catch returns False.
                    If .Rows(0).Item("CurrentPL") <> 0 And CStr(.Rows(0).Item("CurrentPL")) <> "" Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : Determine if Retain Earning Account exists, it exist return true
    ''' </summary>    
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_DetermineRetainEarningExists() As Boolean
        ' Same test as gf_DetermineIsProfitAndLossExists, applied to the profile's RetainEarning
        ' column: non-zero means set, while NULL, 0, a missing profile row or a failed query all
        ' give False.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Try
            sSQL = "SELECT ISNULL(RetainEarning,0) AS RetainEarning FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet.Tables(0)
                If .Rows.Count > 0 Then
                    If .Rows(0).Item("RetainEarning") <> 0 And CStr(.Rows(0).Item("RetainEarning")) <> "" Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : Determine if Misc Account exists, it exist return true
    ''' </summary>    
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_DetermineMiscAccExists() As Boolean
        ' Same test applied to the MiscAcc column of the company profile, with the same False
        ' results for NULL, 0, no row or a failed query.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Try
            sSQL = "SELECT ISNULL(MiscAcc,0) AS MiscAcc FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet.Tables(0)
                If .Rows.Count > 0 Then
                    If .Rows(0).Item("MiscAcc") <> 0 And CStr(.Rows(0).Item("MiscAcc")) <> "" Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : Determine if Exchange Difference Account exists, it exist return true
    ''' </summary>    
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_DetermineExDifferenceExists() As Boolean
        ' Same test applied to the ExDifference column of the company profile, with the same False
        ' results for NULL, 0, no row or a failed query.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Try
            sSQL = "SELECT ISNULL(ExDifference,0) AS ExDifference FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet.Tables(0)
                If .Rows.Count > 0 Then
                    If .Rows(0).Item("ExDifference") <> 0 And CStr(.Rows(0).Item("ExDifference")) <> "" Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : Determine if Misc Account (Opening Balance) exists, it exist return true
    ''' </summary>    
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_DetermineOpeningMiscAccExists() As Boolean
        ' Same test applied to the MiscAcc_Open column of the company profile, with the same False
        ' results for NULL, 0, no row or a failed query.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Try
            sSQL = "SELECT ISNULL(MiscAcc_Open,0) AS MiscAcc_Open FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet.Tables(0)
                If .Rows.Count > 0 Then
                    If .Rows(0).Item("MiscAcc_Open") <> 0 And CStr(.Rows(0).Item("MiscAcc_Open")) <> "" Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To retrieve the level one code according to Account Code
    ''' </summary>
    ''' <returns>Account Code</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_retrieveCOALevelOne(ByRef sFinCOACode As String) As Integer
        ' Climbs the chart of accounts from a level-four account code through levels three and two
        ' to level one with inner joins and returns COA_LevelOne_Code as an Integer. An account
        ' missing a link at any level drops out of the joins; no row comes back, and the function
        ' returns 0, the default of an unassigned Integer result. Errors are reported through
        ' gf_ErrorHandler and also give 0.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Try
            sSQL = "SELECT M_COA_LevelOne.COA_LevelOne_Code, M_COA_LevelOne.Description " _
            & "FROM M_COA_LevelFour WITH (NOLOCK) " _
            & "INNER JOIN M_COA_LevelThree WITH (NOLOCK) " _
            & "ON M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " _
            & "INNER JOIN M_COA_LevelTwo WITH (NOLOCK) " _
            & "ON M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " _
            & "INNER JOIN M_COA_LevelOne WITH (NOLOCK) " _
            & "ON M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code " _
            & "WHERE  M_COA_LevelFour.Fin_COA_Code='" & convertToSQL(sFinCOACode) & "' " _
            & "AND M_COA_LevelFour.GroupCode='" & gCompanyCode & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            If pDataSet.Tables(0).Rows.Count > 0 Then
                Return pDataSet.Tables(0).Rows(0).Item("COA_LevelOne_Code")
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To get global module segment type
    ''' </summary>
    ''' <param name="iItem">Defined in the clsData</param>    
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_getGlobalModuleSegment(ByRef iItem As Integer) As Boolean
        ' Maps the item number to one of the global segment flags: 1 to BusinessSegment, 2 to
        ' LocationCustomer, 3 to LocationAssets. Any other number matches no case and returns
        ' False.
        Select Case iItem
            Case 1
                Return BusinessSegment
            Case 2
                Return LocationCustomer
            Case 3
                Return LocationAssets
        End Select
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To get segment code
    ''' </summary>
    ''' <param name="iItem">(1) Business Segment, (2) Location (Customer), (3) Location (Assets)</param>
    ''' <returns>String</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_getSegmentType(ByRef iItem As Integer) As String
        ' Returns the two-letter segment type for the same numbering as gf_getGlobalModuleSegment:
        ' 1 gives BS, 2 gives LC, 3 gives LA, and any other value keeps the empty string set
        ' first.
        gf_getSegmentType = ""
        Select Case iItem
            Case 1
                gf_getSegmentType = "BS"
            Case 2
                gf_getSegmentType = "LC"
            Case 3
                gf_getSegmentType = "LA"
        End Select
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To Retrieve Currency according to entity selected
    ''' </summary>
    ''' <param name="cboEntity">LookupControl : Entity</param>
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_RetrieveCurrency(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef txtCurRate As DrateTix.FMerge_NumberBox, ByRef txtCurCode As DrateTix.FMerge_TextBox, ByRef txtCurDesc As DrateTix.FMerge_TextBox) As Boolean
        ' Fills the code, description and rate boxes from the currency linked to the entity
        ' selected in cboEntity, then restates the rate against the company's own currency by
        ' dividing it by gf_RetrieveCurrency(), the rate of the profile currency. With an entity
        ' currency rate of 4.2 and a profile rate of 2, the box ends at 2.1, written with 13
        ' decimals and then formatted by gf_NumBoxFormatNumber to the box's DecimalPoint. When the
        ' profile rate is 0, the undivided rate stays in the box.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Dim dCurrencyValue, dCurWithExchRate As Double

        Try
            pDataSet = New DataSet
            sSQL = "SELECT M_Currency.CurrencyCode, M_Currency.Description, M_Currency.Rate " _
                    & "FROM M_Entity_Main WITH (NOLOCK) " _
                    & "INNER JOIN M_Currency WITH (NOLOCK) " _
                    & "ON M_Entity_Main.Fin_CurrencyCode = M_Currency.Fin_CurrencyCode " _
                    & "WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Currency.GroupCode='" & gCompanyCode & "' " _
                    & "AND M_Entity_Main.Fin_Entity_Main_Code='" & convertToSQL((cboEntity.Text("Fin_Entity_Main_Code"))) & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            If pDataSet.Tables(0).Rows.Count > 0 Then
                ' These assignments run only when a currency row exists; otherwise the boxes keep
                ' their previous contents and the function still returns True.
                txtCurCode.Text = pDataSet.Tables(0).Rows(0).Item("CurrencyCode")
                txtCurDesc.Text = pDataSet.Tables(0).Rows(0).Item("Description")
                ' A NULL or unreadable Rate shows as 0, and the division below then also gives 0.
                txtCurRate.Text = IsDBNumberNull(pDataSet.Tables(0).Rows(0).Item("Rate"))
                dCurrencyValue = gf_RetrieveCurrency()

                If dCurrencyValue <> 0 Then
                    ' The division reads the rate back from the box text with CDbl, so the value
                    ' passes through the box's string form before it is divided.
                    dCurWithExchRate = CDbl(txtCurRate.Text) / dCurrencyValue
                    txtCurRate.Text = dCurWithExchRate.ToString("N13")

                    ' gf_NumBoxFormatNumber belongs to clsExtend, a different class from this one.
                    clsExtend.gf_NumBoxFormatNumber(txtCurRate, txtCurRate.DecimalPoint)
                End If
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To Retrieve Currency according to entity selected
    ''' </summary>
    ''' <param name="sCode">String : Entity Code</param>
    ''' <returns>Double</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_RetrieveCurrency(ByRef sCode As String, Optional ByRef sType As String = "") As Double
        ' Returns a currency rate as a Double in one of two ways. With sType empty, sCode is an
        ' entity code and the entity currency's stored Rate is returned as is, or 0 when the
        ' entity has no currency row. With any other sType, sCode is a Fin_CurrencyCode and its
        ' Rate is divided by the profile currency rate, so a rate of 3 against a profile rate of
        ' 1.5 returns 2; a code with no row leaves the result at 0.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Dim dCurrencyValue, dCurWithExchRate As Double

        Try
            pDataSet = New DataSet
            If sType = "" Then
                sSQL = "SELECT M_Currency.CurrencyCode, M_Currency.Description, M_Currency.Rate " _
                        & "FROM M_Entity_Main WITH (NOLOCK) " _
                        & "INNER JOIN M_Currency WITH (NOLOCK) " _
                        & "ON M_Entity_Main.Fin_CurrencyCode = M_Currency.Fin_CurrencyCode " _
                        & "WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Currency.GroupCode='" & gCompanyCode & "' " _
                        & "AND M_Entity_Main.Fin_Entity_Main_Code='" & convertToSQL(IsDBStrNull(sCode)) & "'"
                pDataSet = gf_ExecuteDataset(sSQL)
                If pDataSet.Tables(0).Rows.Count > 0 Then
                    Return IsDBNumberNull(pDataSet.Tables(0).Rows(0).Item("Rate"))
                Else
                    Return 0
                End If
            Else
                sSQL = "SELECT Rate FROM M_Currency WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_CurrencyCode = '" & convertToSQL(sCode) & "'"
                pDataSet = gf_ExecuteDataset(sSQL)
                With pDataSet
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Inside this function the bare name gf_RetrieveCurrency is the
                                ' result variable, while gf_RetrieveCurrency() with empty
                                ' parentheses calls the parameterless overload for the profile
                                ' rate.
                                gf_RetrieveCurrency = .Rows(0).Item("Rate")
                            End If
                        End With
                    End If
                End With

                ' The currency's rate is restated against the profile currency, the same division
                ' the entity overloads apply to their rate boxes.
                dCurrencyValue = gf_RetrieveCurrency()

                If dCurrencyValue <> 0 Then
                    dCurWithExchRate = gf_RetrieveCurrency / dCurrencyValue
                    ' The quotient is rounded to 13 decimals by ToString("N13") and converted back
                    ' to Double on assignment to the result.
                    gf_RetrieveCurrency = dCurWithExchRate.ToString("N13")
                End If

            End If
        Catch ex As Exception
            ' Errors give 0, the same value as a missing currency.
            Return 0
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To Retrieve Currency according to entity selected
    ''' </summary>
    ''' <param name="cboEntity">LookupControl : Entity</param>
    ''' <param name="txtCurRate">NumberControl : Rate</param>
    ''' <param name="txtCurCode">Textbox : Code</param>
    ''' <param name="txtCurDesc">Textbox : Description</param>
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_RetrieveCurrency(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef txtCurRate As DrateTix.FMerge_NumberBox, ByRef txtCurCode As DrateTix.FMerge_TextBox, ByRef txtCurDesc As DrateTix.FMerge_TextBox, ByRef cboPeriod As DrateTix.FMerge_LookUp, Optional ByRef sType As String = "") As Boolean
        ' Period version for an entity: joins the entity's currency to M_CurrencyDetail for the
        ' period chosen in cboPeriod and puts Average_Rate into the rate box when sType is
        ' Average, and Closing_Rate for any other sType, including the default empty string. These
        ' rates are used as stored, without dividing by the profile rate. When the period has no
        ' detail row, the four-argument overload fills the boxes instead with its divided general
        ' rate.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Try
            ' The result is set True before the query, and only an exception changes it, so True
            ' does not by itself mean a rate was found.
            gf_RetrieveCurrency = True
            pDataSet = New DataSet
            sSQL = "SELECT M_Currency.CurrencyCode, M_Currency.Description, Average_Rate, Closing_Rate " _
                   & "FROM M_Entity_Main WITH (NOLOCK) " _
                   & "INNER JOIN M_Currency WITH (NOLOCK) " _
                   & "ON      M_Entity_Main.Fin_CurrencyCode = M_Currency.Fin_CurrencyCode " _
                   & "     INNER JOIN M_CurrencyDetail WITH (NOLOCK) " _
                   & "ON      M_Currency.Fin_CurrencyCode = M_CurrencyDetail.Fin_CurrencyCode " _
                   & "WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "' " _
                   & "AND       M_Currency.GroupCode='" & gCompanyCode & "' " _
                   & "AND       Fin_Entity_Main_Code='" & convertToSQL((cboEntity.Text("Fin_Entity_Main_Code"))) & "' " _
                   & "AND       Fin_Period_Code = '" & convertToSQL((cboPeriod.Text("Fin_Period_Code"))) & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCurCode.Text = .Item("CurrencyCode")
                                txtCurDesc.Text = .Item("Description")
                                ' Here only the exact text Average picks the average rate; the
                                ' overload taking sCode keys on BS for the closing rate instead,
                                ' so the default rate differs between the two.
                                If sType = "Average" Then
                                    txtCurRate.Text = IsDBNumberNull(.Item("Average_Rate")).ToString("N13")
                                    clsExtend.gf_NumBoxFormatNumber(txtCurRate, txtCurRate.DecimalPoint)
                                Else
                                    txtCurRate.Text = IsDBNumberNull(.Item("Closing_Rate")).ToString("N13")
                                    clsExtend.gf_NumBoxFormatNumber(txtCurRate, txtCurRate.DecimalPoint)
                                End If
                            End With
                        Else
                            ' Fallback when the period has no detail row; its Boolean result is
                            ' ignored, and this function still returns True.
                            gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc)
                        End If
                    End With
                Else
                    gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc)
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : Return Currency Value that set in System
    ''' </summary>    
    ''' <returns>Double</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_RetrieveCurrency() As Double
        ' Returns the rate of the currency set in the company's group profile, the base that
        ' entity rates are divided by in the overloads above. A missing profile or currency row
        ' and a failed query all give 0, and the callers in this class test for 0 before dividing.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Try
            gf_RetrieveCurrency = 0
            sSQL = "SELECT Rate FROM M_GroupProfile WITH (NOLOCK) " _
                    & "INNER JOIN M_Currency WITH (NOLOCK) " _
                    & "ON M_GroupProfile.Fin_CurrencyCode = M_Currency.Fin_CurrencyCode " _
                    & "WHERE M_GroupProfile.GroupCode = '" & gCompanyCode & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveCurrency = .Rows(0).Item("Rate")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To Retrieve Currency according to entity selected
    ''' </summary>
    ''' <param name="sCode">String : Entity Code</param>
    ''' <param name="txtRate">NumberControl : Rate</param>    
    ''' <param name="cboPeriod">LookupControl : Period</param>
    ''' <param name="sType">Mode ("BS" - Closing Rate "PL" - Average Rate</param>
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_RetrieveCurrency(ByRef sCode As String, ByRef txtRate As DrateTix.FMerge_NumberBox, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sType As String) As Boolean
        ' Puts an entity's period rate into one number box: with sType BS the Closing_Rate for the
        ' chosen period, with any other sType the Average_Rate, each written with 13 decimals and
        ' then formatted to the box's DecimalPoint. With no detail row for that period, it shows
        ' the entity currency's stored Rate from gf_RetrieveCurrency(sCode, ""), which is not
        ' divided by the profile rate.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Try
            gf_RetrieveCurrency = True
            pDataSet = New DataSet

            sSQL = "SELECT M_Currency.CurrencyCode, M_Currency.Description, Average_Rate, Closing_Rate " _
                   & "FROM M_Entity_Main WITH (NOLOCK) " _
                   & "INNER JOIN M_Currency WITH (NOLOCK) " _
                   & "ON      M_Entity_Main.Fin_CurrencyCode = M_Currency.Fin_CurrencyCode " _
                   & "     INNER JOIN M_CurrencyDetail WITH (NOLOCK) " _
                   & "ON      M_Currency.Fin_CurrencyCode = M_CurrencyDetail.Fin_CurrencyCode " _
                   & "WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "' " _
                   & "AND       M_Currency.GroupCode='" & gCompanyCode & "' " _
                   & "AND       Fin_Entity_Main_Code='" & convertToSQL(IsDBStrNull(sCode)) & "' " _
                   & "AND       Fin_Period_Code = '" & convertToSQL((cboPeriod.Text("Fin_Period_Code"))) & "'"

            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                If sType = "BS" Then
                                    txtRate.Text = IsDBNumberNull(.Item("Closing_Rate")).ToString("N13")
                                    clsExtend.gf_NumBoxFormatNumber(txtRate, txtRate.DecimalPoint)
                                Else
                                    txtRate.Text = IsDBNumberNull(.Item("Average_Rate")).ToString("N13")
                                    clsExtend.gf_NumBoxFormatNumber(txtRate, txtRate.DecimalPoint)
                                End If
                            End With
                        Else
                            ' The empty sType makes the fallback overload treat sCode as an entity
                            ' code rather than a currency code.
                            txtRate.Text = gf_RetrieveCurrency(IsDBStrNull(sCode), "")
                            clsExtend.gf_NumBoxFormatNumber(txtRate, txtRate.DecimalPoint)
                        End If
                    End With
                Else
                    txtRate.Text = gf_RetrieveCurrency(IsDBStrNull(sCode), "")
                    clsExtend.gf_NumBoxFormatNumber(txtRate, txtRate.DecimalPoint)
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    '**************************************************************************************************
    '* Usage: To Retrieve Currency according to entity selected
    '* Params: Entity Object, RateBox, CodeBox, DescBox
    '* Returns: Boolean to denote success
    '**************************************************************************************************
    Public Shared Function gf_RetrieveRefEntityCurrency(ByRef cboEntity As DrateTix.FMerge_LookUp,
                                                         ByRef sColName As String,
                                                         ByRef txtCurRate As DrateTix.FMerge_NumberBox,
                                                         ByRef txtCurCode As DrateTix.FMerge_TextBox,
                                                         ByRef txtCurDesc As DrateTix.FMerge_TextBox) As Boolean
        ' Same as the entity overload of gf_RetrieveCurrency but for a reference entity: the code
        ' is read from cboEntity's column named sColName, the currency comes through
        ' M_EntityReference, and the rate is divided by the profile currency rate when that rate
        ' is not 0. A reference currency rate of 5 against a profile rate of 2.5 leaves 2 in the
        ' box, written with 13 decimals and formatted to its DecimalPoint.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Dim dCurrencyValue, dCurWithExchRate As Double

        Try
            pDataSet = New DataSet
            sSQL = "SELECT CurrencyCode, B.Description, Rate " _
                    & "FROM M_EntityReference A WITH (NOLOCK) " _
                    & "INNER JOIN M_Currency B WITH (NOLOCK) " _
                    & "ON      A.Fin_CurrencyCode = B.Fin_CurrencyCode " _
                    & "WHERE A.GroupCode='" & gCompanyCode & "' " _
                    & "AND       B.GroupCode='" & gCompanyCode & "' " _
                    & "AND A.Fin_EntityReference_Code='" & convertToSQL((cboEntity.Text(sColName))) & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            ' With no row, all three boxes keep what they held, and the function still returns
            ' True.
            If pDataSet.Tables(0).Rows.Count > 0 Then
                txtCurCode.Text = pDataSet.Tables(0).Rows(0).Item("CurrencyCode")
                txtCurDesc.Text = pDataSet.Tables(0).Rows(0).Item("Description")
                txtCurRate.Text = IsDBNumberNull(pDataSet.Tables(0).Rows(0).Item("Rate"))
                dCurrencyValue = gf_RetrieveCurrency()

                If dCurrencyValue <> 0 Then
                    dCurWithExchRate = CDbl(txtCurRate.Text) / dCurrencyValue
                    txtCurRate.Text = dCurWithExchRate.ToString("N13")

                    clsExtend.gf_NumBoxFormatNumber(txtCurRate, txtCurRate.DecimalPoint)
                End If
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '**************************************************************************************************
    '* Usage: To Retrieve Currency according to entity selected
    '* Params: Entity Object, RateBox, CodeBox, DescBox, PeriodObject, Type
    '* Returns: Boolean to denote success
    '**************************************************************************************************
    Public Shared Function gf_RetrieveRefEntityCurrency(ByRef cboEntity As DrateTix.FMerge_LookUp,
                                                         ByRef sColName As String,
                                                         ByRef txtCurRate As DrateTix.FMerge_NumberBox,
                                                         ByRef txtCurCode As DrateTix.FMerge_TextBox,
                                                         ByRef txtCurDesc As DrateTix.FMerge_TextBox,
                                                         ByRef cboPeriod As DrateTix.FMerge_LookUp,
                                                         ByRef sType As String) As Boolean

        ' Period version for a reference entity: from M_CurrencyDetail for the chosen period it
        ' takes Average_Rate when sType is Average and Closing_Rate otherwise, filling code and
        ' description too. With no detail row, the five-argument overload above fills the boxes
        ' with its divided general rate. The result stays True unless an exception is caught.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Try
            gf_RetrieveRefEntityCurrency = True
            pDataSet = New DataSet
            ' Fin_EntityReference_Code and Fin_Period_Code are written without a table alias,
            ' which SQL Server accepts only while just one of the joined tables has a column of
            ' that name.
            sSQL = "SELECT B.CurrencyCode, B.Description, Average_Rate, Closing_Rate " _
                   & "FROM M_EntityReference A WITH (NOLOCK) " _
                   & "INNER JOIN M_Currency B WITH (NOLOCK) " _
                   & "ON      A.Fin_CurrencyCode = B.Fin_CurrencyCode " _
                   & "     INNER JOIN M_CurrencyDetail C WITH (NOLOCK) " _
                   & "ON B.Fin_CurrencyCode = C.Fin_CurrencyCode " _
                   & "WHERE A.GroupCode='" & gCompanyCode & "' " _
                   & "AND       B.GroupCode='" & gCompanyCode & "' " _
                   & "AND       Fin_EntityReference_Code='" & convertToSQL((cboEntity.Text(sColName))) & "' " _
                   & "AND       Fin_Period_Code = '" & convertToSQL((cboPeriod.Text("Fin_Period_Code"))) & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCurCode.Text = .Item("CurrencyCode")
                                txtCurDesc.Text = .Item("Description")
                                If sType = "Average" Then
                                    txtCurRate.Text = IsDBNumberNull(.Item("Average_Rate")).ToString("N13")
                                    clsExtend.gf_NumBoxFormatNumber(txtCurRate, txtCurRate.DecimalPoint)
                                Else
                                    txtCurRate.Text = IsDBNumberNull(.Item("Closing_Rate")).ToString("N13")
                                    clsExtend.gf_NumBoxFormatNumber(txtCurRate, txtCurRate.DecimalPoint)
                                End If
                            End With
                        Else
                            gf_RetrieveRefEntityCurrency(cboEntity, sColName, txtCurRate, txtCurCode, txtCurDesc)
                        End If
                    End With
                Else
                    gf_RetrieveRefEntityCurrency(cboEntity, sColName, txtCurRate, txtCurCode, txtCurDesc)
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    '**************************************************************************************************
    '* Usage: To Retrieve Currency according to entity selected
    '* Params: Entity Object, RateBox, PeriodObject, Type
    '* Returns: Boolean to denote success
    '**************************************************************************************************
    Public Shared Function gf_RetrieveRefEntityCurrency(ByRef sCode As String,
                                                        ByRef txtRate As DrateTix.FMerge_NumberBox,
                                                        ByRef cboPeriod As DrateTix.FMerge_LookUp,
                                                        ByRef sType As String) As Boolean
        ' Fills a single rate box for a reference entity code: Closing_Rate when sType is BS and
        ' Average_Rate for any other value, the same convention as the sCode overload of
        ' gf_RetrieveCurrency. When the period has no detail row, the private
        ' gf_RetrieveRefEntityRate supplies the reference currency's stored Rate, not divided by
        ' the profile rate.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Try
            gf_RetrieveRefEntityCurrency = True
            pDataSet = New DataSet

            sSQL = "SELECT B.CurrencyCode, B.Description, Average_Rate, Closing_Rate " _
                   & "FROM M_EntityReference A WITH (NOLOCK) " _
                   & "INNER JOIN M_Currency B WITH (NOLOCK) " _
                   & "ON      A.Fin_CurrencyCode = B.Fin_CurrencyCode " _
                   & "     INNER JOIN M_CurrencyDetail C WITH (NOLOCK) " _
                   & "ON B.Fin_CurrencyCode = C.Fin_CurrencyCode " _
                   & "WHERE A.GroupCode='" & gCompanyCode & "' " _
                   & "AND       B.GroupCode='" & gCompanyCode & "' " _
                   & "AND       Fin_EntityReference_Code='" & convertToSQL(IsDBStrNull(sCode)) & "' " _
                   & "AND       Fin_Period_Code = '" & convertToSQL((cboPeriod.Text("Fin_Period_Code"))) & "'"

            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                If sType = "BS" Then
                                    txtRate.Text = IsDBNumberNull(.Item("Closing_Rate")).ToString("N13")
                                    clsExtend.gf_NumBoxFormatNumber(txtRate, txtRate.DecimalPoint)
                                Else
                                    txtRate.Text = IsDBNumberNull(.Item("Average_Rate")).ToString("N13")
                                    clsExtend.gf_NumBoxFormatNumber(txtRate, txtRate.DecimalPoint)
                                End If
                            End With
                        Else
                            txtRate.Text = gf_RetrieveRefEntityRate(IsDBStrNull(sCode))
                            clsExtend.gf_NumBoxFormatNumber(txtRate, txtRate.DecimalPoint)
                        End If
                    End With
                Else
                    txtRate.Text = gf_RetrieveRefEntityRate(IsDBStrNull(sCode))
                    clsExtend.gf_NumBoxFormatNumber(txtRate, txtRate.DecimalPoint)
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    '**************************************************************************************************
    '* Usage: To Retrieve the currency rate of a reference entity
    '* Params: Reference Entity Code
    '* Returns: Double
    '**************************************************************************************************
    Private Shared Function gf_RetrieveRefEntityRate(ByVal sCode As String) As Double
        ' Returns the stored Rate of a reference entity's currency, or 0 when the code has no row
        ' or the Rate is NULL or unreadable. Values travel as SqlParameter objects through
        ' gf_ExecuteStoredProcedureDataSet with CommandType.Text, so no quote doubling is needed,
        ' and @GroupCode appears twice in the text but is passed once. There is no Try here; an
        ' error reaches the caller, whose catch returns False.
        Dim pDataSet As DataSet
        Dim sSQL As String
        sSQL = "SELECT B.Rate " _
                & "FROM M_EntityReference A WITH (NOLOCK) " _
                & "INNER JOIN M_Currency B WITH (NOLOCK) " _
                & "ON      A.Fin_CurrencyCode = B.Fin_CurrencyCode " _
                & "WHERE A.GroupCode=@GroupCode " _
                & "AND       B.GroupCode=@GroupCode " _
                & "AND A.Fin_EntityReference_Code=@Code"
        pDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, New SqlParameter("@GroupCode", gCompanyCode), New SqlParameter("@Code", sCode))
        If pDataSet.Tables(0).Rows.Count > 0 Then
            Return IsDBNumberNull(pDataSet.Tables(0).Rows(0).Item("Rate"))
        End If
        Return 0
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : Retrieve Account type
    ''' </summary>
    ''' <param name="cboLevelFour">LookupControl : Level four</param>
    ''' <returns>String</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_RetrieveAccoutType(ByRef cboLevelFour As DrateTix.FMerge_LookUp) As String
        ' Reads the Type column from ListCOA for the account chosen in the level-four lookup,
        ' trimmed, or an empty string when the account has no row. On error the catch sets the
        ' result to an empty string, which is what the function then returns.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Try
            gf_RetrieveAccoutType = ""
            pDataSet = New DataSet

            sSQL = "SELECT Type FROM ListCOA WHERE GroupCode='" & gCompanyCode & "' AND Fin_COA_Code='" & convertToSQL((cboLevelFour.Text("Fin_COA_Code"))) & "' "
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                gf_RetrieveAccoutType = IsDBStrNull(.Item("Type"))
                            End With
                        End If
                    End With
                End If
            End With
            Return gf_RetrieveAccoutType
        Catch ex As Exception
            gf_RetrieveAccoutType = ""
        End Try
    End Function

    '**************************************************************************************************
    '* Usage: To Retrieve Currency according to entity selected
    '* Params: Entity Object, RateBox, CodeBox, DescBox, PeriodObject, Type
    '* Returns: Boolean to denote success
    '**************************************************************************************************
    Public Shared Function gf_retrieveBudgetCurrency(ByRef cboEntity As DrateTix.FMerge_LookUp,
    ByRef txtCurRate As DrateTix.FMerge_NumberBox,
    ByRef txtCurCode As DrateTix.FMerge_TextBox,
    ByRef txtCurDesc As DrateTix.FMerge_TextBox,
    ByRef cboPeriod As DrateTix.FMerge_LookUp,
    ByRef sType As String) As Boolean

        ' Budget counterpart of the period overload of gf_RetrieveCurrency: rates come from
        ' M_CurrencyDetail_Budget for the entity and period, Average_Rate for sType Average and
        ' Closing_Rate otherwise, and code and description are filled too. When no budget row
        ' exists, it falls back to the four-argument gf_RetrieveCurrency, so the box then shows
        ' the general rate divided by the profile rate rather than a budget rate.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Try
            gf_retrieveBudgetCurrency = True
            pDataSet = New DataSet

            sSQL = "SELECT B.CurrencyCode, B.Description, Average_Rate, Closing_Rate " _
                   & "FROM M_Entity_Main A WITH (NOLOCK) " _
                   & "INNER JOIN M_Currency B WITH (NOLOCK) " _
                   & "ON A.Fin_CurrencyCode = B.Fin_CurrencyCode " _
                   & "     INNER JOIN M_CurrencyDetail_Budget C WITH (NOLOCK) " _
                   & "ON B.Fin_CurrencyCode = C.Fin_CurrencyCode " _
                   & "WHERE Group_Code='" & gCompanyCode & "' " _
                   & "AND B.GroupCode='" & gCompanyCode & "' " _
                   & "AND       Fin_Entity_Main_Code='" & convertToSQL((cboEntity.Text("Fin_Entity_Main_Code"))) & "' " _
                   & "AND       Fin_Period_Code = '" & convertToSQL((cboPeriod.Text("Fin_Period_Code"))) & "'"

            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCurCode.Text = .Item("CurrencyCode")
                                txtCurDesc.Text = .Item("Description")
                                If sType = "Average" Then
                                    txtCurRate.Text = IsDBNumberNull(.Item("Average_Rate")).ToString("N13")
                                    clsExtend.gf_NumBoxFormatNumber(txtCurRate, txtCurRate.DecimalPoint)
                                Else
                                    txtCurRate.Text = IsDBNumberNull(.Item("Closing_Rate")).ToString("N13")
                                    clsExtend.gf_NumBoxFormatNumber(txtCurRate, txtCurRate.DecimalPoint)
                                End If
                            End With
                        Else
                            gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc)
                        End If
                    End With
                Else
                    gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc)
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To Retrieve compress file
    ''' </summary>
    ''' <param name="sLocation">Location of Data</param>    
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function CompressFile(ByRef sLocation As String) As Boolean
        ' Writes a BZip2 copy of the file beside it with .bz appended to the full name, so
        ' data.bak becomes data.bak.bz, and leaves the original in place; File.Create replaces an
        ' existing .bz file. True is passed as the stream-owner flag, so the library closes both
        ' streams when compression ends. Any I/O failure returns False.
        Try
            Dim InFile As System.IO.FileStream = File.OpenRead(sLocation)
            Dim OutFile As System.IO.FileStream = File.Create(sLocation + ".bz")
            BZip2.Compress(InFile, OutFile, True, 4026)

            InFile.Close()

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To Retrieve decompress file
    ''' </summary>
    ''' <param name="sLocation">Location of Data</param>    
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function DecompressFile(ByRef sLocation As String) As Boolean
        ' Reverses CompressFile: the output path is the input's folder joined with its file name
        ' minus the last extension, so folder\data.bak.bz is written as folder\data.bak, replacing
        ' any file already there. False is passed as the stream-owner flag, which is why both
        ' streams are closed explicitly afterwards; a failure returns False.
        Try
            Dim InFile As System.IO.FileStream = File.OpenRead(sLocation)
            Dim sExportFileName As String = System.IO.Path.GetDirectoryName(sLocation) & "\" & Path.GetFileNameWithoutExtension(sLocation)
            Dim OutFile As System.IO.FileStream = File.Create(sExportFileName)

            BZip2.Decompress(InFile, OutFile, False)

            InFile.Close()
            OutFile.Close()

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To retrieve data from excel
    ''' </summary>
    ''' <param name="strLocation">Location</param>
    ''' <param name="lDataset">Dataset</param>    
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function ExcelConnection(ByRef strLocation As String,
                                            ByRef lDataset As DataSet,
                                            ByRef ExcelSheetName As String,
                                            Optional ByRef bValidation As Boolean = False,
                                            Optional ByRef sErrorMsg As String = "") As Boolean

        ' Loads one worksheet into lDataset as a table named ImportTable through the ACE OLE DB
        ' provider, keeping only rows where both Code and Description are neither null nor empty.
        ' HDR=YES makes the first sheet row the column names, so the sheet needs headers named
        ' Code and Description, and IMEX=1 reads mixed-type columns as text. With bValidation
        ' True, it first refuses the file when any Code appears more than once among those rows,
        ' setting sErrorMsg and returning False before any import.
        Dim strExcelConn As String = "Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & strLocation & "; Extended Properties=""Excel 12.0 Xml;HDR=YES;IMEX=1;"""
        Dim lAccessCmd As OleDb.OleDbCommand
        Dim lAccessConn As OleDb.OleDbConnection
        Dim bSuccessful As Boolean = True
        Dim da As OleDb.OleDbDataAdapter
        Dim dsMain As New DataSet

        ' The connection, command and adapter are created before the Try so the Finally block can
        ' reach them on every path.
        lAccessConn = New OleDb.OleDbConnection(strExcelConn)
        lAccessCmd = New OleDb.OleDbCommand
        da = New OleDb.OleDbDataAdapter

        Try
            If bValidation = True Then
                ' ExcelSheetName goes inside square brackets as given, so it must name the sheet
                ' the way the provider expects, such as a name ending in $.
                lAccessCmd.CommandText = "SELECT [Code] FROM [" & ExcelSheetName & "] WHERE IsNull([Code])=False " _
                                             & "AND IsNull([Description])=False " _
                                             & "AND IsEmpty([Code])=False " _
                                             & "AND IsEmpty([Description])=False " _
                                             & "GROUP BY [Code] HAVING COUNT(*) > 1"

                da.SelectCommand = lAccessCmd
                da.SelectCommand.Connection = lAccessConn
                lAccessConn.Open()
                ' The duplicate check fills its own DataSet, so lDataset only ever receives rows
                ' from the import query below.
                da.Fill(dsMain, "ImportTable")
                lAccessConn.Close()

                If dsMain.Tables(0).Rows.Count > 0 Then
                    ' The message is shown through gf_ErrorHandler and also returned in sErrorMsg;
                    ' Return inside the Try still runs the Finally block, which disposes the
                    ' command and closes the connection.
                    gclsError.gf_ErrorHandler("DuplicateImportCOACode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    sErrorMsg = clsError.resourcesError.GetString("DuplicateImportCOACode")
                    bSuccessful = False
                    Return bSuccessful
                End If
            End If

            lAccessCmd.CommandText = "SELECT * FROM [" & ExcelSheetName & "] WHERE IsNull([Code])=False " _
                                          & "AND IsNull([Description])=False " _
                                          & "AND IsEmpty([Code])=False " _
                                          & "AND IsEmpty([Description])=False"

            da.SelectCommand = lAccessCmd
            da.SelectCommand.Connection = lAccessConn
            lAccessConn.Open()
            ' Fill adds to lDataset; if it already holds an ImportTable, the new rows go into that
            ' table instead of a fresh one.
            da.Fill(lDataset, "ImportTable")
            lAccessConn.Close()

        Catch objException As Exception
            ' Any failure here, such as an unreadable file, a wrong sheet name or a missing Code
            ' column, is reported as InvalidIncorrectFile.
            bSuccessful = False
            sErrorMsg = clsError.resourcesError.GetString("InvalidIncorrectFile")
            gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
        Finally
            lAccessCmd.Dispose()
            ' Closing an already closed connection has no effect, so the Finally closes
            ' unconditionally.
            lAccessConn.Close()
        End Try

        Return bSuccessful
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To determine if the file exists
    ''' </summary>
    ''' <param name="sFileName">Filename</param>
    ''' <param name="ErrorProvider">ErrorProvider</param>
    ''' <param name="ErrorObject">ErrorObject</param>
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_DetermineIfFileExists(ByVal sFileName As String,
                                                    ByRef ErrorProvider As ErrorProvider,
                                                    ByRef ErrorObject As Object,
                                                    Optional ByRef sBatch As String = "") As Boolean
        ' Checks the path with FileInfo.Exists and returns False when no file is there. In
        ' interactive use, with sBatch empty, it also puts the FileNotExits message on ErrorObject
        ' through the form's ErrorProvider; any non-empty sBatch skips the message, so batch runs
        ' get only the result. A path FileInfo rejects raises, is reported through
        ' gf_ErrorHandler, and gives False.
        Dim pFileInfo As FileInfo
        Try
            pFileInfo = New FileInfo(sFileName)
            gf_DetermineIfFileExists = True
            If Not pFileInfo.Exists Then 'Check if file Exists                
                If sBatch = "" Then
                    ErrorProvider.SetError(ErrorObject, clsError.resourcesError.GetString("FileNotExits"))
                    gf_DetermineIfFileExists = False
                Else
                    gf_DetermineIfFileExists = False
                End If
            End If
        Catch ex As Exception
            gf_DetermineIfFileExists = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To verify password
    ''' </summary>
    ''' <param name="sPassword">Entered Password</param>
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_PasswordVerification(ByRef gServer_Standalone As Integer,
                                                   ByRef sPassword As String) As Boolean
        ' Decides how to check a password. When gServer_Standalone is 1, the directory server and
        ' domain are read from M_SystemSetting; only when both are non-empty is the password
        ' checked against Active Directory, otherwise against M_User. Any other gServer_Standalone
        ' value uses M_User directly. A failed directory check returns False without trying the
        ' database, and every path that does not reach Return True leaves the preset False.
        Try
            gf_PasswordVerification = False
            If gServer_Standalone = 1 Then
                Dim sADServer, sADDomain As String
                Dim sSQL As String
                Dim pDataSet As DataSet
                sADServer = ""
                sADDomain = ""
                ' No filter is applied, so the first row of M_SystemSetting supplies the directory
                ' settings.
                sSQL = "SELECT ADServer, ADDomain FROM M_SystemSetting WITH (NOLOCK)"
                pDataSet = gf_ExecuteDataset(sSQL)
                With pDataSet
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sADServer = IsDBStrNull(.Rows(0).Item("ADServer"))
                                sADDomain = IsDBStrNull(.Rows(0).Item("ADDomain"))
                            End If
                        End With
                    End If
                End With

                ' An empty ADServer or ADDomain on its own sends the check to the database.
                If sADServer <> "" And sADDomain <> "" Then

                    If gf_ValidateActiveDirectory(sPassword, sADServer, sADDomain) Then
                        Return True
                    End If
                Else
                    If gf_PasswordVerificationDetails(sPassword) Then
                        Return True
                    End If
                End If
            Else
                If gf_PasswordVerificationDetails(sPassword) Then
                    Return True
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To verify password
    ''' </summary>
    ''' <param name="sPassword">Entered Password</param>
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Private Shared Function gf_PasswordVerificationDetails(ByRef sPassword As String) As Boolean
        ' Checks the password against M_User by asking for a row with the global gLoginId and the
        ' entered password, both quote-doubled; any matching row gives True. The comparison runs
        ' in SQL Server, so its case sensitivity follows the column's collation.
        Dim pDataSet As DataSet
        Dim sSQL As String
        Try
            gf_PasswordVerificationDetails = False
            sSQL = "SELECT UserPassword FROM M_User WITH (NOLOCK) WHERE LoginId ='" & convertToSQL(gLoginId) & "' AND UserPassword='" & convertToSQL(sPassword) & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            gf_PasswordVerificationDetails = True
                        Else
                            gf_PasswordVerificationDetails = False
                        End If
                    End With
                Else
                    gf_PasswordVerificationDetails = False
                End If
            End With
        Catch ex As Exception
            gf_PasswordVerificationDetails = False
        End Try
    End Function

    ''' <summary>
    ''' Validates the password by binding to Active Directory as the user; the result starts True
    ''' and is set to False on every failure. The directory login comes from UserLogin in the M_User
    ''' row for gLoginId and is joined with the domain as DOMAIN\login, and a missing user or an
    ''' empty password ends with False before any directory call. Creating a DirectoryEntry does not
    ''' contact the server, so a search is run to force the bind that tests the password.
    ''' </summary>
    Private Shared Function gf_ValidateActiveDirectory(ByRef sPassword As String, ByRef sADServer As String, ByRef sADDomain As String) As Boolean
        Try
            gf_ValidateActiveDirectory = True
            Dim sADSPath, sDomainAndUsername, sPwd As String
            Dim sDomain() As String
            Dim sDC As String = String.Empty

            Dim sSQL, sLoginName, sDir As String
            Dim pDataSet As DataSet

            sSQL = "SELECT * FROM M_User WITH (NOLOCK) WHERE LoginId ='" & convertToSQL(gLoginId) & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' UserLogin, not gLoginId, is the name used for the directory bind;
                            ' gLoginId only finds the M_User row.
                            sLoginName = IsDBStrNull(.Rows(0).Item("UserLogin"))
                        Else
                            gf_ValidateActiveDirectory = False
                            Exit Function
                        End If
                    End With
                Else
                    gf_ValidateActiveDirectory = False
                    Exit Function
                End If
            End With

            sADSPath = sADServer
            sDir = sADDomain
            sDomainAndUsername = sDir & "\" & sLoginName
            sPwd = sPassword
            ' An empty password is refused here, so the result never depends on how the directory
            ' treats a bind without a password.
            If String.IsNullOrEmpty(sPwd) Then
                gf_ValidateActiveDirectory = False
                Exit Function
            End If
            ' Splits the dotted domain name; a domain a.b.local becomes DC=a,DC=b,DC=local, with
            ' no comma after the last part.
            sDomain = sDir.Split(New Char() {"."c})
            For Each sDomainPart As String In sDomain
                If sDomain(sDomain.Length - 1).Equals(sDomainPart) Then
                    sDC = sDC & "DC=" & sDomainPart
                Else
                    sDC = sDC & "DC=" & sDomainPart & ","
                End If
            Next

            ' This first entry only assembles the LDAP path from server, Users container and DC
            ' list; its Path is copied into a second entry that adds AuthenticationTypes.Secure.
            Dim entry As New DirectoryServices.DirectoryEntry("LDAP://" & sADSPath & "/CN=Users," & sDC, _
                   sDomainAndUsername, sPwd)

            Dim adPath As String

            adPath = entry.Path

            Dim adEntry As DirectoryServices.DirectoryEntry

            adEntry = New DirectoryServices.DirectoryEntry(adPath, sDomainAndUsername, _
                                                        sPwd, DirectoryServices.AuthenticationTypes.Secure)

            Try
                Dim ADSearch As New DirectoryServices.DirectorySearcher(adEntry)
                ' FindOne's result is not used; what matters is whether the authenticated bind
                ' behind it raises, which the inner catch turns into False.
                ADSearch.FindOne()
            Catch
                gf_ValidateActiveDirectory = False
            End Try
        Catch ex As Exception
            ' Errors outside the search, such as a failed M_User query, go to gf_ErrorHandler with
            ' False as its second argument and also give False.
            gf_ValidateActiveDirectory = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To kill the excel process 
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_KillExcelProcess(ByRef xlApp As Microsoft.Office.Interop.Excel.Application, ByRef xlWorkBook As Microsoft.Office.Interop.Excel.Workbook) As Boolean
        ' Shuts down an Excel instance driven through COM: the workbook is closed and its COM
        ' reference released, Excel is told to quit, and then the process owning Excel's main
        ' window is found through GetWindowThreadProcessId and killed, so the process ends even
        ' while other COM references remain. Errors are swallowed, and the Boolean result stays at
        ' its default, False.
        Try
            ' A workbook that never opened is Nothing: Excel is still quit and its process ended.
            If xlWorkBook IsNot Nothing Then
                xlWorkBook.Close()
                System.Runtime.InteropServices.Marshal.ReleaseComObject(xlWorkBook)
                xlWorkBook = Nothing
            End If
            ' Excel keeps this setting after it quits, so the user's own Excel would go on
            ' ignoring files opened from the shell.
            xlApp.IgnoreRemoteRequests = False
            xlApp.Quit()

            Dim iProcessId As IntPtr
            ' Hwnd is read after Quit; the process ID comes back through the ByRef second
            ' argument, and the API's own return value, the thread ID, is ignored.
            GetWindowThreadProcessId(xlApp.Hwnd, iProcessId)
            Dim p As System.Diagnostics.Process
            p = System.Diagnostics.Process.GetProcessById(iProcessId.ToInt32())
            System.Diagnostics.Debug.WriteLine(iProcessId)
            ' Kill ends the process at once, without waiting for Excel's own shutdown.
            p.Kill()
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Win32 declaration used by both kill helpers; hWnd is declared Integer to match Excel's Hwnd
    ''' property, and the process ID is written into the ByRef IntPtr.
    ''' </summary>
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As Integer, ByRef lpdwProcessId As IntPtr) As IntPtr

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To kill the excel process 
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_Kill2ExcelProcess(ByRef xlApp As Microsoft.Office.Interop.Excel.Application, ByRef sourceWorkbook As Microsoft.Office.Interop.Excel.Workbook, ByRef destinationWorkbook As Microsoft.Office.Interop.Excel.Workbook) As Boolean
        ' Two-workbook variant for a source and a destination workbook open in one Excel instance:
        ' both are closed and released, source first, before Excel quits and its process is found
        ' by window handle and killed. Unlike gf_KillExcelProcess, neither workbook is tested for
        ' Nothing, and IgnoreRemoteRequests is left as it is. Any error stops the remaining steps
        ' silently.
        Try

            Dim iProcessId As IntPtr
            Dim iProcessId1 As IntPtr

            sourceWorkbook.Close()
            System.Runtime.InteropServices.Marshal.ReleaseComObject(sourceWorkbook)
            sourceWorkbook = Nothing
            destinationWorkbook.Close()
            System.Runtime.InteropServices.Marshal.ReleaseComObject(destinationWorkbook)
            destinationWorkbook = Nothing
            xlApp.Quit()
            'Kill the other excel file
            GetWindowThreadProcessId(xlApp.Hwnd, iProcessId)
            GetWindowThreadProcessId(xlApp.Hwnd, iProcessId1)
            Dim p As System.Diagnostics.Process
            Dim p1 As System.Diagnostics.Process
            p = System.Diagnostics.Process.GetProcessById(iProcessId.ToInt32())
            System.Diagnostics.Debug.WriteLine(iProcessId)
            p.Kill()

            p1 = System.Diagnostics.Process.GetProcessById(iProcessId1.ToInt32())
            System.Diagnostics.Debug.WriteLine(iProcessId1)
            p1.Kill()
        Catch ex As Exception

        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To check that excel file is open or not
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_ValidateExcelFileIsOpen(ByRef sLocation As String, ByRef sErrorMsg As String) As Boolean
        ' Tests whether the file can be opened by trying FileStream with FileMode.Open, which asks
        ' for read and write access and lets others only read; while Excel holds the file, the
        ' open fails and sErrorMsg says the file is open. The stream is closed at once, so a True
        ' result leaves no lock behind. A missing file gets its own message, and any other open
        ' failure, such as denied access, is reported as an open file.
        gf_ValidateExcelFileIsOpen = True
        If File.Exists(sLocation) Then
            Try
                Dim pFileStream As New System.IO.FileStream(sLocation, FileMode.Open)
                pFileStream.Close()
            Catch ex As Exception
                sErrorMsg = "Error - Excel File is open. Please close it."
                gf_ValidateExcelFileIsOpen = False
            End Try
        Else
            sErrorMsg = "Error - Excel File does not exist in this directory, please make sure the directory or the excel file name is correct"
            gf_ValidateExcelFileIsOpen = False
        End If
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To get company code
    ''' </summary>
    ''' <param name="sGroupCode">Group Code</param>
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_GetCompanyCode(ByRef sGroupCode As String) As Boolean
        ' Copies the global gCompanyCode into the ByRef argument; the caller reads the code from
        ' there, since the Boolean result is not assigned and stays False.
        Try
            sGroupCode = gCompanyCode
        Catch ex As Exception

        End Try
    End Function

    '################################################################################
    '# to check if the folder is existing.
    Public Shared Function CheckFolderExists(ByVal sDBPath As String)
        ' An existing folder returns True untouched; a missing one is created and granted read
        ' access for the Everyone account through AddDirectorySecurity. If creation or the
        ' permission change raises, the result is False, and a folder created before the failure
        ' stays in place. The result is an untyped Object holding a Boolean.
        If Not Directory.Exists(sDBPath) Then
            Try
                Directory.CreateDirectory(sDBPath)
                AddDirectorySecurity(sDBPath, "Everyone", System.Security.AccessControl.FileSystemRights.Read, System.Security.AccessControl.AccessControlType.Allow)
                Return True
            Catch ex As Exception
                Dim sError As String
                sError = ex.ToString

                Return False
            End Try
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' The three-argument FileSystemAccessRule carries no inheritance flags, so the rule covers the
    ''' folder itself and not files or subfolders created in it later; despite the parameter name
    ''' FileName, a directory path is expected.
    ''' </summary>
    Private Shared Sub AddDirectorySecurity(ByVal FileName As String, ByVal Account As String, ByVal Rights As System.Security.AccessControl.FileSystemRights, ByVal ControlType As System.Security.AccessControl.AccessControlType)
        ' Create a new DirectoryInfo object.
        Dim dInfo As New DirectoryInfo(FileName)

        ' Get a DirectorySecurity object that represents the 
        ' current security settings.
        Dim dSecurity As DirectorySecurity = dInfo.GetAccessControl()

        ' Add the FileSystemAccessRule to the security settings. 
        dSecurity.AddAccessRule(New FileSystemAccessRule(Account, Rights, ControlType))

        ' Set the new access settings.
        dInfo.SetAccessControl(dSecurity)
    End Sub

    ' To validate that an export data file name has none of the following characters:
    ' Backslashes ( \ ) | Forward slashes ( / ) | Dots ( . ) | Colons ( : ) | Asterisks ( * ) | Question marks ( ? ) | Quotation marks ( " ) | Angle brackets ( < > ) | Pipe Characters ( | )

    Public Shared Function gf_ValidateExportFileName(ByRef sExportFileName As String) As Boolean

        ' Returns True when the trimmed name contains none of the ten characters checked below,
        ' and False at the first one found. Each Exit Function leaves with the function's own
        ' result variable, still False, so those exits give the same answer bSuccessful would. For
        ' example, Budget Q1 passes while Budget.Q1 fails on the dot; spaces are allowed, as Trim
        ' only shortens the text searched. A Nothing name raises on Trim, and the catch gives
        ' False.
        Dim bSuccessful As Boolean

        Try

            bSuccessful = True

            If sExportFileName.Trim.Contains("\") = True Then
                bSuccessful = False
                Exit Function
            End If

            If sExportFileName.Trim.Contains("/") = True Then
                bSuccessful = False
                Exit Function
            End If

            ' The dot is refused, so a name with an extension fails here, whereas
            ' gs_ReplaceFileNameNotAllowSpecialChar keeps dots.
            If sExportFileName.Trim.Contains(".") = True Then
                bSuccessful = False
                Exit Function
            End If

            If sExportFileName.Trim.Contains(":") = True Then
                bSuccessful = False
                Exit Function
            End If

            If sExportFileName.Trim.Contains("*") = True Then
                bSuccessful = False
                Exit Function
            End If

            If sExportFileName.Trim.Contains("?") = True Then
                bSuccessful = False
                Exit Function
            End If

            If sExportFileName.Trim.Contains("""") = True Then
                bSuccessful = False
                Exit Function
            End If

            If sExportFileName.Trim.Contains("<") = True Then
                bSuccessful = False
                Exit Function
            End If

            If sExportFileName.Trim.Contains(">") = True Then
                bSuccessful = False
                Exit Function
            End If

            If sExportFileName.Trim.Contains("|") = True Then
                bSuccessful = False
                Exit Function
            End If

        Catch ex As Exception

            bSuccessful = False

        End Try

        ' Reached only when no listed character was found or the catch ran.
        Return bSuccessful

    End Function

    ' To remove the characters that are not allowed in file names:
    ' Backslashes ( \ ) | Forward slashes ( / ) | Colons ( : ) | Asterisks ( * ) | Question marks ( ? ) | Quotation marks ( " ) | Angle brackets ( < > ) | Pipe Characters ( | )

    Public Shared Sub gs_ReplaceFileNameNotAllowSpecialChar(ByRef strFileName As String)

        ' Removes, rather than rejects, the nine characters Windows does not allow in file names,
        ' changing the ByRef argument in place, so a/b:c?.txt becomes abc.txt. Dots and spaces are
        ' kept, and a name made only of these characters ends up empty. There is no Try, so a
        ' Nothing argument raises on the first Replace.
        strFileName = strFileName.Replace("\", "")
        strFileName = strFileName.Replace("/", "")
        strFileName = strFileName.Replace(":", "")
        strFileName = strFileName.Replace("*", "")
        strFileName = strFileName.Replace("?", "")
        strFileName = strFileName.Replace("""", "")
        strFileName = strFileName.Replace("<", "")
        strFileName = strFileName.Replace(">", "")
        strFileName = strFileName.Replace("|", "")

    End Sub

    ' To remove the characters that are not allowed in export data sheet names:
    ' Asterisks ( * ) | Square brackets ( [ ] ) | Backslashes ( \ ) | Colons ( : ) | Question marks ( ? ) | Forward slashes ( / )
    Public Shared Sub gs_ReplaceExcelWorksSheetNameNotAllowSpecialChar(ByRef strFileName As String)

        ' Removes the seven characters Excel refuses in sheet names, changing the ByRef argument
        ' in place, so Q1/Q2 [draft] becomes Q1Q2 draft. Excel's 31-character limit on sheet names
        ' is not applied here.
        strFileName = strFileName.Replace("*", "")
        strFileName = strFileName.Replace("[", "")
        strFileName = strFileName.Replace("]", "")
        strFileName = strFileName.Replace("\", "")
        strFileName = strFileName.Replace(":", "")
        strFileName = strFileName.Replace("?", "")
        strFileName = strFileName.Replace("/", "")

    End Sub

    ''' <summary>
    ''' Whether a form of this name is open in the program.
    ''' </summary>
    Public Shared Function IsFormOpen(ByVal sFormName As String) As Boolean
        ' OpenForms matches on each form's Name property, not on its caption, and gives Nothing
        ' when no open form has that name.
        Return Application.OpenForms(sFormName) IsNot Nothing
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : Insert Record into audit trial table
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_AuditTrialInsert(ByRef sFormName As String,
                                            Optional ByRef sFormCriteria1 As String = "",
                                            Optional ByRef sFormCriteria2 As String = "",
                                            Optional ByRef sFormCriteria3 As String = "",
                                            Optional ByRef sTrxCode As String = "",
                                            Optional ByRef sTrxName As String = "",
                                            Optional ByRef sJournalNo As String = "",
                                            Optional ByRef sSubGroupName As String = "",
                                            Optional ByRef sEntityName As String = "",
                                            Optional sMainCategory As String = "",
                                            Optional ByRef sSubCategory As String = "",
                                            Optional ByRef sFinancialYear As String = "",
                                            Optional ByRef sFinancialPeriod As String = "",
                                            Optional ByRef sRemarks As String = "",
                                            Optional ByRef sFormAction As String = "",
                                            Optional ByRef blnIsSQLTrans As Boolean = False,
                                            Optional ByRef sFormCriteria4 As String = "") As Boolean
        ' Writes one audit trail row through Finproc_Sys_Audit_TrialInsert: group code and user
        ' name come from gCompanyCode and gLoginName, every other field from the arguments, with
        ' empty strings for any left out. Each text parameter has a fixed NVarChar size, from 50
        ' for year, period and action up to 500 for remarks. The result is True unless building or
        ' running the call raises, and the exception itself is not reported.
        Dim prmGroupCode, prmUserName, prmFormName, prmFormCriteria1, prmFormCriteria2, prmFormCriteria3, prmTrxCode, prmTrxName,
            prmJournalNo, prmSubGroup, prmEntityName, prmMainCategory, prmSubCategory, prmFinancialYear, prmFinancialPeriod,
            prmRemarks, prmFormAction, prmFormCriteria4 As SqlParameter
        Dim sSP As String
        Try
            gf_AuditTrialInsert = True

            sSP = "Finproc_Sys_Audit_TrialInsert"

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmUserName = New SqlParameter("@UserName", SqlDbType.NVarChar, 255)
            prmFormName = New SqlParameter("@FormName", SqlDbType.NVarChar, 255)
            prmFormCriteria1 = New SqlParameter("@FormCriteria1", SqlDbType.NVarChar, 255)
            prmFormCriteria2 = New SqlParameter("@FormCriteria2", SqlDbType.NVarChar, 255)
            prmFormCriteria3 = New SqlParameter("@FormCriteria3", SqlDbType.NVarChar, 255)
            prmTrxCode = New SqlParameter("@TrxCode", SqlDbType.NVarChar, 150)
            prmTrxName = New SqlParameter("@TrxName", SqlDbType.NVarChar, 150)
            prmJournalNo = New SqlParameter("@JournalNo", SqlDbType.NVarChar, 100)
            prmSubGroup = New SqlParameter("@SubGroupName", SqlDbType.NVarChar, 150)
            prmEntityName = New SqlParameter("@EntityName", SqlDbType.NVarChar, 150)
            prmMainCategory = New SqlParameter("@MainCategory", SqlDbType.NVarChar, 150)
            prmSubCategory = New SqlParameter("@SubCategory", SqlDbType.NVarChar, 150)
            prmFinancialYear = New SqlParameter("@FinancialYear", SqlDbType.NVarChar, 50)
            prmFinancialPeriod = New SqlParameter("@FinancialPeriod", SqlDbType.NVarChar, 50)
            prmRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar, 500)
            prmFormAction = New SqlParameter("@FormAction", SqlDbType.NVarChar, 50)
            prmFormCriteria4 = New SqlParameter("@FormCriteria4", SqlDbType.NVarChar, 255)

            ' The user recorded is gLoginName; gLoginId, which the password checks use, is not
            ' sent.
            prmGroupCode.Value = gCompanyCode
            prmUserName.Value = gLoginName
            prmFormName.Value = sFormName
            prmFormCriteria1.Value = sFormCriteria1
            prmFormCriteria2.Value = sFormCriteria2
            prmFormCriteria3.Value = sFormCriteria3
            prmTrxCode.Value = sTrxCode
            prmTrxName.Value = sTrxName
            prmJournalNo.Value = sJournalNo
            prmSubGroup.Value = sSubGroupName
            prmEntityName.Value = sEntityName
            prmMainCategory.Value = sMainCategory
            prmSubCategory.Value = sSubCategory
            prmFinancialYear.Value = sFinancialYear
            prmFinancialPeriod.Value = sFinancialPeriod
            prmRemarks.Value = sRemarks
            prmFormAction.Value = sFormAction
            prmFormCriteria4.Value = sFormCriteria4

            ' blnIsSQLTrans chooses between two gf_ExecuteStoredProcedure overloads: with True the
            ' call passes a leading True ahead of the command type, otherwise the plain overload
            ' runs; both send the same eighteen parameters in the same order.
            If blnIsSQLTrans = True Then
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, prmGroupCode, prmUserName,
                                          prmFormName, prmFormCriteria1, prmFormCriteria2, prmFormCriteria3,
                                          prmTrxCode, prmTrxName,
                                          prmJournalNo, prmSubGroup, prmEntityName,
                                          prmMainCategory, prmSubCategory,
                                          prmFinancialYear,
                                          prmFinancialPeriod, prmRemarks, prmFormAction, prmFormCriteria4)
            Else
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSP, prmGroupCode, prmUserName,
                                          prmFormName, prmFormCriteria1, prmFormCriteria2, prmFormCriteria3,
                                          prmTrxCode, prmTrxName,
                                          prmJournalNo, prmSubGroup, prmEntityName,
                                          prmMainCategory, prmSubCategory,
                                          prmFinancialYear,
                                          prmFinancialPeriod, prmRemarks, prmFormAction, prmFormCriteria4)
            End If
        Catch ex As Exception
            gf_AuditTrialInsert = False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : Insert Record into audit trial table
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' ************************************************************************************************
    Public Shared Function gf_AuditTrialOtherGroupFileInsert(ByRef sFormName As String, _
                           ByRef sFormCriteria1 As String, _
                           ByRef sFormCriteria2 As String, _
                           ByRef sFormCriteria3 As String, _
                           ByRef sTrxCode As String, _
                           ByRef sTrxName As String, _
                           ByRef sJournalNo As String, _
                           ByRef sSubGroupName As String, _
                           ByRef sEntityName As String, _
                           sMainCategory As String, _
                           ByRef sSubCategory As String, _
                           ByRef sFinancialYear As String, _
                           ByRef sFinancialPeriod As String, _
                           ByRef sRemarks As String, _
                           ByRef sFormAction As String, _
                           ByRef blnIsSQLTrans As Boolean, _
                           ByRef sGroupCode As String) As Boolean
        ' Same stored procedure as gf_AuditTrialInsert, but the row is filed under sGroupCode
        ' instead of gCompanyCode, FormCriteria4 is not sent and every argument is required.
        ' sGroupCode is a String placed in an Int parameter, so it must hold a whole number, or
        ' the call raises and the result is False.
        Dim prmGroupCode, prmUserName, prmFormName, prmFormCriteria1, prmFormCriteria2, prmFormCriteria3, prmTrxCode, prmTrxName, _
            prmJournalNo, prmSubGroup, prmEntityName, prmMainCategory, prmSubCategory, prmFinancialYear, prmFinancialPeriod, prmRemarks, prmFormAction As SqlParameter
        Dim sSP As String
        Try
            gf_AuditTrialOtherGroupFileInsert = True

            sSP = "Finproc_Sys_Audit_TrialInsert"

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmUserName = New SqlParameter("@UserName", SqlDbType.NVarChar, 255)
            prmFormName = New SqlParameter("@FormName", SqlDbType.NVarChar, 255)
            prmFormCriteria1 = New SqlParameter("@FormCriteria1", SqlDbType.NVarChar, 255)
            prmFormCriteria2 = New SqlParameter("@FormCriteria2", SqlDbType.NVarChar, 255)
            prmFormCriteria3 = New SqlParameter("@FormCriteria3", SqlDbType.NVarChar, 255)
            prmTrxCode = New SqlParameter("@TrxCode", SqlDbType.NVarChar, 150)
            prmTrxName = New SqlParameter("@TrxName", SqlDbType.NVarChar, 150)
            prmJournalNo = New SqlParameter("@JournalNo", SqlDbType.NVarChar, 100)
            prmSubGroup = New SqlParameter("@SubGroupName", SqlDbType.NVarChar, 150)
            prmEntityName = New SqlParameter("@EntityName", SqlDbType.NVarChar, 150)
            prmMainCategory = New SqlParameter("@MainCategory", SqlDbType.NVarChar, 150)
            prmSubCategory = New SqlParameter("@SubCategory", SqlDbType.NVarChar, 150)
            prmFinancialYear = New SqlParameter("@FinancialYear", SqlDbType.NVarChar, 50)
            prmFinancialPeriod = New SqlParameter("@FinancialPeriod", SqlDbType.NVarChar, 50)
            prmRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar, 500)
            prmFormAction = New SqlParameter("@FormAction", SqlDbType.NVarChar, 50)

            prmGroupCode.Value = sGroupCode
            prmUserName.Value = gLoginName
            prmFormName.Value = sFormName
            prmFormCriteria1.Value = sFormCriteria1
            prmFormCriteria2.Value = sFormCriteria2
            prmFormCriteria3.Value = sFormCriteria3
            prmTrxCode.Value = sTrxCode
            prmTrxName.Value = sTrxName
            prmJournalNo.Value = sJournalNo
            prmSubGroup.Value = sSubGroupName
            prmEntityName.Value = sEntityName
            prmMainCategory.Value = sMainCategory
            prmSubCategory.Value = sSubCategory
            prmFinancialYear.Value = sFinancialYear
            prmFinancialPeriod.Value = sFinancialPeriod
            prmRemarks.Value = sRemarks
            prmFormAction.Value = sFormAction

            ' Seventeen parameters are sent here, one fewer than in gf_AuditTrialInsert, through
            ' the same two-overload choice.
            If blnIsSQLTrans = True Then
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, prmGroupCode, prmUserName, _
                                          prmFormName, prmFormCriteria1, prmFormCriteria2, prmFormCriteria3, _
                                          prmTrxCode, prmTrxName, _
                                          prmJournalNo, prmSubGroup, prmEntityName, _
                                          prmMainCategory, prmSubCategory, _
                                          prmFinancialYear, _
                                          prmFinancialPeriod, prmRemarks, prmFormAction)
            Else
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSP, prmGroupCode, prmUserName, _
                                          prmFormName, prmFormCriteria1, prmFormCriteria2, prmFormCriteria3, _
                                          prmTrxCode, prmTrxName, _
                                          prmJournalNo, prmSubGroup, prmEntityName, _
                                          prmMainCategory, prmSubCategory, _
                                          prmFinancialYear, _
                                          prmFinancialPeriod, prmRemarks, prmFormAction)
            End If
        Catch ex As Exception
            gf_AuditTrialOtherGroupFileInsert = False
        End Try
    End Function

    ''' <summary>
    ''' Records an action on a group file itself through Finproc_Sys_AuditTrial_GroupFileInsert with
    ''' the group code and name, the current gLoginName, remarks and action; blnIsSQLTrans chooses
    ''' the overload as in gf_AuditTrialInsert, and any exception gives False.
    ''' </summary>
    Public Shared Function gf_AuditTrialGroupFileInsert(ByRef sGroupCode As String, _
                            ByRef sGroupName As String, _
                            ByRef sRemarks As String, _
                            ByRef sAction As String, _
                            ByRef blnIsSQLTrans As Boolean) As Boolean

        Dim prmGroupCode, prmGroupName, prmRemarks, prmAction, prmUserName As SqlParameter
        Dim sSP As String
        Try
            gf_AuditTrialGroupFileInsert = True

            sSP = "Finproc_Sys_AuditTrial_GroupFileInsert"

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmGroupName = New SqlParameter("@GroupName", SqlDbType.NVarChar, 255)
            prmUserName = New SqlParameter("@UserName", SqlDbType.NVarChar, 255)
            prmRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar, 500)
            prmAction = New SqlParameter("@Action", SqlDbType.NVarChar, 50)

            prmGroupCode.Value = sGroupCode
            prmGroupName.Value = sGroupName
            prmUserName.Value = gLoginName
            prmRemarks.Value = sRemarks
            prmAction.Value = sAction

            If blnIsSQLTrans = True Then
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, prmGroupCode, prmGroupName, prmUserName, prmRemarks, prmAction)
            Else
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSP, prmGroupCode, prmGroupName, prmUserName, prmRemarks, prmAction)
            End If
        Catch ex As Exception
            gf_AuditTrialGroupFileInsert = False
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : Retrieve the financial year period
    ''' </summary>
    ''' <returns>String</returns>
    ''' ************************************************************************************************
    Public Shared Sub gs_RetrieveFinancialYearNPeriod(ByRef sPeriodCode As String, _
                                                     ByRef sFiscalYear As String, _
                                                     ByRef sFiscalPeriod As String)
        ' Looks up the fiscal year and fiscal period for a period code and writes them into the
        ' two ByRef arguments; the group filter uses clsData.GroupId rather than gCompanyCode.
        ' When the code has no row or the query fails, both outputs keep the values the caller
        ' passed in, so presetting them lets a caller detect a miss.
        Try
            Dim pDataSet As New DataSet
            Dim sSQL As String

            sSQL = "SELECT FiscalYear, FiscalPeriod FROM M_Year A WITH (NOLOCK) " _
                & "INNER JOIN M_Period B WITH (NOLOCK) " _
                & "ON A.Fin_Year_Code = B.Fin_Year_Code " _
                & "WHERE A.GroupCode = '" & clsData.GroupId & "' " _
                & "AND Fin_Period_Code = '" & convertToSQL(sPeriodCode) & "'"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Assigning a DBNull field to a String raises, which the empty catch
                            ' absorbs; sFiscalYear may then already be set while sFiscalPeriod is
                            ' not.
                            sFiscalYear = .Rows(0).Item("FiscalYear")
                            sFiscalPeriod = .Rows(0).Item("FiscalPeriod")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Sub gf_RetrieveFiscalYearPeriod(ByRef sJournalDate As String, _
                                                     ByRef sYear As String, _
                                                     ByRef sPeriod As String)
        ' Finds the fiscal year and period whose StartDate to EndDate range, both bounds included,
        ' contains a date given as text, and writes them into sYear and sPeriod. SQL Server parses
        ' sJournalDate with CONVERT(DATETIME, ...) and no style, so the text is read under the
        ' session's language and date-format settings; an unreadable date raises, the empty catch
        ' absorbs it, and both outputs stay as passed. The company filter sits in the subquery,
        ' and the first matching row is used.
        Try
            Dim pDataSet As New DataSet
            Dim sSQL As String

            sSQL = "SELECT FiscalYear, FiscalPeriod FROM M_Period A WITH (NOLOCK) " _
                & "INNER JOIN M_Year B WITH (NOLOCK) " _
                & "ON A.Fin_Year_Code = B.Fin_Year_Code " _
                & "WHERE Fin_Period_Code IN (SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) " _
                &                           "WHERE GroupCode = '" & gCompanyCode & "' AND " _
                &                                 "CONVERT(DATETIME, '" & convertToSQL(sJournalDate) & "') >= StartDate AND " _
                &                                 "CONVERT(DATETIME, '" & convertToSQL(sJournalDate) & "') <= EndDate)"
            pDataSet = gf_ExecuteDataset(sSQL)
            With pDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sYear = .Rows(0).Item("FiscalYear")
                            sPeriod = .Rows(0).Item("FiscalPeriod")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Function gf_FreezePanel(ByRef FreezeCell As String, ByRef xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef xlApp As Microsoft.Office.Interop.Excel.Application, ByRef xlWorkBook As Microsoft.Office.Interop.Excel.Workbook) As Boolean
        ' Freezes panes at the given cell: the workbook and sheet are activated first because
        ' FreezePanes acts on the application's active window, and the selected cell sets where
        ' the split falls. Rows above and columns left of the cell stay fixed, so B2 fixes row 1
        ' and column A, and A2 fixes only row 1. Errors are swallowed, and the result stays False.
        Try
            xlWorkBook.Activate()
            xlWorkSheet.Activate()
            xlWorkSheet.Range(FreezeCell).Select()
            xlApp.ActiveWindow.FreezePanes = True
        Catch ex As Exception
        End Try

    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To encrypt Text
    ''' </summary>
    ''' <param name="strText">Text to be encrypted</param>
    ''' <param name="strEncrKey">Key</param>
    ''' <returns>String</returns>
    ''' ************************************************************************************************
    Public Shared Function Encrypt(ByVal strText As String, ByVal strEncrKey As String) As String
        ' Encrypts text with DES in the provider's default CBC mode with PKCS7 padding and returns
        ' Base64. The key is the UTF-8 bytes of the first eight characters of strEncrKey, and DES
        ' takes only an 8-byte key, so a shorter key, or one whose first eight characters need
        ' more than eight bytes, fails. Padding adds 1 to 8 bytes: 5 bytes of text become 8 bytes
        ' and 12 Base64 characters, while 8 bytes become 16 bytes and 24 characters.
        Dim byKey() As Byte = {}
        ' Fixed initialization vector shared with Decrypt; both must hold the same bytes, or text
        ' encrypted by one cannot be read by the other.
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(strEncrKey, 8))
            Dim des As New DESCryptoServiceProvider()
            Dim inputByteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(strText)
            Dim ms As New System.IO.MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            ' ms.ToArray is read after FlushFinalBlock, so the final padded block is included in
            ' the output.
            Encrypt = Convert.ToBase64String(ms.ToArray())
        Catch ex As Exception
            ' On failure the exception message is returned in place of ciphertext, so the result
            ' is a string either way and does not by itself signal the error.
            Encrypt = ex.Message
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' Usage : To decrypt Text
    ''' </summary>
    ''' <param name="strText">Text to be decrypted</param>
    ''' <param name="sDecrKey">Key</param>
    ''' <returns>String</returns>
    ''' ************************************************************************************************
    Public Shared Function Decrypt(ByVal strText As String, ByVal sDecrKey As String) As String
        ' Reverses Encrypt with the same key derivation and initialization vector: the text is
        ' Base64-decoded, run through a DES decryptor with FlushFinalBlock removing the padding,
        ' and the bytes are read as UTF-8. Text that is not valid Base64 fails at
        ' FromBase64String, and a wrong key can fail the padding check; either way the exception
        ' message comes back as if it were the plain text.
        Dim byKey() As Byte = {}
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        ' This array, sized from the text length, is replaced by FromBase64String below; because
        ' the sizing runs before the Try, a Nothing strText raises here and reaches the caller
        ' instead of coming back as a message.
        Dim inputByteArray(strText.Length) As Byte
        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(sDecrKey, 8))
            Dim des As New DESCryptoServiceProvider()
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New System.IO.MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            ' FlushFinalBlock decrypts the last block and strips the padding; without it the final
            ' bytes of plain text would be missing from the stream.
            cs.FlushFinalBlock()
            Dim encoding As System.Text.Encoding = System.Text.Encoding.UTF8
            Decrypt = encoding.GetString(ms.ToArray())
        Catch ex As Exception
            Decrypt = ex.Message
        End Try
    End Function
End Class
