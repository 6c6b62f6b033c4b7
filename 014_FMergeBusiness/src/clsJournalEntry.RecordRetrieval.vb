' Loads journal-entry data from the database into the WinForms controls of the entry screen: a
' journal template's header and detail lines, the end date of the current fiscal period, and
' default segment codes for the grid's industry (column 4), customer location (column 5) and
' customer assets (column 6) columns. Each method builds SQL text from its arguments and the
' globals gCompanyCode, gCurrentYear and gCurrentPeriod, runs it through the shared dataset
' helpers, and writes the first result row into controls passed ByRef. In those three columns a
' cell's Tag holds the internal code and its Value holds the description. The template loader
' writes that layout, and the default-filling methods rely on it. Several methods work on the row
' of dgDetailEntry.SelectedCells(0), so a cell must be selected before they are called.
Imports System.Windows.Forms
Imports DrateTix
Imports VB = Microsoft.VisualBasic

Partial Public Class clsJournalEntry
    Inherits clsData

#Region "Functions"
    ''' <summary>
    ''' Fills column 5 of the selected row with the description and code of the entity's default
    ''' customer location. It does this only when that cell has no code yet, so a location already
    ''' set on the row is never replaced.
    ''' </summary>
    Public Sub pf_RetrieveDefaultCustomerLocation(ByRef FinEntityCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry)

        Try

            Dim sSQL As String
            Dim ds As DataSet

            ' Single quotes in the entity code are doubled so the value stays inside the SQL
            ' string literal.
            sSQL = "SELECT CustomerLocation From M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code='" & Replace(FinEntityCode, "'", "''") & "' "
            ds = gf_ExecuteDataset(sSQL)
            ' With no matching entity there is no default to apply, and the grid is left as it
            ' was.
            If Not ds.Tables(0).Rows.Count > 0 Then
                Exit Sub
            End If

            With dgDetailEntry

                ' A CustomerLocation that IsDBNumberNull turns into 0, whether null or zero, means
                ' the entity has no default location, so nothing is looked up.
                If IsDBNumberNull(ds.Tables(0).Rows(0)("CustomerLocation")) <> 0 Then
                    ' The stored location value is used directly as a country code, to fetch the
                    ' country's code and description.
                    sSQL = "SELECT Fin_CountryCode, Description FROM  M_Country WITH (NOLOCK) WHERE Fin_CountryCode ='" & ds.Tables(0).Rows(0)("CustomerLocation") & "'"
                    Dim ds1 As DataSet = gf_ExecuteDataset(sSQL)

                    If ds1.Tables(0).Rows.Count > 0 Then
                        ' The row is the one holding the first selected cell. The cell is only
                        ' filled when its Tag reads as 0 through IsDBNumberNull, which keeps a
                        ' country the user already picked.
                        If IsDBNumberNull(.Item(5, .SelectedCells(0).RowIndex).Tag) = 0 Then
                            ' The Tag gets the country code and the Value gets its description,
                            ' the same pairing that gf_RetrieveRecord writes into column 5 when it
                            ' loads a template.
                            .Item(5, .SelectedCells(0).RowIndex).Tag = ds1.Tables(0).Rows(0)("Fin_CountryCode").ToString
                            .Item(5, .SelectedCells(0).RowIndex).Value = ds1.Tables(0).Rows(0)("Description").ToString
                        End If
                    End If
                End If

            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Works like pf_RetrieveDefaultCustomerLocation, but reads the entity's CustomerAssets value
    ''' and fills column 6 of the selected row. Again, only an empty cell is filled.
    ''' </summary>
    Public Sub pf_RetrieveDefaultCustomerAssets(ByRef FinEntityCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry)

        Try

            Dim sSQL As String
            Dim ds As DataSet

            sSQL = "SELECT CustomerAssets From M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code='" & Replace(FinEntityCode, "'", "''") & "' "
            ds = gf_ExecuteDataset(sSQL)
            If Not ds.Tables(0).Rows.Count > 0 Then
                Exit Sub
            End If

            With dgDetailEntry
                ' A null or zero CustomerAssets value means no default, so the country lookup is
                ' skipped.
                If IsDBNumberNull(ds.Tables(0).Rows(0)("CustomerAssets")) <> 0 Then
                    sSQL = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode='" & ds.Tables(0).Rows(0)("CustomerAssets") & "'"
                    Dim ds1 As DataSet = gf_ExecuteDataset(sSQL)

                    If ds1.Tables(0).Rows.Count > 0 Then
                        ' A code already in column 6 of the selected row is kept, so only an empty
                        ' cell is filled.
                        If IsDBNumberNull(.Item(6, .SelectedCells(0).RowIndex).Tag) = 0 Then
                            .Item(6, .SelectedCells(0).RowIndex).Tag = ds1.Tables(0).Rows(0)("Fin_CountryCode").ToString
                            .Item(6, .SelectedCells(0).RowIndex).Value = ds1.Tables(0).Rows(0)("Description").ToString
                        End If
                    End If
                End If


            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Loads a journal template. The header row sets the checkboxes and lookups, and the detail
    ''' rows replace the grid contents. It returns False, without touching the grid, when the
    ''' template header is not found. It returns True after loading, and False after the error
    ''' handler runs on any exception.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinTemplateCode As String, ByRef chkIncludeSegment As System.Windows.Forms.CheckBox, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef txtAggregate As FMerge_TextBox, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboAggregate As FMerge_LookUp, ByRef chkIsGroup As System.Windows.Forms.CheckBox, ByRef txtRemarks As FMerge_TextBox, ByRef chkSegment As System.Windows.Forms.CheckBox, ByRef chkReminder As System.Windows.Forms.CheckBox, ByRef chkAutoReversal As System.Windows.Forms.CheckBox, ByRef chkReclassType As System.Windows.Forms.CheckBox) As Boolean
        Try

            Dim sSQL As String
            sSQL = "SELECT * FROM Trx_Journal_Template_Main WITH (NOLOCK) WHERE Fin_Journal_Template_Code= '" & Replace(sFinTemplateCode, "'", "''") & "'"
            Dim ds As DataSet = gf_ExecuteDataset(sSQL)

            With ds

                ' A missing table or a missing header row returns False before the grid is
                ' cleared, so the grid keeps whatever it showed before.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then


                            Dim IsInter As Boolean
                            Dim IsReversal As Boolean
                            Dim AutoAuto As Boolean
                            Dim AutoReclass As Boolean



                            With .Rows(0)


                                ' IncludeSegment is applied first because the detail loop below
                                ' reads chkIncludeSegment.Checked to decide whether to fill
                                ' columns 4 to 6.
                                chkIncludeSegment.Checked = CType(.Item("IncludeSegment"), Boolean)
                                ' The investing company is set before gf_FilterEntity runs with
                                ' both lookups, and the entity is chosen only after that call.
                                ' Keep this order when changing the sequence.
                                cboInvestingCo.ReturnID(IsDBStrNull(.Item("SubGroupCode")), "FIn_Entity_Main_Code")

                                gf_FilterEntity(cboEntity, cboInvestingCo)
                                cboEntity.ReturnID(IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")

                                ' A positive AggregateEntityCode makes the aggregate an entity and
                                ' leaves chkIsGroup unchecked. Otherwise AggregateGroupCode is
                                ' used and chkIsGroup is checked. For example, 12 gives unchecked
                                ' with lookup 12, while null or 0 gives checked with the group
                                ' code.
                                If IsDBNumberNull(.Item("AggregateEntityCode")) > 0 Then
                                    chkIsGroup.Checked = False
                                    cboAggregate.ReturnID(IsDBStrNull(.Item("AggregateEntityCode")), "Fin_Entity_Main_Code")
                                Else
                                    chkIsGroup.Checked = True
                                    cboAggregate.ReturnID(IsDBStrNull(.Item("AggregateGroupCode")), "Fin_Entity_Main_Code")
                                End If

                                txtAggregate.Text = IsDBStrNull(.Item("AggregateCode"))
                                txtRemarks.Text = IsDBStrNull(.Item("Remarks"))
                                ' These CType conversions need the flag columns to be non-null. A
                                ' null value raises an exception, which ends in the error handler
                                ' and a False result.
                                IsInter = CType(.Item("InterIntraSegment"), Boolean)
                                IsReversal = CType(.Item("ReversalReminder"), Boolean)
                                AutoAuto = CType(.Item("AutoReversal2"), Boolean)
                                AutoReclass = CType(.Item("AutoReversal1"), Boolean)


                                If IsInter = True Then chkSegment.Checked = True Else chkSegment.Checked = False
                                If IsReversal = True Then chkReminder.Checked = True Else chkReminder.Checked = False

                                ' Both reversal boxes are cleared first, and then at most one is
                                ' checked. AutoReversal2 checks chkReclassType and AutoReversal1
                                ' checks chkAutoReversal. When both flags are true, the
                                ' AutoReversal1 branch runs last, so only chkAutoReversal ends up
                                ' checked.
                                chkAutoReversal.Checked = False
                                chkReclassType.Checked = False

                                If AutoAuto = True Then
                                    chkReclassType.Checked = True
                                    chkAutoReversal.Checked = False
                                End If

                                If AutoReclass = True Then
                                    chkAutoReversal.Checked = True
                                    chkReclassType.Checked = False
                                End If
                            End With

                        Else
                            gf_RetrieveRecord = False
                            Exit Function
                        End If
                    End With
                Else
                    gf_RetrieveRecord = False
                    Exit Function
                End If
            End With

            ' The INNER JOIN to M_COA_LevelFour drops any detail line whose account has no match
            ' there. The LEFT JOINs keep lines that have no industry or country, which then give
            ' null descriptions.
            sSQL = "SELECT Trx_Journal_Template_Details.Fin_COA_Code, " & _
                   "Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, " & _
                   "Trx_Journal_Template_Details.Fin_IndustriesCode, " & _
                   "M_COA_LevelFour.Description AS Chart, M_COA_LevelFour.COA_Code, " & _
                   "M_Industries.Description AS Ind, " & _
                   "Trx_Journal_Template_Details.Fin_Customer_Location AS Loc, LocCountry.Description AS DescLoc, " & _
                   "Trx_Journal_Template_Details.Fin_Customer_Assets AS Asset, AssetCountry.Description AS DescAsset " & _
                   "FROM Trx_Journal_Template_Details WITH (NOLOCK) " & _
                   "INNER JOIN M_COA_LevelFour WITH (NOLOCK) " & _
                   "ON Trx_Journal_Template_Details.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                   "LEFT JOIN M_Industries WITH (NOLOCK) " & _
                   "ON Trx_Journal_Template_Details.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode " & _
                   "LEFT JOIN M_Country LocCountry WITH (NOLOCK) " & _
                   "ON Trx_Journal_Template_Details.Fin_Customer_Location = LocCountry.Fin_CountryCode " & _
                   "LEFT JOIN M_Country AssetCountry WITH (NOLOCK) " & _
                   "ON Trx_Journal_Template_Details.Fin_Customer_Assets = AssetCountry.Fin_CountryCode " & _
                   "WHERE Fin_Journal_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"
            ' The header dataset is disposed before the variable is reused. The detail query runs
            ' through gf_NewExecuteDataset instead of gf_ExecuteDataset.
            ds.Dispose()
            ds = gf_NewExecuteDataset(sSQL)

            ' The grid is cleared even when the template has no detail lines, so such a template
            ' leaves the grid empty.
            dgDetailEntry.Rows.Clear()

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' All rows are added in one call and then filled by index. This
                            ' matches up only because the grid was cleared just before. For
                            ' example, 3 detail lines add rows 0 to 2 and fill them in order.
                            dgDetailEntry.Rows.Add(.Rows.Count)
                            Dim row As DataGridViewRow
                            For intCount As Integer = 0 To .Rows.Count - 1
                                row = dgDetailEntry.Rows(intCount)
                                With .Rows(intCount)
                                    ' Column 0 shows the account code and column 1 the chart
                                    ' description. Both carry the internal Fin_COA_Code in their
                                    ' Tag, which gf_GetUnClassifiedUnallocatedSegment later reads
                                    ' from the selected cell.
                                    row.Cells(0).Value = .Item("COA_Code")
                                    row.Cells(1).Value = .Item("Chart")
                                    row.Cells(0).Tag = .Item("Fin_COA_Code")
                                    row.Cells(1).Tag = .Item("Fin_COA_Code")
                                    ' Debit and credit are stored as formatted text rather than
                                    ' numbers, so any code that reads them back has to parse the
                                    ' string.
                                    row.Cells(2).Value = FormatNumber(.Item("Debit"), True)
                                    row.Cells(3).Value = FormatNumber(.Item("Credit"), True)
                                    ' Without IncludeSegment the industry, location and assets
                                    ' cells stay blank, even when the template line has codes for
                                    ' them.
                                    If chkIncludeSegment.Checked Then
                                        row.Cells(4).Value = IsDBStrNull(.Item("Ind"))
                                        row.Cells(4).Tag = IsDBStrNull(.Item("Fin_IndustriesCode"))
                                        row.Cells(5).Value = IsDBStrNull(.Item("DescLoc"))
                                        row.Cells(5).Tag = IsDBStrNull(.Item("Loc"))
                                        row.Cells(6).Value = IsDBStrNull(.Item("DescAsset"))
                                        row.Cells(6).Tag = IsDBStrNull(.Item("Asset"))
                                    End If
                                End With
                            Next
                            ' After loading, no cell is selected. The default-filling methods in
                            ' this class index SelectedCells(0), so they only apply once the user
                            ' selects a cell.
                            dgDetailEntry.ClearSelection()
                        End If
                    End With
                End If
            End With

            gf_RetrieveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Sets the date picker to the end date of the current fiscal period, and falls back to today.
    ''' The result is set to True at the start and becomes False only when an exception occurs.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dtDate As DateTimePicker) As Boolean
        Try

            gf_RetrieveRecord = True
            Dim sSQL As String

            ' M_Period is joined to M_Year so that the period can be matched on both fiscal year
            ' and fiscal period from the session globals.
            sSQL = "SELECT M_Period.EndDate FROM M_Period WITH (NOLOCK) INNER JOIN M_Year WITH (NOLOCK) ON " & _
                    "M_Period.Fin_Year_Code = M_Year.Fin_Year_Code WHERE M_Period.GroupCode = " & gCompanyCode & _
                    " AND FiscalYear = '" & gCurrentYear & "' AND FiscalPeriod = '" & gCurrentPeriod & "'"

            Dim ds As DataSet = gf_ExecuteDataset(sSQL)

            With ds

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If more than one period row matches, only the first row's EndDate is
                            ' used.
                            dtDate.Value = CType(.Rows(0)("EndDate"), Date)
                        Else
                            ' When no period matches, today's date is shown instead, so the picker
                            ' always gets a value.
                            dtDate.Value = Today.Date
                        End If
                    End With
                Else
                    dtDate.Value = Today.Date
                End If
            End With
        Catch ex As Exception
            ' On an exception the picker still gets today's date, and the False result tells the
            ' caller that the period lookup failed.
            dtDate.Value = Today.Date
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' For the selected row's account, read from the first selected cell's Tag, this fills column
    ''' intType (4 industry, 5 location, 6 assets) with a group default. The unclassified default
    ''' applies when the account type's segmentation flag for that column is FALSE. Otherwise the
    ''' unallocated default applies when the flag is TRUE and the account type is in a fixed list.
    ''' When neither check matches, the grid is left unchanged.
    ''' </summary>
    Public Sub gf_GetUnClassifiedUnallocatedSegment(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef intType As Integer)
        Try

            Dim ds As DataSet
            Dim sSQL As String = ""

            ' The inner join means only accounts whose account type has a M_Segmentation row can
            ' match either check.
            sSQL = "SELECT M_COA_LevelFour.* " & _
                   "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                   "INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                   "M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                   "WHERE M_COA_LevelFour.GroupCode = " & gCompanyCode & " AND " & _
                   "Fin_COA_Code = '" & dgDetailEntry.SelectedCells(0).Tag & "' AND " & _
                   "M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND "

            ' Only intType 4, 5 or 6 appends a segmentation condition: BusinessSegment,
            ' CustomerLocation or CustomerAssets respectively.
            Select Case intType
                Case 4 To 6
                    Select Case intType
                        Case 4 : sSQL = sSQL & "M_Segmentation.BusinessSegment = 'FALSE'"
                        Case 5 : sSQL = sSQL & "M_Segmentation.CustomerLocation = 'FALSE'"
                        Case 6 : sSQL = sSQL & "M_Segmentation.CustomerAssets = 'FALSE'"
                    End Select
            End Select

            ' If the account matches, sSQL is replaced with the group's unclassified lookup. If it
            ' does not match, sSQL keeps the account query.
            ds = gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Select Case intType
                                Case 4
                                    sSQL = "SELECT Fin_IndustriesCode, Description " & _
                                           "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                           "INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                                           "M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode " & _
                                           "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                                Case 5, 6
                                    sSQL = "SELECT Fin_CountryCode, Description " & _
                                           "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                           "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                           "M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode " & _
                                           "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                            End Select
                        End If
                    End With
                End If
            End With

            ds.Dispose()
            ' When the account did not match, this re-runs the same account query. It again
            ' returns no rows, so control falls through to the unallocated check below. The same
            ' fall-through happens when the group has no unclassified code configured.
            ds = gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                Select Case intType
                                    Case 4
                                        dgDetailEntry(4, dgDetailEntry.SelectedCells(0).RowIndex).Tag = .Item("Fin_IndustriesCode")
                                        dgDetailEntry(4, dgDetailEntry.SelectedCells(0).RowIndex).Value = .Item("Description")
                                    Case 5, 6
                                        dgDetailEntry(intType, dgDetailEntry.SelectedCells(0).RowIndex).Tag = .Item("Fin_CountryCode")
                                        dgDetailEntry(intType, dgDetailEntry.SelectedCells(0).RowIndex).Value = .Item("Description")
                                End Select
                            End With
                            ' Once an unclassified default has been written, the method ends so
                            ' the unallocated check cannot overwrite it.
                            Exit Sub
                        End If
                    End With
                End If
            End With

            ' The second check adds M_AccountType and only accepts account types whose
            ' AccountTypeCode is in the listed set, with the column's segmentation flag TRUE.
            sSQL = "SELECT M_COA_LevelFour.* " & _
                "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                "INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                "     M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                "     INNER JOIN M_AccountType WITH (NOLOCK) ON " & _
                "     M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode " & _
                "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND " & _
                "      Fin_COA_Code = '" & dgDetailEntry.SelectedCells(0).Tag & "' AND " & _
                "      M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND " & _
                "      AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "

            Select Case intType
                Case 4 To 6
                    Select Case intType
                        Case 4 : sSQL = sSQL & "M_Segmentation.BusinessSegment = 'TRUE'"
                        Case 5 : sSQL = sSQL & "M_Segmentation.CustomerLocation = 'TRUE'"
                        Case 6 : sSQL = sSQL & "M_Segmentation.CustomerAssets = 'TRUE'"
                    End Select
            End Select

            ds.Dispose()
            ds = gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Select Case intType
                                Case 4
                                    sSQL = "SELECT Fin_IndustriesCode, Description " & _
                                           "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                           "INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                                           "M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode " & _
                                           "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                                ' Case 5 To 6 covers the same two values as Case 5, 6 above, so
                                ' location and assets share the country lookup.
                                Case 5 To 6
                                    sSQL = "SELECT Fin_CountryCode, Description " & _
                                           "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                           "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                           "M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode " & _
                                           "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                            End Select
                        End If
                    End With
                End If
            End With

            ' If the account failed this check too, sSQL still holds the account query. Running it
            ' again returns no rows, and nothing is written to the grid.
            ds.Dispose()
            ds = gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                Select Case intType
                                    Case 4
                                        dgDetailEntry(4, dgDetailEntry.SelectedCells(0).RowIndex).Tag = .Item("Fin_IndustriesCode")
                                        dgDetailEntry(4, dgDetailEntry.SelectedCells(0).RowIndex).Value = .Item("Description")
                                    Case 5, 6
                                        dgDetailEntry(intType, dgDetailEntry.SelectedCells(0).RowIndex).Tag = .Item("Fin_CountryCode")
                                        dgDetailEntry(intType, dgDetailEntry.SelectedCells(0).RowIndex).Value = .Item("Description")
                                End Select
                            End With
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returns the group's unclassified or unallocated default code for column intColumns, and
    ''' marks with an error each grid row whose stored code in ArrayCOACOde equals it. Column
    ''' intColumns - 2 of the array holds the row's code, and column intColumns + 1 holds a "1" once
    ''' the row is flagged. For example, intColumns 5 compares array column 3 and flags column 6.
    ''' </summary>
    Public Function gf_AdvanceRetrieveRecord(ByRef intColumns As Integer, ByRef blnUnclassified As Boolean, ByRef ArrayCOACOde(,) As String, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef intCheck As Integer) As Integer
        Try

            Dim sSQL As String = ""
            Dim strCheck As String

            ' strCheck picks the resource key for the error message, which depends on whether
            ' unclassified or unallocated codes are being checked.
            If blnUnclassified = True Then
                Select Case intColumns
                    Case 4 To 6
                        Select Case intColumns
                            Case 4
                                sSQL = "SELECT Fin_IndustriesCode FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                                       "M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                            Case 5 To 6
                                sSQL = "SELECT Fin_CountryCode FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                        "M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                        End Select
                End Select
                strCheck = "InvalidUnclassified"
            Else
                Select Case intColumns
                    Case 4 To 6
                        Select Case intColumns
                            Case 4
                                sSQL = "SELECT Fin_IndustriesCode FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                                       "M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                            Case 5 To 6
                                sSQL = "SELECT Fin_CountryCode FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                        "M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                        End Select

                End Select
                strCheck = "InvalidUnallocated"
            End If

            Dim ds As DataSet = gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The first column of the first row is converted to Integer. When no
                            ' default is configured, the result is 0.
                            gf_AdvanceRetrieveRecord = CInt(.Rows(0).Item(0))
                        Else
                            gf_AdvanceRetrieveRecord = 0
                        End If
                    End With
                Else
                    gf_AdvanceRetrieveRecord = 0
                End If
            End With

            ' The loop stops at Rows.Count - 2, so the grid's last row is never checked. The array
            ' needs at least that many rows; for example, a grid of 4 rows checks indexes 0 to 2.
            For intLoop As Integer = 0 To dgvDetails.Rows.Count - 2
                ' Rows already flagged by an earlier check are skipped. This keeps their first
                ' error text and stops intCheck from counting the same row twice.
                If ArrayCOACOde(intLoop, intColumns + 1) <> "1" Then
                    If ArrayCOACOde(intLoop, intColumns - 2) = Convert.ToString(gf_AdvanceRetrieveRecord) Then
                        dgvDetails.Rows(intLoop).Cells(intColumns).ErrorText = clsError.resourcesError.GetString(strCheck)
                        ' intCheck is ByRef, so the caller builds up a total of flagged rows
                        ' across several calls, one per column and kind.
                        intCheck += 1
                        ArrayCOACOde(intLoop, intColumns + 1) = "1"
                    End If
                End If
            Next


        Catch ex As Exception
            ' On an exception the result is 0. Rows flagged before the failure keep their error
            ' text and their "1" marker.
            gclsError.gf_ErrorHandler(ex, True)
            gf_AdvanceRetrieveRecord = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the group's unclassified (blnUnclassified True) or unallocated default code for a
    ''' segment column of the journal grid: 4 gives the industry, 5 and 6 the country. Returns 0
    ''' when none is configured or an error occurs.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef intColumns As Integer, ByRef blnUnclassified As Boolean) As Integer
        Try
            ' sKind is spliced into the column name. For example, blnUnclassified True with
            ' intColumns 5 joins on UnclassifiedCountry, while False with 4 joins on
            ' UnallocatedIndustry.
            Dim sKind As String = IIf(blnUnclassified, "Unclassified", "Unallocated")
            Dim sSQL As String
            ' Any value other than 4 takes the country query, including values outside 5 and 6.
            If intColumns = 4 Then
                sSQL = "SELECT Fin_IndustriesCode FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                       "M_GroupProfile_Extra." & sKind & "Industry = M_Industries.Fin_IndustriesCode WHERE M_GroupProfile_Extra.GroupCode = @GroupCode"
            Else
                sSQL = "SELECT Fin_CountryCode FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                       "M_GroupProfile_Extra." & sKind & "Country = M_Country.Fin_CountryCode WHERE M_GroupProfile_Extra.GroupCode = @GroupCode"
            End If
            ' The group code is passed as the @GroupCode parameter, with the statement run as
            ' CommandType.Text.
            Dim ds As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, New SqlClient.SqlParameter("@GroupCode", gCompanyCode))
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then Return CInt(ds.Tables(0).Rows(0).Item(0))
        Catch ex As Exception
        End Try
        ' This line is reached when no table or row comes back, and also after any exception, so
        ' the caller gets 0 in both cases.
        Return 0
    End Function
#End Region

End Class
