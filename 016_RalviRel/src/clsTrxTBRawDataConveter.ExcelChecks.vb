' Validates an Excel file for trial-balance import and prepares a temporary copy of it, driving
' Excel through COM automation. gf_CheckExcelFileExist resolves the file name (trying ".xls" and
' ".xlsx" when no extension is given), opens the workbook and collects its worksheet names.
' gf_CheckMissingWorksheet then picks the sheet to read from that list. Both pass a shared
' sErrorType string ByRef, whose keys match those gf_ErrorMessageHandling turns into a red Status
' message on a grid row. gf_FindColumnNumber and gf_RetrieveLastColumn convert and compare column
' positions, and gf_CreateTempFile writes the copied sheet with a row of 1s on top.
Imports System.IO
Imports DrateTix
Imports Microsoft.Office.Interop
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsPackage

Partial Public Class clsTrxTBRawDataConveter
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Looks up the message for sErrorType in resourcesError and writes it into the row's Status
    ''' cell with a red background. An empty or unknown error type still turns the cell red, with
    ''' empty text. The function returns False once the cell is written.
    ''' </summary>
    Public Function gf_ErrorMessageHandling(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iRow As Integer, ByRef sErrorType As String, Optional ByRef sRuleCode As String = Nothing) As Boolean
        gf_ErrorMessageHandling = True
        Dim strError As String = ""

        If sErrorType <> "" Then
            If sErrorType = "FileIsOpened" Then
                strError = resourcesError.GetString("FileIsOpened")
            ElseIf sErrorType = "FileNotExits" Then
                strError = resourcesError.GetString("FileNotExits")
            ElseIf sErrorType = "MissingTBWorksheet" Then
                strError = resourcesError.GetString("MissingTBWorksheet")
            ElseIf sErrorType = "ErrorOccur" Then
                strError = resourcesError.GetString("ErrorOccur")
            ElseIf sErrorType = "SpecifyFileExtension" Then
                strError = resourcesError.GetString("SpecifyFileExtension")
            ElseIf sErrorType = "ImportTBError" Then
                ' For import-rule errors the caller's own text is shown as is, not a resource
                ' string.
                strError = sRuleCode
            End If
        End If

        ' iRow must be a valid row index and the grid must have a "Status" column, or this throws.
        With dgvDetails.Rows(iRow)
            With .Cells("Status")
                .Value = strError
                .Style.BackColor = Color.Red
            End With
        End With

        gf_ErrorMessageHandling = False
    End Function

    ''' <summary>
    ''' Returns False and sets sErrorType on failure. On success sFileName is replaced by the full
    ''' path. Worksheet names are appended only when sErrorType is still empty at the end, so the
    ''' caller has to pass it in empty. Example: "Jan" with only Jan.xlsx present gives sFileName =
    ''' location + "\Jan.xlsx".
    ''' </summary>
    Private Function gf_CheckExcelFileExist(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef sFileName As String, ByRef strImportLocation As String, ByRef sErrorType As String, ByRef arrListWorksheetName As ArrayList) As Boolean
        gf_CheckExcelFileExist = True
        Dim iCounter As Integer = 0
        Dim sChangeFileName As String = ""

        Try
            If File.Exists(strImportLocation + "\" + sFileName) Then
                iCounter = iCounter + 1
            End If
        Catch ex As Exception
        End Try

        ' The exact name was not found, or File.Exists threw and the error was swallowed, so each
        ' known Excel extension is tried.
        If iCounter <= 0 Then
            Try
                If File.Exists(strImportLocation + "\" + sFileName + ".xls") Then
                    iCounter = iCounter + 1
                    sChangeFileName = sFileName + ".xls"
                End If
            Catch ex As Exception
            End Try

            Try
                If File.Exists(strImportLocation + "\" + sFileName + ".xlsx") Then
                    iCounter = iCounter + 1
                    sChangeFileName = sFileName + ".xlsx"
                End If
            Catch ex As Exception
                gf_CheckExcelFileExist = False
                iCounter = 0
                ' Jumps past gf_KillExcelProcess; Excel has not been started at this point.
                GoTo Exit_Sub
            End Try

            ' Both Jan.xls and Jan.xlsx exist, so the file is ambiguous and the user must give the
            ' extension.
            If iCounter > 1 Then
                sErrorType = "SpecifyFileExtension"
                gf_CheckExcelFileExist = False
                GoTo Exit_Sub
            Else
                ' iCounter is 0 or 1 here. With 0, sFileName becomes empty and the FileNotExits
                ' branch below handles it.
                sFileName = sChangeFileName
            End If
        End If

        If iCounter > 0 Then
            Try
                Dim f1 As System.IO.FileStream
                ' Opening with FileMode.Open fails while another process holds the file. That
                ' exception, like any failure from Excel below, is reported as FileIsOpened.
                f1 = New System.IO.FileStream(strImportLocation + "\" + sFileName, IO.FileMode.Open)
                f1.Close()

                xlApp = CreateObject("Excel.Application")
                xlWorkBook = xlApp.Workbooks.Open(strImportLocation + "\" + sFileName)
                sFileName = strImportLocation + "\" + sFileName
            Catch ex As Exception
                sErrorType = "FileIsOpened"
                gf_CheckExcelFileExist = False
            End Try
        Else
            sErrorType = "FileNotExits"
            gf_CheckExcelFileExist = False
        End If

        'collect the worksheet names
        If sErrorType = "" Then
            ' Depends on xlWorkBook having been opened at the Workbooks.Open call above, which is
            ' guaranteed only when no error type was set.
            For Each xlWorkSheet In xlWorkBook.Worksheets
                arrListWorksheetName.Add(xlWorkSheet.Name)
            Next
        End If

        ' Closes Excel on every path except the two GoTo exits, including after the worksheet
        ' names are read.
        gf_KillExcelProcess(xlApp, xlWorkBook)
Exit_Sub:
    End Function

    ''' <summary>
    ''' Sets sDueWorkSheetName to the sheet to import. Without a profile, or with an empty profile
    ''' sheet name, only a sheet named "TB" is accepted. With a profile name, that name is matched
    ''' case-insensitively and "TB" is the fallback. Example: profile "Trial" with sheets {"trial",
    ''' "TB"} gives "Trial", taken from the profile's spelling rather than the sheet's.
    ''' </summary>
    Private Function gf_CheckMissingWorksheet(ByRef arrListWorksheetName As ArrayList, ByRef sErrorType As String, ByRef chkUseTBFormatProfile As CheckBox, ByRef sTBProfileSheetName As String, ByRef sDueWorkSheetName As String) As Boolean

        Try
            gf_CheckMissingWorksheet = True

            Dim bCheckTB As Boolean = False
            Dim bCheckUseTBProfile As Boolean = True

            If chkUseTBFormatProfile.Checked = False Then
                For iCount As Integer = 0 To arrListWorksheetName.Count - 1
                    If arrListWorksheetName(iCount) = "TB" Then
                        sDueWorkSheetName = "TB"
                        bCheckTB = True
                        Exit For
                    End If
                Next
            Else
                If sTBProfileSheetName = "" Then
                    For iCount As Integer = 0 To arrListWorksheetName.Count - 1
                        If arrListWorksheetName(iCount) = "TB" Then
                            sDueWorkSheetName = "TB"
                            bCheckTB = True
                            Exit For
                        End If
                    Next
                Else
                    For iCount As Integer = 0 To arrListWorksheetName.Count - 1
                        ' Only this comparison lowercases both sides. The "TB" checks compare the
                        ' names without changing case.
                        If arrListWorksheetName(iCount).ToString.ToLower = sTBProfileSheetName.ToLower Then
                            sDueWorkSheetName = sTBProfileSheetName
                            bCheckTB = True
                            bCheckUseTBProfile = False
                            Exit For
                        End If
                    Next
                    ' Still True means the profile sheet was not found, so the plain "TB" sheet is
                    ' tried instead.
                    If bCheckUseTBProfile = True Then
                        For iCount As Integer = 0 To arrListWorksheetName.Count - 1
                            If arrListWorksheetName(iCount) = "TB" Then
                                sDueWorkSheetName = "TB"
                                bCheckTB = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

            ' No usable sheet was found; this is the only path that sets MissingTBWorksheet.
            If bCheckTB = False Then
                gf_CheckMissingWorksheet = False
                sErrorType = "MissingTBWorksheet"
                Exit Function
            End If


        Catch ex As Exception
            ' On an exception the function returns False but leaves sErrorType unchanged.
            gf_CheckMissingWorksheet = False
        End Try

    End Function

    ''' <summary>
    ''' Converts an Excel column letter to its 1-based number. iIndex = 1 means a single letter. Any
    ''' other value reads the first two characters. Characters that are not letters give 0, and a
    ''' string shorter than two characters with iIndex not 1 throws and returns 0.
    ''' </summary>
    Function gf_FindColumnNumber(ByRef iCol As String, ByRef iIndex As Integer) As Integer
        Const iFIRSTCHARACTER As Short = 1
        Try
            gf_FindColumnNumber = 0
            Dim sTwoLetter As String
            Dim sFirstLetter As String
            Dim sSecondLetter As String
            Dim iFirstColNumber As Integer
            Dim iSecondColNumber As Integer

            If iIndex = iFIRSTCHARACTER Then
                Select Case iCol
                    Case "A", "a"
                        gf_FindColumnNumber = 1
                    Case "B", "b"
                        gf_FindColumnNumber = 2
                    Case "C", "c"
                        gf_FindColumnNumber = 3
                    Case "D", "d"
                        gf_FindColumnNumber = 4
                    Case "E", "e"
                        gf_FindColumnNumber = 5
                    Case "F", "f"
                        gf_FindColumnNumber = 6
                    Case "G", "g"
                        gf_FindColumnNumber = 7
                    Case "H", "h"
                        gf_FindColumnNumber = 8
                    Case "I", "i"
                        gf_FindColumnNumber = 9
                    Case "J", "j"
                        gf_FindColumnNumber = 10
                    Case "K", "k"
                        gf_FindColumnNumber = 11
                    Case "L", "l"
                        gf_FindColumnNumber = 12
                    Case "M", "m"
                        gf_FindColumnNumber = 13
                    Case "N", "n"
                        gf_FindColumnNumber = 14
                    Case "O", "o"
                        gf_FindColumnNumber = 15
                    Case "P", "p"
                        gf_FindColumnNumber = 16
                    Case "Q", "q"
                        gf_FindColumnNumber = 17
                    Case "R", "r"
                        gf_FindColumnNumber = 18
                    Case "S", "s"
                        gf_FindColumnNumber = 19
                    Case "T", "t"
                        gf_FindColumnNumber = 20
                    Case "U", "u"
                        gf_FindColumnNumber = 21
                    Case "V", "v"
                        gf_FindColumnNumber = 22
                    Case "W", "w"
                        gf_FindColumnNumber = 23
                    Case "X", "x"
                        gf_FindColumnNumber = 24
                    Case "Y", "y"
                        gf_FindColumnNumber = 25
                    Case "Z", "z"
                        gf_FindColumnNumber = 26
                End Select
            Else
                ' Any characters after the second are ignored.
                sTwoLetter = iCol
                sFirstLetter = sTwoLetter.Substring(0, 1)
                sSecondLetter = sTwoLetter.Substring(1, 1)
                iFirstColNumber = Me.gf_FindColumnNumber(sFirstLetter, iFIRSTCHARACTER)
                iSecondColNumber = Me.gf_FindColumnNumber(sSecondLetter, iFIRSTCHARACTER)

                ' Example: "AB" gives 26 * 1 + 2 = 28, and "ZZ" gives 26 * 26 + 26 = 702.
                gf_FindColumnNumber = 26 * iFirstColNumber + iSecondColNumber
            End If
        Catch ex As Exception
            gf_FindColumnNumber = 0
            GoTo Skip
        End Try
Skip:
    End Function

    ''' <summary>
    ''' Returns the largest of the four column numbers, starting from intCol1 and raising it
    ''' whenever a later value is bigger.
    ''' </summary>
    Public Function gf_RetrieveLastColumn(ByRef intCol1 As Integer, ByRef intCol2 As Integer, ByRef intCol3 As Integer, ByRef intCol4 As Integer) As Integer
        Try
            gf_RetrieveLastColumn = intCol1
            If gf_RetrieveLastColumn < intCol2 Then
                gf_RetrieveLastColumn = intCol2
            End If

            If gf_RetrieveLastColumn < intCol3 Then
                gf_RetrieveLastColumn = intCol3
            End If

            If gf_RetrieveLastColumn < intCol4 Then
                gf_RetrieveLastColumn = intCol4
            End If
        Catch ex As Exception
            gf_RetrieveLastColumn = 0
        End Try
    End Function

    ''' <summary>
    ''' Opens strLocation in a new Excel instance and copies A1:Z10000 of the named sheet into
    ''' Sheet1 of a new workbook. It then inserts a row of 1s across columns 1 to iCol4 and saves
    ''' the result in the export folder, returning the path through strNewExportLocation. Returns
    ''' True only when the save succeeds; any other path leaves the default False.
    ''' </summary>
    Public Function gf_CreateTempFile(ByRef strLocation As String, ByRef sExcelSheetName As String, ByRef strExportLocation As String, ByRef strNewExportLocation As String, ByRef iCol4 As Integer, ByRef sAccCodeCol As String, ByRef sAccDescCol As String) As Boolean
        Dim NewXLApp As Excel.Application = New Excel.ApplicationClass
        Dim missing As Object = System.Reflection.Missing.Value
        Dim NewWorkBook As Excel.Workbook = Nothing
        Dim newSheet As Excel.Worksheet = New Excel.WorksheetClass
        Try
            NewXLApp = New Excel.ApplicationClass
            NewWorkBook = NewXLApp.Workbooks.Add(missing)
            ' Depends on a new workbook having a sheet named "Sheet1"; if it does not, the outer
            ' Catch ends the call with False.
            newSheet = CType(NewWorkBook.Sheets("Sheet1"), Excel.Worksheet)
            ' Suppresses Excel prompts, such as the overwrite prompt when an earlier temp file is
            ' still present.
            NewXLApp.DisplayAlerts = False

            Dim xlWorkBook As Excel.Workbook = NewXLApp.Workbooks.Open(strLocation)
            Dim xlWorkSheet As Excel.Worksheet = xlWorkBook.Sheets(sExcelSheetName)
            'declared cell format
            xlWorkSheet.Range(sAccCodeCol + "1", sAccCodeCol + "10000").NumberFormat = "@"
            xlWorkSheet.Range(sAccDescCol + "1", sAccDescCol + "10000").NumberFormat = "@"

            xlWorkSheet.Range("A1", "Z10000").Copy()
            newSheet.Paste()
            ' Shifts the pasted data down one row so row 1 can hold the 1s. With iCol4 of 0 or
            ' less, that row stays empty.
            newSheet.Rows(1).insert()
            For iCount As Integer = 1 To iCol4
                newSheet.Cells(1, iCount) = 1
            Next
            ' The file name is fixed, so every call writes to the same temp file in the export
            ' folder.
            strNewExportLocation = strExportLocation + "\" + "TempFilezzz000999.xls"
            Try
                ' A freshly added workbook has no saved path yet, so this normally takes the
                ' SaveAs branch.
                If Not NewWorkBook.Path.Contains("http") Then
                    NewWorkBook.SaveAs(strNewExportLocation, True)
                Else
                    NewWorkBook.Save()
                End If
                gf_CreateTempFile = True
            Catch ex As Exception
                gf_CreateTempFile = False
                gclsError.gf_ErrorHandler(ex, True)
                gf_KillExcelProcess(NewXLApp, NewWorkBook)
            End Try

            gf_KillExcelProcess(NewXLApp, NewWorkBook)
        Catch ex As Exception
            gf_KillExcelProcess(NewXLApp, NewWorkBook)
        End Try
    End Function

End Class
