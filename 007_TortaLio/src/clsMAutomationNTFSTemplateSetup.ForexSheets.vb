' Validates the rows of an uploaded Excel sheet for two extra-type layouts, "Forex1" and "Forex2",
' and turns each row that passes into a new row of tblTable. Both functions walk the first table
' of the dataset row by row, with a per-row flag bResult that any check can clear, and record
' every failure in tblErrorLog through ps_ImportNTFSExcelValidation using the sheet name and a
' 1-based row number. A failed row makes the overall result False but does not stop the loop, so
' every row is checked and all its errors are logged in one pass. Checks run in a fixed order
' (first four columns, main transaction lookup, self-reference, source lookup, notes-cell mapping,
' value, nature), and later checks receive bResult so they can tell that earlier ones failed.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports FMergeControl
Imports FMergeBusiness

Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits clsData

#Region "Excel Upload"
    ''' <summary>
    ''' Handles the "Forex1" layout, where each row names a target sub category and sub transaction
    ''' plus a separate source sub category and source sub transaction; the source pair is resolved
    ''' and must map to a notes cell whose Row_Values is Account, Values1 or Values3. Valid rows are
    ''' appended to tblTable; errors go to tblErrorLog. Returns False if any row failed or an
    ''' exception occurred.
    ''' </summary>
    Private Function gf_ValidatedImportDynForexExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String,
                                                   ByRef tblTable As DataTable, ByRef dtblNotesCell As DataTable, ByRef dtblMainTranxValueSetting As DataTable) As Boolean
        Dim dNewRow As DataRow
        ' Code variables are cleared at the start of every row and passed to the lookup helpers
        ' that resolve them, then written into the new tblTable row.
        Dim sSubCatCode, sSubTranxCode, sSourceSubCatCode, sSourceSubTranxCode, sNature, sUserInputSetting As String
        Dim bResult As Boolean
        Dim iRow As Integer
        Dim sWording As String
        Dim sMain, sValueSetting As String
        Try
            ' The result starts True and is only ever set to False, so one bad row makes the whole
            ' import fail while the remaining rows are still checked.
            gf_ValidatedImportDynForexExcel = True
            With lExcelDataset
                ' An empty dataset or an empty first table falls through and returns True with
                ' nothing added to tblTable.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                ' Resetting every value per row keeps codes resolved for the
                                ' previous row from leaking into this row's checks or into the row
                                ' added to tblTable.
                                bResult = True
                                sSubCatCode = ""
                                sSubTranxCode = ""
                                sMain = ""
                                sValueSetting = ""
                                sSourceSubCatCode = ""
                                sSourceSubTranxCode = ""
                                sUserInputSetting = ""
                                sNature = ""

                                ' Validates the target columns against dtblNotesCell for the
                                ' "Forex1" type; it may clear bResult, and its False return fails
                                ' the import without skipping the later checks.
                                If gf_ValidatedImportFirst4ColExcel(lExcelDataset, tblErrorLog, sOriWsName, iRow, bResult, sSubCatCode, sSubTranxCode,
                                                           dtblNotesCell, "Forex1", True) = False Then gf_ValidatedImportDynForexExcel = False
                                ' Retrieves the main transaction code and value setting for the
                                ' target pair; sMain and sValueSetting are later handed to the
                                ' decimal check on column I.
                                If gf_RetrieveFinMainTranxCode(bResult, dtblNotesCell, sSubCatCode, sSubTranxCode, sMain, sValueSetting) = False Then gf_ValidatedImportDynForexExcel = False

                                If bResult = True Then
                                    ' A row whose source code and name equal its target code and
                                    ' name, for both sub category and sub transaction, refers to
                                    ' itself; all four pairs must match, so a row with SubCatCode
                                    ' "X" and SourceSubCatCode "X" still passes if any other pair
                                    ' differs.
                                    If Trim(IsDBStrNull(.Rows(iRow).Item("SubCatCode"))) = Trim(IsDBStrNull(.Rows(iRow).Item("SourceSubCatCode"))) And Trim(IsDBStrNull(.Rows(iRow).Item("SubCat"))) = Trim(IsDBStrNull(.Rows(iRow).Item("SourceSubCat"))) And
                                        Trim(IsDBStrNull(.Rows(iRow).Item("SubTranxCode"))) = Trim(IsDBStrNull(.Rows(iRow).Item("SourceSubTranxCode"))) And Trim(IsDBStrNull(.Rows(iRow).Item("SubTranx"))) = Trim(IsDBStrNull(.Rows(iRow).Item("SourceSubTranx"))) Then

                                        ' Error code 18 is logged against each of columns A to H
                                        ' so every cell involved in the self-reference is flagged.
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "A", iRow + 1, sOriWsName, 18, "")
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "B", iRow + 1, sOriWsName, 18, "")
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "C", iRow + 1, sOriWsName, 18, "")
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "D", iRow + 1, sOriWsName, 18, "")
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", iRow + 1, sOriWsName, 18, "")
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "F", iRow + 1, sOriWsName, 18, "")
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "G", iRow + 1, sOriWsName, 18, "")
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "H", iRow + 1, sOriWsName, 18, "")

                                        ' Only checked when the earlier steps passed, so a
                                        ' self-reference error is not reported on a row that
                                        ' already failed.
                                        gf_ValidatedImportDynForexExcel = False
                                        bResult = False
                                    End If
                                End If

                                'validate sub category
                                If gf_ValidatedNTFSSubCat(Trim(IsDBStrNull(.Rows(iRow).Item("SourceSubCatCode"))), Trim(IsDBStrNull(.Rows(iRow).Item("SourceSubCat"))), sSourceSubCatCode) = False Then
                                    ' The source sub category lookup runs whether or not bResult
                                    ' is already False, so its error is reported alongside earlier
                                    ' ones for the same row.
                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", iRow + 1, sOriWsName, 14, "NTFS sub category (source)")
                                    gf_ValidatedImportDynForexExcel = False
                                    bResult = False
                                End If

                                'validate sub transaction
                                If gf_ValidatedNTFSSubTranx(Trim(IsDBStrNull(.Rows(iRow).Item("SourceSubTranxCode"))), Trim(IsDBStrNull(.Rows(iRow).Item("SourceSubTranx"))), sSourceSubTranxCode) = False Then
                                    ' Same as the sub category check, for the source sub
                                    ' transaction; its error is logged against column G.
                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "G", iRow + 1, sOriWsName, 14, "NTFS sub transaction (source)")
                                    gf_ValidatedImportDynForexExcel = False
                                    bResult = False
                                End If

                                '***
                                If bResult = True Then
                                    '2) Fin_Notes_SubTranx_Code must be mapped to '' [Column] ''.
                                    With dtblNotesCell
                                        Dim drs() As DataRow
                                        ' The resolved source sub category and source sub
                                        ' transaction must appear together in one row of
                                        ' dtblNotesCell.
                                        drs = .Select("Fin_Notes_SubCategory_Code = '" & sSourceSubCatCode & "' AND Fin_Notes_SubTranx_Code = '" & sSourceSubTranxCode & "'")

                                        ' No mapping at all is logged as code 16 on both source
                                        ' code columns, E and G.
                                        If drs.Length = 0 Then
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", iRow + 1, sOriWsName, 16, "")
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "G", iRow + 1, sOriWsName, 16, "")

                                            gf_ValidatedImportDynForexExcel = False
                                            bResult = False
                                        Else
                                            Dim drs2() As DataRow
                                            ' A mapping exists, so it is now narrowed to the cell
                                            ' rows whose Row_Values is Account, Values1 or
                                            ' Values3; only those can serve as a source.
                                            drs2 = .Select("Fin_Notes_SubCategory_Code = '" & sSourceSubCatCode & "' AND Fin_Notes_SubTranx_Code = '" & sSourceSubTranxCode & "' AND Row_Values IN ('Account', 'Values1', 'Values3')") 'add on 19/10/2020
                                            If drs2.Length = 0 Then
                                                'Modified on 29/4/2015 - Start
                                                Dim sSql2, sErrorMsg As String
                                                sErrorMsg = ""
                                                sWording = ""
                                                Dim dsDataSet As New DataSet
                                                ' Reads the display wording for "Forex1" from
                                                ' M_SystemParameter for use in the error text; if no
                                                ' row comes back the wording stays empty.
                                                sSql2 = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_Values2' AND ParameterID = 'Forex1'"
                                                dsDataSet = clsConnection.gf_ExecuteDataset(sSql2)
                                                If dsDataSet.Tables.Count > 0 Then
                                                    If dsDataSet.Tables(0).Rows.Count > 0 Then
                                                        sWording = CStr(dsDataSet.Tables(0).Rows(0)("Description"))
                                                    End If
                                                End If
                                                ' Builds the error text from the descriptions of the
                                                ' allowed Row_Values. Each description is appended
                                                ' followed by " or ", and on the last one the
                                                ' trailing "or " is cut off and the "Forex1" wording
                                                ' appended; descriptions P, Q and R give a message
                                                ' listing ''P'' or ''Q'' or ''R'' followed by for
                                                ' and the wording. If the query returns nothing the
                                                ' message stays empty.
                                                sSql2 = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_Values2' AND ParameterID IN ('Account', 'Values1', 'Values3')" 'modified on 19/10/2020
                                                dsDataSet = clsConnection.gf_ExecuteDataset(sSql2)
                                                If dsDataSet.Tables.Count > 0 Then
                                                    If dsDataSet.Tables(0).Rows.Count > 0 Then
                                                        sErrorMsg = "You are only allowed to select "
                                                        For i = 0 To dsDataSet.Tables(0).Rows.Count - 1
                                                            sErrorMsg = sErrorMsg & "''" & dsDataSet.Tables(0).Rows(i)("Description") & "''" & " or "
                                                            If i = dsDataSet.Tables(0).Rows.Count - 1 Then
                                                                sErrorMsg = sErrorMsg.Remove(sErrorMsg.Length - 3, 3)
                                                                sErrorMsg = sErrorMsg & " for ''" & sWording & "''"
                                                            End If
                                                        Next
                                                    End If
                                                End If

                                                ' Error code 13 carries the built message and is
                                                ' logged on both columns E and G.
                                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", iRow + 1, sOriWsName, 13, sErrorMsg)
                                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "G", iRow + 1, sOriWsName, 13, sErrorMsg)

                                                'Modified on 29/4/2015 - End

                                                gf_ValidatedImportDynForexExcel = False
                                                bResult = False
                                            End If
                                        End If
                                    End With
                                End If
                                '***

                                'validate values - by default it is imported as value is allowed to enter decimal
                                If gf_ValidatedImportDecimalPlaceExcel(lExcelDataset, tblErrorLog, sOriWsName, iRow, "I", bResult,
                                                                        sUserInputSetting, tblTable, sSubCatCode, sSubTranxCode, dtblMainTranxValueSetting,
                                                                        sMain, sValueSetting) = False Then gf_ValidatedImportDynForexExcel = False

                                'validate nature
                                If gf_ValidatedImportNatureExcel(lExcelDataset, tblErrorLog, sOriWsName, iRow, "J", bResult, sNature,
                                                                 tblTable, sSubCatCode, sSubTranxCode, False) = False Then gf_ValidatedImportDynForexExcel = False

                                If bResult = True Then
                                    dNewRow = tblTable.NewRow
                                    ' Target codes come from the first-four-column validation, not
                                    ' straight from the sheet.
                                    dNewRow.Item("Fin_Notes_SubCategory_Code") = sSubCatCode
                                    dNewRow.Item("Fin_Notes_SubTranx_Code") = sSubTranxCode
                                    ' ExtraType marks the row as coming from the "Forex1" layout.
                                    dNewRow.Item("ExtraType") = "Forex1"
                                    dNewRow.Item("Nature") = sNature
                                    dNewRow.Item("UserInputSetting") = sUserInputSetting
                                    ' ValidatedZero and FormulaNature are always left empty for
                                    ' rows from this sheet.
                                    dNewRow.Item("ValidatedZero") = ""
                                    ' For "Forex1" the other-column fields hold the resolved
                                    ' source sub category and the other-row fields the resolved
                                    ' source sub transaction, with the names taken trimmed from
                                    ' the sheet.
                                    dNewRow.Item("Fin_Other_ColumnCode") = sSourceSubCatCode
                                    dNewRow.Item("Fin_Other_Column") = Trim(.Rows(iRow).Item("SourceSubCat"))
                                    dNewRow.Item("Fin_Other_RowCode") = sSourceSubTranxCode
                                    dNewRow.Item("Fin_Other_Row") = Trim(.Rows(iRow).Item("SourceSubTranx"))
                                    dNewRow.Item("FormulaNature") = ""

                                    tblTable.Rows.Add(dNewRow)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Errors are passed to gclsError with False; rows already added to tblTable and errors
            ' already logged stay in place when False is returned.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Handles the "Forex2" layout, where a row names only a source sub transaction, which is
    ''' looked up within the row's own target sub category rather than a separate source sub
    ''' category. Otherwise it follows the same per-row flow as the "Forex1" function, appending
    ''' valid rows to tblTable and logging errors to tblErrorLog.
    ''' </summary>
    Private Function gf_ValidatedImportColForexExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String,
                                                   ByRef tblTable As DataTable, ByRef dtblNotesCell As DataTable, ByRef dtblMainTranxValueSetting As DataTable) As Boolean
        Dim dNewRow As DataRow
        ' There is no source sub category variable here because the target sub category is reused
        ' as the source.
        Dim sSubCatCode, sSubTranxCode, sSourceSubTranxCode, sNature, sUserInputSetting As String
        Dim bResult As Boolean
        Dim iRow As Integer
        Dim sWording As String
        Dim sMain, sValueSetting As String

        Try
            ' Starts True and only turns False, so all rows are checked even after one fails.
            gf_ValidatedImportColForexExcel = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                bResult = True
                                sSubCatCode = ""
                                sSubTranxCode = ""
                                sMain = ""
                                sValueSetting = ""
                                sSourceSubTranxCode = ""
                                sUserInputSetting = ""
                                sNature = ""

                                ' Validates the target columns against dtblNotesCell for the
                                ' "Forex2" type, possibly clearing bResult.
                                If gf_ValidatedImportFirst4ColExcel(lExcelDataset, tblErrorLog, sOriWsName, iRow, bResult, sSubCatCode, sSubTranxCode,
                                                           dtblNotesCell, "Forex2", True) = False Then gf_ValidatedImportColForexExcel = False
                                ' Supplies sMain and sValueSetting for the decimal check on column
                                ' I.
                                If gf_RetrieveFinMainTranxCode(bResult, dtblNotesCell, sSubCatCode, sSubTranxCode, sMain, sValueSetting) = False Then gf_ValidatedImportColForexExcel = False

                                If bResult = True Then
                                    ' Only the sub transaction code and name are compared, since
                                    ' the sub category is shared; a row with SubTranxCode "T1" and
                                    ' SourceSubTranxCode "T1" and equal names is a self-reference.
                                    If Trim(IsDBStrNull(.Rows(iRow).Item("SubTranxCode"))) = Trim(IsDBStrNull(.Rows(iRow).Item("SourceSubTranxCode"))) And Trim(IsDBStrNull(.Rows(iRow).Item("SubTranx"))) = Trim(IsDBStrNull(.Rows(iRow).Item("SourceSubTranx"))) Then

                                        ' Error code 19 is logged against columns C to F, the sub
                                        ' transaction columns of this layout.
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "C", iRow + 1, sOriWsName, 19, "")
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "D", iRow + 1, sOriWsName, 19, "")
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", iRow + 1, sOriWsName, 19, "")
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "F", iRow + 1, sOriWsName, 19, "")

                                        gf_ValidatedImportColForexExcel = False
                                        bResult = False
                                    End If
                                End If


                                'validate sub transaction
                                If gf_ValidatedNTFSSubTranx(Trim(IsDBStrNull(.Rows(iRow).Item("SourceSubTranxCode"))), Trim(IsDBStrNull(.Rows(iRow).Item("SourceSubTranx"))), sSourceSubTranxCode) = False Then
                                    ' The source sub transaction lookup runs regardless of
                                    ' bResult; in this layout its error is logged against column
                                    ' E.
                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", iRow + 1, sOriWsName, 14, "NTFS sub transaction (source)")
                                    gf_ValidatedImportColForexExcel = False
                                    bResult = False
                                End If

                                '***
                                If bResult = True Then
                                    '2) Fin_Notes_SubTranx_Code must be mapped to '' [Column] ''.
                                    With dtblNotesCell
                                        Dim drs() As DataRow
                                        ' The pair searched is the row's own sub category with the
                                        ' resolved source sub transaction.
                                        drs = .Select("Fin_Notes_SubCategory_Code = '" & sSubCatCode & "' AND Fin_Notes_SubTranx_Code = '" & sSourceSubTranxCode & "'")

                                        If drs.Length = 0 Then
                                            ' A missing mapping is logged as code 16 on column E
                                            ' only, the single source column of this layout.
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", iRow + 1, sOriWsName, 16, "")

                                            gf_ValidatedImportColForexExcel = False
                                            bResult = False

                                        Else
                                            Dim drs2() As DataRow
                                            ' Narrows the mapping to cell rows whose Row_Values is
                                            ' Account, Values1 or Values3.
                                            drs2 = .Select("Fin_Notes_SubCategory_Code = '" & sSubCatCode & "' AND Fin_Notes_SubTranx_Code = '" & sSourceSubTranxCode & "' AND Row_Values IN ('Account', 'Values1', 'Values3')") 'add on 19/10/2020
                                            If drs2.Length = 0 Then
                                                'Modified on 29/4/2015 - Start
                                                Dim sSql2, sErrorMsg As String
                                                sErrorMsg = ""
                                                sWording = ""
                                                Dim dsDataSet As New DataSet
                                                ' Reads the display wording for "Forex2" for the
                                                ' error text; it stays empty if no parameter row is
                                                ' found.
                                                sSql2 = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_Values2' AND ParameterID = 'Forex2'"
                                                dsDataSet = clsConnection.gf_ExecuteDataset(sSql2)
                                                If dsDataSet.Tables.Count > 0 Then
                                                    If dsDataSet.Tables(0).Rows.Count > 0 Then
                                                        sWording = CStr(dsDataSet.Tables(0).Rows(0)("Description"))
                                                    End If
                                                End If
                                                ' Builds the same list of allowed descriptions as
                                                ' the "Forex1" check, trimming the last trailing "or
                                                ' " and adding the "Forex2" wording.
                                                sSql2 = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_Values2' AND ParameterID IN ('Account', 'Values1', 'Values3')" 'modified on 19/10/2020
                                                dsDataSet = clsConnection.gf_ExecuteDataset(sSql2)
                                                If dsDataSet.Tables.Count > 0 Then
                                                    If dsDataSet.Tables(0).Rows.Count > 0 Then
                                                        sErrorMsg = "You are only allowed to select "
                                                        For i = 0 To dsDataSet.Tables(0).Rows.Count - 1
                                                            sErrorMsg = sErrorMsg & "''" & dsDataSet.Tables(0).Rows(i)("Description") & "''" & " or "
                                                            If i = dsDataSet.Tables(0).Rows.Count - 1 Then
                                                                sErrorMsg = sErrorMsg.Remove(sErrorMsg.Length - 3, 3)
                                                                sErrorMsg = sErrorMsg & " for ''" & sWording & "''"
                                                            End If
                                                        Next
                                                    End If
                                                End If

                                                ' Error code 13 with the built message is logged on
                                                ' column E only.
                                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", iRow + 1, sOriWsName, 13, sErrorMsg)
                                                'Modified on 29/4/2015 - End

                                                gf_ValidatedImportColForexExcel = False
                                                bResult = False
                                            End If
                                        End If
                                    End With
                                End If
                                '***

                                'validate values - by default it is imported as value is allowed to enter decimal
                                If gf_ValidatedImportDecimalPlaceExcel(lExcelDataset, tblErrorLog, sOriWsName, iRow, "I", bResult,
                                                                        sUserInputSetting, tblTable, sSubCatCode, sSubTranxCode, dtblMainTranxValueSetting,
                                                                        sMain, sValueSetting) = False Then gf_ValidatedImportColForexExcel = False

                                'validate nature
                                If gf_ValidatedImportNatureExcel(lExcelDataset, tblErrorLog, sOriWsName, iRow, "J", bResult, sNature,
                                                                 tblTable, sSubCatCode, sSubTranxCode, False) = False Then gf_ValidatedImportColForexExcel = False

                                If bResult = True Then
                                    dNewRow = tblTable.NewRow
                                    dNewRow.Item("Fin_Notes_SubCategory_Code") = sSubCatCode
                                    dNewRow.Item("Fin_Notes_SubTranx_Code") = sSubTranxCode
                                    ' ExtraType marks the row as coming from the "Forex2" layout.
                                    dNewRow.Item("ExtraType") = "Forex2"
                                    dNewRow.Item("Nature") = sNature
                                    dNewRow.Item("UserInputSetting") = sUserInputSetting
                                    dNewRow.Item("ValidatedZero") = ""
                                    ' For "Forex2" the other-column fields repeat the row's own
                                    ' sub category code and sheet name, while the other-row fields
                                    ' hold the resolved source sub transaction.
                                    dNewRow.Item("Fin_Other_ColumnCode") = sSubCatCode
                                    dNewRow.Item("Fin_Other_Column") = Trim(.Rows(iRow).Item("SubCat"))
                                    dNewRow.Item("Fin_Other_RowCode") = sSourceSubTranxCode
                                    dNewRow.Item("Fin_Other_Row") = Trim(.Rows(iRow).Item("SourceSubTranx"))
                                    dNewRow.Item("FormulaNature") = ""

                                    tblTable.Rows.Add(dNewRow)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' As in the "Forex1" function, rows already added and errors already logged remain
            ' when False is returned.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
#End Region


End Class
