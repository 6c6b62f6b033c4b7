' Copies rows of the dgFormula grid into a second grid, dgContextMenu, and shifts the column
' letters inside copied formulas when whole columns are pasted. pgInitializeContextMenuDGV gives
' dgContextMenu dgFormula's columns and passes dtblExtraCopy and dtblRowOptionCopy to
' pclsWNTATemplateSetup. pgCopyRow then appends the current grid row to dgContextMenu, and appends
' that row's extra and row-option data to those two copy tables.
' pgAllColumnValidatedAndChangeFormula rewrites the Formula values in a table of pasted column
' data. Each column letter moves by the distance between the source column and
' iCurrentColumnIndex. pgCopyRow depends on dgContextMenu having the column layout that
' pgInitializeContextMenuDGV builds.
Imports FMergeBusiness
Imports FMergeControl

Partial Public Class W_NTA_TemplateSetup
    Inherits System.Windows.Forms.Form

    '20090928 - Add methods for processing datagridview - START

    Private Function pgAllColumnValidatedAndChangeFormula(ByRef dtblValidated As DataTable, ByRef iCurrentColumnIndex As Integer) As Boolean
        ' Rewrites, in place, the Formula of each row of dtblValidated whose ExtraType is
        ' 'Formula', moving every column letter by the gap between the first row's ColumnCode and
        ' iCurrentColumnIndex. Returns False when a shifted letter would fall below the allowed
        ' minimum or when anything throws. Rows rewritten before that point keep their new
        ' formula. An empty table returns True without change.
        Try
            pgAllColumnValidatedAndChangeFormula = True

            Dim iStartRowColumnCode As Integer = 0
            Dim iExtendLastColumn As Integer = 0
            Dim strStartColumnCode As String
            Dim i As Integer
            If dtblValidated.Rows.Count > 0 Then
                strStartColumnCode = dtblValidated.Rows(0).Item("ColumnCode")
                iStartRowColumnCode = 0

                ' Letters become numbers by adding Asc(letter) - 65 for each character, plus a
                ' further 91 for each "A". So "B" gives 1, "C" gives 2, "A" gives 91 and "AB"
                ' gives 92. Every reference below is encoded the same way, and the steps ending
                ' with Chr reverse it.
                For i = strStartColumnCode.Length - 1 To 0 Step -1
                    iStartRowColumnCode += Asc(strStartColumnCode.Chars(i)) - 65
                    'Check wether i get one A or more (AA... or AAA....)
                    If strStartColumnCode.Chars(i).ToString.ToLower = "a" Then
                        iStartRowColumnCode += 91
                    End If
                Next

                ' Logic changing formula of copied formula & pasted into another location
                iStartRowColumnCode += 5
                iExtendLastColumn = iCurrentColumnIndex
                ' Example: a first ColumnCode of "C" encodes to 2, plus 5 gives 7. With
                ' iCurrentColumnIndex 9 the difference is -2, and subtracting it later moves every
                ' formula letter two places right.
                Dim iDifference As Integer = iStartRowColumnCode - iExtendLastColumn

                ' The DataRows returned by Select belong to dtblValidated, so setting their
                ' Formula changes the table the caller passed in.
                Dim drExtra As DataRow() = dtblValidated.Select("ExtraType = 'Formula'") ' Furthermore add condition ExtraType = Formula
                If drExtra.Length > 0 Then
                    For i = 0 To drExtra.Length - 1
                        Dim strOldFormula As String = drExtra(i).Item("Formula")
                        Dim strFormulaNewColumnCode As String = ""
                        Dim strTemp As String = ""
                        ' Only formulas containing "=sum", in any case, take this path. It
                        ' rewrites at most two references, the range start and the range end, and
                        ' copies the text after the second reference unchanged. All other formulas
                        ' go to the general loop in the Else branch.
                        If strOldFormula.ToLower.Contains("=sum") Then
                            ' Drops the first four characters, taken to be "=SUM". The rebuilt
                            ' string starts with "=SUM(" and resumes at the first reference
                            ' letter, so characters before that letter in strOldFormula are not
                            ' carried over.
                            strOldFormula = strOldFormula.Substring(4)
                            strFormulaNewColumnCode = "=SUM("
                            ' The result is indexed at the same positions as strOldFormula, so
                            ' both strings must line up character for character. An "l" is taken
                            ' as the start of a reference, and the run of "l" after it as part of
                            ' the same reference.
                            strTemp = pclsMTemplateSetupDetail.gf_ValidateString(strOldFormula)
                            Dim iIndexChar1 As Integer = 0
                            Dim iIndexChar2 As Integer = 0
                            Dim iIndexChar3 As Integer = 0
                            Dim ii As Integer
                            ' iIndexChar2 becomes the position of the first "l" in the mask, or
                            ' stays 0 if there is none.
                            For ii = 0 To strTemp.Length - 1
                                If strTemp(ii) = "l" Then
                                    iIndexChar2 = ii
                                    Exit For
                                End If
                            Next
                            ' iIndexChar1 becomes the first position after the letter run, where
                            ' the row number starts, and iIndexChar3 the last letter of the run.
                            ' If the run reaches the end of the mask, both stay 0.
                            For ii = iIndexChar2 + 1 To strTemp.Length - 1
                                If strTemp(ii) <> "l" Then
                                    iIndexChar1 = ii
                                    iIndexChar3 = ii - 1
                                    Exit For
                                End If
                            Next
                            Dim strColumnCode As String = ""
                            ' A single-letter run is read directly, while a longer run such as
                            ' "AB" is built up one upper-case character at a time.
                            If iIndexChar3 - iIndexChar2 = 0 Then
                                strColumnCode = strOldFormula.Chars(iIndexChar2).ToString.ToUpper
                            Else
                                For ii = iIndexChar2 To iIndexChar3
                                    strColumnCode = strColumnCode + strOldFormula.Chars(ii).ToString.ToUpper
                                Next
                            End If

                            iStartRowColumnCode = 0
                            For ii = strColumnCode.Length - 1 To 0 Step -1
                                iStartRowColumnCode += Asc(strColumnCode.Chars(ii)) - 65
                                'Check wether i get one A or more (AA... or AAA....)
                                If strColumnCode.Chars(ii).ToString.ToLower = "a" Then
                                    iStartRowColumnCode += 91
                                End If
                            Next
                            Dim iFormulaColumnCode As Integer = 0
                            iFormulaColumnCode = iStartRowColumnCode + 5
                            Dim iDifferenceFormula As Integer = 0
                            ' Example: reference "C" encodes to 2, plus 5 gives 7; with
                            ' iDifference -2 the result is 9.
                            iDifferenceFormula = iFormulaColumnCode - iDifference
                            ' Results below 6 are rejected, and 6 is what "B" gives after adding
                            ' 5. So moving "B" one place left (6 - 1 = 5) stops the whole paste
                            ' here.
                            If iDifferenceFormula < 6 Then
                                pclsError.gf_ErrorHandler("You are not allowed to paste entire column because the formula will have error due to movement between the columns.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                pgAllColumnValidatedAndChangeFormula = False
                                Exit Function
                            End If
                            Dim iCount As Integer = 0
                            ' Each full 91 becomes a leading "A", undoing the extra 91 added per
                            ' "A" while encoding. For 97, one "A" is emitted and 6 remains, giving
                            ' "AB".
                            iCount = iDifferenceFormula \ 91
                            If iCount > 0 Then
                                For ii = 1 To iCount
                                    iDifferenceFormula = iDifferenceFormula - 91
                                    strFormulaNewColumnCode &= "A"
                                Next
                            End If
                            ' Adding 65 and removing the 5 offset turns the remainder back into a
                            ' letter: 9 gives Chr(69), "E", so "C" pasted two columns right
                            ' becomes "E".
                            strFormulaNewColumnCode &= Chr(iDifferenceFormula + 65 - 5)
                            iIndexChar2 = 0
                            iIndexChar3 = 0
                            ' Copies the row number and separator, such as "1:", until the next
                            ' letter run begins. iIndexChar2 then marks the second reference, or
                            ' stays 0 if there is none.
                            For ii = iIndexChar1 To strTemp.Length - 1
                                If strTemp(ii) <> "l" Then
                                    strFormulaNewColumnCode &= strOldFormula.Chars(ii)
                                Else
                                    iIndexChar2 = ii
                                    Exit For
                                End If
                            Next

                            ' When no second reference was found, the loop above has already
                            ' copied the rest of the formula to its end.
                            If iIndexChar2 > 0 Then
                            For ii = iIndexChar2 + 1 To strTemp.Length - 1
                                If strTemp(ii) <> "l" Then
                                    iIndexChar1 = ii
                                    iIndexChar3 = ii - 1
                                    Exit For
                                End If
                            Next

                            strColumnCode = ""
                            If iIndexChar3 - iIndexChar2 = 0 Then
                                strColumnCode = strOldFormula.Chars(iIndexChar2).ToString.ToUpper
                            Else
                                For ii = iIndexChar2 To iIndexChar3
                                    strColumnCode = strColumnCode + strOldFormula.Chars(ii).ToString.ToUpper
                                Next
                            End If

                            iStartRowColumnCode = 0
                            'Check wether i get one A or more (AA... or AAA....)
                            For ii = strColumnCode.Length - 1 To 0 Step -1
                                iStartRowColumnCode += Asc(strColumnCode.Chars(ii)) - 65
                                'Check wether i get one A or more (AA... or AAA....)
                                If strColumnCode.Chars(ii).ToString.ToLower = "a" Then
                                    iStartRowColumnCode += 91
                                End If
                            Next

                            iFormulaColumnCode = 0
                            iFormulaColumnCode = iStartRowColumnCode + 5
                            iDifferenceFormula = 0
                            ' Applies the same shift and the same lower bound to the range end as
                            ' to the range start.
                            iDifferenceFormula = iFormulaColumnCode - iDifference
                            If iDifferenceFormula < 6 Then
                                pclsError.gf_ErrorHandler("You are not allowed to paste entire column because the formula will have error due to movement between the columns.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                pgAllColumnValidatedAndChangeFormula = False
                                Exit Function
                            End If
                            iCount = 0
                            iCount = iDifferenceFormula \ 91
                            If iCount > 0 Then
                                For ii = 1 To iCount
                                    iDifferenceFormula = iDifferenceFormula - 91
                                    strFormulaNewColumnCode &= "A"
                                Next
                            End If
                            strFormulaNewColumnCode &= Chr(iDifferenceFormula + 65 - 5)
                            ' Copies the second reference's row number and everything after it
                            ' unchanged, including the closing bracket.
                            For ii = iIndexChar1 To strTemp.Length - 1
                                strFormulaNewColumnCode &= strOldFormula.Chars(ii)
                            Next
                            End If

                            ' Written only after both references pass the bound check, so a
                            ' rejected shift leaves this row's old formula in place.
                            drExtra(i).Item("Formula") = strFormulaNewColumnCode
                        Else
                            ' General formulas are rewritten only when their mask contains an "l";
                            ' rows without one keep their formula.
                            strTemp = pclsMTemplateSetupDetail.gf_ValidateString(strOldFormula)
                            ' Get Formula contains l1:l1, l1:l2 formula
                            If strTemp.Contains("l") Then
                                Dim iIndexChar2 As Integer
                                Dim iIndexChar3 As Integer
                                Dim ii As Integer
                                Dim iPos As Integer
                                ' Walks the mask and the formula in step and copies each non-"l"
                                ' character. The first "l" of a run converts the whole run, and
                                ' the remaining "l" of that run add nothing because the converted
                                ' code already covers them. An "l" at position 0 has no previous
                                ' character to check, so it is neither copied nor shifted.
                                For ii = 0 To strTemp.Length - 1
                                    'Check wether is l symbol is existed. If not add to result.
                                    If strTemp(ii) <> "l" Then
                                        strFormulaNewColumnCode = strFormulaNewColumnCode & strOldFormula.Chars(ii)
                                    Else
                                        If ii - 1 > -1 Then
                                            'If previous character is l symbol just skip it
                                            If strTemp(ii - 1) <> "l" Then
                                                iIndexChar2 = ii
                                                ' Defaults to the last index, so a run that ends the
                                                ' formula takes every remaining character.
                                                iIndexChar3 = strTemp.Length - 1
                                                'Get the 1st In the condition 
                                                'ex: condition l1:l2, if first is l1 get the  condition 2
                                                For iPos = iIndexChar2 + 1 To strTemp.Length - 1
                                                    If strTemp(iPos) <> "l" Then
                                                        iIndexChar3 = iPos - 1
                                                        Exit For
                                                    End If
                                                Next
                                                Dim strColumnCode As String = ""
                                                If iIndexChar3 - iIndexChar2 = 0 Then
                                                    strColumnCode = strOldFormula.Chars(iIndexChar2).ToString.ToUpper
                                                Else
                                                    For iPos = iIndexChar2 To iIndexChar3
                                                        strColumnCode = strColumnCode & strOldFormula.Chars(iPos).ToString.ToUpper
                                                    Next
                                                End If

                                                iStartRowColumnCode = 0
                                                For iPos = strColumnCode.Length - 1 To 0 Step -1
                                                    iStartRowColumnCode += Asc(strColumnCode.Chars(iPos)) - 65
                                                    'Check whether i get one A or more (AA... or AAA....)
                                                    If strColumnCode.Chars(iPos).ToString.ToLower = "a" Then
                                                        iStartRowColumnCode += 91
                                                    End If
                                                Next
                                                Dim iFormulaColumnCode As Integer = 0
                                                iFormulaColumnCode = iStartRowColumnCode + 5
                                                Dim iDifferenceFormula As Integer = 0
                                                ' Every reference moves by the same iDifference. For
                                                ' example, "AB" encodes to 97, and with iDifference
                                                ' -1 it becomes 98, which is written back as "AC".
                                                iDifferenceFormula = iFormulaColumnCode - iDifference
                                                If iDifferenceFormula < 6 Then
                                                    pclsError.gf_ErrorHandler("You are not allowed to paste entire column because the formula will have error due to movement between the columns.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                                    pgAllColumnValidatedAndChangeFormula = False
                                                    Exit Function
                                                End If
                                                Dim iCount As Integer = 0
                                                iCount = iDifferenceFormula \ 91
                                                If iCount > 0 Then
                                                    For iPos = 1 To iCount
                                                        iDifferenceFormula = iDifferenceFormula - 91
                                                        strFormulaNewColumnCode = strFormulaNewColumnCode & "A"
                                                    Next
                                                End If
                                                strFormulaNewColumnCode = strFormulaNewColumnCode & Chr(iDifferenceFormula + 65 - 5)
                                            End If
                                        End If
                                    End If
                                Next
                                ' Replaced only when the mask held at least one "l".
                                drExtra(i).Item("Formula") = strFormulaNewColumnCode
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' Any exception returns False, such as a missing column, or a DBNull ColumnCode or
            ' Formula that cannot be converted to String.
            pgAllColumnValidatedAndChangeFormula = False
        End Try
    End Function

    Private Sub pgInitializeContextMenuDGV()
        ' Gives dgContextMenu dgFormula's columns in the same order, so a cell that pgCopyRow
        ' copies at column index i lands under the same column. It then passes dtblExtraCopy and
        ' dtblRowOptionCopy to pclsWNTATemplateSetup; these are the tables pgCopyRow later appends
        ' to. Every error is swallowed, so a failure leaves the setup partly done with no message.
        Try
            pgInitializeContextMenuDGVMain()
            With dgFormula
                If .Columns.Count > 0 Then
                    For i As Integer = 0 To .Columns.Count - 1
                        Dim strColumnName As String = ""
                        Try
                            ' A column with an empty name, or whose name cannot be read, is added
                            ' under its index as text, e.g. "3".
                            If .Columns(i).Name.Length > 0 Then
                                strColumnName = .Columns(i).Name
                            Else
                                strColumnName = i
                            End If
                        Catch ex As Exception
                            strColumnName = i
                        End Try
                        dgContextMenu.Columns.Add(strColumnName, strColumnName)
                        Try
                            ' Columns(i) is the column just added only when dgContextMenu held no
                            ' columns before the loop. The Tag is copied only when its string form
                            ' is non-empty, and a Tag that cannot be converted is skipped.
                            If CStr(.Columns(i).Tag).Length > 0 Then
                                dgContextMenu.Columns(i).Tag = .Columns(i).Tag
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End If
            End With

            With pclsWNTATemplateSetup
                .gf_IntializeForm(dtblExtraCopy)
                .gf_IntializeRowOptionTable(dtblRowOptionCopy)
            End With

        Catch ex As Exception
        End Try
    End Sub

    Private Function pgCopyRow() As Boolean
        ' Appends the current dgFormula row to dgContextMenu, and its matching dtblExtra and
        ' dtblRowOption rows to dtblExtraCopy and dtblRowOptionCopy. Nothing is cleared first, so
        ' repeated calls add more copied rows. Returns False with a message when no row is
        ' selected or the row is empty, and False silently on any other error.
        Try
            pgCopyRow = True

            Dim iSelectRowCount As Integer = 0
            Dim iCopyRowCount As Integer = 0
            With dgFormula
                Try
                    ' Counts cells that are Nothing or convert to an empty string. A missing
                    ' CurrentRow throws here and is reported with the "SelectRow" message.
                    If .Columns.Count > 0 Then
                        For i As Integer = 0 To .Columns.Count - 1
                            If .CurrentRow.Cells(i).Value IsNot Nothing Then
                                If CStr(.CurrentRow.Cells(i).Value) = "" Then
                                    iSelectRowCount += 1
                                End If
                            Else
                                iSelectRowCount += 1
                            End If
                        Next
                    End If
                Catch ex As Exception
                    pclsError.gf_ErrorHandler(clsError.resourcesError.GetString("SelectRow"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                    pgCopyRow = False
                    Exit Function
                End Try

                ' All cells empty means there is nothing to copy. The message shows the row number
                ' counted from 1, so row index 0 is reported as 1.
                If iSelectRowCount = .Columns.Count Then
                    MsgBox(clsError.resourcesError.GetString("NoCopyData1") + " " + CStr(.CurrentRow.Index + 1) + " " + _
                           clsError.resourcesError.GetString("NoCopyData2"), MsgBoxStyle.Exclamation)
                    pgCopyRow = False
                    Exit Function
                End If

                dgContextMenu.Rows.Add()
                iCopyRowCount = dgContextMenu.Rows.Count - 1
                ' Cells are addressed by dgFormula's column index, which relies on
                ' pgInitializeContextMenuDGV having given dgContextMenu the same columns in the
                ' same order.
                For i As Integer = 0 To .Columns.Count - 1
                    If .CurrentRow.Cells(i).Value IsNot Nothing Then
                        dgContextMenu.Rows(iCopyRowCount).Cells(i).Value = .CurrentRow.Cells(i).Value
                        Try
                            ' Cell Tags are copied only for columns whose own Tag is non-empty,
                            ' the same test pgInitializeContextMenuDGV uses to copy column Tags.
                            If CStr(.Columns(i).Tag).Length > 0 Then
                                dgContextMenu.Rows(iCopyRowCount).Cells(i).Tag = .CurrentRow.Cells(i).Tag
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                Next

                ' Extra data is linked to the grid row through the "No" cell matching RowCode.
                ' Each matching row is copied field by field, so dtblExtraCopy must have every
                ' column named here.
                Dim drExtraData As DataRow() = dtblExtra.Select("RowCode = '" & .CurrentRow.Cells("No").Value & "'")
                If drExtraData.Length > 0 Then
                    For i As Integer = 0 To drExtraData.Length - 1
                        Dim drInsExtra As DataRow = dtblExtraCopy.NewRow
                        drInsExtra("ColumnCode") = drExtraData(i).Item("ColumnCode")
                        drInsExtra("RowCode") = drExtraData(i).Item("RowCode")
                        drInsExtra("ExtraType") = drExtraData(i).Item("ExtraType")
                        drInsExtra("RowIndex") = drExtraData(i).Item("RowIndex")
                        drInsExtra("FromRange") = drExtraData(i).Item("FromRange")
                        drInsExtra("FromCOACode") = drExtraData(i).Item("FromCOACode")
                        drInsExtra("ToRange") = drExtraData(i).Item("ToRange")
                        drInsExtra("ToCOACode") = drExtraData(i).Item("ToCOACode")
                        drInsExtra("ForwardOption") = drExtraData(i).Item("ForwardOption")
                        drInsExtra("Formula") = drExtraData(i).Item("Formula")
                        drInsExtra("UserInputSetting") = drExtraData(i).Item("UserInputSetting")
                        drInsExtra("Nature") = drExtraData(i).Item("Nature")
                        drInsExtra("FormulaOption") = drExtraData(i).Item("FormulaOption")
                        drInsExtra("ValidatedZero") = drExtraData(i).Item("ValidatedZero")
                        drInsExtra("Fin_TransactionHeaderCode") = drExtraData(i).Item("Fin_TransactionHeaderCode")
                        drInsExtra("CFNature") = drExtraData(i).Item("CFNature")
                        'Add new item
                        drInsExtra("Fin_TransferSubCatCode") = drExtraData(i).Item("Fin_TransferSubCatCode")
                        drInsExtra("CFTransferSubCatNature") = drExtraData(i).Item("CFTransferSubCatNature")
                        dtblExtraCopy.Rows.Add(drInsExtra)
                    Next
                End If

                ' Row options are copied the same way, keyed on the same "No" value, keeping only
                ' RowCode and VisibleTag.
                Dim drRowOptionData As DataRow() = dtblRowOption.Select("RowCode = '" & .CurrentRow.Cells("No").Value & "'")
                If drRowOptionData.Length > 0 Then
                    For i As Integer = 0 To drRowOptionData.Length - 1
                        Dim drInsRowOption As DataRow = dtblRowOptionCopy.NewRow
                        drInsRowOption("RowCode") = drRowOptionData(i).Item("RowCode")
                        drInsRowOption("VisibleTag") = drRowOptionData(i).Item("VisibleTag")
                        dtblRowOptionCopy.Rows.Add(drInsRowOption)
                    Next
                End If
            End With
        Catch ex As Exception
            pgCopyRow = False
        End Try
    End Function

    '20090928 - Add methods for processing datagridview - END
End Class
