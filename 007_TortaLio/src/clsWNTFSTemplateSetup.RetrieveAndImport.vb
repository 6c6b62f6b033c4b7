' Loads the saved setup of one notes template, keyed by Fin_Notes_Code, into DataTables and a
' section grid that the caller passes in. The same class also offers a system-parameter
' description lookup and a form-permission check. gf_RetrieveRecord runs its queries in a fixed
' order through clsConnection, copying each result row into the caller's tables. Along the way it
' renames columns, turns bit flags into "Yes"/"No" strings and ticks the matching section rows in
' the grid. The notes-cell table is handed to another overload of the same name. Every method
' routes exceptions to gclsError and returns False; tables that were cleared before the failing
' step are left partly filled.
Imports DralaNorBusiness
Imports DrateTix
Imports System.Windows.Forms

Partial Public Class clsWNTFSTemplateSetup
    Inherits DralaNorBusiness.clsData

    ''' <summary>
    ''' Fills dtblSubTranx, dtblRowOption, dtblExtra and dtblExtraOther, ticks dgvSection, and loads
    ''' dtblNotesCell through another overload. The caller's tables must already define every target
    ''' column used below, such as FontStyle, FromRange or Fin_Other_RowCode. A missing column
    ''' throws at the assignment, and the method then returns False. The grid must have
    ''' "Fin_Notes_Section_Code" and "Select" columns. Returns True only when every step finishes.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFin_Notes_Code As String, ByRef dgvSection As DrateTix.FMerge_DataGridViewEntry, _
                          ByRef dtblSubTranx As DataTable, ByRef dtblNotesCell As DataTable, _
                          ByRef dtblRowOption As DataTable, ByRef dtblExtra As DataTable, ByRef dtblExtraOther As DataTable) As Boolean
        Try
            Dim nRowIndex As Integer
            Dim nColIndex As Integer
            Dim dsData As New DataSet
            Dim sSQL As String

            ' Lists the sub-transactions attached to this template, with their code and
            ' description from M_Notes_SubTranx. The section code is reached through
            ' M_Notes_MainTranx. The joins are inner joins, so setup rows whose sub-transaction or
            ' main-transaction record is missing are left out. Replace doubles single quotes so a
            ' code such as A'1 is sent as 'A''1'.
            sSQL = "SELECT A.Fin_Notes_SubTranx_Code, B.Code, B.Description, Fin_Notes_Section_Code " & _
                "FROM M_NotesV2_Setup_SubTranx A WITH (NOLOCK) " & _
                "INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON " & _
                "     A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                "     INNER JOIN M_Notes_MainTranx C WITH (NOLOCK) ON B.Fin_Notes_MainTranx_Code = C.Fin_Notes_MainTranx_Code " & _
                "WHERE Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "'"

            ' Clearing first makes the table hold only this template's rows; if the query returns
            ' nothing, the table ends up empty.
            dtblSubTranx.Rows.Clear()
            ' Each query result replaces dsData, and the previous DataSet is disposed just before
            ' the reassignment.
            dsData.Dispose()
            dsData = clsConnection.gf_ExecuteDataset(sSQL)

            ' The Tables.Count and Rows.Count guards turn an empty result into a no-op instead of
            ' an index error; the same pattern repeats for every query below.
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For nRowIndex = 0 To .Rows.Count - 1
                                With .Rows(nRowIndex)
                                    Dim drSubTranx As DataRow
                                    drSubTranx = dtblSubTranx.NewRow
                                    drSubTranx("Fin_Notes_SubTranx_Code") = .Item("Fin_Notes_SubTranx_Code")
                                    drSubTranx("Code") = .Item("Code")
                                    drSubTranx("Description") = .Item("Description")
                                    drSubTranx("Fin_Notes_Section_Code") = .Item("Fin_Notes_Section_Code")
                                    dtblSubTranx.Rows.Add(drSubTranx)
                                End With
                            Next

                        End If
                    End With
                End If
            End With

            ' Returns each section reached by this template's sub-transactions. DISTINCT ensures a
            ' section shared by several sub-transactions appears once. The extra join to
            ' M_Notes_Section drops section codes that have no section record.
            sSQL = "SELECT DISTINCT D.Fin_Notes_Section_Code " & _
                "FROM M_NotesV2_Setup_SubTranx A WITH (NOLOCK) " & _
                "INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON " & _
                "     A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                "     INNER JOIN M_Notes_MainTranx C WITH (NOLOCK) ON B.Fin_Notes_MainTranx_Code = C.Fin_Notes_MainTranx_Code " & _
                "     INNER JOIN M_Notes_Section D WITH (NOLOCK) ON C.Fin_Notes_Section_Code = D.Fin_Notes_Section_Code " & _
                "WHERE Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "'"

            dsData.Dispose()
            dsData = clsConnection.gf_ExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' For each returned section code, scans every grid row and sets its
                            ' "Select" cell to True on a match; nColIndex walks grid rows, not
                            ' columns. Rows that do not match are not touched, so ticks left from
                            ' an earlier call stay set unless the caller resets the grid. The work
                            ' is codes × rows: 3 codes against a 10-row grid make 30 comparisons.
                            For nRowIndex = 0 To .Rows.Count - 1
                                If dgvSection.Rows.Count > 0 Then
                                    For nColIndex = 0 To dgvSection.Rows.Count - 1
                                        If .Rows(nRowIndex).Item("Fin_Notes_Section_Code") = dgvSection.Rows(nColIndex).Cells("Fin_Notes_Section_Code").Value Then
                                            dgvSection.Rows(nColIndex).Cells("Select").Value = True
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    End With
                End If
            End With

            ' Row display options are read from the setup table alone, with no joins. This table
            ' can therefore contain sub-transactions that the joined query above dropped. Source
            ' columns are renamed here, for example Row_FontStyle becomes FontStyle and
            ' RowVisibleOption becomes VisibleTag.
            dtblRowOption.Rows.Clear()
            sSQL = "SELECT Fin_Notes_SubTranx_Code, Row_FontStyle, Row_StyleOption, Row_RateOption, RowVisibleOption, ApplicableToMainTranx " & _
                "FROM M_NotesV2_Setup_SubTranx WITH (NOLOCK) " & _
                "WHERE Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "'"

            dsData.Dispose()
            dsData = clsConnection.gf_ExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For nRowIndex = 0 To .Rows.Count - 1
                                With .Rows(nRowIndex)
                                    Dim drSubTranx As DataRow
                                    drSubTranx = dtblRowOption.NewRow
                                    drSubTranx("Fin_Notes_SubTranx_Code") = .Item("Fin_Notes_SubTranx_Code")
                                    drSubTranx("FontStyle") = .Item("Row_FontStyle")
                                    drSubTranx("RowStyle") = .Item("Row_StyleOption")
                                    drSubTranx("RateOption") = .Item("Row_RateOption")
                                    drSubTranx("VisibleTag") = .Item("RowVisibleOption")
                                    ' The bit flag is stored as the text "Yes" or "No", so the
                                    ' target column holds strings rather than Booleans.
                                    If .Item("ApplicableToMainTranx") = True Then
                                        drSubTranx("ApplicableToMainTranx") = "Yes"
                                    Else
                                        drSubTranx("ApplicableToMainTranx") = "No"
                                    End If
                                    dtblRowOption.Rows.Add(drSubTranx)
                                End With
                            Next

                        End If
                    End With
                End If
            End With

            ' The notes-cell table is filled by the two-argument overload. Its Boolean result is
            ' not checked here, so this method's own result does not reflect it.
            gf_RetrieveRecord(sFin_Notes_Code, dtblNotesCell)

            ' dtblExtra is cleared once and then filled by three queries in turn: account ranges,
            ' then ValuesTwo entries, then Values entries. Rows appear in that order, and every
            ' row gets all the same columns, with blanks where a source has no data.
            dtblExtra.Rows.Clear()
            ' One row per account range detail. ROW_NUMBER restarts at 1 for each (subcategory,
            ' sub-transaction, section) key, ordered by RangeFrom then RangeTo, so three ranges
            ' under one key get RowIndex 1, 2 and 3. Both range ends must match M_COA_LevelFour
            ' rows whose GroupCode equals GroupId; a range with either end outside that group is
            ' not returned. FromCOACode and ToCOACode come from those matched rows.
            sSQL = "SELECT A.Fin_Notes_SubCategory_Code, A.Fin_Notes_SubTranx_Code, Fin_Notes_Section_Code, 'Account' AS ExtraType, " & _
                "       ROW_NUMBER() OVER (PARTITION BY A.Fin_Notes_SubCategory_Code, A.Fin_Notes_SubTranx_Code, Fin_Notes_Section_Code " & _
                "       ORDER BY RangeFrom, RangeTo ASC) AS RowIndex, RangeFrom, E.Fin_COA_Code AS FromCOACode, RangeTo, " & _
                "       F.Fin_COA_Code AS ToCOACode, Row_ForwardOption, ValuesSetting, IsSectionAccCode, SameAsSectionAccCode, Nature " & _
                "FROM M_NotesV2_Setup_Extra A WITH (NOLOCK) " & _
                "INNER JOIN M_NotesV2_Setup_Extra_Details B WITH (NOLOCK) ON " & _
                "     A.Fin_Notes_Code = B.Fin_Notes_Code AND A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code AND " & _
                "     A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                "     INNER JOIN M_Notes_SubTranx C WITH (NOLOCK) ON A.Fin_Notes_SubTranx_Code = C.Fin_Notes_SubTranx_Code " & _
                "     INNER JOIN M_Notes_MainTranx D WITH (NOLOCK) ON C.Fin_Notes_MainTranx_Code = D.Fin_Notes_MainTranx_Code " & _
                "     INNER JOIN M_COA_LevelFour E WITH (NOLOCK) ON B.RangeFrom = E.COA_Code " & _
                "     INNER JOIN M_COA_LevelFour F WITH (NOLOCK) ON B.RangeTo = F.COA_Code " & _
                "WHERE A.Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "' AND E.GroupCode = '" & GroupId & "' AND " & _
                "      F.GroupCode = '" & GroupId & "'"
            dsData.Dispose()
            dsData = clsConnection.gf_NewExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For nRowIndex = 0 To .Rows.Count - 1
                                With .Rows(nRowIndex)
                                    Dim drExtra As DataRow
                                    drExtra = dtblExtra.NewRow
                                    drExtra("Fin_Notes_SubCategory_Code") = .Item("Fin_Notes_SubCategory_Code")
                                    drExtra("Fin_Notes_SubTranx_Code") = .Item("Fin_Notes_SubTranx_Code")
                                    drExtra("Fin_Notes_Section_Code") = .Item("Fin_Notes_Section_Code")
                                    drExtra("ExtraType") = .Item("ExtraType")
                                    drExtra("RowIndex") = .Item("RowIndex")
                                    drExtra("FromRange") = .Item("RangeFrom")
                                    drExtra("FromCOACode") = .Item("FromCOACode")
                                    drExtra("ToRange") = .Item("RangeTo")
                                    drExtra("ToCOACode") = .Item("ToCOACode")
                                    drExtra("ForwardOption") = .Item("Row_ForwardOption")
                                    drExtra("UserInputSetting") = .Item("ValuesSetting")
                                    ' Both section-account flags become "Yes"/"No" text, like the
                                    ' flags in the row-option table.
                                    If .Item("IsSectionAccCode") = True Then
                                        drExtra("IsSectionAcc") = "Yes"
                                    Else
                                        drExtra("IsSectionAcc") = "No"
                                    End If
                                    If .Item("SameAsSectionAccCode") = True Then
                                        drExtra("SameAsSectionAcc") = "Yes"
                                    Else
                                        drExtra("SameAsSectionAcc") = "No"
                                    End If
                                    drExtra("Nature") = .Item("Nature")
                                    ' The cash-flow and transfer columns are blank for account
                                    ' rows; only the Values query below fills them.
                                    drExtra("Fin_TransactionHeaderCode") = ""
                                    drExtra("CFNature") = ""
                                    drExtra("Fin_TransferSubCatCode") = ""
                                    drExtra("CFTransferSubCatNature") = ""
                                    dtblExtra.Rows.Add(drExtra)
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            ' ValuesTwo entries that have a matching CellType row on the three-part key (notes
            ' code, subcategory, sub-transaction). Row_Values becomes ExtraType. These entries
            ' carry no account range.
            sSQL = "SELECT A.Fin_Notes_SubCategory_Code, A.Fin_Notes_SubTranx_Code, Fin_Notes_Section_Code, Row_Values AS ExtraType, " & _
                    "       ValuesSetting, Nature " & _
                    "FROM M_NotesV2_Setup_ValuesTwo A WITH (NOLOCK) " & _
                    "INNER JOIN M_NotesV2_Setup_CellType B WITH (NOLOCK) ON " & _
                    "     A.Fin_Notes_Code = B.Fin_Notes_Code AND A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code AND " & _
                    "     A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                    "     INNER JOIN M_Notes_SubTranx C WITH (NOLOCK) ON A.Fin_Notes_SubTranx_Code = C.Fin_Notes_SubTranx_Code " & _
                    "     INNER JOIN M_Notes_MainTranx D WITH (NOLOCK) ON C.Fin_Notes_MainTranx_Code = D.Fin_Notes_MainTranx_Code " & _
                    "WHERE A.Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "'"
            dsData.Dispose()
            dsData = clsConnection.gf_NewExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For nRowIndex = 0 To .Rows.Count - 1
                                With .Rows(nRowIndex)
                                    Dim drExtra As DataRow
                                    drExtra = dtblExtra.NewRow
                                    drExtra("Fin_Notes_SubCategory_Code") = .Item("Fin_Notes_SubCategory_Code")
                                    drExtra("Fin_Notes_SubTranx_Code") = .Item("Fin_Notes_SubTranx_Code")
                                    drExtra("Fin_Notes_Section_Code") = .Item("Fin_Notes_Section_Code")
                                    drExtra("ExtraType") = .Item("ExtraType")
                                    ' These entries carry no range, so RowIndex is fixed at "1"
                                    ' and the range, forward-option and section-account columns
                                    ' are left blank.
                                    drExtra("RowIndex") = "1"
                                    drExtra("FromRange") = ""
                                    drExtra("FromCOACode") = ""
                                    drExtra("ToRange") = ""
                                    drExtra("ToCOACode") = ""
                                    drExtra("ForwardOption") = ""
                                    drExtra("UserInputSetting") = .Item("ValuesSetting")
                                    drExtra("IsSectionAcc") = ""
                                    drExtra("SameAsSectionAcc") = ""
                                    drExtra("Nature") = .Item("Nature")
                                    drExtra("Fin_TransactionHeaderCode") = ""
                                    drExtra("CFNature") = ""
                                    drExtra("Fin_TransferSubCatCode") = ""
                                    drExtra("CFTransferSubCatNature") = ""
                                    dtblExtra.Rows.Add(drExtra)
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            ' Values entries with the same CellType join, plus the cash-flow header and transfer
            ' subcategory fields. ISNULL turns missing codes into 0, which the loop below shows as
            ' blank.
            sSQL = "SELECT A.Fin_Notes_SubCategory_Code, A.Fin_Notes_SubTranx_Code, Fin_Notes_Section_Code, Row_Values AS ExtraType, " & _
                   "       ValuesSetting, Nature, ISNULL(Fin_TransactionHeaderCode,0) AS Fin_TransactionHeaderCode, CFNature, " & _
                   "       ISNULL(Fin_TransferSubCatCode,0) AS Fin_TransferSubCatCode, CFTransferSubCatNature " & _
                   "FROM M_NotesV2_Setup_Values A WITH (NOLOCK) " & _
                   "INNER JOIN M_NotesV2_Setup_CellType B WITH (NOLOCK) ON " & _
                   "     A.Fin_Notes_Code = B.Fin_Notes_Code AND A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code AND " & _
                   "     A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                   "     INNER JOIN M_Notes_SubTranx C WITH (NOLOCK) ON A.Fin_Notes_SubTranx_Code = C.Fin_Notes_SubTranx_Code " & _
                   "     INNER JOIN M_Notes_MainTranx D WITH (NOLOCK) ON C.Fin_Notes_MainTranx_Code = D.Fin_Notes_MainTranx_Code " & _
                   "WHERE A.Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "'"
            dsData.Dispose()
            dsData = clsConnection.gf_NewExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For nRowIndex = 0 To .Rows.Count - 1
                                With .Rows(nRowIndex)
                                    Dim drExtra As DataRow
                                    drExtra = dtblExtra.NewRow
                                    drExtra("Fin_Notes_SubCategory_Code") = .Item("Fin_Notes_SubCategory_Code")
                                    drExtra("Fin_Notes_SubTranx_Code") = .Item("Fin_Notes_SubTranx_Code")
                                    drExtra("Fin_Notes_Section_Code") = .Item("Fin_Notes_Section_Code")
                                    drExtra("ExtraType") = .Item("ExtraType")
                                    drExtra("RowIndex") = "1"
                                    drExtra("FromRange") = ""
                                    drExtra("FromCOACode") = ""
                                    drExtra("ToRange") = ""
                                    drExtra("ToCOACode") = ""
                                    drExtra("ForwardOption") = ""
                                    drExtra("UserInputSetting") = .Item("ValuesSetting")
                                    drExtra("IsSectionAcc") = ""
                                    drExtra("SameAsSectionAcc") = ""
                                    drExtra("Nature") = .Item("Nature")
                                    ' A header code of 0, whether stored as 0 or produced from
                                    ' NULL by ISNULL, is written as an empty string. For example,
                                    ' NULL becomes 0 and then "", while a code of 15 is copied
                                    ' unchanged.
                                    If .Item("Fin_TransactionHeaderCode") = 0 Then
                                        drExtra("Fin_TransactionHeaderCode") = ""
                                    Else
                                        drExtra("Fin_TransactionHeaderCode") = .Item("Fin_TransactionHeaderCode")
                                    End If
                                    ' CFNature is copied as returned; it is not wrapped in ISNULL,
                                    ' so a NULL in the database arrives as DBNull.
                                    drExtra("CFNature") = .Item("CFNature")
                                    ' Same 0-to-blank rule as the header code, applied to the
                                    ' transfer subcategory code.
                                    If .Item("Fin_TransferSubCatCode") = 0 Then
                                        drExtra("Fin_TransferSubCatCode") = ""
                                    Else
                                        drExtra("Fin_TransferSubCatCode") = .Item("Fin_TransferSubCatCode")
                                    End If
                                    drExtra("CFTransferSubCatNature") = .Item("CFTransferSubCatNature")
                                    dtblExtra.Rows.Add(drExtra)
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            ' dtblExtraOther is cleared once and then filled by the Formula query and then the
            ' Forex query. Both write into the shared Fin_Other_* columns, and each leaves the
            ' other's specific columns blank.
            dtblExtraOther.Rows.Clear()
            ' One row per formula detail. The total column code is resolved to a subcategory
            ' description and the total row code to a sub-transaction description. Because these
            ' are inner joins, a detail whose column or row code has no master record is omitted.
            sSQL = "SELECT A.Fin_Notes_SubCategory_Code, A.Fin_Notes_SubTranx_Code, Row_Option AS ExtraType, " & _
                   "       ValuesSetting, ValidatedZero, Fin_Total_Column_Code, C.Description AS Fin_Other_Column, " & _
                   "       Fin_Total_Row_Code, D.Description AS Fin_Other_Row, B.Nature " & _
                   "FROM M_NotesV2_Setup_Formula A WITH (NOLOCK) " & _
                   "INNER JOIN M_NotesV2_Setup_Formula_Details B WITH (NOLOCK) ON " & _
                   "     A.Fin_Notes_Code = B.Fin_Notes_Code AND A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code AND " & _
                   "     A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                   "     INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON Fin_Total_Column_Code = C.Fin_Notes_SubCategory_Code " & _
                   "     INNER JOIN M_Notes_SubTranx D WITH (NOLOCK) ON Fin_Total_Row_Code = D.Fin_Notes_SubTranx_Code " & _
                   "WHERE A.Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "'"

            dsData.Dispose()
            dsData = clsConnection.gf_NewExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For nRowIndex = 0 To .Rows.Count - 1
                                With .Rows(nRowIndex)
                                    Dim drExtra As DataRow
                                    drExtra = dtblExtraOther.NewRow
                                    drExtra("Fin_Notes_SubCategory_Code") = .Item("Fin_Notes_SubCategory_Code")
                                    drExtra("Fin_Notes_SubTranx_Code") = .Item("Fin_Notes_SubTranx_Code")
                                    drExtra("ExtraType") = .Item("ExtraType")
                                    ' Formula rows leave Nature blank and put the detail's own
                                    ' Nature into FormulaNature; forex rows below do the reverse.
                                    drExtra("Nature") = ""
                                    drExtra("UserInputSetting") = .Item("ValuesSetting")
                                    ' Formula rows always get "Yes" or "No" here, while forex rows
                                    ' get "".
                                    If .Item("ValidatedZero") = True Then
                                        drExtra("ValidatedZero") = "Yes"
                                    Else
                                        drExtra("ValidatedZero") = "No"
                                    End If
                                    drExtra("Fin_Other_ColumnCode") = .Item("Fin_Total_Column_Code")
                                    drExtra("Fin_Other_Column") = .Item("Fin_Other_Column")
                                    drExtra("Fin_Other_RowCode") = .Item("Fin_Total_Row_Code")
                                    drExtra("Fin_Other_Row") = .Item("Fin_Other_Row")
                                    drExtra("FormulaNature") = .Item("Nature")
                                    dtblExtraOther.Rows.Add(drExtra)
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            ' One row per forex detail, resolved the same way through the forex column and row
            ' codes. Nature comes from whichever joined table holds it, since the column is
            ' unqualified.
            sSQL = "SELECT A.Fin_Notes_SubCategory_Code, A.Fin_Notes_SubTranx_Code, Row_Option AS ExtraType, " & _
                   "       ValuesSetting, Nature, Fin_Forex_Column_Code, C.Description AS Fin_Other_Column, " & _
                   "       Fin_Forex_Row_Code, D.Description AS Fin_Other_Row " & _
                   "FROM M_NotesV2_Setup_Forex A WITH (NOLOCK) " & _
                   "INNER JOIN M_NotesV2_Setup_Forex_Details B WITH (NOLOCK) ON " & _
                   "     A.Fin_Notes_Code = B.Fin_Notes_Code AND A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code AND " & _
                   "     A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                   "     INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON Fin_Forex_Column_Code = C.Fin_Notes_SubCategory_Code " & _
                   "     INNER JOIN M_Notes_SubTranx D WITH (NOLOCK) ON Fin_Forex_Row_Code = D.Fin_Notes_SubTranx_Code " & _
                   "WHERE A.Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "'"

            dsData.Dispose()
            dsData = clsConnection.gf_NewExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For nRowIndex = 0 To .Rows.Count - 1
                                With .Rows(nRowIndex)
                                    Dim drExtra As DataRow
                                    drExtra = dtblExtraOther.NewRow
                                    drExtra("Fin_Notes_SubCategory_Code") = .Item("Fin_Notes_SubCategory_Code")
                                    drExtra("Fin_Notes_SubTranx_Code") = .Item("Fin_Notes_SubTranx_Code")
                                    drExtra("ExtraType") = .Item("ExtraType")
                                    drExtra("Nature") = .Item("Nature")
                                    drExtra("UserInputSetting") = .Item("ValuesSetting")
                                    ' ValidatedZero and FormulaNature stay blank for forex rows,
                                    ' which tells them apart from formula rows in the shared
                                    ' table.
                                    drExtra("ValidatedZero") = ""
                                    drExtra("Fin_Other_ColumnCode") = .Item("Fin_Forex_Column_Code")
                                    drExtra("Fin_Other_Column") = .Item("Fin_Other_Column")
                                    drExtra("Fin_Other_RowCode") = .Item("Fin_Forex_Row_Code")
                                    drExtra("Fin_Other_Row") = .Item("Fin_Other_Row")
                                    drExtra("FormulaNature") = ""
                                    dtblExtraOther.Rows.Add(drExtra)
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            ' Reached only after every query and copy above has run without an exception.
            gf_RetrieveRecord = True
        Catch ex As Exception
            ' Any exception stops at the failing step. Tables cleared before that step keep only
            ' the rows added so far, and the caller sees False.
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Looks up one M_SystemParameter row by type and ID. If a row is found, the method returns
    ''' True with its Description in sReturnDesc. If no table or no row comes back, it returns False
    ''' with sReturnDesc empty. The query has no ORDER BY, so if several rows match, which one
    ''' supplies the description is not fixed.
    ''' </summary>
    Public Function gf_ImportFromExcelValidatedDetail(ByRef sParameterType As String, ByRef sParameterID As String, ByRef sReturnDesc As String) As Boolean
        Try
            ' Starts as True so that only the not-found branches and the exception handler can
            ' change it to False.
            gf_ImportFromExcelValidatedDetail = True
            sReturnDesc = ""

            Dim sSQL As String
            Dim dsData As DataSet

            sSQL = "SELECT * FROM M_SystemParameter WITH (NOLOCK) " & _
                "WHERE ParameterType = '" & Replace(sParameterType, "'", "''") & "' AND " & _
                "ParameterID = '" & Replace(sParameterID, "'", "''") & "'"
            dsData = clsConnection.gf_ExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Description is assigned to a String. A NULL there cannot convert and
                            ' raises an exception, which the handler below turns into False with
                            ' sReturnDesc still "".
                            sReturnDesc = .Rows(0).Item("Description")
                        Else
                            gf_ImportFromExcelValidatedDetail = False
                            sReturnDesc = ""
                        End If
                    End With
                Else
                    gf_ImportFromExcelValidatedDetail = False
                    sReturnDesc = ""
                End If
            End With

        Catch ex As Exception
            ' On failure the result is False, and sReturnDesc keeps the empty value set at the
            ' start.
            gclsError.gf_ErrorHandler(ex, True)
            gf_ImportFromExcelValidatedDetail = False
        End Try
    End Function

    ''' <summary>
    ''' Reports whether the current user group may run the "NTFSSetup" form. It delegates to
    ''' gf_ValidateAllowProcessForm, passing UserGroupId converted with CStr.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            ' The delegated check decides the result.
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("NTFSSetup", CStr(UserGroupId))

        Catch ex As Exception
            ' An exception during the check counts as not allowed: the method returns False.
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

End Class
