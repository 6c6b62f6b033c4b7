' Loads, checks, saves and deletes adjustment journals, which are kept as a header row in
' Trx_SOPLInvtAdj_Main and detail lines in Trx_SOPLInvtAdj_Detail, by reading and writing WinForms
' controls passed in by reference. gf_IntializeForm resets the screen and fills the summary list.
' gf_RetrieveRecord loads one header into the controls and then its lines into the detail grid.
' The public gf_Validate checks the header, the balance, each grid row and the segment codes, then
' the year and period locks. The public gf_SaveRecord opens a transaction, clears old detail
' lines, writes the header, inserts the grid lines, and then commits. Every query is scoped by the
' shared FMergeBusiness.clsData values (GroupId, CurrentYear, CurrentPeriod, LoginId), and the
' pclsJournalEntry helper is shared by all methods for control setup and segment checks.
Imports System.Data.SqlClient

''' <summary>
''' Inherits clsData. The parameterless base overrides are kept empty, and the real work is done by
''' overloads that take the screen's grid, lookup, text box and check box controls, so callers must
''' use those overloads.
''' </summary>
Public Class clsTrxSOPLInvtAdj
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' One helper per instance. It sets up the detail grid and lookups, filters the entity lookup,
    ''' builds segment lookup SQL, and decides whether an account must use the unclassified or
    ''' unallocated default codes.
    ''' </summary>
    Dim pclsJournalEntry As New FMergeBusiness.clsJournalEntry

#Region "New Codes OAC"

    ''' <summary>
    ''' The body is empty, so it returns the default False. The working checks are in the overload
    ''' that takes the form's controls.
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean
        'Overriding inherits function from BusinessLayer
    End Function

    Public Overrides Function gf_DeleteRecord() As Boolean
        'Overriding inherits function from BusinessLayer
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        'Overriding inherits function from BusinessLayer
    End Function

    ''' <summary>
    ''' The body is empty, so it returns Nothing. Records are loaded through the overload that takes
    ''' the record code and the controls.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As DataSet
        'Overriding inherits function from BusinessLayer
    End Function

    ''' <summary>
    ''' The body is empty, so it returns False. Saving goes through the overload that takes the
    ''' record code and the controls, and that overload manages the transaction.
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean
        'Overriding inherits function from BusinessLayer
    End Function

#End Region

#Region "New Function OAC Screen"

    ''' <summary>
    ''' Resets the whole screen. It prepares the detail grid, reloads the summary list of this
    ''' group's journals for the current fiscal year, shows only the current period, sets up the
    ''' lookups, and puts a fresh journal number in txtJournalNo. Any exception is passed to
    ''' gclsError.gf_ErrorHandler rather than thrown. gf_RetrieveRecord also calls this before it
    ''' fills in a stored record.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef txtJournalNo As DrateTix.FMerge_TextBox, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboAggregate As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sSQL As String
            Dim CurrentYr As String
            Dim DataSet As New DataSet
            Dim CheckBox As New CheckBox
            Dim dtData As DataTable
            'for default part - IAS 16
            CheckBox.Checked = True
            ' A throwaway CheckBox carries Checked = True into the shared grid setup. It is
            ' disposed as soon as the call returns, so only its state during that call counts.
            pclsJournalEntry.gf_IntializeForm(dgDetailEntry, CheckBox)
            CheckBox.Dispose()


            CurrentYr = FMergeBusiness.clsData.CurrentYear
            ' CurrentYear is pasted into a quoted SQL literal, so each single quote is doubled to
            ' keep the literal intact. For example, a value containing O'X would be sent as O''X.
            CurrentYr = CurrentYr.Replace("'", "''")

            ' B is the journal header. A supplies the entity name and E the subgroup name, and
            ' ISNULL shows '-' when either is missing. C and D (period and year) are joined so the
            ' WHERE clause keeps only journals of this group whose JournalDate lies inside the
            ' current fiscal year and inside a period's StartDate..EndDate. The year bounds go
            ' through CONVERT(char(25), …, 106) and back to DATETIME, which drops their time part.
            ' JournalDate is returned as char(20) in style 106 text.
            sSQL = "SELECT Fin_SOPLInvtAdj_Code, B.GroupCode, B.SubGroupCode, B.EntityCode, " & _
                  "ISNULL(E.Description, '-') AS Description, " & _
                  "       ISNULL(A.Description, '-') AS Entity, JournalNo, " & _
                  "CONVERT(char(20), JournalDate, 106) AS JournalDate, " & _
                  "       JournalType, Remarks, AggregateCode, FiscalPeriod " & _
                  "FROM M_Entity_Main A WITH (NOLOCK) RIGHT OUTER JOIN " & _
                  "Trx_SOPLInvtAdj_Main B WITH (NOLOCK) LEFT OUTER JOIN " & _
                  "     M_Period C WITH (NOLOCK) INNER JOIN M_Year D WITH (NOLOCK) ON " & _
                  "C.Fin_Year_Code = D.Fin_Year_Code ON " & _
                  "     B.JournalDate >= C.StartDate AND B.GroupCode = D.GroupCode " & _
                  "     LEFT OUTER JOIN M_Entity_Details E WITH (NOLOCK) ON " & _
                  "     B.SubGroupCode = E.Fin_Entity_Main_Code ON " & _
                  " A.Fin_Entity_Main_Code = B.EntityCode " & _
                  "WHERE B.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND D.FiscalYear = '" & CurrentYr & "' AND " & _
                  "      CONVERT(DATETIME, CONVERT(char(25), D.StartDate, 106)) <= JournalDate AND " & _
                  "      CONVERT(DATETIME, CONVERT(char(25), D.EndDate, 106)) >= JournalDate AND " & _
                  "      C.EndDate >= JournalDate AND C.StartDate <= JournalDate ORDER BY JournalNo, FiscalPeriod "

            With dgvSummary.dgvData
                'this section are for summary listing
                DataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
                .DataSource = DataSet.Tables(0)
                .Refresh()

                ' These columns are only hidden, not removed. They stay in the bound table, so
                ' code and the row filter below can still read keys such as Fin_SOPLInvtAdj_Code
                ' from the selected row.
                .Columns("Fin_SOPLInvtAdj_Code").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("JournalType").Visible = False
                .Columns("JournalDate").Visible = False

                .Columns("Description").HeaderText = "Group"
                .Columns("Entity").HeaderText = "Entity"
                .Columns("JournalNo").HeaderText = "Journal No"
                .Columns("FiscalPeriod").HeaderText = "Period"
                ' The width comes from the header length. Remarks keeps its column name as the
                ' header, so 7 characters × 27 gives 189. The aggregate header "Aggregate Code 2"
                ' is 16 characters × 12, which gives 192.
                .Columns("Remarks").Width = Len(.Columns("Remarks").HeaderText) * 27
                .Columns("AggregateCode").HeaderText = "Aggregate Code 2"
                .Columns("AggregateCode").Width = Len(.Columns("AggregateCode").HeaderText) * 12
                .Columns("Description").Width = 140
                .Columns("Entity").Width = 180
                .Columns("JournalNo").Width = 150
                .Columns("FiscalPeriod").Width = 50

            End With

            'nak buat filter based on period :)
            dgvSummary.chkFilterBy.Checked = True
            dtData = dgvSummary.dgvData.DataSource
            ' The period is concatenated without quotes, so the DataView compares FiscalPeriod as
            ' a number. For example, CurrentPeriod 3 gives the filter "FiscalPeriod = 3".
            ' Unticking chkFilterBy is the grid's own concern; this line only sets the initial
            ' filter.
            dtData.DefaultView.RowFilter = "FiscalPeriod = " & FMergeBusiness.clsData.CurrentPeriod & ""
            ' The same table is assigned back so the grid rebinds and shows the filtered
            ' DefaultView set on the line above.
            dgvSummary.dgvData.DataSource = dtData

            ' Prepares the header lookups (entity, investing company, period, aggregate) through
            ' the shared helper. It runs after the summary grid is filled, so a failure in the
            ' query above skips the lookup setup too.
            pclsJournalEntry.gf_IntializeForm(cboEntity, cboInvestingCo, cboPeriod, cboAggregate)

            txtJournalNo.Text = ""

            ' The last argument is False here and True in the detail save, which runs only for new
            ' records. So this call fills the box when the form is shown, and the save path uses
            ' the other mode.
            Call FMergeBusiness.clsExtended.gf_AutoNumber("SOPLInvtAdj", txtJournalNo, "", "", False)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        Finally
        End Try
    End Function

    ''' <summary>
    ''' Loads one journal into the screen. If the header row exists, the form is reset first and
    ''' then the header fields are filled. The detail grid is loaded in every case, so an unknown
    ''' code leaves the grid empty but the method still returns True. It returns False only when an
    ''' exception is handled.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef dtDate As DateTimePicker, ByRef txtRemarks As DrateTix.FMerge_TextBox, ByRef txtJournalNo As DrateTix.FMerge_TextBox, ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef txtAggregate As DrateTix.FMerge_TextBox, ByRef cboAggregate As DrateTix.FMerge_LookUp, ByRef chkIsGroup As CheckBox) As Boolean
        Try
            Dim sSQL As String
            Dim DataSet As DataSet

            ' The code is matched as a quoted string, with its quotes doubled, so a non-numeric
            ' code gives no rows rather than a conversion error in this query.
            sSQL = "SELECT * FROM Trx_SOPLInvtAdj_Main WITH (NOLOCK) WHERE Fin_SOPLInvtAdj_Code= '" & Replace(sFinCode, "'", "''") & "'"

            DataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With DataSet.Tables(0)
                If .Rows.Count > 0 Then
                    With .Rows(0)
                        ' The reset runs before any value is placed, because it clears the grid,
                        ' rebuilds the lookups and sets a new journal number. Calling it after the
                        ' field assignments would wipe them.
                        Call gf_IntializeForm(dgvSummary, dgDetailEntry, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod, cboAggregate)

                        ' The investing company is set first, and gf_FilterEntity is then given
                        ' both lookups before EntityCode is applied. This keeps the entity lookup
                        ' set up against the chosen investing company when the entity is selected.
                        cboInvestingCo.ReturnID(FMergeBusiness.clsExtended.IsDBStrNull(.Item("SubGroupCode")), "FIn_Entity_Main_Code")
                        pclsJournalEntry.gf_FilterEntity(cboEntity, cboInvestingCo)
                        cboEntity.ReturnID(FMergeBusiness.clsExtended.IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")

                        dtDate.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("JournalDate"))
                        txtJournalNo.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("JournalNo"))

                        txtRemarks.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("Remarks"))

                        ' A positive AggregateEntityCode means the aggregate belongs to an entity,
                        ' so the box is unticked and AggregateEntityCode is used. Otherwise (0 or
                        ' null) the group code is used. This mirrors the save branch on
                        ' chkIsGroup. The box is set before the helper call so the aggregate
                        ' lookup is prepared for that mode before its ID is chosen.
                        If FMergeBusiness.clsExtended.IsDBNumberNull(.Item("AggregateEntityCode")) > 0 Then
                            chkIsGroup.Checked = False
                            pclsJournalEntry.gf_IntializeForm(chkIsGroup, cboAggregate)
                            cboAggregate.Text = cboAggregate.ReturnID(FMergeBusiness.clsExtended.IsDBStrNull(.Item("AggregateEntityCode")), "Fin_Entity_Main_Code")
                        Else
                            chkIsGroup.Checked = True
                            pclsJournalEntry.gf_IntializeForm(chkIsGroup, cboAggregate)
                            cboAggregate.Text = cboAggregate.ReturnID(FMergeBusiness.clsExtended.IsDBStrNull(.Item("AggregateGroupCode")), "Fin_Entity_Main_Code")
                        End If
                        txtAggregate.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("AggregateCode"))

                    End With
                End If
            End With

            ' The detail lines are read separately and go straight into dgDetailEntry. Its return
            ' value is not checked here, because it reports its own errors.
            gf_RetrieveRecord(sFinCode, dgDetailEntry)


            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the detail grid from Trx_SOPLInvtAdj_Detail. The cell layout is fixed: 0 is the
    ''' account code and 1 the account name, both tagged with Fin_COA_Code. Cells 2 and 3 hold debit
    ''' and credit. Cells 4, 5 and 6 show the industry, location and asset descriptions, with their
    ''' codes in Tag. gf_Validate and pf_SaveDetail read these same indexes and tags, so the layout
    ''' must stay in step across all three.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim sSQL As String
            Dim DataSet As DataSet

            gf_RetrieveRecord = True
            DataSet = New DataSet

            ' The inner join to M_COA_LevelFour means a line whose account is missing from that
            ' table is not loaded. The left joins keep lines whose industry or country is blank,
            ' showing an empty description.
            sSQL = "SELECT A.Fin_COA_Code, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, A.Fin_IndustriesCode," & _
                  "        B.Description AS Chart, COA_Code, C.Description AS Ind, A.Fin_Customer_Location AS Loc," & _
                  "        D.Description AS DescLoc, A.Fin_Customer_Assets AS Asset, E.Description AS DescAsset" & " " & _
                  "FROM Trx_SOPLInvtAdj_Detail A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                  "     A.Fin_COA_Code = B.Fin_COA_Code" & " " & _
                  "     LEFT OUTER JOIN M_Industries C WITH (NOLOCK) ON A.Fin_IndustriesCode = C.Fin_IndustriesCode" & " " & _
                  "     LEFT OUTER JOIN M_Country D WITH (NOLOCK) ON D.Fin_CountryCode = A.Fin_Customer_Location" & " " & _
                  "     LEFT OUTER JOIN M_Country E WITH (NOLOCK) ON E.Fin_CountryCode = A.Fin_Customer_Assets" & " " & _
                  "WHERE Fin_SOPLInvtAdj_Code= '" & Replace(sFinCode, "'", "''") & "'"

            DataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            ' The grid is cleared before anything is checked, so a code with no lines, or a failed
            ' query result, leaves an empty grid rather than the previous record's lines.
            dgDetailEntry.Rows.Clear()

            With DataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' All blank rows are added in one call and then filled by index. Row n
                            ' of the grid always matches row n of the result.
                            dgDetailEntry.Rows.Add(.Rows.Count)
                            For RowCount As Integer = 0 To .Rows.Count - 1

                                With .Rows(RowCount)
                                    dgDetailEntry.Rows(RowCount).Cells(0).Value = .Item("COA_Code")
                                    dgDetailEntry.Rows(RowCount).Cells(1).Value = .Item("Chart")
                                    dgDetailEntry.Rows(RowCount).Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgDetailEntry.Rows(RowCount).Cells(1).Tag = .Item("Fin_COA_Code")
                                    ' The False flag formats the amount for display. pf_SaveDetail
                                    ' calls the same routine with True to turn the cell back into
                                    ' a stored number.
                                    dgDetailEntry.Rows(RowCount).Cells(2).Value = FMergeBusiness.clsExtended.FormatNumber(.Item("Debit"), False)
                                    dgDetailEntry.Rows(RowCount).Cells(3).Value = FMergeBusiness.clsExtended.FormatNumber(.Item("Credit"), False)
                                    dgDetailEntry.Rows(RowCount).Cells(4).Value = FMergeBusiness.clsExtended.IsDBStrNull(.Item("Ind"))
                                    dgDetailEntry.Rows(RowCount).Cells(4).Tag = FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_IndustriesCode"))
                                    dgDetailEntry.Rows(RowCount).Cells(5).Value = FMergeBusiness.clsExtended.IsDBStrNull(.Item("DescLoc"))
                                    dgDetailEntry.Rows(RowCount).Cells(5).Tag = FMergeBusiness.clsExtended.IsDBStrNull(.Item("Loc"))
                                    dgDetailEntry.Rows(RowCount).Cells(6).Value = FMergeBusiness.clsExtended.IsDBStrNull(.Item("DescAsset"))
                                    dgDetailEntry.Rows(RowCount).Cells(6).Tag = FMergeBusiness.clsExtended.IsDBStrNull(.Item("Asset"))
                                End With

                            Next

                            ' Clears the selection so no row is left highlighted after loading.
                            dgDetailEntry.ClearSelection()
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Errors here are reported to the user, and False is returned.
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the save checks in a fixed order. Header checks stop at the first failure and set one
    ''' ErrorProvider message. The row checks mark every bad cell before failing. The segment-code
    ''' checks come next, then the year lock and the record lock. BatchErrorStatus is filled only by
    ''' the two journal-number checks. A record code of 0 means a new record.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef txtTotalDebit As DrateTix.FMerge_TextBox, ByRef txtTotalCredit As DrateTix.FMerge_TextBox, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef ErrorProvider As ErrorProvider, ByRef txtJournalNo As DrateTix.FMerge_TextBox, ByRef dtpDate As DateTimePicker, ByRef cboAggregate As DrateTix.FMerge_LookUp, Optional ByVal iFinCode As Integer = 0, Optional ByRef BatchErrorStatus As String = "") As Boolean

        Try
            Dim iErrCount As Integer
            Dim intCounter As Integer
            Dim dstAccountType As DataSet
            Dim dstDefault As DataSet


            ' Only ErrorProvider marks are cleared here. Cell ErrorText set by an earlier run
            ' stays on the cells until the grid overwrites it.
            ErrorProvider.Clear()


            ' A space anywhere in the number is rejected, so "JV 001" fails while "JV001" passes.
            If txtJournalNo.Text.Contains(" ") Then
                Call ErrorProvider.SetError(txtJournalNo, FMergeBusiness.clsError.resourcesError.GetString("JournalNoBlankSpace"))
                BatchErrorStatus = FMergeBusiness.clsError.resourcesError.GetString("JournalNoBlankSpace")
                Return False
            End If

            ' The Integer code is passed to a String parameter, so VB converts it. For example, 0
            ' becomes "0", which the duplicate check treats as insert mode.
            If Not gf_Validate(iFinCode, txtJournalNo) Then
                Call ErrorProvider.SetError(txtJournalNo, FMergeBusiness.clsError.resourcesError.GetString("TrxJournalNoExist"))
                BatchErrorStatus = FMergeBusiness.clsError.resourcesError.GetString("TrxJournalNoExist")
                Return False
            End If

            ' Saving is refused until the group's profit and loss setup exists. The message is
            ' attached to the journal number box.
            If Not FMergeBusiness.clsExtended.gf_DetermineIsProfitAndLossExists() Then
                Call ErrorProvider.SetError(txtJournalNo, FMergeBusiness.clsError.resourcesError.GetString("ProfitAndLossBlank"))
                Return False
            End If

            ' Only both lookups being empty is an error. Either the investing company or the
            ' entity on its own is enough.
            If cboInvestingCo.Text = "" And cboEntity.Text = "" Then
                Call ErrorProvider.SetError(cboInvestingCo, FMergeBusiness.clsError.resourcesError.GetString("TrxJournalEntity"))
                Call ErrorProvider.SetError(cboEntity, FMergeBusiness.clsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            If cboAggregate.Text = "" Then 'IAS 16
                Call ErrorProvider.SetError(cboAggregate, FMergeBusiness.clsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            ' The totals are compared as text. Both boxes must be formatted the same way, because
            ' "1,000.00" and "1000.00" would count as different here.
            If Not txtTotalDebit.Text = txtTotalCredit.Text Then
                Call ErrorProvider.SetError(txtTotalDebit, FMergeBusiness.clsError.resourcesError.GetString("TrxJournalBalance"))
                Return False
            End If

            ' The totals are already known to be equal, so this in effect rejects a zero journal.
            If FMergeBusiness.clsExtended.IsDBNumberNull(txtTotalDebit.Text) = 0 Or FMergeBusiness.clsExtended.IsDBNumberNull(txtTotalCredit.Text) = 0 Then
                Call ErrorProvider.SetError(txtTotalDebit, FMergeBusiness.clsError.resourcesError.GetString("TrxJournalBalanceInvalid"))
                Return False
            End If

            If txtJournalNo.Text = "" Then
                Call ErrorProvider.SetError(txtJournalNo, FMergeBusiness.clsError.resourcesError.GetString("TrxJournalNo"))
                Return False
            End If


            ' The row pass flags every problem rather than stopping at the first. A row with a
            ' debit or credit needs an account code, and a row whose debit and credit cells both
            ' exist but are empty is flagged. Negative amounts are flagged too. A row with neither
            ' amount nor account passes, so blank trailing rows are allowed.
            iErrCount = 0
            With dgvDetails
                For intCounter = 0 To .Rows.Count - 1
                    If Not .Rows(intCounter).Cells(2).Value Is Nothing Then
                        If .Rows(intCounter).Cells(0).Value Is Nothing Or _
                            (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(intCounter).Cells(0).Value) = "") Then
                            .Rows(intCounter).Cells(0).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("TrxJournalAccCode")
                            iErrCount = iErrCount + 1
                        End If
                    End If

                    If Not .Rows(intCounter).Cells(3).Value Is Nothing Then
                        If .Rows(intCounter).Cells(0).Value Is Nothing Or (FMergeBusiness.clsExtended.IsDBStrNull(.Rows(intCounter).Cells(0).Value) = "") Then
                            .Rows(intCounter).Cells(0).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("TrxJournalAccCode")
                            iErrCount = iErrCount + 1
                        End If
                    End If

                    ' This uses And, not AndAlso, so both Is Nothing tests are always evaluated.
                    ' The result is the same here because neither side can throw.
                    If Not .Rows(intCounter).Cells(2).Value Is Nothing And Not .Rows(intCounter).Cells(3).Value Is Nothing Then
                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(intCounter).Cells(2).Value) = "" And FMergeBusiness.clsExtended.IsDBStrNull(.Rows(intCounter).Cells(3).Value) = "" Then
                            .Rows(intCounter).Cells(2).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("TrxJournalAmount")
                            iErrCount = iErrCount + 1
                        End If
                    End If

                    ' The sign check runs whether or not the cell has a value. IsDBNumberNull
                    ' turns the cell into a number first, so only a value below zero is marked.
                    If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(intCounter).Cells(2).Value) < 0 Then
                        .Rows(intCounter).Cells(2).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("PositiveAmtOnly")
                        iErrCount = iErrCount + 1
                    End If

                    If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(intCounter).Cells(3).Value) < 0 Then
                        .Rows(intCounter).Cells(3).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("PositiveAmtOnly")
                        iErrCount = iErrCount + 1
                    End If

                Next
            End With


            ' Any row error stops validation here, before the database is read for the segment
            ' checks.
            If iErrCount > 0 Then
                Return False
            End If

            iErrCount = 0
            ' The defaults stay "0" when the group has no M_GroupProfile_Extra row. In that case
            ' no tag can match them except "0".
            Dim sUnallocatedIndustry As String = "0"
            Dim sUnclassifiedIndustry As String = "0"
            Dim sUnallocatedCountry As String = "0"
            Dim sUnclassifiedCountry As String = "0"

            dstAccountType = New DataSet
            dstDefault = New DataSet
            Dim strSQL As String

            ' Lists every account of this group that has an account type, together with its
            ' segment settings. gf_CheckDSUncUna looks up each row's account in this set instead
            ' of querying once per row.
            strSQL = "SELECT Fin_COA_Code, BusinessSegment, CustomerLocation, CustomerAssets, AccountTypeCode" & " " & _
                 "FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                 "     M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode" & " " & _
                 "     INNER JOIN M_AccountType WITH (NOLOCK) ON" & " " & _
                 "     M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode" & " " & _
                 "WHERE M_COA_LevelFour.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                 "      M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL"

            dstAccountType = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)

            ' Reads the group's four default codes that the segment checks compare tags against.
            strSQL = "SELECT UnallocatedIndustry, UnclassifiedIndustry, UnallocatedCountry, UnclassifiedCountry" & " " & _
                  "FROM M_GroupProfile_Extra WITH (NOLOCK)" & " " & _
                  "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"

            dstDefault = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
            With dstDefault
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sUnallocatedIndustry = .Rows(0).Item("UnallocatedIndustry")
                            sUnclassifiedIndustry = .Rows(0).Item("UnclassifiedIndustry")
                            sUnallocatedCountry = .Rows(0).Item("UnallocatedCountry")
                            sUnclassifiedCountry = .Rows(0).Item("UnclassifiedCountry")
                        End If
                    End With
                End If
            End With

            ' Checks the industry (cell 4), location (cell 5) and asset (cell 6) codes against
            ' each account's setting. If the account demands the unclassified default, the tag
            ' must be set and equal that default. If it demands the unallocated default, the tag
            ' must equal that one. Otherwise the tag may be blank or any code except the two
            ' defaults. For example, with sUnclassifiedIndustry "12" and an account flagged
            ' unclassified, tag 7 gets InvalidUnclassifiedCOA and tag 12 passes.
            With dgvDetails
                For intCounter = 0 To .Rows.Count - 1
                    With .Rows(intCounter)
                        ' Rows with no account tag (0 or Nothing) skip every segment check. They
                        ' were already handled by the row pass above.
                        If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(0).Tag) = 0 Then
                            ' The column index 4 and the True flag ask whether this account's
                            ' industry must be the unclassified default. False on the next branch
                            ' asks about the unallocated default.
                            If pclsJournalEntry.gf_CheckDSUncUna(dstAccountType, .Cells(0).Tag, 4, True) Then
                                If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(4).Tag) > 0 Then
                                    .Cells(4).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrCount = iErrCount + 1
                                ElseIf Not .Cells(4).Tag = sUnclassifiedIndustry Then
                                    .Cells(4).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrCount = iErrCount + 1
                                End If

                            ElseIf pclsJournalEntry.gf_CheckDSUncUna(dstAccountType, .Cells(0).Tag, 4, False) Then
                                If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(4).Tag) > 0 Then
                                    .Cells(4).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                    iErrCount = iErrCount + 1
                                ElseIf Not .Cells(4).Tag = sUnallocatedIndustry Then
                                    .Cells(4).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                    iErrCount = iErrCount + 1
                                End If

                            Else
                                ' For an account with no default rule, a blank tag is allowed. A
                                ' set tag is rejected only if it equals one of the two industry
                                ' defaults.
                                If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(4).Tag) = 0 Then

                                    If .Cells(4).Tag = sUnclassifiedIndustry Then
                                        .Cells(4).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnclassified")
                                        iErrCount = iErrCount + 1
                                    ElseIf .Cells(4).Tag = sUnallocatedIndustry Then
                                        .Cells(4).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnallocated")
                                        iErrCount = iErrCount + 1
                                    End If
                                End If


                            End If

                            ' The location column uses the same three-way rule as the industry
                            ' column, but against the group's country defaults.
                            If pclsJournalEntry.gf_CheckDSUncUna(dstAccountType, .Cells(0).Tag, 5, True) Then
                                If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(5).Tag) > 0 Then
                                    .Cells(5).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrCount = iErrCount + 1
                                ElseIf Not .Cells(5).Tag = sUnclassifiedCountry Then
                                    .Cells(5).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrCount = iErrCount + 1
                                End If

                            ElseIf pclsJournalEntry.gf_CheckDSUncUna(dstAccountType, .Cells(0).Tag, 5, False) Then
                                If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(5).Tag) > 0 Then
                                    .Cells(5).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                    iErrCount = iErrCount + 1
                                ElseIf Not .Cells(5).Tag = sUnallocatedCountry Then
                                    .Cells(5).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                    iErrCount = iErrCount + 1
                                End If

                            Else
                                If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(5).Tag) = 0 Then
                                    If .Cells(5).Tag = sUnclassifiedCountry Then
                                        .Cells(5).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnclassified")
                                        iErrCount = iErrCount + 1
                                    ElseIf .Cells(5).Tag = sUnallocatedCountry Then
                                        .Cells(5).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnallocated")
                                        iErrCount = iErrCount + 1
                                    End If
                                End If

                            End If

                            ' The asset column is also checked against the country defaults,
                            ' matching the country lookup that gf_DatagridLookupColumn gives
                            ' column 6.
                            If pclsJournalEntry.gf_CheckDSUncUna(dstAccountType, .Cells(0).Tag, 6, True) Then
                                If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(6).Tag) > 0 Then
                                    .Cells(6).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrCount = iErrCount + 1
                                ElseIf Not .Cells(6).Tag = sUnclassifiedCountry Then
                                    .Cells(6).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrCount = iErrCount + 1
                                End If

                            ElseIf pclsJournalEntry.gf_CheckDSUncUna(dstAccountType, .Cells(0).Tag, 6, False) Then
                                If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(6).Tag) > 0 Then
                                    .Cells(6).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                    iErrCount = iErrCount + 1
                                ElseIf Not .Cells(6).Tag = sUnallocatedCountry Then
                                    .Cells(6).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                    iErrCount = iErrCount + 1
                                End If

                            Else
                                If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(6).Tag) = 0 Then
                                    If .Cells(6).Tag = sUnclassifiedCountry Then
                                        .Cells(6).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnclassified")
                                        iErrCount = iErrCount + 1
                                    ElseIf .Cells(6).Tag = sUnallocatedCountry Then
                                        .Cells(6).ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidUnallocated")
                                        iErrCount = iErrCount + 1
                                    End If
                                End If

                            End If
                        End If
                    End With
                Next
            End With

            ' Segment errors are shown on the cells, so the locks are only checked once every cell
            ' is clean.
            If iErrCount > 0 Then
                Return False
            End If

            ' Checks the date being saved against the year lock. It is given the date picker so it
            ' can mark that control if it fails.
            If Not FMergeBusiness.clsData.gf_ValidateYearLock(ErrorProvider, dtpDate, False) Then
                Return False
            End If

            ' The lock of the stored record is checked too, using the date it was saved with. So
            ' moving a locked record's date to an open period still fails here.
            If Not gf_ValidateYLRecord(ErrorProvider, iFinCode, False, dtpDate) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when no other journal of this group already uses the number in txtJournalNo. An
    ''' empty or "0" code counts as a new record and checks against every journal. A positive code
    ''' leaves out that record, so re-saving journal 42 under its own number passes.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef sFinCode As String, ByRef txtJournalNo As DrateTix.FMerge_TextBox) As Boolean
        Try
            Dim iFinCode As Integer
            Dim sSQL As String
            Dim DataSet As DataSet

            gf_Validate = True

            'If Validate journalcode is empty treat as insert mode
            'And if journal code is filled treat as update mode
            If sFinCode = "" Then
                iFinCode = 0
            Else
                ' A non-numeric code throws here. The catch then passes the error on to the
                ' caller's error handler.
                iFinCode = sFinCode
            End If

            ' Only a positive code adds the "<> code" condition. Both "" and "0" take the
            ' insert-mode query.
            If iFinCode > 0 Then
                sSQL = "SELECT JournalNo FROM Trx_SOPLInvtAdj_Main WITH (NOLOCK) WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND Fin_SOPLInvtAdj_Code <> " & iFinCode & " AND JournalNo = '" & Replace(txtJournalNo.Text, "'", "''") & "'"
            Else
                sSQL = "SELECT JournalNo FROM Trx_SOPLInvtAdj_Main WITH (NOLOCK) WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND JournalNo = '" & Replace(txtJournalNo.Text, "'", "''") & "'"
            End If

            DataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With DataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Return False
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            ' The error is thrown on so the public gf_Validate's catch reports it and returns
            ' False.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Checks whether the stored record's period is locked. An empty code means a new record and
    ''' returns True straight away. Otherwise the period covering the saved JournalDate is looked
    ''' up, staying "0" when none matches. The lock routine fills the message that is shown on
    ''' dtpDate. bIsDelete is passed through so the same check serves deleting.
    ''' </summary>
    Public Function gf_ValidateYLRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef dtpDate As DateTimePicker) As Boolean
        Dim sSQL As String
        Dim DataSet As DataSet
        Dim sFiscalPeriod As String
        Dim sFiscalMessageLockPeriod As String

        Try
            gf_ValidateYLRecord = True
            If sFinCode = "" Then
                Exit Function
            End If
            sFiscalPeriod = "0"

            DataSet = New DataSet

            ' The period is found from the JournalDate stored in the database, not from the date
            ' picker, so this reflects where the record sits now.
            sSQL = "SELECT Fin_Period_Code" & _
                  " FROM Trx_SOPLInvtAdj_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                  "     JournalDate >= StartDate AND JournalDate <=EndDate AND A.GroupCode = B.GroupCode" & _
                  " WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Fin_SOPLInvtAdj_Code = '" & Replace(sFinCode, "'", "''") & "'"


            DataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With DataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFiscalPeriod = .Rows(0).Item("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

            sFiscalMessageLockPeriod = ""

            If Not FMergeBusiness.clsData.gf_ValidateYearLockRecord(sFiscalPeriod, bIsDelete, True, sFiscalMessageLockPeriod) Then
                ErrorProvider.SetError(dtpDate, sFiscalMessageLockPeriod)
                gf_ValidateYLRecord = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Saves the record in one transaction. For an existing record the old detail lines are deleted
    ''' first, with bDelete False so no second transaction is opened. Then the header is written,
    ''' and then the grid lines are inserted, with a new journal number taken for inserts. Every
    ''' failure rolls back before False is returned. The detail overload rolls back itself before it
    ''' returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef dtDate As DateTimePicker, ByRef txtRemarks As DrateTix.FMerge_TextBox, ByRef txtJournalNo As DrateTix.FMerge_TextBox, ByRef txtAggregate As DrateTix.FMerge_TextBox, ByRef cboAggregate As DrateTix.FMerge_LookUp, ByRef chkIsGroup As CheckBox, ByRef ErrorProvider As ErrorProvider, ByRef sFormName As String) As Boolean

        Try
            FMergeBusiness.clsConnection.gf_BeginTrans()

            Dim sReturnJournalCode As String = ""

            ' The header row is kept and later updated in place. Only its detail lines are
            ' removed, so the re-insert does not duplicate them.
            If Not sFinCode = "" Then
                If Not gf_DeleteRecord(sFinCode, False, sFormName) Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            ' The header overload fills sReturnJournalCode with the new code on insert, or with
            ' sFinCode on update. The detail rows are then linked to that code.
            If Not gf_SaveRecord(sFinCode, cboEntity, cboInvestingCo, dtDate, txtRemarks, txtJournalNo, txtAggregate, cboAggregate, chkIsGroup, sReturnJournalCode, sFormName) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Return False
            End If

            If Not gf_SaveRecord(sFinCode, sReturnJournalCode, dgDetailEntry, dtDate, txtJournalNo) Then
                Return False
            End If

            ' Reached only when every step succeeded, so the detail delete, the header write and
            ' the line inserts become visible together.
            FMergeBusiness.clsConnection.gf_CommitTrans()

            Return True

        Catch ex As Exception
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the header through a stored procedure. An empty sFinCode runs the insert procedure
    ''' with an output parameter that returns the new code. Otherwise the update procedure runs with
    ''' the existing code, and a remark is made if the journal number changed. An audit row is
    ''' written before the procedure runs. Errors are reported, and False is returned.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef dtDate As DateTimePicker, ByRef txtRemarks As DrateTix.FMerge_TextBox, ByRef txtJournalNo As DrateTix.FMerge_TextBox, ByRef txtAggregate As DrateTix.FMerge_TextBox, ByRef cboAggregate As DrateTix.FMerge_LookUp, ByRef chkIsGroup As CheckBox, ByRef sReturnSOPLInvtAdjCode As String, ByRef sFormName As String) As Boolean
        Dim sStoredProcName As String
        Dim paramGroupCode As System.Data.SqlClient.SqlParameter
        Dim paramSubGroupCode As System.Data.SqlClient.SqlParameter
        Dim paramEntityCode As System.Data.SqlClient.SqlParameter
        Dim paramJournalType As System.Data.SqlClient.SqlParameter
        Dim paramJournalNo As System.Data.SqlClient.SqlParameter
        Dim paramRemarks As System.Data.SqlClient.SqlParameter
        Dim paramJournalDate As System.Data.SqlClient.SqlParameter
        Dim paramAggregateEntityCode As System.Data.SqlClient.SqlParameter
        Dim paramAggregateCode As System.Data.SqlClient.SqlParameter
        Dim paramAggregateGroupCode As System.Data.SqlClient.SqlParameter
        Dim paramLoginId As System.Data.SqlClient.SqlParameter
        Dim paramSOPLInvtAdjCode As System.Data.SqlClient.SqlParameter
        Dim sAction As String = ""
        Dim sNewJournalNo As String
        Dim sNewFiscalYear As String = ""
        Dim sNewFiscalPeriod As String = ""


        Dim sExistingJournalNo As String = ""
        Dim sExistingYear As String = ""
        Dim sExistingPeriod As String = ""

        Dim sRemarks As String = ""
        Try
            gf_SaveRecord = True
            'paging sql store procedure buat satu stu jap
            paramGroupCode = New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            paramSubGroupCode = New System.Data.SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            paramEntityCode = New System.Data.SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            paramJournalType = New System.Data.SqlClient.SqlParameter("@JournalType", SqlDbType.NVarChar)
            paramJournalNo = New System.Data.SqlClient.SqlParameter("@JournalNo", SqlDbType.NVarChar)
            paramRemarks = New System.Data.SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar)
            paramJournalDate = New System.Data.SqlClient.SqlParameter("@JournalDate", SqlDbType.DateTime)
            paramAggregateEntityCode = New System.Data.SqlClient.SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            paramAggregateCode = New System.Data.SqlClient.SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            paramAggregateGroupCode = New System.Data.SqlClient.SqlParameter("@AggregateGroupCode", SqlDbType.Int)
            paramLoginId = New System.Data.SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            paramSOPLInvtAdjCode = New System.Data.SqlClient.SqlParameter("@Fin_SOPLInvtAdj_ReturnCode", SqlDbType.Int)

            If sFinCode = "" Then
                sStoredProcName = "Finproc_Trx_SOPLInvtAdj_MainInsert"
                ' On insert the last parameter is an output, and its start value ends as 0. After
                ' the call it holds the code the procedure assigned.
                paramSOPLInvtAdjCode.Direction = ParameterDirection.Output
                paramSOPLInvtAdjCode.Value = ""
                paramSOPLInvtAdjCode.Value = 0

                sAction = "Insert"
            Else
                ' Reads the stored journal number so a change can be noted in the audit remark. It
                ' only writes these locals and does not touch the controls.
                gf_RetrieveExistingRecord(sFinCode, sExistingJournalNo, sExistingPeriod, sExistingYear)

                If Not sExistingJournalNo = txtJournalNo.Text Then
                    ' Chr(34) puts double quotes round both numbers. For example, renaming ADJ001
                    ' to ADJ002 gives: Inventory Adj no has been change from "ADJ001" to "ADJ002".
                    sRemarks = "Inventory Adj no has been change from " & Chr(34) & sExistingJournalNo & Chr(34) & " to " & Chr(34) & txtJournalNo.Text & Chr(34)
                End If

                sStoredProcName = "Finproc_Trx_SOPLInvtAdj_MainUpdate"
                ' On update the parameter is replaced by an input named @Fin_SOPLInvtAdj_Code
                ' holding the existing code. The same code is passed back to the caller for the
                ' detail rows.
                paramSOPLInvtAdjCode = New System.Data.SqlClient.SqlParameter("@Fin_SOPLInvtAdj_Code", SqlDbType.Int)
                paramSOPLInvtAdjCode.Value = sFinCode
                sReturnSOPLInvtAdjCode = sFinCode

                sAction = "Update"
            End If

            paramGroupCode.Value = FMergeBusiness.clsData.GroupId
            ' The selected entity IDs are read through each lookup's Text with the
            ' Fin_Entity_Main_Code column name.
            paramSubGroupCode.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")
            paramEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            paramJournalType.Value = "J"
            paramJournalNo.Value = txtJournalNo.Text
            paramRemarks.Value = txtRemarks.Text
            paramJournalDate.Value = dtDate.Value
            ' Exactly one of the two aggregate codes is non-zero: the group code when the box is
            ' ticked, otherwise the entity code. gf_RetrieveRecord reads them back by testing
            ' AggregateEntityCode > 0.
            If chkIsGroup.Checked Then
                paramAggregateEntityCode.Value = 0
                paramAggregateGroupCode.Value = cboAggregate.Text("Fin_Entity_Main_Code")
            Else
                paramAggregateEntityCode.Value = cboAggregate.Text("Fin_Entity_Main_Code")
                paramAggregateGroupCode.Value = 0
            End If
            paramAggregateCode.Value = txtAggregate.Text
            paramLoginId.Value = FMergeBusiness.clsData.LoginId

            ' Despite the variable name, this holds the journal date as "dd MMM yyyy" text.
            ' gf_RetrieveFiscalYearPeriod uses it to fill the fiscal year and period for the audit
            ' row.
            sNewJournalNo = Format(dtDate.Value, "dd MMM yyyy")
            FMergeBusiness.clsExtended.gf_RetrieveFiscalYearPeriod(sNewJournalNo, sNewFiscalYear, sNewFiscalPeriod)

            ' The audit row is written before the header. If it fails, False is returned with no
            ' header written, and the public save rolls back.
            If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", txtJournalNo.Text, "", "", "", "", sNewFiscalYear, sNewFiscalPeriod, sRemarks, sAction, True, "") Then
                Return False
            End If

            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcName, paramGroupCode, paramSubGroupCode, paramEntityCode, paramJournalType, paramJournalNo, paramRemarks, paramJournalDate, paramAggregateEntityCode, paramAggregateCode, paramAggregateGroupCode, paramLoginId, paramSOPLInvtAdjCode)

            If sFinCode = "" Then
                ' Only the insert path reads the output parameter. The update path already set the
                ' return code from sFinCode.
                sReturnSOPLInvtAdjCode = paramSOPLInvtAdjCode.Value
            End If

        Catch ex As Exception
            ' Errors make the header save return False. The public gf_SaveRecord then rolls back
            ' the whole transaction.
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts the grid lines under the header code and, for a new record only, takes the journal
    ''' number. It rolls back the transaction itself on any failure, so the public caller only has
    ''' to return False.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef sReturnJournalCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef dtDate As DateTimePicker, ByRef txtJournalNo As DrateTix.FMerge_TextBox) As Boolean
        Try
            If Not pf_SaveDetail(sReturnJournalCode, dgDetailEntry) Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Return False
            End If


            If sFinCode = "" Then

                ' This runs only when sFinCode is empty, after the lines are saved. Editing an
                ' existing journal never calls it.
                If Not FMergeBusiness.clsExtended.gf_AutoNumber("SOPLInvtAdj", txtJournalNo, "", "", True) Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    Return False
                End If

            End If

            Return True

        Catch ex As Exception
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Inserts one detail row per grid row that has an account code. Empty rows are skipped. The
    ''' parameter objects are created once and their values reset for each row. The forex rate is
    ''' fixed at 1, so a debit of 250 is also stored as a forex debit of 250. Any exception makes it
    ''' return False without reporting, and the caller then rolls back.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef FinCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sStoredProcName As String
        Dim paramInventoryAdjCode As System.Data.SqlClient.SqlParameter
        Dim paramCOA As System.Data.SqlClient.SqlParameter
        Dim paramDebit As System.Data.SqlClient.SqlParameter
        Dim paramCredit As System.Data.SqlClient.SqlParameter
        Dim paramForexRate As System.Data.SqlClient.SqlParameter
        Dim paramForexDebit As System.Data.SqlClient.SqlParameter
        Dim paramForexCredit As System.Data.SqlClient.SqlParameter
        Dim paramIndustriesCode As System.Data.SqlClient.SqlParameter
        Dim paramLocationCode As System.Data.SqlClient.SqlParameter
        Dim paramAssetsCode As System.Data.SqlClient.SqlParameter
        Dim intCounter As Integer

        Try
            pf_SaveDetail = True

            sStoredProcName = "Finproc_Trx_SOPLInvtAdj_DetailInsert"
            paramInventoryAdjCode = New System.Data.SqlClient.SqlParameter("@Fin_SOPLInvtAdj_Code", SqlDbType.Int)
            paramCOA = New System.Data.SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            paramDebit = New System.Data.SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            paramCredit = New System.Data.SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)
            paramForexRate = New System.Data.SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            paramForexDebit = New System.Data.SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            paramForexCredit = New System.Data.SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            paramIndustriesCode = New System.Data.SqlClient.SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            paramLocationCode = New System.Data.SqlClient.SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            paramAssetsCode = New System.Data.SqlClient.SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)

            With dgDetailEntry
                If .Rows.Count > 0 Then
                    For intCounter = 0 To .Rows.Count - 1
                        ' CStr turns a Nothing cell into "", so blank rows are skipped without a
                        ' null check.
                        If Not CStr(.Rows(intCounter).Cells(0).Value) = "" Then

                            paramInventoryAdjCode.Value = FinCode
                            ' The account ID comes from the cell's Tag, set by the lookup or by
                            ' gf_RetrieveRecord, not from the visible account code.
                            paramCOA.Value = .Rows(intCounter).Cells(0).Tag
                            ' FormatNumber with True turns the displayed text back into a number
                            ' for the Decimal parameter.
                            paramDebit.Value = FMergeBusiness.clsExtended.FormatNumber(.Rows(intCounter).Cells(2).Value, True)
                            paramCredit.Value = FMergeBusiness.clsExtended.FormatNumber(.Rows(intCounter).Cells(3).Value, True)
                            paramForexRate.Value = 1
                            paramForexDebit.Value = paramDebit.Value * paramForexRate.Value
                            paramForexCredit.Value = paramCredit.Value * paramForexRate.Value
                            ' A missing industry, location or asset tag is passed through
                            ' IsDBNumberNothing, so the Int parameters get a number rather than
                            ' Nothing.
                            paramIndustriesCode.Value = FMergeBusiness.clsExtended.IsDBNumberNothing(.Rows(intCounter).Cells(4).Tag)
                            paramLocationCode.Value = FMergeBusiness.clsExtended.IsDBNumberNothing(.Rows(intCounter).Cells(5).Tag)
                            paramAssetsCode.Value = FMergeBusiness.clsExtended.IsDBNumberNothing(.Rows(intCounter).Cells(6).Tag)

                            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcName, paramInventoryAdjCode, paramCOA, paramDebit, paramCredit, paramIndustriesCode, paramLocationCode, paramForexRate, paramForexDebit, paramForexCredit, paramAssetsCode)
                        End If
                    Next
                End If

            End With
        Catch ex As Exception
            pf_SaveDetail = False

        End Try
    End Function

    ''' <summary>
    ''' Looks up a record's journal number, fiscal year and fiscal period, using the period and year
    ''' whose dates cover its JournalDate. If no row matches, or an error occurs, the output
    ''' arguments keep whatever the caller passed in. Callers pass "" so they get "" in that case.
    ''' </summary>
    Public Sub gf_RetrieveExistingRecord(ByRef sFinCode As String, ByRef sExistingJournalNo As String, ByRef sExistingYear As String, ByRef sExistingPeriod As String)
        Try
            Dim sSQL As String
            Dim DataSet As DataSet

            DataSet = New DataSet

            sSQL = "SELECT JournalNo, FiscalYear, FiscalPeriod" & " " & _
                 "FROM Trx_SOPLInvtAdj_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                 "     A.GroupCode = B.GroupCode And JournalDate >= B.StartDate And JournalDate <= B.EndDate" & " " & _
                 "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code" & " " & _
                 "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Fin_SOPLInvtAdj_Code = '" & Replace(sFinCode, "'", "''") & "'"

            DataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            With DataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sExistingJournalNo = .Rows(0).Item("JournalNo")
                            sExistingYear = .Rows(0).Item("FiscalYear")
                            sExistingPeriod = .Rows(0).Item("FiscalPeriod")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Deletes a record or just its lines. An empty or "0" code returns True and does nothing. With
    ''' bDelete True it runs its own transaction: it deletes the lines, writes a Delete audit row,
    ''' deletes the header, then commits. With bDelete False it deletes only the lines and leaves
    ''' the transaction to the caller, as the save path needs.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean

        Dim paramInventoryAdjCode As System.Data.SqlClient.SqlParameter
        Dim sStoredProcName As String
        Dim sCurrentJournalNo As String = ""
        Dim sCurrentFiscalYear As String = ""
        Dim sCurrentFiscalPeriod As String = ""


        Try
            gf_DeleteRecord = True

            If sFinCode = "" Then Exit Function
            If sFinCode = "0" Then Exit Function


            paramInventoryAdjCode = New System.Data.SqlClient.SqlParameter("@Fin_SOPLInvtAdj_Code", SqlDbType.Int)

            ' A transaction is opened only for a full delete. During a save the caller's
            ' transaction is already open.
            If bDelete Then FMergeBusiness.clsConnection.gf_BeginTrans()
            sStoredProcName = "Finproc_Trx_SOPLInvtAdj_DetailDelete"
            paramInventoryAdjCode.Value = sFinCode
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcName, paramInventoryAdjCode)

            If bDelete Then
                ' The journal details for the audit row are read before the header is deleted,
                ' while the header still exists.
                gf_RetrieveExistingRecord(sFinCode, sCurrentJournalNo, sCurrentFiscalYear, sCurrentFiscalPeriod)

                If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", sCurrentJournalNo, "", "", "", "", sCurrentFiscalYear, sCurrentFiscalPeriod, "", "Delete", True, "") Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If

                sStoredProcName = "Finproc_Trx_SOPLInvtAdj_MainDelete"
                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcName, paramInventoryAdjCode)
            End If

            If bDelete Then FMergeBusiness.clsConnection.gf_CommitTrans()

        Catch ex As Exception
            ' The transaction is rolled back only if this method opened it. During a save the
            ' caller's catch or failure path does the rollback.
            If bDelete Then FMergeBusiness.clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function


    'function to filter the control on where condition
    Public Sub gf_FilterEntity(ByRef cboEntity As DrateTix.FMerge_LookUp, ByVal cboInvest As DrateTix.FMerge_LookUp)
        ' Limits the entity lookup to this group. Rows are grouped on entity code, description and
        ' subgroup so each entity appears once, even with several history rows.
        cboEntity.WhereClause = "WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
    End Sub

    ''' <summary>
    ''' Prepares the grid editor for the column being edited. Columns 0 and 1 get an account lookup,
    ''' and column 4 an industry lookup. Columns 5 and 6 get country lookups, limited to the group's
    ''' single default when the row's account demands one. Any other column gets only a number box
    ''' and returns early. Lookup columns also get AddNumberBox(False, 2, 0) after their lookup.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef ClickColumn As Integer, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp)

        'grabing sql just in case bsgroup wanna change.hat size
        Dim sql As String
        Dim sDisplayLookUpField As String
        Dim sGroupby As String

        Try
            sGroupby = ""

            Select Case ClickColumn
                Case 0, 1
                    'based on account code
                    sql = " SELECT M_COA_LevelFour.Fin_COA_Code,M_COA_LevelFour.COA_Code As [Account],M_COA_LevelFour.Description " & _
                          " FROM M_COA_LevelFour WITH (NOLOCK) " & _
                          " INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON dbo.M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                          " INNER JOIN dbo.M_COA_LevelTwo WITH (NOLOCK) ON dbo.M_COA_LevelThree.Fin_COA_LevelTwo_Code = dbo.M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                          " INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON dbo.M_COA_LevelTwo.Fin_COA_LevelOne_Code = dbo.M_COA_LevelOne.Fin_COA_LevelOne_Code "

                    ' Only this group's accounts with a level-one code from 60 to 91 inclusive are
                    ' offered. COA_Code is cast to a number so "100" sorts after "99" rather than
                    ' before "2".
                    sGroupby = "WHERE M_COA_LevelFour.GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND COA_LevelOne_Code BETWEEN 60 AND 91 " & _
                           " ORDER BY CAST(COA_Code as NUMERIC) "

                    ' Both account columns use the same query. Only the field shown differs: the
                    ' code in column 0 and the name in column 1.
                    If ClickColumn = 0 Then
                        sDisplayLookUpField = "Account"
                    Else
                        sDisplayLookUpField = "Description"
                    End If

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, sql, sGroupby, sDisplayLookUpField, "", "ObreRix", "M_COA_LevelFour", True)

                ' If the row already has an account, the account's setting decides the list. An
                ' unclassified rule offers only the group's unclassified industry, and an
                ' unallocated rule offers only the unallocated one. This matches what gf_Validate
                ' later requires. In every other case the helper builds the segment query, and
                ' sGroupby stays "".
                Case 4
                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        If pclsJournalEntry.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, True) Then
                            sql = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode"
                            sGroupby = "WHERE M_GroupProfile_Extra.GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"

                        ElseIf pclsJournalEntry.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, False) Then
                            sql = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode"
                            sGroupby = "WHERE M_GroupProfile_Extra.GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"

                        ElseIf cboInvestingCo.Text > "" Then
                            sql = pclsJournalEntry.gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)

                        Else
                            sql = pclsJournalEntry.gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                        End If
                    Else
                        If cboInvestingCo.Text > "" Then
                            sql = pclsJournalEntry.gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                        Else
                            sql = pclsJournalEntry.gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                        End If
                    End If
                    sDisplayLookUpField = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, sql, sGroupby, sDisplayLookUpField, "", "ObreRix", "M_Entity", True)

                ' The location column follows the same rule, using the group's unclassified and
                ' unallocated country defaults from M_GroupProfile_Extra.
                Case 5
                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        If pclsJournalEntry.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, True) Then
                            sql = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode"
                            sGroupby = "WHERE M_GroupProfile_Extra.GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"

                        ElseIf pclsJournalEntry.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, False) Then
                            sql = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode"
                            sGroupby = "WHERE M_GroupProfile_Extra.GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"

                        Else
                            sql = pclsJournalEntry.gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                            sGroupby = ""
                        End If
                    Else
                        sql = pclsJournalEntry.gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                        sGroupby = ""
                    End If

                    sDisplayLookUpField = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, sql, sGroupby, sDisplayLookUpField, "", "ObreRix", "M_Entity", True)

                ' The asset column also offers the country defaults, which matches the
                ' country-based check gf_Validate applies to cell 6.
                Case 6
                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        If pclsJournalEntry.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, True) Then
                            sql = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode"
                            sGroupby = "WHERE M_GroupProfile_Extra.GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"

                        ElseIf pclsJournalEntry.gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, False) Then
                            sql = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode"
                            sGroupby = "WHERE M_GroupProfile_Extra.GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"

                        ElseIf cboInvestingCo.Text > "" Then
                            sql = pclsJournalEntry.gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)

                        Else
                            sql = pclsJournalEntry.gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                        End If
                    Else
                        If cboInvestingCo.Text > "" Then
                            sql = pclsJournalEntry.gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                        Else
                            sql = pclsJournalEntry.gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                        End If
                    End If

                    sDisplayLookUpField = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, sql, sGroupby, sDisplayLookUpField, "", "ObreRix", "M_Entity", True)

                Case Else
                    'It's must be double :)
                    dgDetailEntry.AddNumberBox(False, 0, 0)
                    Exit Sub
            End Select

            dgDetailEntry.AddNumberBox(False, 2, 0)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks whether the current user group may save (blnIsSave True) or delete (False) the form
    ''' identified by sCode. The group ID is passed through a local and written back, so any change
    ''' the check makes lands in clsData.UserGroupId. An exception is reported, and access is
    ''' refused.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef sCode As String, ByRef blnIsSave As Boolean) As Boolean
        Try
            Dim strUserGroupId As String

            gf_ValidateUserSecurities = True

            If blnIsSave Then
                strUserGroupId = FMergeBusiness.clsData.UserGroupId
                gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowSaveForm(sCode, strUserGroupId)
                FMergeBusiness.clsData.UserGroupId = strUserGroupId
            Else
                strUserGroupId = FMergeBusiness.clsData.UserGroupId
                gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowDeleteForm(sCode, strUserGroupId)
                FMergeBusiness.clsData.UserGroupId = strUserGroupId
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Applies the same pattern to batch-process permission. The group ID goes through a local and
    ''' back into clsData, and any exception refuses access.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities(ByRef sCode As String) As Boolean
        Try
            Dim strUserGroupId As String


            gf_ValidateBatchProcessUserSecurities = True

            strUserGroupId = FMergeBusiness.clsData.UserGroupId
            gf_ValidateBatchProcessUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowProcessForm(sCode, strUserGroupId)
            FMergeBusiness.clsData.UserGroupId = strUserGroupId


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

#End Region

End Class
