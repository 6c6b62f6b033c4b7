' Loads either a saved journal entry or a journal template into the controls of the segment
' journal-entry form. Each overload runs two queries on the code it is given. The first query
' joins the header with its detail lines, and only its first row is used; it fills the header
' controls: investing company, entity, aggregate, segment type, rate and remarks, plus the
' reversal and segment flags for templates. The second query reads every detail line again, with
' its chart, industry and country descriptions, and writes one grid row per line. The header pass
' must run first, because the IncludeSegment value it sets on chkIncludeSegment decides whether
' the grid pass fills segment columns 7 to 9.
Imports DrateTix
Imports globalModule
Imports FMergeControl
Imports FMergeSecurity
Imports Microsoft.Office.Interop
Imports System.ComponentModel
Imports DrateTix.FMerge_LookUp
Imports DrateTix.FMerge_TextBox
Imports MelbeTor
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Windows.Forms
Imports Microsoft.Reporting.WinForms


Partial Public Class clsJournalEntryAddSgmt
    Inherits clsJournalEntry

#Region "Retrieve"

    ''' <summary>
    ''' Reloads the journal whose Fin_JournalCode equals sFinCode. It returns False only through the
    ''' Catch block. A code that matches no rows leaves the header controls as they were, adds no
    ''' grid rows and still returns True.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord( _
        ByRef sFinCode As String, _
        ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
        ByRef cboEntity As FMerge_LookUp, _
        ByRef cboInvestingCo As FMerge_LookUp, _
        ByRef dtDate As DateTimePicker, _
        ByRef txtRemarks As FMerge_TextBox, _
        ByRef chkIncludeSegment As CheckBox, _
        ByRef txtJournalNo As FMerge_TextBox, _
        ByRef dgvSummary As FMerge_DataGridView_Ext, _
        ByRef cboPeriod As FMerge_LookUp, _
        ByRef txtAggregate As FMerge_TextBox, _
        ByRef cboAggregate As FMerge_LookUp, _
        ByRef chkIsGroup As CheckBox, _
        ByRef cboSegmentType As FMerge_LookUp, _
        ByRef cboLevelFour As FMerge_LookUp, _
        ByRef txtRate As FMerge_NumberBox) As Boolean

        Try
            Dim strSQLCode As String
            Dim dsImportFile As DataSet
            Dim dgvRow As DataGridViewRow

            ' Assigning to the function name sets the return value at the start, so every path
            ' that does not reach the Catch block returns True.
            gf_RetrieveRecord = True

            ' Each detail line produces one row, and the header columns repeat on every row.
            ' Reading Rows(0) therefore yields the header values together with the first line's
            ' account and segment codes. Replace doubles each apostrophe so that a code containing
            ' one still forms a valid quoted literal. Because both joins are inner joins, detail
            ' lines with no matching M_COA_LevelFour account produce no rows here.
            strSQLCode = "SELECT Trx_Journal_Main.*, " _
                        & "Trx_Journal_Details.Fin_COA_Code, Trx_Journal_Details.Debit, Trx_Journal_Details.Credit, " _
                        & "       Trx_Journal_Details.Forex_Rate, Trx_Journal_Details.Forex_Debit, Trx_Journal_Details.Forex_Credit, " _
                        & "       Trx_Journal_Details.Fin_IndustriesCode, M_COA_LevelFour.Description AS Chart, M_COA_LevelFour.COA_Code, " _
                        & "       Trx_Journal_Details.Fin_Customer_Location as Loc, Trx_Journal_Details.Fin_Customer_Assets as Asset " _
                        & "FROM Trx_Journal_Main WITH (NOLOCK) INNER JOIN Trx_Journal_Details WITH (NOLOCK) ON " _
                        & "     Trx_Journal_Main.Fin_JournalCode = Trx_Journal_Details.Fin_JournalCode " _
                        & "     INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON " _
                        & "     Trx_Journal_Details.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " _
                        & "WHERE Trx_Journal_Main.Fin_JournalCode = '" & Replace(sFinCode, "'", "''") & "'"

            dsImportFile = gf_ExecuteDataset(strSQLCode)

            With dsImportFile
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' This is set before the gf_IntializeForm and gf_SegmentOptionSec
                                ' calls, and the grid loop further down reads it to decide whether
                                ' to fill the segment cells.
                                chkIncludeSegment.Checked = CBool(.Item("IncludeSegment"))

                                ' This runs before any control receives a value from the row, so
                                ' whatever it does to these controls happens before they are
                                ' loaded.
                                gf_IntializeForm(dgvSummary, dgDetailEntry, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod, cboAggregate, cboSegmentType)

                                ' The investing company is selected before gf_FilterEntity
                                ' receives it along with cboEntity, and the entity is selected
                                ' only after that call. Moving the entity selection above the
                                ' filter call changes which of the two happens to cboEntity first.
                                cboInvestingCo.ReturnID(IsDBStrNull(.Item("SubGroupCode")), "FIn_Entity_Main_Code")
                                gf_FilterEntity(cboEntity, cboInvestingCo)

                                cboEntity.ReturnID(IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")
                                dtDate.Text = IsDBStrNull(.Item("JournalDate"))

                                txtJournalNo.Text = IsDBStrNull(.Item("JournalNo"))
                                txtRemarks.Text = IsDBStrNull(.Item("Remarks"))
                                txtRate.Text = CStr(IsDBNumberNull(.Item("Forex_Rate")))

                                ' A positive AggregateEntityCode means the aggregate is a single
                                ' entity, so chkIsGroup is cleared and that code is looked up. Any
                                ' other value, including 0, takes the group path with
                                ' AggregateGroupCode. For example, 12 unchecks the box and looks
                                ' up 12, while 0 checks it and looks up the group code.
                                If IsDBNumberNull(.Item("AggregateEntityCode")) > 0 Then
                                    chkIsGroup.Checked = False
                                    ' In this overload the ReturnID result is also written to
                                    ' cboAggregate.Text. The template overload only calls
                                    ' ReturnID.
                                    cboAggregate.Text = cboAggregate.ReturnID(IsDBStrNull(.Item("AggregateEntityCode")), "Fin_Entity_Main_Code")
                                Else
                                    chkIsGroup.Checked = True
                                    cboAggregate.Text = cboAggregate.ReturnID(IsDBStrNull(.Item("AggregateGroupCode")), "Fin_Entity_Main_Code")
                                End If
                                txtAggregate.Text = IsDBStrNull(.Item("AggregateCode"))

                                ' The segment type is taken from the first detail line alone.
                                ' Industry is tested first, then location, then asset, and the
                                ' first positive code wins. For example, industry 0 and Loc 5 give
                                ' "IsLocation". If all three are 0, cboSegmentType is not changed.
                                If IsDBNumberNull(.Item("Fin_IndustriesCode")) > 0 Then
                                    cboSegmentType.ReturnID("IsIndustries", "Code")
                                ElseIf IsDBNumberNull(.Item("Loc")) > 0 Then
                                    cboSegmentType.ReturnID("IsLocation", "Code")
                                ElseIf IsDBNumberNull(.Item("Asset")) > 0 Then
                                    cboSegmentType.ReturnID("IsAssets", "Code")
                                End If

                                ' This runs after chkIncludeSegment has been set from the row, so
                                ' it sees the stored IncludeSegment value.
                                gf_SegmentOptionSec(chkIncludeSegment, dgDetailEntry)

                                gf_IntializeForm(cboLevelFour, cboSegmentType)

                                ' Hides the two segment columns that do not match the type chosen
                                ' above, using the same priority. An industry journal keeps column
                                ' 7, a location journal keeps 8 and an asset journal keeps 9. When
                                ' no code is positive, column visibility stays as the earlier
                                ' calls left it.
                                If IsDBNumberNull(.Item("Fin_IndustriesCode")) > 0 Then
                                    dgDetailEntry.Columns(8).Visible = False
                                    dgDetailEntry.Columns(9).Visible = False
                                ElseIf IsDBNumberNull(.Item("Loc")) > 0 Then
                                    dgDetailEntry.Columns(7).Visible = False
                                    dgDetailEntry.Columns(9).Visible = False
                                ElseIf IsDBNumberNull(.Item("Asset")) > 0 Then
                                    dgDetailEntry.Columns(7).Visible = False
                                    dgDetailEntry.Columns(8).Visible = False
                                End If

                                ' CStr is applied without a null wrapper. The inner equality join
                                ' on Fin_COA_Code only returns rows where that column matched, so
                                ' it is not null here.
                                cboLevelFour.ReturnID(CStr(.Item("Fin_COA_Code")), "Fin_COA_Code")

                            End With
                        End If
                    End With
                End If
            End With

            ' Returns one row per detail line. The left outer joins keep lines that have no
            ' industry or country, with their descriptions returned as null. Location and asset
            ' both join M_Country, under the separate aliases LocCountry and AssetCountry. The
            ' inner join to M_COA_LevelFour still drops lines that have no chart account.
            strSQLCode = "SELECT Trx_Journal_Details.Fin_COA_Code, Trx_Journal_Details.Debit, Trx_Journal_Details.Credit, " _
                       & "       Trx_Journal_Details.Forex_Rate, Trx_Journal_Details.Forex_Debit, Trx_Journal_Details.Forex_Credit, " _
                       & "       Trx_Journal_Details.Fin_IndustriesCode, M_COA_LevelFour.Description AS Chart, M_COA_LevelFour.COA_Code, " _
                       & "       M_Industries.Description AS Ind, Trx_Journal_Details.Fin_Customer_Location as Loc, " _
                       & "       LocCountry.Description As DescLoc, Trx_Journal_Details.Fin_Customer_Assets as Asset, " _
                       & "       AssetCountry.Description As DescAsset " _
                       & "FROM Trx_Journal_Details WITH (NOLOCK) INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON " _
                       & "     Trx_Journal_Details.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " _
                       & "     LEFT OUTER JOIN M_Industries WITH (NOLOCK) ON " _
                       & "     Trx_Journal_Details.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode " _
                       & "     LEFT OUTER JOIN M_Country LocCountry WITH (NOLOCK) ON " _
                       & "     LocCountry.Fin_CountryCode = Trx_Journal_Details.Fin_Customer_Location " _
                       & "     LEFT OUTER JOIN M_Country AssetCountry WITH (NOLOCK) ON " _
                       & "     AssetCountry.Fin_CountryCode = Trx_Journal_Details.Fin_Customer_Assets " _
                       & "WHERE Fin_JournalCode = '" & Replace(sFinCode, "'", "''") & "'"

            dsImportFile = gf_ExecuteDataset(strSQLCode)
            With dsImportFile
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            ' A single call adds one grid row per data row. The loop then
                            ' addresses grid row i and data row i by the same index, starting at
                            ' 0.
                            dgDetailEntry.Rows.Add(.Rows.Count)

                            For i As Integer = 0 To .Rows.Count - 1
                                dgvRow = dgDetailEntry.Rows(i)
                                With .Rows(i)

                                    ' Cells 0 and 1 display the account code and its description,
                                    ' while both Tags carry the internal Fin_COA_Code key.
                                    dgvRow.Cells(0).Value = .Item("COA_Code")
                                    dgvRow.Cells(1).Value = .Item("Chart")

                                    dgvRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgvRow.Cells(1).Tag = .Item("Fin_COA_Code")
                                    ' Amounts keep their decimals, as saving reads them back from
                                    ' these cells. The rate in cell 4 is not formatted and keeps its
                                    ' full value.
                                    dgvRow.Cells(2).Value = FormatNumber(.Item("Debit"), True)
                                    dgvRow.Cells(3).Value = FormatNumber(.Item("Credit"), True)
                                    dgvRow.Cells(4).Value = IsDBNumberNull(.Item("Forex_Rate"))
                                    dgvRow.Cells(5).Value = FormatNumber(.Item("Forex_Debit"), True)
                                    dgvRow.Cells(6).Value = FormatNumber(.Item("Forex_Credit"), True)

                                    ' Segment cells are filled only for journals saved with
                                    ' IncludeSegment. Each cell's Value shows the description and
                                    ' its Tag keeps the code. All three pairs are written whatever
                                    ' segment type was chosen above.
                                    If chkIncludeSegment.Checked = True Then

                                        dgvRow.Cells(7).Value = IsDBStrNull(.Item("Ind"))
                                        dgvRow.Cells(7).Tag = IsDBStrNull(.Item("Fin_IndustriesCode"))
                                        dgvRow.Cells(8).Value = IsDBStrNull(.Item("DescLoc"))
                                        dgvRow.Cells(8).Tag = IsDBStrNull(.Item("Loc"))
                                        dgvRow.Cells(9).Value = IsDBStrNull(.Item("DescAsset"))
                                        dgvRow.Cells(9).Tag = IsDBStrNull(.Item("Asset"))

                                    End If

                                End With
                            Next

                            ' Clears the selection so no detail row appears selected once loading
                            ' finishes.
                            dgDetailEntry.ClearSelection()

                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            ' The exception goes to the shared error handler with its second argument True, and
            ' False is then returned to the caller.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Loads the template whose Fin_Journal_Template_Code equals sFinTemplateCode. Unlike the
    ''' journal overload, it does not call gf_IntializeForm, set a date or journal number, or hide
    ''' any grid columns. It does set the segment, reminder, auto-reversal and reclass checkboxes.
    ''' It returns False when the header query yields no table or no rows, and True after the grid
    ''' is filled.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord( _
        ByRef sFinTemplateCode As String, _
        ByRef chkIncludeSegment As CheckBox, _
        ByRef cboInvestingCo As FMerge_LookUp, _
        ByRef cboEntity As FMerge_LookUp, _
        ByRef txtAggregate As FMerge_TextBox, _
        ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
        ByRef cboAggregate As FMerge_LookUp, _
        ByRef chkIsGroup As CheckBox, _
        ByRef cboSegmentType As FMerge_LookUp, _
        ByRef cboLevelFour As FMerge_LookUp, _
        ByRef txtRate As FMerge_NumberBox, _
        ByRef txtRemark As FMerge_TextBox, _
        ByRef chkSegment As CheckBox, _
        ByRef chkReminder As CheckBox, _
        ByRef chkAutoReversal As CheckBox, _
        ByRef chkReclassType As CheckBox) As Boolean

        Dim dsTemplateFile As DataSet
        Dim strSQL As String
        ' These locals hold the template's bit flags between reading the row and setting the
        ' checkboxes.
        Dim bInterIntraSegment As Boolean
        Dim bAutoReversal1 As Boolean
        Dim bAutoReversal2 As Boolean
        Dim bReversalReminder As Boolean
        Dim dgvRow As DataGridViewRow

        Try

            ' The template main table is joined to its details only, so a template with no detail
            ' lines returns no rows and the method exits with False. Fin_COA_Code, the segment
            ' codes and Forex_Rate come from the first detail line.
            strSQL = "SELECT Trx_Journal_Template_Main.*, Fin_COA_Code, Fin_IndustriesCode, Fin_Customer_Location AS Loc, " _
                        & "       Fin_Customer_Assets AS Asset,Trx_Journal_Template_Details.Forex_Rate " _
                        & "FROM Trx_Journal_Template_Main WITH (NOLOCK) INNER JOIN Trx_Journal_Template_Details WITH (NOLOCK) ON " _
                        & "     Trx_Journal_Template_Main.Fin_Journal_Template_Code = Trx_Journal_Template_Details.Fin_Journal_Template_Code " _
                        & "WHERE Trx_Journal_Template_Main.Fin_Journal_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            dsTemplateFile = gf_ExecuteDataset(strSQL)

            With dsTemplateFile
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)

                                chkIncludeSegment.Checked = CBool(.Item("IncludeSegment"))

                                ' As in the journal overload, the investing company is selected
                                ' before gf_FilterEntity runs, and the entity is selected after
                                ' it.
                                cboInvestingCo.ReturnID(IsDBStrNull(.Item("SubGroupCode")), "FIn_Entity_Main_Code")

                                gf_FilterEntity(cboEntity, cboInvestingCo)

                                cboEntity.ReturnID(IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")

                                ' The same test as the journal overload: a positive
                                ' AggregateEntityCode clears chkIsGroup, and anything else checks
                                ' it and uses AggregateGroupCode.
                                If IsDBNumberNull(.Item("AggregateEntityCode")) > 0 Then
                                    chkIsGroup.Checked = False
                                    cboAggregate.ReturnID(IsDBStrNull(.Item("AggregateEntityCode")), "Fin_Entity_Main_Code")
                                Else
                                    chkIsGroup.Checked = True
                                    cboAggregate.ReturnID(IsDBStrNull(.Item("AggregateGroupCode")), "Fin_Entity_Main_Code")
                                End If

                                txtAggregate.Text = IsDBStrNull(.Item("AggregateCode"))

                                ' The segment type comes from the first detail line, with industry
                                ' taking priority over location and location over asset. This
                                ' overload hides no columns based on it.
                                If IsDBNumberNull(.Item("Fin_IndustriesCode")) > 0 Then
                                    cboSegmentType.ReturnID("IsIndustries", "Code")
                                ElseIf IsDBNumberNull(.Item("Loc")) > 0 Then
                                    cboSegmentType.ReturnID("IsLocation", "Code")
                                ElseIf IsDBNumberNull(.Item("Asset")) > 0 Then
                                    cboSegmentType.ReturnID("IsAssets", "Code")
                                End If

                                cboLevelFour.ReturnID(CStr(.Item("Fin_COA_Code")), "Fin_COA_Code")

                                txtRate.Text = CStr(IsDBNumberNull(.Item("Forex_Rate")))
                                txtRemark.Text = IsDBStrNull(.Item("Remarks"))

                                ' CBool is applied directly to each flag column, with no null
                                ' wrapper around it.
                                bInterIntraSegment = CBool(.Item("InterIntraSegment"))
                                bReversalReminder = CBool(.Item("ReversalReminder"))
                                bAutoReversal2 = CBool(.Item("AutoReversal2"))
                                bAutoReversal1 = CBool(.Item("AutoReversal1"))

                                If bInterIntraSegment = True Then
                                    chkSegment.Checked = True
                                Else
                                    chkSegment.Checked = False
                                End If

                                If bReversalReminder = True Then
                                    chkReminder.Checked = True
                                Else
                                    chkReminder.Checked = False
                                End If

                                ' Both boxes are cleared first so that a template with neither
                                ' flag set leaves both unchecked.
                                chkAutoReversal.Checked = False
                                chkReclassType.Checked = False

                                ' At most one of the two boxes ends up checked. AutoReversal1 is
                                ' tested last, so when both flags are True, chkAutoReversal ends
                                ' checked and chkReclassType ends unchecked. With only
                                ' AutoReversal2 True, chkReclassType is the box left checked.
                                If bAutoReversal2 = True Then
                                    chkReclassType.Checked = True
                                    chkAutoReversal.Checked = False
                                End If

                                If bAutoReversal1 = True Then
                                    chkAutoReversal.Checked = True
                                    chkReclassType.Checked = False
                                End If

                            End With
                        Else
                            ' The method returns here before the grid is touched, so the grid
                            ' keeps whatever rows it already had.
                            Return False
                        End If

                    End With
                Else
                    Return False
                End If
            End With

            ' One row per template detail line. The left joins keep lines that have no industry or
            ' country, while the inner join to M_COA_LevelFour drops lines that have no chart
            ' account.
            strSQL = "SELECT Trx_Journal_Template_Details.Fin_COA_Code, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, " _
                    & "       Trx_Journal_Template_Details.Fin_IndustriesCode, M_COA_LevelFour.Description AS Chart, COA_Code, " _
                    & "       M_Industries.Description AS Ind, Fin_Customer_Location AS Loc, LocCountry.Description AS DescLoc, " _
                    & "       Trx_Journal_Template_Details.Fin_Customer_Assets AS Asset, AssetCountry.Description AS DescAsset " _
                    & "FROM Trx_Journal_Template_Details WITH (NOLOCK) INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON " _
                    & "     Trx_Journal_Template_Details.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " _
                    & "     LEFT JOIN M_Industries WITH (NOLOCK) ON " _
                    & "     Trx_Journal_Template_Details.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode " _
                    & "     LEFT JOIN M_Country LocCountry WITH (NOLOCK) ON " _
                    & "     Trx_Journal_Template_Details.Fin_Customer_Location = LocCountry.Fin_CountryCode " _
                    & "     LEFT JOIN M_Country AssetCountry WITH (NOLOCK) ON " _
                    & "     Trx_Journal_Template_Details.Fin_Customer_Assets = AssetCountry.Fin_CountryCode " _
                    & "WHERE Fin_Journal_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            ' The first dataset is disposed before the variable is reused. The detail query runs
            ' through gf_NewExecuteDataset rather than the gf_ExecuteDataset used everywhere else
            ' in this class.
            dsTemplateFile.Dispose()
            dsTemplateFile = gf_NewExecuteDataset(strSQL)

            ' Clearing the grid first means the rows added next start at index 0, which is where
            ' the loop writes by index i.
            dgDetailEntry.Rows.Clear()

            With dsTemplateFile
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            dgDetailEntry.Rows.Add(.Rows.Count)

                            For i As Integer = 0 To .Rows.Count - 1
                                dgvRow = dgDetailEntry.Rows(i)
                                With .Rows(i)

                                    dgvRow.Cells(0).Value = .Item("COA_Code")
                                    dgvRow.Cells(1).Value = .Item("Chart")
                                    dgvRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgvRow.Cells(1).Tag = .Item("Fin_COA_Code")
                                    dgvRow.Cells(2).Value = FormatNumber(.Item("Debit"), True)
                                    dgvRow.Cells(3).Value = FormatNumber(.Item("Credit"), True)
                                    dgvRow.Cells(4).Value = IsDBNumberNull(.Item("Forex_Rate"))
                                    dgvRow.Cells(5).Value = FormatNumber(.Item("Forex_Debit"), True)
                                    dgvRow.Cells(6).Value = FormatNumber(.Item("Forex_Credit"), True)

                                    If chkIncludeSegment.Checked = True Then

                                        dgvRow.Cells(7).Value = IsDBStrNull(.Item("Ind"))
                                        dgvRow.Cells(7).Tag = IsDBStrNull(.Item("Fin_IndustriesCode"))
                                        dgvRow.Cells(8).Value = IsDBStrNull(.Item("DescLoc"))
                                        dgvRow.Cells(8).Tag = IsDBStrNull(.Item("Loc"))
                                        dgvRow.Cells(9).Value = IsDBStrNull(.Item("DescAsset"))
                                        dgvRow.Cells(9).Tag = IsDBStrNull(.Item("Asset"))

                                    End If

                                End With

                            Next

                            ' Clears the selection so no row appears selected after the template
                            ' loads.
                            dgDetailEntry.ClearSelection()

                        End If

                    End With
                End If
            End With

            ' Reached only after the header row was found, whether or not the detail query
            ' returned any lines.
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

#End Region

End Class
