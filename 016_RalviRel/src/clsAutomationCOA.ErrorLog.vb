' Records validation errors found in an imported chart-of-accounts workbook and writes them back
' into that workbook as a linked error sheet. ps_ImportCOAExcelValidation appends one row per
' error to a caller-owned DataTable, filling ColumnIndex, RowCode and a message chosen by error
' type. gf_ExportErrorWorkSheet then opens the workbook at a path and adds a sheet that lists each
' row with a hyperlink to the offending cell in the original worksheet. The table must have
' ColumnIndex, RowCode and ErrorMsg columns. Every validation call has to finish before the
' export, which reads the rows as they stand.
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports Microsoft.Office.Interop
Imports Microsoft.Office

Partial Public Class clsAutomationCOA
    Inherits FMergeBusiness.clsData

#Region "COA Validation, Automation Temp Table and Export to Excel"

    ''' <summary>
    ''' Returns True only when the row has been written. The Catch is empty, so any failure returns
    ''' the default False without a message, and a row already added stays in the table with
    ''' whatever fields were set before the failure.
    ''' </summary>
    Public Function ps_ImportCOAExcelValidation(ByRef tblErrorLog As DataTable, ByRef sColumnIndex As String, ByRef sRowCode As String, _
                                           ByRef iErrorType As String, ByRef sErrorMsgPassIn As String, Optional ByRef sOriWorksheetName As String = "", _
                                           Optional ByRef sControlDesc As String = "") As Boolean
        Try
            Dim iCount As Integer
            Dim sErrorString As String
            With tblErrorLog
                ' Rows.Add() appends a blank row and Count - 1 addresses it: a table holding 3
                ' rows gets the new row at index 3.
                .Rows.Add()
                iCount = tblErrorLog.Rows.Count - 1
                .Rows(iCount)("ColumnIndex") = sColumnIndex
                .Rows(iCount)("RowCode") = sRowCode
                ' An error type that matches no case leaves the message empty, but the row still
                ' keeps its column and row code.
                sErrorString = ""
                Select Case iErrorType
                    Case enumCOAValidation.IsMissing
                        sErrorString = sErrorMsgPassIn & " is missing"
                    Case enumCOAValidation.LenNotMatch
                        sErrorString = "The length for this field must be " & sErrorMsgPassIn & " characters"
                    Case enumCOAValidation.MaxNoFigures
                        sErrorString = "Maximum number of characters is " & sErrorMsgPassIn
                    Case enumCOAValidation.NotNumeric
                        sErrorString = "This field must be numeric"
                    Case enumCOAValidation.DectectSpacePrefix
                        sErrorString = sErrorMsgPassIn & " contains ""space"" in front of the code/description. Please remove the space in front of the code/description before import"
                    Case enumCOAValidation.OnlyEntryYesORNo
                        sErrorString = "You are only allowed to define ""Yes/No"" in this field"
                    Case enumCOAValidation.INSERTPROCESS
                        ' sControlDesc is used only here and in DESCRIPTION_IS_DIFFERENT, so other
                        ' error types can omit it.
                        sErrorString = "This " & sErrorMsgPassIn & " code or description doesn’t exists in system." & _
                                        "Please tick " & sControlDesc & " checkbox if you wish to insert this data"
                    Case enumCOAValidation.UPDATEPROCESS
                        sErrorString = "This " & sErrorMsgPassIn & " code exists in system but the descriptions are different."
                    Case enumCOAValidation.INSERTPROCESSFAIL
                        sErrorString = "You are not allowed to insert this record because system detected that this " & sErrorMsgPassIn & " exists in system"
                    Case enumCOAValidation.CostCentreCodeDescriptionMismacth
                        ' The caller supplies the whole message, and it is stored unchanged.
                        sErrorString = sErrorMsgPassIn
                    Case enumCOAValidation.CFCATEGORYSUBCODEMISMATCH
                        sErrorString = "This cash flow sub category does not belong to the selected cash flow main category"
                    Case enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC
                        sErrorString = "This new " & sErrorMsgPassIn & " code has duplicated records but the description are different."
                    Case enumCOAValidation.RECORDNOTEXISTS_BUTSAMEDESC
                        sErrorString = "This " & sErrorMsgPassIn & " code or description doesn’t exists in system."
                    Case enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE
                        sErrorString = "This " & sErrorMsgPassIn & " description exists in system but the code are different."
                    Case enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION
                        sErrorString = "This new " & sErrorMsgPassIn & " description has duplicated records but the codes are different."
                    Case enumCOAValidation.ONLYVALIDEQUITYADJACCOUNTSALLOWED
                        sErrorString = "This " & sErrorMsgPassIn & " code or description doesn’t exists in the system." & vbNewLine & _
                                        "You are just allowed to select equity items account only"
                    Case enumCOAValidation.ResourceErrorMessage
                        ' Here sErrorMsgPassIn is a resource key looked up in resourcesError
                        ' rather than text to embed.
                        sErrorString = resourcesError.GetString(sErrorMsgPassIn)
                    Case enumCOAValidation.duplicatedRecord
                        ' sOriWorksheetName is read only by this case, and it names the sheet
                        ' holding the duplicate.
                        sErrorString = "This new " & sErrorMsgPassIn & " has duplicated record in """ & _
                                        sOriWorksheetName & """ worksheet."
                    Case enumCOAValidation.OnlyYAllowed
                        sErrorString = "You are only allowed to define ""Y"" for 'Yes' or leave blank for 'No')"
                    Case enumCOAValidation.RECORD_NOT_FOUND
                        ' The same sErrorMsgPassIn fills all three places, e.g. "Account" gives
                        ' "This Account code or description doesn't exist in system, or Account
                        ' code doesn't match with the Account description".
                        sErrorString = "This " & sErrorMsgPassIn & " code or description doesn’t exist in system, or " & sErrorMsgPassIn & " code doesn't match with the " & _
                                        sErrorMsgPassIn & " description"
                    Case enumCOAValidation.TRANSACTION_DESC_DISTINCT
                        sErrorString = "Please define the same interco cf setting with same transaction description code and description"
                    Case enumCOAValidation.DESCRIPTION_IS_DIFFERENT
                        sErrorString = sErrorMsgPassIn & " description is different. You must define same " & sErrorMsgPassIn & " on this " & sControlDesc & " code."
                    Case enumCOAValidation.duplicatedRecordWitnDiffCode
                        sErrorString = "This " & sErrorMsgPassIn & " description exists in system."
                    Case enumCOAValidation.OnlyPositiveSign
                        sErrorString = "You are just allowed to define ""+"" or ""-"" on this field"

                    Case enumCOAValidation.OnlyPositiveAmount
                        sErrorString = "You are just allowed to define positive amount on this field"
                    Case enumCOAValidation.NODECIMALALLOWED
                        sErrorString = "No decimal is allowed for this field"

                    Case enumCOAValidation.DectectSpacePostfix
                        sErrorString = sErrorMsgPassIn & " contains ""space"" at the end of the code/description. Please remove the space at the end of the code/description before import"

                    Case enumCOAValidation.MAXNODECIMAL
                        sErrorString = "You are only allowed to enter amount with maximum " & sErrorMsgPassIn & " decimal places"
                    Case enumCOAValidation.NOEXCHANGERATE0
                        sErrorString = "You are not allowed to define 0 on exchange rate"
                    Case enumCOAValidation.CFMainCFCodeOnly2345
                        sErrorString = "Cash Flow Main Category Code 2 or 3 or 4 or 5 are allowed in this field only"
                End Select
                .Rows(iCount)("ErrorMsg") = sErrorString
            End With
            ps_ImportCOAExcelValidation = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns True only after the workbook is saved and Excel is released. On any exception it
    ''' shows the message, releases Excel and returns False.
    ''' </summary>
    Public Function gf_ExportErrorWorkSheet(ByRef strLocation As String, ByRef tblErrorLog As DataTable, ByRef sOriWorksheetName As String, _
                                            ByRef sErrorWsName As String, ByRef blnIsAfterOriWorksheet As Boolean) As Boolean
        Dim CXLApp As Excel.Application = Nothing
        Dim m_objBooks As Excel.Workbook = Nothing
        Try
            Dim i As Integer
            Dim iCount As Integer
            Dim sStrineActualDb As String
            Dim sColumnString As String
            Dim newWorkSheet As Excel.Worksheet
            Dim Font As Object
            Dim nextColumn As Integer
            Dim iMisplacedValue As Integer
            ' A separate Excel instance is started for this export. IgnoreRemoteRequests stops it
            ' from answering DDE requests from other programs while it is in use.
            CXLApp = New Excel.Application
            CXLApp.IgnoreRemoteRequests = True
            m_objBooks = CXLApp.Workbooks.Open(strLocation)
            m_objBooks.Sheets.Add(After:=m_objBooks.Worksheets(m_objBooks.Worksheets.Count)) : 'add a new worksheet
            newWorkSheet = m_objBooks.Worksheets(m_objBooks.Worksheets.Count)
            newWorkSheet.Name = sErrorWsName
            With newWorkSheet
                .Cells(1, 1) = "Index"
                .Cells(1, 2) = "Error Link"
                .Cells(1, 3) = "Error Message"
                .Rows(1).Font.Bold = True
            End With : 'set Header of Report
            ' Numbering starts at 1, so error row i is written to sheet row i + 2 under the header
            ' with index i + 1.
            iMisplacedValue = 1
            With tblErrorLog
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        newWorkSheet.Cells(i + 2, 1) = iMisplacedValue + i
                        sColumnString = ""
                        ' Builds the link text from the table row. With sOriWorksheetName "COA",
                        ' ColumnIndex "B" and a RowCode that IsDBNumberNull turns into 5, it
                        ' yields =HYPERLINK("#"&CELL("address",'COA'!B6),"COA!B6"). The "#" prefix
                        ' makes HYPERLINK jump within the same workbook.
                        sColumnString = "=HYPERLINK(""#""&CELL(""address"",'" & sOriWorksheetName & "'" & "!" & .Rows(i)("ColumnIndex") & (IsDBNumberNull(.Rows(i)("RowCode")) + 1) & ")," & Chr(34) & sOriWorksheetName & "!" & _
                                        .Rows(i)("ColumnIndex") & (IsDBNumberNull(.Rows(i)("RowCode")) + 1) & Chr(34) & ")"
                        newWorkSheet.Cells(i + 2, 2) = sColumnString
                        newWorkSheet.Cells(i + 2, 3) = .Rows(i)("ErrorMsg")
                    Next : 'Loop through Error Table for Error Link
                End If
            End With
            ' A2 is the first cell below the header row.
            Call gf_FreezePanel("A2", newWorkSheet, CXLApp, m_objBooks)
            'Set WrapText by Columns
            With newWorkSheet
                ' Columns A, B and C get widths 20, 40 and 150, then wrapping and AutoFit are
                ' applied to each.
                For i = 0 To 2 'Wrap three columns "Index, Error Link, Error Message"
                    Select Case i
                        Case 0
                            nextColumn = 20
                        Case 1
                            nextColumn = 40
                        Case Else
                            nextColumn = 150
                    End Select
                    .Columns(i + 1).ColumnWidth = nextColumn
                    .Columns(i + 1).WrapText = True
                    .Columns(i + 1).autofit
                Next
            End With
            ' The error sheet is placed next to the original worksheet instead of at the end. A
            ' worksheet name that is not in the workbook raises an exception here.
            If blnIsAfterOriWorksheet Then
                newWorkSheet.Move(After:=m_objBooks.Sheets(sOriWorksheetName))
            Else
                newWorkSheet.Move(Before:=m_objBooks.Sheets(sOriWorksheetName))
            End If
            ' The error sheet is selected so that it is the active sheet when the workbook is
            ' saved.
            newWorkSheet.Select()  'Select Worksheet
            'Save to External path
            CXLApp.DisplayAlerts = False
            Dim sPath As String
            sPath = m_objBooks.Path
            ' A workbook whose Path contains "http" is saved in place with Save. Any other path is
            ' written back to strLocation through SaveAs.
            If Not sPath.Contains("http") Then
                m_objBooks.SaveAs(strLocation, AccessMode:=Excel.XlSaveAsAccessMode.xlNoChange)
            Else
                m_objBooks.Save()
            End If
            CXLApp.DisplayAlerts = True
            ' Excel is released on the success path here and on the failure path in the Catch, so
            ' each run that starts an instance also releases it.
            Call gf_KillExcelProcess(CXLApp, m_objBooks)
            gf_ExportErrorWorkSheet = True
        Catch ex As Exception
            ' Errors are reported to the user directly instead of being passed back to the caller.
            MsgBox(ex.Message)
            Call gf_KillExcelProcess(CXLApp, m_objBooks)
        End Try
    End Function

#End Region


End Class
