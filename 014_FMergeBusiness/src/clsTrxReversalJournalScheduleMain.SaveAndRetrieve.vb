' Saves, deletes and supports editing of reversal journal schedules held in two entry grids: a
' reference grid of journal lines and a result grid of accounts with debit and credit amounts. The
' lookup routines store the internal journal or account key in a cell's Tag, while the visible
' Value shows the code or description. gf_GetChartOfAccDesc keeps a row's code and description
' cells in step. The save routine reads those Tags, so lines without a key Tag are never stored.
' Deletion reads the header through gf_RetrieveRecord, writes an audit trail entry, and only then
' calls the delete procedure.
Imports System.Windows.Forms

Partial Public Class clsTrxReversalJournalScheduleMain
    Inherits clsData

#Region "Save"
    ''' <summary>
    ''' Inserts one detail row per qualifying grid line through the insert procedure, marking
    ''' reference lines "Data" and result lines "Result". It returns False only when an exception is
    ''' raised, and nothing is reported to the user here.
    ''' </summary>
    Private Function gf_SaveReversalJournal(ByRef sFinReversalJournalCode As String, ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef dtDate As DateTimePicker) As Boolean
        Dim iSeq As Integer
        Dim paraPrimary2 As SqlClient.SqlParameter
        Dim paraPrimary3 As SqlClient.SqlParameter
        Dim paraPrimary4 As SqlClient.SqlParameter
        Dim paraPrimary5 As SqlClient.SqlParameter
        Dim paraPrimary6 As SqlClient.SqlParameter
        Dim paraPrimary7 As SqlClient.SqlParameter
        Dim paraPrimary8 As SqlClient.SqlParameter
        Dim paraPrimary9 As SqlClient.SqlParameter
        Dim paraPrimary10 As SqlClient.SqlParameter
        Dim paraPrimary11 As SqlClient.SqlParameter
        Dim sSPName As String
        Dim ex As Exception

        Try

            gf_SaveReversalJournal = True
            sSPName = "Finproc_Trx_JournalReversal_Detail_Insert"

            ' The ten parameter objects are created once and reused for every call; each line
            ' overwrites their Value first, so each call sends only the current line's values.
            paraPrimary2 = New SqlClient.SqlParameter("@Fin_ReversalJournalCode", SqlDbType.Int)
            paraPrimary3 = New SqlClient.SqlParameter("@Fin_ReversalJournalType", SqlDbType.NVarChar, 100)
            paraPrimary4 = New SqlClient.SqlParameter("@JournalNo", SqlDbType.NVarChar, 20)
            paraPrimary5 = New SqlClient.SqlParameter("@JournalDate", SqlDbType.DateTime)
            paraPrimary6 = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            paraPrimary7 = New SqlClient.SqlParameter("@Debit", SqlDbType.Float)
            paraPrimary8 = New SqlClient.SqlParameter("@Credit", SqlDbType.Float)
            paraPrimary9 = New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Float)
            paraPrimary10 = New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Float)
            paraPrimary11 = New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Float)

            'save Ref TB (key in ManualJournal)
            With dgTB
                For iSeq = 0 To .Rows.Count - 1
                    With .Rows.Item(iSeq)
                        ' A reference line is saved only when both its journal and account cells
                        ' carry a Tag, which the lookups set; text typed without a lookup has no
                        ' Tag and is skipped.
                        If clsExtended.IsDBStrNull(.Cells("JournalNo").Tag) <> "" And clsExtended.IsDBStrNull(.Cells("Fin_COA_Code").Tag) <> "" Then
                            paraPrimary2.Value = sFinReversalJournalCode
                            paraPrimary3.Value = "Data"
                            paraPrimary4.Value = .Cells("JournalNo").Value
                            ' The row's own journal date is sent as "dd MMM yyyy" text into the
                            ' DateTime parameter.
                            paraPrimary5.Value = Format(.Cells("JournalDate").Value, "dd MMM yyyy")
                            paraPrimary6.Value = .Cells("Fin_COA_Code").Tag
                            paraPrimary7.Value = clsExtended.IsDBNumberNull(.Cells("Debit").Value)
                            paraPrimary8.Value = clsExtended.IsDBNumberNull(.Cells("Credit").Value)
                            ' The rate is fixed at 1, so the forex amounts repeat the base
                            ' amounts; for example, debit 500 sends Forex_Debit 500.
                            paraPrimary9.Value = 1
                            paraPrimary10.Value = clsExtended.IsDBNumberNull(.Cells("Debit").Value)
                            paraPrimary11.Value = clsExtended.IsDBNumberNull(.Cells("Credit").Value)

                            ' A line whose debit and credit both resolve to 0 is not inserted.
                            ' Debit 0 with credit 250 is inserted, while two empty cells are
                            ' skipped.
                            If clsExtended.IsDBNumberNull(.Cells("Debit").Value) <> 0 Or clsExtended.IsDBNumberNull(.Cells("Credit").Value) <> 0 Then
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                                                paraPrimary2, paraPrimary3, paraPrimary4, _
                                                                paraPrimary5, paraPrimary6, paraPrimary7, _
                                                                paraPrimary8, paraPrimary9, paraPrimary10, _
                                                                paraPrimary11)

                            End If

                        End If
                    End With
                Next
            End With

            'Result
            With dgResult
                For iSeq = 0 To .Rows.Count - 1
                    With .Rows.Item(iSeq)
                        ' A result row qualifies on the Tag of its FinCOACode cell, while the
                        ' account key sent comes from the Tag of its AccCode cell.
                        If clsExtended.IsDBStrNull(.Cells("FinCOACode").Tag) <> "" Then
                            paraPrimary2.Value = sFinReversalJournalCode
                            paraPrimary3.Value = "Result"
                            ' Result lines carry no journal number and all take the schedule date
                            ' from the picker rather than a per-row date.
                            paraPrimary4.Value = ""
                            paraPrimary5.Value = Format(dtDate.Value, "dd MMM yyyy")
                            paraPrimary6.Value = .Cells("AccCode").Tag
                            paraPrimary7.Value = clsExtended.IsDBNumberNull(.Cells("Debit").Value)
                            paraPrimary8.Value = clsExtended.IsDBNumberNull(.Cells("Credit").Value)
                            paraPrimary9.Value = 1
                            paraPrimary10.Value = clsExtended.IsDBNumberNull(.Cells("Debit").Value)
                            paraPrimary11.Value = clsExtended.IsDBNumberNull(.Cells("Credit").Value)

                            If clsExtended.IsDBNumberNull(.Cells("Debit").Value) <> 0 Or clsExtended.IsDBNumberNull(.Cells("Credit").Value) <> 0 Then
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                                                    paraPrimary2, paraPrimary3, paraPrimary4, _
                                                                    paraPrimary5, paraPrimary6, paraPrimary7, _
                                                                    paraPrimary8, paraPrimary9, paraPrimary10, _
                                                                    paraPrimary11)

                            End If

                        End If
                    End With
                Next
            End With

        Catch ex
            gf_SaveReversalJournal = False
        End Try
    End Function
#End Region

#Region "Delete"
    ''' <summary>
    ''' Deletes a schedule after logging it to the audit trail. It returns True only after the
    ''' delete procedure has been called. It returns False for code 0, when the header read fails,
    ''' when the audit insert fails, or on an exception.
    ''' </summary>
    Overloads Function gf_DeleteRecord(ByRef sFinReversalJournalCode As Int32, ByRef sFormName As String) As Boolean
        Dim paraPrimary1 As SqlClient.SqlParameter
        Dim sEntityCode As String
        Dim sDescription As String
        Dim sAggregateCode As String
        Dim sFinPeriodCode As String
        Dim sExtraDescription As String
        Dim sFinReversalJournalType As String
        Dim sFiscalPeriod As String
        Dim sSPName As String
        Dim sFinYear As String
        Dim sFinPeriod As String
        Dim ex As Exception

        Try
            'If recording is still available then delete it, else don't delete

            sSPName = "Finproc_Trx_JournalReversal_MainDetail_Delete"

            ' Exit Function here leaves the Boolean result at its default, False, so code 0 counts
            ' as not deleted.
            If sFinReversalJournalCode = 0 Then Exit Function

            ' The outputs start empty so that, if no header row matches, the audit entry is
            ' written with empty descriptions.
            sEntityCode = ""
            sFinPeriodCode = ""
            sFiscalPeriod = ""
            sAggregateCode = ""
            sDescription = ""
            sExtraDescription = ""
            sFinReversalJournalType = ""

            paraPrimary1 = New SqlClient.SqlParameter("@Fin_ReversalJournalCode", SqlDbType.Int)
            paraPrimary1.Value = sFinReversalJournalCode

            ' The Int32 code goes to a ByRef String parameter, so Visual Basic passes it as text
            ' for the query.
            If gf_RetrieveRecord(sFinReversalJournalCode, sFinReversalJournalType, sExtraDescription, sFinPeriodCode, sFiscalPeriod, sEntityCode, sDescription, sAggregateCode) = False Then
                gf_DeleteRecord = False
                Exit Function
            End If

            sFinYear = ""
            sFinPeriod = ""
            ' Turns the period code into the year and period strings that the audit entry records.
            Call clsExtended.gs_RetrieveFinancialYearNPeriod(sFinPeriodCode, sFinYear, sFinPeriod)

            'Audit Trail
            If clsExtended.gf_AuditTrialInsert(sFormName, sExtraDescription, "", "", _
                                sAggregateCode, "", "", "", _
                                sDescription, "", "", sFinYear, sFinPeriod, _
                                "", "Delete", False, "") = False Then
                gf_DeleteRecord = False
                Exit Function
            End If

            'Delete data From database (table Trx_JournalReversal_Main)
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, paraPrimary1)

            gf_DeleteRecord = True
        Catch ex
            ' Reports the error to the user before returning False.
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try

    End Function
#End Region

#Region "Retrieve"
    ''' <summary>
    ''' Results come back through the ByRef arguments, taken from the first matching row; the function
    ''' returns False when an error occurs. When
    ''' no row matches, or an error occurs, the arguments keep whatever values they had on entry.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sFinReversalJournalType As String, ByRef sExtraDescription As String, _
                    ByRef sFinPeriodCode As String, ByRef sFiscalPeriod As String, ByRef sEntityCode As String, ByRef sDescription As String, _
                    ByRef sAggregateCode As String) As Boolean
        Dim strSQL As String
        Dim ds As DataSet
        Dim ex As Exception

        Try
            ds = New DataSet

            ' Derived table B admits only four menu codes from M_MENU plus one goodwill type
            ' supplied inline through UNION ALL, where CHAR(39) supplies the apostrophe in
            ' "Associates' Share". A schedule of any other type returns no row. Embedded values
            ' have their single quotes doubled, so a'b becomes a''b.
            strSQL = "SELECT Fin_ReversalJournalType, ExtraDescription, A.Fin_Period_Code, FiscalPeriod, " & _
                    "A.EntityCode, D.Description, AggregateCode " & _
                    "FROM Trx_JournalReversal_Main A WITH (NOLOCK) INNER JOIN " & _
                    "     (SELECT DISTINCT Code, ExtraDescription FROM M_MENU WITH (NOLOCK) " & _
                    "      WHERE Code IN ('W_ReversalNCI', 'W_PiecemealAssociatedDisposalDeamed', 'W_ReversalJournalEntry', " & _
                    "                     'W_ReversalJournalEntryRatio') " & _
                    "      UNION ALL " & _
                    "      SELECT 'W_ReversalGoodwillAmortised', 'Associates' + CHAR(39) + ' Share of Goodwill Impairment') B ON " & _
                    "     Fin_ReversalJournalType = B.Code " & _
                    "     INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code " & _
                    "     INNER JOIN M_Entity_Main D WITH (NOLOCK) ON A.EntityCode = D.Fin_Entity_Main_Code " & _
                    "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_ReversalJournalCode = '" & Replace(sFinCode, "'", "''") & "'"

            ' Only the first table and first row are read, so any extra matching rows are ignored.
            ds = clsConnection.gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' A NULL in any of these columns raises an exception that the Catch
                            ' reports. The outputs after that column then keep their prior
                            ' values.
                            sFinReversalJournalType = .Rows(0).Item("Fin_ReversalJournalType")
                            sExtraDescription = .Rows(0).Item("ExtraDescription")
                            sFinPeriodCode = .Rows(0).Item("Fin_Period_Code")
                            sFiscalPeriod = .Rows(0).Item("FiscalPeriod")
                            sEntityCode = .Rows(0).Item("EntityCode")
                            sDescription = .Rows(0).Item("Description")
                            sAggregateCode = .Rows(0).Item("AggregateCode")
                        End If
                    End With
                End If
            End With

            ' True is returned even when no row matched, so the return value does not tell a
            ' missing schedule from a found one.
            gf_RetrieveRecord = True
        Catch ex
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function
#End Region

#Region "Lookup"
    ''' <summary>
    ''' Attaches the editor for the clicked column of the reference grid. Column 0 gets a journal
    ''' lookup, columns 2 and 3 get an account lookup, columns 4 and 5 get a number box, and any
    ''' other column gets nothing. Each lookup is keyed by the clicked column's Tag.
    ''' </summary>
    Sub gf_DatagridLookupColumnTB(ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef dtDate As DateTimePicker)
        Dim strSQL As String
        Dim strSQLCriteria As String
        Dim strField As String
        Dim ex As Exception

        Try
            strSQLCriteria = ""

            Select Case iClickColumn
                Case 0 'JournalNo
                    strSQL = "SELECT JournalNo AS JournalCode, JournalNo FROM Trx_Journal_Main WITH (NOLOCK) "
                    ' Offers only type 'J' journals dated on or before the picker date. The date
                    ' uses the invariant culture, so the month abbreviation does not depend on the
                    ' user's locale.
                    strSQLCriteria = "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND JournalType = 'J' AND       " & _
                                      "JournalDate <= '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' ORDER BY JournalNo "
                    strField = "JournalNo"
                    Call dgTB.AddLookupData(CStr(dgTB.Columns(iClickColumn).Tag), clsConnection.strConnection, strSQL, strSQLCriteria, strField, "", "ObreRix", "Trx_JournalEntry", True)
                Case 2, 3 'Code, Account
                    strSQL = "SELECT Fin_COA_Code, COA_Code As [Account], Level4 AS Description  FROM ListCOA WITH (NOLOCK) "
                    ' Excludes the account held in gCurrentPL. Casting COA_Code to NUMERIC sorts
                    ' codes by value, so 20 comes before 100.
                    strSQLCriteria = "WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND       " & _
                                     "Fin_COA_Code<> " & gCurrentPL & " ORDER BY CAST(COA_Code as NUMERIC) "
                    ' Both columns share one query; only the field shown in the lookup differs,
                    ' the account code for column 2 and the description for column 3.
                    If iClickColumn = 2 Then
                        strField = "Account"
                    Else
                        strField = "Description"
                    End If
                    Call dgTB.AddLookupData(CStr(dgTB.Columns(iClickColumn).Tag), clsConnection.strConnection, strSQL, strSQLCriteria, strField, "", "ObreRix", "M_COA_LevelFour", True)

                Case 4, 5
                    dgTB.AddNumberBox(False, 0, 0)
            End Select

        Catch ex
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Attaches the editor for the clicked column of the result grid, depending on the reversal
    ''' type chosen in cboType. Columns 0 and 1 get an account lookup, and every other column gets a
    ''' number box.
    ''' </summary>
    Sub gf_DatagridLookupColumnResult(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef cboType As DrateTix.FMerge_LookUp)
        Dim strSQL As String
        Dim strSQLCriteria As String
        Dim strField As String
        Dim sReversalJournalType As String
        Dim ex As Exception

        Try
            strSQLCriteria = ""
            sReversalJournalType = CType(cboType, DrateTix.FMerge_LookUp).Text("code")

            ' With no type chosen, the combo is set to the noncontrolling interest text and that
            ' type's code is used, so a lookup is still offered.
            If sReversalJournalType = "" Then
                cboType.Text = "Journal Reversal - Noncontrolling Interest"
                sReversalJournalType = "W_ReversalNCI"
            End If

            ' A type outside this list gets no editor for any column.
            Select Case sReversalJournalType
                Case "W_ReversalNCI", "W_ReversalGoodwillAmortised", "W_PiecemealAssociatedDisposalDeamed", "W_ReMeasurementGainLossPreSubsi", _
                      "W_ReversalJournalEntry", "W_ReversalJournalEntryRatio"
                    Select Case iClickColumn
                        Case 0, 1
                            strSQL = "SELECT Fin_COA_Code, COA_Code As [Account], Level4 AS Description FROM ListCOA WITH (NOLOCK) "
                            strSQLCriteria = "WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                                             "Fin_COA_Code<> " & gCurrentPL & " ORDER BY CAST(COA_Code as NUMERIC) "
                            If iClickColumn = 0 Then
                                strField = "Account"
                            Else
                                strField = "Description"
                            End If
                            Call dgResult.AddLookupData(CInt(dgResult.Columns(iClickColumn).Tag), clsConnection.strConnection, strSQL, strSQLCriteria, strField, Nothing, "ObreRix", "M_COA_LevelFour", True)
                        Case Else
                            Call dgResult.AddNumberBox(False, 0)
                    End Select
            End Select

        Catch ex
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub
#End Region

#Region "Search Account Description"
    ''' <summary>
    ''' Fills the partner cell after a code or description has been chosen, working only on the
    ''' first selected cell. sType "Result" pairs columns 0 and 1; any other value pairs columns 2
    ''' and 3.
    ''' </summary>
    Sub gf_GetChartOfAccDesc(ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByRef iCol As Integer, ByRef sType As String)
        Dim dsCOA As DataSet
        Dim ex As Exception

        ' The Catch is empty, so any failure, such as an account record with no rows, is ignored
        ' and the partner cell stays unchanged.
        Try
            With dgTB
                'If no data input in Code
                If clsExtended.IsDBStrNull(dgTB.SelectedCells(0).Value) = "" Then
                    dgTB.SelectedCells(0).Tag = ""
                    Exit Sub
                End If

                ' The string comparison is true for any non-empty Tag. Cells without a key are
                ' left alone, with no error.
                If clsExtended.IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                    ' Reads the account record for the key in the selected cell's Tag.
                    dsCOA = pclsChartOfAccount.gf_RetrieveRecord(.Item(dgTB.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag, "All")

                    ' Whichever cell of the pair is edited, its partner receives the same key in
                    ' its Tag. Choosing in the code column (0 or 2) writes the description into
                    ' its partner, and choosing in the description column (1 or 3) writes COA_Code
                    ' back into the code column.
                    If sType = "Result" Then
                        Select Case iCol
                            Case 0
                                .Item(1, .SelectedCells(0).RowIndex).Tag = dsCOA.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                                .Item(1, .SelectedCells(0).RowIndex).Value = dsCOA.Tables(0).Rows(0).Item("Description").ToString
                            Case 1
                                .Item(0, .SelectedCells(0).RowIndex).Tag = dsCOA.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                                .Item(0, .SelectedCells(0).RowIndex).Value = dsCOA.Tables(0).Rows(0).Item("COA_Code").ToString
                        End Select
                    Else
                        Select Case iCol
                            Case 2
                                .Item(3, .SelectedCells(0).RowIndex).Tag = dsCOA.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                                .Item(3, .SelectedCells(0).RowIndex).Value = dsCOA.Tables(0).Rows(0).Item("Description").ToString
                            Case 3
                                .Item(2, .SelectedCells(0).RowIndex).Tag = dsCOA.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                                .Item(2, .SelectedCells(0).RowIndex).Value = dsCOA.Tables(0).Rows(0).Item("COA_Code").ToString
                        End Select
                    End If

                End If
            End With

        Catch ex

        End Try
    End Sub
#End Region

End Class
