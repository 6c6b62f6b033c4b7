' Backs a data-entry form for additional segment information: one header record (investing company
' or entity, detail period, header description, remarks, include-segment flag) with detail rows
' that carry an item code, a TB amount, an exchange rate, the converted amount and, optionally,
' business segment, customer location and customer asset codes. The form calls gf_IntializeForm to
' build the grid and lookups, gf_RetrieveRecord to load a saved record, the column and cell
' helpers while the user edits, gf_Validate before saving, and gf_SaveRecord or gf_DeleteRecord to
' write through stored procedures inside one transaction. Lookup cells keep the shown text in
' Value and the database code in Tag, and every method addresses detail columns by fixed index: 0
' item code, 1 description, 2 TB amount, 3 rate, 4 amount, 5 to 7 segment codes. The segment rules
' rest on the company's unclassified and unallocated codes held in M_GroupProfile_Extra.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix


''' <summary>
''' Business layer behind one form: most methods receive the form's controls by reference and read
''' or fill them directly, while data access goes through gf_ExecuteDataset and the shared
''' clsConnection transaction helpers. Company, year, period and login come from globals such as
''' gCompanyCode, gCurrentYear, gCurrentPeriod and gLoginId.
''' </summary>
Public Class clsTrxAdditionalSegmentation
    Inherits clsData


    Private pclsJournalEntry As New clsJournalEntry
    ''' <summary>
    ''' Copied from the global gTransactionYearType each time the form is initialised; the same
    ''' value is then shown in the detail-period label.
    ''' </summary>
    Public pgTransactionYearType As String


#Region "Fucntion Overloading"

    ''' <summary>
    ''' The parameterless members are the clsData contract; the form's work goes through the
    ''' overloads further down, which take the record code and the controls they act on.
    ''' </summary>
    Public Overloads Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overloads Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing

    End Function

    Public Overloads Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_Validate() As Boolean

    End Function

#End Region

    ''' <summary>
    ''' Rebuilds the detail grid's columns, loads the summary grid with the company's saved headers
    ''' for the current fiscal year and sets the query of every lookup, so it has to run before any
    ''' lookup or grid helper is used. gf_RetrieveRecord calls it again after setting the
    ''' include-segment box, because the number of detail columns built here depends on that box.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
                                     ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, _
                                     ByRef chkIncludeSegment As CheckBox, ByRef cboDetailPeriod As FMerge_LookUp, _
                                     ByRef cboHeader As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef lblDetailPeriod As Label) As Boolean
        Dim sSQL As String
        Dim dsDetails As DataSet
        Dim dtDetail As DataTable

        Try
            ' Taken before the grid is built; it ends up in lblDetailPeriod at the end of this
            ' method.
            pgTransactionYearType = gTransactionYearType

            With dgDetailEntry
                ' Rows and columns are both cleared, so calling this again discards every detail
                ' row the user had entered and rebuilds the layout from nothing.
                .Rows.Clear()
                .Columns.Clear()

                ' Columns 0 and 1 are both lookups over the same transaction-description key, held
                ' in the column Tag; gf_DatagridLookupColumn hands that Tag to AddLookupData, and
                ' a pick in either column fills the other through gf_GetChartOfAccDesc.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(0).HeaderText = "Item Code"
                .Columns.Item(0).Tag = "Fin_SegmentInfoTranDescCode" 'COnditional Key
                ' Widths are the header length times a per-column factor: "Item Code" has 9
                ' characters, so 9 × 10 = 90 pixels, and "Description" gets 11 × 55 = 605.
                .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText) * 10

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(1).HeaderText = "Description"
                .Columns.Item(1).Tag = "Fin_SegmentInfoTranDescCode" 'COnditional Key
                .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 55

                ' Column 2 holds the signed TB amount; pf_SaveDetail stores a negative value as a
                ' credit and a zero or positive one as a debit.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(2).HeaderText = "TB Amount"
                .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 20

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(3).HeaderText = "Exchange Rate"
                .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 10

                ' Read-only because gf_CalculateDataGrid fills it with TB amount × exchange rate;
                ' it feeds the debit and credit totals and is split into forex debit and credit
                ' when saving. Its width is 6 × 23 = 138.
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(4).HeaderText = "Amount"
                .Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 23
                .Columns.Item(4).ReadOnly = True


                ' The segment columns exist only while the box is checked; gf_Validate detects
                ' them through Cells.Count > 7 and pf_SaveDetail reads them only when the box is
                ' checked, so they must stay at indices 5, 6 and 7. Business segment uses the
                ' industries key, location and assets both use the country key.
                If chkIncludeSegment.Checked Then
                    .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(5).HeaderText = "Business Segment"
                    .Columns.Item(5).Tag = "Fin_IndustriesCode" 'COnditional Key
                    .Columns.Item(5).Width = Len(.Columns.Item(5).HeaderText) * 10

                    .Columns.Insert(6, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(6).HeaderText = "Customer Location"
                    .Columns.Item(6).Tag = "Fin_CountryCode" 'COnditional Key
                    .Columns.Item(6).Width = Len(.Columns.Item(6).HeaderText) * 7

                    .Columns.Insert(7, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(7).HeaderText = "Customer Assets"
                    .Columns.Item(7).Tag = "Fin_CountryCode" 'COnditional Key
                    .Columns.Item(7).Width = Len(.Columns.Item(7).HeaderText) * 7

                End If

            End With
            ' Lists the company's saved headers whose period lies in the current fiscal year: each
            ' EndDate subquery re-reads the record's own period end and requires it to fall inside
            ' both the M_Year range and the joined M_Period range. Missing group or entity names
            ' show as "-" through ISNULL, and the right outer join keeps headers that have no
            ' M_Entity_Main row.
            sSQL = "SELECT Fin_SegmentInfoMainCode, SubGroupCode, Trx_SegmentInfo_Main.EntityCode, " & _
                   "       ISNULL(M_Entity_Details.Description, '-') AS Description, " & _
                   "       ISNULL(M_Entity_Main.Description, '-') AS Entity, Remark, FiscalPeriod " & _
                   "FROM M_Entity_Main WITH (NOLOCK) RIGHT OUTER JOIN Trx_SegmentInfo_Main WITH (NOLOCK) " & _
                   "     LEFT OUTER JOIN M_Period INNER JOIN M_Year WITH (NOLOCK) ON " & _
                   "     M_Period.Fin_Year_Code = M_Year.Fin_Year_Code ON " & _
                   "     Trx_SegmentInfo_Main.Fin_Period_Code = M_Period.Fin_Period_Code AND " & _
                   "     Trx_SegmentInfo_Main.GroupCode = Trx_SegmentInfo_Main.GroupCode " & _
                   "     LEFT OUTER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                   "     Trx_SegmentInfo_Main.SubGroupCode = M_Entity_Details.Fin_Entity_Main_Code ON " & _
                   "     M_Entity_Main.Fin_Entity_Main_Code = Trx_SegmentInfo_Main.EntityCode WHERE Trx_SegmentInfo_Main.GroupCode='" & gCompanyCode & "' AND " & _
                   "      (M_Year.StartDate <= (SELECT EndDate FROM M_Period WITH (NOLOCK) " & _
                   "                            WHERE Fin_Period_Code = Trx_SegmentInfo_Main.Fin_Period_Code)) AND " & _
                   "      (M_Year.EndDate >= (SELECT EndDate FROM M_Period WITH (NOLOCK) " & _
                   "                          WHERE Fin_Period_Code = Trx_SegmentInfo_Main.Fin_Period_Code)) AND  " & _
                   "      M_Year.FiscalYear = '" & gCurrentYear & "' AND  " & _
                   "      (M_Period.EndDate >= (SELECT EndDate FROM M_Period WITH (NOLOCK) " & _
                   "                             WHERE Fin_Period_Code = Trx_SegmentInfo_Main.Fin_Period_Code)) AND  " & _
                   "      (M_Period.StartDate <= (SELECT EndDate FROM M_Period WITH (NOLOCK) " & _
                   "                               WHERE Fin_Period_Code = Trx_SegmentInfo_Main.Fin_Period_Code)) "
            dsDetails = gf_ExecuteDataset(sSQL)

            With dgvSummary.dgvData
                ' The summary grid binds straight to the query's first table; the key columns are
                ' hidden but stay in the bound data, so the selected summary row still carries the
                ' record code, group and entity codes.
                .DataSource = dsDetails.Tables(0)
                .Refresh()
                .Columns("Fin_SegmentInfoMainCode").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("EntityCode").Visible = False

                .Columns("Description").HeaderText = "Group"
                ' Same header-length sizing as the detail grid: "Group" is 5 characters, so 5 × 9
                ' = 45 pixels.
                .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 9

                .Columns("Entity").HeaderText = "Entity"
                .Columns("Entity").Width = Len(.Columns("Entity").HeaderText) * 10
                .Columns("Remark").Width = Len(.Columns("Remark").HeaderText) * 15

                .Columns("FiscalPeriod").HeaderText = "Period"
                .Columns("FiscalPeriod").Width = Len(.Columns("FiscalPeriod").HeaderText) * 8

            End With

            ' Ticking chkFilterBy and filtering the table's DefaultView shows only the current
            ' period's headers at start; because a DataGridView bound to a DataTable displays its
            ' DefaultView, the filter is still in force after the grid is re-bound to the same
            ' table.
            dgvSummary.chkFilterBy.Checked = True
            dtDetail = dgvSummary.dgvData.DataSource
            dtDetail.DefaultView.RowFilter = "FiscalPeriod = " & gCurrentPeriod & ""
            dgvSummary.dgvData.DataSource = dtDetail
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' The entity lookup groups by code, description and sub-group so an entity with
                ' several history rows appears once; gf_FilterEntity later writes this same WHERE
                ' clause back.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, " & _
                             "IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
                             "FROM Trx_Entity_History WITH (NOLOCK) Inner Join M_Entity_Main WITH (NOLOCK) ON Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            With cboInvestingCo
                .ConnectionString = clsConnection.strConnection
                ' Only entities flagged IsGroup are offered as investing companies; the shown text
                ' is the M_Entity_Details description, and the code is the Fin_Entity_Main_Code
                ' both tables share through the join.
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description " & _
                             "From M_Entity_Main WITH (NOLOCK)  INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "

                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' AND IsGroup='True' "

                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            With cboPeriod
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period WITH (NOLOCK) " & _
                             "INNER JOIN M_Year WITH (NOLOCK) ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code "

                ' Periods are limited to the company on both the period and the year table and to
                ' the current fiscal year; the lookup then opens on gCurrentPeriod, the same
                ' period the summary filter uses.
                .WhereClause = "WHERE M_Period.GroupCode='" & gCompanyCode & "' AND M_Year.GroupCode='" & gCompanyCode & "' AND M_Year.FiscalYear='" & gCurrentYear & "'"
                .ReturnValue = "FiscalPeriod"
            End With
            cboPeriod.Text = gCurrentPeriod

            ' The detail period lookup, whose value is the one saved with the record and
            ' lock-checked, is configured by gf_retrieveLookUpPeriod rather than inline like the
            ' other lookups.
            gf_retrieveLookUpPeriod(cboDetailPeriod, "")
            lblDetailPeriod.Text = pgTransactionYearType

            With cboHeader
                .ConnectionString = clsConnection.strConnection
                ' Header descriptions scope the item codes: gf_DatagridLookupColumn filters
                ' columns 0 and 1 by the header chosen here, so a header has to be picked before
                ' items are looked up.
                .SetQuerry = "SELECT Fin_SegmentInfoHeaderCode, HeaderCode, Description " & _
                             "FROM M_SegmentInfo_Header WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "'"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            ' Any failure is reported through gf_ErrorHandler and the remaining set-up steps are
            ' skipped.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Runs its checks in a fixed order and stops at the first failing header check: a group or
    ''' entity, a detail period, a header, then no duplicate record through the private overload.
    ''' Detail rows are then checked, returning at the first bad item code, TB amount or rate; the
    ''' segment rules that follow mark every failing cell before one False. Last come the lock on
    ''' the chosen period and, for an existing record, the lock on its stored period. sFinCode is
    ''' empty for a new record and holds the key when editing.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                ByRef txtTotalDebit As FMerge_TextBox, ByRef txtTotalCredit As FMerge_TextBox, _
                                ByRef cboInvestingCo As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                ByVal cboDetailPeriod As FMerge_LookUp, ByRef cboHeader As FMerge_LookUp, _
                                ByRef sFinCode As String) As Boolean
        Dim irow, iMandatoryRcd As Integer
        Dim dsSegInfo, dsGroupPro As DataSet
        Dim sSQL, sUnallIndustries, sUnclaIndustries, sUnallCountry, sUnclaCountry As String

        Try
            'Clear all existing error message displayed.
            ErrorProvider.Clear()

            ' Either the investing company or the entity is enough; when both are blank the error
            ' marker goes on the entity box.
            If cboInvestingCo.Text = "" And cboEntity.Text = "" Then
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            'Period
            If cboDetailPeriod.Text = "" Then
                ' This is the detail period, the one saved with the record, not the period box
                ' that drives the summary list.
                ErrorProvider.SetError(cboDetailPeriod, resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            'additional header description
            If cboHeader.Text.Trim = "" Then
                ' Trimmed, so a header box holding only spaces counts as empty.
                ErrorProvider.SetError(cboHeader, resourcesError.GetString("InvalidAdditionalHeaderDescription"))
                Return False
            End If

            'Check for duplicate record
            If Not gf_Validate(ErrorProvider, cboInvestingCo, cboEntity, cboDetailPeriod, cboHeader, sFinCode) Then Return False

            'Validating the JournalEntry Detail Tab
            iMandatoryRcd = 0

            ' The private overload called just before this clears the ErrorProvider again; from
            ' here on, row errors are shown through each cell's ErrorText and Selected state
            ' instead of the ErrorProvider.
            With dgvDetails

                ' First pass: every rule here returns False at once, so only the first offending
                ' cell is marked. A TB amount or rate entered without an item code is rejected; a
                ' cell value of Nothing means the cell was never edited, so an untouched blank row
                ' passes.
                For irow = 0 To .Rows.Count - 1

                    If Not .Rows(irow).Cells(2).Value Is Nothing Then
                        If .Rows(irow).Cells(0).Value Is Nothing Or clsExtended.IsDBStrNull(.Rows(irow).Cells(0).Value) = "" Then
                            .Rows(irow).Cells(0).Selected = True
                            .Rows(irow).Cells(0).ErrorText = resourcesError.GetString("TrxAdditionaltransCode")
                            Return False
                        End If
                    End If

                    If Not .Rows(irow).Cells(3).Value Is Nothing Then
                        If .Rows(irow).Cells(0).Value Is Nothing Or clsExtended.IsDBStrNull(.Rows(irow).Cells(0).Value) = "" Then
                            .Rows(irow).Cells(0).Selected = True
                            .Rows(irow).Cells(0).ErrorText = resourcesError.GetString("TrxAdditionaltransCode")
                            Return False
                        End If

                        ' A row whose TB amount and rate cells were both touched but left empty is
                        ' rejected as well, with the marker on the TB amount cell.
                        If Not .Rows(irow).Cells(2).Value Is Nothing And Not .Rows(irow).Cells(3).Value Is Nothing Then
                            If clsExtended.IsDBStrNull(.Rows(irow).Cells(2).Value) = "" And clsExtended.IsDBStrNull(.Rows(irow).Cells(3).Value) = "" Then
                                .Rows(irow).Cells(2).Selected = True
                                .Rows(irow).Cells(2).ErrorText = resourcesError.GetString("TrxAdditionaltransCode")
                                Return False
                            End If
                        End If
                    End If

                    'TB Amount validation when item code is not empty
                    If clsExtended.IsDBNumberNothing(.Rows(irow).Cells(0).Tag) > 0 Then
                        ' A row counts as coded when its column 0 Tag reads as a positive number;
                        ' such a row needs a non-zero TB amount. Example: Tag "12" with the TB
                        ' amount blank or 0 stops here with InvalidTBAmount.
                        If clsExtended.IsDBNumberNull(.Rows(irow).Cells(2).Value) = 0 Then
                            .Rows(irow).Cells(2).Selected = True
                            .Rows(irow).Cells(2).ErrorText = resourcesError.GetString("InvalidTBAmount")
                            Return False
                        End If
                    End If

                    'Exchange rate validation when item code is not empty
                    If clsExtended.IsDBNumberNull(.Rows(irow).Cells(0).Tag) > 0 Then
                        ' A coded row also needs a rate that is neither zero nor negative; the two
                        ' cases have different messages and are tested in this order, so a rate of
                        ' -1.5 passes the first test and fails the second.
                        If clsExtended.IsDBNumberNull(.Rows(irow).Cells(3).Value) = 0 Then
                            .Rows(irow).Cells(3).Selected = True
                            .Rows(irow).Cells(3).ErrorText = resourcesError.GetString("InvalidExchangeRate")
                            Return False
                        End If

                        If clsExtended.IsDBNumberNull(.Rows(irow).Cells(3).Value) < 0 Then
                            .Rows(irow).Cells(3).Selected = True
                            .Rows(irow).Cells(3).ErrorText = resourcesError.GetString("PositiveAmtOnly")
                            Return False
                        End If

                    End If
                Next

                ' These "0" values remain when the company has no M_GroupProfile_Extra row, so the
                ' comparisons below then test against "0".
                sUnallIndustries = "0"
                sUnclaIndustries = "0"
                sUnallCountry = "0"
                sUnclaCountry = "0"

                dsSegInfo = New DataSet
                dsGroupPro = New DataSet

                ''Retrieve data from front office to perform validation
                sSQL = "SELECT Fin_SegmentInfoTranDescCode, BusinessSegment, CustomerLocation, CustomerAssets, AccountTypeCode " & _
                        "FROM M_SegmentInfo_TranDesc INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                        "     M_SegmentInfo_TranDesc.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                        "     INNER JOIN M_AccountType WITH (NOLOCK) ON " & _
                        "     M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode " & _
                        "WHERE M_SegmentInfo_TranDesc.GroupCode = '" & gCompanyCode & "' AND " & _
                        "      M_SegmentInfo_TranDesc.Fin_AccountTypeCode IS NOT NULL"
                ' Loads, once for all rows, every item code of the company that has an account
                ' type, together with its three segmentation flags and its AccountTypeCode;
                ' gf_CheckDSUncUna filters this set in memory instead of querying for each row and
                ' column.
                dsSegInfo = gf_ExecuteDataset(sSQL)

                sSQL = "SELECT UnallocatedIndustry, UnclassifiedIndustry, UnallocatedCountry, UnclassifiedCountry " & _
                        "FROM M_GroupProfile_Extra WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'"
                ' The company profile supplies the four special codes: the unclassified and
                ' unallocated industry, used for column 5, and the unclassified and unallocated
                ' country, shared by columns 6 and 7.
                dsGroupPro = gf_ExecuteDataset(sSQL)

                With dsGroupPro
                    If .Tables.Count > 0 Then
                        'Data table
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Only the first profile row is read; the values are kept as text
                                ' and compared with cell Tags below.
                                sUnallIndustries = .Rows(0)("UnallocatedIndustry")
                                sUnclaIndustries = .Rows(0)("UnclassifiedIndustry")
                                sUnallCountry = .Rows(0)("UnallocatedCountry")
                                sUnclaCountry = .Rows(0)("UnclassifiedCountry")
                            End If
                        End With
                    End If
                End With

                ' Second pass: failures only add to iMandatoryRcd, so every invalid segment cell
                ' in every row gets its marker before the single return after the loop.
                iMandatoryRcd = 0
                For irow = 0 To .Rows.Count - 1
                    'Mandatory Record
                    With .Rows(irow)

                        'Business Segment
                        If Not clsExtended.IsDBNumberNothing(.Cells(0).Tag) = 0 AndAlso .Cells.Count > 7 Then
                            ' Applied only to coded rows while the segment columns exist (more
                            ' than 7 cells). For each column the rules are exclusive and tested in
                            ' this order: if the item code is unclassified for that dimension the
                            ' cell must hold exactly the unclassified code; else if it is
                            ' unallocated the cell must hold exactly the unallocated code;
                            ' otherwise it may hold neither special code. Example: unclassified
                            ' industry "9", the code's BusinessSegment flag FALSE and cell 5 Tag
                            ' "4" give InvalidUnclassifiedCOA and raise the count to 1.
                            If gf_CheckDSUncUna(dsSegInfo, .Cells(0).Tag, 5, True) Then
                                'Business Segment UnClified & Allocated
                                If Not clsExtended.IsDBNumberNothing(.Cells(5).Tag) > 0 Then
                                    ' A cell whose Tag does not read as a positive number fails
                                    ' here, since this rule demands one specific code.
                                    .Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iMandatoryRcd = iMandatoryRcd + 1
                                Else
                                    ' Any industry other than the profile's unclassified one
                                    ' fails, even an industry the entity really has.
                                    If .Cells(5).Tag <> sUnclaIndustries Then
                                        .Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                        iMandatoryRcd = iMandatoryRcd + 1
                                    End If
                                End If

                            ElseIf gf_CheckDSUncUna(dsSegInfo, .Cells(0).Tag, 5, False) Then
                                'Business Segment Allocated
                                If Not clsExtended.IsDBNumberNothing(.Cells(5).Tag) > 0 Then
                                    .Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                    iMandatoryRcd = iMandatoryRcd + 1
                                Else
                                    ' For an unallocated item code only the profile's unallocated
                                    ' industry is accepted.
                                    If .Cells(5).Tag <> sUnallIndustries Then
                                        .Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iMandatoryRcd = iMandatoryRcd + 1
                                    End If
                                End If

                            Else
                                ' For an ordinary item code an empty cell is allowed; only a cell
                                ' holding one of the two special industry codes is rejected, each
                                ' with its own message.
                                If Not .Cells(5).Tag Is Nothing Then
                                    If Not .Cells(5).Tag = "" Then
                                        If .Cells(5).Tag = sUnclaIndustries Then
                                            .Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                            iMandatoryRcd = iMandatoryRcd + 1
                                        ElseIf .Cells(5).Tag = sUnallIndustries Then
                                            .Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                            iMandatoryRcd = iMandatoryRcd + 1
                                        End If
                                    End If
                                End If

                            End If

                            'Customer Location
                            If gf_CheckDSUncUna(dsSegInfo, .Cells(0).Tag, 6, True) Then
                                'Customer Location UnClified & Allocated
                                If Not clsExtended.IsDBNumberNothing(.Cells(6).Tag) > 0 Then
                                    ' Customer location repeats the business segment rules against
                                    ' the country pair from the profile, using the
                                    ' CustomerLocation flag.
                                    .Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iMandatoryRcd = iMandatoryRcd + 1
                                Else
                                    If .Cells(6).Tag <> sUnclaCountry Then
                                        .Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                        iMandatoryRcd = iMandatoryRcd + 1
                                    End If
                                End If

                            ElseIf gf_CheckDSUncUna(dsSegInfo, .Cells(0).Tag, 6, False) Then
                                'Customer Location Allocated
                                If Not clsExtended.IsDBNumberNothing(.Cells(6).Tag) > 0 Then
                                    .Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                    iMandatoryRcd = iMandatoryRcd + 1
                                Else
                                    If .Cells(6).Tag <> sUnallCountry Then
                                        .Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iMandatoryRcd = iMandatoryRcd + 1
                                    End If
                                End If

                            Else
                                ' An ordinary item code may not use the unclassified or the
                                ' unallocated country for its location.
                                If Not .Cells(6).Tag Is Nothing Then
                                    If Not .Cells(6).Tag = "" Then
                                        If .Cells(6).Tag = sUnclaCountry Then
                                            .Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                            iMandatoryRcd = iMandatoryRcd + 1
                                        ElseIf .Cells(6).Tag = sUnallCountry Then
                                            .Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                            iMandatoryRcd = iMandatoryRcd + 1
                                        End If
                                    End If
                                End If
                            End If


                            'Customer Asset
                            If gf_CheckDSUncUna(dsSegInfo, .Cells(0).Tag, 7, True) Then
                                'Customer Asset UnClified & Allocated
                                If Not clsExtended.IsDBNumberNothing(.Cells(7).Tag) > 0 Then
                                    ' Customer assets use the same country pair as location, so an
                                    ' item code that is unclassified in both dimensions needs the
                                    ' unclassified country in columns 6 and 7 alike.
                                    .Cells(7).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iMandatoryRcd = iMandatoryRcd + 1
                                Else
                                    If .Cells(7).Tag <> sUnclaCountry Then
                                        .Cells(7).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                        iMandatoryRcd = iMandatoryRcd + 1
                                    End If
                                End If

                            ElseIf gf_CheckDSUncUna(dsSegInfo, .Cells(0).Tag, 7, False) Then
                                'Customer Asset Allocated
                                If Not clsExtended.IsDBNumberNothing(.Cells(7).Tag) > 0 Then
                                    .Cells(7).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                    iMandatoryRcd = iMandatoryRcd + 1
                                Else
                                    If .Cells(7).Tag <> sUnallCountry Then
                                        .Cells(7).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iMandatoryRcd = iMandatoryRcd + 1
                                    End If
                                End If

                            Else
                                If Not .Cells(7).Tag Is Nothing Then
                                    If Not .Cells(7).Tag = "" Then
                                        If .Cells(7).Tag = sUnclaCountry Then
                                            .Cells(7).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                            iMandatoryRcd = iMandatoryRcd + 1
                                        ElseIf .Cells(7).Tag = sUnallCountry Then
                                            .Cells(7).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                            iMandatoryRcd = iMandatoryRcd + 1
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    End With
                Next

                'If validation fails, then return
                If iMandatoryRcd > 0 Then Return False

            End With

            'Verify year period lock
            If Not gf_ValidateYearLock(ErrorProvider, cboDetailPeriod) Then Return False

            'Check for duplicate record for the On-hand treasury Transaction
            If Not gf_ValidateRecord(ErrorProvider, sFinCode, False, cboDetailPeriod) Then Return False

            ' Reached only after the lock check on the chosen period and gf_ValidateRecord, which
            ' with bIsDelete False checks the lock on the period already stored for an existing
            ' record, have both passed.
            Return True

        Catch ex As Exception
            ' An exception is shown and treated like any failed check, returning False.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Duplicate check: another header of the same company with the same investing company, entity,
    ''' detail period and header counts as a duplicate. When editing, sFinCode excludes the record
    ''' being edited. It clears the ErrorProvider again and, on a hit, marks all four controls.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboInvestingCo As FMerge_LookUp, _
                                 ByRef cboEntity As FMerge_LookUp, ByVal cboDetailPeriod As FMerge_LookUp, _
                                 ByRef cboHeader As FMerge_LookUp, ByRef sFinCode As String) As Boolean
        Dim sSQL, sSubGroupCode, sEntityCode As String
        Dim dsDuplicateError As DataSet

        Try
            'Clear all existing error message displayed.
            ErrorProvider.Clear()

            ' Starts as True, so only a matching row or an exception turns the result False.
            gf_Validate = True
            dsDuplicateError = New DataSet

            ' "0" is the value for an unselected box; ISNULL(...,0) in the query turns stored
            ' NULLs into 0 as well, so an empty selection matches records saved without that
            ' party.
            sEntityCode = "0"
            sSubGroupCode = "0"

            ' Despite the local names, the investing company's code goes into sEntityCode and is
            ' compared with SubGroupCode, and the entity's code goes into sSubGroupCode and is
            ' compared with EntityCode; this matches gf_SaveRecord, which writes the investing
            ' company to @SubGroupCode and the entity to @EntityCode.
            If cboInvestingCo.Text.Trim <> "" Then sEntityCode = cboInvestingCo.Text("FIn_Entity_Main_Code")
            If cboEntity.Text.Trim <> "" Then sSubGroupCode = cboEntity.Text("FIn_Entity_Main_Code")
            sSQL = "SELECT * FROM Trx_SegmentInfo_Main WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & gCompanyCode & "' AND ISNULL(SubGroupCode,0) = " & sEntityCode & " AND " & _
                   "      ISNULL(EntityCode,0) = " & sSubGroupCode & " AND " & _
                   "      ISNULL(Fin_Period_Code,0) = '" & cboDetailPeriod.Text("Fin_Period_Code") & "' AND " & _
                   "      Fin_SegmentInfoHeaderCode = '" & cboHeader.Text("Fin_SegmentInfoHeaderCode") & "'"
            ' Without this exclusion a record saved again unchanged would find its own row and be
            ' reported as a duplicate.
            If sFinCode <> "" Then
                sSQL = sSQL & " AND Fin_SegmentInfoMainCode <> '" & sFinCode & "'"
            End If

            dsDuplicateError = gf_ExecuteDataset(sSQL)

            With dsDuplicateError
                If .Tables.Count > 0 Then
                    'Data table
                    With .Tables(0)
                        ' Any matching row is enough; the same message is set on all four key
                        ' controls so the user sees which combination clashes.
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(cboInvestingCo, resourcesError.GetString("InvalidDuplicateRecords"))
                            ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidDuplicateRecords"))
                            ErrorProvider.SetError(cboDetailPeriod, resourcesError.GetString("InvalidDuplicateRecords"))
                            ErrorProvider.SetError(cboHeader, resourcesError.GetString("InvalidDuplicateRecords"))
                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' The message is shown and the check fails, so validation stops as it would for a real
            ' duplicate.
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Checks the year-period lock for the period already stored with the record, which can differ
    ''' from the period now chosen on the form. bIsDelete is passed through unchanged to
    ''' gf_ValidateYearLockRecord. For a new record, with an empty sFinCode, nothing is stored and
    ''' the result is True.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, _
                                       ByRef bIsDelete As Boolean, ByRef cboDetailPeriod As FMerge_LookUp) As Boolean
        Dim sSQL, sFiscalPeriod, sPeriodCode As String
        Dim dsGetData As DataSet

        Try

            ' True is the default result; the empty-code exit below leaves with that value.
            gf_ValidateRecord = True
            'Code field shouldn't be blank
            If sFinCode = "" Then Exit Function

            ' If no stored row is found, the lock test runs with period code "0".
            sPeriodCode = "0"
            dsGetData = New DataSet

            sSQL = "SELECT Fin_Period_Code FROM Trx_SegmentInfo_Main WITH (NOLOCK) WHERE GroupCode = '" & _
                    gCompanyCode & "' AND Fin_SegmentInfoMainCode = '" & sFinCode & "'"
            dsGetData = gf_ExecuteDataset(sSQL)

            'Process only if data exist
            With dsGetData
                If .Tables.Count > 0 Then
                    'Data table
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is read; the query selects by record key within
                            ' the company.
                            sPeriodCode = .Rows(0)("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

            ' gf_ValidateYearLockRecord returns its message through sFiscalPeriod, which becomes
            ' the ErrorProvider text on the period box when the lock test fails.
            sFiscalPeriod = ""
            If Not gf_ValidateYearLockRecord(sPeriodCode, bIsDelete, False, sFiscalPeriod) Then
                ErrorProvider.SetError(cboDetailPeriod, sFiscalPeriod)
                gf_ValidateRecord = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Saves header and details in one transaction opened here. A new record (empty sFinCode) is
    ''' inserted and its key read back from the output parameter; an existing one has its old values
    ''' read for the audit comment, its detail rows deleted and its header updated. An audit-trail
    ''' row is written before the header procedure, then pf_SaveDetail inserts every detail row
    ''' under the header key. Any failure rolls the whole transaction back and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
                                  ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, _
                                  ByRef cboDetailPeriod As FMerge_LookUp, ByRef txtRemarks As FMerge_TextBox, _
                                  ByVal chkIncludeSegment As CheckBox, ByRef cboHeader As FMerge_LookUp, _
                                  ByRef sFormName As String) As Boolean
        ' Nine parameters, indices 0 to 8; index 8 is the header key, an output on insert and an
        ' input holding sFinCode on update.
        Dim arParam(8) As SqlParameter
        Dim sStoredProcedure1, sNewFinFiscCode, sTFiscYear As String
        Dim sAction As String
        Dim sComment, sOldSubGroupCode, sOldSubGroup, sOldEntityCode, sOldEntity, sOldFin_Period_Code, sOldFiscalPeriod, sOldFin_SegmentInfoHeaderCode, sOldHeader As String

        Try

            sOldSubGroupCode = ""
            sOldSubGroup = ""
            sOldEntityCode = ""
            sOldEntity = ""
            sOldFin_Period_Code = ""
            sOldFiscalPeriod = ""
            sOldFin_SegmentInfoHeaderCode = ""
            sOldHeader = ""
            sAction = ""
            sComment = ""

            ' Set Parameters
            ' Entity Structure (Top)
            arParam(0) = New SqlParameter("@GroupCode", SqlDbType.Int)
            ' GroupCode takes the company; SubGroupCode takes the investing company and EntityCode
            ' the entity, the pairing the duplicate check relies on.
            arParam(1) = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            arParam(2) = New SqlParameter("@EntityCode", SqlDbType.Int)

            arParam(3) = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            arParam(4) = New SqlParameter("@Fin_SegmentInfoHeaderCode", SqlDbType.Int)
            ' Stores the checkbox so gf_RetrieveRecord can restore it before rebuilding the grid.
            arParam(5) = New SqlParameter("@IncludeSegment", SqlDbType.Bit)
            arParam(6) = New SqlParameter("@Remarks", SqlDbType.NVarChar)
            arParam(7) = New SqlParameter("@LoginId", SqlDbType.Int)
            arParam(8) = New SqlParameter("@FinSegmentInfoMainCodeReturn", SqlDbType.Int)

            ' Everything up to gf_CommitTrans shares this transaction, including the detail delete
            ' in gf_DeleteRecord, which is called with bAll False so it neither opens nor commits
            ' a transaction of its own.
            Call clsConnection.gf_BeginTrans()
            ' Save Header
            If sFinCode = "" Then
                sStoredProcedure1 = "Finproc_Trx_SegmentInfo_MainInsert"
                ' On insert this output is read after the header procedure runs and becomes the
                ' parent key that pf_SaveDetail writes into each detail row.
                arParam(8).Direction = ParameterDirection.Output
                arParam(8).Value = ""
                arParam(8).Value = 0

                ' sAction labels the audit row; an insert carries no change comment.
                sAction = "Insert"
            Else

                'Get Existing Enty Main Code Value
                Call gf_RetrieveExisting(sFinCode, sOldSubGroupCode, sOldSubGroup, sOldEntityCode, sOldEntity, _
                                         sOldFin_Period_Code, sOldFiscalPeriod, _
                                         sOldFin_SegmentInfoHeaderCode, sOldHeader)

                'check existing sComment
                If sOldSubGroup <> cboInvestingCo.Text.Trim() Or sOldEntity <> cboEntity.Text.Trim() Then
                    ' The old names come from gf_RetrieveExisting just before; when the group or
                    ' entity changed, a sentence such as Group has been change from "A" to "B"
                    ' Group is built, the new side listing the investing company, the entity or
                    ' both, whichever box is filled.
                    If sOldSubGroup <> "" Then
                        sComment = "Group has been change from """ & sOldSubGroup & """"
                    End If
                    If sOldEntity <> "" Then
                        sComment = "Entity has been change from """ & sOldEntity & """"
                    End If
                    sComment = sComment & " to "

                    If cboInvestingCo.Text.Trim() <> "" Then
                        sComment = sComment & """" & cboInvestingCo.Text & """ Group"
                    End If

                    If cboEntity.Text.Trim() <> "" Then
                        sComment = sComment & """" & cboEntity.Text & """ Entity"
                    End If

                End If

                ' Period and header changes each start a new line when the comment already has
                ' text; the period is compared by code but described by its shown text.
                If sOldFin_Period_Code <> cboDetailPeriod.Text("Fin_Period_Code") Then
                    If sComment <> "" Then
                        sComment = sComment & vbCrLf
                    End If
                    sComment = sComment & "Period has been change from """ & sOldFiscalPeriod & """ to """ & cboDetailPeriod.Text & """"
                End If

                ' Compared by header code, so renaming a header description without changing the
                ' chosen header adds nothing to the comment.
                If sOldFin_SegmentInfoHeaderCode <> cboHeader.Text("Fin_SegmentInfoHeaderCode") Then
                    If sComment <> "" Then
                        sComment = sComment & vbCrLf
                    End If
                    sComment = sComment & "Header description has been change from """ & sOldHeader & """ to """ & cboHeader.Text & """"
                End If


                ' arParam(8) now carries the existing key as input, so the update targets the same
                ' header and pf_SaveDetail reinserts the details under it.
                sStoredProcedure1 = "Finproc_Trx_SegmentInfo_MainUpdate"
                arParam(8).Value = sFinCode
                ' Delete Record try code
                If Not gf_DeleteRecord(sFinCode, False, sFormName) Then
                    ' Old detail rows are removed first because pf_SaveDetail only inserts; if
                    ' that delete fails, the transaction is rolled back and the method ends with
                    ' False.
                    Call clsConnection.gf_RollbackTrans()
                    Exit Function
                End If

                sAction = "Update"

            End If

            'Assigning parameter values
            arParam(0).Value = gCompanyCode
            ' The investing company goes to @SubGroupCode and the entity to @EntityCode, each read
            ' from the lookup's code column through IsDBNumberNothing, so either box may be empty.
            arParam(1).Value = clsExtended.IsDBNumberNothing(cboInvestingCo.Text("FIn_Entity_Main_Code"))
            arParam(2).Value = clsExtended.IsDBNumberNothing(cboEntity.Text("FIn_Entity_Main_Code"))
            arParam(3).Value = cboDetailPeriod.Text("Fin_Period_Code")
            arParam(4).Value = cboHeader.Text("Fin_SegmentInfoHeaderCode")

            arParam(5).Value = chkIncludeSegment.Checked
            arParam(6).Value = txtRemarks.Text
            arParam(7).Value = gLoginId



            'Audit Trail
            sTFiscYear = ""
            sNewFinFiscCode = ""

            'retrieve the fiscal year code
            Call gs_RetrieveFinancialYearNPeriod(arParam(3).Value, sTFiscYear, sNewFinFiscCode)

            ' gs_RetrieveFinancialYearNPeriod, called just before with the chosen period code,
            ' fills the fiscal year and period text for this audit row. The audit row is written
            ' inside the transaction and before the header procedure, so a failed audit insert
            ' rolls back with nothing saved.
            If Not gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", cboInvestingCo.Text, cboEntity.Text, _
                                        cboHeader.Text, "", sTFiscYear, sNewFinFiscCode, sComment, _
                                        sAction, True, "") Then
                Call clsConnection.gf_RollbackTrans()
                Return False
            End If

            ' The header procedure runs before the details so that, on insert, the new key is in
            ' arParam(8) by the time pf_SaveDetail reads it.
            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure1, arParam)

            ' pf_SaveDetail gets the header key from arParam(8): the output value on insert,
            ' sFinCode on update.
            If Not pf_SaveDetail(arParam(8).Value, dgDetailEntry, chkIncludeSegment) Then
                Call clsConnection.gf_RollbackTrans()
                Return False
            End If

            ' Committed only after the header, the audit row and every detail row were written.
            Call clsConnection.gf_CommitTrans()

            Return True
        Catch ex As Exception
            ' Rolls back whatever was written so far, including a detail delete already done for
            ' an update.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row per grid row that has an item code, under the header key sFinCode. It
    ''' runs inside the caller's transaction and never commits or rolls back; on the first exception
    ''' it returns False and gf_SaveRecord rolls back. The same parameter objects are reused for
    ''' every row with new values.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
                                   ByRef chkIncludeSegment As CheckBox) As Boolean
        Dim arParam(9) As SqlParameter
        Dim sStoredProcedure2 As String

        Try
            ' Stays True unless an exception is caught.
            pf_SaveDetail = True

            'Insert Child ,FinSegmentInfoMainCode,Fin_SegmentInfoTranDescCode,Debit,Credit,Forex_Rate,Forex_Debit,Forex_Credit,Fin_IndustriesCode,Fin_Customer_Location,Fin_Customer_Assets
            sStoredProcedure2 = "Finproc_Trx_SegmentInfo_DetailsInsert"
            ' The slots are not in procedure order (4, 5 and 9 hold the segment codes); for a
            ' SqlCommand of type StoredProcedure, SqlClient matches parameters by name, not by
            ' position.
            arParam(0) = New SqlParameter("@FinSegmentInfoMainCode", SqlDbType.Int)
            arParam(1) = New SqlParameter("@FinSegmentInfoTranDescCode", SqlDbType.Int)
            arParam(2) = New SqlParameter("@Debit", SqlDbType.Decimal)
            arParam(3) = New SqlParameter("@Credit", SqlDbType.Decimal)
            arParam(6) = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            arParam(7) = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            arParam(8) = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            arParam(4) = New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            arParam(5) = New SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            arParam(9) = New SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)

            With dgDetailEntry
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Rows whose code cell is empty, such as the grid's blank new row, are
                        ' skipped.
                        If CStr(.Rows(i).Cells(0).Value) <> "" Then
                            arParam(0).Value = sFinCode
                            arParam(1).Value = .Rows(i).Cells(0).Tag
                            ' The signed TB amount is split into a debit or a credit: -250 gives
                            ' Debit 0 and Credit 250, while 250 gives Debit 250 and Credit 0, and
                            ' zero lands on the debit side as 0. gf_RetrieveRecord rebuilds the
                            ' signed value as Debit − Credit.
                            If clsExtended.IsDBNumberNull(.Rows(i).Cells(2).Value) < 0 Then
                                arParam(2).Value = 0
                                arParam(3).Value = clsExtended.IsDBNumberNull(.Rows(i).Cells(2).Value) * -1
                            Else
                                arParam(2).Value = clsExtended.IsDBNumberNull(.Rows(i).Cells(2).Value)
                                arParam(3).Value = 0
                            End If
                            ' The rate is stored as entered, and the converted amount from column
                            ' 4 is split into forex debit and credit by the same sign rule as the
                            ' TB amount.
                            arParam(6).Value = clsExtended.IsDBNumberNull(.Rows(i).Cells(3).Value)
                            If clsExtended.IsDBNumberNull(.Rows(i).Cells(4).Value) < 0 Then
                                arParam(7).Value = 0
                                arParam(8).Value = clsExtended.IsDBNumberNull(.Rows(i).Cells(4).Value) * -1
                            Else
                                arParam(7).Value = clsExtended.IsDBNumberNull(.Rows(i).Cells(4).Value)
                                arParam(8).Value = 0
                            End If
                            ' Without segment columns all three codes are sent as 0, and cells 5
                            ' to 7, which then do not exist, are never read.
                            If chkIncludeSegment.Checked Then
                                arParam(4).Value = clsExtended.IsDBNumberNothing(.Rows(i).Cells(5).Tag)
                                arParam(5).Value = clsExtended.IsDBNumberNothing(.Rows(i).Cells(6).Tag)
                                arParam(9).Value = clsExtended.IsDBNumberNothing(.Rows(i).Cells(7).Tag)
                            Else
                                arParam(4).Value = 0
                                arParam(5).Value = 0
                                arParam(9).Value = 0
                            End If

                            ' One procedure call per coded row; each reuses the parameter array
                            ' filled above.
                            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure2, arParam)

                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_SaveDetail = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Reads a record's stored group, entity, period and header, both as codes and as names, for
    ''' the audit comment in gf_SaveRecord and the delete audit in gf_DeleteRecord. Results come
    ''' back through the ByRef arguments; when no row matches they keep the values passed in, which
    ''' both callers set to empty strings.
    ''' </summary>
    Private Function gf_RetrieveExisting(ByRef sFinCode As String, ByRef sSubGroupCode As String, _
                                         ByRef sSubGroup As String, ByRef sEntityCode As String, _
                                         ByRef sEntity As String, ByRef sFin_Period_Code As String, _
                                         ByRef sFiscalPeriod As String, _
                                         ByRef sFin_SegmentInfoHeaderCode As String, _
                                         ByRef sHeader As String) As Boolean
        Dim sSQL As String
        Dim dsGetData As DataSet

        Try

            dsGetData = New DataSet

            ' ISNULL turns a missing group or entity into code 0 and name "", and the left joins
            ' keep the record when either is absent; the period and header joins are inner, so a
            ' record lacking either returns no row.
            sSQL = "SELECT ISNULL(A.SubGroupCode,0) AS SubGroupCode, ISNULL(D.Description,'') AS SubGroup, " & _
                   "       ISNULL(A.EntityCode,0) AS EntityCode, ISNULL(E.Description,'') AS Entity, A.Fin_Period_Code, " & _
                   "       FiscalPeriod, A.Fin_SegmentInfoHeaderCode, C.Description AS Header " & _
                   "FROM Trx_SegmentInfo_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Period_Code = B.Fin_Period_Code " & _
                   "     INNER JOIN M_SegmentInfo_Header C WITH (NOLOCK) ON A.Fin_SegmentInfoHeaderCode = C.Fin_SegmentInfoHeaderCode " & _
                   "     LEFT JOIN M_Entity_Details D WITH (NOLOCK) ON ISNULL(A.SubGroupCode,0) = D.Fin_Entity_Main_Code " & _
                   "     LEFT JOIN M_Entity_Main E WITH (NOLOCK) ON ISNULL(A.EntityCode,0) = E.Fin_Entity_Main_Code " & _
                   "WHERE A.GroupCode = '" & gCompanyCode & "' AND Fin_SegmentInfoMainCode = '" & sFinCode & "'"
            dsGetData = gf_ExecuteDataset(sSQL)

            'Process only if data exist
            With dsGetData
                If .Tables.Count > 0 Then
                    'Data table
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sSubGroupCode = .Rows(0)("SubGroupCode")
                            sSubGroup = .Rows(0)("SubGroup")
                            sEntityCode = .Rows(0)("EntityCode")
                            sEntity = .Rows(0)("Entity")
                            sFin_Period_Code = .Rows(0)("Fin_Period_Code")
                            sFiscalPeriod = .Rows(0)("FiscalPeriod")
                            sFin_SegmentInfoHeaderCode = .Rows(0)("Fin_SegmentInfoHeaderCode")
                            sHeader = .Rows(0)("Header")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Errors are swallowed without a message and the arguments stay as they were.
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Prepares the editor for a clicked detail column: columns 0 and 1 get a lookup of the item
    ''' codes under the chosen header, column 2 a number box, columns 5 to 7 a segment lookup built
    ''' by gf_GetSegmentLookUpString, and any other column, which includes 3 and 4, a number box
    ''' with other settings. Each lookup receives the column Tag as its key name.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef ClickColumn As Integer, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboHeader As FMerge_LookUp)
        Dim sQuerry, sWhereclause, sReturnvalue As String

        Try

            sWhereclause = ""

            Select Case ClickColumn
                Case 0
                    sQuerry = "SELECT Fin_SegmentInfoTranDescCode, TranDescCode AS Code, Description " & _
                              "FROM M_SegmentInfo_TranDesc WITH (NOLOCK) "
                    ' Both item columns use the same query filtered by the chosen header's code;
                    ' they differ only in the returned field, Code for column 0 and Description
                    ' for column 1, which is what the cell then shows.
                    sWhereclause = "WHERE GroupCode = '" & gCompanyCode & "' AND Fin_SegmentInfoHeaderCode = '" & cboHeader.Text("Fin_SegmentInfoHeaderCode") & "'"
                    sReturnvalue = "Code"
                    ' The column Tag set in gf_IntializeForm is passed to AddLookupData with the
                    ' connection string, query, where clause and returned field.
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns.Item(ClickColumn).Tag, clsConnection.strConnection, sQuerry, sWhereclause, sReturnvalue, "", "ObreRix", "M_AdditionalSegmentDescription", True)

                Case 1
                    sQuerry = "SELECT Fin_SegmentInfoTranDescCode, TranDescCode AS Code, Description " & _
                              "FROM M_SegmentInfo_TranDesc WITH (NOLOCK) "
                    sWhereclause = "WHERE GroupCode = '" & gCompanyCode & "' AND Fin_SegmentInfoHeaderCode = '" & cboHeader.Text("Fin_SegmentInfoHeaderCode") & "'"
                    sReturnvalue = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns.Item(ClickColumn).Tag, clsConnection.strConnection, sQuerry, sWhereclause, sReturnvalue, "", "ObreRix", "M_AdditionalSegmentDescription", True)

                Case 2
                    ' Column 2, the TB amount, gets its own number box settings; the rate and
                    ' amount columns fall to Case Else.
                    dgDetailEntry.AddNumberBox(True, 2, 0)
                    '============== Segment Information (Details) ==============
                Case 5, 6, 7
                    ' The segment queries are complete statements, a recursive query included, so
                    ' sWhereclause stays empty here; their content depends on whether an investing
                    ' company or only an entity is chosen.
                    sQuerry = gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                    sReturnvalue = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns.Item(ClickColumn).Tag, clsConnection.strConnection, sQuerry, sWhereclause, sReturnvalue, "", "ObreRix", "M_Entity", True)

                Case Else
                    dgDetailEntry.AddNumberBox(False, 13, 0)
                    Exit Sub

            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub


    ''' <summary>
    ''' Completes the selected row after a lookup choice, starting from the code the lookup left in
    ''' the selected cell's Tag. For item columns 0 and 1 it copies the matching code or description
    ''' into the other column and, unless blClearAll is set, empties the three segment cells and
    ''' refills any unclassified or unallocated default. For columns 5 to 7 it re-reads the chosen
    ''' code's description. An empty Tag does nothing, and any exception ends the method without a
    ''' message.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef iCol As Integer, Optional ByVal blClearAll As Boolean = False)

        Dim dsData As DataSet
        Dim sSQL As String

        Try

            With dgDetailEntry

                ' Only the first selected cell is used, so the grid is expected to have a single
                ' current cell; the comparison with "" is true for any non-empty code.
                If clsExtended.IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                    ' gf_RetrieveRecord with one argument returns the M_SegmentInfo_TranDesc row
                    ' for the key; both item columns then hold that key in their Tag, so later
                    ' steps reading column 0's Tag see the same key whichever column was picked.
                    dsData = gf_RetrieveRecord(.Item(dgDetailEntry.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag)
                    Select Case iCol
                        Case 0
                            .Item(1, .SelectedCells(0).RowIndex).Tag = dsData.Tables(0).Rows(0).Item("Fin_SegmentInfoTranDescCode").ToString
                            .Item(1, .SelectedCells(0).RowIndex).Value = dsData.Tables(0).Rows(0).Item("Description").ToString
                            ' A new item code invalidates earlier segment choices, so cells 5 to 7
                            ' are set to "" and then auto-filled for codes that are unclassified
                            ' or unallocated in that dimension;
                            ' gf_GetUnClassifiedUnallocatedSegment reads the item key from the
                            ' same selected cell.
                            If Not blClearAll Then
                                .Item(5, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(5, .SelectedCells(0).RowIndex).Value = ""
                                .Item(6, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(6, .SelectedCells(0).RowIndex).Value = ""
                                .Item(7, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(7, .SelectedCells(0).RowIndex).Value = ""
                                Call gf_GetUnClassifiedUnallocatedSegment(dgDetailEntry, 5)
                                Call gf_GetUnClassifiedUnallocatedSegment(dgDetailEntry, 6)
                                Call gf_GetUnClassifiedUnallocatedSegment(dgDetailEntry, 7)
                            End If
                        Case 1
                            .Item(0, .SelectedCells(0).RowIndex).Tag = dsData.Tables(0).Rows(0).Item("Fin_SegmentInfoTranDescCode").ToString
                            .Item(0, .SelectedCells(0).RowIndex).Value = dsData.Tables(0).Rows(0).Item("TranDescCode").ToString
                            If Not blClearAll Then
                                .Item(5, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(5, .SelectedCells(0).RowIndex).Value = ""
                                .Item(6, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(6, .SelectedCells(0).RowIndex).Value = ""
                                .Item(7, .SelectedCells(0).RowIndex).Tag = ""
                                .Item(7, .SelectedCells(0).RowIndex).Value = ""
                                Call gf_GetUnClassifiedUnallocatedSegment(dgDetailEntry, 5)
                                Call gf_GetUnClassifiedUnallocatedSegment(dgDetailEntry, 6)
                                Call gf_GetUnClassifiedUnallocatedSegment(dgDetailEntry, 7)
                            End If
                        Case 5
                            ' The chosen industry is confirmed within the company and its
                            ' description re-read; if no row matches, the cell keeps what the
                            ' lookup wrote.
                            sSQL = "SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'AND " & _
                                   "Fin_IndustriesCode ='" & dgDetailEntry.SelectedCells(0).Tag & "'"
                            dsData = gf_ExecuteDataset(sSQL)
                            If dsData.Tables(0).Rows.Count > 0 Then
                                .Item(5, .SelectedCells(0).RowIndex).Tag = dsData.Tables(0).Rows(0).Item("Fin_IndustriesCode").ToString
                                .Item(5, .SelectedCells(0).RowIndex).Value = dsData.Tables(0).Rows(0).Item("Description").ToString
                            End If
                        Case 6
                            ' Countries are read by code alone, without a company filter; columns
                            ' 6 and 7 run the same query and differ only in the cell they fill.
                            sSQL = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) " & _
                                   "WHERE Fin_CountryCode ='" & dgDetailEntry.SelectedCells(0).Tag & "'"
                            dsData = gf_ExecuteDataset(sSQL)
                            If dsData.Tables(0).Rows.Count > 0 Then
                                .Item(6, .SelectedCells(0).RowIndex).Tag = dsData.Tables(0).Rows(0).Item("Fin_CountryCode").ToString
                                .Item(6, .SelectedCells(0).RowIndex).Value = dsData.Tables(0).Rows(0).Item("Description").ToString
                            End If
                        Case 7
                            sSQL = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) " & _
                                   "WHERE Fin_CountryCode ='" & dgDetailEntry.SelectedCells(0).Tag & "'"
                            dsData = gf_ExecuteDataset(sSQL)
                            If dsData.Tables(0).Rows.Count > 0 Then
                                .Item(7, .SelectedCells(0).RowIndex).Tag = dsData.Tables(0).Rows(0).Item("Fin_CountryCode").ToString
                                .Item(7, .SelectedCells(0).RowIndex).Value = dsData.Tables(0).Rows(0).Item("Description").ToString
                            End If
                    End Select
                End If
            End With
        Catch ex As Exception
            ' No need to display error msg as no effect to system
            Exit Sub
        End Try

    End Sub


    ''' <summary>
    ''' Sets the selected row's Amount to TB amount × exchange rate once both cells hold text, e.g.
    ''' 1,000 and 3.5 give 3,500, formatted through FormatNumber with False; that Amount is what
    ''' gf_TotalDebitCredit sums and pf_SaveDetail splits into forex debit and credit. Any
    ''' conversion error is ignored and the Amount keeps its previous value.
    ''' </summary>
    Public Function gf_CalculateDataGrid(ByRef dgDetail As FMerge_DataGridViewEntry) As Boolean
        Try
            With dgDetail
                If Not .Item(2, .SelectedCells(0).RowIndex).Value Is Nothing And Not .Item(3, .SelectedCells(0).RowIndex).Value Is Nothing Then
                    ' The cell values are multiplied through Visual Basic's late-bound conversion,
                    ' so their text is turned into numbers before the product is taken.
                    If .Item(2, .SelectedCells(0).RowIndex).Value <> "" And .Item(3, .SelectedCells(0).RowIndex).Value <> "" Then
                        .Item(4, .SelectedCells(0).RowIndex).Value = clsExtended.FormatNumber(.Item(2, .SelectedCells(0).RowIndex).Value * .Item(3, .SelectedCells(0).RowIndex).Value, False)
                    End If
                End If
            End With

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Recomputes both totals from scratch over the rows that have an item code, always summing the
    ''' converted Amount column. A row counts as a debit when its TB amount is zero or positive and
    ''' as a credit when its Amount is negative; credits keep their sign, so rows with Amounts 500
    ''' and -200 give a debit total of 500 and a credit total of -200.
    ''' </summary>
    Public Sub gf_TotalDebitCredit(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef txtTotalDebit As FMerge_TextBox, _
                                   ByRef txtTotalCredit As FMerge_TextBox)

        Dim irow As Integer

        Try

            txtTotalDebit.TextAlign = HorizontalAlignment.Right
            txtTotalCredit.TextAlign = HorizontalAlignment.Right

            ' The text boxes double as accumulators: adding a number to their Text makes Visual
            ' Basic convert the text to a number, and the sum is written back as text after each
            ' row.
            txtTotalDebit.Text = 0
            txtTotalCredit.Text = 0

            For irow = 0 To dgvDetails.Rows.Count - 1
                If CStr(dgvDetails.Rows(irow).Cells(0).Value) > "" Then

                    If Not dgvDetails.Rows(irow).Cells(2).Value Is Nothing Then
                        If dgvDetails.Rows(irow).Cells(2).Value <> "" Then
                            If clsExtended.IsDBNumberNull(dgvDetails.Rows(irow).Cells(2).Value) >= 0 Then
                                txtTotalDebit.Text = txtTotalDebit.Text + clsExtended.IsDBNumberNull(dgvDetails.Rows(irow).Cells(4).Value)
                            End If
                        End If
                    End If

                    If Not dgvDetails.Rows(irow).Cells(4).Value Is Nothing Then
                        If clsExtended.IsDBNumberNull(dgvDetails.Rows(irow).Cells(4).Value) < 0 Then
                            txtTotalCredit.Text = txtTotalCredit.Text + clsExtended.IsDBNumberNull(dgvDetails.Rows(irow).Cells(4).Value)
                        End If
                    End If

                End If
            Next

            ' The totals are formatted only once, after the loop, so the additions above work on
            ' plain numbers.
            txtTotalDebit.Text = clsExtended.FormatNumber(txtTotalDebit.Text, True)
            txtTotalCredit.Text = clsExtended.FormatNumber(txtTotalCredit.Text, False)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Puts back the entity lookup's WHERE clause that gf_IntializeForm sets, listing every entity
    ''' of the company grouped by code, description and sub-group.
    ''' </summary>
    Public Sub gf_FilterEntity(ByRef cboEntity As FMerge_LookUp, ByVal cboInvest As FMerge_LookUp)

        cboEntity.WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"

    End Sub

    ''' <summary>
    ''' Adds or removes the three segment columns when the include-segment box changes, and expects
    ''' the grid to have the opposite layout when called: checking inserts columns 5 to 7 after the
    ''' amount column, unchecking removes them together with the codes held in them. Errors are
    ''' ignored.
    ''' </summary>
    Public Sub gf_SegmentOption(ByRef chkIncludeSegment As CheckBox, ByRef dgDetailEntry As FMerge_DataGridViewEntry)

        Try

            With dgDetailEntry

                If chkIncludeSegment.Checked Then
                    .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(5).HeaderText = "Business Segment"
                    .Columns.Item(5).Tag = "Fin_IndustriesCode" 'COnditional Key
                    .Columns.Item(5).Width = Len(.Columns.Item(5).HeaderText) * 10

                    .Columns.Insert(6, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(6).HeaderText = "Customer Location"
                    .Columns.Item(6).Tag = "Fin_CountryCode" 'COnditional Key
                    .Columns.Item(6).Width = Len(.Columns.Item(6).HeaderText) * 10

                    .Columns.Insert(7, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns.Item(7).HeaderText = "Country Asset"
                    .Columns.Item(7).Tag = "Fin_CountryCode" 'COnditional Key
                    .Columns.Item(7).Width = Len(.Columns.Item(7).HeaderText) * 10
                Else
                    ' Removed from the highest index down; taking 5 first would shift 6 and 7
                    ' down, and RemoveAt(7) would then be out of range.
                    .Columns.RemoveAt(7)
                    .Columns.RemoveAt(6)
                    .Columns.RemoveAt(5)
                End If
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns every column of one transaction description by its key, or Nothing if the query
    ''' throws; gf_GetChartOfAccDesc reads the key, TranDescCode and Description from it.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinTransCode As String) As DataSet
        Dim sSQL As String

        Try

            sSQL = "SELECT * FROM M_SegmentInfo_TranDesc WITH (NOLOCK) WHERE Fin_SegmentInfoTranDescCode = '" & sFinTransCode & "'"
            Return gf_ExecuteDataset(sSQL)

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Auto-fills one segment cell of the selected row (5 industry, 6 location, 7 assets) for the
    ''' item key in the selected cell's Tag. It first asks whether the item is unclassified in that
    ''' dimension, its flag FALSE; if so it writes the company's unclassified code and stops.
    ''' Otherwise it asks whether the item is unallocated, its flag TRUE and its account type in the
    ''' fixed list, and writes the unallocated code. An ordinary item leaves the cell as it was;
    ''' errors are ignored.
    ''' </summary>
    Private Sub gf_GetUnClassifiedUnallocatedSegment(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef intType As Integer)
        Dim dsData As DataSet
        Dim sSQL As String
        Dim drUnallUncla As DataRow

        Try

            sSQL = ""

            'Automatic retrieve Business segment/customer location/Country
            sSQL = "SELECT * FROM M_SegmentInfo_TranDesc INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                   "     M_SegmentInfo_TranDesc.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                   "WHERE M_SegmentInfo_TranDesc.GroupCode = '" & gCompanyCode & "' AND " & _
                   "      Fin_SegmentInfoTranDescCode = '" & dgDetailEntry.SelectedCells(0).Tag & "' AND " & _
                   "      M_SegmentInfo_TranDesc.Fin_AccountTypeCode IS NOT NULL AND "

            ' Only 5, 6 and 7 complete the statement; gf_GetChartOfAccDesc, the caller in this
            ' class, passes exactly these.
            Select Case intType
                Case 5
                    sSQL = sSQL & "M_Segmentation.BusinessSegment = 'FALSE'"
                Case 6
                    sSQL = sSQL & "M_Segmentation.CustomerLocation = 'FALSE'"
                Case 7
                    sSQL = sSQL & "M_Segmentation.CustomerAssets = 'FALSE'"
            End Select

            dsData = gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    'Data table
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Location and assets share the unclassified country, so cases 6 and 7
                            ' build the same query.
                            Select Case intType
                                Case 5
                                    sSQL = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                           "INNER JOIN M_Industries WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode " & _
                                           "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                                Case 6, 7
                                    sSQL = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                           "INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode " & _
                                           "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                            End Select

                        End If
                    End With
                End If
            End With

            'Close the result set
            dsData.Dispose()
            ' Runs whatever sSQL now holds. When the flag test found no row, sSQL is still that
            ' test, so running it again returns no row and control moves on to the unallocated
            ' test; when it found a row, this returns the company's unclassified code and name.
            dsData = gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    'Data table
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            drUnallUncla = .Rows(0)

                            Select Case intType
                                Case 5
                                    ' Case 5 writes the industry code and name into column 5;
                                    ' cases 6 and 7 write the country code and name into the
                                    ' column given by intType.
                                    dgDetailEntry.Item(5, dgDetailEntry.SelectedCells(0).RowIndex).Tag = drUnallUncla("Fin_IndustriesCode")
                                    dgDetailEntry.Item(5, dgDetailEntry.SelectedCells(0).RowIndex).Value = drUnallUncla("Description")

                                Case 6, 7
                                    dgDetailEntry.Item(intType, dgDetailEntry.SelectedCells(0).RowIndex).Tag = drUnallUncla("Fin_CountryCode")
                                    dgDetailEntry.Item(intType, dgDetailEntry.SelectedCells(0).RowIndex).Value = drUnallUncla("Description")
                            End Select
                            drUnallUncla = Nothing
                            ' Unclassified takes precedence: once it is filled the unallocated
                            ' test is skipped, the same order gf_Validate checks in.
                            Exit Sub
                        End If
                    End With
                End If
            End With

            'Automatic retrieve Business segment/customer location/Country
            sSQL = "SELECT * FROM M_SegmentInfo_TranDesc INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                   "     M_SegmentInfo_TranDesc.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                   "     INNER JOIN M_AccountType WITH (NOLOCK) ON " & _
                   "     M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode " & _
                   "WHERE M_SegmentInfo_TranDesc.GroupCode = '" & gCompanyCode & "' AND " & _
                   "      Fin_SegmentInfoTranDescCode = '" & dgDetailEntry.SelectedCells(0).Tag & "' AND " & _
                   "      M_SegmentInfo_TranDesc.Fin_AccountTypeCode IS NOT NULL AND " & _
                   "      AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "

            ' The unallocated test adds the account-type list and requires the flag to be TRUE;
            ' the same list appears in gf_CheckUnClassifiedUnallocated and gf_CheckDSUncUna, so
            ' the three must be changed together.
            Select Case intType
                Case 5
                    sSQL = sSQL & "M_Segmentation.BusinessSegment = 'TRUE'"
                Case 6
                    sSQL = sSQL & "M_Segmentation.CustomerLocation = 'TRUE'"
                Case 7
                    sSQL = sSQL & "M_Segmentation.CustomerAssets = 'TRUE'"
            End Select

            dsData.Dispose()
            dsData = gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    'Data table
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Select Case intType
                                Case 5
                                    sSQL = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                           "INNER JOIN M_Industries WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode " & _
                                           "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                                Case 6, 7
                                    sSQL = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                           "INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode " & _
                                           "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                            End Select
                        End If
                    End With
                End If
            End With

            'Close the result set
            dsData.Dispose()
            ' Same fall-through as before: if the item is not unallocated, the rerun test returns
            ' nothing and the cell stays unchanged.
            dsData = gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    'Data table
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            drUnallUncla = .Rows(0)

                            Select Case intType
                                Case 5
                                    dgDetailEntry.Item(5, dgDetailEntry.SelectedCells(0).RowIndex).Tag = drUnallUncla("Fin_IndustriesCode")
                                    dgDetailEntry.Item(5, dgDetailEntry.SelectedCells(0).RowIndex).Value = drUnallUncla("Description")

                                Case 6, 7
                                    dgDetailEntry.Item(intType, dgDetailEntry.SelectedCells(0).RowIndex).Tag = drUnallUncla("Fin_CountryCode")
                                    dgDetailEntry.Item(intType, dgDetailEntry.SelectedCells(0).RowIndex).Value = drUnallUncla("Description")
                            End Select
                            drUnallUncla = Nothing
                        End If
                    End With
                End If
            End With

            Exit Sub

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Database form of the classification test, used by RetrieveDefaultCustLocAssetBusiness: with
    ''' blnUnClassified True it reports whether the item's flag for the column is FALSE; with False,
    ''' whether that flag is TRUE and its account type is in the fixed list. Returns False when no
    ''' row matches or on error, the error being shown.
    ''' </summary>
    Public Function gf_CheckUnClassifiedUnallocated(ByRef sFinTransCode As String, ByRef intClickColumn As Integer, ByRef blnUnClassified As Boolean) As Boolean
        Dim dsGet As DataSet
        Dim sSQL As String

        Try

            gf_CheckUnClassifiedUnallocated = False
            sSQL = ""

            If blnUnClassified Then
                ' The unclassified test needs only the segmentation flag and an account type being
                ' present; it ignores which account type.
                sSQL = "SELECT * FROM M_SegmentInfo_TranDesc INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                       "M_SegmentInfo_TranDesc.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                       "WHERE M_SegmentInfo_TranDesc.GroupCode = '" & gCompanyCode & "' AND " & _
                       "Fin_SegmentInfoTranDescCode = '" & sFinTransCode & "' AND " & _
                       "M_SegmentInfo_TranDesc.Fin_AccountTypeCode IS NOT NULL AND "

                Select Case intClickColumn
                    Case 5
                        sSQL = sSQL & "M_Segmentation.BusinessSegment = 'FALSE'"
                    Case 6
                        sSQL = sSQL & "M_Segmentation.CustomerLocation = 'FALSE'"
                    Case 7
                        sSQL = sSQL & "M_Segmentation.CustomerAssets = 'FALSE'"
                End Select
            Else
                ' The unallocated test joins M_AccountType to reach AccountTypeCode and limits it
                ' to the listed codes, kept identical to the list in gf_CheckDSUncUna.
                sSQL = "SELECT * FROM M_SegmentInfo_TranDesc INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                       "     M_SegmentInfo_TranDesc.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                       "     INNER JOIN M_AccountType WITH (NOLOCK) ON " & _
                       "     M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode " & _
                       "WHERE M_SegmentInfo_TranDesc.GroupCode = '" & gCompanyCode & "' AND " & _
                       "      Fin_SegmentInfoTranDescCode = '" & sFinTransCode & "' AND " & _
                       "      M_SegmentInfo_TranDesc.Fin_AccountTypeCode IS NOT NULL AND " & _
                       "      AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "

                Select Case intClickColumn
                    Case 5
                        sSQL = sSQL & "M_Segmentation.BusinessSegment = 'TRUE'"
                    Case 6
                        sSQL = sSQL & "M_Segmentation.CustomerLocation = 'TRUE'"
                    Case 7
                        sSQL = sSQL & "M_Segmentation.CustomerAssets = 'TRUE'"
                End Select
            End If

            dsGet = gf_ExecuteDataset(sSQL)

            With dsGet
                If .Tables.Count > 0 Then
                    'Data table
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Return True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_CheckUnClassifiedUnallocated = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' In-memory twin of gf_CheckUnClassifiedUnallocated that filters the dataset gf_Validate loads
    ''' once, instead of querying per cell; its first table must carry the item key, the three flag
    ''' columns and AccountTypeCode. Example: key 15, column 6, unclassified builds
    ''' Fin_SegmentInfoTranDescCode = '15' AND CustomerLocation = 'FALSE'. True when
    ''' DataTable.Select finds a row; False when nothing matches, the table is empty or the filter
    ''' throws.
    ''' </summary>
    Public Function gf_CheckDSUncUna(ByRef lDSUncUna As DataSet, ByRef sFinTransCode As String, _
                                     ByRef intClickColumn As Integer, ByRef blnUnClassified As Boolean) As Boolean
        Dim sFilterData As String
        Dim dsGetCekUncUna As DataSet
        Dim drGetCrekUncUna() As DataRow

        Try

            gf_CheckDSUncUna = False
            sFilterData = ""

            If blnUnClassified Then
                sFilterData = "Fin_SegmentInfoTranDescCode = '" & sFinTransCode & "' AND "
                Select Case intClickColumn
                    Case 5
                        sFilterData = sFilterData & "BusinessSegment = 'FALSE'"
                    Case 6
                        sFilterData = sFilterData & "CustomerLocation = 'FALSE'"
                    Case 7
                        sFilterData = sFilterData & "CustomerAssets = 'FALSE'"
                End Select
            Else
                sFilterData = "Fin_SegmentInfoTranDescCode = '" & sFinTransCode & "' AND " & _
                              "AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "

                Select Case intClickColumn
                    Case 5
                        sFilterData = sFilterData & "BusinessSegment = 'TRUE'"
                    Case 6
                        sFilterData = sFilterData & "CustomerLocation = 'TRUE'"
                    Case 7
                        sFilterData = sFilterData & "CustomerAssets = 'TRUE'"
                End Select

            End If

            ' Works on the caller's dataset; Select only reads rows and leaves the table
            ' unchanged.
            dsGetCekUncUna = lDSUncUna
            With dsGetCekUncUna
                If .Tables.Count > 0 Then
                    'Data table
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            drGetCrekUncUna = .Select(sFilterData)

                            If drGetCrekUncUna.Length > 0 Then
                                Return True
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_CheckDSUncUna = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Fills each segment cell of the selected row from an entity's defaults, but only for
    ''' dimensions where the item is neither unclassified nor unallocated, since those cells take
    ''' their special code from gf_GetUnClassifiedUnallocatedSegment. Each dimension costs up to two
    ''' queries, the unallocated one running only when the unclassified one returns False.
    ''' FinEntityCode names the entity whose defaults are used.
    ''' </summary>
    Public Sub RetrieveDefaultCustLocAssetBusiness(ByRef FinEntityCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef sFinTransCode As String)

        Try

            If Not gf_CheckUnClassifiedUnallocated(sFinTransCode, 5, True) Then
                If Not gf_CheckUnClassifiedUnallocated(sFinTransCode, 5, False) Then
                    Call pf_RetrieveDefaultBusinessSegment(FinEntityCode, dgDetailEntry)
                End If
            End If

            If Not gf_CheckUnClassifiedUnallocated(sFinTransCode, 6, True) Then
                If Not gf_CheckUnClassifiedUnallocated(sFinTransCode, 6, False) Then
                    Call pf_RetrieveDefaultCustomerLocation(FinEntityCode, dgDetailEntry)
                End If
            End If

            If Not gf_CheckUnClassifiedUnallocated(sFinTransCode, 7, True) Then
                If Not gf_CheckUnClassifiedUnallocated(sFinTransCode, 7, False) Then
                    Call pf_RetrieveDefaultCustomerAssets(FinEntityCode, dgDetailEntry)
                End If
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the entity's default industry into cell 5 of the selected row without overwriting a
    ''' choice: the row needs an item code, and cell 5 a Tag that is not Nothing and that
    ''' IsDBNumberNothing reads as 0, such as the "" that gf_GetChartOfAccDesc leaves. A missing
    ''' entity row, a default read as 0 or an industry outside the company changes nothing.
    ''' </summary>
    Private Sub pf_RetrieveDefaultBusinessSegment(ByRef FinEntityCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry)
        Dim sSQL As String
        Dim dsData, dsGet As DataSet

        Try

            sSQL = "SELECT BusinessSegment FROM M_Entity_Main WITH (NOLOCK) " & _
                   "WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code='" & FinEntityCode & "' "
            dsGet = gf_ExecuteDataset(sSQL)

            ' Without an entity row there is no default to apply.
            If dsGet.Tables(0).Rows.Count <= 0 Then Exit Sub

            With dgDetailEntry

                ' A default that IsDBNumberNull reads as 0 is treated as not set.
                If clsExtended.IsDBNumberNull(dsGet.Tables(0).Rows(0)("BusinessSegment")) <> 0 Then

                    sSQL = "SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'AND " & _
                           "Fin_IndustriesCode ='" & dsGet.Tables(0).Rows(0)("BusinessSegment") & "'"
                    dsData = gf_ExecuteDataset(sSQL)

                    ' The default must also exist as an industry of the company, and its
                    ' description is taken from there.
                    If dsData.Tables(0).Rows.Count > 0 Then
                        If .Item(0, .SelectedCells(0).RowIndex).Tag IsNot Nothing Then
                            If .Item(0, .SelectedCells(0).RowIndex).Value <> "" Then

                                If Not .Item(5, .SelectedCells(0).RowIndex).Tag Is Nothing Then
                                    If clsExtended.IsDBNumberNothing(.Item(5, .SelectedCells(0).RowIndex).Tag) = 0 Then
                                        .Item(5, .SelectedCells(0).RowIndex).Tag = dsData.Tables(0).Rows(0).Item("Fin_IndustriesCode").ToString
                                        .Item(5, .SelectedCells(0).RowIndex).Value = dsData.Tables(0).Rows(0).Item("Description").ToString
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the business segment default, for cell 6, taking the entity's
    ''' CustomerLocation and a country looked up by code alone.
    ''' </summary>
    Private Sub pf_RetrieveDefaultCustomerLocation(ByRef FinEntityCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry)
        Dim sSQL As String
        Dim dsData, dsGet As DataSet

        Try

            sSQL = "SELECT CustomerLocation From M_Entity_Main WITH (NOLOCK) " & _
                   "WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code='" & FinEntityCode & "' "
            dsGet = gf_ExecuteDataset(sSQL)

            If dsGet.Tables(0).Rows.Count <= 0 Then Exit Sub

            With dgDetailEntry

                If clsExtended.IsDBNumberNull(dsGet.Tables(0).Rows(0)("CustomerLocation")) <> 0 Then

                    sSQL = "SELECT Fin_CountryCode, Description FROM  M_Country WITH (NOLOCK) WHERE Fin_CountryCode ='" & dsGet.Tables(0).Rows(0)("CustomerLocation") & "'"
                    dsData = gf_ExecuteDataset(sSQL)

                    If dsData.Tables(0).Rows.Count > 0 Then
                        If .Item(0, .SelectedCells(0).RowIndex).Tag IsNot Nothing Then
                            If .Item(0, .SelectedCells(0).RowIndex).Value <> "" Then

                                ' A Tag of Nothing is skipped outright; only a cell whose Tag
                                ' reads as 0 receives the default country.
                                If Not .Item(6, .SelectedCells(0).RowIndex).Tag Is Nothing Then
                                    If clsExtended.IsDBNumberNothing(.Item(6, .SelectedCells(0).RowIndex).Tag) = 0 Then
                                        .Item(6, .SelectedCells(0).RowIndex).Tag = dsData.Tables(0).Rows(0).Item("Fin_CountryCode").ToString
                                        .Item(6, .SelectedCells(0).RowIndex).Value = dsData.Tables(0).Rows(0).Item("Description").ToString

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for cell 7, taking the entity's CustomerAssets.
    ''' </summary>
    Private Sub pf_RetrieveDefaultCustomerAssets(ByRef FinEntityCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry)
        Dim sSQL As String
        Dim dsData, dsGet As DataSet

        Try

            sSQL = "SELECT CustomerAssets From M_Entity_Main WITH (NOLOCK) " & _
                   "WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code='" & FinEntityCode & "' "
            dsGet = gf_ExecuteDataset(sSQL)

            If dsGet.Tables(0).Rows.Count <= 0 Then Exit Sub

            With dgDetailEntry

                If clsExtended.IsDBNumberNull(dsGet.Tables(0).Rows(0)("CustomerAssets")) <> 0 Then

                    sSQL = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode='" & dsGet.Tables(0).Rows(0)("CustomerAssets") & "'"
                    dsData = gf_ExecuteDataset(sSQL)

                    If dsData.Tables(0).Rows.Count > 0 Then
                        If .Item(0, .SelectedCells(0).RowIndex).Tag IsNot Nothing Then
                            If .Item(0, .SelectedCells(0).RowIndex).Value <> "" Then

                                If Not .Item(7, .SelectedCells(0).RowIndex).Tag Is Nothing Then

                                    If clsExtended.IsDBNumberNothing(.Item(7, .SelectedCells(0).RowIndex).Tag) = 0 Then
                                        .Item(7, .SelectedCells(0).RowIndex).Tag = dsData.Tables(0).Rows(0).Item("Fin_CountryCode").ToString
                                        .Item(7, .SelectedCells(0).RowIndex).Value = dsData.Tables(0).Rows(0).Item("Description").ToString

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a saved record into the form: reads the header row, sets the include-segment box,
    ''' re-runs gf_IntializeForm so the grid gets matching columns and the lookups their queries,
    ''' selects group, entity, period and header by their stored codes, then refills the detail
    ''' grid. When the key matches no header, the header controls stay as they were, the detail grid
    ''' is emptied and True is still returned.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
                                      ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, _
                                      ByRef cboDetailPeriod As FMerge_LookUp, ByRef txtRemarks As FMerge_TextBox, _
                                      ByRef chkIncludeSegment As CheckBox, ByRef cboHeader As FMerge_LookUp, _
                                      ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                      ByRef cboPeriod As FMerge_LookUp, ByRef lblDetailPeriod As Label) As Boolean
        Dim sSQL As String
        Dim dsGetData As DataSet
        Dim dtGetMaster, dtGetDetails As DataTable
        Dim drGetMaster, drGetDetails As DataRow

        Try

            'Retrieve Master table
            sSQL = "SELECT * FROM Trx_SegmentInfo_Main WHERE Fin_SegmentInfoMainCode= '" & sFinCode & "'"
            dsGetData = gf_ExecuteDataset(sSQL)

            With dsGetData
                If .Tables.Count > 0 Then
                    dtGetMaster = .Tables(0)
                    If dtGetMaster.Rows.Count > 0 Then
                        ' The include-segment box is set from this row before gf_IntializeForm
                        ' runs, because that method builds columns 5 to 7 only when the box is
                        ' checked.
                        drGetMaster = dtGetMaster.Rows(0)

                        ' Always check condition before doing anything than deselect checkbox will clear all children
                        chkIncludeSegment.Checked = drGetMaster("IncludeSegment")

                        'Call for view purpose
                        gf_IntializeForm(dgvSummary, dgDetailEntry, cboEntity, cboInvestingCo, chkIncludeSegment, cboDetailPeriod, cboHeader, cboPeriod, lblDetailPeriod)

                        ' ReturnID is given each stored code and the name of the code column to
                        ' match; the investing company is set first, and the entity list is reset
                        ' before the entity is chosen.
                        cboInvestingCo.ReturnID(clsExtended.IsDBStrNull(drGetMaster("SubGroupCode")), "FIn_Entity_Main_Code")


                        Call gf_FilterEntity(cboEntity, cboInvestingCo)

                        cboEntity.ReturnID(clsExtended.IsDBStrNull(drGetMaster("EntityCode")), "Fin_Entity_Main_Code")

                        ' Synch masterdetailPeriod
                        cboDetailPeriod.ReturnID(drGetMaster("Fin_Period_Code"), "Fin_Period_Code")

                        ' The header box's text is set from what ReturnID returns for the stored
                        ' header code.
                        cboHeader.Text = cboHeader.ReturnID(drGetMaster("Fin_SegmentInfoHeaderCode"), "Fin_SegmentInfoHeaderCode")

                        ' A NULL remark is passed through IsDBStrNull before it reaches the text
                        ' box.
                        txtRemarks.Text = clsExtended.IsDBStrNull(drGetMaster("Remark"))

                        drGetMaster = Nothing
                    End If

                    dtGetMaster = Nothing
                End If
            End With

            'Retrieve details data
            sSQL = "SELECT Trx_SegmentInfo_Details.Fin_SegmentInfoTranDescCode, M_SegmentInfo_TranDesc.Description, Debit, " & _
                   "       Credit, Forex_Rate, Forex_Debit, Forex_Credit, M_Industries.Fin_IndustriesCode, " & _
                   "       M_Industries.Description AS Ind, Fin_Customer_Location, LocCountry.Description AS DescLoc, " & _
                   "       Fin_Customer_Assets, AssetCountry.Description AS DescAsset, TranDescCode " & _
                   "FROM Trx_SegmentInfo_Details WITH (NOLOCK) INNER JOIN M_SegmentInfo_TranDesc WITH (NOLOCK) ON " & _
                   "     Trx_SegmentInfo_Details.Fin_SegmentInfoTranDescCode = M_SegmentInfo_TranDesc.Fin_SegmentInfoTranDescCode " & _
                   "     LEFT OUTER JOIN M_Industries WITH (NOLOCK) ON " & _
                   "     Trx_SegmentInfo_Details.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode " & _
                   "     LEFT OUTER JOIN M_Country AS LocCountry WITH (NOLOCK) ON " & _
                   "     LocCountry.Fin_CountryCode = Trx_SegmentInfo_Details.Fin_Customer_Location " & _
                   "     LEFT OUTER JOIN M_Country AS AssetCountry WITH (NOLOCK) ON " & _
                   "     AssetCountry.Fin_CountryCode = Trx_SegmentInfo_Details.Fin_Customer_Assets " & _
                   "WHERE Fin_SegmentInfoMainCode = '" & sFinCode & "'"

            ' The details use gf_NewExecuteDataset rather than gf_ExecuteDataset; the grid is
            ' cleared first so rows from a previous record never mix with these.
            dsGetData.Dispose()
            dsGetData = gf_NewExecuteDataset(sSQL)
            dgDetailEntry.Rows.Clear()
            With dsGetData
                If .Tables.Count > 0 Then
                    dtGetDetails = .Tables(0)

                    If dtGetDetails.Rows.Count > 0 Then
                        ' All rows are added in one call and then filled by index, so grid row i
                        ' matches result row i.
                        dgDetailEntry.Rows.Add(dtGetDetails.Rows.Count)
                        For i As Integer = 0 To dtGetDetails.Rows.Count - 1
                            With dgDetailEntry.Rows(i)
                                drGetDetails = dtGetDetails.Rows(i)
                                .Cells(0).Value = drGetDetails("TranDescCode")
                                .Cells(1).Value = drGetDetails("Description")
                                ' Both item cells keep the item key in their Tag, the same state
                                ' gf_GetChartOfAccDesc leaves after a lookup.
                                .Cells(0).Tag = drGetDetails("Fin_SegmentInfoTranDescCode")
                                .Cells(1).Tag = drGetDetails("Fin_SegmentInfoTranDescCode")
                                ' Debit − Credit restores the signed TB amount that pf_SaveDetail
                                ' split, e.g. Debit 0 and Credit 250 show as -250; the Amount
                                ' column is rebuilt the same way from the forex pair, while the
                                ' rate is formatted with FinmergeExRateDecimalFormat.
                                .Cells(2).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drGetDetails("Debit")) - clsExtended.IsDBNumberNull(drGetDetails("Credit")), True)
                                .Cells(3).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(drGetDetails("Forex_Rate"), FinmergeExRateDecimalFormat))
                                .Cells(4).Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(drGetDetails("Forex_Debit")) - clsExtended.IsDBNumberNull(drGetDetails("Forex_Credit")), False)
                                ' Segment cells are filled only when the box is checked, because
                                ' only then did gf_IntializeForm create columns 5 to 7; NULL names
                                ' and codes go through IsDBStrNull first.
                                If chkIncludeSegment.Checked Then
                                    .Cells(5).Value = clsExtended.IsDBStrNull(drGetDetails("Ind"))
                                    .Cells(5).Tag = clsExtended.IsDBStrNull(drGetDetails("Fin_IndustriesCode"))
                                    .Cells(6).Value = clsExtended.IsDBStrNull(drGetDetails("DescLoc"))
                                    .Cells(6).Tag = clsExtended.IsDBStrNull(drGetDetails("Fin_Customer_Location"))
                                    .Cells(7).Value = clsExtended.IsDBStrNull(drGetDetails("DescAsset"))
                                    .Cells(7).Tag = clsExtended.IsDBStrNull(drGetDetails("Fin_Customer_Assets"))
                                End If
                                drGetDetails = Nothing
                            End With
                        Next
                        ' No row stays selected after loading, so the helpers that act on
                        ' SelectedCells(0) work only on a cell the user then picks.
                        dgDetailEntry.ClearSelection()
                    End If
                    dtGetDetails = Nothing
                End If
            End With

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Two modes. With bAll True it deletes the whole record inside its own transaction: the
    ''' details, then an audit row built from the stored names, then the header. With bAll False it
    ''' deletes only the detail rows and leaves the transaction to the caller, which is how
    ''' gf_SaveRecord clears details before re-inserting them. An empty sFinCode returns False at
    ''' once without touching the database.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Dim arParam(0) As SqlParameter
        Dim sStoredProcedure1, sTFiscYear, sNewFinFiscCode, spSubGroupCode, spSubGroup, spEntityCode, spEntity As String
        Dim spFin_Period_Code, spFiscalPeriod, spFin_SegmentInfoHeaderCode, spHeader As String

        Try

            spSubGroupCode = ""
            spSubGroup = ""
            spEntityCode = ""
            spEntity = ""
            spFin_Period_Code = ""
            spFiscalPeriod = ""
            spFin_SegmentInfoHeaderCode = ""
            spHeader = ""

            If sFinCode = "" Then
                Exit Function
            End If

            ' Delete Existing Child
            If bAll Then
                ' Only the full delete opens a transaction here.
                Call clsConnection.gf_BeginTrans()
            End If

            ' Delete Child
            sStoredProcedure1 = "Finproc_Trx_SegmentInfo_DetailsDelete"
            ' This single parameter, the header key, serves both the detail and the header delete
            ' procedures.
            arParam(0) = New SqlParameter("@FinSegmentInfoMainCode", SqlDbType.Int)
            arParam(0).Value = sFinCode

            ' Detail rows are removed in both modes and always before the header row.
            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure1, arParam)

            ' The stored names are read after the details are gone but while the header row still
            ' exists, so its group, entity, period and header can still be found for the audit.
            If bAll Then

                'Before proceed with deletion, need to set audit trail 
                Call gf_RetrieveExisting(sFinCode, spSubGroupCode, spSubGroup, spEntityCode, _
                                         spEntity, spFin_Period_Code, spFiscalPeriod, _
                                         spFin_SegmentInfoHeaderCode, spHeader)


                ' retrieve fiscal year and fiscal period formatting
                sTFiscYear = "" : sNewFinFiscCode = ""
                ' Turns the stored period code into the fiscal year and period text that the audit
                ' row records.
                Call gs_RetrieveFinancialYearNPeriod(spFin_Period_Code, sTFiscYear, sNewFinFiscCode)

                ' A failed audit insert rolls back the detail delete as well and returns False.
                If Not gf_AuditTrialInsert(sFormName, _
                                           "", "", "", "", "", "", spSubGroup, spEntity, spHeader, "", _
                                           sTFiscYear, sNewFinFiscCode, "", "Delete", True, "") Then
                    Call clsConnection.gf_RollbackTrans()
                    Exit Function
                End If


                ' Delete Header
                sStoredProcedure1 = "Finproc_Trx_SegmentInfo_MainDelete"
                ' Reuses the same parameter to remove the header row.
                Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure1, arParam)

            End If

            If bAll Then
                ' Commits only in the mode that began the transaction.
                Call clsConnection.gf_CommitTrans()
            End If

            Return True

        Catch ex As Exception
            ' Only the mode that opened the transaction rolls it back; with bAll False the method
            ' returns False and gf_SaveRecord performs the rollback.
            If bAll Then
                Call clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Puts an average exchange rate into column 3 of row iRowIndex. The rate comes from
    ''' gf_RetrieveCurrency for the investing company when one is chosen, otherwise for the entity,
    ''' and for the period in cboPeriod; the number box and text boxes are created here only to
    ''' receive its outputs.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef cboInvestingCo As FMerge_LookUp, _
                                       ByRef cboEntity As FMerge_LookUp, ByRef dgDetails As FMerge_DataGridViewEntry, _
                                       ByRef iRowIndex As Integer, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Dim clsForexRate As FMerge_NumberBox
        Dim dClose As FMerge_TextBox
        Dim dAverage As FMerge_TextBox

        Try

            clsForexRate = New FMerge_NumberBox
            dClose = New FMerge_TextBox
            dAverage = New FMerge_TextBox

            If cboInvestingCo.Text <> "" Then
                ' The investing company wins when both boxes are filled, matching the order the
                ' duplicate check and save use for the group.
                gf_RetrieveCurrency(cboInvestingCo, clsForexRate, dClose, dAverage, cboPeriod, "Average")
            Else
                gf_RetrieveCurrency(cboEntity, clsForexRate, dClose, dAverage, cboPeriod, "Average")
            End If

            ' The rate is first written with the standard N13 format, thirteen decimals with group
            ' separators, so 1.25 becomes 1.2500000000000, and then passed through
            ' gf_NumBoxFormatNumber for the number-box display.
            dgDetails.Rows(iRowIndex).Cells(3).Value = clsExtended.IsDBNumberNull(clsForexRate.Text).ToString("N13")
            dgDetails.Rows(iRowIndex).Cells(3).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(dgDetails.Rows(iRowIndex).Cells(3).Value)
            Return True


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Builds the full lookup statement for segment column 5 (industries), 6 (customer location
    ''' countries) or 7 (customer asset countries). With an investing company chosen, a recursive
    ''' query gathers the codes of that company and of every entity below it through the holding
    ''' links in Trx_Entity_History; with only an entity chosen, it lists that entity's own codes.
    ''' Both forms add the company's adjustment and unallocated entries.
    ''' </summary>
    Private Function gf_GetSegmentLookUpString(ByRef intClickColumn As Integer, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp) As String
        Try

            gf_GetSegmentLookUpString = ""

            Dim sSQL As String
            sSQL = ""

            Select Case intClickColumn
                Case 5
                    If cboInvestingCo.Text > "" Then
                        ' Anchor rows are the investing company's own industries plus the
                        ' adjustment and unallocated industries; the recursive member then adds
                        ' each entity whose Imediate_Holding_Company_Code is already in the set,
                        ' with that entity's industries. The final GROUP BY drops repeats where
                        ' several entities share an industry. With no MAXRECURSION option, SQL
                        ' Server stops such a query after 100 levels.
                        sSQL = "WITH EntityMain (Fin_Entity_Main_Code, Description, SubGroup_Code, Fin_IndustriesCode, Descrip) AS " & _
                               "    ( " & _
                               "        SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                               "               Trx_Entity_History.Imediate_Holding_Company_Code, M_Industries.Fin_IndustriesCode, " & _
                               "               M_Industries.Description " & _
                               "        FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                               "             M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
                               "             INNER JOIN M_Entity_Details_Industries WITH (NOLOCK) ON " & _
                               "             M_Entity_Details_Industries.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                               "             INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                               "             M_Industries.Fin_IndustriesCode = M_Entity_Details_Industries.Fin_IndustriesCode " & _
                               "        WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "' AND " & _
                               "              M_Entity_Main.Fin_Entity_Main_Code='" & cboInvestingCo.Text("FIn_Entity_Main_Code") & "' " & _
                               "        UNION ALL " & _
                               "        SELECT M.Fin_IndustriesCode, M.Description, M.Fin_IndustriesCode, M.Fin_IndustriesCode, " & _
                               "               M.Description FROM M_Industries AS M WITH (NOLOCK) " & _
                               "        WHERE M.Fin_IndustriesCode = (SELECT AdjustmentIndustry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "                                      WHERE GroupCode = '" & gCompanyCode & "') " & _
                               "        UNION ALL " & _
                               "        SELECT Fin_IndustriesCode, Description, Fin_IndustriesCode, Fin_IndustriesCode, Description " & _
                               "        FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                               "             M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode " & _
                               "        WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "' " & _
                               "        UNION ALL " & _
                               "        SELECT A.Fin_Entity_Main_Code, A.Description, B.Imediate_Holding_Company_Code, " & _
                               "               C.Fin_IndustriesCode, C.Description " & _
                               "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                               "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                               "             INNER JOIN EntityMain R ON R.Fin_Entity_Main_Code = B.Imediate_Holding_Company_Code " & _
                               "             INNER JOIN M_Entity_Details_Industries AA WITH (NOLOCK) ON " & _
                               "             AA.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code " & _
                               "             INNER JOIN M_Industries C WITH (NOLOCK) ON C.Fin_IndustriesCode=AA.Fin_IndustriesCode) " & _
                               "SELECT Fin_IndustriesCode, Descrip AS Description FROM EntityMain GROUP BY Fin_IndustriesCode, Descrip"
                    Else

                        ' Use New table from 26 Feb 
                        sSQL = "SELECT DISTINCT M_Industries.Fin_IndustriesCode, M_Industries.Description " & _
                               "FROM M_Entity_Details_Industries WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                               "     M_Entity_Details_Industries.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode " & _
                               "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                               "     M_Entity_Details_Industries.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                               "WHERE M_Industries.GroupCode = '" & gCompanyCode & "' AND " & _
                               "      M_Entity_Main.Fin_Entity_Main_Code ='" & cboEntity.Text("FIn_Entity_Main_Code") & "' " & _
                               "UNION " & _
                               "SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) WHERE Fin_IndustriesCode = (SELECT AdjustmentIndustry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "                            WHERE GroupCode = '" & gCompanyCode & "') " & _
                               "UNION SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                               "     M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode " & _
                               "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "' " & _
                               "ORDER BY Description"

                    End If

                ' Customer location follows the same two shapes over
                ' M_Entity_Details_Country_Location with the adjustment and unallocated countries
                ' from the profile; the single-entity form uses UNION, which removes duplicates,
                ' and sorts by description.
                Case 6

                    If cboInvestingCo.Text > "" Then
                        sSQL = "WITH EntityMain (Fin_Entity_Main_Code, Description , SubGroup_Code, Fin_CountryCode, Descrip) AS " & _
                               "    ( " & _
                               "        SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                               "               Trx_Entity_History.Imediate_Holding_Company_Code, C.Fin_CountryCode, C.Description " & _
                               "        FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                               "             M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
                               "             INNER JOIN M_Entity_Details_Country_Location AA WITH (NOLOCK) ON " & _
                               "             AA.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                               "             INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode = AA.Fin_CountryCode " & _
                               "        WHERE M_Entity_Main.Group_Code= '" & gCompanyCode & "' AND " & _
                               "              M_Entity_Main.Fin_Entity_Main_Code='" & cboInvestingCo.Text("FIn_Entity_Main_Code") & "' " & _
                               "        UNION ALL " & _
                               "        SELECT Fin_CountryCode, Description, Fin_CountryCode, Fin_CountryCode, Description " & _
                               "        FROM M_Country WITH (NOLOCK) " & _
                               "        WHERE Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "                                 WHERE GroupCode = '" & gCompanyCode & "') " & _
                               "        UNION ALL " & _
                               "        SELECT Fin_CountryCode, Description, Fin_CountryCode, Fin_CountryCode, Description " & _
                               "        FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                               "             M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode " & _
                               "        WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "' " & _
                               "        UNION ALL " & _
                               "        SELECT A.Fin_Entity_Main_Code, A.Description, B.Imediate_Holding_Company_Code, " & _
                               "               C.Fin_CountryCode, C.Description " & _
                               "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                               "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                               "             INNER JOIN EntityMain R ON R.Fin_Entity_Main_Code = B.Imediate_Holding_Company_Code " & _
                               "             INNER JOIN M_Entity_Details_Country_Location AA WITH (NOLOCK) ON " & _
                               "             AA.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code " & _
                               "             INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=AA.Fin_CountryCode) " & _
                               "SELECT Fin_CountryCode, Descrip AS Description FROM EntityMain GROUP BY Fin_CountryCode, Descrip"
                    Else
                        ' Use New table from 26 Feb 
                        sSQL = "SELECT DISTINCT M_Country.Fin_CountryCode, M_Country.Description " & _
                               "FROM M_Entity_Details_Country_Location WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                               "     M_Entity_Details_Country_Location.Fin_CountryCode = M_Country.Fin_CountryCode " & _
                               "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                               "     M_Entity_Details_Country_Location.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                               "WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "' AND " & _
                               "      M_Entity_Main.Fin_Entity_Main_Code ='" & cboEntity.Text("FIn_Entity_Main_Code") & "' " & _
                               "UNION " & _
                               "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "                         WHERE GroupCode = '" & gCompanyCode & "') " & _
                               "UNION SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                               "     M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode " & _
                               "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "' " & _
                               "ORDER BY Description"
                    End If

                ' Customer assets match location except that the codes come from
                ' M_Entity_Details_Country_Assets.
                Case 7

                    If cboInvestingCo.Text > "" Then
                        sSQL = "WITH EntityMain (Fin_Entity_Main_Code, Description, SubGroup_Code, Fin_CountryCode, Descrip) AS " & _
                               "    ( " & _
                               "        SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                               "               Trx_Entity_History.Imediate_Holding_Company_Code, C.Fin_CountryCode, C.Description " & _
                               "        FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                               "             M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
                               "             INNER JOIN M_Entity_Details_Country_Assets AA WITH (NOLOCK) ON " & _
                               "             AA.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                               "             INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode = AA.Fin_CountryCode " & _
                               "        WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "' AND " & _
                               "              M_Entity_Main.Fin_Entity_Main_Code='" & cboInvestingCo.Text("FIn_Entity_Main_Code") & "' " & _
                               "        UNION ALL " & _
                               "        SELECT Fin_CountryCode, Description, Fin_CountryCode, Fin_CountryCode, Description " & _
                               "        FROM M_Country WITH (NOLOCK) " & _
                               "        WHERE Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "                                 WHERE GroupCode = '" & gCompanyCode & "') " & _
                               "        UNION ALL " & _
                               "        SELECT Fin_CountryCode, Description, Fin_CountryCode, Fin_CountryCode, Description " & _
                               "        FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                               "             M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode " & _
                               "        WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "' " & _
                               "        UNION ALL " & _
                               "        SELECT A.Fin_Entity_Main_Code, A.Description, B.Imediate_Holding_Company_Code, C.Fin_CountryCode, " & _
                               "               C.Description " & _
                               "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                               "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                               "             INNER JOIN EntityMain R ON R.Fin_Entity_Main_Code = B.Imediate_Holding_Company_Code " & _
                               "             INNER JOIN M_Entity_Details_Country_Assets AA WITH (NOLOCK) ON " & _
                               "             AA.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code " & _
                               "             INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=AA.Fin_CountryCode) " & _
                               "SELECT Fin_CountryCode, Descrip AS Description FROM EntityMain GROUP BY Fin_CountryCode, Descrip"

                    Else
                        ' Use New table from 26 Feb 
                        sSQL = "SELECT DISTINCT M_Country.Fin_CountryCode, M_Country.Description " & _
                               "FROM M_Entity_Details_Country_Assets WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                               "     M_Entity_Details_Country_Assets.Fin_CountryCode = M_Country.Fin_CountryCode " & _
                               "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                               "     M_Entity_Details_Country_Assets.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                               "WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "' AND " & _
                               "      M_Entity_Main.Fin_Entity_Main_Code ='" & cboEntity.Text("FIn_Entity_Main_Code") & "' " & _
                               "UNION " & _
                               "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "                         WHERE GroupCode = '" & gCompanyCode & "') " & _
                               "UNION SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                               "     M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode " & _
                               "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "' " & _
                               "ORDER BY Description"

                    End If
            End Select

            ' A column outside 5 to 7 leaves sSQL empty, so an empty string is returned, as it is
            ' after an error.
            gf_GetSegmentLookUpString = sSQL

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_GetSegmentLookUpString = ""
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Asks whether the current user group may save (blnIsSave True) or delete on the SegmentTrans
    ''' form. In both branches the form name is passed first and the user group second, even though
    ''' the local names are swapped in the delete branch. The local group value is copied back to
    ''' UserGroupId afterwards, and any error returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Dim sTForm, sUserGroupID As String
        Try


            gf_ValidateUserSecurities = True

            If blnIsSave Then
                ' The save right is checked with gf_ValidateAllowSaveForm.
                sTForm = "SegmentTrans" : sUserGroupID = UserGroupId
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(sTForm, sUserGroupID)
                UserGroupId = sUserGroupID
            Else
                ' Here sUserGroupID holds the form name and sTForm the user group, so the argument
                ' order still matches the save branch.
                sUserGroupID = "SegmentTrans" : sTForm = UserGroupId
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(sUserGroupID, sTForm)
                UserGroupId = sTForm
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
            Exit Function
        End Try
    End Function


End Class
