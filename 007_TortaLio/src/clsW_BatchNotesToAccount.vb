' Supports a batch import of notes from Excel workbooks into accounts, with every database lookup
' scoped to clsData.GroupId. gf_UnlockWorkbook takes the password code and Excel password from the
' form's lookup and unprotects the opened workbook. It then saves a copy to the import location,
' restarts Excel and reopens that copy, handing the new objects back through its ByRef arguments.
' Any failure is written into the grid row's Status cell through gf_ExcelTemplateValidate.
' gf_ChkTemplate checks the worksheet names against the required sheets, and gf_RetrievePrevPeriod
' returns the period code that gf_RetrievePrevClosingRate needs for its rate query.
Imports System.Data.SqlClient
Imports DralaNorBusiness
Imports DralaNorBusiness.clsConnection
Imports DralaNorBusiness.clsData
Imports DralaNorBusiness.clsLookup
Imports DralaNorBusiness.clsDataExtractor
Imports DralaNorBusiness.clsExtended
Imports RalviRel.modErrorHandler
Imports DrateTix
Public Class clsW_BatchNotesToAccount
    ' @Module 	: clsW_BatchNotesToAccount
    ' @Leaves 	: Everything that has to do with the form needs 
    '			: to be called from here.
    '			: If there be any logic, these are to be placed here.
    '			: Each event has to call this class for the purpose
    '			: of server side validation and then return back
    '			: any value required back to the form.
    '***********************************************************************
    Public Function gf_checkProtectedPassword(ByVal chkProtected As System.Windows.Forms.CheckBox, ByRef bProtected As Boolean, _
                                             ByVal cboPassword As DrateTix.FMerge_LookUp, ByRef sPassword As String) As Boolean
        ' Returns True unless an exception occurs. bProtected mirrors the checkbox. When it is
        ' unchecked, sPassword is cleared. When it is checked, sPassword is read from
        ' M_Notes_DefaultPassword for the selected password code in the current group. A query
        ' returning no rows also clears sPassword, but one returning no tables leaves sPassword as
        ' the caller passed it.
        Dim dsPassword As DataSet
        Dim sSQL As String
        Dim sPassID As String
        Try
            gf_checkProtectedPassword = True
            sSQL = ""
            If chkProtected.Checked = True Then
                bProtected = True
                sPassID = cboPassword.Text("Notes_PasswordCode")
                ' The password code is trimmed and its single quotes are doubled before being
                ' placed in the SQL literal; GroupId is concatenated as it stands.
                sSQL = "SELECT * FROM M_Notes_DefaultPassword WITH (NOLOCK) WHERE Notes_PasswordCode = '" & Trim(sPassID).Replace("'", "''") & "' AND " & _
                       "      GroupCode = '" & clsData.GroupId & "'"

                dsPassword = clsConnection.gf_ExecuteDataset(sSQL)
                With dsPassword
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Only the first matching row is read, so duplicate codes within a
                                ' group have no effect.
                                sPassword = Trim(.Rows(0).Item("ExcelPassword"))
                            Else
                                sPassword = ""
                            End If
                        End With
                    End If
                End With
            Else
                bProtected = False
                sPassword = ""
            End If
        Catch ex As Exception
            ' The exception is not passed to the error handler here. bProtected may already have
            ' been set to True before the failure.
            gf_checkProtectedPassword = False
        End Try
    End Function
    ''' <summary>
    ''' Does nothing unless bProtected is True. A non-Nothing workbook is protected in preference to
    ''' the worksheet, so when both are passed the worksheet itself is not protected. Returns False,
    ''' after reporting through gclsError, if Protect throws.
    ''' </summary>
    Public Function gf_CheckWorksheetProtected(ByVal bProtected As Boolean, ByVal xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, _
                                             ByVal sPassword As String, ByVal xlWorkBook As Microsoft.Office.Interop.Excel.Workbook) As Boolean
        Try
            gf_CheckWorksheetProtected = True

            If bProtected = True Then
                If xlWorkBook Is Nothing Then
                    xlWorkSheet.Protect(sPassword)
                Else
                    xlWorkBook.Protect(sPassword)
                End If
            End If
        Catch ex As Exception
            gf_CheckWorksheetProtected = False
            Call gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
    Public Function gf_ExcelTemplateValidate(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                           ByRef intDgvRow As Integer, _
                                           ByRef intErrorType As Integer, _
                                           Optional ByRef sErrorMsg As String = "") As Boolean

        ' Marks the given grid row's Status cell and returns False for error types 3, 4 and 5,
        ' each with a fixed message, and for type 6 with the caller's sErrorMsg. For example,
        ' gf_UnlockWorkbook passes 6 with "Workbook is protected, please provide password". Any
        ' other type leaves the cell untouched and returns True.
        Dim dgvRow As DataGridViewRow
        Dim dgvCell As DataGridViewCell
        Try

            ' Set before the row lookup, so an exception (for example an out-of-range intDgvRow)
            ' is reported but the function still returns True.
            gf_ExcelTemplateValidate = True

            dgvRow = dgvDetail.Rows(intDgvRow)
            dgvCell = dgvRow.Cells("Status")

            If intErrorType = 3 Then
                dgvCell.Value = "Error - Worksheet name does not match with the selected template."
                dgvCell.Style.BackColor = Color.LightGoldenrodYellow
                gf_ExcelTemplateValidate = False
                Exit Function
            ElseIf intErrorType = 4 Then
                dgvCell.Value = "Error - The number of data worksheet not match with the number of working setup"
                dgvCell.Style.BackColor = Color.LightGoldenrodYellow
                gf_ExcelTemplateValidate = False
                Exit Function
            ElseIf intErrorType = 5 Then
                dgvCell.Value = "Error - File does not exist in this directory, please make sure the directory or the file name is correct"
                dgvCell.Style.BackColor = Color.LightGoldenrodYellow
                gf_ExcelTemplateValidate = False
                Exit Function
            ElseIf intErrorType = 6 Then
                dgvCell.Value = sErrorMsg
                dgvCell.Style.BackColor = Color.LightGoldenrodYellow
                gf_ExcelTemplateValidate = False
                Exit Function
            End If

            dgvCell = Nothing
            dgvRow = Nothing

            Exit Function
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
    Public Function gf_ChkTemplate(ByRef lDataSet As DataSet, ByRef lArray As ArrayList, ByRef chkAllTemplate As Boolean, ByRef strTempName As String) As Boolean
        ' intCount counts consecutive mismatches in the current scan and drops back to 0 on a
        ' match. Each later scan runs only while it is 0, and any nonzero value makes the result
        ' False. The sheets "TB", "Current", and "Previous" or "Opening" are required first.
        ' Trace: lArray {"TB","Current","Opening","Cash","Cash_W","Cash_S","Cash_R"} with
        ' strTempName "Cash" matches at every stage and returns True; dropping "Cash_R" leaves
        ' intCount at 6 after the last scan, giving False. An empty lArray runs no loop, so
        ' intCount stays 0 and the result is True.
        Dim intCount As Integer
        Dim i, y, z, g, h, j, k, l, m, n, o, p, q, r, s As Integer
        Try
            intCount = 0
            gf_ChkTemplate = True
            If intCount = 0 Then
                For i = 0 To lArray.Count - 1
                    If lArray(i) = "TB" Then
                        intCount = 0
                        Exit For
                    Else
                        intCount = intCount + 1
                    End If
                Next
            End If

            If intCount = 0 Then
                For y = 0 To lArray.Count - 1
                    If lArray(y) = "Current" Then
                        intCount = 0
                        Exit For
                    Else
                        intCount = intCount + 1
                    End If
                Next
            End If

            If intCount = 0 Then
                For z = 0 To lArray.Count - 1
                    If lArray(z) = "Previous" Or lArray(z) = "Opening" Then
                        intCount = 0
                        Exit For
                    Else
                        intCount = intCount + 1
                    End If
                Next
            End If

            ' With chkAllTemplate, every Notes_Main_Description in the first table needs its
            ' plain, _W, _S and _R sheets; otherwise only strTempName is checked with the same
            ' four suffixes.
            If chkAllTemplate = True Then

                If intCount = 0 Then
                    'if intcount =0 continue loop
                    'if > 0 , exit function
                    For g = 0 To lDataSet.Tables(0).Rows.Count - 1
                        For h = 0 To lArray.Count - 1
                            If lDataSet.Tables(0).Rows(g).Item("Notes_Main_Description") = lArray(h) Then
                                intCount = 0
                                Exit For
                            Else
                                intCount = intCount + 1
                            End If
                        Next

                        ' Exits on the first description with no matching sheet; a table with no
                        ' rows passes this stage.
                        If intCount > 0 Then
                            gf_ChkTemplate = False
                            Exit Function
                        End If

                    Next
                End If

                If intCount = 0 Then
                    For j = 0 To lDataSet.Tables(0).Rows.Count - 1
                        For k = 0 To lArray.Count - 1
                            If lDataSet.Tables(0).Rows(j).Item("Notes_Main_Description") & "_W" = lArray(k) Then
                                intCount = 0
                                Exit For
                            Else
                                intCount = intCount + 1
                            End If
                        Next
                        If intCount > 0 Then
                            gf_ChkTemplate = False
                            Exit Function
                        End If
                    Next
                End If

                If intCount = 0 Then
                    For l = 0 To lDataSet.Tables(0).Rows.Count - 1
                        For m = 0 To lArray.Count - 1
                            If lDataSet.Tables(0).Rows(l).Item("Notes_Main_Description") & "_S" = lArray(m) Then
                                intCount = 0
                                Exit For
                            Else
                                intCount = intCount + 1
                            End If
                        Next
                        If intCount > 0 Then
                            gf_ChkTemplate = False
                            Exit Function
                        End If
                    Next
                End If

                If intCount = 0 Then
                    For n = 0 To lDataSet.Tables(0).Rows.Count - 1
                        For o = 0 To lArray.Count - 1
                            If lDataSet.Tables(0).Rows(n).Item("Notes_Main_Description") & "_R" = lArray(o) Then
                                intCount = 0
                                Exit For
                            Else
                                intCount = intCount + 1
                            End If
                        Next
                        If intCount > 0 Then
                            gf_ChkTemplate = False
                            Exit Function
                        End If
                    Next
                End If

            Else

                If intCount = 0 Then
                    For p = 0 To lArray.Count - 1
                        If lArray(p) = strTempName Then
                            intCount = 0
                            Exit For
                        Else
                            intCount = intCount + 1
                        End If
                    Next
                End If

                If intCount = 0 Then
                    For q = 0 To lArray.Count - 1
                        If lArray(q) = strTempName & "_W" Then
                            intCount = 0
                            Exit For
                        Else
                            intCount = intCount + 1
                        End If
                    Next
                End If

                If intCount = 0 Then
                    For r = 0 To lArray.Count - 1
                        If lArray(r) = strTempName & "_S" Then
                            intCount = 0
                            Exit For
                        Else
                            intCount = intCount + 1
                        End If
                    Next
                End If

                If intCount = 0 Then
                    For s = 0 To lArray.Count - 1
                        If lArray(s) = strTempName & "_R" Then
                            intCount = 0
                            Exit For
                        Else
                            intCount = intCount + 1
                        End If
                    Next
                End If

            End If


            If intCount > 0 Then
                gf_ChkTemplate = False
            Else
                gf_ChkTemplate = True
            End If
            Return gf_ChkTemplate
        Catch ex As Exception
            ' Jumps to the label at the end of the function, so the function returns whatever it
            ' last assigned: True from the start unless a scan had already set False.
            GoTo 1
        End Try
1:
    End Function
    Public Function gf_UnlockWorkbook(ByRef xlWorkBook As Microsoft.Office.Interop.Excel.Workbook, _
                                      ByRef xlApp As Microsoft.Office.Interop.Excel.Application, _
                                      ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef intDgvRow As Integer, ByRef cboPassword As DrateTix.FMerge_LookUp, _
                                      ByRef bWorkBookLock As Boolean, ByRef chkProtected As System.Windows.Forms.CheckBox, _
                                      ByRef strImportLocation As String, ByRef sFileName As String, ByRef sPassword As String) As Boolean
        ' Reports an error and returns False when the checkbox is unchecked or the password code
        ' is blank. Otherwise it reads ExcelPassword from the lookup rather than the database.
        ' After unprotecting, it saves the workbook, ends the Excel session through
        ' gf_KillExcelProcess, then opens a new Excel instance and reopens the file. The caller
        ' receives the new xlApp and xlWorkBook through ByRef. An exception outside the inner Try
        ' returns the Boolean default, False, with nothing reported.
        Dim sErrorMsg As String
        Dim dlgImportSave As New SaveFileDialog
        Dim sFilePath As String
        Try
            If chkProtected.Checked = True Then
                If Trim(cboPassword.Text("Notes_PasswordCode")) = "" Then
                    sErrorMsg = "Workbook is protected, please provide password"
                    Call gf_ExcelTemplateValidate(dgvDetail, intDgvRow, 6, sErrorMsg)
                    gf_UnlockWorkbook = False
                    Call gf_KillExcelProcess(xlApp, xlWorkBook)
                    Exit Function
                Else

                    ' The inner Try covers unprotect, save and reopen together, so a failure in
                    ' any of them is reported to the user as an incorrect password.
                    sPassword = Trim(cboPassword.Text("ExcelPassword"))
                End If

                Try
                    xlWorkBook.Unprotect(sPassword)
                    bWorkBookLock = True
                    gf_UnlockWorkbook = True
                    dlgImportSave.CheckFileExists = True
                    ' Suppresses Excel prompts so SaveAs can overwrite an existing file at the
                    ' import location without a dialog.
                    xlApp.DisplayAlerts = False

                    sFilePath = xlWorkBook.Path

                    ' A path containing "http" is saved in place; any other is saved as
                    ' strImportLocation\sFileName. Both branches reopen from
                    ' strImportLocation\sFileName.
                    If Not sFilePath.Contains("http") Then
                        xlWorkBook.SaveAs(strImportLocation & "\" & sFileName)
                    Else
                        xlWorkBook.Save()
                    End If


                    xlApp.DisplayAlerts = False

                    Call gf_KillExcelProcess(xlApp, xlWorkBook)

                    xlApp = New Microsoft.Office.Interop.Excel.Application
                    ' Makes the fresh Excel instance ignore DDE requests, so files opened by other
                    ' applications are not routed into it.
                    xlApp.IgnoreRemoteRequests = True
                    xlWorkBook = xlApp.Workbooks.Open(strImportLocation & "\" & sFileName)
                Catch ex As Exception
                    sErrorMsg = "The password provided is not correct, please select the correct pasword"
                    Call gf_ExcelTemplateValidate(dgvDetail, intDgvRow, 6, sErrorMsg)
                    gf_UnlockWorkbook = False
                    xlApp.DisplayAlerts = False
                    Call gf_KillExcelProcess(xlApp, xlWorkBook)
                    Exit Function
                End Try
            Else
                sErrorMsg = "Workbook is protected, please provide password"
                Call gf_ExcelTemplateValidate(dgvDetail, intDgvRow, 6, sErrorMsg)
                gf_UnlockWorkbook = False
                xlApp.DisplayAlerts = False
                Call gf_KillExcelProcess(xlApp, xlWorkBook)
                Exit Function
            End If
        Catch
        End Try
    End Function
    Public Function gf_RetrievePrevClosingRate(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef sEntity As String, ByRef iPrevPeriod As Integer)
        ' No return type is declared, so the Decimal rate is returned as Object. The entity lookup
        ' is configured with the current group's entities before ReturnID is called with sEntity
        ' and "Fin_Entity_Main_Code". The closing rate comes from the currency detail for the
        ' entity's currency in period iPrevPeriod. Only the first row is used. No Try block is
        ' present, so query and conversion errors propagate to the caller.
        Dim stlookup As New DrateTix.FMerge_LookUp
        Dim nmCurrencyRate As Decimal
        Dim dsRate As DataSet
        Dim sSql As String
        Dim stCurrencyCode As DrateTix.FMerge_TextBox
        Dim stCurrencyName As DrateTix.FMerge_TextBox
        Dim nmClosingRate As New DrateTix.FMerge_NumberBox
        Dim nmAvgRate As New DrateTix.FMerge_NumberBox
        Dim stCurrencyCodePrev As New DrateTix.FMerge_TextBox
        Dim stCurrencyNamePrev As New DrateTix.FMerge_TextBox

        With stlookup
            .ConnectionString = strConnection
            .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, " & _
                     "IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                     "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
            .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, " & _
                           "SubGroup_Code"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            .ReturnValue = "Description"
        End With

        stlookup.ReturnID(sEntity, "Fin_Entity_Main_Code")

        ' sEntity has its quotes doubled. The integer iPrevPeriod is converted to text inside a
        ' quoted literal; for example, 202 becomes '202'.
        sSql = "SELECT M_Currency.CurrencyCode, " & _
                 "M_Currency.Description, " & _
                 "Average_Rate, " & _
                 "Closing_Rate " & _
                 "FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Currency WITH (NOLOCK) ON      M_Entity_Main.Fin_CurrencyCode = M_Currency.Fin_CurrencyCode      INNER JOIN M_CurrencyDetail WITH (NOLOCK) ON      M_Currency.Fin_CurrencyCode = M_CurrencyDetail.Fin_CurrencyCode WHERE M_Entity_Main.Group_Code='" & clsData.GroupId & "' AND       M_Currency.GroupCode='" & clsData.GroupId & "' AND       Fin_Entity_Main_Code='" & Replace(sEntity, "'", "''") & "' AND       Fin_Period_Code = '" & iPrevPeriod & "'"

        dsRate = gf_ExecuteDataset(sSql)

        With dsRate

            If .Tables.Count > 0 Then
                If .Tables(0).Rows.Count > 0 Then
                    nmCurrencyRate = .Tables(0).Rows(0).Item("Closing_Rate")
                Else
                    ' When no rate exists for that period, the rate comes from gf_RetrieveCurrency
                    ' instead. It is given the entity lookup and scratch controls, and its
                    ' closing-rate box text is converted implicitly to Decimal.
                    Call gf_RetrieveCurrency(stlookup, nmClosingRate, stCurrencyCodePrev, stCurrencyNamePrev)
                    nmCurrencyRate = nmClosingRate.Text
                End If

            Else
                Call gf_RetrieveCurrency(stlookup, nmClosingRate, stCurrencyCodePrev, stCurrencyNamePrev)
                nmCurrencyRate = nmClosingRate.Text
            End If

        End With

        Return nmCurrencyRate

    End Function
    Public Function gf_RetrievePrevPeriod(ByRef cboPeriod As DrateTix.FMerge_LookUp)
        ' Asks the stored procedure Movement_prevFiscalPeriod for the period before the one
        ' selected in cboPeriod, within the current group. The procedure's output parameter is
        ' returned as an Integer boxed in Object, since no return type is declared.
        Dim iPrevPeriod As Integer
        Dim dsPrevPeriod As New DataSet
        Dim pmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim pmPeriodCode As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
        Dim pmFiscalPeriodRtn As New SqlParameter("@FiscalPeriodRtn", SqlDbType.Int)

        pmFiscalPeriodRtn.Direction = ParameterDirection.Output
        pmFiscalPeriodRtn.Value = ""
        ' Overrides the previous assignment, so the output parameter is sent with an initial value
        ' of 0.
        pmFiscalPeriodRtn.Value = 0

        pmGroupCode.Value = clsData.GroupId
        pmPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")

        gf_ExecuteStoredProcedure(CommandType.StoredProcedure, "Movement_prevFiscalPeriod", pmGroupCode, pmPeriodCode, pmFiscalPeriodRtn)

        ' The output value is read only after gf_ExecuteStoredProcedure returns, and it is
        ' converted implicitly to Integer.
        iPrevPeriod = IsDBNumberNothing(pmFiscalPeriodRtn.Value)

        Return iPrevPeriod
    End Function
End Class
