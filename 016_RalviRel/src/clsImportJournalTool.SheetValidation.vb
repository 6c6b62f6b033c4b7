' Defines the empty table layouts for a journal import and validates an Excel worksheet that has
' been loaded into a DataSet. gf_ValidateExcelColumnName checks the first fifteen header captions
' and renames each matching column to its internal name. pf_ImportJournalExcelValidation then
' reads cells by those internal names, so it depends on the renaming having run first. Each
' problem found is appended to tblErrorLog through ps_ImportJournalExcelValidation, as a column
' letter, a row number and a numeric code. dtblTempCheck is shared across rows and records the
' journal numbers already seen. Journal-level fields are checked only on the first row of each
' journal, while line fields are checked on every row that passed the earlier checks.
Imports Microsoft.Office.Interop

Imports DralaNorBusiness
Imports RalviRel.clsCurrencyTranslationTool

Imports Microsoft.VisualBasic
Imports System
Imports DrateTix
Imports System.Data.SqlClient

Partial Public Class clsImportJournalTool
    Inherits clsData

    ''' <summary>
    ''' Adds the header columns to the journal main table and then the line columns to the detail
    ''' table, so one call prepares both. Columns are added to whatever tables are passed in, so a
    ''' table that already has these column names makes DataColumnCollection.Add throw a
    ''' DuplicateNameException.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblJournalMain As DataTable, ByRef dtblJournalDetail As DataTable)


        With dtblJournalMain
            .Columns.Add("Fin_JournalCode", GetType(String))

            'Remarks: Since this table is a temp table, no primary key is need here.

            .Columns.Add("SubGroupCode", GetType(String))
            .Columns.Add("EntityCode", GetType(String))
            .Columns.Add("JournalNo", GetType(String))

            .Columns.Add("Remarks", GetType(String))
            .Columns.Add("AggregateEntityCode", GetType(String))

            .Columns.Add("AggregateGroupCode", GetType(String))
            .Columns.Add("AggregateCode", GetType(String))
            ' ReversalReminder is the only Boolean column. The matching sheet column is free text,
            ' which the validation accepts only as yes/no/true/false/y/n/t/f or blank.
            .Columns.Add("ReversalReminder", GetType(Boolean))


        End With

        ' The detail layout lives in its own method so the line table can also be built without
        ' the main table.
        gf_BuildDetailDataTable(dtblJournalDetail)

    End Sub
    Private Sub gf_BuildDetailDataTable(ByRef dtblJournalDetail As DataTable)
        With dtblJournalDetail
            .Columns.Add("JournalNo", GetType(String))
            .Columns.Add("Fin_COA_Code", GetType(String))
            ' Debit and Credit are held as strings here. Their numeric, sign and decimal checks
            ' happen in pf_ImportJournalExcelValidation against the sheet values.
            .Columns.Add("Debit", GetType(String))
            .Columns.Add("Credit", GetType(String))

            .Columns.Add("Fin_IndustriesCode", GetType(String))
            .Columns.Add("Fin_Customer_Location", GetType(String))
            .Columns.Add("Fin_Customer_Assets", GetType(String))
        End With

    End Sub

    ''' <summary>
    ''' Returns True unless a header caption does not match or an exception occurs. Each of the
    ''' fifteen columns is checked on its own, so every matching column is renamed even after an
    ''' earlier one fails. The comparison ignores letter case, so a caption that differs from the
    ''' expected text only in case still passes.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            ' The result starts as True, so a DataSet with no tables, or a sheet with no data
            ' rows, returns True without any header being checked.
            gf_ValidateExcelColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' A sheet that holds only a header row is not checked here. Such a sheet
                        ' also gives the row validation nothing to loop over.
                        If .Rows.Count > 0 Then

                            ' A DataColumn with no explicit caption reports its ColumnName as
                            ' Caption. After a rename, the caption therefore reads as the internal
                            ' name, and a second call on the same DataSet compares against that
                            ' name.
                            If .Columns(0).Caption.ToString.ToLower <> strExcelCol1.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                ' Renaming is what lets the row validation look up cells by
                                ' strDSCol1 to strDSCol15. A column whose caption fails keeps its
                                ' old name, so a later lookup by the internal name fails.
                                .Columns(0).ColumnName = strDSCol1
                                'Journal No

                            End If

                            If .Columns(1).Caption.ToString.ToLower <> strExcelCol2.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = strDSCol2
                                'Group
                            End If

                            If .Columns(2).Caption.ToString.ToLower <> strExcelCol3.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = strDSCol3
                                'Entity
                            End If

                            If .Columns(3).Caption.ToString.ToLower <> strExcelCol4.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = strDSCol4
                                'Aggregate Code 1(Group)
                            End If

                            If .Columns(4).Caption.ToString.ToLower <> strExcelCol5.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = strDSCol5
                                'Aggregate Code 1(Entity)
                            End If

                            If .Columns(5).Caption.ToString.ToLower <> strExcelCol6.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = strDSCol6
                                'Aggregate Code 2
                            End If

                            If .Columns(6).Caption.ToString.ToLower <> strExcelCol7.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(6).ColumnName = strDSCol7
                                'Reversal Next Month
                            End If

                            If .Columns(7).Caption.ToString.ToLower <> strExcelCol8.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(7).ColumnName = strDSCol8
                                'Account Code
                            End If


                            ' Column I, the account description, is renamed here even though it
                            ' only ever needs to be non-blank.
                            If .Columns(8).Caption.ToString.ToLower <> strExcelCol9.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(8).ColumnName = strDSCol9
                                'Account Description
                            End If

                            If .Columns(9).Caption.ToString.ToLower <> strExcelCol10.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(9).ColumnName = strDSCol10
                                'Debit
                            End If

                            If .Columns(10).Caption.ToString.ToLower <> strExcelCol11.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(10).ColumnName = strDSCol11
                                'Credit
                            End If


                            If .Columns(11).Caption.ToString.ToLower <> strExcelCol12.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(11).ColumnName = strDSCol12
                                'Industry Code
                            End If


                            If .Columns(12).Caption.ToString.ToLower <> strExcelCol13.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(12).ColumnName = strDSCol13
                                'CustomerDefinedLocation
                            End If

                            If .Columns(13).Caption.ToString.ToLower <> strExcelCol14.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(13).ColumnName = strDSCol14
                                'CustomerDefinedAsset
                            End If


                            ' Index 14 is column O, the last one checked. Columns beyond the
                            ' fifteenth are neither validated nor renamed.
                            If .Columns(14).Caption.ToString.ToLower <> strExcelCol15.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(14).ColumnName = strDSCol15
                                'Remark
                            End If

                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' A sheet with fewer than fifteen columns throws when .Columns(n) goes out of range,
            ' and lands here as False.
            gf_ValidateExcelColumnName = False
        End Try
    End Function
    ''' <summary>
    ''' Walks every row of the first table and returns True only if no error was logged. bRowIsOk is
    ''' cleared only by the journal number, group/entity and aggregate code 1 failures, and once
    ''' cleared it skips all later checks on that row. The other failures set the result to False
    ''' but let later checks continue on the same row.
    ''' </summary>
    Private Function pf_ImportJournalExcelValidation(ByRef lExcelDataset As DataSet,
                                        ByRef tblErrorLog As DataTable,
                                        ByRef sOrWorksheetName As String, ByRef dtblTempCheck As DataTable) As Boolean

        Try
            pf_ImportJournalExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' The row number passed to the error log is i + 1, so the first data row
                        ' is reported as row 1.
                        For i As Integer = 0 To .Rows.Count - 1


                            'Below is dynamic error listing in the data table tblErrorLog
                            'Row No 2 , -1 'column B, Missing Field Description: Concurrent Code (Operating Unit)
                            'Group(Value) is Missing in Sheet(Worksheet) - MAS800
                            'Entity(Value) is Missing in Sheet(Worksheet) - MAS800
                            'Account Code is Missing in Sheet(Worksheet) -MAS800

                            'Check Field Format
                            'Incorrect Field Format(xxxx) , 0, Field,Missing Entity xxxx in Sheet(Worksheet) - VI800

                            Dim bRowIsOk As Boolean = True
                            ' bFirstEntryRecord becomes True only for a row whose journal number
                            ' is non-blank and not yet in dtblTempCheck. A blank journal number
                            ' therefore skips every journal-level check.
                            Dim bFirstEntryRecord As Boolean = False

                            'Check whether the field is nullable
                            'Journal No
                            If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol1)).Length = 0 Then
                                ' Code 0 is used throughout for a missing required value. Its
                                ' fifth argument names the field.
                                ps_ImportJournalExcelValidation(tblErrorLog, "A", i + 1, 0, "Journal number", sOrWorksheetName, "")
                                pf_ImportJournalExcelValidation = False
                                bRowIsOk = False
                            End If

                            ' Length, leading-space, embedded-space and duplicate tracking apply
                            ' only to a non-blank journal number.
                            If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol1)) <> "" Then
                                'Journal No
                                If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol1)).Length > 20 Then
                                    ' Code 2 reports a field that is too long, and passes the
                                    ' limit as text. A 21-character journal number fails here, but
                                    ' it is still recorded in dtblTempCheck below.
                                    ps_ImportJournalExcelValidation(tblErrorLog, "A", i + 1, 2, "20", sOrWorksheetName, "")
                                    pf_ImportJournalExcelValidation = False
                                    bRowIsOk = False
                                End If
                                If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol1)).Length > 0 Then


                                    ' The Length > 0 test above keeps Substring(0, 1) in range.
                                    ' Only an ordinary space character counts as leading blank
                                    ' here, not a tab.
                                    Dim sJournalNo_First_Letter As String = .Rows(i).Item(strDSCol1).ToString.Substring(0, 1)
                                    'Journal No
                                    'Problem here if blank includes these invisible space values.
                                    If sJournalNo_First_Letter = " " Then
                                        ps_ImportJournalExcelValidation(tblErrorLog, "A", i + 1, 4, "Journal number", sOrWorksheetName, "")
                                        pf_ImportJournalExcelValidation = False
                                        bRowIsOk = False
                                    End If

                                    ' The embedded-space check runs only if no earlier journal
                                    ' number error occurred, so each row logs at most one of codes
                                    ' 2, 4 and 15. For example, "JV 01" gives code 15.
                                    If bRowIsOk = True Then
                                        'Journal No
                                        Dim sJournalNoText As String = .Rows(i).Item(strDSCol1).ToString
                                        If sJournalNoText.Contains(" ") = True Then
                                            ps_ImportJournalExcelValidation(tblErrorLog, "A", i + 1, 15, "JournalNoBlankSpace", sOrWorksheetName, "")
                                            pf_ImportJournalExcelValidation = False
                                            bRowIsOk = False

                                        End If

                                    End If
                                End If


                                Dim sJournalNo As String
                                sJournalNo = clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol1))
                                ' Single quotes are doubled for the DataTable.Select filter
                                ' syntax. For example, AB'1 becomes the filter JournalNo='AB''1',
                                ' which still matches the stored value AB'1.
                                sJournalNo = sJournalNo.Replace("'", "''")

                                Dim drTempCheck() As DataRow
                                ' dtblTempCheck holds one row per journal number seen so far in
                                ' this sheet. Because the caller passes it in, it can persist
                                ' across calls.
                                drTempCheck = dtblTempCheck.Select("JournalNo='" & sJournalNo & "'")

                                ' The first row carrying a journal number is treated as that
                                ' journal's header row. Later rows with the same number are
                                ' treated as continuation lines.
                                If drTempCheck.Length = 0 Then
                                    bFirstEntryRecord = True

                                Else
                                    'Do Nothing since the file shouldbe got error from previous row validation


                                End If
                                ' The number is recorded even when this row failed the checks
                                ' above. Later rows of the same journal then skip the
                                ' journal-level checks instead of repeating them.
                                If bFirstEntryRecord = True Then
                                    Dim dr As DataRow
                                    dr = dtblTempCheck.NewRow()
                                    dr("JournalNo") = clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol1))
                                    dtblTempCheck.Rows.Add(dr)

                                End If

                            End If
                            'Check whether the field is nullable

                            If bRowIsOk = True Then
                                ' Group and entity are journal-level fields, so they are checked
                                ' only on the first row of each journal.
                                If bFirstEntryRecord = True Then

                                    'Group
                                    If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol2)).Length = 0 And clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol3)).Length = 0 Then

                                        ' Exactly one of group (B) and entity (C) must be filled
                                        ' in. Both blank gives code 1 and both filled gives code
                                        ' 5; for example, group "G1" with a blank entity passes.
                                        ' The two conditions exclude each other, so at most one of
                                        ' these errors is logged.
                                        ps_ImportJournalExcelValidation(tblErrorLog, "B", i + 1, 1, "group (col B) and entity (col c)", sOrWorksheetName, "group or entity")

                                        pf_ImportJournalExcelValidation = False
                                        bRowIsOk = False
                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol2)).Length <> 0 And clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol3)).Length <> 0 Then

                                        ps_ImportJournalExcelValidation(tblErrorLog, "B", i + 1, 5, "group (col B) and entity (col c)", sOrWorksheetName, "group or entity")

                                        pf_ImportJournalExcelValidation = False
                                        bRowIsOk = False
                                    End If


                                End If
                            End If
                            If bRowIsOk = True Then
                                If bFirstEntryRecord = True Then

                                    ' The same exactly-one rule applies to aggregate code 1 group
                                    ' (D) and aggregate code 1 entity (E), and both cases are
                                    ' reported against column D.
                                    If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol4)).Length = 0 And clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol5)).Length = 0 Then
                                        ps_ImportJournalExcelValidation(tblErrorLog, "D", i + 1, 1, "aggregate code 1_group (col d) and aggregate code 1_entity (col e)", sOrWorksheetName, "aggregate code 1_group or aggregate code 1_entity")

                                        pf_ImportJournalExcelValidation = False
                                        bRowIsOk = False
                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol4)).Length <> 0 And clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol5)).Length <> 0 Then

                                        ps_ImportJournalExcelValidation(tblErrorLog, "D", i + 1, 5, "aggregate code 1_group (col d) and aggregate code 1_entity (col e)", sOrWorksheetName, "aggregate code 1_group or aggregate code 1_entity")

                                        pf_ImportJournalExcelValidation = False
                                        bRowIsOk = False
                                    End If
                                End If
                            End If

                            If bRowIsOk = True Then
                                If bFirstEntryRecord = True Then
                                    'Aggregate Code 2
                                    If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol6)).Length = 0 Then

                                        'Missing 'XXX' in Sheet xxx - MAS800
                                        ps_ImportJournalExcelValidation(tblErrorLog, "F", i + 1, 0, "Aggregate code 2", sOrWorksheetName, "")

                                        ' A missing aggregate code 2 fails the sheet but leaves
                                        ' bRowIsOk set, so the remaining checks still run on this
                                        ' row.
                                        pf_ImportJournalExcelValidation = False
                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol6)) <> "" Then

                                        ' The limit is 100 characters, reported as code 2 with
                                        ' "100".
                                        If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol6)).Length > 100 Then
                                            ps_ImportJournalExcelValidation(tblErrorLog, "F", i + 1, 2, "100", sOrWorksheetName, "")
                                            pf_ImportJournalExcelValidation = False
                                        End If
                                    End If
                                End If
                            End If


                            If bRowIsOk = True Then
                                If bFirstEntryRecord = True Then
                                    If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol7)) <> "" Then
                                        ' Column G may be blank. Otherwise it must be yes, no,
                                        ' true, false, y, n, t or f, in any case. Any other value
                                        ' gives code 7.
                                        If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol7)).ToLower = "yes" Or clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol7)).ToLower = "no" Or
                                            clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol7)).ToLower = "true" Or clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol7)).ToLower = "false" Or
                                            clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol7)).ToLower = "y" Or clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol7)).ToLower = "t" Or
                                            clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol7)).ToLower = "n" Or clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol7)).ToLower = "f" Then


                                        Else

                                            'store based on customer specific format e.g. MAS800
                                            'Reversal Next Month
                                            ps_ImportJournalExcelValidation(tblErrorLog, "G", i + 1, 7, "", sOrWorksheetName, "")

                                            ' Code 7 is logged without a field name; the column
                                            ' letter G identifies the field.
                                            pf_ImportJournalExcelValidation = False
                                        End If

                                    End If

                                End If
                            End If


                            ' The account code is a line field, so unlike the journal-level fields
                            ' it is checked on every row, including continuation rows.
                            If bRowIsOk = True Then
                                'Account Code
                                If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol8)).Length = 0 Then

                                    'Missing 'XXX' in Sheet xxx - MAS800
                                    ps_ImportJournalExcelValidation(tblErrorLog, "H", i + 1, 0, "Account code", sOrWorksheetName, "")
                                    pf_ImportJournalExcelValidation = False
                                End If

                                If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol8)) <> "" Then
                                    ' IsNumeric tests the raw cell value. "12A" gives code 3,
                                    ' while a numeric cell or the text "1200" passes.
                                    If IsNumeric(.Rows(i).Item(strDSCol8)) = False Then
                                        ps_ImportJournalExcelValidation(tblErrorLog, "H", i + 1, 3, "", sOrWorksheetName, "")

                                        pf_ImportJournalExcelValidation = False
                                    End If
                                End If


                            End If


                            If bRowIsOk = True Then

                                ' The account description is required on every row that reaches
                                ' this point.
                                If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol9)).Length = 0 Then
                                    'Missing XXXX in Sheet(Worksheet xxxx)
                                    ps_ImportJournalExcelValidation(tblErrorLog, "I", i + 1, 0, "Account description", sOrWorksheetName, "")
                                    pf_ImportJournalExcelValidation = False
                                End If
                            End If


                            ' A blank debit passes. Nothing here requires either a debit or a
                            ' credit on a row, or checks that both are not filled in.
                            If bRowIsOk = True Then

                                'Debit
                                If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol10)) <> "" Then

                                    ' A non-numeric debit gives code 3 and skips the sign and
                                    ' decimal checks.
                                    If IsNumeric(.Rows(i).Item(strDSCol10)) = False Then
                                        ps_ImportJournalExcelValidation(tblErrorLog, "J", i + 1, 3, "", sOrWorksheetName, "")

                                        pf_ImportJournalExcelValidation = False

                                    Else


                                        ' A negative amount gives code 8, so "-5" fails here.
                                        ' Amounts must be entered as positive values in the proper
                                        ' column.
                                        If clsExtended.IsDBNumberNull(.Rows(i).Item(strDSCol10)) < 0 Then
                                            'xxcolumn(xxxcolumnCode) is in "+/- format".It should be described by "+/- minus or plus "
                                            ps_ImportJournalExcelValidation(tblErrorLog, "J", i + 1, 8, "", sOrWorksheetName, "")
                                            pf_ImportJournalExcelValidation = False
                                        End If

                                        'created for SAP transaction format(9-digit)
                                        Dim sTmpString As String = Trim(clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol10)))
                                        ' Splitting on "." yields more than one part whenever a
                                        ' decimal point is present. "100.50" gives two parts and
                                        ' code 9, while "100" passes. A value like "-1.5" logs
                                        ' both code 8 and code 9.
                                        Dim pStrArray() As String = sTmpString.Split(CType(".", Char))
                                        If pStrArray.Length > 1 Then
                                            ps_ImportJournalExcelValidation(tblErrorLog, "J", i + 1, 9, "", sOrWorksheetName, "")
                                            pf_ImportJournalExcelValidation = False
                                        End If
                                    End If
                                End If
                            End If

                            ' Credit follows the same rules as debit, with errors reported against
                            ' column K.
                            If bRowIsOk = True Then
                                'Credit
                                If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol11)) <> "" Then

                                    If IsNumeric(.Rows(i).Item(strDSCol11)) = False Then
                                        ps_ImportJournalExcelValidation(tblErrorLog, "K", i + 1, 3, "", sOrWorksheetName, "")

                                        pf_ImportJournalExcelValidation = False
                                    Else
                                        If clsExtended.IsDBNumberNull(.Rows(i).Item(strDSCol11)) < 0 Then

                                            ps_ImportJournalExcelValidation(tblErrorLog, "K", i + 1, 8, "", sOrWorksheetName, "")
                                            pf_ImportJournalExcelValidation = False
                                        End If
                                        'created for SAP transaction format(9-digit)
                                        Dim sTmpString As String = Trim(clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol11)))
                                        Dim pStrArray() As String = sTmpString.Split(CType(".", Char))
                                        If pStrArray.Length > 1 Then
                                            ps_ImportJournalExcelValidation(tblErrorLog, "K", i + 1, 9, "", sOrWorksheetName, "")
                                            pf_ImportJournalExcelValidation = False
                                        End If
                                    End If
                                End If
                            End If


                            ' The remark is journal-level, so it is checked only on the first row
                            ' of each journal, with a limit of 500 characters.
                            If bRowIsOk = True Then
                                If bFirstEntryRecord = True Then

                                    If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol15)) <> "" Then
                                        If clsExtended.IsDBStrNull(.Rows(i).Item(strDSCol15)).Length > 500 Then
                                            'Incorrect "Remark" Field Format(500), 2, "Remark", Incorrect Field Format - VL800 
                                            ps_ImportJournalExcelValidation(tblErrorLog, "O", i + 1, 2, "500", sOrWorksheetName, "")
                                            pf_ImportJournalExcelValidation = False
                                        End If
                                    End If
                                End If
                            End If

                        Next
                    End With

                End If
            End With

        Catch ex As Exception

            ' Any exception returns False, for example a cell lookup by an internal name that was
            ' never applied because a header did not match. Errors logged before the exception
            ' remain in tblErrorLog.
            pf_ImportJournalExcelValidation = False
        End Try
    End Function


End Class
