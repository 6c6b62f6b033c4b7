' Validates the inputs of a trial balance import and runs the exchange-difference (EX2) forex step
' against the database. Form validation marks each bad control through an ErrorProvider and shows
' message boxes for missing account setups. It collects every failure before returning False, so
' the user sees all problems at once. The Excel check on a chart-of-accounts dataset works
' differently: it stops at the first bad heading or cell. The database helpers share the global
' group code gCompanyCode, and the forex call also uses gLoginId. They either build literal SQL
' with doubled quotes or pass typed parameters to stored procedures.
Imports System.Data.SqlClient
Imports DrateTix
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Imports FMergeSecurity

Imports Microsoft


Partial Public Class clsWProcessTB


#Region "Display Function"

    '=====================================
    ' Description: Overloads Function
    '              Validate the Insert and Update Function field checking
    ' Parameter(s): Control List
    ' Returns:
    '=====================================
    Public Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByVal cboPeriod As FMerge_LookUp,
    ByRef cboEntity As FMerge_LookUp, ByRef txtLocation As FMerge_TextBox, ByRef blnTBRawData As Boolean, ByVal txtCurRate As FMerge_NumberBox) As Boolean

        ' Any exception in the checks below, such as a rate box whose text cannot be converted for
        ' the numeric comparison, lands in the Catch and yields False.
        Try
            ErrorProvider.Clear()

            ' Starts as True; each failed check sets False without leaving, so every later check
            ' still runs and marks its control.
            gf_Validate = True

            ' The location overload clears the error provider, so it runs before any mark is set.
            If Not gf_Validate(ErrorProvider, txtLocation, blnTBRawData) Then
                gf_Validate = False
            End If

            ' These five setup checks report through message boxes rather than control marks, and
            ' each one is independent of the others.
            If clsExtended.gf_DetermineIsProfitAndLossExists = False Then
                gclsError.gf_ErrorHandler("ProfitAndLossBlank", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, False)
                gf_Validate = False
            End If

            If clsExtended.gf_DetermineRetainEarningExists = False Then
                gclsError.gf_ErrorHandler("RetainedEarningBlank", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, False)
                gf_Validate = False
            End If

            If clsExtended.gf_DetermineMiscAccExists = False Then
                gclsError.gf_ErrorHandler("MiscAccCodeBlank", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, False)
                gf_Validate = False
            End If

            If clsExtended.gf_DetermineExDifferenceExists = False Then
                gclsError.gf_ErrorHandler("ExDifferenceCodeBlank", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, False)
                gf_Validate = False
            End If

            If clsExtended.gf_DetermineOpeningMiscAccExists = False Then
                gclsError.gf_ErrorHandler("MiscAccCodeOpenBlank", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, False)
                gf_Validate = False
            End If

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("PeriodBlank"))
                gf_Validate = False
            End If

            If cboEntity.Text = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("SubGroupEntityBlank"))
                gf_Validate = False
            End If

            ' A zero in this lookup field is treated as the entity not being found, even when the
            ' box shows text.
            If cboEntity.Text("Fin_Entity_Main_Code") = 0 Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("EnityNotFound"))
                gf_Validate = False
            End If

            ' The text is compared as a number, so a rate of 0 or a negative rate fails. Empty or
            ' non-numeric text raises a conversion error that the Catch turns into False.
            If txtCurRate.Text <= 0 Then
                ErrorProvider.SetError(txtCurRate, clsError.resourcesError.GetString("InvalidForex"))
                gf_Validate = False
            End If

            ' Leaves with whatever result the checks accumulated.
            Exit Function

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    '=====================================
    ' Description: Overloads Function
    '              Validate the Insert and Update Function field checking
    ' Parameter(s): Control List
    ' Returns:
    '=====================================
    Public Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtLocation As FMerge_TextBox, ByRef blnTBRawData As Boolean) As Boolean
        ' Checks only the location box. The combined overload calls it first because of the Clear
        ' below.
        Try
            Dim sMsg As String
            ErrorProvider.Clear()

            gf_Validate = True

            If txtLocation.Text = "" Then
                sMsg = ""

                ' The same empty box gets a different message depending on the raw-data flag:
                ' False reports an invalid file, and True reports a blank location.
                If blnTBRawData = False Then
                    sMsg = clsError.resourcesError.GetString("InvalidFile")
                Else
                    sMsg = clsError.resourcesError.GetString("LocationBlank")
                End If

                ErrorProvider.SetError(txtLocation, sMsg)
                gf_Validate = False
            End If

            Exit Function

        Catch ex As Exception
            ' Failure here returns False without calling the error handler.
            gf_Validate = False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Checks an imported chart-of-accounts sheet in the first table of the dataset. The first four
    ''' column captions must read code, description, debit and credit in any letter case. Every row
    ''' then needs a code of 1–20 characters and a description of 1–100 characters. Debit and credit
    ''' may be blank; otherwise each must be numeric, below 10000000000000 and have at most two
    ''' decimals. Only the first problem found is reported, and the function then returns False.
    ''' </summary>
    Public Shared Function pf_ImportCOAExcelValidation(ByRef lExcelDataset As DataSet) As Boolean

        Try
            pf_ImportCOAExcelValidation = True
            Dim lDataTable As DataTable

            ' A dataset with no tables, or a table with fewer than four columns, throws here or at
            ' the caption checks. The outer Catch then reports InvalidIncorrectFile.
            lDataTable = lExcelDataset.Tables(0)

            If lDataTable.Rows.Count = 0 Then
                gclsError.gf_ErrorHandler("NoData", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, False)
                pf_ImportCOAExcelValidation = False
                Exit Function
            End If

            ' Messages built from resource keys such as InvalidFile pass False as the last
            ' argument. The row messages below pass literal text with True.
            If lDataTable.Columns(0).Caption.ToLower <> "code" Then
                gclsError.gf_ErrorHandler("InvalidFile", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, False)
                pf_ImportCOAExcelValidation = False
                Exit Function
            End If

            If lDataTable.Columns(1).Caption.ToLower <> "description" Then
                gclsError.gf_ErrorHandler("InvalidFile", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, False)
                pf_ImportCOAExcelValidation = False
                Exit Function
            End If

            If lDataTable.Columns(2).Caption.ToLower <> "debit" Then
                gclsError.gf_ErrorHandler("InvalidFile", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, False)
                pf_ImportCOAExcelValidation = False
                Exit Function
            End If

            If lDataTable.Columns(3).Caption.ToLower <> "credit" Then
                gclsError.gf_ErrorHandler("InvalidFile", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, False)
                pf_ImportCOAExcelValidation = False
                Exit Function
            End If

            ' Row numbers are reported as i + 2 because row index 0 sits under the heading row in
            ' the sheet. For example, i = 0 is reported as row 2.
            For i As Integer = 0 To lDataTable.Rows.Count - 1

                If clsExtended.IsDBStrNull(lDataTable.Rows(i)(0)).Length <= 0 Then
                    gclsError.gf_ErrorHandler("Not allow to blank," & vbNewLine & "at row " & (i + 2).ToString & " in Code", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                    pf_ImportCOAExcelValidation = False
                    Exit Function
                End If

                If clsExtended.IsDBStrNull(lDataTable.Rows(i)(1)).Length <= 0 Then
                    gclsError.gf_ErrorHandler("Not allow to blank," & vbNewLine & "at row " & (i + 2).ToString & " in Description", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                    pf_ImportCOAExcelValidation = False
                    Exit Function
                End If

                If clsExtended.IsDBStrNull(lDataTable.Rows(i)(0)).Length > 20 Then
                    gclsError.gf_ErrorHandler("Code is over 20 characters, at Row " & (i + 2).ToString & vbNewLine & "please truncate the number of character before import", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                    pf_ImportCOAExcelValidation = False
                    Exit Function
                End If

                If clsExtended.IsDBStrNull(lDataTable.Rows(i)(1)).Length > 100 Then
                    gclsError.gf_ErrorHandler("Description is over 100 characters, at Row " & (i + 2).ToString & vbNewLine & "please truncate the number of character before import", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                    pf_ImportCOAExcelValidation = False
                    Exit Function
                End If

                ' CDbl failing on text such as "abc" is caught by the inner Try and reported as a
                ' non-number. The bound 10000000000000 lets 9999999999999.99 pass and rejects
                ' 10000000000000.
                If clsExtended.IsDBStrNull(lDataTable.Rows(i)(2)) <> "" Then
                    Try
                        If CDbl(clsExtended.IsDBStrNull(lDataTable.Rows(i)(2))) >= 10000000000000 Then
                            gclsError.gf_ErrorHandler("Invalid Value,Please enter value less than 13 digits, " & vbNewLine & "at row " & (i + 2).ToString & " in Debit", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                            pf_ImportCOAExcelValidation = False
                            Exit Function
                        End If
                    Catch ex As Exception
                        gclsError.gf_ErrorHandler("Invalid value in debit," & vbNewLine & "at row " & (i + 2).ToString & " , is allow number only", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                        pf_ImportCOAExcelValidation = False
                        Exit Function
                    End Try
                End If

                If clsExtended.IsDBStrNull(lDataTable.Rows(i)(3)) <> "" Then
                    Try
                        If CDbl(clsExtended.IsDBStrNull(lDataTable.Rows(i)(3))) >= 10000000000000 Then
                            gclsError.gf_ErrorHandler("Invalid Value,Please enter value less than 13 digits, " & vbNewLine & "at row " & (i + 2).ToString & " in Credit", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                            pf_ImportCOAExcelValidation = False
                            Exit Function
                        End If
                    Catch ex As Exception
                        gclsError.gf_ErrorHandler("Invalid value in credit," & vbNewLine & "at row " & (i + 2).ToString & " , is allow number only", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                        pf_ImportCOAExcelValidation = False
                        Exit Function
                    End Try
                End If


                ' The decimal rule splits the trimmed text on the period. For example, "12.345"
                ' gives a fraction "345" of length 3 and is rejected, while "12.5" passes. Text
                ' without a period is not limited.
                If clsExtended.IsDBStrNull(lDataTable.Rows(i)(2)).Length > 0 Then

                    If Not IsNumeric(lDataTable.Rows(i)(2)) Then
                        gclsError.gf_ErrorHandler("Invalid value in debit," & vbNewLine & "at row " & (i + 2).ToString & " , is allow number only", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                        pf_ImportCOAExcelValidation = False
                        Exit Function
                    Else
                        Dim lvString() As String = Trim(clsExtended.IsDBStrNull(lDataTable.Rows(i)(2))).Split(".")
                        If lvString.Length > 1 Then
                            If lvString(1).Length > 2 Then
                                gclsError.gf_ErrorHandler("Invalid value in debit," & vbNewLine & "at row " & (i + 2).ToString & " , You are only allowed to enter amount with maximum 2 decimal places", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If
                        End If
                    End If

                End If

                If clsExtended.IsDBStrNull(lDataTable.Rows(i)(3)).Length > 0 Then

                    If Not IsNumeric(lDataTable.Rows(i)(3)) Then
                        gclsError.gf_ErrorHandler("Invalid value in credit," & vbNewLine & "at row " & (i + 2).ToString & " , is allow number only", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                        pf_ImportCOAExcelValidation = False
                        Exit Function
                    Else

                        Dim lvString() As String = Trim(clsExtended.IsDBStrNull(lDataTable.Rows(i)(3))).Split(".")

                        If lvString.Length > 1 Then
                            If lvString(1).Length > 2 Then
                                gclsError.gf_ErrorHandler("Invalid value in credit," & vbNewLine & "at row " & (i + 2).ToString & " , You are only allowed to enter amount with maximum 2 decimal places", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If
                        End If

                    End If

                End If

            Next

            ' Reaching this point leaves the True set at the start as the result.
            lDataTable = Nothing

        Catch ex As Exception
            gclsError.gf_ErrorHandler("InvalidIncorrectFile", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, False)
            pf_ImportCOAExcelValidation = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Runs the Movement_TB_Import_UnclassifiedUnallocated procedure for one entity and period
    ''' under the current group. It returns True unless the call throws, in which case the error is
    ''' reported and False is returned.
    ''' </summary>
    Public Function gf_InsertUnclasifiedUnallocatedTrialBalance(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean
        Dim sSPName As String
        Dim lEntityCodeSparam As SqlParameter

        Dim lPeriodSparam As SqlParameter
        Dim lGroupCodeSparam As SqlParameter
        Dim lSubGroupCodeSparam As SqlParameter

        Try
            gf_InsertUnclasifiedUnallocatedTrialBalance = True
            sSPName = "Movement_TB_Import_UnclassifiedUnallocated"
            lGroupCodeSparam = New SqlParameter("@GroupCode", SqlDbType.Int)
            lSubGroupCodeSparam = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            lEntityCodeSparam = New SqlParameter("@EntityCode", SqlDbType.Int)
            lPeriodSparam = New SqlParameter("@FinPeriodCode", SqlDbType.Int)

            ' Lets the form process pending window messages before the blocking database call.
            Application.DoEvents()

            lGroupCodeSparam.Value = gCompanyCode
            ' The subgroup is always sent as 0 from here.
            lSubGroupCodeSparam.Value = 0
            ' The string codes go into Int parameters, so they are converted when the command
            ' runs, and non-numeric codes fail there.
            lEntityCodeSparam.Value = sEntityCode
            lPeriodSparam.Value = sPeriodCode


            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, lGroupCodeSparam, lSubGroupCodeSparam, lEntityCodeSparam, lPeriodSparam)

            Exit Function

        Catch ex As Exception
            gf_InsertUnclasifiedUnallocatedTrialBalance = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Looks up the journal code of an EX2 journal for the current group and the entity on the
    ''' given calendar day. It returns "0" when none exists or the query fails.
    ''' </summary>
    Public Function gf_RetrieveEX2JournalNo(ByRef sEntityCode As String, ByRef dtSysJrDate As Date) As String
        Dim lDataset As DataSet
        Dim sSqlStmt As String
        Try

            ' "0" is the result whenever no row is found.
            gf_RetrieveEX2JournalNo = "0"

            lDataset = New DataSet

            ' Style 106 converts both sides to "dd mon yyyy" text and back, which drops the time
            ' of day. A journal stamped 14:30 therefore matches a date of midnight that day. The
            ' date is formatted with the invariant culture so the month abbreviation is English,
            ' as style 106 expects.
            sSqlStmt = "SELECT Fin_JournalCode " & _
                        "FROM Trx_Journal_Main WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                        "JournalType = 'EX2' AND " & _
                        "      EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                        "      CONVERT(DATETIME, CONVERT(CHAR(50), JournalDate, 106)) = " & _
                        "      CONVERT(DATETIME, CONVERT(CHAR(50), '" & dtSysJrDate.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "', 106))"

            ' The dataset created above is replaced by the one returned here.
            lDataset = clsConnection.gf_ExecuteDataset(sSqlStmt)

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' With several matching journals, the first returned row wins. The
                            ' query has no ORDER BY, so which row that is depends on the server.
                            gf_RetrieveEX2JournalNo = .Rows(0)("Fin_JournalCode")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveEX2JournalNo = "0"
        End Try
    End Function

    ''' <summary>
    ''' Runs the Movement_ExchangedForex_TB_CashFlow_PL procedure with the average rate, the journal
    ''' to reverse, the import type and the journal date. It then reads the exchange difference the
    ''' procedure returns. Only for import type "TB" is that amount added to the exchange-difference
    ''' box. The procedure also returns a new journal number, which is not read here.
    ''' </summary>
    Public Function gf_CalculateEX2Forex(ByRef sEntityCode As String, ByRef sPeriodCode As String, ByVal txtCurRate As FMerge_NumberBox _
    , ByVal sImportType As String, ByVal sFinJournalCode As String, ByVal txtExcDiff As FMerge_NumberBox, ByRef dtSysJrDate As Date) As Boolean
        Dim sSPName As String

        Dim lForexAverageRateSparam As SqlParameter
        Dim lUserCodeSparam As SqlParameter
        Dim lEntityCodeSparam As SqlParameter
        Dim lPeriodSparam As SqlParameter
        Dim lGroupCodeSparam As SqlParameter
        Dim lFinJournalCodeSparam As SqlParameter
        Dim lImportTypeSparam As SqlParameter
        Dim lDateSparam As SqlParameter
        Dim lNewFinJournalSparam As SqlParameter
        Dim lEXDiffSparam As SqlParameter

        Try
            sSPName = "Movement_ExchangedForex_TB_CashFlow_PL"

            lGroupCodeSparam = New SqlParameter("@FinGroup", SqlDbType.Int)
            lEntityCodeSparam = New SqlParameter("@FinEntity", SqlDbType.Int)
            lPeriodSparam = New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            lUserCodeSparam = New SqlParameter("@User_Id", SqlDbType.Int)
            lForexAverageRateSparam = New SqlParameter("@ForexAverageRate", SqlDbType.Float)
            lFinJournalCodeSparam = New SqlParameter("@ReverseJournal", SqlDbType.VarChar, 50)
            lImportTypeSparam = New SqlParameter("@Forex_Type", SqlDbType.VarChar, 20)
            lDateSparam = New SqlParameter("@Trx_Date", SqlDbType.DateTime)
            lNewFinJournalSparam = New SqlParameter("@JournalNo", SqlDbType.VarChar, 50)
            lEXDiffSparam = New SqlParameter("@ForeinExchange", SqlDbType.Float)


            lGroupCodeSparam.Value = gCompanyCode
            lEntityCodeSparam.Value = sEntityCode
            lPeriodSparam.Value = sPeriodCode
            lUserCodeSparam.Value = gLoginId
            ' The rate goes in as the box text and is converted to Float when the command runs.
            lForexAverageRateSparam.Value = txtCurRate.Text
            lFinJournalCodeSparam.Value = sFinJournalCode
            lImportTypeSparam.Value = sImportType
            lDateSparam.Value = dtSysJrDate
            ' Output parameters carry no input value; the procedure fills them.
            lNewFinJournalSparam.Direction = ParameterDirection.Output
            lEXDiffSparam.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, lGroupCodeSparam, lEntityCodeSparam, lPeriodSparam _
            , lUserCodeSparam, lForexAverageRateSparam _
            , lFinJournalCodeSparam, lImportTypeSparam, lDateSparam, lNewFinJournalSparam, lEXDiffSparam)

            ' Adds to the existing box value instead of replacing it, so repeated "TB" runs
            ' accumulate. For example, 150.25 in the box plus an output of 49.75 gives 200.
            If sImportType = "TB" Then
                txtExcDiff.Text = clsExtended.IsDBNumberNull(txtExcDiff.Text) + clsExtended.IsDBNumberNull(lEXDiffSparam.Value)
            End If
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the WeightedPLCompute flag of one entity in the current group. A missing row, a null
    ''' flag or any error all give False.
    ''' </summary>
    Public Function gf_RetrieveWeightedPLSetting(ByRef sEntityCode As String) As Boolean

        Dim lDataset As DataSet
        Dim sSqlStmt As String
        Dim lblnWeightedPLCompute As Boolean = False

        Try

            gf_RetrieveWeightedPLSetting = False

            ' ISNULL turns a null flag into 0, so an unset entity reads as False.
            sSqlStmt = "SELECT ISNULL(WeightedPLCompute,0) AS WeightedPLCompute FROM M_Entity_Main WITH (NOLOCK)" &
                       " WHERE Group_Code = '" & Replace(gCompanyCode, "'", "''") & "' AND " &
                       "      Fin_Entity_Main_Code = '" & Replace(sEntityCode, "'", "''") & "'"

            lDataset = clsConnection.gf_ExecuteDataset(sSqlStmt)

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' The stored value is converted to Boolean, so any nonzero value gives
                            ' True.
                            lblnWeightedPLCompute = .Rows(0)("WeightedPLCompute")

                        End If
                    End With
                End If
            End With

            gf_RetrieveWeightedPLSetting = lblnWeightedPLCompute


        Catch ex As Exception
            ' Errors are swallowed here without a message, and the function returns False.
            gf_RetrieveWeightedPLSetting = False
        End Try

    End Function


End Class
