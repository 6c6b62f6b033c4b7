Imports FMergeBusiness
Imports Microsoft.Office.Interop


Partial Public Class clsAutomationEntReference
    Inherits FMergeBusiness.clsData


#Region " Ent Reference - Export error worksheet "
    ''' <summary>
    ''' Appends a sheet named sErrorWsName to the workbook at strLocation and writes one row per
    ''' tblErrorLog entry (index, link to the faulty cell, message). It then places the sheet before
    ''' sSelectedWSName and saves back to the same file. Any exception is caught, logged and returns False.
    ''' </summary>
    Public Function gf_ExportErrorWorkSheet(ByRef strLocation As String, _
                                                ByRef tblErrorLog As DataTable, _
                                                ByRef sErrorWsName As String, _
                                                ByRef sSelectedWSName As String) As Boolean

        Dim objErrorApp As Excel.Application = Nothing
        Dim objErrorBook As Excel.Workbook = Nothing

        Try

            Dim sIndex As Integer
            Dim iRowCount As Integer
            Dim sFormula As String
            Dim sLinkName As String

            objErrorApp = New Excel.ApplicationClass
            Dim objErrorSheet As Excel.Worksheet
            Dim iColWidth As Integer


            'Tie up excel application
            objErrorApp.IgnoreRemoteRequests = True


            'tie up excel workbook object
            objErrorBook = objErrorApp.Workbooks.Open(strLocation)
            'Create temp worksheet
            objErrorBook.Sheets.Add(, objErrorBook.Worksheets(objErrorBook.Worksheets.Count))

            'rename temp worksheet to be Paste Sheet
            objErrorSheet = objErrorBook.Worksheets(objErrorBook.Worksheets.Count)
            ' Excel rejects a sheet name that is already in use or invalid, for example longer
            ' than 31 characters. The resulting exception ends the export before anything is
            ' saved.
            objErrorSheet.Name = sErrorWsName

            'Put column header
            With objErrorSheet
                .Cells(1, 1) = "Index"
                .Cells(1, 2) = "Error Link"
                .Cells(1, 3) = "Error Message"
                .Rows(1).Font.Bold = True
            End With


            'Put each record from the table to the Excel 
            'sheet named "Err - Concated Fields"
            sIndex = 1

            'put the value from the Error table to the sheet
            With tblErrorLog
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        ' Data starts at sheet row 2 under the header, and Index counts from 1.
                        ' Example: log row 0 goes to sheet row 2 with index 1.
                        objErrorSheet.Cells(iRowCount + 2, 1) = sIndex + iRowCount 'Index

                        'Error LINK on second column
                        sFormula = ""
                        ' Builds =HYPERLINK("#"&CELL("address",'Sheet'!B4),"Sheet!B4"). CELL
                        ' returns the full address of the referenced cell, and the leading "#"
                        ' makes HYPERLINK jump to it inside this workbook. Example: OriWorksheet
                        ' "Entity", ColumnIndex "B" and RowCode 3 give a link to Entity!B4. The +1
                        ' moves past the header row, so RowCode 1 is sheet row 2. The sheet name
                        ' is quoted inside CELL so names with spaces still resolve.
                        sFormula = "=HYPERLINK(" & ControlChars.Quote & "#" & ControlChars.Quote & "&" & "CELL(" & ControlChars.Quote & "address" & ControlChars.Quote & _
                                            ",'" & .Rows(iRowCount).Item("OriWorksheet") & "'" & "!" & .Rows(iRowCount).Item("ColumnIndex") & (IsDBNumberNull(.Rows(iRowCount).Item("RowCode")) + 1) & ")," & ControlChars.Quote & _
                                              .Rows(iRowCount).Item("OriWorksheet") & "!" & .Rows(iRowCount).Item("ColumnIndex") & (IsDBNumberNull(.Rows(iRowCount).Item("RowCode")) + 1) & ControlChars.Quote & ")"

                        objErrorSheet.Cells(iRowCount + 2, 2) = sFormula

                        'Error Message on third column
                        objErrorSheet.Cells(iRowCount + 2, 3) = .Rows(iRowCount).Item("ErrorMsg") 'Error Message
                    Next
                End If
            End With

            'Call Freeze Pane function
            gf_FreezePanel("A2", objErrorSheet, objErrorApp, objErrorBook)

            'Adjust Column Width for Name, Code, Owner column
            With objErrorSheet
                ' The loop counter is a column offset here. Columns 1 to 3 get widths 20, 40 and
                ' 150 before wrapping and autofit.
                For iRowCount = 0 To 2
                    Select Case iRowCount
                        Case 0
                            iColWidth = 20
                        Case 1
                            iColWidth = 40
                        Case Else
                            iColWidth = 150
                    End Select
                    .Columns(iRowCount + 1).ColumnWidth = iColWidth
                    .Columns(iRowCount + 1).WrapText = True
                    .Columns(iRowCount + 1).autofit
                Next
            End With


            'Move error worksheet in front of the selected worksheet
            objErrorSheet.Move(objErrorBook.Sheets(sSelectedWSName))

            'bring the error sheet to be selected
            objErrorSheet.Select()

            ' With alerts off, SaveAs over the existing file does not prompt for overwrite. Alerts
            ' are turned back on before the process is closed.
            objErrorApp.DisplayAlerts = False
            ' Paths containing "http" are saved in place with Save, and all others with SaveAs to
            ' the same name.
            If Not objErrorBook.Path.Contains("http") Then
                objErrorBook.SaveAs(Filename:=strLocation, _
                                AccessMode:=Microsoft.Office.Interop.Excel.XlSaveAsAccessMode.xlNoChange)
            Else
                objErrorBook.Save()
            End If
            objErrorApp.DisplayAlerts = True

            ' Must come after the save. If an earlier step throws, this line is not reached.
            gf_KillExcelProcess(objErrorApp, objErrorBook)
            gf_ExportErrorWorkSheet = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_KillExcelProcess(objErrorApp, objErrorBook)
        End Try

    End Function

#End Region


#Region " Validate Ent Reference  "

    ''' <summary>
    ''' Validate the content of Excel worksheet according to the DB value
    ''' </summary>
    ''' <param name="lExcelDataset">Excel worksheet that contain all the data to import</param>
    ''' <param name="tblErrorLog">Data table which contain the logs</param>
    ''' <param name="blnAllowOverwrite">Boolean value which indicate whether to allow overwrite</param>
    ''' <param name="sOriWsName">Original worksheet name which is used in the message description</param>
    ''' <param name="tblTable">Data table that will contain all the combination of valid fields to be updated into DB</param>
    Private Function gf_ValidatedImportRefEntityExcel(ByRef lExcelDataset As DataSet, _
                                            ByRef tblErrorLog As DataTable, _
                                            ByRef blnAllowOverwrite As Boolean, _
                                            ByRef sOriWsName As String, _
                                            ByRef tblTable As DataTable) As Boolean

        ' Checks run in order and stop at the first failure for a row, so each row logs one error
        ' (two for currency). Later rows are still checked, and any failure makes the result
        ' False. Cells are read through Trim without a null guard, so a DBNull cell raises a cast
        ' error. The Catch then reports it and returns False, and rows already added stay in
        ' tblTable.
        Try

            Dim iRowCount As Integer
            Dim blnRowIsValid As Boolean
            Dim sRefEntityCode As String
            Dim sCurrencyCode As String
            Dim sIndustryCode As String

            'Set default value
            gf_ValidatedImportRefEntityExcel = True

            'Start validation for each field
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRowCount = 0 To .Rows.Count - 1
                                blnRowIsValid = True
                                sRefEntityCode = ""
                                sCurrencyCode = ""
                                sIndustryCode = ""

                                'Check the value for Code, if it already exists in the table then set error or allow to update
                                gf_ValidatedRefEntity(Trim(.Rows(iRowCount).Item("Code")), sRefEntityCode)
                                If sRefEntityCode <> "" Then
                                    If Not blnAllowOverwrite Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowCount + 1, sOriWsName, 4, "")
                                        gf_ValidatedImportRefEntityExcel = False
                                        blnRowIsValid = False
                                    End If
                                End If

                                'Check if Code is unique, then only proceed further
                                If blnRowIsValid Then
                                    Dim sCode As String = Trim(.Rows(iRowCount).Item("Code"))
                                    ' Doubling single quotes escapes them for the Select filter
                                    ' literal, so O'Neil becomes 'O''Neil'. The unescaped value is
                                    ' what gets stored in the row.
                                    sCode = sCode.Replace("'", "''")
                                    Dim foundRow() = tblTable.Select("Code = '" & sCode & "'")
                                    If foundRow.Length > 0 Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowCount + 1, sOriWsName, 5, "code")
                                        gf_ValidatedImportRefEntityExcel = False
                                        blnRowIsValid = False
                                    End If
                                End If

                                'Check the value for Name, if it already exists in the table then set error or allow to update
                                If blnRowIsValid Then
                                    If Not gf_ValidatedRefEntity(Trim(.Rows(iRowCount).Item("Description")), 1, sRefEntityCode) Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowCount + 1, sOriWsName, 6, "redundantDescription")
                                        gf_ValidatedImportRefEntityExcel = False
                                        blnRowIsValid = False
                                    End If
                                End If

                                'Check if Name is unique, then only proceed further
                                If blnRowIsValid Then
                                    If Not gf_ValidatedEntity(1, Trim(.Rows(iRowCount).Item("Code"))) Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowCount + 1, sOriWsName, 6, "RedundantName")
                                        gf_ValidatedImportRefEntityExcel = False
                                        blnRowIsValid = False
                                    End If
                                End If

                                'Check the value for Name, if it already exists in the table then set error or allow to update
                                If blnRowIsValid Then
                                    If Not gf_ValidatedEntity(2, Trim(.Rows(iRowCount).Item("Description"))) Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowCount + 1, sOriWsName, 6, "redundantDescription")
                                        gf_ValidatedImportRefEntityExcel = False
                                        blnRowIsValid = False
                                    End If
                                End If

                                'Check if Name is unique, then only proceed further
                                If blnRowIsValid Then
                                    Dim sDesc As String = Trim(.Rows(iRowCount).Item("Description"))
                                    sDesc = sDesc.Replace("'", "''")
                                    Dim foundRow() = tblTable.Select("Description = '" & sDesc & "'")
                                    If foundRow.Length > 0 Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowCount + 1, sOriWsName, 5, "company name")
                                        gf_ValidatedImportRefEntityExcel = False
                                        blnRowIsValid = False
                                    End If
                                End If

                                'Check the value for Short Name, if it already exists in the table then set error or allow to update
                                If blnRowIsValid Then
                                    If Not gf_ValidatedRefEntity(Trim(.Rows(iRowCount).Item("ShortDesc")), 2, sRefEntityCode) Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRowCount + 1, sOriWsName, 6, "redundantShortDescription")
                                        gf_ValidatedImportRefEntityExcel = False
                                        blnRowIsValid = False
                                    End If
                                End If

                                'Check if Short Name is unique, then only proceed further
                                If blnRowIsValid Then
                                    If Not gf_ValidatedEntity(3, Trim(.Rows(iRowCount).Item("ShortDesc"))) Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRowCount + 1, sOriWsName, 6, "redundantShortDescription")
                                        gf_ValidatedImportRefEntityExcel = False
                                        blnRowIsValid = False
                                    End If
                                End If

                                'Check if Short Name is unique, then only proceed further
                                If blnRowIsValid Then
                                    Dim sDesc As String = Trim(.Rows(iRowCount).Item("ShortDesc"))
                                    sDesc = sDesc.Replace("'", "''")
                                    Dim foundRow() = tblTable.Select("Short_Description = '" & sDesc & "'")
                                    If foundRow.Length > 0 Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRowCount + 1, sOriWsName, 5, "company short name")
                                        gf_ValidatedImportRefEntityExcel = False
                                        blnRowIsValid = False
                                    End If
                                End If

                                'Check Currency
                                If blnRowIsValid Then
                                    ' Currency code and name are validated as a pair, so a
                                    ' mismatch flags both columns D and E.
                                    If Not gf_ValidatedCurrency(Trim(.Rows(iRowCount).Item("CurrencyCode")), Trim(.Rows(iRowCount).Item("Currency")), sCurrencyCode) Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRowCount + 1, sOriWsName, 8, "currency")
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iRowCount + 1, sOriWsName, 8, "currency")

                                        gf_ValidatedImportRefEntityExcel = False
                                        blnRowIsValid = False
                                    End If
                                End If

                                'Check Converting Ref Entity Method
                                If blnRowIsValid Then
                                    If Not gf_ValidatedConvMethod(Trim(.Rows(iRowCount).Item("WeightedPLCompute")), sIndustryCode) Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "F", iRowCount + 1, sOriWsName, 11, "")
                                        gf_ValidatedImportRefEntityExcel = False
                                        blnRowIsValid = False
                                    End If
                                End If

                                'Combine all field now. 
                                If blnRowIsValid Then
                                    Dim dr As DataRow
                                    dr = tblTable.NewRow
                                    dr("Fin_EntityReference_Code") = sRefEntityCode
                                    dr("Code") = Trim(.Rows(iRowCount).Item("Code"))
                                    dr("Description") = Trim(.Rows(iRowCount).Item("Description"))
                                    dr("Short_Description") = Trim(.Rows(iRowCount).Item("ShortDesc"))
                                    dr("Fin_CurrencyCode") = sCurrencyCode
                                    dr("WeightedPLCompute") = sIndustryCode

                                    ' These flags do not come from the sheet and start at "0" for
                                    ' every imported entity.
                                    dr("CustomerLocation") = "0"
                                    dr("CustomerAssets") = "0"
                                    dr("BusinessSegment") = "0"

                                    ' Adding the row here is what lets the Select checks on Code,
                                    ' Description and Short_Description catch repeats inside the
                                    ' sheet. The first occurrence is kept and later ones get error
                                    ' 5.
                                    tblTable.Rows.Add(dr)


                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportRefEntityExcel = False
        End Try

    End Function


    ''' <summary>
    ''' Validates business segment rows against tblRefEntityTable, which holds the entity rows
    ''' accepted from sRefEntityWsName, and collects valid rows in tblTable. As with entities, only
    ''' the first failing check per row is logged, and any failure makes the result False. IsDefault
    ''' is the only cell read with a null guard.
    ''' </summary>
    Private Function gf_ValidatedImportBizSegExcel(ByRef lExcelDataset As DataSet, _
                                            ByRef tblRefEntityTable As DataTable, _
                                            ByRef tblErrorLog As DataTable, _
                                            ByRef sOriWsName As String, _
                                            ByRef sRefEntityWsName As String, _
                                            ByRef tblTable As DataTable) As Boolean
        Try

            Dim iRowCount As Integer
            Dim blnRowIsValid As Boolean
            Dim sIndustriesCode As String
            Dim sEntityCode As String
            Dim sEntityDesc As String

            'Set default value
            gf_ValidatedImportBizSegExcel = True

            'Start validation for each field
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For iRowCount = 0 To .Rows.Count - 1
                                blnRowIsValid = True
                                sIndustriesCode = ""
                                sEntityCode = Trim(.Rows(iRowCount).Item("EntityCode"))
                                sEntityDesc = Trim(.Rows(iRowCount).Item("EntityDesc"))
                                sEntityCode = sEntityCode.Replace("'", "''")
                                sEntityDesc = sEntityDesc.Replace("'", "''")

                                ' Code and description must both match the same entity row. A
                                ' mismatch in either flags columns A and B, with the entity
                                ' worksheet named in the message.
                                Dim foundRows() = tblRefEntityTable.Select("Code = '" & sEntityCode & "' AND Description = '" & sEntityDesc & "'")
                                If foundRows.Length = 0 Then
                                    ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRowCount + 1, sOriWsName, 7, sRefEntityWsName)
                                    ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRowCount + 1, sOriWsName, 7, sRefEntityWsName)
                                    gf_ValidatedImportBizSegExcel = False
                                    blnRowIsValid = False
                                End If

                                'Check Industry code and description if matched
                                If blnRowIsValid Then
                                    ' Industry code and description are validated as a pair, and
                                    ' sIndustriesCode is then used in the saved row.
                                    If Not gf_ValidatedIndustry(Trim(.Rows(iRowCount).Item("Code")), Trim(.Rows(iRowCount).Item("Description")), sIndustriesCode) Then
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRowCount + 1, sOriWsName, 8, "industry")
                                        ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRowCount + 1, sOriWsName, 8, "industry")
                                        gf_ValidatedImportBizSegExcel = False
                                        blnRowIsValid = False
                                    End If
                                End If

                                'Check for IsDefault - it only allows "yes" value, so only check if value isn't empty
                                If blnRowIsValid Then
                                    ' Any non-empty IsDefault value counts as a default claim, and
                                    ' an empty one is never checked.
                                    If Trim(IsDBStrNull(.Rows(iRowCount).Item("IsDefault"))) <> "" Then
                                        ' Flags a second default for the same entity among rows
                                        ' already accepted. DataTable.Select compares strings
                                        ' case-insensitively by default, so "Yes" here matches the
                                        ' lowercased "yes" stored below. sEntityCode is already
                                        ' quote-escaped.
                                        Dim foundDefaultRows() = tblTable.Select("EntityCode = '" & sEntityCode & "' AND IsDefault = '" & Trim(.Rows(iRowCount).Item("IsDefault")).Replace("'", "''") & "'")
                                        If foundDefaultRows.Length > 0 Then
                                            ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iRowCount + 1, sOriWsName, 9, "")
                                            gf_ValidatedImportBizSegExcel = False
                                            blnRowIsValid = False
                                        End If
                                    End If
                                End If

                                'Combine all field now. 
                                If blnRowIsValid Then
                                    Dim dr As DataRow
                                    dr = tblTable.NewRow
                                    dr("EntityCode") = Trim(.Rows(iRowCount).Item("EntityCode"))
                                    dr("Fin_IndustriesCode") = sIndustriesCode
                                    ' Stored lowercased, and empty when the cell is blank.
                                    dr("IsDefault") = Trim(IsDBStrNull(.Rows(iRowCount).Item("IsDefault"))).ToLower
                                    tblTable.Rows.Add(dr)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportBizSegExcel = False
        End Try
    End Function

#End Region


End Class
