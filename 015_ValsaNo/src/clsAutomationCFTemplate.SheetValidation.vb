' Validates the rows of an imported cash-flow template worksheet and writes the problems it finds
' back into the source workbook as a linked error sheet. The two pf_ validation functions walk the
' first table of a DataSet row by row. For each failed check they call
' ps_ImportCFTempExcelValidation_Error, which appends a row to the shared tblErrorLog holding the
' sheet name, column letter, row number and a message picked by an error-type code.
' gf_ExportErrorWorkSheet later reads that same log and adds a sheet whose hyperlinks jump to each
' offending cell. The validators must therefore fill the log before the export runs, and the log
' table must already have OriWorkSheetName, ColumnIndex, RowCode and ErrorMsg columns.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError

Partial Public Class clsAutomationCFTemplate
    Inherits FMergeBusiness.clsData

#Region "Function"

    ''' <summary>
    ''' Checks each row of the first table for the COA layout and returns False if any check fails.
    ''' Every error is written to tblErrorLog rather than stopping at the first one. If the table
    ''' lacks any of the named columns, the Item lookup throws and the Catch returns False.
    ''' </summary>
    Private Function pf_ImportCOAExcelValidation(ByRef lExcelDataset As DataSet, _
                                                     ByRef tblErrorLog As DataTable, _
                                                     ByRef sOrWorksheetName As String) As Boolean

        Try
            ' Starts as True and is only ever set to False, so the loop keeps going after a
            ' failure and reports every bad cell of every row in one pass.
            pf_ImportCOAExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)


                        If .Rows.Count > 0 Then
                            For iLopA = 0 To .Rows.Count - 1

                                ' Tracks whether both main-category fields are present for this
                                ' row only; it is reset on each iteration.
                                Dim tempPass As Boolean = True
                                If IsDBStrNull(.Rows(iLopA).Item("MainCategoryCode")).Length = 0 Then
                                    ' The letter names the worksheet column shown in the error
                                    ' link. iLopA + 1 is the 1-based data row, so the first data
                                    ' row (iLopA = 0) is logged as RowCode 1. Error type "0" turns
                                    ' the label into "CF Main Category Code is missing".
                                    Call ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", iLopA + 1, "0", "CF Main Category Code", sOrWorksheetName)
                                    pf_ImportCOAExcelValidation = False
                                    tempPass = False
                                End If

                                If IsDBStrNull(.Rows(iLopA).Item("MainCategory")).Length = 0 Then
                                    Call ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", iLopA + 1, "0", "CF Main Category", sOrWorksheetName)
                                    pf_ImportCOAExcelValidation = False
                                    tempPass = False
                                End If

                                ' Sub-category, account and amount checks run only when both main
                                ' fields are filled. A row missing its main category therefore
                                ' reports at most the A and B errors.
                                If tempPass = True Then

                                    If IsDBStrNull(.Rows(iLopA).Item("SubCategoryCode")).Length = 0 Then
                                        Call ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", iLopA + 1, "0", "CF Sub Category Code", sOrWorksheetName)
                                        pf_ImportCOAExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(iLopA).Item("SubCategory")).Length = 0 Then
                                        Call ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", iLopA + 1, "0", "CF Sub Category", sOrWorksheetName)
                                        pf_ImportCOAExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(iLopA).Item("COA_Code")).Length = 0 Then
                                        Call ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", iLopA + 1, "0", "COA Level Four Account Code", sOrWorksheetName)
                                        pf_ImportCOAExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(iLopA).Item("Level4")).Length = 0 Then
                                        Call ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", iLopA + 1, "0", "COA Level Four Account Description", sOrWorksheetName)
                                        pf_ImportCOAExcelValidation = False
                                    End If

                                    ' Amount is optional: a blank value skips both numeric checks,
                                    ' and only a filled value must be a whole number.
                                    If Not IsDBStrNull(.Rows(iLopA).Item("Amount")) = "" Then
                                        If Not IsNumeric(.Rows(iLopA).Item("Amount")) Then
                                            Call ps_ImportCFTempExcelValidation_Error(tblErrorLog, "I", iLopA + 1, "2", "", sOrWorksheetName)
                                            pf_ImportCOAExcelValidation = False
                                        Else
                                            ' Decimals are detected by splitting the trimmed text
                                            ' on "." rather than by numeric type. For example,
                                            ' "12.50" gives two parts and is logged as error type
                                            ' "3", while "1250" gives one part and passes.
                                            Dim strSplit() As String = Trim(IsDBStrNull(.Rows(iLopA).Item("Amount"))).Split(".")
                                            If strSplit.Length > 1 Then
                                                Call ps_ImportCFTempExcelValidation_Error(tblErrorLog, "I", iLopA + 1, "3", "", sOrWorksheetName)
                                                pf_ImportCOAExcelValidation = False
                                            End If

                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Errors already logged before the exception stay in tblErrorLog; the caller only sees
            ' False.
            pf_ImportCOAExcelValidation = False


        End Try
    End Function

    ''' <summary>
    ''' Runs the same row rules as the COA validation, but columns E and F check the
    ''' NCI/acquisition/disposal item code and description instead of the COA account fields. The
    ''' same Amount rules apply to column I.
    ''' </summary>
    Private Function pf_ImportNCIAcqExcelValidation(ByRef lExcelDataset As DataSet, _
                                                     ByRef tblErrorLog As DataTable, _
                                                     ByRef sOrWorksheetName As String) As Boolean


        Try
            pf_ImportNCIAcqExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)


                        If .Rows.Count > 0 Then
                            For iLopA = 0 To .Rows.Count - 1

                                Dim tempPass As Boolean = True
                                If IsDBStrNull(.Rows(iLopA).Item("MainCategoryCode")).Length = 0 Then
                                    Call ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", iLopA + 1, "0", "CF Main Category Code", sOrWorksheetName)
                                    pf_ImportNCIAcqExcelValidation = False
                                    tempPass = False
                                End If

                                If IsDBStrNull(.Rows(iLopA).Item("MainCategory")).Length = 0 Then
                                    Call ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", iLopA + 1, "0", "CF Main Category", sOrWorksheetName)
                                    pf_ImportNCIAcqExcelValidation = False
                                    tempPass = False
                                End If

                                ' As in the COA validation, a row without its main category code
                                ' or name skips every later check.
                                If tempPass = True Then

                                    If IsDBStrNull(.Rows(iLopA).Item("SubCategoryCode")).Length = 0 Then
                                        Call ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", iLopA + 1, "0", "CF Sub Category Code", sOrWorksheetName)
                                        pf_ImportNCIAcqExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(iLopA).Item("SubCategory")).Length = 0 Then
                                        Call ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", iLopA + 1, "0", "CF Sub Category", sOrWorksheetName)
                                        pf_ImportNCIAcqExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(iLopA).Item("CashFlow_Extra_Code")).Length = 0 Then
                                        Call ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", iLopA + 1, "0", "NCI/Acq/Disp Item Code", sOrWorksheetName)
                                        pf_ImportNCIAcqExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(iLopA).Item("CashFlowExtra")).Length = 0 Then
                                        Call ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", iLopA + 1, "0", "NCI/Acq/Disp Item Description", sOrWorksheetName)
                                        pf_ImportNCIAcqExcelValidation = False
                                    End If

                                    ' A non-empty Amount that IsNumeric rejects is logged as type
                                    ' "2" (text). A numeric one containing "." is logged as type
                                    ' "3" (decimal).
                                    If Not IsDBStrNull(.Rows(iLopA).Item("Amount")) = "" Then
                                        If Not IsNumeric(.Rows(iLopA).Item("Amount")) Then
                                            Call ps_ImportCFTempExcelValidation_Error(tblErrorLog, "I", iLopA + 1, "2", "", sOrWorksheetName)
                                            pf_ImportNCIAcqExcelValidation = False
                                        Else
                                            Dim strSplit() As String = Trim(IsDBStrNull(.Rows(iLopA).Item("Amount"))).Split(".")
                                            If strSplit.Length > 1 Then
                                                Call ps_ImportCFTempExcelValidation_Error(tblErrorLog, "I", iLopA + 1, "3", "", sOrWorksheetName)
                                                pf_ImportNCIAcqExcelValidation = False
                                            End If

                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            pf_ImportNCIAcqExcelValidation = False


        End Try
    End Function


#End Region

#Region "Sub"


    ''' <summary>
    ''' Appends one error row to tblErrorLog. The row is filled with the source sheet name, column
    ''' letter, row code and a message built from iErrorType. Some types use sErrorMsgPassIn as a
    ''' field label, a digit limit, the whole message or a resource key. Any exception is swallowed,
    ''' so callers never learn whether the row was written.
    ''' </summary>
    Public Sub ps_ImportCFTempExcelValidation_Error(ByRef tblErrorLog As DataTable, _
                                                           ByRef sColumnIndex As String, _
                                                           ByRef sRowCode As String, _
                                                           ByRef iErrorType As String, _
                                                           ByRef sErrorMsgPassIn As String, _
                                                           ByRef sOriWorksheetName As String)
        Dim iCurrentRowNo As Integer
        Dim sError As String


        Try
            With tblErrorLog
                ' The new row is always the last one, so its index is Count - 1. For example, a
                ' log with three rows gets the new entry at index 3.
                .Rows.Add()
                iCurrentRowNo = tblErrorLog.Rows.Count - 1
                .Rows(iCurrentRowNo).Item("OriWorkSheetName") = sOriWorksheetName
                .Rows(iCurrentRowNo).Item("ColumnIndex") = sColumnIndex
                .Rows(iCurrentRowNo).Item("RowCode") = sRowCode
                sError = ""
                ' Codes are compared as strings. Any code not listed here leaves sError empty, so
                ' the row is still logged but with a blank message.
                Select Case iErrorType
                    Case "0" 'Missing value key in during Master Setup
                        sError = sErrorMsgPassIn & " is missing"
                    Case "1"   'Detail Maximum Length
                        sError = "The maximum length for this field is " & sErrorMsgPassIn
                    Case "2"
                        sError = "Text is not allowed, please enter amount"
                    Case "3"
                        sError = "Decimal number is not allowed, please enter whole number"
                    Case "4"
                        sError = sErrorMsgPassIn & " contains ""space"" in front of the code/description. Please remove the space in front of the code/description before import"
                    Case "5"
                        sError = "For this sub category, you must tick on ""tick to show"" on cash flow sub category setup form "
                    Case "6"
                        sError = "This cash flow sub category does not belong to the selected cash flow main category"
                    Case "7"
                        sError = "You are only allowed to specify single Transaction Description for Change in Working Capital for each of Cash Flow Sub Category"
                    Case "8"
                        sError = "You are not allowed to insert this record because system detected that Cash Flow SubCategory already exists in system"
                    Case "9"
                        ' Type "9" passes the caller's text through unchanged as the full message.
                        sError = sErrorMsgPassIn
                    Case "10"
                        sError = "Negative amount is not allowed, please enter positve number"
                    Case "11"
                        ' Types "11", "13" and "17" take their text from resourcesError by key.
                        ' Type "17" lets the caller supply that key in sErrorMsgPassIn.
                        sError = resourcesError.GetString("DuplicateRecord")
                    Case "12"
                        sError = "Exchange rate must not equal to zero"
                    Case "13"
                        sError = resourcesError.GetString("DrCodeCrCodeSubCatSame")
                    Case "14"
                        sError = "Exchange rate exceeds " & sErrorMsgPassIn & " digits"
                    Case "15"
                        sError = "Exchange rate exceeds " & sErrorMsgPassIn & " decimal places"
                    Case "16"
                        sError = sErrorMsgPassIn & " contains ""space"" at the end of the code/description. Please remove the space at the end of the code/description before import"
                    Case "17"
                        sError = resourcesError.GetString(sErrorMsgPassIn)
                    Case "18"
                        sError = "You are only allowed to define ""Y"" for 'Yes' or leave blank for 'No')"
                    Case "19"
                        sError = "You are not allowed to insert this record because system detected that SOCIE SubCategory already exists in system"
                End Select
                .Rows(iCurrentRowNo).Item("ErrorMsg") = sError
            End With
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Graphing"

    ''' <summary>
    ''' Opens the workbook at strLocation in a new Excel instance and appends a sheet named
    ''' sErrorWsName. It writes one row per tblErrorLog entry with an index, a hyperlink to the
    ''' failing cell and the message, then saves and hands Excel to gf_KillExcelProcess. It returns
    ''' True only when every step succeeds. Any exception, such as a duplicate or invalid sheet
    ''' name, leaves the result False.
    ''' </summary>
    Public Function gf_ExportErrorWorkSheet(ByRef strLocation As String, _
                                        ByRef tblErrorLog As DataTable, _
                                        ByRef sErrorWsName As String) As Boolean
        Try
            Dim lCount As Integer
            Dim appExcel As New Excel.Application
            ' Makes this Excel instance ignore DDE requests from other applications while it is
            ' being driven.
            appExcel.IgnoreRemoteRequests = True

            Dim clsBook As Excel.Workbook = appExcel.Workbooks.Open(strLocation)
            Dim clsSheet As Excel.Worksheet

            ' The new sheet is added after the current last worksheet, so the last index then
            ' points at it and the next line can fetch it.
            clsBook.Sheets.Add(After:=clsBook.Worksheets(clsBook.Worksheets.Count))
            clsSheet = clsBook.Worksheets(clsBook.Worksheets.Count)
            clsSheet.Name = sErrorWsName

            'Display Header Row
            With clsSheet
                .Cells(1, 1) = "Index"
                .Cells(1, 2) = "Error Link"
                .Cells(1, 3) = "Error Message"
                .Rows(1).Font.Bold = True
            End With

            Dim iSNo As Integer = 1

            Dim strHyperlink As String
            With tblErrorLog
                If .Rows.Count > 0 Then
                    For iLopA = 0 To .Rows.Count - 1
                        ' Row 1 holds the headers, so log entry iLopA goes to row iLopA + 2. The
                        ' Index column counts from 1.
                        clsSheet.Cells(iLopA + 2, 1) = iSNo + iLopA
                        strHyperlink = ""
                        ' Builds a formula of the form
                        ' =HYPERLINK("#"&CELL("address",'Sheet'!E4),"Sheet!E4"). The row is
                        ' RowCode plus one because the source sheet has its own header row. For
                        ' example, sheet COA, column E and RowCode 3 link to 'COA'!E4. The sheet
                        ' name is quoted only in the link target, not in the displayed text.
                        strHyperlink = "=HYPERLINK(" & Chr(34) & "#" & Chr(34) & "&CELL(""address""," & "" & Chr(39) & .Rows(iLopA).Item("OriWorkSheetName") & Chr(39) & "" & "!" & .Rows(iLopA).Item("ColumnIndex") & "" & IsDBNumberNull(.Rows(iLopA).Item("RowCode")) + 1 & "" & ")," & Chr(34) & _
                                                        "" & .Rows(iLopA).Item("OriWorkSheetName") & "" & "!" & .Rows(iLopA).Item("ColumnIndex") & IsDBNumberNull(.Rows(iLopA).Item("RowCode")) + 1 & "" & Chr(34) & ")"
                        clsSheet.Cells(iLopA + 2, 2) = strHyperlink
                        clsSheet.Cells(iLopA + 2, 3) = .Rows(iLopA).Item("ErrorMsg")

                    Next
                End If
            End With

            ' Passes A2, the cell just below the header row written above.
            gf_FreezePanel("A2", clsSheet, appExcel, clsBook)

            'MAKE COLUMN WIDTH AT SPECIFIC CM
            With clsSheet
                For iLopA = 0 To 2
                    Select Case iLopA
                        Case 0
                            lCount = 20
                        Case 1
                            lCount = 40
                        Case Else
                            lCount = 150

                    End Select

                    ' Sets the widths 20, 40 and 150 for the Index, Error Link and Error Message
                    ' columns and turns on wrapping. AutoFit then runs on the same column after
                    ' the fixed width is set.
                    .Columns(iLopA + 1).ColumnWidth = lCount
                    .Columns(iLopA + 1).WrapText = True
                    .Columns(iLopA + 1).autofit()


                Next
            End With



            ' Moves the error sheet to the front and selects it, so it is the active sheet when
            ' the workbook is saved.
            clsSheet.Move(before:=clsBook.Sheets(1))
            clsSheet.Select()


            ' Turns off Excel prompts so that SaveAs over the file's own path does not stop to ask
            ' for overwrite confirmation. Prompts are turned back on after saving.
            appExcel.DisplayAlerts = False
            Dim sPath As String = clsBook.Path

            ' A workbook path containing "http" is saved in place with Save; any other path is
            ' written with SaveAs to strLocation.
            If Not sPath.Contains("http") Then
                'If Windows Apps
                clsBook.SaveAs(strLocation)
            Else
                'If it is Web Apps
                clsBook.Save()
            End If

            appExcel.DisplayAlerts = True
            gf_KillExcelProcess(appExcel, clsBook)
            ' Reached only after saving and cleanup, so False still means the error sheet may not
            ' have been written.
            gf_ExportErrorWorkSheet = True

        Catch ex As Exception

        End Try

    End Function

#End Region

End Class
