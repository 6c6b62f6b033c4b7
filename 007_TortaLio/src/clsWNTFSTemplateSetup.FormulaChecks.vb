' Checks a formula template grid against four lookup tables and returns True only when every check
' passes. Failures are marked on the grid as ErrorText taken from resourcesError. The checks run
' as a fixed chain of stages. Each stage gathers all of its errors, then returns False before the
' next stage runs, so later checks assume the earlier ones passed. Grid cells link to table rows
' through two keys: the row's Fin_Notes_SubTranx_Code cell, and the column name, which is "col"
' followed by the subcategory code. Any exception goes to gclsError.gf_ErrorHandler, and the
' method then returns False.
Imports DrateTix
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports System.Windows.Forms

Partial Public Class clsWNTFSTemplateSetup
    Inherits FMergeBusiness.clsData

#Region " Functions Declaration "

#Region " gf_Validate "

    ''' <summary>
    ''' Reads the grid cell Tag strings (Account, Forex1/2, Values1-4, Formula1-3, Text, HiddenText)
    ''' to decide which rule applies to each cell. None of the parameters is reassigned, although
    ''' all are passed ByRef. The grid is changed only through ErrorText.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgFormula As FMerge_DataGridViewEntry, ByRef dtblExtra As DataTable, ByRef dtblExtraOther As DataTable, _
                                ByRef dtblNotesCell As DataTable, ByRef dtblRowOption As DataTable) As Boolean

        ' Starts True and is cleared by any failed check. Each stage tests it before handing
        ' control to the next stage.
        Dim blnChk As Boolean = True
        Dim intRow As Integer
        Dim intCol As Integer

        Try
            With dgFormula
                ' With an empty grid, the first two stages are skipped and only the table-driven
                ' range, reference and hidden-row checks run.
                If .Rows.Count > 0 Then
                    ' clear the error text
                    For intRow = 0 To .Rows.Count - 1
                        ' Only the "No" cell of each row is reset here. Cell-level error text set
                        ' by the later stages is not touched by this loop.
                        .Rows(intRow).Cells("No").ErrorText = ""
                    Next
                    ' start check the row based console
                    For intRow = 6 To .Rows.Count - 2
                        ' Rows 6 to Count-2 are scanned, so the first six rows and the last row
                        ' are skipped. With 10 rows, only rows 6, 7 and 8 are examined. A row
                        ' counts as console based when any cell from column 6 onward carries a
                        ' Forex1, Forex2, Values1 or Values3 tag.
                        Dim blnConsoleBased As Boolean = False
                        For intCol = 6 To .Columns.Count - 1
                            ' There is no early exit, so a single matching cell is enough to mark
                            ' the row. Values2 and Values4 cells do not mark it.
                            If .Rows(intRow).Cells(intCol).Tag = "Forex1" Or .Rows(intRow).Cells(intCol).Tag = "Forex2" Or _
                                .Rows(intRow).Cells(intCol).Tag = "Values1" Or .Rows(intRow).Cells(intCol).Tag = "Values3" Then
                                blnConsoleBased = True
                            End If
                        Next
                        ' if the user select the row based on console
                        ' validate whether the rate option is entered for the row
                        If blnConsoleBased Then
                            ' The row's sub transaction code is the key into dtblRowOption, which
                            ' holds the per-row RateOption.
                            Dim strSub As String = .Rows(intRow).Cells("Fin_Notes_SubTranx_Code").Value ' get the sub code is able to get the rate option
                            Dim dr() As DataRow = dtblRowOption.Select("Fin_Notes_SubTranx_Code = '" & strSub & "'")
                            ' If no option row exists for this code, nothing is flagged. Only an
                            ' existing option row with an empty RateOption fails.
                            If dr.Length > 0 Then
                                ' The error goes on the row's "No" cell rather than on the cell
                                ' that carries the console tag.
                                If IsDBStrNull(dr(0)("RateOption")) = "" Then ' check the rate option
                                    .Rows(intRow).Cells("No").ErrorText = resourcesError.GetString("InvRowRateOption")
                                    blnChk = False
                                End If
                            End If
                        End If
                    Next
                    ' Stage one ends here. Cell-level checks run only when every console-based row
                    ' has a rate option.
                    If blnChk = False Then
                        Return False
                    End If
                    ' mark the error cells
                    For intRow = 6 To .Rows.Count - 2
                        ' This stage uses the same row window as the rate-option stage, again
                        ' excluding the first six rows and the last row.
                        Dim strSub As String = .Rows(intRow).Cells("Fin_Notes_SubTranx_Code").Value
                        For intCol = 6 To .Columns.Count - 1
                            Dim strSubCat As String = .Columns(intCol).Name
                            ' Drops the first three characters of the column name to get the
                            ' subcategory code. For example, a column named "colAB12" yields
                            ' "AB12", matching the "col" prefix used in later lookups. A name
                            ' shorter than three characters throws, which ends in the error
                            ' handler.
                            strSubCat = strSubCat.Substring(3, strSubCat.Length - 3)
                            ' Each tag group is checked against the table that should hold its
                            ' extra definition. Account and Values cells must have a row in
                            ' dtblExtra. Forex and Formula cells must have a row in
                            ' dtblExtraOther, keyed by subcategory plus sub transaction code.
                            If .Rows(intRow).Cells(intCol).Tag = "Account" Then
                                Dim dr() As DataRow = dtblExtra.Select("Fin_Notes_SubCategory_Code='" & strSubCat & _
                                                                       "' AND Fin_Notes_SubTranx_Code='" & strSub & "'")
                                ' validate the sub account exists in range
                                If dr.Length = 0 Then
                                    .Rows(intRow).Cells(intCol).ErrorText = resourcesError.GetString("ErrCOARange")
                                    blnChk = False
                                End If
                            End If
                            ' validate whether exist currency
                            If .Rows(intRow).Cells(intCol).Tag = "Forex1" Or _
                                .Rows(intRow).Cells(intCol).Tag = "Forex2" Then
                                ' Forex1 and Forex2 cells with no dtblExtraOther entry for this
                                ' column and row are marked InvValue.
                                Dim dr() As DataRow = dtblExtraOther.Select("Fin_Notes_SubCategory_Code='" & strSubCat & _
                                                                            "' AND Fin_Notes_SubTranx_Code='" & strSub & "'")
                                If dr.Length = 0 Then
                                    .Rows(intRow).Cells(intCol).ErrorText = resourcesError.GetString("InvValue")
                                    blnChk = False
                                End If
                            End If
                            ' validate whether user enter the invalid formula
                            If .Rows(intRow).Cells(intCol).Tag = "Formula1" Or _
                                .Rows(intRow).Cells(intCol).Tag = "Formula2" Or _
                                    .Rows(intRow).Cells(intCol).Tag = "Formula3" Then
                                ' Formula cells use the same dtblExtraOther lookup as Forex cells
                                ' but get a different message, InvalidFormula.
                                Dim dr() As DataRow = dtblExtraOther.Select("Fin_Notes_SubCategory_Code='" & strSubCat & _
                                                                            "' AND Fin_Notes_SubTranx_Code='" & strSub & "'")
                                If dr.Length = 0 Then
                                    .Rows(intRow).Cells(intCol).ErrorText = resourcesError.GetString("InvalidFormula")
                                    blnChk = False
                                End If
                            End If
                            ' validate the user input enter the number value
                            If .Rows(intRow).Cells(intCol).Tag = "Values1" Or _
                                .Rows(intRow).Cells(intCol).Tag = "Values2" Or _
                                    .Rows(intRow).Cells(intCol).Tag = "Values3" Or _
                                        .Rows(intRow).Cells(intCol).Tag = "Values4" Then
                                ' Values1 through Values4 cells share the dtblExtra lookup with
                                ' Account cells, but their failure message is InvUserInput.
                                Dim dr() As DataRow = dtblExtra.Select("Fin_Notes_SubCategory_Code='" & strSubCat & _
                                                                       "' AND Fin_Notes_SubTranx_Code='" & strSub & "'")
                                If dr.Length = 0 Then
                                    .Rows(intRow).Cells(intCol).ErrorText = resourcesError.GetString("InvUserInput")
                                    blnChk = False
                                End If
                            End If
                        Next
                    Next
                    ' Stage two ends here. Range and reference checks run only when every tagged
                    ' cell has its extra definition.
                    If blnChk = False Then
                        Return False
                    End If
                End If
            End With
            ' check the extra range
            If dtblExtra.Rows.Count > 0 Then
                ' Only Account extras carry a numeric range. A row whose FromRange is greater than
                ' ToRange is rejected; for example, From 5000 and To 1000 fails, while equal
                ' bounds pass.
                Dim drExtra() As DataRow = dtblExtra.Select("ExtraType = 'Account'")
                If drExtra.Length > 0 Then
                    For intLoop As Integer = 0 To drExtra.Length - 1
                        ' Both bounds pass through IsDBNumberNull before being compared
                        ' numerically.
                        If IsDBNumberNull(drExtra(intLoop)("FromRange")) > IsDBNumberNull(drExtra(intLoop)("ToRange")) Then
                            Dim intExtraCol As Integer = 0
                            ' Finds the grid column for the extra row by rebuilding its name as
                            ' "col" plus the subcategory code. This is the reverse of the
                            ' Substring step in the previous stage.
                            For intCol = 6 To dgFormula.Columns.Count - 1
                                If dgFormula.Columns(intCol).Name = "col" & drExtra(intLoop)("Fin_Notes_SubCategory_Code") Then
                                    intExtraCol = intCol
                                    Exit For
                                End If
                            Next
                            Dim intExtraRow As Integer = 0
                            ' This row search runs to Count-1, so unlike the earlier stages it
                            ' includes the last grid row. The first match wins.
                            For intRow = 6 To dgFormula.Rows.Count - 1
                                If dgFormula.Rows(intRow).Cells("Fin_Notes_SubTranx_Code").Value = drExtra(intLoop)("Fin_Notes_SubTranx_Code") Then
                                    intExtraRow = intRow
                                    Exit For
                                End If
                            Next
                            ' The error is placed on the cell that owns the invalid range
                            ' definition.
                            dgFormula.Rows(intExtraRow).Cells(intExtraCol).ErrorText = resourcesError.GetString("InvRange")
                            blnChk = False
                        End If
                    Next
                End If
                If blnChk = False Then
                    Return False
                End If
            End If
            ' check other range Forex1
            If dtblExtraOther.Rows.Count > 0 Then
                ' Forex1 entries point at another cell through Fin_Other_ColumnCode and
                ' Fin_Other_RowCode. That target must exist in dtblNotesCell with a Row_Values
                ' type of Account, Values1 or Values3.
                Dim drOther() As DataRow = dtblExtraOther.Select("ExtraType = 'Forex1'")
                If drOther.Length > 0 Then
                    For intLoop As Integer = 0 To drOther.Length - 1
                        ' This query looks up the referenced cell by its other-column and
                        ' other-row codes. The error below is then placed on the referring cell,
                        ' which is located by its own subcategory and sub transaction codes.
                        Dim dr() As DataRow = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & drOther(intLoop)("Fin_Other_ColumnCode") & "' AND " & _
                                                                   "Fin_Notes_SubTranx_Code = '" & drOther(intLoop)("Fin_Other_RowCode") & "' AND " & _
                                                                   "Row_Values IN ('Account', 'Values1', 'Values3')")
                        ' A reference to a missing cell, or to a cell of a type outside the
                        ' allowed list, fails the same way.
                        If dr.Length = 0 Then
                            Dim intExtraCol As Integer = 0
                            For intCol = 6 To dgFormula.Columns.Count - 1
                                If dgFormula.Columns(intCol).Name = "col" & drOther(intLoop)("Fin_Notes_SubCategory_Code") Then
                                    intExtraCol = intCol
                                    Exit For
                                End If
                            Next
                            Dim intExtraRow As Integer = 0
                            For intRow = 6 To dgFormula.Rows.Count - 1
                                If dgFormula.Rows(intRow).Cells("Fin_Notes_SubTranx_Code").Value = drOther(intLoop)("Fin_Notes_SubTranx_Code") Then
                                    intExtraRow = intRow
                                    Exit For
                                End If
                            Next
                            dgFormula.Rows(intExtraRow).Cells(intExtraCol).ErrorText = resourcesError.GetString("ErrForexDataSel")
                            blnChk = False
                        End If
                    Next
                End If
                ' check other range Forex2
                drOther = dtblExtraOther.Select("ExtraType = 'Forex2'")
                ' Forex2 references are held to the same allowed source types as Forex1 but report
                ' their own message, ErrForex2Data.
                If drOther.Length > 0 Then
                    For intLoop As Integer = 0 To drOther.Length - 1
                        ' The allowed source types here are the same three as for Forex1: Account,
                        ' Values1 and Values3.
                        Dim dr() As DataRow = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & drOther(intLoop)("Fin_Other_ColumnCode") & "' AND " & _
                                                                   "Fin_Notes_SubTranx_Code = '" & drOther(intLoop)("Fin_Other_RowCode") & "' AND " & _
                                                                   "Row_Values IN ('Account', 'Values1', 'Values3')")
                        If dr.Length = 0 Then
                            Dim intExtraCol As Integer = 0
                            For intCol = 6 To dgFormula.Columns.Count - 1
                                If dgFormula.Columns(intCol).Name = "col" & drOther(intLoop)("Fin_Notes_SubCategory_Code") Then
                                    intExtraCol = intCol
                                    Exit For
                                End If
                            Next
                            Dim intExtraRow As Integer = 0
                            For intRow = 6 To dgFormula.Rows.Count - 1
                                If dgFormula.Rows(intRow).Cells("Fin_Notes_SubTranx_Code").Value = drOther(intLoop)("Fin_Notes_SubTranx_Code") Then
                                    intExtraRow = intRow
                                    Exit For
                                End If
                            Next
                            dgFormula.Rows(intExtraRow).Cells(intExtraCol).ErrorText = resourcesError.GetString("ErrForex2Data")
                            blnChk = False
                        End If
                    Next
                End If

                ' Formula1 references may also point at Forex1 and Forex2 cells in addition to the
                ' Forex sources. The allowed set grows step by step across the reference checks.
                drOther = dtblExtraOther.Select("ExtraType = 'Formula1'")
                If drOther.Length > 0 Then
                    For intLoop As Integer = 0 To drOther.Length - 1
                        ' Formula1 is not in its own allowed list, so a Formula1 cell cannot take
                        ' another Formula1 cell as input.
                        Dim dr() As DataRow = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & drOther(intLoop)("Fin_Other_ColumnCode") & "' AND " & _
                                                                    "Fin_Notes_SubTranx_Code = '" & drOther(intLoop)("Fin_Other_RowCode") & "' AND " & _
                                                                    "Row_Values IN ('Account', 'Forex1', 'Forex2', 'Values1', 'Values3')")
                        If dr.Length = 0 Then
                            Dim intExtraCol As Integer = 0
                            For intCol = 6 To dgFormula.Columns.Count - 1
                                If dgFormula.Columns(intCol).Name = "col" & drOther(intLoop)("Fin_Notes_SubCategory_Code") Then
                                    intExtraCol = intCol
                                    Exit For
                                End If
                            Next
                            Dim intExtraRow As Integer = 0
                            For intRow = 6 To dgFormula.Rows.Count - 1
                                If dgFormula.Rows(intRow).Cells("Fin_Notes_SubTranx_Code").Value = drOther(intLoop)("Fin_Notes_SubTranx_Code") Then
                                    intExtraRow = intRow
                                    Exit For
                                End If
                            Next
                            dgFormula.Rows(intExtraRow).Cells(intExtraCol).ErrorText = resourcesError.GetString("ErrFormulaDataSelDynTotal")
                            blnChk = False
                        End If
                    Next
                End If

                ' Formula2 and Formula3 share one check and form the widest allowed set. They may
                ' reference Formula2 and Formula3 cells, but not Formula1 cells.
                drOther = dtblExtraOther.Select("ExtraType IN ('Formula2', 'Formula3')")
                If drOther.Length > 0 Then
                    For intLoop As Integer = 0 To drOther.Length - 1
                        ' The same Select shape as the earlier reference checks is used, with the
                        ' two formula types added to the Row_Values list.
                        Dim dr() As DataRow = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & drOther(intLoop)("Fin_Other_ColumnCode") & "' AND " & _
                                                                    "Fin_Notes_SubTranx_Code = '" & drOther(intLoop)("Fin_Other_RowCode") & "' AND " & _
                                                                    "Row_Values IN ('Account', 'Forex1', 'Forex2', 'Values1', 'Values3', 'Formula2', 'Formula3')")
                        If dr.Length = 0 Then
                            Dim intExtraCol As Integer = 0
                            For intCol = 6 To dgFormula.Columns.Count - 1
                                If dgFormula.Columns(intCol).Name = "col" & drOther(intLoop)("Fin_Notes_SubCategory_Code") Then
                                    intExtraCol = intCol
                                    Exit For
                                End If
                            Next
                            Dim intExtraRow As Integer = 0
                            For intRow = 6 To dgFormula.Rows.Count - 1
                                If dgFormula.Rows(intRow).Cells("Fin_Notes_SubTranx_Code").Value = drOther(intLoop)("Fin_Notes_SubTranx_Code") Then
                                    intExtraRow = intRow
                                    Exit For
                                End If
                            Next
                            dgFormula.Rows(intExtraRow).Cells(intExtraCol).ErrorText = resourcesError.GetString("ErrFormulaDataSel")
                            blnChk = False
                        End If
                    Next
                End If

                ' All four reference checks run before this single test, so every bad reference in
                ' the grid is marked together.
                If blnChk = False Then
                    Return False
                End If
            End If
            ' start check the hidden row has enter the blank value
            If dtblRowOption.Rows.Count > 0 Then
                ' Rows whose option has VisibleTag '2' get an extra check on the tags of their
                ' cells.
                Dim drNotesRow() As DataRow = dtblRowOption.Select("VisibleTag = '2'")
                If drNotesRow.Length > 0 Then
                    For intLoop As Integer = 0 To drNotesRow.Length - 1
                        Dim intSubRow As Integer = 0
                        ' If the code matches no grid row, intSubRow stays 0 and the check below
                        ' reads grid row 0.
                        For intRow = 6 To dgFormula.Rows.Count - 1
                            If dgFormula.Rows(intRow).Cells("Fin_Notes_SubTranx_Code").Value = drNotesRow(intLoop)("Fin_Notes_SubTranx_Code") Then
                                intSubRow = intRow
                                Exit For
                            End If
                        Next
                        With dgFormula
                            For intCol = 6 To .Columns.Count - 1
                                ' Cells tagged Text, HiddenText, Account, Forex1, Forex2 or
                                ' Formula1-3, or with an empty tag, are accepted. Any other tag,
                                ' such as Values1 to Values4, flags the row. The check looks only
                                ' at tags, not at the values the cells hold.
                                If IsDBStrNull(.Rows(intSubRow).Cells(intCol).Tag) <> "Text" And _
                                    IsDBStrNull(.Rows(intSubRow).Cells(intCol).Tag) <> "HiddenText" And _
                                        IsDBStrNull(.Rows(intSubRow).Cells(intCol).Tag) <> "" And _
                                            IsDBStrNull(.Rows(intSubRow).Cells(intCol).Tag) <> "Account" And _
                                                IsDBStrNull(.Rows(intSubRow).Cells(intCol).Tag) <> "Forex1" And _
                                                    IsDBStrNull(.Rows(intSubRow).Cells(intCol).Tag) <> "Forex2" And _
                                                        IsDBStrNull(.Rows(intSubRow).Cells(intCol).Tag) <> "Formula1" And _
                                                            IsDBStrNull(.Rows(intSubRow).Cells(intCol).Tag) <> "Formula2" And _
                                                                IsDBStrNull(.Rows(intSubRow).Cells(intCol).Tag) <> "Formula3" Then
                                    ' The message goes on the row's "No" cell. Several failing
                                    ' columns in the same row produce one message.
                                    .Rows(intSubRow).Cells("No").ErrorText = resourcesError.GetString("ErrHiddenBlankRow")
                                    blnChk = False
                                End If
                            Next
                        End With
                    Next
                End If
                If blnChk = False Then
                    Return False
                End If
            End If
        Catch ex As Exception
            ' The handler receives True as its second argument. Returning False afterwards means a
            ' failure inside validation is never treated as success.
            gclsError.gf_ErrorHandler(ex, True)
            blnChk = False
        End Try

        ' This is reached with True only when every stage passed, or after the catch block has set
        ' the result to False.
        Return blnChk

    End Function

#End Region

#End Region

End Class
