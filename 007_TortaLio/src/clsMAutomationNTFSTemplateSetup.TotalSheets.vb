' Validates the row-total and column-total sheets of an NTFS template import and turns each valid
' spreadsheet row into a formula row in tblTable. Both functions walk the first table of the Excel
' dataset row by row. For each row they run the shared column validators and check the source sub
' category or sub transaction against the notes cell table. Each problem is logged through
' ps_ImportNTFSExcelValidation with a column letter, a 1-based row number and a message code.
' Neither function stops at the first bad row, so every failure gets reported, and each returns
' False if any row failed or an exception occurred.
Imports MelbeTor
Imports FMergeBusiness
Imports FMergeControl.clsControlSugarCRM
Imports RalviRel.clsTools
Imports ValsaNo.clsExtended
Imports FMergeControl.frmConfirm
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient


Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits clsData


#Region "Private Function Used By Import"

    ''' <summary>
    ''' Handles the row-total sheet, whose rows become "Formula2" entries pointing at a source sub
    ''' category on the same sub transaction as the target cell. tblTable is both read and appended
    ''' to. Rows already in it, including ones added earlier in this loop, take part in the
    ''' zero-validation consistency check.
    ''' </summary>
    Private Function gf_ValidatedImportRowTotalExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, _
                                                    ByRef tblTable As DataTable, ByRef dtblNotesCell As DataTable, ByRef dtblMainTranxValueSetting As DataTable) As Boolean

        Dim K As Integer
        Dim p As Integer
        Dim tblT As DataTable
        Dim Isvalid As Boolean
        Dim lCOL1ColumnCode As String
        Dim lCOL2RowCode As String
        Dim lFin_Other_Column As String
        Dim lFin_Other_Row As String
        Dim arrResult2() As DataRow
        Dim drowNew As DataRow
        Dim lColValue As String
        Dim lDecimal As String
        Dim lFormulaNature As String
        Dim lValidatedZero As String
        Dim dataset As DataSet
        Dim VError1 As String
        Dim VError2 As String
        Dim VSQL As String
        Dim arrResult4() As DataRow

        Try

            ' The result starts True and is only ever set to False. An empty dataset or an empty
            ' first table therefore returns True and adds nothing.
            gf_ValidatedImportRowTotalExcel = True

            dataset = lExcelDataset
            If dataset.Tables.Count > 0 Then
                tblT = dataset.Tables(0)
                If tblT.Rows.Count > 0 Then

                    For K = 0 To tblT.Rows.Count - 1
                        ' Every per-row value is reset here so codes, decimals and nature from the
                        ' previous row cannot leak into this one.
                        Isvalid = True
                        lCOL1ColumnCode = ""
                        lCOL2RowCode = ""
                        lFin_Other_Column = ""
                        lFin_Other_Row = ""
                        lColValue = ""
                        lDecimal = ""
                        lFormulaNature = ""
                        lValidatedZero = ""

                        ' Reads and checks the first four columns for the "Formula2" type and
                        ' fills the target column and row codes. A failure only clears the
                        ' function result here; later steps are gated by Isvalid, which is handed
                        ' to the validator.
                        If gf_ValidatedImportFirst4ColExcel(lExcelDataset, tblErrorLog, sOriWsName, K, Isvalid, lCOL1ColumnCode, lCOL2RowCode, dtblNotesCell, "Formula2", True) = False Then
                            gf_ValidatedImportRowTotalExcel = False
                        End If

                        ' Fills lFin_Other_Column and lFin_Other_Row. In this function they are
                        ' used only by the decimal-place check below, not by the new row.
                        If gf_RetrieveFinMainTranxCode(Isvalid, dtblNotesCell, lCOL1ColumnCode, lCOL2RowCode, lFin_Other_Column, lFin_Other_Row) = False Then
                            gf_ValidatedImportRowTotalExcel = False
                        End If

                        If Isvalid = True Then
                            'Flag="E" for check same sub category
                            If (Trim(IsDBStrNull(tblT.Rows(K)("SubCatCode"))) = Trim(IsDBStrNull(tblT.Rows(K)("SourceSubCatCode"))) And Trim(IsDBStrNull(tblT.Rows(K)("SubCat"))) = Trim(IsDBStrNull(tblT.Rows(K)("SourceSubCat")))) Then
                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "A", K + 1, sOriWsName, 18, "")
                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "B", K + 1, sOriWsName, 18, "")
                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", K + 1, sOriWsName, 18, "")
                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "F", K + 1, sOriWsName, 18, "")
                                gf_ValidatedImportRowTotalExcel = False
                                Isvalid = False
                            End If
                        End If

                        ' Runs even when the row is already invalid, so a bad source sub category
                        ' is still reported as message 14 on column E. On success lColValue holds
                        ' the resolved source sub category code used in the lookups below.
                        If gf_ValidatedNTFSSubCat(Trim(IsDBStrNull(tblT.Rows(K)("SourceSubCatCode"))), Trim(IsDBStrNull(tblT.Rows(K)("SourceSubCat"))), lColValue) = False Then
                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", K + 1, sOriWsName, 14, "NTFS sub category (source)")
                            gf_ValidatedImportRowTotalExcel = False
                            Isvalid = False
                        End If

                        If Isvalid = True Then
                            ' The source cell is the source sub category combined with the target
                            ' row code, and it must exist in the notes cell table, otherwise
                            ' message 16 is logged.
                            arrResult2 = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & lColValue & "' AND Fin_Notes_SubTranx_Code = '" & lCOL2RowCode & "'")
                            If arrResult2.Length = 0 Then
                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", K + 1, sOriWsName, 16, "")
                                gf_ValidatedImportRowTotalExcel = False
                                Isvalid = False
                            Else
                                ' The source cell must also carry one of the seven listed row
                                ' value types. Only when none match is the explanatory message
                                ' built from M_SystemParameter.
                                arrResult2 = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & lColValue & "' AND Fin_Notes_SubTranx_Code = '" & lCOL2RowCode & "' AND Row_Values IN ('Account', 'Forex1', 'Forex2', 'Values1', 'Values3', " & _
                                    "               'Formula2', 'Formula3')")
                                If arrResult2.Length = 0 Then
                                    VError1 = ""
                                    VError2 = ""
                                    Dim MyDataSet = New DataSet
                                    ' Fetches the display description of "Formula2" to name the
                                    ' type at the end of the error text. If no row is found,
                                    ' VError2 stays empty.
                                    VSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_Values2' AND ParameterID = 'Formula2'"
                                    MyDataSet = gf_ExecuteDataset(VSQL)
                                    If MyDataSet.Tables.Count > 0 Then
                                        If MyDataSet.Tables(0).Rows.Count > 0 Then
                                            VError2 = MyDataSet.Tables(0).Rows(0).Item("Description")

                                        End If
                                    End If

                                    ' The message lists only these five types, even though the
                                    ' filter above also accepts Formula2 and Formula3 cells.
                                    VSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_Values2' AND " & _
                                        "      ParameterID IN ('Account', 'Forex1', 'Forex2', 'Values1', 'Values3')"
                                    MyDataSet = gf_ExecuteDataset(VSQL)
                                    If MyDataSet.Tables.Count > 0 Then
                                        If MyDataSet.Tables(0).Rows.Count > 0 Then

                                            VError1 &= "You are only allowed to select "
                                            For p = 0 To MyDataSet.Tables(0).Rows.Count - 1
                                                ' Each description is wrapped in two apostrophes and
                                                ' followed by " or ". On the last pass, the final
                                                ' three characters ("or ") are removed and " for "
                                                ' plus the Formula2 description is appended. With
                                                ' descriptions A and B the text reads "You are only
                                                ' allowed to select ''A'' or ''B''" followed by "
                                                ' for ''<Formula2 description>''".
                                                VError1 &= "''" & MyDataSet.Tables(0).Rows(p).Item("Description") & "''" & " or "
                                                If p = MyDataSet.Tables(0).Rows.Count - 1 Then
                                                    VError1 = VError1.Remove(VError1.Length - 3, 3)
                                                    VError1 &= " for ''" & VError2 & "''"
                                                End If
                                            Next

                                        End If
                                    End If
                                    ' Logged on column E with message code 13. If the parameter
                                    ' query returned no rows, VError1 is empty and the message
                                    ' carries no extra text.
                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", K + 1, sOriWsName, 13, VError1)
                                    gf_ValidatedImportRowTotalExcel = False
                                    Isvalid = False

                                End If
                            End If
                        End If

                        ' Checks the nature in column G and returns it in lFormulaNature, which is
                        ' stored as FormulaNature on the new row.
                        If gf_ValidatedImportNatureExcel(lExcelDataset, tblErrorLog, sOriWsName, K, "G", Isvalid, lFormulaNature, tblTable, lCOL1ColumnCode, lCOL2RowCode, True) = False Then gf_ValidatedImportRowTotalExcel = False


                        ' Checks the decimal setting in column H against the main transaction
                        ' value settings, using the codes found earlier. It returns the value
                        ' stored as UserInputSetting.
                        If gf_ValidatedImportDecimalPlaceExcel(lExcelDataset, tblErrorLog, sOriWsName, K, "H", Isvalid, lDecimal, tblTable, lCOL1ColumnCode, lCOL2RowCode, dtblMainTranxValueSetting, lFin_Other_Column, lFin_Other_Row) = False Then gf_ValidatedImportRowTotalExcel = False

                        ' Any non-blank text counts as "Yes". For example "x" or "Y" gives "Yes",
                        ' while an empty or DBNull cell gives "No".
                        If Trim(IsDBStrNull(tblT.Rows(K)("ValidatedZero"))) <> "" Then
                            lValidatedZero = "Yes"

                        Else
                            lValidatedZero = "No"

                        End If

                        If Isvalid = True Then
                            If tblTable.Rows.Count > 0 Then
                                arrResult4 = tblTable.Select("Fin_Notes_SubCategory_Code='" & lCOL1ColumnCode & "' AND Fin_Notes_SubTranx_Code='" & lCOL2RowCode & "'")
                                If arrResult4.Length > 0 Then
                                    If arrResult4(0).Item("ValidatedZero") <> lValidatedZero Then
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "I", K + 1, sOriWsName, 15, "validation rule for value = 0")
                                        gf_ValidatedImportRowTotalExcel = False
                                        Isvalid = False

                                    End If

                                End If
                            End If
                        End If


                        ' Only rows that passed every check are appended. Nature is left blank
                        ' because a total keeps its nature in FormulaNature.
                        If Isvalid = True Then

                            'call function of read data from dataset/datatable to datatable
                            drowNew = tblTable.NewRow()

                            drowNew.Item("Fin_Notes_SubCategory_Code") = lCOL1ColumnCode
                            drowNew.Item("Fin_Notes_SubTranx_Code") = lCOL2RowCode
                            drowNew.Item("ExtraType") = "Formula2"
                            drowNew.Item("Nature") = ""
                            drowNew.Item("UserInputSetting") = lDecimal
                            drowNew.Item("ValidatedZero") = lValidatedZero
                            ' The Fin_Other fields describe the source cell. Its column is the
                            ' resolved source sub category code and name, and its row is the
                            ' target's own sub transaction, since a row total reads along the same
                            ' row.
                            drowNew.Item("Fin_Other_ColumnCode") = lColValue
                            drowNew.Item("Fin_Other_Column") = Trim(tblT.Rows(K)("SourceSubCat"))
                            drowNew.Item("Fin_Other_RowCode") = lCOL2RowCode
                            drowNew.Item("Fin_Other_Row") = Trim(tblT.Rows(K)("SubTranx"))
                            drowNew.Item("FormulaNature") = lFormulaNature
                            tblTable.Rows.Add(drowNew)

                        End If

                    Next


                End If
                ' Clears only the local references. The caller's dataset passed in lExcelDataset
                ' is left untouched.
                tblT = Nothing
            End If
            dataset = Nothing
        Catch ex As Exception
            ' The error is handed to the shared handler with False and the function returns False.
            ' Any rows appended before the exception stay in tblTable.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportRowTotalExcel = False
        End Try

    End Function
    ''' <summary>
    ''' Handles the column-total sheet in the same sequence as the row-total function, with the
    ''' roles of sub category and sub transaction swapped. Its rows become "Formula3" entries whose
    ''' source is another sub transaction within the target's own sub category.
    ''' </summary>
    Private Function gf_ValidatedImportColTotalExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, _
                                                ByRef tblTable As DataTable, ByRef dtblNotesCell As DataTable, ByRef dtblMainTranxValueSetting As DataTable) As Boolean

        Dim K As Integer
        Dim p As Integer
        Dim tblT As DataTable
        Dim Isvalid As Boolean
        Dim lCOL1ColumnCode As String
        Dim lCOL2RowCode As String
        Dim lFin_Other_Column As String
        Dim lFin_Other_Row As String
        Dim arrResult2() As DataRow
        Dim drowNew As DataRow
        Dim lColValue As String
        Dim lDecimal As String
        Dim lFormulaNature As String
        Dim lValidatedZero As String
        Dim dataset As DataSet
        Dim VError1 As String
        Dim VError2 As String
        Dim VSQL As String
        Dim arrResult4() As DataRow

        Try

            ' The result starts True and only turns False on a failed check or an exception, so an
            ' empty sheet returns True.
            gf_ValidatedImportColTotalExcel = True

            dataset = lExcelDataset
            If dataset.Tables.Count > 0 Then
                tblT = dataset.Tables(0)
                If tblT.Rows.Count > 0 Then

                    For K = 0 To tblT.Rows.Count - 1
                        ' Per-row values are reset at the start of every row so nothing carries
                        ' over from the previous one.
                        Isvalid = True
                        lCOL1ColumnCode = ""
                        lCOL2RowCode = ""
                        lFin_Other_Column = ""
                        lFin_Other_Row = ""
                        lColValue = ""
                        lDecimal = ""
                        lFormulaNature = ""
                        lValidatedZero = ""

                        ' The first-four-column check runs for the "Formula3" type and yields the
                        ' target sub category and sub transaction codes.
                        If gf_ValidatedImportFirst4ColExcel(lExcelDataset, tblErrorLog, sOriWsName, K, Isvalid, lCOL1ColumnCode, lCOL2RowCode, dtblNotesCell, "Formula3", True) = False Then
                            gf_ValidatedImportColTotalExcel = False
                        End If

                        ' lFin_Other_Column and lFin_Other_Row are filled here only for the
                        ' decimal-place validator at column H.
                        If gf_RetrieveFinMainTranxCode(Isvalid, dtblNotesCell, lCOL1ColumnCode, lCOL2RowCode, lFin_Other_Column, lFin_Other_Row) = False Then
                            gf_ValidatedImportColTotalExcel = False
                        End If

                        If Isvalid = True Then
                            'Flag="E" for check same sub category
                            If (Trim(IsDBStrNull(tblT.Rows(K)("SubTranxCode"))) = Trim(IsDBStrNull(tblT.Rows(K)("SourceSubTranxCode"))) And Trim(IsDBStrNull(tblT.Rows(K)("SubTranx"))) = Trim(IsDBStrNull(tblT.Rows(K)("SourceSubTranx")))) Then
                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "C", K + 1, sOriWsName, 18, "")
                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "D", K + 1, sOriWsName, 18, "")
                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", K + 1, sOriWsName, 18, "")
                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "F", K + 1, sOriWsName, 18, "")
                                gf_ValidatedImportColTotalExcel = False
                                Isvalid = False
                            End If
                        End If

                        ' Runs regardless of earlier failures so a bad source sub transaction is
                        ' always reported as message 14. On success lColValue receives the
                        ' resolved source sub transaction code.
                        If gf_ValidatedNTFSSubTranx(Trim(IsDBStrNull(tblT.Rows(K)("SourceSubTranxCode"))), Trim(IsDBStrNull(tblT.Rows(K)("SourceSubTranx"))), lColValue) = False Then
                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", K + 1, sOriWsName, 14, "NTFS sub transaction (source)")
                            gf_ValidatedImportColTotalExcel = False
                            Isvalid = False
                        End If

                        If Isvalid = True Then
                            ' Here the source cell is the target sub category combined with the
                            ' source sub transaction. A missing cell logs message 16 on column E.
                            arrResult2 = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & lCOL1ColumnCode & "' AND Fin_Notes_SubTranx_Code = '" & lColValue & "'")
                            If arrResult2.Length = 0 Then
                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", K + 1, sOriWsName, 16, "")
                                gf_ValidatedImportColTotalExcel = False
                                Isvalid = False
                            Else
                                ' The source cell must carry one of the seven allowed row value
                                ' types, or the message below is built and logged.
                                arrResult2 = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & lCOL1ColumnCode & "' AND Fin_Notes_SubTranx_Code = '" & lColValue & "' AND Row_Values IN ('Account', 'Forex1', 'Forex2', 'Values1', 'Values3', " & _
                                    "               'Formula2', 'Formula3')")
                                If arrResult2.Length = 0 Then
                                    VError1 = ""
                                    VError2 = ""
                                    Dim MyDataSet = New DataSet
                                    ' The "Formula3" description names the type at the end of the
                                    ' error message, and is left empty when no parameter row
                                    ' exists.
                                    VSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_Values2' AND ParameterID = 'Formula3'"
                                    MyDataSet = gf_ExecuteDataset(VSQL)
                                    If MyDataSet.Tables.Count > 0 Then
                                        If MyDataSet.Tables(0).Rows.Count > 0 Then
                                            VError2 = MyDataSet.Tables(0).Rows(0).Item("Description")

                                        End If
                                    End If

                                    ' Only these five types are offered in the message text.
                                    VSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_Values2' AND " & _
                                        "      ParameterID IN ('Account', 'Forex1', 'Forex2', 'Values1', 'Values3')"
                                    MyDataSet = gf_ExecuteDataset(VSQL)
                                    If MyDataSet.Tables.Count > 0 Then
                                        If MyDataSet.Tables(0).Rows.Count > 0 Then

                                            VError1 &= "You are only allowed to select "
                                            For p = 0 To MyDataSet.Tables(0).Rows.Count - 1
                                                ' The message is built as in the row-total function:
                                                ' each description gets a trailing " or ", the last
                                                ' "or " is trimmed, then " for " and the Formula3
                                                ' description are appended.
                                                VError1 &= "''" & MyDataSet.Tables(0).Rows(p).Item("Description") & "''" & " or "
                                                If p = MyDataSet.Tables(0).Rows.Count - 1 Then
                                                    VError1 = VError1.Remove(VError1.Length - 3, 3)
                                                    VError1 &= " for ''" & VError2 & "''"
                                                End If
                                            Next

                                        End If
                                    End If
                                    ' Logged on column E as message 13, after which the row counts
                                    ' as invalid for every later gate.
                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", K + 1, sOriWsName, 13, VError1)
                                    gf_ValidatedImportColTotalExcel = False
                                    Isvalid = False

                                End If
                            End If
                        End If

                        ' Column G nature validation supplies FormulaNature for the stored row.
                        If gf_ValidatedImportNatureExcel(lExcelDataset, tblErrorLog, sOriWsName, K, "G", Isvalid, lFormulaNature, tblTable, lCOL1ColumnCode, lCOL2RowCode, True) = False Then gf_ValidatedImportColTotalExcel = False

                        ' Column H decimal validation supplies UserInputSetting, and its failure
                        ' alone clears the function result.
                        If gf_ValidatedImportDecimalPlaceExcel(lExcelDataset, tblErrorLog, sOriWsName, K, "H", Isvalid, lDecimal, tblTable, lCOL1ColumnCode, lCOL2RowCode, dtblMainTranxValueSetting, lFin_Other_Column, lFin_Other_Row) = False Then gf_ValidatedImportColTotalExcel = False

                        ' Any non-blank ValidatedZero cell means "Yes", and blank or DBNull means
                        ' "No".
                        If Trim(IsDBStrNull(tblT.Rows(K)("ValidatedZero"))) <> "" Then
                            lValidatedZero = "Yes"

                        Else
                            lValidatedZero = "No"

                        End If

                        If Isvalid = True Then
                            If tblTable.Rows.Count > 0 Then
                                ' The first existing row for the same target cell sets the zero
                                ' rule, and a mismatch logs message 15 on column I. Rows added
                                ' earlier by either function count, because tblTable is shared.
                                arrResult4 = tblTable.Select("Fin_Notes_SubCategory_Code='" & lCOL1ColumnCode & "' AND Fin_Notes_SubTranx_Code='" & lCOL2RowCode & "'")
                                If arrResult4.Length > 0 Then
                                    If arrResult4(0).Item("ValidatedZero") <> lValidatedZero Then
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "I", K + 1, sOriWsName, 15, "validation rule for value = 0")
                                        gf_ValidatedImportColTotalExcel = False
                                        Isvalid = False

                                    End If

                                End If
                            End If
                        End If


                        ' A row reaches this point only when every check left Isvalid True, and it
                        ' is then appended as a "Formula3" entry.
                        If Isvalid = True Then

                            'call function of read data from dataset/datatable to datatable
                            drowNew = tblTable.NewRow()

                            drowNew.Item("Fin_Notes_SubCategory_Code") = lCOL1ColumnCode
                            drowNew.Item("Fin_Notes_SubTranx_Code") = lCOL2RowCode
                            drowNew.Item("ExtraType") = "Formula3"
                            drowNew.Item("Nature") = ""
                            drowNew.Item("UserInputSetting") = lDecimal
                            drowNew.Item("ValidatedZero") = lValidatedZero
                            ' The source cell keeps the target's sub category code and name and
                            ' points its row at the resolved source sub transaction, since a
                            ' column total reads down one column.
                            drowNew.Item("Fin_Other_ColumnCode") = lCOL1ColumnCode
                            drowNew.Item("Fin_Other_Column") = Trim(tblT.Rows(K)("SubCat"))
                            drowNew.Item("Fin_Other_RowCode") = lColValue
                            drowNew.Item("Fin_Other_Row") = Trim(tblT.Rows(K)("SourceSubTranx"))
                            drowNew.Item("FormulaNature") = lFormulaNature
                            tblTable.Rows.Add(drowNew)

                        End If

                    Next


                End If
                ' Only local references are cleared here. The caller keeps its dataset.
                tblT = Nothing
            End If
            dataset = Nothing
        Catch ex As Exception
            ' On an exception the shared handler is called with False and the function returns
            ' False. Rows already appended remain in tblTable.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportColTotalExcel = False
        End Try

    End Function

#End Region

End Class
