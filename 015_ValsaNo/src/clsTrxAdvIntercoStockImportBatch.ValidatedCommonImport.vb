' Validates the rows of an imported stock interco worksheet and writes validation errors back into
' the source workbook. gf_ValidatedImportCommonExcel reads the first table of the dataset row by
' row. It hands each failure to ps_ImportStockExcelValidation together with the error table, a
' column letter, a row number and a message number, and it appends only rows that pass every check
' to the caller's table. gf_ExportErrorWorkSheet then takes an error table with OriWorkSheetName,
' ColumnIndex, RowCode and ErrorMsg columns. It writes those entries as a linked error sheet,
' placed first in the workbook, saves the workbook and shuts down its Excel instance.
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness
Imports RalviRel
Imports DrateTix.clsExtend

Imports Microsoft.Win32
Imports System.Security
Imports Microsoft.Office.Interop
Imports System.IO

Partial Public Class clsTrxAdvIntercoStockImportBatch
    Inherits clsData


#Region "Excel Export Error logs"
    ''' <summary>
    ''' Opens strLocation in a new Excel instance and appends a sheet named sErrorWsName. It writes
    ''' a header row and one row per error, sizes the columns, moves the sheet to the front and
    ''' saves. It returns True on success. Any exception, including a sheet name the workbook
    ''' rejects, goes to the Catch, which closes Excel and returns False.
    ''' </summary>
    Public Function gf_ExportErrorWorkSheet(ByRef strLocation As String, ByRef tblErrorLog As DataTable, ByRef sErrorWsName As String) As Boolean
        ' Declared outside the Try so that the Catch block can still pass them to
        ' gf_KillExcelProcess.
        Dim errApp As Excel.Application = Nothing
        Dim errWb As Excel.Workbook = Nothing
        Try
            'Launch excel application
            Dim errWs As Excel.Worksheet
            Dim i As Integer
            Dim sIndexTitle, sErrOrWSLink As String
            Dim k, arrContraEnt As Integer
            Dim tblOrWSName As DataTable
            errApp = New Excel.Application
            ' Makes this private instance ignore remote DDE requests while the macro drives it.
            errApp.IgnoreRemoteRequests = True


            errWb = errApp.Workbooks.Open(strLocation)
            ' The new sheet is added after the current last worksheet, so index Count on the next
            ' line selects it.
            errWb.Sheets.Add(After:=errWb.Worksheets(errWb.Worksheets.Count))
            errWs = errWb.Worksheets(errWb.Worksheets.Count) ' Then select the newly added sheet (since it is always added as last)
            errWs.Name = sErrorWsName

            With errWs
                ' Row 1 is the bold header row, so data starts at sheet row 2.
                .Cells(1, 1) = "Index"
                .Cells(1, 2) = "Error Link"
                .Cells(1, 3) = "Error Message"
                .Rows(1).Font.Bold = True
            End With


            ' Index numbers start at 1. For table row k the code writes sheet row k + 2 with index
            ' k + 1; for example, k = 0 goes to row 2 with index 1.
            arrContraEnt = 1

            tblOrWSName = tblErrorLog
            ' An empty error table leaves the sheet with only its header.
            If tblOrWSName.Rows.Count > 0 Then

                For k = 0 To tblOrWSName.Rows.Count - 1
                    errWs.Cells(k + 2, 1) = arrContraEnt + k

                    '' Access Result sheet of different Entity - '=HYPERLINK("#'Ent - 007001001PL'!"&CELL("address",'Ent - 007001001PL'!AA40), "Click me")
                    sIndexTitle = ""
                    ' Builds a HYPERLINK formula that jumps to the cell address on the original
                    ' sheet and shows "Sheet!ColRow" as its text. The row is RowCode + 1, added
                    ' numerically before concatenation. For example, sheet Data, column C and
                    ' RowCode 5 give a link to 'Data'!C6 labelled Data!C6. A DBNull RowCode is
                    ' turned into a number by IsDBNumberNull before the addition.
                    sIndexTitle = "=HYPERLINK(""#""&CELL(""address""," & "'" & tblOrWSName.Rows(k).Item("OriWorkSheetName") & "'!" & tblOrWSName.Rows(k).Item("ColumnIndex") & IsDBNumberNull(tblOrWSName.Rows(k).Item("RowCode")) + 1 & ")," & """" & tblOrWSName.Rows(k).Item("OriWorkSheetName") & "!" & tblOrWSName.Rows(k).Item("ColumnIndex") & IsDBNumberNull(tblOrWSName.Rows(k).Item("RowCode")) + 1 & """" & ")"
                    errWs.Cells(k + 2, 2) = sIndexTitle

                    ' Column 3 receives the message text unchanged.
                    errWs.Cells(k + 2, 3) = tblOrWSName.Rows(k).Item("ErrorMsg")
                Next
            End If
            ' Clears only the local alias; the caller's error table is not touched.
            tblOrWSName = Nothing

            ' A2 is the first cell under the header row and is the cell passed to gf_FreezePanel.
            sErrOrWSLink = "A2"
            'Freeze panel
            Call gf_FreezePanel(sErrOrWSLink, errWs, errApp, errWb)


            With errWs
                ' The loop gives the three columns fixed widths before wrapping and AutoFit: Index
                ' 20, Error Link 40 and Error Message 150.
                For k = 0 To 2
                    Select Case k
                        Case Is = 0
                            i = 20
                        Case Is = 1
                            i = 40
                        Case Else
                            i = 150
                    End Select
                    .Columns(k + 1).ColumnWidth = i
                    .Columns(k + 1).WrapText = True
                    .Columns(k + 1).autofit()
                Next
            End With

            ' The sheet is moved before the first sheet and selected, so it is the active first
            ' sheet when the workbook is saved.
            errWs.Move(Before:=errWb.Sheets(1)) ' Make the error log as first sheet
            errWs.Select()


            ' Alerts are off during the save so that saving over the opened file does not stop on
            ' a prompt; they are turned back on afterwards.
            errApp.DisplayAlerts = False

            ' A workbook whose path contains "http" is saved in place; any other workbook is saved
            ' again under strLocation.
            If errWb.Path.Contains("http") = False Then
                errWb.SaveAs(strLocation)
            Else
                errWb.Save()
            End If
            errApp.DisplayAlerts = True
            ' Excel is shut down on the success path here, and also in the Catch.
            Call gf_KillExcelProcess(errApp, errWb)
            gf_ExportErrorWorkSheet = True

        Catch ex As Exception
            ' errApp is still Nothing if creating Excel failed, so the property is only set when
            ' an instance exists.
            If errApp IsNot Nothing Then errApp.DisplayAlerts = False
            Call gf_KillExcelProcess(errApp, errWb)
            gclsError.gf_ErrorHandler(ex, False)
            gf_ExportErrorWorkSheet = False
        End Try

    End Function

#End Region

#Region "Validation"
    ' INS0369 - OT2 Completion effort - Automation of Interco transactions for FX interco
    Public Function gf_ValidatedImportCommonExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                ByRef tblTable As DataTable, ByRef sContraEntityCode As String, ByRef blnImportSubGroup As Boolean, ByRef sEntity As String, ByRef sOrWorksheetName As String) As Boolean
        ' The result starts as True, and any rejected row turns it False. The loop still checks
        ' every row, so the error table collects all failures and every valid row is still added
        ' to tblTable. Expected source columns are Entity, StockCode, Stock, DealEntity, Quantity,
        ' Price, Value, CurrencyCode, Currency and Rate.
        Try
            gf_ValidatedImportCommonExcel = True

            With lExcelDataset
                ' If the dataset has no tables, or the first table has no rows, the function
                ' returns True and adds nothing.
                If .Tables.Count > 0 Then
                    Dim drNewTable As DataRow
                    Dim sEntityCode, sStockCode, sDealEntityCode, sValue, sManualValue, sCurrencyMethod, sRate, sManualRate, sLocalValue As String
                    Dim sQuantity, sPrice, sIsEntityCodeRef, sIsDealEntityCodeRef As String
                    Dim sMsg, sMsgError As String
                    Dim i As Integer

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' blnImport is reset for each row. Once it is False, the later
                                ' checks for that row are skipped, so a row normally logs one
                                ' error. The currency checks log two, under columns H and I.
                                Dim blnImport As Boolean = True

                                '### 1 - Validate Entity Code ###
                                sEntityCode = "" : sStockCode = "" : sIsEntityCodeRef = ""
                                ' All per-row outputs are cleared so that values from the previous
                                ' row cannot reach this row's output.
                                sDealEntityCode = "" : sIsDealEntityCodeRef = "" : sQuantity = "" : sPrice = "" : sValue = "" : sManualValue = ""
                                sCurrencyMethod = "" : sRate = "" : sManualRate = "" : sLocalValue = ""

                                ' Resolves the Entity text into sEntityCode and a reference flag.
                                ' On failure the error goes under column A: message 10 for a
                                ' subgroup import, or message 11 with the owner entity otherwise.
                                If pclsCommonUseCode.gf_ValidatedEntityRefEntity(Trim(.Rows(i).Item("Entity")), sEntityCode, sIsEntityCodeRef) = False Then
                                    ' If it is reference entity, Entity Re-concatenation validation will be exempted
                                    If blnImportSubGroup = True Then
                                        Call ps_ImportStockExcelValidation(tblErrorLog, "A", i + 1, 10, "", sOrWorksheetName) 'Invalid Reference Entity
                                    Else
                                        Call ps_ImportStockExcelValidation(tblErrorLog, "A", i + 1, 11, sEntity, sOrWorksheetName) 'Invalid Owner Entity
                                    End If

                                    gf_ValidatedImportCommonExcel = False
                                    blnImport = False
                                End If

                                '#### 2 - Validate if Reference Entity matched with selected Reference Entity ###
                                If blnImport = True Then
                                    ' Only non-reference entities ("No") must equal the selected
                                    ' contra entity; reference entities skip this check. A
                                    ' mismatch logs the same column A messages as an unresolved
                                    ' entity.
                                    If sIsEntityCodeRef = "No" Then
                                        If sEntityCode <> sContraEntityCode Then
                                            If blnImportSubGroup = True Then
                                                Call ps_ImportStockExcelValidation(tblErrorLog, "A", i + 1, 10, "", sOrWorksheetName) 'Invalid Reference Entity
                                            Else
                                                Call ps_ImportStockExcelValidation(tblErrorLog, "A", i + 1, 11, sEntity, sOrWorksheetName) 'Invalid Owner Entity
                                            End If

                                            gf_ValidatedImportCommonExcel = False
                                            blnImport = False
                                        End If
                                    End If
                                End If

                                '### 3 - Validate Stock Code ###
                                If blnImport = True Then
                                    ' Stock is validated by both code and name; the resolved code
                                    ' comes back in sStockCode. A failure logs message 6 on column
                                    ' C.
                                    If gf_ValidatedStock(Trim(.Rows(i).Item("StockCode")), Trim(.Rows(i).Item("Stock")), sStockCode) = False Then
                                        Call ps_ImportStockExcelValidation(tblErrorLog, "C", i + 1, 6, "inventory", sOrWorksheetName) 'Invalid Stock
                                        gf_ValidatedImportCommonExcel = False
                                        blnImport = False
                                    End If
                                End If

                                '### 4 - Validate Deal Enitty Code ###
                                If blnImport = True Then
                                    ' The dealing entity is resolved the same way as the owner
                                    ' entity, and its reference flag is kept for output. A failure
                                    ' logs message 7 on column D.
                                    If pclsCommonUseCode.gf_ValidatedEntityRefEntity(Trim(.Rows(i).Item("DealEntity")), sDealEntityCode, sIsDealEntityCodeRef) = False Then
                                        Call ps_ImportStockExcelValidation(tblErrorLog, "D", i + 1, 7, "dealing entity", sOrWorksheetName) 'Invalid entity code
                                        gf_ValidatedImportCommonExcel = False
                                        blnImport = False
                                    End If
                                End If

                                '### 5 - Validate if Entity Code is matched with Deal Entity Code ###
                                If blnImport = True Then
                                    ' Compares the trimmed raw texts, not the resolved codes. A
                                    ' row whose entity deals with itself logs message 8 on column
                                    ' D.
                                    If Trim(.Rows(i).Item("Entity")) = Trim(.Rows(i).Item("DealEntity")) Then
                                        Call ps_ImportStockExcelValidation(tblErrorLog, "D", i + 1, 8, "", sOrWorksheetName)
                                        gf_ValidatedImportCommonExcel = False
                                        blnImport = False
                                    End If
                                End If

                                '### 6 - Set Value ###
                                ' If Quantity and Price = 0 then allow to key manual value, else Value will be Quantity * Price
                                sQuantity = IsDBNumberNull(.Rows(i).Item("Quantity"))
                                ' sPrice is reformatted through gf_NumBoxFormatNumber for output,
                                ' but the zero test and the product below read the raw cells.
                                sPrice = IsDBNumberNull(.Rows(i).Item("Price"))
                                sPrice = gf_NumBoxFormatNumber(sPrice)

                                ' If either quantity or price is zero or blank, the sheet's own
                                ' Value column is taken as a manual value. Otherwise Value is the
                                ' product; for example, quantity 10 and price 3 give "30".
                                If IsDBNumberNull(.Rows(i).Item("Quantity")) = 0 Or IsDBNumberNull(.Rows(i).Item("Price")) = 0 Then
                                    sManualValue = "Yes"
                                Else
                                    sManualValue = "No"
                                End If

                                If sManualValue = "No" Then
                                    sValue = FormatNumber(IsDBNumberNull(.Rows(i).Item("Quantity")) * IsDBNumberNull(.Rows(i).Item("Price")), False)
                                Else
                                    sValue = IsDBNumberNull(.Rows(i).Item("Value"))
                                End If


                                ' A blank currency code or blank currency name skips currency
                                ' validation. The method becomes "1" only for a non-reference
                                ' entity in an owner import, and "2" in every other case. Nothing
                                ' is set for a row that is already rejected.
                                If IsDBStrNull(.Rows(i).Item("CurrencyCode")).Length = 0 Or IsDBStrNull(.Rows(i).Item("Currency")).Length = 0 Then
                                    If blnImport = True Then
                                        If Not blnImportSubGroup Then
                                            If sIsEntityCodeRef = "No" Then
                                                sCurrencyMethod = "1"
                                            Else
                                                sCurrencyMethod = "2"
                                            End If
                                        Else
                                            sCurrencyMethod = "2"
                                        End If
                                    End If
                                Else
                                    If blnImport = True Then
                                        ' First checks that the code and name form a known
                                        ' currency pair. A failure logs message 6 on both column H
                                        ' and column I.
                                        If pclsIntercoAdvInterco.gf_ValidatedCurrency(Trim(.Rows(i).Item("CurrencyCode")), Trim(.Rows(i).Item("Currency"))) = False Then
                                            Call ps_ImportStockExcelValidation(tblErrorLog, "H", i + 1, 6, "currency", sOrWorksheetName) 'Invalid currency code
                                            Call ps_ImportStockExcelValidation(tblErrorLog, "I", i + 1, 6, "currency", sOrWorksheetName) 'Invalid currency code
                                            gf_ValidatedImportCommonExcel = False
                                            blnImport = False
                                        End If
                                    End If

                                    If blnImport = True Then
                                        'Validate Currency Code and Currency
                                        If sIsEntityCodeRef = "No" Then
                                            sMsg = ""
                                            sMsgError = ""

                                            ' For a non-reference entity the currency is checked
                                            ' against that entity. A failure logs the returned
                                            ' texts under message 12; success fixes the method to
                                            ' "1".
                                            If pclsIntercoAdvInterco.gf_ValidatedCurrency(sEntityCode, sIsEntityCodeRef, Trim(.Rows(i).Item("CurrencyCode")), Trim(.Rows(i).Item("Currency")), sMsgError, sMsg) = False Then
                                                Call ps_ImportStockExcelValidation(tblErrorLog, "H", i + 1, 12, sMsgError, sOrWorksheetName) 'Incorrect Currency Code & Currency 
                                                Call ps_ImportStockExcelValidation(tblErrorLog, "I", i + 1, 12, sMsg, sOrWorksheetName)  'Incorrect Currency Code & Currency 
                                                gf_ValidatedImportCommonExcel = False
                                                blnImport = False
                                            Else
                                                sCurrencyMethod = "1"
                                            End If
                                        Else
                                            sMsg = ""
                                            sMsgError = ""
                                            ' For a reference entity this overload also receives
                                            ' the contra entity, the import mode and
                                            ' sCurrencyMethod. No method is assigned here on
                                            ' success.
                                            If pclsIntercoAdvInterco.gf_ValidatedCurrency(sEntityCode, sIsEntityCodeRef, sContraEntityCode, Trim(.Rows(i).Item("CurrencyCode")), Trim(.Rows(i).Item("Currency")), sMsgError, sMsg, sCurrencyMethod, blnImportSubGroup) = False Then
                                                Call ps_ImportStockExcelValidation(tblErrorLog, "H", i + 1, 12, sMsgError, sOrWorksheetName)
                                                Call ps_ImportStockExcelValidation(tblErrorLog, "I", i + 1, 12, sMsg, sOrWorksheetName)
                                                gf_ValidatedImportCommonExcel = False
                                                blnImport = False
                                            End If
                                        End If
                                    End If
                                End If


                                ' A nonzero Rate in the sheet is used as given. A zero or blank
                                ' Rate makes the code look up the rate.
                                If IsDBNumberNull(.Rows(i).Item("Rate")) <> 0 Then
                                    sManualRate = "Yes"
                                Else
                                    sManualRate = "No"
                                End If

                                If blnImport = True Then
                                    'Handle Local value & Manual value
                                    If sManualRate = "No" Then
                                        ' The number box only carries the rate that the retrieve
                                        ' functions write into its Text for the chosen period and
                                        ' "PL". Method "1" uses the row's entity, through the
                                        ' reference-entity lookup when the entity is a reference.
                                        ' Any other method uses the contra entity. The box is
                                        ' disposed once its text has been read.
                                        Dim txtNumBox As New DrateTix.FMerge_NumberBox

                                        If sCurrencyMethod = "1" Then
                                            If sIsEntityCodeRef = "No" Then
                                                Call gf_RetrieveCurrency(sEntityCode, txtNumBox, cboPeriod, "PL")
                                            Else

                                                Call gf_RetrieveRefEntityCurrency(sEntityCode, txtNumBox, cboPeriod, "PL")
                                            End If
                                        Else
                                            Call gf_RetrieveCurrency(sContraEntityCode, txtNumBox, cboPeriod, "PL")
                                        End If


                                        sRate = IsDBNumberNull(txtNumBox.Text)
                                        txtNumBox.Dispose()
                                    Else
                                        sRate = IsDBNumberNull(.Rows(i).Item("Rate"))

                                    End If

                                End If

                                If blnImport = True Then
                                    ' Local value is Value × Rate, formatted like Value; for
                                    ' example, Value 30 and rate 4 give "120".
                                    sLocalValue = FormatNumber(IsDBNumberNull(sValue) * IsDBNumberNull(sRate), False)

                                End If

                                If blnImport = True Then
                                    ' Insert into Grid
                                    drNewTable = tblTable.NewRow
                                    drNewTable("EntityCode") = sEntityCode
                                    drNewTable("Entity") = Trim(.Rows(i).Item("Entity"))
                                    drNewTable("IsReference") = sIsEntityCodeRef
                                    ' SubGroupCode is filled with the contra entity only for
                                    ' reference entities; for owner entities it stays empty.
                                    If sIsEntityCodeRef = "No" Then
                                        drNewTable("SubGroupCode") = ""
                                    Else
                                        drNewTable("SubGroupCode") = sContraEntityCode
                                    End If
                                    drNewTable("Fin_Adv_StockCode") = sStockCode
                                    drNewTable("Fin_Dealing_Entity_Code") = sDealEntityCode
                                    drNewTable("DealIsReference") = sIsDealEntityCodeRef

                                    drNewTable("Quantity") = sQuantity
                                    drNewTable("Price") = sPrice
                                    drNewTable("Value") = sValue
                                    drNewTable("ManualValue") = sManualValue
                                    drNewTable("CurrencyMethod") = sCurrencyMethod
                                    drNewTable("Rate") = sRate
                                    drNewTable("ManualRate") = sManualRate
                                    drNewTable("LocalValue") = sLocalValue
                                    ' Valid rows are appended to the caller's table, and rows
                                    ' already in it are left as they are.
                                    tblTable.Rows.Add(drNewTable)

                                End If

                            Next
                        End If
                    End With
                End If
            End With

            ' Leaves with whatever result the row checks produced.
            Exit Function
        Catch ex As Exception
            ' Any exception returns False. Rows already added to tblTable before the failure
            ' remain in it.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportCommonExcel = False
        End Try
    End Function
#End Region

End Class
