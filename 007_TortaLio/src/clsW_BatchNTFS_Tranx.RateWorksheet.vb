' Builds an Excel rate worksheet by copying a block of columns from a source sheet, then resetting
' and styling cells according to a layout table, and hides sheets and rows on request.
' gf_ExportRateWorkSheet pastes the columns and walks the first table of the dataset, where each
' row's Row_Values tag decides the value, format, fill and lock state of one cell. It then calls
' gs_RowVisible, which queries the database for the rows of the note to hide. gf_HideWSWorksheet
' separately hides the template-setup worksheets named in two export tables.
Imports FMergeBusiness.clsCRUDAPI
Imports FMergeControl.clsUserControl_Library
Imports ValsaNo.clsExportToExcel
Imports FMergeBusiness
Imports MelbeTor
Imports DrateTix.clsUserControl_Library_Ver2
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel.XlColumnDataType
Imports Microsoft.Office.Interop.Excel.XlDirection
Imports Microsoft.Office.Interop.Excel.XlHAlign
Imports Microsoft.Office.Interop.Excel.XlPageOrientation
Imports Microsoft.Office.Interop.Excel.XlSheetVisibility
Imports Microsoft.Office.Interop.Excel.XlVAlign

Partial Public Class clsW_BatchNTFS_Tranx
    Inherits FMergeBusiness.clsData

#Region "Standard Private Functions"

#Region "Excel Functions"

    Private Function gf_ExportRateWorkSheet(ByRef xlWorkSheet As Excel.Worksheet, ByRef iFinNote As Integer, ByRef lDataSet As DataSet, ByRef xlWorkSheet1 As Excel.Worksheet, ByRef icolumn As Integer, ByRef chkHideExRateSheet As CheckBox) As Boolean

        ' The last column letter is derived from icolumn, so icolumn 3 gives Chr(68), "D", and
        ' columns A:D are copied; Paste puts the clipboard at the current selection of the target
        ' sheet.
        xlWorkSheet1.Columns("A:" & Chr(64 + icolumn + 1)).copy()
        xlWorkSheet.Paste()

        With lDataSet
            If .Tables.Count > 0 Then
                With .Tables(0)

                    ' An empty table makes Compute return DBNull, so no maximum is taken and no
                    ' row height is set.
                    Dim oMaxRowCode As Object = .Compute("MAX(Row_Code)", String.Empty)
                    Dim lMaxRowCode As Integer = If(IsDBNull(oMaxRowCode), 0, Convert.ToInt32(oMaxRowCode))

                    ' Rows three and six below the highest Row_Code get height 70 only when their
                    ' column A cell is blank, e.g. a maximum Row_Code of 20 affects rows 23 and
                    ' 26.
                    If .Rows.Count > 0 AndAlso IsDBStrNull(xlWorkSheet.Cells(lMaxRowCode + 3, 1)) = "" Then
                        xlWorkSheet.Cells(lMaxRowCode + 3, 1).RowHeight = 70
                    End If

                    If .Rows.Count > 0 AndAlso IsDBStrNull(xlWorkSheet.Cells(lMaxRowCode + 6, 1)) = "" Then
                        xlWorkSheet.Cells(lMaxRowCode + 6, 1).RowHeight = 70
                    End If

                    ' Each layout row names one cell by joining Column_Code and Row_Code, so "C"
                    ' and 12 address C12.
                    For lRowIndex = 0 To .Rows.Count - 1
                        ' Values1, Values3 and Account cells are reset to zero with a
                        ' right-aligned numeric format, and only Account cells are unlocked so
                        ' they stay editable if the sheet is protected.
                        If .Rows(lRowIndex).Item("Row_Values") = "Values1" Or .Rows(lRowIndex).Item("Row_Values") = "Values3" Or .Rows(lRowIndex).Item("Row_Values") = "Account" Then
                            xlWorkSheet.Range(.Rows(lRowIndex).Item("Column_Code") & .Rows(lRowIndex).Item("Row_Code")).Value = 0.0
                            xlWorkSheet.Range(.Rows(lRowIndex).Item("Column_Code") & .Rows(lRowIndex).Item("Row_Code")).NumberFormat = "###,###,###,###,###,##0.00#,###,###,###,#"
                            xlWorkSheet.Range(.Rows(lRowIndex).Item("Column_Code") & .Rows(lRowIndex).Item("Row_Code")).HorizontalAlignment = Excel.Constants.xlRight
                            If .Rows(lRowIndex).Item("Row_Values") = "Account" Then
                                xlWorkSheet.Range(.Rows(lRowIndex).Item("Column_Code") & .Rows(lRowIndex).Item("Row_Code")).Locked = False
                            End If
                        End If

                        ' Input-type cells get fill colour index 35, while Values2 and Values4
                        ' cells lose their fill and are locked.
                        If .Rows(lRowIndex).Item("Row_Values") = "Values1" Or .Rows(lRowIndex).Item("Row_Values") = "Values3" Or .Rows(lRowIndex).Item("Row_Values") = "Account" Then
                            xlWorkSheet.Range(.Rows(lRowIndex).Item("Column_Code") & .Rows(lRowIndex).Item("Row_Code")).Interior.ColorIndex = 35
                        ElseIf .Rows(lRowIndex).Item("Row_Values") = "Values2" Or .Rows(lRowIndex).Item("Row_Values") = "Values4" Then
                            xlWorkSheet.Range(.Rows(lRowIndex).Item("Column_Code") & .Rows(lRowIndex).Item("Row_Code")).Interior.ColorIndex = 0
                            xlWorkSheet.Range(.Rows(lRowIndex).Item("Column_Code") & .Rows(lRowIndex).Item("Row_Code")).Locked = True
                        End If

                        ' Forex cells are emptied and formula cells set to zero, so no copied
                        ' source figures remain.
                        If .Rows(lRowIndex).Item("Row_Values") = "Forex1" Or .Rows(lRowIndex).Item("Row_Values") = "Forex2" Then
                            xlWorkSheet.Range(.Rows(lRowIndex).Item("Column_Code") & .Rows(lRowIndex).Item("Row_Code")).Value = ""
                        End If

                        If .Rows(lRowIndex).Item("Row_Values") = "Formula1" Or .Rows(lRowIndex).Item("Row_Values") = "Formula2" Or .Rows(lRowIndex).Item("Row_Values") = "Formula3" Then
                            xlWorkSheet.Range(.Rows(lRowIndex).Item("Column_Code") & .Rows(lRowIndex).Item("Row_Code")).Value = 0
                        End If

                    Next

                    'Row Visibility
                    gs_RowVisible(xlWorkSheet, iFinNote)

                End With
            End If
        End With

        ' Hiding runs after all formatting and row hiding, so those steps still apply to the
        ' hidden sheet.
        If chkHideExRateSheet.Checked = True Then
            xlWorkSheet.Visible = xlSheetHidden
        End If

        ' No path returns False, so any exception reaches the caller instead.
        gf_ExportRateWorkSheet = True

    End Function

    Private Function gf_HideWSWorksheet(ByRef xlBook As Excel.Workbook, ByRef xlApp As Excel.Application, ByRef chkHideWs As CheckBox, ByRef lDSExport As DataSet) As Boolean
        Try
            gf_HideWSWorksheet = True

            Dim DT_Ws_lvw As New DataTable
            Dim xlWorkSheet As Excel.Worksheet
            ' ToTable with True keeps only distinct combinations of the three columns, so a sheet
            ' name repeated with the same values is handled once; a missing table makes IndexOf
            ' return -1, which throws and lands in the Catch.
            DT_Ws_lvw = lDSExport.Tables(lDSExport.Tables.IndexOf("dtExportWorking")).DefaultView.ToTable(True, "Notes_Main_Description", "bIsTemplateSetupData", "Number")
            If DT_Ws_lvw.Rows.Count > 0 Then
                ' The filter compares bIsTemplateSetupData with the text 'True', so only template
                ' setup sheets are hidden.
                Dim DR_Ws() As DataRow = DT_Ws_lvw.Select("bIsTemplateSetupData = 'True'")
                If DR_Ws.Length > 0 Then
                    For lRowIndex = 0 To DR_Ws.Length - 1
                        Dim sWs As String = DR_Ws(lRowIndex)("Notes_Main_Description")
                        ' Sheets are looked up by name, so a description with no matching
                        ' worksheet throws and ends the whole pass through the Catch.
                        xlWorkSheet = xlBook.Worksheets(sWs)
                        xlWorkSheet.Activate()
                        If chkHideWs.Checked = True Then
                            xlWorkSheet.Visible = xlSheetHidden
                        End If
                    Next
                End If
            End If

            Dim DT_Ws_lvw_S As New DataTable
            DT_Ws_lvw_S = lDSExport.Tables(lDSExport.Tables.IndexOf("dtExportSpecial")).DefaultView.ToTable(True, "Notes_Main_Description", "bIsTemplateSetupData", "Number")
            If DT_Ws_lvw_S.Rows.Count > 0 Then
                Dim DR_Ws_S() As DataRow = DT_Ws_lvw_S.Select("bIsTemplateSetupData = 'True'")
                If DR_Ws_S.Length > 0 Then
                    For lRowIndex = 0 To DR_Ws_S.Length - 1
                        Dim sWs, sWs_S As String
                        sWs = DR_Ws_S(lRowIndex)("Notes_Main_Description")
                        sWs_S = sWs
                        sWs_S = sWs_S.Replace("_S", "")
                        ' The lookup uses the full description, including any "_S" part.
                        xlWorkSheet = xlBook.Worksheets(sWs)
                        xlWorkSheet.Activate()
                        If chkHideWs.Checked = True Then
                            xlWorkSheet.Visible = xlSheetHidden
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            ' On failure the function returns False, suppresses Excel prompts and ends the Excel
            ' process with the workbook, so the caller must not use xlApp or xlBook afterwards.
            gf_HideWSWorksheet = False
            xlApp.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(xlApp, xlBook)
        End Try
    End Function

    Private Sub gs_RowVisible(ByRef xlWorkSheet As Excel.Worksheet, ByRef iFinNote As Integer)
        Try
            Dim lDSMainTempLists As New DataSet
            ' The CTE numbers the note's sub-transactions ordered by section, main and
            ' sub-transaction codes and adds 6, so the first sub-transaction maps to worksheet row
            ' 7; only rows whose RowVisibleOption is '2' are returned.
            Dim sSQL As String = ";WITH tblTemp(Fin_Notes_SubTranx_Code, RowVisibleOption, RowCode) AS " & _
                                 "    ( " & _
                                 "        SELECT A.Fin_Notes_SubTranx_Code, RowVisibleOption, ROW_NUMBER() OVER (ORDER BY D.Code, C.Code, B.Code) + 6" & vbTab & _
                                 "        FROM M_NotesV2_Setup_SubTranx A WITH (NOLOCK) INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON  " & _
                                 "            A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code  " & _
                                 "            INNER JOIN M_Notes_MainTranx C WITH (NOLOCK) ON B.Fin_Notes_MainTranx_Code = C.Fin_Notes_MainTranx_Code " & _
                                 "            INNER JOIN M_Notes_Section D WITH (NOLOCK) ON C.Fin_Notes_Section_Code = D.Fin_Notes_Section_Code " & _
                                 "        WHERE Fin_Notes_Code = '" & iFinNote & "' " & _
                                 "    ) SELECT RowCode FROM tblTemp WHERE RowVisibleOption = '2'"
            lDSMainTempLists = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            With lDSMainTempLists
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For lRowIndex = 0 To .Rows.Count - 1
                                ' Each returned RowCode hides its whole worksheet row; because the
                                ' Catch is empty, a failed query or bad row leaves the remaining
                                ' rows visible without any error.
                                xlWorkSheet.Cells(IsDBNumberNull(.Rows(lRowIndex)("RowCode")), 1).EntireRow.Hidden = True
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

#End Region

#End Region

End Class
