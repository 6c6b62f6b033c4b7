' Shared data helpers for the consolidation forms. They build lookup SQL for the industry and
' country segment columns, and run a copy-journal wizard flow.
' gf_WizardCopyConsoleJournalInitialize fills a journal grid that has a "Select" checkbox column.
' One of three Generate methods then reads the chosen journal or journals from that grid and
' writes per-account net amounts into a result grid, through the shared private
' gf_WizardCopyConsoleJr_Generate_JournalDetails. The other members are stand-alone checks and
' lookups: opening year, other logged-in keys or pending operations, fiscal period and year codes,
' entity description matching, and combo pairs that must differ. Every query is scoped by the
' inherited GroupId or gCompanyCode, and the CYTD and previous-year generators share the one
' pclsWReversalJournalEntryRatio instance to turn the journal grid into a code list.
Imports System.Windows.Forms
Imports DrateTix
Public Class clsCommonUseCode
    Inherits clsData

    ''' <summary>
    ''' Used only by the CYTD and previous-year generators. Its gf_InitializeJournalCode reads
    ''' dgvJournal and returns the journal codes as a single string, which each caller then places
    ''' in an IN list or a stored-procedure parameter.
    ''' </summary>
    Private pclsWReversalJournalEntryRatio As New clsWReversalJournalEntryRatio

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Returns SQL text, not data, for the lookup behind the clicked grid column: 4 is industry, 5
    ''' is location country and 6 is country of asset. Any other column number leaves the string
    ''' empty. Each column has two variants. When an investing company is chosen, the query spans
    ''' every entity in the group. Otherwise it is limited to the entity in cboEntity. Both variants
    ''' also add the group's adjustment code from M_GroupProfile_Extra, so that code is always
    ''' offered. The ByRef arguments are only read.
    ''' </summary>
    Public Function gf_GetEntrySegmentLookUpString _
    (ByRef intClickColumn As Integer, _
    ByRef cboEntity As FMerge_LookUp, _
    ByRef cboInvestingCo As FMerge_LookUp) As String
        Try
            gf_GetEntrySegmentLookUpString = ""
            Dim sSQLString As String
            sSQLString = ""
            Select Case intClickColumn
                Case 4  'Industry Code
                    ' A VB string comparison with "" is true for any non-empty text, so any
                    ' investing-company text at all switches to the group-wide query.
                    If cboInvestingCo.Text > "" Then
                        ' UNION ALL keeps duplicates inside the CTE, and the outer GROUP BY
                        ' collapses them. For example, if the adjustment industry is also linked
                        ' to an entity, it appears twice in EntityMain but only once in the
                        ' result. This variant has no ORDER BY, unlike the entity-limited one.
                        sSQLString = ";WITH EntityMain (Fin_IndustriesCode, Descrip) AS " & _
                                    "    ( " & _
                                    "        SELECT DISTINCT B.Fin_IndustriesCode, C.Description " & _
                                    "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details_Industries B WITH (NOLOCK) ON " & _
                                    "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                                    "             INNER JOIN M_Industries C WITH (NOLOCK) ON B.Fin_IndustriesCode = C.Fin_IndustriesCode " & _
                                    "        WHERE Group_Code = '" & GroupId & "' " & _
                                    "        UNION ALL " & _
                                    "        SELECT M.Fin_IndustriesCode, M.Description FROM M_Industries AS M WITH (NOLOCK) " & _
                                    "        WHERE M.Fin_IndustriesCode = (SELECT AdjustmentIndustry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                    "                                      WHERE GroupCode = '" & GroupId & "')" & _
                                    "    ) SELECT Fin_IndustriesCode, Descrip AS Description FROM EntityMain GROUP BY Fin_IndustriesCode, Descrip"
                    Else
                        ' Entity-limited industries: the entity code from the lookup has its
                        ' quotes doubled before being embedded. The group filter is on
                        ' M_Industries.GroupCode here, whereas the two country variants filter on
                        ' M_Entity_Main.Group_Code. UNION (not UNION ALL) removes the duplicate if
                        ' the adjustment industry is already linked, and results are sorted by
                        ' Description.
                        sSQLString = "SELECT DISTINCT M_Industries.Fin_IndustriesCode, M_Industries.Description " & _
                                    "FROM M_Entity_Details_Industries WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                                     "     M_Entity_Details_Industries.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode " & _
                                     "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                     "     M_Entity_Details_Industries.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code" & _
                                     " WHERE M_Industries.GroupCode = '" & GroupId & "' AND " & _
                                     "       M_Entity_Main.Fin_Entity_Main_Code ='" & Replace(cboEntity.Text("FIn_Entity_Main_Code"), "'", "''") & "'" & _
                                     " UNION" & _
                                     " SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK)" & _
                                     " WHERE Fin_IndustriesCode = (SELECT AdjustmentIndustry FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                     "                             WHERE GroupCode = '" & GroupId & "')" & _
                                     " ORDER BY Description"
                    End If
                ' Location country reads M_Entity_Details_Country_Location. The adjustment row
                ' comes from AdjustmentCountry, the same column that the country-of-asset case
                ' uses.
                Case 5  'Location Country
                    If cboInvestingCo.Text > "" Then
                        ' Same shape as the industry CTE: every group entity's location countries
                        ' plus the adjustment country, deduplicated by GROUP BY and left unsorted.
                        sSQLString = ";WITH EntityMain (Fin_CountryCode, Descrip) AS " & _
                                    "    ( " & _
                                    "        SELECT DISTINCT B.Fin_CountryCode, C.Description " & _
                                    "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details_Country_Location B WITH (NOLOCK) ON " & _
                                    "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                                    "             INNER JOIN M_Country C WITH (NOLOCK) ON B.Fin_CountryCode = C.Fin_CountryCode " & _
                                    "        WHERE Group_Code = '" & GroupId & "' " & _
                                    "        UNION ALL " & _
                                    "        SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) " & _
                                    "        WHERE Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                    "        WHERE GroupCode = '" & GroupId & "') " & _
                                    "    ) SELECT Fin_CountryCode, Descrip AS Description FROM EntityMain GROUP BY Fin_CountryCode, Descrip"
                    Else
                        ' Location countries for the one selected entity, plus the adjustment
                        ' country, with duplicates removed by UNION and sorted by Description.
                        sSQLString = "SELECT DISTINCT M_Country.Fin_CountryCode, M_Country.Description " & _
                                     "FROM M_Entity_Details_Country_Location WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                     "     M_Entity_Details_Country_Location.Fin_CountryCode = M_Country.Fin_CountryCode " & _
                                     "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                     "     M_Entity_Details_Country_Location.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code" & _
                                     " WHERE M_Entity_Main.Group_Code='" & GroupId & "' AND " & _
                                     "       M_Entity_Main.Fin_Entity_Main_Code ='" & Replace(cboEntity.Text("FIn_Entity_Main_Code"), "'", "''") & "'" & _
                                     " UNION " & _
                                     "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK)" & _
                                     " WHERE Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                     "                          WHERE GroupCode = '" & GroupId & "')" & _
                                     " ORDER BY Description"
                    End If
                ' Country of asset differs from location country only in the detail table,
                ' M_Entity_Details_Country_Assets. The adjustment country is shared by both.
                Case 6  'Country of Asset
                    If cboInvestingCo.Text > "" Then
                        ' Group-wide asset countries plus the adjustment country, merged by GROUP
                        ' BY, with no ordering applied.
                        sSQLString = ";WITH EntityMain (Fin_CountryCode, Descrip) AS " & _
                                    "    ( " & _
                                    "        SELECT DISTINCT B.Fin_CountryCode, C.Description " & _
                                    "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details_Country_Assets B WITH (NOLOCK) ON " & _
                                    "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                                    "             INNER JOIN M_Country C WITH (NOLOCK) ON B.Fin_CountryCode = C.Fin_CountryCode " & _
                                    "        WHERE Group_Code = '" & GroupId & "' " & _
                                    "        UNION ALL " & _
                                    "        SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) " & _
                                    "        WHERE Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                    "                                 WHERE GroupCode = '" & GroupId & "') " & _
                                    "    ) SELECT Fin_CountryCode, Descrip AS Description FROM EntityMain GROUP BY Fin_CountryCode, Descrip"
                    Else
                        ' Entity-limited asset countries plus the adjustment country, deduplicated
                        ' and ordered by Description.
                        sSQLString = "SELECT DISTINCT M_Country.Fin_CountryCode, M_Country.Description " & _
                                     "FROM M_Entity_Details_Country_Assets WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                     "     M_Entity_Details_Country_Assets.Fin_CountryCode = M_Country.Fin_CountryCode " & _
                                     "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                     "     M_Entity_Details_Country_Assets.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code" & _
                                     " WHERE M_Entity_Main.Group_Code='" & GroupId & "' AND " & _
                                     "       M_Entity_Main.Fin_Entity_Main_Code ='" & Replace(cboEntity.Text("FIn_Entity_Main_Code"), "'", "''") & "'" & _
                                     " UNION" & _
                                     " SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK)" & _
                                     " WHERE Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                     "                          WHERE GroupCode = '" & GroupId & "')" & _
                                     " ORDER BY Description"
                    End If
            End Select
            ' Reached for every column number. Unmatched columns return the empty string that was
            ' set before the Select Case.
            gf_GetEntrySegmentLookUpString = sSQLString
        Catch Exp As Exception
            ' Any failure is shown through the shared error handler, and the caller gets an empty
            ' string instead of partial SQL.
            gclsError.gf_ErrorHandler(Exp, True)
            gf_GetEntrySegmentLookUpString = ""
        End Try
    End Function

    ''' <summary>
    ''' Sends the wizard's choices to the stored procedure as typed parameters: the period from the
    ''' lookup, the three radio buttons and two checkboxes as bits, plus the filter text, type and
    ''' reporting group. The returned table is then handed to the detail method to shape the journal
    ''' grid. Any exception returns False without a message, and so does a failure reported by the
    ''' detail method. The ByRef arguments are never reassigned.
    ''' </summary>
    Public Function gf_WizardCopyConsoleJournalInitialize _
    (ByRef dgvJournal As DrateTix.FMerge_DataGridViewEntry, _
    ByRef cboPeriod As DrateTix.FMerge_LookUp, _
    ByRef cboGroup As DrateTix.FMerge_LookUp, _
    ByRef rbtnCurrent As System.Windows.Forms.RadioButton, _
    ByRef rbtnCYTD As System.Windows.Forms.RadioButton, _
    ByRef rbtnPreviousYear As System.Windows.Forms.RadioButton, _
    ByRef chkFilterCopyData As System.Windows.Forms.CheckBox, _
    ByRef sFilter As String, _
    ByRef iType As Integer, _
    ByRef iReportingGroup As Integer, _
    ByRef chkRptGrpExclu As System.Windows.Forms.CheckBox) _
    As Boolean
        Try
            Dim lDataSet As DataSet
            Dim pCmdPara_Group As SqlClient.SqlParameter
            Dim pCmdPara_Period As SqlClient.SqlParameter
            Dim pCmdPara_IsCurrent As SqlClient.SqlParameter
            Dim pCmdPara_IsCYTD As SqlClient.SqlParameter
            Dim pCmdPara_IsPreviousYear As SqlClient.SqlParameter
            Dim pCmdPara_IsFilterCopyData As SqlClient.SqlParameter
            Dim pCmdPara_FilterText As SqlClient.SqlParameter
            Dim pCmdPara_iType As SqlClient.SqlParameter
            Dim pCmdPara_iReportingGroup As SqlClient.SqlParameter
            Dim pCmdPara_bRptGrpExclusion As SqlClient.SqlParameter
            pCmdPara_Group = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            pCmdPara_Period = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            pCmdPara_IsCurrent = New SqlClient.SqlParameter("@IsCurrent", SqlDbType.Bit)
            pCmdPara_IsCYTD = New SqlClient.SqlParameter("@IsCYTD", SqlDbType.Bit)
            pCmdPara_IsPreviousYear = New SqlClient.SqlParameter("@IsPreviousYear", SqlDbType.Bit)
            pCmdPara_IsFilterCopyData = New SqlClient.SqlParameter("@IsFilterCopyData", SqlDbType.Bit)
            pCmdPara_FilterText = New SqlClient.SqlParameter("@FilterText", SqlDbType.NVarChar, 200)
            pCmdPara_iType = New SqlClient.SqlParameter("@iType", SqlDbType.Int)
            pCmdPara_iReportingGroup = New SqlClient.SqlParameter("@iReportingGroup", SqlDbType.Int)
            pCmdPara_bRptGrpExclusion = New SqlClient.SqlParameter("@bRptGrpExclusion", SqlDbType.Bit)

            ' GroupId is inherited, and the Int parameter type makes the provider convert it when
            ' the command runs.
            pCmdPara_Group.Value = GroupId
            ' Text with a column name reads that column of the selected lookup row. Here it is the
            ' period key, which becomes the Int @FinPeriodCode.
            pCmdPara_Period.Value = cboPeriod.Text("Fin_Period_Code")
            ' Checked is Boolean, which maps directly onto the Bit parameters. Which of Current,
            ' CYTD or PreviousYear is on decides the mode inside the procedure.
            pCmdPara_IsCurrent.Value = rbtnCurrent.Checked
            pCmdPara_IsCYTD.Value = rbtnCYTD.Checked
            pCmdPara_IsPreviousYear.Value = rbtnPreviousYear.Checked
            pCmdPara_IsFilterCopyData.Value = chkFilterCopyData.Checked
            pCmdPara_FilterText.Value = sFilter
            pCmdPara_iType.Value = iType
            pCmdPara_iReportingGroup.Value = iReportingGroup
            pCmdPara_bRptGrpExclusion.Value = chkRptGrpExclu.Checked

            ' The parameters are passed in this order to the connection helper. The result's first
            ' table must carry the column names the detail method addresses.
            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_BI_KeyFinancial_CopyJournalEntry_Select", pCmdPara_Group, pCmdPara_Period, pCmdPara_IsCurrent, pCmdPara_IsCYTD, pCmdPara_IsPreviousYear, pCmdPara_IsFilterCopyData, pCmdPara_FilterText, pCmdPara_iType, pCmdPara_iReportingGroup, pCmdPara_bRptGrpExclusion)
            If gf_WizardCopyConsoleJournalInitializeDetail(dgvJournal, lDataSet) = False Then
                Return False
            End If
            Return True
        Catch Exp As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebinds dgvJournal to the first table and lays out the grid. It adds an editable "Select"
    ''' checkbox column, hides the key and helper columns, and renames and sizes the visible ones as
    ''' read-only. Every column it names must exist in the result. A missing one, or a dataset with
    ''' no tables, ends in the catch and returns False.
    ''' </summary>
    Private Function gf_WizardCopyConsoleJournalInitializeDetail _
    (ByRef dgvJournal As DrateTix.FMerge_DataGridViewEntry, _
    ByRef lDataSet As DataSet) _
    As Boolean
        Dim CheckBoxColumn As DataGridViewCheckBoxColumn
        Try
            CheckBoxColumn = New DataGridViewCheckBoxColumn
            With CheckBoxColumn
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
                .Width = 60
            End With

            With dgvJournal
                ' Clearing first drops the checkbox column added by an earlier call. Without it,
                ' each re-initialisation would add another "Select" column beside the rebound
                ' data.
                .Columns.Clear()
                .DataSource = lDataSet.Tables(0)
                .Refresh()
                ' Added after binding, so the unbound checkbox column is appended after the
                ' columns that came from the table.
                .Columns.Add(CheckBoxColumn)
                ' Fin_JournalCode is hidden but still read later:
                ' gf_WizardCopyConsoleJr_Generate_Journal_Current takes it from this column by
                ' name.
                .Columns("Fin_JournalCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("JournalType").Visible = False
                .Columns("Remarks").Visible = False

                ' Only these four data columns are shown with friendly headers. All of them are
                ' made read-only so that only the Select checkbox can be edited.
                .Columns("Description").HeaderText = "Group"
                .Columns("Description").Width = 160
                .Columns("Description").ReadOnly = True
                .Columns("JournalNo").HeaderText = "Journal No"
                .Columns("JournalNo").Width = 90
                .Columns("JournalNo").ReadOnly = True
                .Columns("JournalDate").HeaderText = "Journal Date"
                .Columns("JournalDate").Width = 120
                .Columns("JournalDate").ReadOnly = True
                .Columns("AggregateCode").HeaderText = "Aggregate Code 2"
                .Columns("AggregateCode").Width = 120
                .Columns("AggregateCode").ReadOnly = True
            End With
            ' Wrapping lets long group descriptions in the 160-pixel column show on several lines.
            dgvJournal.DefaultCellStyle.WrapMode = DataGridViewTriState.True

            Return True
        Catch exp As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the result for a single journal: the row at iRowIndex in dgvJournal. It sums debits
    ''' and credits per level-four account and fills dgResult through the shared details routine.
    ''' The catch block is empty, so an exception makes the function return False, the Boolean
    ''' default, and shows no message.
    ''' </summary>
    Public Function gf_WizardCopyConsoleJr_Generate_Journal_Current _
    (ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
    ByRef iRowIndex As Integer, _
    ByRef dgvJournal As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim sSQLString As String
            Dim lDataSet As New DataSet
            Dim sJournalCode As String
            ' Existing result rows are cleared before refilling, so each call replaces the
            ' previous output.
            dgResult.Rows.Clear()
            ' The journal key comes from the hidden Fin_JournalCode cell that the detail method
            ' left in the grid. iRowIndex must be a valid row index.
            sJournalCode = clsExtended.IsDBStrNull(dgvJournal.Rows(iRowIndex).Cells("Fin_JournalCode").Value)
            ' The inner joins drop journal lines whose account has no M_COA_LevelFour row. ISNULL
            ' inside SUM treats missing amounts as 0, and the outer ISNULL covers an account whose
            ' amounts are all null. For example, debits of 100, null and 50 on one account give
            ' Debit 150.
            sSQLString = "SELECT B.Fin_COA_Code, COA_Code, C.Description, " & _
                         "ISNULL(SUM(ISNULL(Debit,0)),0) AS Debit, " & _
                         "       ISNULL(SUM(ISNULL(Credit,0)),0) AS Credit" & _
                         " FROM Trx_Journal_Main A WITH (NOLOCK) INNER JOIN Trx_Journal_Details B WITH (NOLOCK) ON " & _
                         "     A.Fin_JournalCode = B.Fin_JournalCode " & _
                         "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON B.Fin_COA_Code = C.Fin_COA_Code" & _
                         " WHERE A.GroupCode = '" & GroupId & "' AND A.Fin_JournalCode = '" & Replace(sJournalCode, "'", "''") & "'" & _
                         " GROUP BY B.Fin_COA_Code, COA_Code, C.Description"
            ' The dataset goes to the details routine unchanged. An empty result leaves dgResult
            ' with no rows, and True is still returned.
            lDataSet = clsConnection.gf_ExecuteDataset(sSQLString)
            gf_WizardCopyConsoleJr_Generate_JournalDetails(lDataSet, dgResult)
            Return True
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Builds the result from every journal that the ratio helper collects from dgvJournal. Amounts
    ''' are summed per account across all those journals. Unlike the single-journal version, errors
    ''' are shown through the error handler and the function returns False.
    ''' </summary>
    Public Function gf_WizardCopyConsoleJr_Generate_JournalCYTD _
    (ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
    ByRef dgvJournal As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim sSQLString As String
            Dim lDataSet As New DataSet
            Dim sJournalCode As String
            dgResult.Rows.Clear()
            ' The returned string is pasted verbatim inside IN ( ), so it must already be a valid
            ' SQL list of journal codes.
            sJournalCode = pclsWReversalJournalEntryRatio.gf_InitializeJournalCode(dgvJournal)
            sSQLString = "SELECT B.Fin_COA_Code, COA_Code, C.Description, " & _
                         "ISNULL(SUM(ISNULL(Debit,0)),0) AS Debit, " & _
                         "       ISNULL(SUM(ISNULL(Credit,0)),0) AS Credit" & _
                         " FROM Trx_Journal_Main A WITH (NOLOCK) INNER JOIN Trx_Journal_Details B WITH (NOLOCK) ON " & _
                         "     A.Fin_JournalCode = B.Fin_JournalCode " & _
                         "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON B.Fin_COA_Code = C.Fin_COA_Code" & _
                         " WHERE A.GroupCode = '" & GroupId & "' AND A.Fin_JournalCode IN (" & sJournalCode & ")" & _
                         " GROUP BY B.Fin_COA_Code, COA_Code, C.Description"
            ' Each account appears once, with its debit and credit totals spanning all the listed
            ' journals, before netting in the details routine.
            lDataSet = clsConnection.gf_ExecuteDataset(sSQLString)
            gf_WizardCopyConsoleJr_Generate_JournalDetails(lDataSet, dgResult)
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Previous-year mode passes the same journal code list, together with the group and period, to
    ''' a stored procedure instead of inline SQL. The procedure's first table must supply COA_Code,
    ''' Description, Fin_COA_Code, Debit and Credit, because the details routine reads those columns
    ''' by name.
    ''' </summary>
    Public Function gf_WizardCopyConsoleJr_Generate_JournalPreviousYear _
    (ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
    ByRef dgvJournal As DrateTix.FMerge_DataGridViewEntry, _
    ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim lDataSet As New DataSet
            Dim sJournalCode As String
            Dim pCmdPara_GroupCode As SqlClient.SqlParameter
            Dim pCmdPara_Period As SqlClient.SqlParameter
            Dim pCmdPara_JournalCode As SqlClient.SqlParameter
            dgResult.Rows.Clear()
            sJournalCode = pclsWReversalJournalEntryRatio.gf_InitializeJournalCode(dgvJournal)

            pCmdPara_GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            pCmdPara_Period = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            ' The code list travels as one NVarChar(500) value, and the procedure is left to
            ' interpret it.
            pCmdPara_JournalCode = New SqlClient.SqlParameter("@FinJournalCode", SqlDbType.NVarChar, 500)

            pCmdPara_GroupCode.Value = GroupId
            pCmdPara_Period.Value = cboPeriod.Text("Fin_Period_Code")
            pCmdPara_JournalCode.Value = sJournalCode
            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
            "Movement_BI_KeyFinancial_CopyJournalEntry_PreviousYear", _
            pCmdPara_GroupCode, pCmdPara_Period, pCmdPara_JournalCode)
            gf_WizardCopyConsoleJr_Generate_JournalDetails(lDataSet, dgResult)
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends one dgResult row per source row. Cells 0 and 1 hold the account code and
    ''' description, and both cells carry Fin_COA_Code in Tag. Cell 5 or cell 6 receives the net
    ''' amount. Nothing is cleared here; the three Generate callers do that first. The empty catch
    ''' means an error stops filling quietly, leaving the rows already added.
    ''' </summary>
    Private Sub gf_WizardCopyConsoleJr_Generate_JournalDetails _
    (ByRef lDataSet As DataSet, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry)
        Try
            Dim lRow As DataGridViewRow
            Dim lDataRow As DataRow
            Dim j As Integer
            Dim drCurrent As Double
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For j = 0 To .Rows.Count - 1
                                lDataRow = .Rows(j)
                                dgResult.Rows.Add()
                                lRow = dgResult.Rows(dgResult.RowCount - 1)
                                lRow.Cells(0).Value = lDataRow("COA_Code")
                                lRow.Cells(1).Value = lDataRow("Description")
                                lRow.Cells(0).Tag = lDataRow("Fin_COA_Code")
                                lRow.Cells(1).Tag = lDataRow("Fin_COA_Code")

                                ' The net is Debit minus Credit. A positive net goes to cell 5 and
                                ' a zero or negative net goes to cell 6, so each row shows the
                                ' amount on one side only. Examples: Debit 1200.6 and Credit 200
                                ' give 1000.6, rounded to 1001 in cell 5. Debit 300 and Credit
                                ' 450.4 give -150.4, rounded to -150 and negated to 150 in cell 6.
                                drCurrent = 0
                                drCurrent = clsExtended.IsDBNumberNull(lDataRow("Debit")) - clsExtended.IsDBNumberNull(lDataRow("Credit"))
                                If drCurrent > 0 Then
                                    ' Math.Round with 0 digits uses round-half-to-even, so a net
                                    ' of 2.5 shows as 2 and a net of 3.5 shows as 4.
                                    lRow.Cells(5).Value = clsExtended.FormatNumber(Math.Round(drCurrent, 0), False)
                                    lRow.Cells(6).Value = 0
                                Else
                                    ' A zero net lands here, giving a formatted 0 in both cell 5
                                    ' and cell 6.
                                    lRow.Cells(5).Value = clsExtended.FormatNumber(0, False)
                                    lRow.Cells(6).Value = clsExtended.FormatNumber(Math.Round(drCurrent, 0) * -1, False)
                                End If
                                lDataRow = Nothing
                            Next
                        End If
                    End With
                End If
            End With
        Catch Exp As Exception

        End Try
    End Sub

    ''' <summary>
    ''' True only when CurrentYear equals the fiscal year of the group's year row with the smallest
    ''' Fin_Year_Code. It takes two queries: one finds that code, and the next reads its FiscalYear.
    ''' The comparison is exact string equality, so formatting differences make it False. On error
    ''' the handler shows the message and the initial False stands.
    ''' </summary>
    Public Function gf_checkOpeningYear() As Boolean
        Try
            Dim strYear As String
            Dim lDataSet As New DataSet
            Dim strMinYear As String
            Dim stryear1 As String
            Dim stryearCode As String
            gf_checkOpeningYear = False
            strYear = ""
            strMinYear = ""
            ' "0" is the code used in the second query if the first returns no rows.
            stryearCode = "0"
            stryear1 = CurrentYear
            strYear = "SELECT MIN(Fin_Year_Code) AS Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'"
            lDataSet = clsConnection.gf_ExecuteDataset(strYear)
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            stryearCode = clsExtended.IsDBStrNull(.Rows(0).Item("Fin_Year_Code"))
                        End If
                    End With
                End If
            End With
            strYear = "SELECT FiscalYear FROM M_Year WITH (NOLOCK) WHERE Fin_Year_Code = '" & stryearCode & "'"
            ' The first dataset is disposed before the variable is reused for the FiscalYear
            ' lookup.
            lDataSet.Dispose()
            lDataSet = clsConnection.gf_ExecuteDataset(strYear)
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strMinYear = clsExtended.IsDBStrNull(.Rows(0).Item("FiscalYear"))
                        End If
                    End With
                End If
            End With
            If stryear1 = strMinYear Then
                gf_checkOpeningYear = True
            End If
        Catch Exp As Exception
            gclsError.gf_ErrorHandler(Exp, True)
        End Try
    End Function

    ''' <summary>
    ''' Appends rows to dgResult from the first table without clearing it, in one of two layouts.
    ''' The normal layout puts Debit and Credit in cells 2 and 3. It also fills the three named
    ''' segment columns, with the description in Value and the code in Tag, so dgResult must have
    ''' columns named IndustriesCode, CustomerLocation and CustomerAssets. The supporting-schedule
    ''' layout fills no segment columns. Instead it sets cell 4 to 1 and puts formatted copies of
    ''' Debit and Credit in cells 5 and 6. Neither layout nets the two amounts the way the journal
    ''' details routine does.
    ''' </summary>
    Public Sub gs_InitializeAssociatesJr(ByRef lDataset As DataSet, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef blnIsSupportingSchedule As Boolean)
        Try
            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim i As Integer
                            Dim lRow As DataGridViewRow
                            For i = 0 To .Rows.Count - 1
                                dgResult.Rows.Add()
                                lRow = dgResult.Rows(dgResult.RowCount - 1)
                                If blnIsSupportingSchedule = False Then
                                    lRow.Cells(0).Value = .Rows(i).Item("COA_Code")
                                    lRow.Cells(1).Value = .Rows(i).Item("Level4")
                                    lRow.Cells(0).Tag = .Rows(i).Item("Fin_COA_Code")
                                    lRow.Cells(1).Tag = .Rows(i).Item("Fin_COA_Code")
                                    lRow.Cells(2).Value = .Rows(i).Item("Debit")
                                    lRow.Cells(3).Value = .Rows(i).Item("Credit")

                                    lRow.Cells("IndustriesCode").Value = .Rows(i).Item("IndustriesDesc")
                                    lRow.Cells("IndustriesCode").Tag = .Rows(i).Item("Fin_IndustriesCode")
                                    lRow.Cells("CustomerLocation").Value = .Rows(i).Item("CustomerLocation")
                                    lRow.Cells("CustomerLocation").Tag = .Rows(i).Item("Fin_Customer_Location")
                                    lRow.Cells("CustomerAssets").Value = .Rows(i).Item("CustomerAssets")
                                    lRow.Cells("CustomerAssets").Tag = .Rows(i).Item("Fin_Customer_Assets")
                                Else
                                    lRow.Cells(0).Value = .Rows(i).Item("COA_Code")
                                    lRow.Cells(1).Value = .Rows(i).Item("Level4")
                                    lRow.Cells(0).Tag = .Rows(i).Item("Fin_COA_Code")
                                    lRow.Cells(1).Tag = .Rows(i).Item("Fin_COA_Code")
                                    lRow.Cells(2).Value = .Rows(i).Item("Debit")
                                    lRow.Cells(3).Value = .Rows(i).Item("Credit")
                                    lRow.Cells(4).Value = 1
                                    lRow.Cells(5).Value = clsExtended.FormatNumber(.Rows(i).Item("Debit"), False)
                                    lRow.Cells(6).Value = clsExtended.FormatNumber(.Rows(i).Item("Credit"), False)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Errors are shown, and any rows added before the failure remain in the grid.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the selected period's FiscalPeriod, padded to two characters. For example, "7"
    ''' becomes "07", while "12" is left as is. It filters on gCompanyCode rather than GroupId. No
    ''' matching row, or any failure, returns an empty string.
    ''' </summary>
    Public Function gf_RetriveExportSelectedFiscalPeriod _
    (ByRef cboPeriod As FMerge_LookUp) As String
        Try
            gf_RetriveExportSelectedFiscalPeriod = ""
            Dim lDataset As New DataSet
            Dim sSQLString As String
            sSQLString = "SELECT FiscalPeriod FROM M_Period WITH (NOLOCK) WHERE " & _
                         "GroupCode = '" & gCompanyCode & "' AND " & _
                         "Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"
            lDataset = clsConnection.gf_ExecuteDataset(sSQLString)
            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The value is converted implicitly to String. A value that cannot
                            ' convert raises an exception, and the catch turns that into "".
                            gf_RetriveExportSelectedFiscalPeriod = .Rows(0).Item("FiscalPeriod")
                            If gf_RetriveExportSelectedFiscalPeriod.Length = 1 Then
                                gf_RetriveExportSelectedFiscalPeriod = "0" & gf_RetriveExportSelectedFiscalPeriod
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetriveExportSelectedFiscalPeriod = ""
        End Try
    End Function

    ''' <summary>
    ''' Gate before an exclusive operation. iType selects backup (0), delete (1) or group-profile
    ''' update (2), as the message keys show. It fails if any other login key is registered for this
    ''' company, or if the system-setting column for that operation is non-zero. Each failure shows
    ''' a warning keyed by iType. Only passing both checks keeps the initial True. Exceptions return
    ''' False without a message.
    ''' </summary>
    Public Function gf_ValidateSystemNetwork(ByRef iType As Integer) As Boolean
        Try
            gf_ValidateSystemNetwork = True

            Dim intCount As Integer
            Dim lDataSet As New DataSet
            Dim sSQL As String
            Dim strmsgbox As String
            Dim strActivationKey As String
            strmsgbox = ""
            intCount = 0
            Dim intCountDB As Integer
            intCountDB = 0
            strActivationKey = gActivationKey
            ' The session's activation key has its quotes doubled before being embedded in the
            ' filter.
            strActivationKey = strActivationKey.Replace("'", "''")
            ' The query counts rows for this company whose LogInKey differs from our own. ISNULL
            ' maps a null GroupCode to 0 before the comparison.
            sSQL = "SELECT COUNT(*) FROM M_SystemNetwork WITH (NOLOCK) WHERE LogInKey <> '" & strActivationKey & "' AND ISNULL(GroupCode,0) = '" & gCompanyCode & "'"
            lDataSet = clsConnection.gf_ExecuteDataset(sSQL)
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' COUNT(*) always yields exactly one row, so Rows(0) is read without a row
                        ' check.
                        intCount = .Rows(0).Item(0)
                    End With
                End If
            End With

            If intCount <> 0 Then
                Select Case iType
                    Case 0
                        strmsgbox = "NoForceBackup"
                    Case 1
                        strmsgbox = "NoForceDelete"
                    Case 2
                        strmsgbox = "NoForceUpGroProfile"
                End Select

                gclsError.gf_ErrorHandler(strmsgbox, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_ValidateSystemNetwork = False
                Exit Function
            End If
            ' The three settings are aliased Col0 to Col2 in the same order as iType, so the
            ' column can be picked by building the name.
            sSQL = "SELECT ISNULL(Fin_BackUp_GroupCode,0) AS Col0, ISNULL(Fin_Delete_GroupCode,0) AS Col1," & _
                   "        ISNULL(Fin_UpdateGrpProfile_GroupCode,0) AS Col2 FROM M_SystemSetting WITH (NOLOCK)"
            lDataSet = clsConnection.gf_ExecuteDataset(sSQL)
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' For example, iType 1 reads Col1, which is Fin_Delete_GroupCode. An
                            ' iType outside 0 to 2 names a missing column, and the catch returns
                            ' False.
                            intCountDB = .Rows(0).Item("Col" & iType)
                        End If
                    End With
                End If
            End With
            If intCountDB <> 0 Then
                Select Case iType
                    Case 0
                        strmsgbox = "OthBackupFileDetected"
                    Case 1
                        strmsgbox = "OthDeleteFileDetected"
                    Case 2
                        strmsgbox = "OthUpdateFileDetected"
                End Select
                gclsError.gf_ErrorHandler(strmsgbox, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_ValidateSystemNetwork = False
                Exit Function
            End If
        Catch exp As Exception
            gf_ValidateSystemNetwork = False
        End Try
    End Function

    ''' <summary>
    ''' Maps a period code to its Fin_Year_Code through M_Period, without a group filter. An unknown
    ''' code, or any error, returns "".
    ''' </summary>
    Public Function gf_GetFinYearCode _
    (ByRef sFInPeriodCode As String) As String
        Try
            Dim lDataSet As New DataSet
            Dim sSQLString As String
            gf_GetFinYearCode = ""
            sSQLString = "SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) WHERE " & _
            "Fin_Period_Code = '" & Replace(sFInPeriodCode, "'", "''") & "'"
            lDataSet = clsConnection.gf_ExecuteDataset(sSQLString)
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_GetFinYearCode = .Rows(0).Item("Fin_Year_Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_GetFinYearCode = ""
        End Try
    End Function
    ''' <summary>
    ''' Looks up an exact Description among the group's main entities (tagged 'No') and its
    ''' reference entities (tagged 'Yes'). On a match it writes the code and the tag back through
    ''' the ByRef arguments and returns True. With no match they keep their incoming values and
    ''' False is returned. There is no ORDER BY, so if both tables hold the same description, which
    ''' row comes first is up to the database.
    ''' </summary>
    Public Function gf_ValidatedEntityRefEntity _
   (ByRef sDesc As String, _
   ByRef sFinCode As String, _
   ByRef sIsReferenceEntity As String) As Boolean
        Try
            gf_ValidatedEntityRefEntity = False
            Dim sSQL As String
            sSQL = ""
            Dim lDataset As New DataSet
            Dim sDescipital As String
            sDescipital = sDesc
            ' Quotes are doubled on a copy, so the caller's sDesc is not changed.
            sDescipital = sDescipital.Replace("'", "''")

            sSQL = ";WITH tblTemp(Fin_Entity_Main_Code, Description, EntityReference) AS " & _
                   "    ( " & _
                   "        SELECT Fin_Entity_Main_Code, Description, 'No' FROM M_Entity_Main WITH (NOLOCK) " & _
                   "        WHERE Group_Code = '" & GroupId & "' " & _
                   "        UNION ALL " & _
                   "        SELECT Fin_EntityReference_Code, Description, 'Yes' FROM M_EntityReference WITH (NOLOCK) " & _
                   "        WHERE GroupCode = '" & GroupId & "' " & _
                   "    ) SELECT * FROM tblTemp WHERE Description = '" & sDescipital & "'"

            lDataset = clsConnection.gf_ExecuteDataset(sSQL)
            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinCode = .Rows(0).Item("Fin_Entity_Main_Code")
                            sIsReferenceEntity = .Rows(0).Item("EntityReference")
                            gf_ValidatedEntityRefEntity = True
                        End If
                    End With
                End If
            End With
        Catch exp As Exception
            gf_ValidatedEntityRefEntity = False
        End Try
    End Function
    ''' <summary>
    ''' Fails when both lookups return the same Fin_Entity_Main_Code, which includes two identical
    ''' empty values. The error icon is shown on the selling combo, using the BuySellSameEntity
    ''' resource text. ErrorProvider is cleared first, so errors set by earlier checks disappear
    ''' even when this check passes.
    ''' </summary>
    Public Function gf_ValidateBuyingSellingEntity _
    (ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
     ByRef cboSellingEntity As DrateTix.FMerge_LookUp, _
     ByRef cboBuyingEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sSellingEntity As String
            Dim sBuyingEntity As String
            ErrorProvider.Clear()
            gf_ValidateBuyingSellingEntity = True

            sSellingEntity = cboSellingEntity.Text("Fin_Entity_Main_Code")
            sBuyingEntity = cboBuyingEntity.Text("Fin_Entity_Main_Code")
            If sBuyingEntity = sSellingEntity Then
                ErrorProvider.SetError(cboSellingEntity, clsError.resourcesError.GetString("BuySellSameEntity"))
                gf_ValidateBuyingSellingEntity = False
                Exit Function
            End If


        Catch Exp As Exception
            ' The False passed to the handler, as opposed to True elsewhere in this class, selects
            ' a different reporting mode for this exception, and the validation is then treated as
            ' failed.
            gclsError.gf_ErrorHandler(Exp, False)
            gf_ValidateBuyingSellingEntity = False
        End Try


    End Function

    ''' <summary>
    ''' Same rule as the buying/selling check, applied to the entity and the investing company.
    ''' Equal codes set the EntInvCoSameEntity error on cboInvestCo and return False, after any
    ''' earlier ErrorProvider errors have been cleared.
    ''' </summary>
    Public Function gf_ValidateEntityInvCo _
     (ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
      ByRef cboEntity As DrateTix.FMerge_LookUp, _
      ByRef cboInvestCo As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sEntity As String
            Dim sInvestCo As String
            ErrorProvider.Clear()
            gf_ValidateEntityInvCo = True

            sEntity = cboEntity.Text("Fin_Entity_Main_Code")
            sInvestCo = cboInvestCo.Text("Fin_Entity_Main_Code")
            If sEntity = sInvestCo Then
                ErrorProvider.SetError(cboInvestCo, clsError.resourcesError.GetString("EntInvCoSameEntity"))
                gf_ValidateEntityInvCo = False
                Exit Function
            End If


        Catch Exp As Exception
            gclsError.gf_ErrorHandler(Exp, False)
            gf_ValidateEntityInvCo = False
        End Try


    End Function
End Class
