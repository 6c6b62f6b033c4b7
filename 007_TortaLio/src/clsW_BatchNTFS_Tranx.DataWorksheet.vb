' Writes one financial note into an Excel data-entry worksheet through Office Interop, laying out
' row descriptions, input cells, formulas and comment areas from database queries. The export
' function first places row labels from the note setup tables. It then runs a reporting stored
' procedure whose rows each name a target cell by column letter and row number and say what that
' cell holds. Account cells get SUMIF formulas that point at a companion sheet named after the
' note with an "_S" suffix, so that sheet and the dtExportWorking table in lDSExport must already
' describe the note. Comment blocks are placed below the last data row, and the procedure's
' dataset is returned to the caller.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports DrateTix
Imports Microsoft.Office.Interop.Excel

Partial Public Class clsW_BatchNTFS_Tranx
    Inherits clsData

#Region " Export Function "

    ''' <summary>
    ''' Fills xlWorkSheet for note iFinNote and entity sEntity at the period selected in cboPeriod.
    ''' sName prefixes the helper sheet names and icolumn sets how many columns get borders and
    ''' widths. lMainDataSet supplies the header text and column captions, chkShowHiddenDesc reveals
    ''' hidden descriptions, and chkExistingData chooses stored values over zeros. Every parameter
    ''' is passed ByRef, but none is reassigned here.
    ''' </summary>
    Private Function gf_ExportDataWorkSheet(ByRef sName As String, ByRef cboPeriod As FMerge_LookUp, ByRef xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, ByRef sEntity As String, ByRef iFinNote As Integer, ByRef xlApp As Microsoft.Office.Interop.Excel.Application, ByRef icolumn As Integer, ByRef lMainDataSet As DataSet, ByRef chkShowHiddenDesc As System.Windows.Forms.CheckBox, ByRef lDSExport As System.Data.DataSet, ByRef chkExistingData As System.Windows.Forms.CheckBox)
        Dim sSql As String
        Dim i As Integer, ColStartColNr As Integer
        Dim iMaxRowTotalUsed As Integer
        Dim lDS As New DataSet
        Dim lDSTbl As New DataSet

        Dim lCmdFinGroup As SqlClient.SqlParameter
        Dim lCmdFinParent As SqlClient.SqlParameter
        Dim lCmdFinEntity As SqlClient.SqlParameter
        Dim lCmdFinToPeriod As SqlClient.SqlParameter
        Dim lCmdbRemove0 As SqlClient.SqlParameter
        Dim lCmdGroupOnly As SqlClient.SqlParameter
        Dim lCmdCashFlow As SqlClient.SqlParameter
        Dim lCmdFinNoteCode As SqlClient.SqlParameter
        Dim lCmdTransaction As SqlClient.SqlParameter
        Dim lCmdCategory As SqlClient.SqlParameter
        Dim lCmdView As SqlClient.SqlParameter
        Dim lCmdProcessType As SqlClient.SqlParameter
        Dim lCmdColAlternateText As SqlClient.SqlParameter
        Dim lCmdRowAlternateText As SqlClient.SqlParameter
        Dim lCmbShowHiddenColumn As SqlClient.SqlParameter
        Dim lCmbShowHiddenRow As SqlClient.SqlParameter
        Dim lCmbShowHiddenTranxDesc As SqlClient.SqlParameter
        Dim lCmbRptType As SqlClient.SqlParameter

        ' ROW_NUMBER, ordered by section, main and sub transaction codes, plus 6 puts the first
        ' label on sheet row 7, which leaves rows 1 to 6 for the header, title and column
        ' captions; e.g. the third label in that order lands on row 9.
        sSql = "SELECT B.Description AS NTFSRow, ISNULL(B.HideRptRowDesc,0) AS HideRptRowDesc, " & _
               "       ROW_NUMBER() OVER (ORDER BY D.Code, C.Code, B.Code) + 6 AS RowCode " & _
               "FROM M_NotesV2_Setup_SubTranx A WITH (NOLOCK) " & _
               "INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON " & _
               "     A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
               "     INNER JOIN M_Notes_MainTranx C WITH (NOLOCK) ON B.Fin_Notes_MainTranx_Code = C.Fin_Notes_MainTranx_Code " & _
               "     INNER JOIN M_Notes_Section D WITH (NOLOCK) ON C.Fin_Notes_Section_Code = D.Fin_Notes_Section_Code " & _
               "WHERE Fin_Notes_Code = '" & CStr(iFinNote) & "' ORDER BY D.Code, C.Code, B.Code"
        lDS = clsConnection.gf_NewExecuteDataset(sSql)

        With lDS
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            ' HideRptRowDesc arrives through ISNULL, so a null flag counts as not
                            ' hidden; hidden labels are blanked unless chkShowHiddenDesc is
                            ' ticked.
                            Dim bHideRptRowDesc As Boolean = .Rows(i)("HideRptRowDesc")

                            If bHideRptRowDesc = False Then
                                xlWorkSheet.Cells(.Rows(i)("RowCode"), 1) = .Rows(i)("NTFSRow")
                            Else
                                If chkShowHiddenDesc.Checked = False Then
                                    xlWorkSheet.Cells(.Rows(i)("RowCode"), 1) = ""
                                Else
                                    xlWorkSheet.Cells(.Rows(i)("RowCode"), 1) = .Rows(i)("NTFSRow")
                                End If
                            End If

                            xlWorkSheet.Cells(.Rows(i)("RowCode"), 1).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                        Next i
                    End If
                End With
            End If
        End With

        'Run Data
        lCmdFinGroup = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
        ' Only entity, period, note code and the show-hidden-description box vary per call; every
        ' other procedure argument is a fixed value for this export.
        lCmdFinParent = New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
        lCmdFinEntity = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
        lCmdFinToPeriod = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
        lCmdbRemove0 = New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
        lCmdGroupOnly = New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
        lCmdCashFlow = New SqlClient.SqlParameter("@CashFlow", SqlDbType.Bit)
        lCmdFinNoteCode = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
        lCmdTransaction = New SqlClient.SqlParameter("@Transaction", SqlDbType.Int)
        lCmdCategory = New SqlClient.SqlParameter("@Category", SqlDbType.Int)
        lCmdView = New SqlClient.SqlParameter("@iView", SqlDbType.Int)
        lCmdProcessType = New SqlClient.SqlParameter("@iProcessType", SqlDbType.Int)
        lCmdColAlternateText = New SqlClient.SqlParameter("@ColumnAlternateText", SqlDbType.Bit)
        lCmdRowAlternateText = New SqlClient.SqlParameter("@RowAlternateText", SqlDbType.Bit)
        lCmbShowHiddenColumn = New SqlClient.SqlParameter("@ShowHiddenColumn", SqlDbType.Bit)
        lCmbShowHiddenRow = New SqlClient.SqlParameter("@ShowHiddenRow", SqlDbType.Bit)
        lCmbShowHiddenTranxDesc = New SqlClient.SqlParameter("@ShowHiddenTransactionDesc", SqlDbType.Bit)
        lCmbRptType = New SqlClient.SqlParameter("@RptType", SqlDbType.Int)

        ' GroupId also feeds the comment queries further down, so the procedure and the comment
        ' lookup use the same group.
        lCmdFinGroup.Value = GroupId
        lCmdFinParent.Value = Nothing
        lCmdFinEntity.Value = sEntity
        lCmdFinToPeriod.Value = cboPeriod.Text("Fin_Period_Code")
        lCmdbRemove0.Value = 0
        lCmdGroupOnly.Value = 1
        lCmdCashFlow.Value = 0
        lCmdFinNoteCode.Value = iFinNote
        lCmdTransaction.Value = 4
        lCmdCategory.Value = 4
        lCmdView.Value = 1
        lCmdProcessType.Value = 2
        lCmdColAlternateText.Value = False
        lCmdRowAlternateText.Value = False
        lCmbShowHiddenColumn.Value = True
        lCmbShowHiddenRow.Value = True
        lCmbShowHiddenTranxDesc.Value = chkShowHiddenDesc.Checked
        lCmbRptType.Value = 1

        ' lDS is replaced by the procedure result, so the label query's dataset is dropped; each
        ' returned row carries Column_Code, Row_Code, Row_Values, ValuesSetting,
        ' Forex_ImportValue, CellFormula and the style columns read below.
        lDS = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_NotesReport_Ver2", lCmdFinGroup, lCmdFinParent, lCmdFinEntity, lCmdFinToPeriod, lCmdbRemove0, lCmdGroupOnly, lCmdCashFlow _
                                                                                , lCmdFinNoteCode, lCmdTransaction, lCmdCategory, lCmdView, lCmdProcessType, lCmdColAlternateText, lCmdRowAlternateText, lCmbShowHiddenColumn, lCmbShowHiddenRow, lCmbShowHiddenTranxDesc _
                                                                                , lCmbRptType)

        With lDS
        If .Tables.Count > 0 Then

            Dim dtExportDetail As System.Data.DataTable = .Tables(0)

            ' All formatting below, including the comment blocks, runs only when the procedure
            ' returns at least one row; an empty result leaves just the row labels written above.
            If dtExportDetail.Rows.Count > 0 Then

                'Start of formula Set up and Coding
                xlWorkSheet.Cells(3, 1) = dtExportDetail.Rows(0).Item(1)

                ' The bottom border on row 5 runs from column A to icolumn+1, one past icolumn
                ' because column A holds the row descriptions; e.g. icolumn 4 underlines A5 to E5.
                For i = 1 To icolumn + 1 ' add extra 1 column for the new rowdesc column
                    xlWorkSheet.Cells(5, i).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.Constants.xlContinuous
                Next i

                ' The left edge of column B separates the description column from the data
                ' columns.
                xlWorkSheet.Columns(2).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Microsoft.Office.Interop.Excel.Constants.xlContinuous

                ' Each procedure row addresses one cell as Column_Code joined to Row_Code, e.g.
                ' "C" and 9 give Range("C9"). Row_Values then selects input, formula, account or
                ' blank handling.
                For i = 0 To dtExportDetail.Rows.Count - 1

                    ' Values1 to Values4 are input cells. When Forex_ImportValue is not null, each
                    ' gets a number format by ValuesSetting: DecimalPoint gives two places,
                    ' DecimalPoint4 gives four, and anything else gives none. It also gets the
                    ' stored value or zero depending on chkExistingData, a fill colour, and Locked
                    ' = False so the user can type there once the sheet is protected. A null value
                    ' clears the cell instead.
                    If dtExportDetail.Rows(i)("Row_Values") = "Values1" Or dtExportDetail.Rows(i)("Row_Values") = "Values2" Or dtExportDetail.Rows(i)("Row_Values") = "Values3" Or dtExportDetail.Rows(i)("Row_Values") = "Values4" Then
                        If clsExtended.IsDBStrNull(dtExportDetail.Rows(i)("Forex_ImportValue")) <> "NULL" Then
                            If dtExportDetail.Rows(i)("ValuesSetting") = "DecimalPoint" Then
                                xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).NumberFormat = "###,###,###,###,###,##0.00"
                            ElseIf dtExportDetail.Rows(i)("ValuesSetting") = "DecimalPoint4" Then
                                xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).NumberFormat = "###,###,###,###,###,##0.0000"
                            Else
                                xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).NumberFormat = "###,###,###,###,###,##0"
                            End If

                            If chkExistingData.Checked = True Then
                                xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Value = dtExportDetail.Rows(i)("Forex_ImportValue")
                            Else
                                xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Value = 0
                            End If

                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Interior.ColorIndex = 19
                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Locked = False
                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
                        Else
                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Value = ""
                        End If
                    ElseIf dtExportDetail.Rows(i)("Row_Values") = "Formula1" Or dtExportDetail.Rows(i)("Row_Values") = "Formula2" Or dtExportDetail.Rows(i)("Row_Values") = "Formula3" Then
                        ' Formula rows also require a non-null Forex_ImportValue, though that
                        ' value itself is not written; the cell instead gets the stored formula
                        ' wrapped in Round.
                        If clsExtended.IsDBStrNull(dtExportDetail.Rows(i)("Forex_ImportValue")) <> "NULL" Then
                            If dtExportDetail.Rows(i)("ValuesSetting") = "DecimalPoint" Then
                                xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).NumberFormat = "###,###,###,###,###,##0.00"
                            ElseIf dtExportDetail.Rows(i)("ValuesSetting") = "DecimalPoint4" Then
                                xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).NumberFormat = "###,###,###,###,###,##0.0000"
                            Else
                                xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).NumberFormat = "###,###,###,###,###,##0"
                            End If

                            Dim sVal() As String
                            ' Splitting on '=' and taking element 1 turns "=B7+B8" into {"",
                            ' "B7+B8"}, which becomes "=Round(B7+B8,2)" for DecimalPoint.
                            ' CellFormula must contain an '=', and any text after a second '=' is
                            ' dropped.
                            sVal = dtExportDetail.Rows(i)("CellFormula").Split(New Char() {"="c})
                            If dtExportDetail.Rows(i)("ValuesSetting") = "DecimalPoint" Then
                                xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Formula = "=Round(" & sVal(1) & ",2)"
                            ElseIf dtExportDetail.Rows(i)("ValuesSetting") = "DecimalPoint4" Then
                                xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Formula = "=Round(" & sVal(1) & ",4)"
                            Else
                                xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Formula = "=Round(" & sVal(1) & ",0)"
                            End If
                            sVal(1) = ""
                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
                        Else
                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Value = ""
                        End If
                    ElseIf dtExportDetail.Rows(i)("Row_Values") = "Account" Then
                        ' Account cells get no fill and stay locked; their value is pulled from
                        ' the "_S" sheet through a formula built from the matching working row.
                        If dtExportDetail.Rows(i)("ValuesSetting") = "DecimalPoint" Then
                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).NumberFormat = "###,###,###,###,###,##0.00"
                        ElseIf dtExportDetail.Rows(i)("ValuesSetting") = "DecimalPoint4" Then
                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).NumberFormat = "###,###,###,###,###,##0.0000"
                        Else
                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).NumberFormat = "###,###,###,###,###,##0"
                        End If

                        Dim sRow As String = dtExportDetail.Rows(i)("Row_Code")
                        Dim sCol As String = dtExportDetail.Rows(i)("Column_Code")

                        ' Working rows are chosen by a Notes_Main_Description equal to sName plus
                        ' "_W", so only the working entries for this note are scanned.
                        Dim SELECTws() As DataRow = lDSExport.Tables("dtExportWorking").Select("Notes_Main_Description='" & sName & "_W" & "'")
                        Dim sFormula As String

                        ' Only a working row whose Column and Row both equal this cell's address
                        ' produces a formula. With no match the cell keeps just its number format;
                        ' with several matches the last one written wins.
                        For i2 = 0 To SELECTws.Length - 1
                            If dtExportDetail.Rows(i)("Column_Code") = clsExtended.IsDBStrNull(SELECTws(i2)("Column")) Then
                                If dtExportDetail.Rows(i)("Row_Code") = clsExtended.IsDBStrNull(SELECTws(i2)("Row")) Then
                                    ' SUMIF adds column C of the "_S" sheet, rows 2 to 10000,
                                    ' wherever column A equals this cell's address. For example,
                                    ' sName "N5" at C9 with Nature "-" and DecimalPoint gives
                                    ' =Round(SUMIF('N5_S'!$A$2:$A$10000,"C9",
                                    ' 'N5_S'!$C$2:$C$10000)*-1,2).
                                    sFormula = "=Round(SUMIF('" & sName & "_S'!$A$2:$A$10000,""" & sCol & sRow & """, '" & sName & "_S'!$C$2:$C$10000)"

                                    If clsExtended.IsDBStrNull(SELECTws(i2)("Nature")) = "-" Then
                                        sFormula += "*-1"
                                    End If

                                    If dtExportDetail.Rows(i)("ValuesSetting") = "DecimalPoint" Then
                                        sFormula += ",2)"
                                    ElseIf dtExportDetail.Rows(i)("ValuesSetting") = "DecimalPoint4" Then
                                        sFormula += ",4)"
                                    Else
                                        sFormula += ",0)"
                                    End If
                                    ' Assigning text that starts with '=' to Value makes Excel
                                    ' treat it as a formula, the same as setting Formula.
                                    xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Value = sFormula
                                    xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlRight
                                End If
                            End If
                        Next i2

                    Else
                        ' Any other Row_Values, such as text rows, clears the cell.
                        xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Value = ""
                    End If

                    ' Border styles from Row_StyleOption are skipped for Forex1, Forex2 and Text
                    ' rows. DoubleLine draws both the top and bottom edges, while DottedLine and
                    ' LowerDoubleLine set numeric line styles on the bottom edge.
                    If dtExportDetail.Rows(i)("Row_Values") <> "Forex1" And dtExportDetail.Rows(i)("Row_Values") <> "Forex2" And dtExportDetail.Rows(i)("Row_Values") <> "Text" Then
                        If dtExportDetail.Rows(i)("Row_StyleOption") = "SingleLine" Then
                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.Constants.xlContinuous
                        ElseIf dtExportDetail.Rows(i)("Row_StyleOption") = "DottedLine" Then
                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = 2
                        ElseIf dtExportDetail.Rows(i)("Row_StyleOption") = "DoubleLine" Then
                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop).LineStyle = Microsoft.Office.Interop.Excel.Constants.xlContinuous
                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Microsoft.Office.Interop.Excel.Constants.xlContinuous
                        ElseIf dtExportDetail.Rows(i)("Row_StyleOption") = "UpperSingleLine" Then
                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop).LineStyle = Microsoft.Office.Interop.Excel.Constants.xlContinuous
                        ElseIf dtExportDetail.Rows(i)("Row_StyleOption") = "LowerDoubleLine" Then
                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = 9
                        End If
                    End If

                    ' code for bold/italics
                    If dtExportDetail.Rows(i)("Row_Values") <> "Forex" And dtExportDetail.Rows(i)("Row_Values") <> "Forex2" And dtExportDetail.Rows(i)("Row_Values") <> "Text" And dtExportDetail.Rows(i)("Row_Values") <> "HiddenText" Then
                        ' Bold and italic are applied to the data cell itself.
                        If dtExportDetail.Rows(i)("Row_FontStyle") = "Bold" Then
                            ' The checks are exclusive, so a row is either bold or italic, never
                            ' both; rows of kind Forex, Forex2, Text and HiddenText keep their
                            ' default font.
                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Font.Bold = True
                        ElseIf dtExportDetail.Rows(i)("Row_FontStyle") = "Italic" Then
                            xlWorkSheet.Range(dtExportDetail.Rows(i)("Column_Code") & dtExportDetail.Rows(i)("Row_Code")).Font.Italic = True
                        End If
                    End If
                Next i

                'comment used start here
                With lMainDataSet
                    ' Each row of lMainDataSet's first table supplies a SubCat caption in row 5,
                    ' starting at column B, so caption i sits in column i + 2 and lines up with
                    ' the data columns.
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                For i = 0 To .Rows.Count - 1
                                    xlWorkSheet.Cells(5, i + 2) = .Rows(i)("SubCat")
                                    xlWorkSheet.Rows.Item(5).Font.Bold = True
                                    xlWorkSheet.Cells(5, i + 2).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlCenter
                                    xlWorkSheet.Cells(5, i + 2).VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignTop
                                Next i
                            End If
                        End With
                    End If
                End With

                ' gs_RowVisible is called after all data cells are written and before the comment
                ' rows are added, with the same sheet and note code.
                gs_RowVisible(xlWorkSheet, iFinNote)

                ' The highest Row_Code among the procedure rows marks the last data row, and both
                ' comment blocks are positioned relative to it.
                iMaxRowTotalUsed = Convert.ToInt32(dtExportDetail.Compute("MAX(Row_Code)", String.Empty))

                ' The header in A1 comes from the first row of lMainDataSet, so that table needs
                ' at least one row here, even though the caption loop above accepts an empty
                ' table.
                xlWorkSheet.Cells(1, 1) = lMainDataSet.Tables(0).Rows(0).Item("Header")
                xlWorkSheet.Rows(1).Item(1).Font.Bold = True

                'Start of Comment coding
                'Comment 1 and 2
                sSql = "SELECT CommentOne, CommentTwo FROM Trx_Notesv2_Import_Detail WITH (NOLOCK) WHERE GroupCode  = '" & GroupId & "' AND EntityCode = '" & Replace(sEntity, "'", "''") & "' AND " & _
                       "      Fin_Notes_Code  = '" & CStr(iFinNote) & "' AND Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"

                ' Saved comments for this group, entity, note and period are looked up first;
                ' entity and period have their quotes doubled before being embedded in the query.
                lDSTbl = clsConnection.gf_ExecuteDataset(sSql)

                ' If no saved row exists, or both saved comments are blank, the default comments
                ' from the note setup for the group are loaded instead. Either way Rows(0) is read
                ' below, so one of the two queries must return a row.
                If lDSTbl.Tables(0).Rows.Count > 0 Then
                    If clsExtended.IsDBStrNull(lDSTbl.Tables(0).Rows(0)("CommentOne")) = "" And clsExtended.IsDBStrNull(lDSTbl.Tables(0).Rows(0)("CommentTwo")) = "" Then
                        sSql = "SELECT * FROM M_NotesV2_Setup_Main WITH (NOLOCK) WHERE GroupCode  = '" & GroupId & "' AND Fin_Notes_Code  = '" & CStr(iFinNote) & "' "
                        lDSTbl = clsConnection.gf_ExecuteDataset(sSql)
                    End If
                Else
                    sSql = "SELECT * FROM M_NotesV2_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                       "Fin_Notes_Code = '" & CStr(iFinNote) & "'"

                    lDSTbl = clsConnection.gf_ExecuteDataset(sSql)
                End If

                'Cell(row,col)
                xlWorkSheet.Cells(iMaxRowTotalUsed + 2, 1) = "Comment I"
                ' With the last data row at 40, "Comment I" goes in A42 and its text in A43,
                ' "Comment II" goes in A45 and its text in A46, and a space goes in A47.
                xlWorkSheet.Cells(iMaxRowTotalUsed + 3, 1) = lDSTbl.Tables(0).Rows(0)("CommentOne")
                ' Comment text cells are coloured and unlocked so they stay editable under
                ' protection; the whole row is top-aligned and then autofitted to the text.
                xlWorkSheet.Cells(iMaxRowTotalUsed + 3, 1).Interior.ColorIndex = 39
                xlWorkSheet.Cells(iMaxRowTotalUsed + 3, 1).Locked = False
                xlWorkSheet.Rows(iMaxRowTotalUsed + 3).VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlTop

                xlWorkSheet.Rows(iMaxRowTotalUsed + 3).autofit()

                xlWorkSheet.Cells(iMaxRowTotalUsed + 5, 1) = "Comment II"
                ' The second comment follows the same layout as the first, three rows further
                ' down, reading CommentTwo from whichever table was loaded above.
                xlWorkSheet.Cells(iMaxRowTotalUsed + 6, 1) = lDSTbl.Tables(0).Rows(0)("CommentTwo")
                xlWorkSheet.Cells(iMaxRowTotalUsed + 6, 1).Interior.ColorIndex = 39
                xlWorkSheet.Cells(iMaxRowTotalUsed + 6, 1).Locked = False
                xlWorkSheet.Rows(iMaxRowTotalUsed + 6).VerticalAlignment = Microsoft.Office.Interop.Excel.Constants.xlTop

                xlWorkSheet.Rows(iMaxRowTotalUsed + 6).autofit()

                xlWorkSheet.Cells(iMaxRowTotalUsed + 7, 1) = " "

                ' Autofit is followed by a fixed width of 50, so column A ends at 50 whatever its
                ' content; wrapping is turned on afterwards, so long labels and comments break
                ' onto extra lines.
                xlWorkSheet.Columns(1).autofit()

                xlWorkSheet.Columns(1).ColumnWidth = 50

                ' When the comment cell reads as empty, its row is set to a height of 70 to leave
                ' room for typing; a cell with text keeps the height from autofit.
                If clsExtended.IsDBStrNull(xlWorkSheet.Cells(iMaxRowTotalUsed + 3, 1)) = "" Then
                    xlWorkSheet.Cells(iMaxRowTotalUsed + 3, 1).RowHeight = 70
                End If

                If clsExtended.IsDBStrNull(xlWorkSheet.Cells(iMaxRowTotalUsed + 6, 1)) = "" Then
                    xlWorkSheet.Cells(iMaxRowTotalUsed + 6, 1).RowHeight = 70
                End If


                xlWorkSheet.Columns(1).WrapText = True

                'End of Comment coding

                For ColStartColNr = 2 To icolumn + 4
                    ' Data columns B through icolumn+4 get width 18 with wrapping, which reaches a
                    ' few columns past those underlined on row 5; e.g. icolumn 4 sets B to H.
                    xlWorkSheet.Columns(ColStartColNr).ColumnWidth = 18
                    xlWorkSheet.Columns(ColStartColNr).WrapText = True
                Next ColStartColNr

            End If
        End If
        End With

        ' Returns the stored procedure's dataset, not the comment lookup. The function declares no
        ' return type, so the caller receives it as Object.
        Return lDS
    End Function

#End Region


End Class
