' Checks an imported Excel worksheet of XBRL sections and items before import, and prepares empty
' tables to receive that data. gf_ValidateExcelColumnName checks the ten header captions of the
' first table and renames those columns to internal names. pf_ImportXBRLItemExcelValidation then
' reads every data row by those renamed names, testing required values, maximum lengths and stray
' spaces. Each failing cell is passed to
' pclsAutomationEntReference.ps_ImportRefEntityExcelValidation along with tblErrorLog, a column
' letter, a row number and the sheet name, and each validator returns a single pass/fail Boolean.
' gf_BuildImportDataTable separately adds the string columns of the item, section and
' section-detail tables that the caller supplies.
Partial Public Class clsAutomationXBRLItem
    Inherits FMergeBusiness.clsData

#Region "Import Data Validation for excel"
    ''' <summary>
    ''' Adds string-typed columns to three DataTables the caller has already created; nothing is
    ''' returned and no rows are added. Columns.Add throws a DuplicateNameException if a column name
    ''' already exists, so each table must reach this method without these columns, and calling it
    ''' twice on the same tables fails.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblXBRLItem As DataTable, ByRef dtblXBRLSection As DataTable, ByRef dtblXBRLSectionDetail As DataTable)

        ' The local variable refers to the same DataTable object as the argument, so columns added
        ' through it appear in the caller's table.
        Dim tblXBRLItem As DataTable = dtblXBRLItem

        With tblXBRLItem
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
            ' The item table gets both Fin_XBRL_Section_Code and SectionCode; the section-detail
            ' table below receives the same two column names.
            .Columns.Add("Fin_XBRL_Section_Code", GetType(System.String))
            .Columns.Add("SectionCode", GetType(System.String))
            .Columns.Add("ElementID", GetType(System.String))
            .Columns.Add("ElementLabel", GetType(System.String))
            .Columns.Add("Remarks", GetType(System.String))
            .Columns.Add("AmountType", GetType(System.String))
            .Columns.Add("ValueType", GetType(System.String))
        End With

        ' This clears only the local reference; the caller's table and its new columns are
        ' unaffected, and the same holds for the other two tables.
        tblXBRLItem = Nothing

        Dim tblXBRLSection As DataTable = dtblXBRLSection

        With tblXBRLSection
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
        End With

        tblXBRLSection = Nothing

        Dim tblXBRLSectionDetail As DataTable = dtblXBRLSectionDetail

        With tblXBRLSectionDetail
            .Columns.Add("Fin_XBRL_Section_Code", GetType(System.String))
            .Columns.Add("SectionCode", GetType(System.String))
            ' This name matches the name that gf_ValidateExcelColumnName gives to the third Excel
            ' column.
            .Columns.Add("ObreRixSource", GetType(System.String))
        End With

        tblXBRLSectionDetail = Nothing

    End Sub
    ''' <summary>
    ''' Checks that the first table's first ten column captions match the expected sheet headers,
    ''' ignoring case, and renames each matching column to the internal name that
    ''' pf_ImportXBRLItemExcelValidation reads. That validator looks up cells by these names, and
    ''' DataRow.Item with an unknown name throws, so the renaming has to happen before validation.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            ' Starts as True and is only ever set to False, so one mismatched header is enough to
            ' fail the whole check.
            gf_ValidateExcelColumnName = True

            With lExcelDataset
                ' With no table, or with a table that has no rows, no header is checked and the
                ' function returns True.
                If .Tables.Count > 0 Then
                    With .Tables.Item(0)
                        If .Rows.Count > 0 Then

                            ' Caption defaults to ColumnName when no caption was set, so this
                            ' compares the header text as loaded. ToLower makes the match
                            ' case-insensitive, so "XBRL Section Code" and "xbrl section code"
                            ' both pass, but extra spaces do not.
                            If .Columns.Item(0).Caption.ToString.ToLower <> "xbrl section code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                ' A column is renamed only when its caption matches; a mismatched
                                ' column keeps its original name.
                                .Columns(0).ColumnName = "SectionCode"
                            End If

                            ' The checks do not stop at the first mismatch, so every matching
                            ' column is still renamed even when the result is already False.
                            If .Columns.Item(1).Caption.ToString.ToLower <> "xbrl section description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "Section"
                            End If

                            If .Columns.Item(2).Caption.ToString.ToLower <> "obrerix source" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "ObreRixSource"
                            End If

                            If .Columns.Item(3).Caption.ToString.ToLower <> "xbrl item code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "XBRLItemCode"
                            End If

                            If .Columns.Item(4).Caption.ToString.ToLower <> "xbrl item description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = "XBRLItemDesc"
                            End If

                            If .Columns.Item(5).Caption.ToString.ToLower <> "element label" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = "ElementLabel"
                            End If

                            If .Columns.Item(6).Caption.ToString.ToLower <> "element id" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(6).ColumnName = "ElementID"
                            End If

                            ' The caption must match this whole text, including the parenthesised
                            ' part; the column is then used under the name AmountType.
                            If .Columns.Item(7).Caption.ToString.ToLower <> "balance type (blank if not applicable)" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(7).ColumnName = "AmountType"
                            End If

                            If .Columns.Item(8).Caption.ToString.ToLower <> "value type" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(8).ColumnName = "ValueType"
                            End If

                            If .Columns.Item(9).Caption.ToString.ToLower <> "remarks" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(9).ColumnName = "Remarks"
                            End If

                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception ends the check with False. This includes a sheet with fewer than ten
            ' columns, where Columns.Item throws on the missing index. Columns renamed before the
            ' exception keep their new names.
            gf_ValidateExcelColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Validates every data row of the first table, using the column names set by
    ''' gf_ValidateExcelColumnName, and records each problem through
    ''' ps_ImportRefEntityExcelValidation. It returns False if any check fails, if the table has no
    ''' rows, or if an exception occurs. Within a row, later groups of checks run only while the
    ''' earlier groups have found no error.
    ''' </summary>
    Private Function pf_ImportXBRLItemExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean
        Try
            ' Starts as True and is set to False by each reported failure. If the DataSet has no
            ' tables, no check runs and the result stays True.
            pf_ImportXBRLItemExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables.Item(0)
                        ' An empty sheet is reported through gclsError with the "NoData" key
                        ' instead of through tblErrorLog, and the function returns False at once.
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            pf_ImportXBRLItemExcelValidation = False
                            Exit Function
                        Else
                            ' Row index i starts at zero, so i + 1 is passed as the one-based
                            ' position of the data row in every report.
                            For i As Integer = 0 To .Rows.Count - 1 Step 1
                                ' Reset for each row, so an error in one row does not suppress the
                                ' checks on the next row. It gates the later check groups only
                                ' within the current row.
                                Dim lNoError As Boolean = True

                                '================================================================================================================================================================================ Start Section Validation
                                '-- XBRL Section Code
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("SectionCode")).Length = 0 Then
                                    ' The arguments are the error log, the spreadsheet column
                                    ' letter, the row number, the sheet name, a numeric message
                                    ' code and a text argument. Code 0 is used for every
                                    ' empty-value check in this method.
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", i + 1, sOriWsName, 0, "XBRL Section Code")
                                    pf_ImportXBRLItemExcelValidation = False
                                    lNoError = False
                                End If

                                ' The length and space checks run only for a non-empty code, so an
                                ' empty code gets just the code 0 report above.
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("SectionCode")) <> "" Then
                                    ' Codes longer than eight characters get code 1. For example,
                                    ' "ABCDEFGHI" has nine characters and is reported with the
                                    ' text "eight (8)".
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("SectionCode")).Length > 8 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", i + 1, sOriWsName, 1, "eight (8)")
                                        pf_ImportXBRLItemExcelValidation = False
                                        lNoError = False
                                    End If

                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("SectionCode")).Length > 0 Then
                                        ' Substring(0, 1) is safe here because the length was
                                        ' checked to be greater than zero.
                                        Dim lLeft1 As String = .Rows(i).Item("SectionCode").ToString.Substring(0, 1)
                                        ' A leading space gets code 2, and the contained-space
                                        ' check is skipped. For example, " AB" is reported once
                                        ' with code 2, not also with code 6.
                                        If lLeft1 = " " Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", i + 1, sOriWsName, 2, "XBRL Section Code")
                                            pf_ImportXBRLItemExcelValidation = False
                                            lNoError = False
                                        Else
                                            Dim lSearch1 As String = .Rows(i).Item("SectionCode").ToString
                                            ' Any inner or trailing space gets code 6. For
                                            ' example, "AB CD" and "ABC " both fail here.
                                            If lSearch1.Contains(" ") Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", i + 1, sOriWsName, 6, "CodeWithSpace")
                                                pf_ImportXBRLItemExcelValidation = False
                                                lNoError = False
                                            End If
                                        End If
                                    End If
                                End If

                                '-- Section Value Validation
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Section")).Length = 0 Then
                                    ' The section description (column B) is checked in the same
                                    ' way as the code, but spaces inside the text are allowed and
                                    ' the maximum length is 255.
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", i + 1, sOriWsName, 0, "XBRL Section Description")
                                    pf_ImportXBRLItemExcelValidation = False
                                    lNoError = False
                                End If

                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Section")) <> "" Then
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Section")).Length > 255 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", i + 1, sOriWsName, 1, "255")
                                        pf_ImportXBRLItemExcelValidation = False
                                        lNoError = False
                                    End If
                                End If

                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Section")).Length > 0 Then

                                    Dim lLeft2 As String = .Rows(i).Item("Section").ToString.Substring(0, 1)
                                    If lLeft2 = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", i + 1, sOriWsName, 2, "XBRL Section Description")
                                        pf_ImportXBRLItemExcelValidation = False
                                        lNoError = False
                                    End If

                                    ' This takes the last character, which is safe because the
                                    ' length is at least one. A trailing space gets code 43. For
                                    ' example, "Assets " is reported here, and " Assets " is
                                    ' reported twice, with code 2 and with code 43.
                                    Dim lRight1 As String = .Rows(i).Item("Section").ToString.Substring(.Rows(i).Item("Section").ToString.Length - 1, 1)
                                    If lRight1 = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", i + 1, sOriWsName, 43, "XBRL Section Description")
                                        pf_ImportXBRLItemExcelValidation = False
                                        lNoError = False
                                    End If
                                End If

                                ' ObreRix Source (column C) is required only when both section
                                ' columns passed, and it has no length or space check.
                                If lNoError = True Then
                                    'ObreRix Source
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("ObreRixSource")).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", i + 1, sOriWsName, 0, "FinIntegarte Source")
                                        pf_ImportXBRLItemExcelValidation = False
                                        lNoError = False
                                    End If
                                End If


                                ' Item code and item description are checked only when the row's
                                ' section and source checks all passed. This keeps each row from
                                ' piling up reports from several groups.
                                If lNoError = True Then
                                    '================================================================================================================================================================================ Start Item Validation
                                    '-- XBRL Item Code
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("XBRLItemCode")).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", i + 1, sOriWsName, 0, "XBRL Item Code")
                                        pf_ImportXBRLItemExcelValidation = False
                                        lNoError = False
                                    End If

                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("XBRLItemCode")) <> "" Then
                                        ' Same rule as the section code: at most eight characters,
                                        ' with no leading or inner spaces (codes 1, 2 and 6).
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("XBRLItemCode")).Length > 8 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", i + 1, sOriWsName, 1, "eight (8)")
                                            pf_ImportXBRLItemExcelValidation = False
                                            lNoError = False
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("XBRLItemCode")).Length > 0 Then
                                            Dim lLeft3 As String = .Rows(i).Item("XBRLItemCode").ToString.Substring(0, 1)
                                            If lLeft3 = " " Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", i + 1, sOriWsName, 2, "XBRL Item Code")
                                                pf_ImportXBRLItemExcelValidation = False
                                                lNoError = False
                                            Else
                                                Dim lSearch2 As String = .Rows(i).Item("XBRLItemCode").ToString
                                                If lSearch2.Contains(" ") Then
                                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", i + 1, sOriWsName, 6, "CodeWithSpace")
                                                    pf_ImportXBRLItemExcelValidation = False
                                                    lNoError = False
                                                End If
                                            End If
                                        End If
                                    End If


                                    '-- XBRL Item Desc
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("XBRLItemDesc")).Length = 0 Then
                                        ' The item description (column E) is required, limited to
                                        ' 255 characters, and may not start or end with a space.
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", i + 1, sOriWsName, 0, "XBRL Item Description")
                                        pf_ImportXBRLItemExcelValidation = False
                                        lNoError = False
                                    End If

                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("XBRLItemDesc")) <> "" Then
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("XBRLItemDesc")).Length > 255 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", i + 1, sOriWsName, 1, "255")
                                            pf_ImportXBRLItemExcelValidation = False
                                            lNoError = False

                                        End If
                                    End If

                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("XBRLItemDesc")).Length > 0 Then
                                        Dim lLeft4 As String = .Rows(i).Item("XBRLItemDesc").ToString.Substring(0, 1)
                                        If lLeft4 = " " Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", i + 1, sOriWsName, 2, "XBRL Item Description")
                                            pf_ImportXBRLItemExcelValidation = False
                                            lNoError = False
                                        End If
                                        ' This trailing-space check also runs when a leading space
                                        ' was already found, so one value can produce both code 2
                                        ' and code 43.
                                        Dim lRight2 As String = .Rows(i).Item("XBRLItemDesc").ToString.Substring(.Rows(i).Item("XBRLItemDesc").ToString.Length - 1, 1)
                                        If lRight2 = " " Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", i + 1, sOriWsName, 43, "XBRL Item Description")
                                            pf_ImportXBRLItemExcelValidation = False
                                            lNoError = False
                                        End If
                                    End If

                                End If

                                ' Element Label (F) and Element ID (G) are checked only after
                                ' every earlier group on the row passed. Both are required,
                                ' limited to 255 characters, and may not start or end with a
                                ' space.
                                If lNoError = True Then
                                    '-- Element Label
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("ElementLabel")).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", i + 1, sOriWsName, 0, "Element Label description")
                                        pf_ImportXBRLItemExcelValidation = False
                                        lNoError = False
                                    End If

                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("ElementLabel")) <> "" Then
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("ElementLabel")).Length > 255 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", i + 1, sOriWsName, 1, "255")
                                            pf_ImportXBRLItemExcelValidation = False
                                            lNoError = False

                                        End If
                                    End If

                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("ElementLabel")).Length > 0 Then
                                        Dim lLeft7 As String = .Rows(i).Item("ElementLabel").ToString.Substring(0, 1)
                                        If lLeft7 = " " Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", i + 1, sOriWsName, 2, "Element Label")
                                            pf_ImportXBRLItemExcelValidation = False
                                            lNoError = False
                                        End If

                                        Dim lRight5 As String = .Rows(i).Item("ElementLabel").ToString.Substring(.Rows(i).Item("ElementLabel").ToString.Length - 1, 1)
                                        If lRight5 = " " Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", i + 1, sOriWsName, 43, "Element Label")
                                            pf_ImportXBRLItemExcelValidation = False
                                            lNoError = False
                                        End If
                                    End If

                                    '-- Element ID
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("ElementID")).Length = 0 Then
                                        ' The Element ID checks run even when the Element Label
                                        ' check above has just set lNoError to False, because both
                                        ' sit inside the same gate.
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", i + 1, sOriWsName, 0, "Element ID")
                                        pf_ImportXBRLItemExcelValidation = False
                                        lNoError = False
                                    End If

                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("ElementID")) <> "" Then
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("ElementID")).Length > 255 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", i + 1, sOriWsName, 1, "255")
                                            pf_ImportXBRLItemExcelValidation = False
                                            lNoError = False
                                        End If
                                    End If

                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("ElementID")).Length > 0 Then
                                        Dim lLeft8 As String = .Rows(i).Item("ElementID").ToString.Substring(0, 1)
                                        If lLeft8 = " " Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", i + 1, sOriWsName, 2, "Element ID")
                                            pf_ImportXBRLItemExcelValidation = False
                                            lNoError = False
                                        End If

                                        Dim lRight7 As String = .Rows(i).Item("ElementID").ToString.Substring(.Rows(i).Item("ElementID").ToString.Length - 1, 1)
                                        If lRight7 = " " Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", i + 1, sOriWsName, 43, "Element ID")
                                            pf_ImportXBRLItemExcelValidation = False
                                            lNoError = False
                                        End If
                                    End If

                                End If

                                ' Value Type (column I) is only required to be present; its
                                ' content and length are not checked here. Column H (AmountType)
                                ' has no check at all.
                                If lNoError = True Then
                                    '-- XBRL Value Type
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("ValueType")).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", i + 1, sOriWsName, 0, "Value Type")
                                        pf_ImportXBRLItemExcelValidation = False
                                        lNoError = False
                                    End If
                                End If

                                If lNoError = True Then

                                    ' Remarks (column J) are optional. Only a non-empty value is
                                    ' checked, and it fails with code 1 when it is longer than 500
                                    ' characters.
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Remarks")) <> "" Then
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Remarks")).Length > 500 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "J", i + 1, sOriWsName, 1, "500")
                                            pf_ImportXBRLItemExcelValidation = False
                                            lNoError = False
                                        End If
                                    End If
                                End If

                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception ends validation with False, including a missing renamed column. Rows
            ' already logged stay in tblErrorLog, and rows after the failing one are not checked.
            pf_ImportXBRLItemExcelValidation = False
        End Try

    End Function


#End Region

End Class
