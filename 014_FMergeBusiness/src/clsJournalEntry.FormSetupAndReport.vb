' Supports a journal-entry form by configuring its lookups, finding the next accounting period
' end, checking user permissions and building a printable listing.
' gf_retrieveNextPeriodEndDateAndCode first reads the company's group profile to choose year,
' quarter or period granularity, then queries the next span after the selected date. Datatable
' creates the DSJournalEntry dataset and its dtJournalEntry table. GenerateReport refills that
' table from the grid and header controls, and gf_ProcessReport then hands the same dataset to the
' report engine, so Datatable must run before either. Every query embeds gCompanyCode or a journal
' code as a quoted literal with single quotes doubled.
Option Explicit On
Imports Microsoft.Office.Interop
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms


Partial Public Class clsJournalEntry
    Inherits clsData

    ''' <summary>
    ''' Results come back through the ByRef arguments: dtNextDate gets the end date of the span
    ''' after dtDate, cboPeriod is pointed at that span's period code, and blnNextPeriodExist
    ''' records whether such a span was found. Any exception is swallowed, leaving the outputs as
    ''' they were.
    ''' </summary>
    Public Function gf_retrieveNextPeriodEndDateAndCode(ByRef dtDate As DateTimePicker, _
                                                    ByRef dtNextDate As DateTimePicker, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        Optional ByRef blnNextPeriodExist As Boolean = True) _
                                        As Boolean
        Dim sSQL As String = ""
        ' If the profile query returns no row or no flag is set, this stays "" and the plain
        ' period query in the final Else is used.
        Dim sFieldName As Object = ""
        Dim dsTemp As New DataSet


        Try
            ' cboPeriod may be Nothing, for callers that only need the date; its lookup is then
            ' neither configured nor positioned.
            If Not cboPeriod Is Nothing Then
                With cboPeriod
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod, StartDate FROM M_Period WITH (NOLOCK) "
                    .WhereClause = "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'"
                    .OrderBy = "ORDER BY StartDate"
                    .ReturnValue = "FiscalPeriod"
                End With
            End If

            sSQL = "SELECT Trans_Year, Trans_Quarter, Trans_Period FROM M_GroupProfile WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The flags are tested in a fixed order, so when several are True,
                            ' Year wins over Quarter and Quarter wins over Period.
                            If .Rows(0).Item("Trans_Year") = True Then
                                sFieldName = "Year"
                            ElseIf .Rows(0).Item("Trans_Quarter") = True Then
                                sFieldName = "Quarter"
                            ElseIf .Rows(0).Item("Trans_Period") = True Then
                                sFieldName = "Period"
                            End If
                        End If
                    End With
                End If
            End With

            sSQL = ""
            ' The first result is fully read before this, so the same variable can safely receive
            ' the second query's dataset.
            dsTemp.Dispose()
            If sFieldName = "Year" Then
                ' The subquery finds the fiscal year whose start and end days enclose dtDate. The
                ' outer query takes the first year with a higher Fin_Year_Code, joined to its
                ' periods, and returns that year's end date with one of its period codes. Style
                ' 106 gives "dd mon yyyy", which removes the time part, so the comparisons work on
                ' whole days. The invariant culture keeps month abbreviations in English whatever
                ' the client's culture is.
                sSQL = "SELECT TOP 1 CONVERT(DATETIME, CONVERT(CHAR(25), A.EndDate, 106)) AS EndDate, Fin_Period_Code " & _
                       "FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                       "     B.Fin_Year_Code = A.Fin_Year_Code AND B.GroupCode = A.GroupCode " & _
                       "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                       "      A.Fin_Year_Code > (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                       "                         WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                       "                               CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "') >= " & _
                       "                               CONVERT(DATETIME, CONVERT(CHAR(25), StartDate, 106)) AND " & _
                       "                               CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "') <= " & _
                       "                               CONVERT(DATETIME, CONVERT(CHAR(25), EndDate, 106))) " & _
                       "ORDER BY A.EndDate"
            ElseIf sFieldName = "Quarter" Then
                ' The CTE, named #Quarter as it stands, turns periods into quarters per year: the
                ' earliest start, the latest end and the highest period code. The next quarter is
                ' the first one, by end date, whose highest code exceeds that of the quarter
                ' containing dtDate. For example, if quarters end at codes P03 and P06, a date in
                ' the first quarter returns the P06 row and the end date of the second quarter.
                ' Only M_Period is filtered by GroupCode here.
                sSQL = ";WITH #Quarter (Fin_Year_Code, Fin_Quater_Code, StartDate, EndDate, Fin_Period_Code) " & _
                       "AS " & _
                       "    ( " & _
                       "        SELECT M_Year.Fin_Year_Code, M_Period.Fin_Quater_Code, MIN(M_Period.StartDate), MAX(M_Period.EndDate), " & _
                       "               MAX(M_Period.Fin_Period_Code) AS MaxFinPeriodCode " & _
                       "        FROM M_Year WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON " & _
                       "             M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " & _
                       "        WHERE M_Period.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' " & _
                       "        GROUP BY M_Year.Fin_Year_Code, M_Period.Fin_Quater_Code " & _
                       "    ) " & _
                       "SELECT TOP 1 EndDate, Fin_Period_Code " & _
                       "FROM #Quarter " & _
                       "WHERE Fin_Period_Code > (SELECT Fin_Period_Code FROM #Quarter " & _
                       "                         WHERE CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "') >= " & _
                       "                               CONVERT(DATETIME, CONVERT(CHAR(25), StartDate, 106)) AND " & _
                       "                               CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "') <= " & _
                       "                               CONVERT(DATETIME, CONVERT(CHAR(25), EndDate, 106))) " & _
                       "ORDER BY EndDate"
            Else
                ' Period mode: the subquery finds the period containing dtDate, and the outer
                ' query returns the earliest-ending period with a higher code. If no period
                ' contains dtDate, the subquery yields NULL, the comparison matches nothing, and
                ' the empty result sets the flag to False.
                sSQL = "SELECT TOP 1 EndDate, Fin_Period_Code FROM M_Period WITH (NOLOCK) " & _
                       "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                       "      Fin_Period_Code > (SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) " & _
                       "                         WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                       "                               CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "') >= " & _
                       "                               CONVERT(DATETIME, CONVERT(CHAR(25), StartDate, 106)) AND " & _
                       "                               CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "') <= " & _
                       "                               CONVERT(DATETIME, CONVERT(CHAR(25), EndDate, 106))) " & _
                       "ORDER BY EndDate"
            End If

            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With dsTemp
                ' If no table comes back, neither branch runs, so blnNextPeriodExist keeps the
                ' value the caller passed in (True by default).
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                If Not cboPeriod Is Nothing Then
                                    ' The lookup is positioned by code rather than by FiscalPeriod
                                    ' text, which is the lookup's display ReturnValue.
                                    cboPeriod.ReturnID(CStr(.Item("Fin_Period_Code")), "Fin_Period_Code")
                                End If
                                dtNextDate.Value = CDate(.Item("EndDate"))
                                blnNextPeriodExist = True
                            End With
                        Else
                            ' When no next span exists, dtNextDate is left unchanged, so callers
                            ' should test the flag before using the date.
                            blnNextPeriodExist = False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception

        End Try
    End Function 'gf_retrieveNextPeriodEndDateAndCode

    ''' <summary>
    ''' Looks up the auto-reversal journal created from original journal sFinCode and returns its
    ''' code and JournalNo through the ByRef arguments. Only the first matching row is read. When
    ''' there is no match, both outputs keep their incoming values, so callers should pre-clear them
    ''' to detect "none". Errors go to the shared handler.
    ''' </summary>
    Public Function gf_CheckAutoReversal(ByRef sFinCode As String, _
                                         ByRef sFinReverseJournalCode As String, _
                                         ByRef sJournalNo As String) As Boolean
        Dim dsTemp As New DataSet
        Dim sSQL As String = ""


        Try
            sSQL = "SELECT A.Fin_JournalCode, JournalNo FROM Trx_Journal_AutoReversal A WITH (NOLOCK) INNER JOIN Trx_Journal_Main B WITH (NOLOCK) ON " & _
                   "     A.Fin_JournalCode = B.Fin_JournalCode WHERE Fin_OriJournalCode = '" & Replace(sFinCode, "'", "''") & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinReverseJournalCode = CStr(.Rows(0).Item("Fin_JournalCode"))
                            sJournalNo = CStr(.Rows(0).Item("JournalNo"))
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function 'gf_CheckAutoReversal

    ''' <summary>
    ''' Configures the aggregate lookup. When chkIsGroup is checked, it lists the company's group
    ''' entities. Otherwise it lists the entities that have history rows, one per entity. Either way
    ''' the lookup displays Description. Exceptions are swallowed.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef chkIsGroup As CheckBox, _
                                     ByRef cboAggregate As DrateTix.FMerge_LookUp) _
                                     As Boolean

        Try
            With cboAggregate
                .ConnectionString = clsConnection.strConnection
                If chkIsGroup.Checked Then
                    .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description " & _
                                 "From M_Entity_Main WITH (NOLOCK)  " & _
                                 "INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                                 "M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                    ' IsGroup is compared with the literal 'True', which matches a bit column as 1
                    ' or a text column holding that word.
                    .WhereClause = "WHERE Group_Code = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                                   "IsGroup='True' "
                    .OrderBy = "ORDER BY M_Entity_Details.Description"
                Else
                    .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                                 "       ISNULL(M_Entity_Main.SubGroup_Code,'') AS SubGroup_Code " & _
                                 "FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                 "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                    ' The GROUP BY is carried inside WhereClause, which only forms valid SQL if
                    ' the lookup appends WhereClause after the query and before OrderBy. GROUP BY
                    ' collapses the repeated history rows to one row per entity.
                    .WhereClause = "WHERE Group_Code = '" & Replace(gCompanyCode, "'", "''") & "' " & _
                                    "GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                    .OrderBy = "ORDER BY M_Entity_Main.Description"
                End If
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
        End Try
    End Function 'gf_IntializeForm

    ''' <summary>
    ''' blnIsSave chooses which check runs: True checks save permission and False checks delete
    ''' permission, both for the current UserGroupId. The initial True is always overwritten unless
    ''' the check itself throws, in which case the error is reported and False is returned, so a
    ''' failure denies the action.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef sCode As String, ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(sCode, UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(sCode, UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as gf_ValidateUserSecurities, but for batch-process permission; any exception
    ''' yields False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities(ByRef sCode As String) As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm(sCode, UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces DSJournalEntry with a new dataset holding one empty JournalEntry table, discarding
    ''' any earlier rows. The column names must match the names GenerateReport writes to. Debit and
    ''' Credit are Decimal; JournalDate is stored as preformatted text, not as a date.
    ''' </summary>
    Public Sub Datatable()
        DSJournalEntry = New DataSet("JournalEntry")
        dtJournalEntry = DSJournalEntry.Tables.Add("JournalEntry")
        With dtJournalEntry
            .Columns.Add("COA_Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Entity", GetType(String))
            .Columns.Add("JournalNo", GetType(String))
            .Columns.Add("JournalDate", GetType(String))
            .Columns.Add("AgrEntity", GetType(String))
            .Columns.Add("AgrGroup", GetType(String))
            .Columns.Add("Remarks", GetType(String))
            .Columns.Add("AggregateCode", GetType(String))
            .Columns.Add("Level4", GetType(String))
            .Columns.Add("Debit", GetType(Decimal))
            .Columns.Add("Credit", GetType(Decimal))
            .Columns.Add("BusinessSegment", GetType(String))
            .Columns.Add("CustomerLocation", GetType(String))
            .Columns.Add("CustomerAssets", GetType(String))
        End With
    End Sub

    ''' <summary>
    ''' Copies the grid into dtJournalEntry, one report row per qualifying grid line. The header
    ''' values (group, entity, journal number, date, aggregate, remarks) are repeated on every row,
    ''' and blank optional text is shown as "-".
    ''' </summary>
    Public Sub GenerateReport(ByRef dgDetails As DrateTix.FMerge_DataGridViewEntry, _
                              ByRef cboGroup As DrateTix.FMerge_LookUp, _
                              ByRef cboEntity As DrateTix.FMerge_LookUp, _
                              ByRef txtJournalNo As DrateTix.FMerge_TextBox, _
                              ByRef dtpDate As DateTimePicker, _
                              ByRef cboAggregateCode As DrateTix.FMerge_LookUp, _
                              ByRef chkIsGroup As CheckBox, _
                              ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                              ByRef txtAggregateCode2 As DrateTix.FMerge_TextBox)
        Dim iLoop As Integer
        Dim drRow As DataRow
        Try
            ' Clearing first keeps repeated calls from stacking duplicate rows. If Datatable has
            ' not run, dtJournalEntry is Nothing and the error goes to the handler.
            dtJournalEntry.Rows.Clear()
            With dgDetails
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        ' A row is exported only if its first cell has a non-empty Tag. The
                        ' displayed value is not checked, so a row with visible text but no Tag is
                        ' left out.
                        If clsExtended.IsDBStrNull(.Rows(iLoop).Cells(0).Tag) <> "" Then
                            drRow = dtJournalEntry.NewRow
                            drRow.Item("COA_Code") = .Rows(iLoop).Cells(0).Value
                            If cboGroup.Text.Trim <> "" Then
                                drRow.Item("Description") = cboGroup.Text
                            Else
                                drRow.Item("Description") = "-"
                            End If
                            If cboEntity.Text.Trim <> "" Then
                                drRow.Item("Entity") = cboEntity.Text
                            Else
                                drRow.Item("Entity") = "-"
                            End If
                            drRow.Item("JournalNo") = txtJournalNo.Text
                            ' Format uses the current culture for the month abbreviation, unlike
                            ' the invariant formatting used in the period queries.
                            drRow.Item("JournalDate") = Format(dtpDate.Value, "dd MMM yyyy")
                            ' The aggregate lookup text goes into exactly one of the two columns,
                            ' and the other gets "-". For example, with chkIsGroup checked and
                            ' text "X", AgrEntity is "-" and AgrGroup is "X".
                            If Not chkIsGroup.Checked Then
                                If cboAggregateCode.Text.Trim <> "" Then
                                    drRow.Item("AgrEntity") = cboAggregateCode.Text
                                Else
                                    drRow.Item("AgrEntity") = "-"
                                End If
                                drRow.Item("AgrGroup") = "-"
                            Else
                                drRow.Item("AgrEntity") = "-"
                                If cboAggregateCode.Text.Trim <> "" Then
                                    drRow.Item("AgrGroup") = cboAggregateCode.Text
                                Else
                                    drRow.Item("AgrGroup") = "-"
                                End If
                            End If
                            drRow.Item("Remarks") = txtRemarks.Text
                            drRow.Item("AggregateCode") = txtAggregateCode2.Text
                            ' The grid's column positions are fixed: cell 1 is Level4, cells 2 and
                            ' 3 are debit and credit, and cells 4 to 6 are segment, location and
                            ' assets. Reordering the grid columns changes what lands in the
                            ' report.
                            drRow.Item("Level4") = .Rows(iLoop).Cells(1).Value
                            drRow.Item("Debit") = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(2).Value)
                            drRow.Item("Credit") = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(3).Value)
                            If clsExtended.IsDBStrNull(.Rows(iLoop).Cells(4).Value) <> "" Then
                                drRow.Item("BusinessSegment") = .Rows(iLoop).Cells(4).Value
                            Else
                                drRow.Item("BusinessSegment") = "-"
                            End If
                            If clsExtended.IsDBStrNull(.Rows(iLoop).Cells(5).Value) <> "" Then
                                drRow.Item("CustomerLocation") = .Rows(iLoop).Cells(5).Value
                            Else
                                drRow.Item("CustomerLocation") = "-"
                            End If
                            If clsExtended.IsDBStrNull(.Rows(iLoop).Cells(6).Value) <> "" Then
                                drRow.Item("CustomerAssets") = .Rows(iLoop).Cells(6).Value
                            Else
                                drRow.Item("CustomerAssets") = "-"
                            End If
                            dtJournalEntry.Rows.Add(drRow)
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Journal Transaction Listing by passing DSJournalEntry, with fixed title,
    ''' dataset-name and report-file strings, to gf_ExecuteReport, and showing the returned form.
    ''' The ErrorProvider is only cleared.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, ByRef MdiMain As Form, ByRef Rpt_Container As MelbeTor.Rpt_Container)

        Dim sProcedure As String
        Dim sTitle As String
        Dim sReport As String

        Try

            ErrorProvider.Clear()

            sProcedure = ""
            sTitle = ""
            sProcedure = "DS_Temp_Rpt_QuanliyingSummary"
            sTitle = "Journal Transaction Listing"
            sReport = "Rpt_JournalTransactionListingReport.rdlc"

            ' After Datatable has run, the table always exists, so this passes even when
            ' GenerateReport added no rows, and an empty report can open. If DSJournalEntry is
            ' Nothing, the resulting exception goes to the handler.
            If DSJournalEntry.Tables.Count > 0 Then
                ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, DSJournalEntry, sTitle, sProcedure, sReport, gCompanyName))
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub 'gf_ProcessReport

    ''' <summary>
    ''' Returns True as soon as Trx_Journal_Extra holds any row for sFinCode. An empty result and a
    ''' failed query both give False, so callers cannot tell them apart.
    ''' </summary>
    Public Function gf_CheckExistingGotInterIntra(ByRef sFinCode As String) As Boolean
        Dim dsTemp As New DataSet
        Dim sSQL As String

        Try
            gf_CheckExistingGotInterIntra = False
            sSQL = "SELECT * FROM Trx_Journal_Extra WITH (NOLOCK) WHERE Fin_JournalCode = '" & Replace(sFinCode, "'", "''") & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_CheckExistingGotInterIntra = True
                            Exit Function
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_CheckExistingGotInterIntra = False
            Exit Function
        End Try
    End Function 'gf_CheckExistingGotInterIntra

End Class
