' Builds and reports the validation errors for an NTFS template Excel import. The import check
' walks each row of the first imported table and resolves its code and description against the
' system. For each failure it appends one row to an error log table through the message builder,
' which turns a numeric error type into text. The export routine then opens the source workbook,
' adds a worksheet listing each logged error with a hyperlink back to the offending cell, and
' saves it. The log table is shared by both, and its columns must be in the order ColumnIndex,
' RowCode, OriWorksheet, ErrorMsg, because the export reads them by position.
Option Strict Off
Option Explicit On

Imports System.Text.RegularExpressions
Imports System.Math
Imports Microsoft.Office.Interop
Imports FMergeBusiness

Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits clsData

    '======= Import function start here =======

    '---------------------------================== FOR EXCEL IMPORT VALIDATION ON FIELD START HERE ==================---------------------------
    Public Sub ps_ImportNTFSExcelValidation(ByRef tblErrorLog As DataTable, ByRef sColumnIndex As String, ByRef sRowCode As String, ByRef sOriWSName As String, ByRef iErrorType As String, ByRef sErrorMsgPassIn As String)
        'ps_ImportExcelValidation use for import validation for column KEY
        Try
            '1st column for EXCEL Column Index
            '2nd column for Index Row (Code)
            '3rd column for Worksheet Name
            '4th Column for Remark on Validation (used for Error Validation)

            'then create a new row within this data table
            With tblErrorLog
                ' The row is appended first and then filled by its last index, so the caller's
                ' table must already define the ColumnIndex, RowCode, OriWorksheet and ErrorMsg
                ' columns; any exception in this block is swallowed by the empty Catch and nothing
                ' reaches the caller.
                .Rows.Add()
                Dim i As Integer = tblErrorLog.Rows.Count - 1
                .Rows(i)("ColumnIndex") = sColumnIndex 'Excel Index Column
                .Rows(i)("RowCode") = sRowCode 'Sheet Row Code
                .Rows(i)("OriWorksheet") = sOriWSName 'Original worksheet name

                Dim sErrorMsg As String = ""

                ' iErrorType is a String tested against integer cases, which Option Strict Off
                ' allows by converting it; an unlisted type leaves the message empty.
                ' sErrorMsgPassIn is usually a field label spliced into the text, e.g. type 5 with
                ' "NTFS Template" gives "Duplicate NTFS Template detected. Please define another
                ' NTFS Template".
                Select Case iErrorType    'agsiErrorType
                    Case 0 'Empty
                        sErrorMsg = sErrorMsgPassIn & " is missing"

                    Case 1 'Exceeds Max char
                        sErrorMsg = "The maximum length for this field is " & sErrorMsgPassIn

                    Case 2
                        sErrorMsg = sErrorMsgPassIn & " contains ""space"" in front of the code/description. Please remove the space in front of the code/description before import"

                    Case 3
                        sErrorMsg = "You are only allowed to define ""Y"" for 'Yes' or leave blank for 'No')"

                    Case 4
                        sErrorMsg = "You are not allowed to insert this record because system detected that this " & sErrorMsgPassIn & " exists in system, please enter another NTFS Template Code and Description or tick ""Overwrite existing record"" to replace existing record"

                    Case 5
                        sErrorMsg = "Duplicate " & sErrorMsgPassIn & " detected. Please define another " & sErrorMsgPassIn

                    Case 6
                        ' Here sErrorMsgPassIn is a resource key rather than a label, and the
                        ' message text comes from the resource set exposed by clsError.
                        sErrorMsg = clsError.resourcesError.GetString(sErrorMsgPassIn)

                    Case 7  'Code exist but description different"
                        sErrorMsg = "This " & sErrorMsgPassIn & " code exists in system but the descriptions are different."

                    Case 8  'Both zero or nonzero
                        sErrorMsg = "Both " & sErrorMsgPassIn & " contain data, please enter data in either " & sErrorMsgPassIn

                    Case 9
                        sErrorMsg = "This " & sErrorMsgPassIn & " description exists in system but the code are different."

                    Case 10 'column must be numeric
                        sErrorMsg = "This field must be numeric"

                    Case 11 'Just can be either + and -
                        sErrorMsg = "You are just allowed to define ""+"" or ""-"" on this field"

                    Case 12
                        sErrorMsg = "This " & sErrorMsgPassIn & " description doesn’t exist in system."

                    Case 13
                        ' Type 13 passes the caller's text through unchanged, for messages that no
                        ' fixed pattern covers.
                        sErrorMsg = sErrorMsgPassIn

                    Case 14 'Code cannot define
                        sErrorMsg = "This " & sErrorMsgPassIn & " code or description doesn’t exist in system, or " & sErrorMsgPassIn & " code doesn't match with the " & sErrorMsgPassIn & " description"

                    Case 15 'Code cannot same as previous records 
                        sErrorMsg = "This " & sErrorMsgPassIn & " is conflict with previous " & sErrorMsgPassIn & ", please verify it."

                    Case 16
                        ' Types 16 and 23 ignore sErrorMsgPassIn and quote the worksheet name held
                        ' in strDesignWsName instead.
                        sErrorMsg = "Please select NTFS sub category and NTFS sub transaction data within """ & strDesignWsName & """ worksheet"

                    Case 17
                        sErrorMsg = "You are just allowed to define one row of record of same as section account code within same NTFS sub category and NTFS sub transaction"

                    Case 18
                        sErrorMsg = "NTFS sub category and sub transaction (source) cannot same as NTFS sub category and sub transaction"

                    Case 19
                        sErrorMsg = "NTFS transaction sub (source) cannot same as NTFS sub transaction"

                    Case 20
                        sErrorMsg = "Circular Reference Warning. You are not allowed to choose this " & sErrorMsgPassIn & ". Circular reference are any references within a formula that depend upon the results of that same formula"

                    Case 21
                        sErrorMsg = "You are not allowed to define any data on this " & sErrorMsgPassIn & " field"

                    Case 22
                        sErrorMsg = "You are just allowed to define one row of record for " & sErrorMsgPassIn & " transaction type for this ntfs sub category and ntfs transaction sub"

                    Case 23
                        sErrorMsg = "The type that you defined at this fields is different with """ & strDesignWsName & """ worksheet"
                    Case 24
                        sErrorMsg = "You are just allowed to define entire cash flow sub category which " & vbNewLine & "categories under Assets, Liabilities, Shareholders' Equity and Noncontrolling Interest on Cash Flow Main Category"

                    Case 25
                        sErrorMsg = "You are not allowed to select this decimal place setting because all cells within same Main Category/Transaction must have same Decimal Place setting"

                    Case 26
                        sErrorMsg = "You can't use " & sErrorMsgPassIn & " character on NTFS Template Description"

                    Case 27
                        sErrorMsg = sErrorMsgPassIn & " contains ""space"" at the end of the code/description. Please remove the space at the end of the code/description before import"

                End Select

                .Rows(i)("ErrorMsg") = sErrorMsg
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the workbook at strLocation in a new Excel instance, appends a sheet named
    ''' sErrorWsName listing every row of tblErrorLog, and saves back to that location; returns True
    ''' on success and False after logging any exception.
    ''' </summary>
    Private Function gf_ExportErrorWorkSheet(ByRef strLocation As String, ByRef tblErrorLog As DataTable, ByRef sErrorWsName As String) As Boolean
        Dim ExcelApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim MyBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Try
            ExcelApp = New Microsoft.Office.Interop.Excel.ApplicationClass()
            ' Keeps this instance from answering requests from other applications while it is
            ' driven here.
            ExcelApp.IgnoreRemoteRequests = True
            'Open book that is now locked
            MyBook = ExcelApp.Workbooks.Open(strLocation)
            ' The new sheet is added after the current last sheet, so reading back the last
            ' worksheet yields it.
            MyBook.Sheets.Add(After:=MyBook.Worksheets(MyBook.Worksheets.Count))
            Dim wsImportError As Microsoft.Office.Interop.Excel.Worksheet = MyBook.Worksheets(MyBook.Worksheets.Count)

            ' If the workbook already has a sheet with this name Excel raises an error, which
            ' lands in the Catch branch and returns False.
            wsImportError.Name = sErrorWsName

            With wsImportError
                .Cells(1, 1) = "Index"
                .Cells(1, 2) = "Error Link"
                .Cells(1, 3) = "Error Message"

                .Rows(1).Font.Bold = True
            End With


            ' Error rows start at sheet row 2 under the header and are numbered from 1, so log row
            ' 0 becomes sheet row 2 with index 1.
            Dim iCounter As Integer = 1

            Dim iCountRow As Integer
            Dim strHyperLink As String

            With tblErrorLog
                If .Rows.Count > 0 Then
                    For iCountRow = 0 To .Rows.Count - 1
                        wsImportError.Cells(iCountRow + 2, 1) = iCounter + iCountRow

                        strHyperLink = ""
                        ' Builds =HYPERLINK("#"&CELL("address",'Sheet'!A2),"Sheet!A2") from
                        ' OriWorksheet (position 2), ColumnIndex (position 0) and RowCode
                        ' (position 1) plus one. The extra one skips the source sheet's header
                        ' row, so data row 0, logged with RowCode 1, links to A2. Only the jump
                        ' target quotes the sheet name.
                        strHyperLink = "=HYPERLINK(""#""" & "&" & "CELL(""address"",'" & .Rows(iCountRow)(2) & "'!" & .Rows(iCountRow)(0) & CStr(CDbl(clsExtended.IsDBNumberNull(.Rows(iCountRow)(1))) + 1) & ")," & Chr(34) & .Rows(iCountRow)(2) & "!" & .Rows(iCountRow)(0) & CStr(CDbl(clsExtended.IsDBNumberNull(.Rows(iCountRow)(1))) + 1) & Chr(34) & ")"
                        wsImportError.Cells(iCountRow + 2, 2) = strHyperLink
                        wsImportError.Cells(iCountRow + 2, 3) = .Rows(iCountRow)(3)

                    Next

                End If

            End With


            ' Freezing at A2 keeps the header row in view while the error list scrolls.
            clsExtended.gf_FreezePanel("A2", wsImportError, ExcelApp, MyBook)

            With wsImportError
                Dim iColCounter As Integer
                Dim iColWidth As Integer

                For iColCounter = 0 To 2
                    Select Case iColCounter
                        Case 0
                            iColWidth = 20
                        Case 1
                            iColWidth = 40
                        Case Else
                            iColWidth = 150
                    End Select
                    ' Widths 20, 40 and 150 go to the Index, Error Link and Error Message columns
                    ' in turn, each with wrapping and autofit applied afterwards.
                    .Columns(iColCounter + 1).ColumnWidth = iColWidth
                    .Columns(iColCounter + 1).WrapText = True
                    .Columns(iColCounter + 1).autofit()
                Next
            End With


            ' The error sheet is placed directly after the sheet named by strTemplateWsName; if no
            ' such sheet exists the move raises and the export returns False.
            wsImportError.Move(after:=MyBook.Sheets(strTemplateWsName))
            wsImportError.Select()

            ' Alerts are off so that SaveAs over the existing file does not stop on Excel's
            ' overwrite prompt; they are restored after saving.
            ExcelApp.DisplayAlerts = False
            Dim strFileName As String
            strFileName = MyBook.Path
            'if not contain the following text, it mean save at local drive
            If strFileName.Contains("http") = False Then
                MyBook.SaveAs(strLocation)
            Else
                MyBook.Save()
            End If

            ExcelApp.DisplayAlerts = True

            ' Excel is shut down through clsExtended here on success, and again in the Catch
            ' branch on failure.
            clsExtended.gf_KillExcelProcess(ExcelApp, MyBook)
            gf_ExportErrorWorkSheet = True
  
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' ExcelApp is set only once the instance exists, so a failure before that skips the
            ' cleanup call.
            If ExcelApp IsNot Nothing Then
                ExcelApp.DisplayAlerts = False
                clsExtended.gf_KillExcelProcess(ExcelApp, MyBook)
            End If
            gf_ExportErrorWorkSheet = False
        End Try
    End Function

    'Function used for validate template code and description
    Private Function gf_ValidatedImportTemplateExcel(ByRef lExcelDataset As DataSet, _
                                                     ByRef sFin_Notes_Code As String, _
                                                     ByRef sNotes_Main_Code As String, _
                                                     ByRef sNotes_Main_Description As String, _
                                                     ByRef tblErrorLog As DataTable, _
                                                     ByRef blnAllowOverwrite As Boolean, _
                                                     ByRef sOriWsName As String) _
                                                     As Boolean
        'for excel import    'agsiBoolean = True if the record same as the default fields, else return false
        'for excel import    'these fields are consider as default fields, other fields just as an extra information
        Try
            Dim i As Integer


            ' The result starts True and any failing row sets it False, but the loop continues so
            ' every row's error is logged in one pass; a dataset with no tables or no rows returns
            ' True.
            gf_ValidatedImportTemplateExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    Dim tblTemp As DataTable
                    ' Only the first table of the dataset is read, and it must have Code and
                    ' Description columns.
                    tblTemp = .Tables(0)

                    If tblTemp.Rows.Count > 0 Then

                        For i = 0 To tblTemp.Rows.Count - 1

                            Dim lDONotes_Main As Boolean = True

                            ' The three ByRef outputs are reset on each row, so after the loop the
                            ' caller holds the values from the last row.
                            sFin_Notes_Code = ""    ' f in notes id
                            sNotes_Main_Code = Trim(tblTemp.Rows(i)("Code"))
                            sNotes_Main_Description = Trim(tblTemp.Rows(i)("Description"))

                            ' gf_ValidatedTemplate fills sFin_Notes_Code through its ByRef
                            ' argument; a non-empty value leads to the "exists in system" error
                            ' below when overwrite is not allowed.
                            gf_ValidatedTemplate(sNotes_Main_Code, sNotes_Main_Description, sFin_Notes_Code)
                            'Code Validation
                            If sFin_Notes_Code <> "" AndAlso blnAllowOverwrite = False Then

                                '4th parameters 4 = custom message - overwrite existing record not choose
                                Call Me.ps_ImportNTFSExcelValidation(tblErrorLog, "A", i + 1, sOriWsName, 4, "NTFS Template")

                                ' Type 4 is logged against column A with RowCode i + 1, the data
                                ' row counted from 1, which the export turns into sheet row i + 2.
                                gf_ValidatedImportTemplateExcel = False

                                ' Clearing lDONotes_Main skips the later checks, so each row logs
                                ' at most one error.
                                lDONotes_Main = False
                            End If

                            ' Only rows that got no existing id reach the duplicate checks; a row
                            ' with an id and overwrite allowed passes with no further check.
                            If lDONotes_Main AndAlso sFin_Notes_Code = "" Then
                                ' A True result is reported as type 7, code existing with
                                ' different descriptions, against column A.
                                If gf_ValidatedTemplateDuplicated(sNotes_Main_Code, sNotes_Main_Description) = True Then

                                    Call Me.ps_ImportNTFSExcelValidation(tblErrorLog, "A", i + 1, sOriWsName, 7, "NTFS Template")

                                    gf_ValidatedImportTemplateExcel = False

                                    lDONotes_Main = False
                                End If
                            End If
                            'Description Validation
                            If lDONotes_Main AndAlso sFin_Notes_Code = "" Then
                                ' A True result here is reported as type 9, description existing
                                ' under a different code, against column B.
                                If gf_ValidatedTemplateDescDuplicated(sNotes_Main_Code, sNotes_Main_Description) = True Then
                                    Call Me.ps_ImportNTFSExcelValidation(tblErrorLog, "B", i + 1, sOriWsName, 9, "NTFS Template")

                                    gf_ValidatedImportTemplateExcel = False

                                    lDONotes_Main = False
                                End If
                            End If

                        Next
                    End If
                End If
            End With
        Catch ex As Exception
            ' Any exception is logged without stopping the program and fails the whole validation,
            ' including rows already checked.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportTemplateExcel = False
        End Try
    End Function

    '---------------------------================== FOR EXCEL IMPORT VALIDATION ON FIELD STOP HERE ==================---------------------------

End Class
