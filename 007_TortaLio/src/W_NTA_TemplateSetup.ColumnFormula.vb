' Shifts the column letters inside stored formulas when template columns are copied onto another
' grid column, and checks that no shifted reference drops below the lowest accepted column value.
' The single function reads the source column from the first row's ColumnCode and compares it with
' the column of the first selected cell in dgFormula. It then applies that offset to column
' references in rows whose ExtraType is Formula. Column letters are turned into integers and back
' with a scheme in which each A adds 91, B through Z count up from 1, and a constant 5 is added.
' With blnValidated True it only checks and reports through pclsError; with it False it writes the
' rewritten text back into the row's Formula field.
Imports DralaNorBusiness
Imports DralaNorExcel
Imports DrateTix
Imports DralaNorReport
Imports GraphLibrary
Imports System.Drawing.Imaging
Partial Public Class W_NTA_TemplateSetup : Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns False, after showing a message, as soon as one shifted reference would fall below
    ''' value 6; otherwise it returns True. blnValidatedOverwrite only chooses which of the two
    ''' messages is shown. Rows are edited in place through the DataRow array from Select, so the
    ''' table itself is never replaced.
    ''' </summary>
    Private Function pgColumnValidatedAndChangeFormula(ByRef dtblValidated As DataTable, ByRef blnValidated As Boolean, ByRef blnValidatedOverwrite As Boolean) As Boolean
        ' True is the default, so an empty table or a table with no Formula rows reports success
        ' without any change.
        pgColumnValidatedAndChangeFormula = True
        Dim lngNewDifference As Integer
        Dim lngStartColumnIndex As Integer = 0
        Dim lngNewStartindex As Integer = 0
        With dtblValidated
            If .Rows.Count > 0 Then
                ' Nothing is done unless the blnCopyColumn flag is True, and the result then stays
                ' True.
                If blnCopyColumn = True Then
                    ' The first row's ColumnCode is taken as the source column for the whole
                    ' table; the other rows' codes are not read here.
                    Dim strColoumnCodeOriginal As String = .Rows(0)("ColumnCode")
                    Dim lngColumnIndex As Integer = 0

                    'Get the starting index for copy from column
                    For Z As Integer = strColoumnCodeOriginal.Length - 1 To 0 Step -1
                        ' Letters are summed right to left: each letter adds its distance from A,
                        ' and each A adds 91 more. Example: AB gives 1 for B plus 0 + 91 for A, so
                        ' 92. Unlike the later lookups, this code is not upper-cased before Asc is
                        ' taken.
                        lngColumnIndex += Asc(strColoumnCodeOriginal.Chars(Z)) - 65
                        If strColoumnCodeOriginal.Chars(Z).ToString.ToLower = "a" Then
                            lngColumnIndex += 91
                        End If
                    Next
                    ' Adding 5 puts the value on the same scale as the dgFormula column index it
                    ' is compared with: B becomes 6 and AB becomes 97.
                    lngStartColumnIndex = lngColumnIndex + 5

                    'Get the starting index for overwritten column
                    lngNewStartindex = dgFormula.SelectedCells(0).ColumnIndex
                    ' Positive when the target column lies left of the source, negative when it
                    ' lies right; every reference is later moved by subtracting it. Example:
                    ' source C gives 7, selected column 8, difference -1, so a reference to C
                    ' becomes D.
                    lngNewDifference = lngStartColumnIndex - lngNewStartindex

                    ' Select returns the table's own rows, so assigning Formula on them later
                    ' changes dtblValidated directly.
                    Dim drowOverWrite() As DataRow = .Select("ExtraType = 'Formula'")
                    If drowOverWrite.Length > 0 Then
                        Dim strFormula As String
                        Dim strFormulaData As String
                        Dim strColumnCodeList As String
                        Dim lngLowEscalation As Integer
                        Dim strResult As String
                        Dim lngStartWork As Integer
                        Dim lngEndWork As Integer
                        Dim lngIndexResult As Integer
                        Dim lngNewPosition As Integer

                        ' Every Formula row uses the same difference, and a validation failure on
                        ' any row ends the whole function at once.
                        For X As Integer = 0 To drowOverWrite.Length - 1
                            strFormula = drowOverWrite(X).Item("Formula")
                            ' Rebuilt from empty for every row; in validation mode it is built but
                            ' never stored.
                            strFormulaData = ""
                            strColumnCodeList = ""
                            ' SUM formulas take a fixed path that rewrites at most two column
                            ' references, the first one and the next one after it; text after the
                            ' second is copied unchanged. Other formulas use the general loop
                            ' further down, which handles any number of references.
                            If strFormula.ToLower.Contains("=sum") = True Then
                                ' Substring(4) drops the first four characters, so this branch
                                ' depends on the formula starting with the =SUM text tested above.
                                ' Characters before the first reference are never copied, which is
                                ' why the prefix is written here with its opening bracket.
                                strFormula = strFormula.Substring(4)
                                strFormulaData = "=SUM("
                                ' The marker string is read in step with strFormula, position by
                                ' position; an l marks a character that belongs to a column
                                ' reference.
                                strColumnCodeList = pclsMTemplateSetupDetail.gf_ValidateString(strFormula)
                                Dim lngStartIndex As Integer = 0
                                lngLowEscalation = 0
                                Dim lngEscalation As Integer = 0
                                For j As Integer = 0 To strColumnCodeList.Length - 1
                                    ' A position marked "l" starts a column reference, and the run
                                    ' of "l" markers right after it is read as part of the same
                                    ' reference.
                                    If strColumnCodeList.Chars(j) = "l" Then
                                        lngLowEscalation = j
                                        Exit For
                                    End If
                                Next
                                ' The first non-l position after the run ends the reference:
                                ' lngEscalation is its last character and lngStartIndex is where
                                ' copying resumes. If the run reaches the end of the text, both
                                ' stay 0.
                                For J As Integer = lngLowEscalation + 1 To strColumnCodeList.Length - 1
                                    If strColumnCodeList.Chars(J) <> "l" Then
                                        lngStartIndex = J
                                        lngEscalation = J - 1
                                        Exit For
                                    End If
                                Next
                                strResult = ""
                                ' A one-character run is read as a single letter; a longer run
                                ' collects every character from lngLowEscalation to lngEscalation,
                                ' upper-cased so Asc gives values counted from A.
                                If lngEscalation - lngLowEscalation = 0 Then
                                    strResult = strFormula.Chars(lngLowEscalation).ToString.ToUpper
                                Else
                                    For J As Integer = lngLowEscalation To lngEscalation
                                        strResult &= strFormula.Chars(J).ToString.ToUpper
                                    Next
                                End If

                                lngIndexResult = 0
                                ' Decoded with the same right-to-left scheme used for the source
                                ' column.
                                For J As Integer = strResult.Length - 1 To 0 Step -1
                                    'Assign the initial column index
                                    lngIndexResult += Asc(strResult.Chars(J)) - 65

                                    If strResult.Chars(J).ToString.ToLower = "a" Then
                                        'Add a to resolve the length of column: letter A-Z
                                        lngIndexResult = lngIndexResult + 91
                                    End If
                                Next

                                lngStartWork = 0
                                lngStartWork = lngIndexResult + 5
                                lngEndWork = 0
                                ' Shifted value for this reference. Example: B gives 1, plus 5 is
                                ' 6, and with a difference of 0 it stays 6.
                                lngEndWork = (lngStartWork - lngNewDifference)

                                ' 6 is the lowest value accepted and maps back to B. A smaller
                                ' value stops the function only in validation mode; in rewrite
                                ' mode the text is still built from it.
                                If lngEndWork < 6 Then
                                    If blnValidated = True Then
                                        If blnValidatedOverwrite = True Then
                                            pclsError.gf_ErrorHandler("You are not allowed to overwrite this column because the formula will have error due to movement between the columns.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                            pgColumnValidatedAndChangeFormula = False
                                            Exit Function
                                        Else
                                            pclsError.gf_ErrorHandler("You are not allowed to paste the data to this column because the formula will have error due to movement between the columns.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                            pgColumnValidatedAndChangeFormula = False
                                            Exit Function
                                        End If
                                    End If
                                End If

                                lngNewPosition = 0
                                ' Integer division counts how many blocks of 91 the value holds;
                                ' each block is written as a leading A and removed. Example: 97
                                ' gives one A and leaves 6.
                                lngNewPosition = lngEndWork \ 91

                                If lngNewPosition > 0 Then
                                    For X1 As Integer = 1 To lngNewPosition
                                        lngEndWork = lngEndWork - 91
                                        strFormulaData &= "A"
                                    Next
                                End If
                                ' Turns the remainder back into one letter as Chr(value + 60): 6
                                ' gives B and 8 gives D, so AB, which decodes to 97, is written
                                ' back as AB.
                                strFormulaData &= Chr(CInt(lngEndWork + 65) - 5)

                                lngLowEscalation = 0
                                lngEscalation = 0
                                ' Copies the text after the first reference, such as the row
                                ' number and colon, up to the next l run, whose start is kept in
                                ' lngLowEscalation. If no run is found it stays 0 and the whole
                                ' rest has already been copied.
                                For j As Integer = lngStartIndex To strColumnCodeList.Length - 1
                                    If strColumnCodeList.Chars(j) <> "l" Then
                                        strFormulaData &= strFormula.Chars(j)
                                    Else
                                        lngLowEscalation = j
                                        Exit For
                                    End If
                                Next

                                ' Runs only when a second reference was found, and repeats the
                                ' same decode, shift, check and encode steps for it.
                                If lngLowEscalation > 0 Then
                                For J As Integer = lngLowEscalation + 1 To strColumnCodeList.Length - 1
                                    If strColumnCodeList.Chars(J) <> "l" Then
                                        lngStartIndex = J
                                        lngEscalation = J - 1
                                        Exit For
                                    End If
                                Next

                                strResult = ""
                                If lngEscalation - lngLowEscalation = 0 Then
                                    strResult = strFormula.Chars(lngLowEscalation).ToString.ToUpper
                                Else
                                    For J As Integer = lngLowEscalation To lngEscalation
                                        strResult &= strFormula.Chars(J).ToString.ToUpper
                                    Next
                                End If

                                lngIndexResult = 0
                                For J As Integer = strResult.Length - 1 To 0 Step -1
                                    'Assign the initial column index
                                    lngIndexResult += Asc(strResult.Chars(J)) - 65

                                    If strResult.Chars(J).ToString.ToLower = "a" Then
                                        'Add a to resolve the length of column: letter A-Z
                                        lngIndexResult = lngIndexResult + 91
                                    End If
                                Next

                                lngStartWork = 0
                                lngStartWork = lngIndexResult + 5
                                lngEndWork = 0
                                lngEndWork = (lngStartWork - lngNewDifference)

                                If lngEndWork < 6 Then
                                    If blnValidated = True Then
                                        If blnValidatedOverwrite = True Then
                                            pclsError.gf_ErrorHandler("You are not allowed to overwrite this column because the formula will have error due to movement between the columns.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                            pgColumnValidatedAndChangeFormula = False
                                            Exit Function
                                        Else
                                            pclsError.gf_ErrorHandler("You are not allowed to paste the data to this column because the formula will have error due to movement between the columns.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                            pgColumnValidatedAndChangeFormula = False
                                            Exit Function
                                        End If
                                    End If
                                End If

                                lngNewPosition = 0
                                lngNewPosition = lngEndWork \ 91

                                If lngNewPosition > 0 Then
                                    For X1 As Integer = 1 To lngNewPosition
                                        lngEndWork = lngEndWork - 91
                                        strFormulaData &= "A"
                                    Next
                                End If
                                strFormulaData &= Chr(CInt(lngEndWork + 65) - 5)

                                ' Everything after the second reference is copied as it stands,
                                ' including any further references.
                                For j As Integer = lngStartIndex To strColumnCodeList.Length - 1
                                    strFormulaData &= strFormula.Chars(j)
                                Next
                                End If

                                ' Only rewrite mode stores the result; a validation pass leaves
                                ' every row untouched.
                                If blnValidated = False Then
                                    drowOverWrite(X).Item("Formula") = strFormulaData
                                End If
                            Else
                                ' General path: walks the whole formula from position 0, so every
                                ' reference can be shifted and the prefix is copied as well.
                                strColumnCodeList = pclsMTemplateSetupDetail.gf_ValidateString(strFormula)
                                ' A formula whose markers contain no l keeps its text, since
                                ' nothing is stored for it.
                                If strColumnCodeList.Contains("l") = True Then
                                    ' Characters not marked "l" are copied verbatim. Each run of
                                    ' "l" is replaced by one shifted column code computed at its
                                    ' first position.
                                    For j As Integer = 0 To strColumnCodeList.Length - 1
                                        If strColumnCodeList.Chars(j) <> "l" Then
                                            strFormulaData &= strFormula.Chars(j)
                                        Else
                                            ' Only the first position of a run is converted; later
                                            ' positions in the same run are neither copied nor
                                            ' converted. Because of this guard, a run starting at
                                            ' position 0 adds nothing to the result.
                                            If j - 1 > -1 Then
                                                If strColumnCodeList.Chars(j - 1) <> "l" Then
                                                    lngLowEscalation = j
                                                    ' Defaults to the last index, so a reference that
                                                    ' runs to the end of the formula is still read in
                                                    ' full.
                                                    Dim lngEscalation As Integer = strColumnCodeList.Length - 1
                                                    For J2 As Integer = j + 1 To strColumnCodeList.Length - 1
                                                        If strColumnCodeList.Chars(J2) <> "l" Then
                                                            lngEscalation = J2 - 1
                                                            Exit For
                                                        End If
                                                    Next

                                                    strResult = ""
                                                    If lngEscalation - lngLowEscalation = 0 Then
                                                        strResult = strFormula.Chars(lngLowEscalation).ToString.ToUpper
                                                    Else
                                                        For J2 As Integer = lngLowEscalation To lngEscalation
                                                            strResult &= strFormula.Chars(J2).ToString.ToUpper
                                                        Next
                                                    End If

                                                    lngIndexResult = 0
                                                    For J2 As Integer = strResult.Length - 1 To 0 Step -1
                                                        'Assign the initial column index
                                                        lngIndexResult += Asc(strResult.Chars(J2)) - 65

                                                        If strResult.Chars(J2).ToString.ToLower = "a" Then
                                                            'Add a to resolve the length of column: letter A-Z
                                                            lngIndexResult = lngIndexResult + 91
                                                        End If
                                                    Next


                                                    lngStartWork = 0
                                                    lngStartWork = lngIndexResult + 5
                                                    lngEndWork = 0
                                                    ' Same shift as in the SUM path, using the single
                                                    ' difference computed for the whole table.
                                                    lngEndWork = (lngStartWork - lngNewDifference)

                                                    ' Same lower limit as in the SUM path, so the two
                                                    ' paths accept the same range of shifted columns.
                                                    If lngEndWork < 6 Then
                                                        If blnValidated = True Then
                                                            If blnValidatedOverwrite = True Then
                                                                pclsError.gf_ErrorHandler("You are not allowed to overwrite this column because the formula will have error due to movement between the columns.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                                                pgColumnValidatedAndChangeFormula = False
                                                                Exit Function
                                                            Else
                                                                pclsError.gf_ErrorHandler("You are not allowed to paste data to this column because the formula will have error due to movement between the columns.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                                                pgColumnValidatedAndChangeFormula = False
                                                                Exit Function
                                                            End If
                                                        End If
                                                    End If

                                                    lngNewPosition = 0
                                                    lngNewPosition = lngEndWork \ 91

                                                    If lngNewPosition > 0 Then
                                                        For X1 As Integer = 1 To lngNewPosition
                                                            lngEndWork = lngEndWork - 91
                                                            strFormulaData &= "A"
                                                        Next
                                                    End If
                                                    ' After the code is appended, the loop goes on
                                                    ' copying the characters that follow the run.
                                                    strFormulaData &= Chr(CInt(lngEndWork + 65) - 5)
                                                End If
                                            End If
                                        End If
                                    Next

                                    ' Here strFormulaData holds the whole formula, prefix
                                    ' included, because copying started at position 0.
                                    If blnValidated = False Then
                                        drowOverWrite(X).Item("Formula") = strFormulaData
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        End With
    End Function
End Class
