' Checks the rows of an imported worksheet and turns each row that passes into a new row of a
' notes setup table. Both functions walk the first table of the supplied DataSet one row at a
' time. Each row goes through a fixed chain of checks: first columns, financial transaction code,
' duplicate pair, Type value, Row_Values match, decimal place and nature. Each failure is written
' to the error-log table, and a row is appended to tblTable only when its per-row flag is still
' set at the end. A failure clears the overall result but the loop keeps going, so one call
' reports errors for every row. The second function runs the same chain with the same arguments
' and message numbers.
Imports FMergeBusiness
Imports RalviRel
Imports MelbeTor
Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits clsData

    ''' <summary>
    ''' Returns True only when every sheet row passed every check. Passing rows are appended to
    ''' tblTable and failures are logged into tblErrorLog under sOriWsName. An empty DataSet, one
    ''' with no tables, or a first table with no rows leaves both tables untouched and returns True.
    ''' </summary>
    Private Function gf_ValidatedImportUIExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, _
                                               ByRef tblTable As DataTable, ByRef dtblNotesCell As DataTable, _
                                               ByRef dtblMainTranxValueSetting As DataTable) _
                                               As Boolean
        ' Overall result: it is set True once and afterwards only ever cleared, so one bad row
        ' makes the whole call return False while later rows are still checked.
        Dim blnRes As Boolean
        Dim rowInd As Integer
        ' Per-row flag: it gates the duplicate, Type and Row_Values checks and the final append,
        ' and it is reset to True for each row.
        Dim blnVal As Boolean
        Dim sMainCatCode, sMainTranxCode, sMainCatName, sMainTranxName, sNature, sRowVal, sUserInputSetting As String
        Dim sDupRows() As DataRow
        Dim sErr As String
        Dim sDupNotesCellRows(), sDupTableRows() As DataRow
        Dim dtrow As DataRow
        Dim sSectionCode As String

        Try
            blnRes = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For rowInd = 0 To .Rows.Count - 1
                                ''validate first 4 column of excel
                                blnVal = True
                                ' Clear the per-row values so codes, names and settings from the
                                ' previous row cannot leak into this row's lookups or into the
                                ' appended row.
                                sMainCatCode = "" : sMainTranxCode = "" : sMainCatName = "" : sMainTranxName = ""
                                sRowVal = "" : sUserInputSetting = "" : sNature = ""
                                ' sMainCatCode and sMainTranxCode, as left by this call, drive
                                ' every later lookup for the row. A False return only marks the
                                ' call as failed; the remaining checks for this row still run.
                                If gf_ValidatedImportFirst4ColExcel(lExcelDataset, tblErrorLog, sOriWsName, rowInd, blnVal, _
                                                                    sMainCatCode, sMainTranxCode, dtblNotesCell, "", False) = False _
                                                                    Then
                                    blnRes = False
                                End If
                                ''validate financial row type
                                If gf_RetrieveFinMainTranxCode(blnVal, dtblNotesCell, sMainCatCode, sMainTranxCode, _
                                                               sMainCatName, sMainTranxName) = False Then
                                    ' sMainCatName and sMainTranxName, as left by this lookup, are
                                    ' handed on to the decimal-place check below.
                                    blnRes = False
                                End If
                                If blnVal Then
                                    ' tblTable already holds the rows appended earlier in this
                                    ' loop. A category/transaction pair that appears twice on the
                                    ' sheet therefore passes on its first occurrence and is
                                    ' rejected here on the second. The Count guard skips the
                                    ' Select while the table is still empty.
                                    If tblTable.Rows.Count > 0 Then
                                        ''error code H
                                        sDupRows = tblTable.Select("Fin_Notes_SubCategory_Code='" & sMainCatCode _
                                                           & "' AND Fin_Notes_SubTranx_Code='" & sMainTranxCode & "'")
                                        If sDupRows.Length > 0 Then
                                            ' The logged row number is one-based: rowInd 0 becomes
                                            ' "1" and rowInd 4 becomes "5". A duplicate is logged
                                            ' twice with message number 22, once under "A" and
                                            ' once under "C".
                                            ps_ImportNTFSExcelValidation(tblErrorLog, "A", CStr(rowInd + 1), sOriWsName, _
                                                                         CStr(22), "user input")
                                            ps_ImportNTFSExcelValidation(tblErrorLog, "C", CStr(rowInd + 1), sOriWsName, _
                                                                         CStr(22), "user input")
                                            blnRes = False : blnVal = False
                                        End If
                                    End If
                                End If
                                ' Runs only when the row is still valid. sRowVal, as left by the
                                ' first call, is compared with Row_Values below and stored as
                                ' ExtraType.
                                If blnVal Then
                                    ''validate financial Type on excel sheet (Type column)
                                    If gf_ValidatedNTFSRowValue(0, Trim(.Rows(rowInd).Item("Type")), sRowVal) = False Then
                                        sErr = ""
                                        ' This second call, with mode 1 and empty input, only
                                        ' obtains the text placed in the error entry with message
                                        ' number 13.
                                        gf_ValidatedNTFSRowValue(1, "", sErr)
                                        ps_ImportNTFSExcelValidation(tblErrorLog, "E", CStr(rowInd + 1), sOriWsName, _
                                                                     CStr(13), sErr)
                                        blnRes = False : blnVal = False
                                    End If
                                End If
                                If blnVal Then
                                    ''error code F
                                    sDupNotesCellRows = dtblNotesCell.Select("Fin_Notes_SubCategory_Code='" & sMainCatCode _
                                                               & "' AND Fin_Notes_SubTranx_Code='" & sMainTranxCode & "'")
                                    ' Only the first matching notes-cell row is compared, and a
                                    ' row with no match passes this check. A differing Row_Values
                                    ' value is logged as message 23 with no extra text.
                                    If sDupNotesCellRows.Length > 0 Then
                                        If sDupNotesCellRows(0).Item("Row_Values") <> sRowVal Then
                                            ps_ImportNTFSExcelValidation(tblErrorLog, "E", CStr(rowInd + 1), sOriWsName, _
                                                                        CStr(23), "")
                                            blnRes = False : blnVal = False
                                        End If
                                    End If
                                End If
                                ''validate decimal place
                                If gf_ValidatedImportDecimalPlaceExcel(lExcelDataset, tblErrorLog, sOriWsName, _
                                                                       rowInd, "F", blnVal, _
                                          sUserInputSetting, tblTable, sMainCatCode, sMainTranxCode, _
                                          dtblMainTranxValueSetting, sMainCatName, sMainTranxName) = False Then
                                    ' The decimal-place check is called for every row, even one
                                    ' already rejected, because blnVal is passed in rather than
                                    ' tested first. The sUserInputSetting it is given is later
                                    ' written to UserInputSetting.
                                    blnRes = False
                                End If
                                ''validate nature 
                                If gf_ValidatedImportNatureExcel(lExcelDataset, tblErrorLog, sOriWsName, rowInd, "G", _
                                                                 blnVal, sNature, tblTable, _
                                         sMainCatCode, sMainTranxCode, False) = False Then
                                    ' The nature check is likewise called whatever blnVal holds,
                                    ' and sNature ends up in the Nature column of the appended
                                    ' row.
                                    blnRes = False
                                End If
                                ' Append only rows whose flag is still True after every step
                                ' above.
                                If blnVal Then
                                    ' The section code defaults to "0" when dtblNotesCell has no
                                    ' row for the pair. Otherwise the first match's
                                    ' Fin_Notes_Section_Code is used.
                                    sSectionCode = "0"
                                    sDupTableRows = dtblNotesCell.Select("Fin_Notes_SubCategory_Code='" & sMainCatCode _
                                                               & "' AND Fin_Notes_SubTranx_Code='" & sMainTranxCode & "'")
                                    If sDupTableRows.Length > 0 Then sSectionCode = sDupTableRows(0).Item("Fin_Notes_Section_Code")

                                    dtrow = tblTable.NewRow
                                    dtrow("Fin_Notes_SubCategory_Code") = sMainCatCode
                                    dtrow("Fin_Notes_SubTranx_Code") = sMainTranxCode
                                    dtrow("Fin_Notes_Section_Code") = sSectionCode
                                    dtrow("ExtraType") = sRowVal
                                    ' Each row is stored with RowIndex "1". Only the codes,
                                    ' section, ExtraType, UserInputSetting and Nature carry sheet
                                    ' or lookup data; every other column is an empty string.
                                    dtrow("RowIndex") = "1"
                                    dtrow("FromRange") = ""
                                    dtrow("FromCOACode") = ""
                                    dtrow("ToRange") = ""
                                    dtrow("ToCOACode") = ""
                                    dtrow("ForwardOption") = ""
                                    dtrow("UserInputSetting") = sUserInputSetting
                                    dtrow("IsSectionAcc") = ""
                                    dtrow("SameAsSectionAcc") = ""
                                    dtrow("Nature") = sNature
                                    dtrow("Fin_TransactionHeaderCode") = ""
                                    dtrow("CFNature") = ""
                                    dtrow("Fin_TransferSubCatCode") = ""
                                    dtrow("CFTransferSubCatNature") = ""
                                    ' Adding the row here makes it visible to the duplicate check
                                    ' on later rows of the same sheet.
                                    tblTable.Rows.Add(dtrow)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
            Return blnRes
        Catch ex As Exception
            ' Any exception ends the loop at the current row. Rows appended before it stay in
            ' tblTable, and the call returns False.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs the same per-row chain as gf_ValidatedImportUIExcel, with the same letters and message
    ''' numbers, and builds the same row shape in tblTable. Its return value follows the same rule.
    ''' </summary>
    Private Function gf_ValidatedImportUIMinMaxExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable,
                                                     ByRef sOriWsName As String,
                                                     ByRef tblTable As DataTable, ByRef dtblNotesCell As DataTable,
                                                     ByRef dtblMainTranxValueSetting As DataTable) _
                                               As Boolean
        Dim blnRes As Boolean
        Dim rowInd As Integer
        Dim blnVal As Boolean
        Dim sMainCatCode, sMainTranxCode, sMainCatName, sMainTranxName, sNature, sRowVal, sUserInputSetting As String
        Dim sDupRows() As DataRow
        Dim sErr As String
        Dim sDupNotesCellRows(), sDupTableRows() As DataRow
        Dim dtrow As DataRow
        Dim sSectionCode As String

        Try
            ' Starts True and can only be cleared, so the return tells whether any row on the
            ' sheet failed.
            blnRes = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For rowInd = 0 To .Rows.Count - 1
                                ''validate first 4 column of excel
                                blnVal = True
                                ' Reset for each row so a rejected row's codes, Type value,
                                ' setting and nature are not reused.
                                sMainCatCode = "" : sMainTranxCode = "" : sMainCatName = "" : sMainTranxName = ""
                                sRowVal = "" : sUserInputSetting = "" : sNature = ""
                                ' A False return here marks the call as failed, but the row still
                                ' continues through the later checks.
                                If gf_ValidatedImportFirst4ColExcel(lExcelDataset, tblErrorLog, sOriWsName, rowInd, blnVal,
                                                                    sMainCatCode, sMainTranxCode, dtblNotesCell, "", False) = False _
                                                                    Then
                                    blnRes = False
                                End If
                                ''validate financial row type
                                If gf_RetrieveFinMainTranxCode(blnVal, dtblNotesCell, sMainCatCode, sMainTranxCode,
                                                               sMainCatName, sMainTranxName) = False Then
                                    blnRes = False
                                End If
                                ' Duplicates are found against rows this loop has already added.
                                ' For a sheet with the same pair on rows 1 and 3, row 1 is
                                ' appended and row 3 is logged as "3" with message 22.
                                If blnVal Then
                                    If tblTable.Rows.Count > 0 Then
                                        ''error code H
                                        sDupRows = tblTable.Select("Fin_Notes_SubCategory_Code='" & sMainCatCode _
                                                           & "' AND Fin_Notes_SubTranx_Code='" & sMainTranxCode & "'")
                                        If sDupRows.Length > 0 Then
                                            ps_ImportNTFSExcelValidation(tblErrorLog, "A", CStr(rowInd + 1), sOriWsName,
                                                                         CStr(22), "user input")
                                            ps_ImportNTFSExcelValidation(tblErrorLog, "C", CStr(rowInd + 1), sOriWsName,
                                                                         CStr(22), "user input")
                                            blnRes = False : blnVal = False
                                        End If
                                    End If
                                End If
                                If blnVal Then
                                    ''validate financial Type on excel sheet (Type column)
                                    If gf_ValidatedNTFSRowValue(0, Trim(.Rows(rowInd).Item("Type")), sRowVal) = False Then
                                        ' For a rejected Type value, mode 1 supplies the message
                                        ' text before the entry is logged as message 13.
                                        sErr = ""
                                        gf_ValidatedNTFSRowValue(1, "", sErr)
                                        ps_ImportNTFSExcelValidation(tblErrorLog, "E", CStr(rowInd + 1), sOriWsName,
                                                                     CStr(13), sErr)
                                        blnRes = False : blnVal = False
                                    End If
                                End If
                                If blnVal Then
                                    ''error code F
                                    sDupNotesCellRows = dtblNotesCell.Select("Fin_Notes_SubCategory_Code='" & sMainCatCode _
                                                               & "' AND Fin_Notes_SubTranx_Code='" & sMainTranxCode & "'")
                                    If sDupNotesCellRows.Length > 0 Then
                                        ' Row_Values of the first notes-cell match must equal the
                                        ' parsed Type value, and a mismatch is message 23.
                                        If sDupNotesCellRows(0).Item("Row_Values") <> sRowVal Then
                                            ps_ImportNTFSExcelValidation(tblErrorLog, "E", CStr(rowInd + 1), sOriWsName,
                                                                        CStr(23), "")
                                            blnRes = False : blnVal = False
                                        End If
                                    End If
                                End If
                                ''validate decimal place
                                If gf_ValidatedImportDecimalPlaceExcel(lExcelDataset, tblErrorLog, sOriWsName,
                                                                       rowInd, "F", blnVal,
                                          sUserInputSetting, tblTable, sMainCatCode, sMainTranxCode,
                                          dtblMainTranxValueSetting, sMainCatName, sMainTranxName) = False Then
                                    ' Not gated by blnVal, so this check is evaluated for rejected
                                    ' rows too and can still clear the overall result.
                                    blnRes = False
                                End If
                                ''validate nature 
                                If gf_ValidatedImportNatureExcel(lExcelDataset, tblErrorLog, sOriWsName, rowInd, "G",
                                                                 blnVal, sNature, tblTable,
                                         sMainCatCode, sMainTranxCode, False) = False Then
                                    ' The nature check is also evaluated regardless of blnVal, and
                                    ' its sNature value fills the Nature column.
                                    blnRes = False
                                End If
                                If blnVal Then
                                    ' The default section "0" applies when no notes-cell row
                                    ' matches the pair.
                                    sSectionCode = "0"
                                    sDupTableRows = dtblNotesCell.Select("Fin_Notes_SubCategory_Code='" & sMainCatCode _
                                                               & "' AND Fin_Notes_SubTranx_Code='" & sMainTranxCode & "'")
                                    If sDupTableRows.Length > 0 Then sSectionCode = sDupTableRows(0).Item("Fin_Notes_Section_Code")

                                    dtrow = tblTable.NewRow
                                    dtrow("Fin_Notes_SubCategory_Code") = sMainCatCode
                                    dtrow("Fin_Notes_SubTranx_Code") = sMainTranxCode
                                    dtrow("Fin_Notes_Section_Code") = sSectionCode
                                    dtrow("ExtraType") = sRowVal
                                    dtrow("RowIndex") = "1"
                                    dtrow("FromRange") = ""
                                    dtrow("FromCOACode") = ""
                                    dtrow("ToRange") = ""
                                    dtrow("ToCOACode") = ""
                                    dtrow("ForwardOption") = ""
                                    dtrow("UserInputSetting") = sUserInputSetting
                                    dtrow("IsSectionAcc") = ""
                                    dtrow("SameAsSectionAcc") = ""
                                    dtrow("Nature") = sNature
                                    dtrow("Fin_TransactionHeaderCode") = ""
                                    dtrow("CFNature") = ""
                                    dtrow("Fin_TransferSubCatCode") = ""
                                    dtrow("CFTransferSubCatNature") = ""
                                    ' The new row enters tblTable at once and is therefore seen by
                                    ' the duplicate check on subsequent rows.
                                    tblTable.Rows.Add(dtrow)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
            Return blnRes
        Catch ex As Exception
            ' Errors go to the shared handler. The False return does not undo rows already added
            ' to tblTable.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
End Class
