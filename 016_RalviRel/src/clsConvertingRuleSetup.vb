' Backs a Windows Forms screen for converting rules. Each rule has a header (rule code,
' description, entity, effective period) and a grid of detail lines that map an account on a
' worksheet to debit, credit and offset accounts. The initialize overloads build the summary grid,
' the entity and period lookups and the ten detail columns, and the retrieve-for-update overload
' refills them from the database. gf_Validate checks the header, the grid and period clashes, and
' can hand back the code of a clashing rule in sExistingFinCode. gf_SaveRecord then deletes that
' rule after saving. Saving an existing rule deletes its detail lines and reinserts them from the
' grid inside one transaction, unless the caller runs a batch.
Imports System
Imports System.Text
Imports System.Windows.Forms
Imports System.Data
Imports FMergeBusiness

Public Class clsConvertingRuleSetup : Inherits clsData

    ''' <summary>
    ''' Copied from TransactionYearType by the main initializer and read by the different-year
    ''' branch of the period initializer to pick the lookup's return column. The main initializer
    ''' therefore has to run first. Until it does, the field is Nothing and that branch falls
    ''' through to "FiscalPeriod".
    ''' </summary>
    Public pgTransactionYearType As String

#Region "Overridable Methods"
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region

#Region "Intialize Form"

    ''' <summary>
    ''' Prepares the whole screen. If dgDetailEntry is Nothing, only the year box is filled, and the
    ''' Boolean function returns False because Return Nothing converts to False. Otherwise it
    ''' captures the year type, rebuilds the detail columns, binds the summary grid when one is
    ''' given, configures the entity lookup and loads periods through the same-year path.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef txtYearLock As DrateTix.FMerge_TextBox, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label) As Boolean
        Try
            If dgDetailEntry Is Nothing Then
                txtYearLock.Text = CurrentYear
                Return Nothing
            End If

            pgTransactionYearType = TransactionYearType

            gf_IntializeForm(dgDetailEntry)

            If Not dgvSummary Is Nothing Then
                ' Passing Nothing with "Initialize" takes the list branch of
                ' gf_RetrieveRuleMainRecord. It returns every rule in the group, sorted by entity,
                ' then newest fiscal year and newest period first.
                Dim dtTemp As DataSet = gf_RetrieveRuleMainRecord(Nothing, "Initialize")

                With dgvSummary.dgvData
                    .DataSource = dtTemp.Tables(0)
                    .Refresh()

                    ' These key and code columns stay in the bound table and stay readable from
                    ' each row, but the user does not see them.
                    .Columns("Fin_ConvertingRuleCode").Visible = False
                    .Columns("GroupCode").Visible = False
                    .Columns("EntityCode").Visible = False
                    .Columns("Fin_Year_Code").Visible = False
                    .Columns("Fin_Period_Code").Visible = False

                    .Columns("ConvertingRuleCode").HeaderText = "Rule Code"
                    .Columns("ConvertingRuleDescription").HeaderText = "Description"
                    .Columns("Entity").HeaderText = "Entity"
                    .Columns("FiscalYear").HeaderText = "Effective Year"
                    .Columns("FiscalPeriod").HeaderText = "Effective Period"
                End With

                dgvSummary.chkFilterBy.Checked = True
            End If

            'Get Entity Code information.
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' Joins entity history to the entity master. Grouping by code, description and
                ' SubGroup_Code collapses repeated history rows. An entity recorded under more
                ' than one sub-group still yields one row per sub-group.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description " & _
                                    "FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                    "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' " & _
                               "Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                ' The box displays the description, while other methods read the entity key
                ' through cboEntity.Text("Fin_Entity_Main_Code") when building queries.
                .ReturnValue = "Description"
            End With

            ' bSameYear True sends the period lookup through the shared clsExtended helper instead
            ' of the stored procedure used for rules in other years.
            gf_IntializeForm(cboPeriod, lblPeriod, True, "")
            txtYearLock.Text = CurrentYear
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the period lookup and its label in one of two ways. When bSameYear is True, each
    ''' control is filled only if it is present. When it is False, the lookup is pointed at a stored
    ''' procedure filtered by year type, group and sYear, and it is disabled. In that branch both
    ''' cboPeriod and lblPeriod must not be Nothing, because neither is checked there. Errors go to
    ''' the shared error handler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label, Optional ByRef bSameYear As Boolean = True, Optional ByRef sYear As String = "") As Boolean
        Try
            If bSameYear = True Then
                If Not cboPeriod Is Nothing Then
                    clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
                End If

                If Not lblPeriod Is Nothing Then
                    lblPeriod.Text = TransactionYearType
                End If
            Else
                ' sYear reaches the @CurrentYear parameter. The retrieve-for-update overload
                ' passes the rule's effective year here, so the list covers that year rather than
                ' the working year.
                Dim paramSQL As SqlClient.SqlParameter = New SqlClient.SqlParameter("@TransactionYearType", SqlDbType.NVarChar, 20)
                Dim paramSQL1 As SqlClient.SqlParameter = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
                Dim paramSQL2 As SqlClient.SqlParameter = New SqlClient.SqlParameter("@CurrentYear", SqlDbType.NVarChar, 20)
                paramSQL.Value = pgTransactionYearType
                paramSQL1.Value = GroupId
                paramSQL2.Value = sYear
                With cboPeriod
                    .QuerryType = 1
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "Finproc_LookUp_SelectPeriod"
                    .SQLParam(New SqlClient.SqlParameter() {paramSQL, paramSQL1, paramSQL2})
                    ' The lookup's return column follows the year type. For example, "Year" shows
                    ' FiscalYear, "Quarter" shows Fin_Quater_Code, and any other value, including
                    ' Nothing, shows FiscalPeriod.
                    If pgTransactionYearType = "Year" Then
                        .ReturnValue = "FiscalYear"
                    ElseIf pgTransactionYearType = "Quarter" Then
                        .ReturnValue = "Fin_Quater_Code"
                    Else
                        .ReturnValue = "FiscalPeriod"
                    End If
                    ' The period of a rule from a different year is displayed but cannot be
                    ' re-picked from this lookup.
                    .Enabled = False
                End With
                lblPeriod.Text = TransactionYearType
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the detail grid from scratch with ten columns. Rows are cleared before columns, so
    ''' no stale data survives. Columns 0 to 8 are lookup columns and column 9 is a checkbox. Many
    ''' other methods address these columns both by index (1, 3, 5, 7 and 0 to 8) and by name, so
    ''' reordering them means changing the validation, lookup and retrieve code too. Any exception
    ''' is swallowed silently.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            With dgDetailEntry
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Worksheet Name"
                ' The Tag of a column is the key field the lookup returns for it. Column 0 returns
                ' the worksheet key, and every account column returns AccSource.
                .Columns(0).Tag = "Fin_WorksheetNameCode"
                .Columns(0).Name = "WorksheetNameCode"
                ' Each width is the header length times a fixed factor. For example, "Worksheet
                ' Name" (14 characters) × 1 gives 14 pixels, and "Acc Code" (8 characters) × 40
                ' gives 320 pixels.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 1

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Acc Code"
                ' Code and description columns share the AccSource tag. Picking from either one
                ' yields the account key, and the partner cell is later filled by
                ' gf_GetChartOfAccDesc.
                .Columns(1).Tag = "AccSource"
                .Columns(1).Name = "AccCode"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 40

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Acc Desc"
                .Columns(2).Tag = "AccSource"
                .Columns(2).Name = "AccDesc"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 30

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Debit Bal Code"
                .Columns(3).Tag = "AccSource"
                .Columns(3).Name = "DebitBalCode"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 15

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Debit Bal Desc"
                .Columns(4).Tag = "AccSource"
                .Columns(4).Name = "DebitBalDesc"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 13

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(5).HeaderText = "Credit Bal Code"
                .Columns(5).Tag = "AccSource"
                .Columns(5).Name = "CreditBalCode"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 10

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "Credit Bal Desc"
                .Columns(6).Tag = "AccSource"
                .Columns(6).Name = "CreditBalDesc"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 8

                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(7).HeaderText = "Offset Acc Code"
                .Columns(7).Tag = "AccSource"
                .Columns(7).Name = "OffsetAccCode"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 7

                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(8).HeaderText = "Offset Acc Desc"
                .Columns(8).Tag = "AccSource"
                .Columns(8).Name = "OffsetAccDesc"
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 7

                ' The checkbox column has no Tag, so gf_DatagridLookupColumn, which only handles
                ' indexes 0 to 8, never opens a lookup for it. pf_SaveDetail stores it as the
                ' @GroupAccCode bit.
                .Columns.Insert(9, New DataGridViewCheckBoxColumn)
                .Columns(9).HeaderText = "Group by L4 Code"
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 4
                .Columns(9).Name = "GroupAccCode"

            End With
        Catch ex As Exception

        End Try

    End Function
#End Region

#Region "Validation"

    ''' <summary>
    ''' Validates the whole rule in stages and returns False at the first stage that fails. The
    ''' stages are: header fields, uniqueness of code and description, a period clash with another
    ''' rule, partly filled grid rows, duplicate accounts per worksheet, accounts missing from the
    ''' imported TB, then the year-lock checks. sFinCode is "" for a new rule and the rule key when
    ''' editing, and it comes back unchanged in both cases. sExistingFinCode returns the key of a
    ''' clashing rule the user agreed to overwrite, or "".
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef txtRuleCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                Optional ByRef sFinCode As String = "", Optional ByRef sExistingFinCode As String = "") As Boolean
        Try
            Dim iRow As Integer
            Dim iCol As Integer
            Dim lintRowCount As Integer
            Dim lintColCount As Integer
            Dim lNameDataset As DataSet
            Dim strAccSource As String
            Dim iErrorCount As Integer
            Dim iTotalDetailCount As Integer
            Dim iTBDetailCount As Integer
            Dim sErrSource As String
            Dim bSkipCheck As Boolean
            Dim bTBSkipCheck As Boolean
            Dim bTBCheck As Boolean
            Dim bSelectionFound As Boolean

            ErrorProvider.Clear()

            'Clear DGV level error message.
            With dgvDetails
                ' Errors from an earlier run are wiped from every cell first, so only the problems
                ' found by this run remain marked.
                For lintRowCount = 0 To .Rows.Count - 1
                    For lintColCount = 0 To .Columns.Count - 1
                        .Rows(lintRowCount).Cells(lintColCount).ErrorText = ""
                    Next
                Next
            End With

            ' A new rule is treated as key 0 for the uniqueness and clash queries, so
            ' "Fin_ConvertingRuleCode <> 0" excludes nothing. For example, "" becomes "0" here and
            ' is turned back into "" near the end, so gf_SaveRecord still sees a new rule and
            ' inserts it.
            If sFinCode = "" Then
                sFinCode = 0
            End If

            'Conduct Header Level Validation.
            If cboEntity.Text.Trim = "" Then
                ' The header checks run in a fixed order and each returns at once. Only the first
                ' failing control carries an ErrorProvider message at a time.
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
                Return False
            End If

            If txtRuleCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtRuleCode, clsError.resourcesError.GetString("InvalidCode"))
                Return False
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                Return False
            End If

            ' This tests the raw text, not the trimmed text, so "AB C" and a trailing space as in
            ' "ABC " are both rejected.
            If txtRuleCode.Text.Contains(" ") Then
                ErrorProvider.SetError(txtRuleCode, clsError.resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            If txtDescription.Text.Trim <> "" Then
                Dim strCheckSpace As String
                ' The description is already known to be non-blank here. These two checks reject
                ' surrounding spaces that Trim would otherwise hide, as in " Sales" or "Sales ".
                strCheckSpace = txtDescription.Text.Substring(0, 1)

                If strCheckSpace = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If

                strCheckSpace = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)

                If strCheckSpace = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If

            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            ' The code (type 1) is checked before the description (type 2) against other rules of
            ' the group, excluding the rule being edited.
            If Not gf_Validate(ErrorProvider, txtRuleCode, sFinCode, 1) Then
                Return False
            End If

            If Not gf_Validate(ErrorProvider, txtDescription, sFinCode, 2) Then
                Return False
            End If

            'Check if converting rule code is exist already
            Dim sSQL As String = ""
            Dim lDataset As New DataSet

            ' Looks for another rule in the same group, entity and period. The rule being edited
            ' is excluded by its key, or by 0 for a new rule.
            sSQL = "SELECT Fin_ConvertingRuleCode, Fin_Period_Code FROM M_ConvertingRule_Setup_Main WITH (NOLOCK) WHERE GroupCode ='" & GroupId & _
                    "' AND EntityCode = " & pf_ToSqlInteger(cboEntity.Text("Fin_Entity_Main_Code")) & _
                    " AND       Fin_Period_Code = '" & pf_ToSqlInteger(cboPeriod.Text("Fin_Period_Code")) & _
                    "' AND       Fin_ConvertingRuleCode <> " & pf_ToSqlInteger(sFinCode) & ""

            lDataset = clsConnection.gf_ExecuteDataset(sSQL)

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim strMessage As String

                            strMessage = "Converting rule for current period exists," & vbCrLf & _
                                         " do you want to overwrite?"

                            ' Yes keeps going and remembers the other rule's key so that saving
                            ' can delete it. No and Cancel both clear that key and stop with the
                            ' question text shown on the period box.
                            Select Case MessageBox.Show(strMessage, "", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
                                Case Windows.Forms.DialogResult.Yes
                                    If Not sExistingFinCode Is Nothing Then
                                        sExistingFinCode = .Rows(0)("Fin_ConvertingRuleCode")
                                    End If

                                Case Else
                                    If Not sExistingFinCode Is Nothing Then
                                        sExistingFinCode = ""
                                    End If

                                    ErrorProvider.SetError(cboPeriod, strMessage)
                                    Return False
                            End Select
                        Else
                            If Not sExistingFinCode Is Nothing Then
                                sExistingFinCode = ""
                            End If
                        End If
                    End With
                End If
            End With

            'Check If Selection for WoorksheerNameCode is avaiable.
            iErrorCount = 0
            iTotalDetailCount = 0
            iTBDetailCount = 0
            bSkipCheck = False
            bTBSkipCheck = False
            bTBCheck = False
            bSelectionFound = False

            With dgvDetails

                ' Only the first row's worksheet Tag is checked for a missing pick, so the grid
                ' needs at least one row. With zero rows, Rows(0) throws, and the Catch reports
                ' the error and returns False.
                sErrSource = clsExtended.IsDBStrNull(.Rows(0).Cells("WorksheetNameCode").Tag)
                If sErrSource = "" Then
                    .Rows(0).Cells("WorksheetNameCode").ErrorText = clsError.resourcesError.GetString("Missingselection")
                    bSelectionFound = True
                End If

                ' Rows are all-or-nothing: a row entirely empty or entirely filled passes, and a
                ' partly filled row has every empty cell in its range marked. On the ten-column
                ' grid, a TB row checks columns 0 to 6 (Count − 4 = 6), which leaves out the
                ' offset pair and the checkbox. Other rows check columns 0 to 8.
                For iRow = 0 To .Rows.Count - 1
                    strAccSource = clsExtended.IsDBStrNull(dgvDetails.Rows(iRow).Cells("WorksheetNameCode").Value)

                    If strAccSource = "TB" Then
                        lintColCount = .Columns.Count - 4
                    Else
                        lintColCount = .Columns.Count - 2
                    End If

                    ' bSkipCheck records that a filled cell was seen and bTBSkipCheck that an
                    ' empty one was. Once both are set, bTBCheck flags the row and the scan stops
                    ' early.
                    For iCol = 0 To lintColCount
                        If clsExtended.IsDBStrNull(dgvDetails.Rows(iRow).Cells(iCol).Value) <> "" Then
                            bSkipCheck = True

                            If bTBSkipCheck Then
                                bTBCheck = True
                                Exit For
                            End If
                        Else
                            bTBSkipCheck = True

                            If bSkipCheck Then
                                bTBCheck = True
                                Exit For
                            End If
                        End If
                    Next

                    If bTBCheck Then
                        For iCol = 0 To lintColCount
                            If clsExtended.IsDBStrNull(dgvDetails.Rows(iRow).Cells(iCol).Value) = "" Then
                                dgvDetails.Rows(iRow).Cells(iCol).ErrorText = clsError.resourcesError.GetString("Missingselection")
                                bSelectionFound = True
                            End If
                        Next
                    End If

                    ' The three flags are reset for each row so that one row's state never leaks
                    ' into the next.
                    bTBSkipCheck = False
                    bSkipCheck = False
                    bTBCheck = False
                Next

                If bSelectionFound Then

                    Return False
                End If

                'Check for duplicated Acc Code within the same worksheet.
                For iRow = 0 To .Rows.Count - 1
                    ' Each row's account code is compared with every later row. A later row with
                    ' the same code on the same worksheet value gets the error, while the first
                    ' occurrence stays unmarked. For example, rows 2 and 5 holding the same code
                    ' on the same worksheet mark only row 5.
                    Dim strKeyAccCode As String = ""
                    Dim strKeyWSname As String = ""
                    strKeyAccCode = dgvDetails.Rows(iRow).Cells("AccCode").Value
                    strKeyWSname = dgvDetails.Rows(iRow).Cells("WorksheetNameCode").Value

                    ' A cell that was never filled gives Nothing, which VB compares equal to
                    ' vbNullString. Empty codes are therefore not treated as duplicates.
                    If strKeyAccCode <> vbNullString Then
                        For i As Integer = iRow + 1 To dgvDetails.Rows.Count - 1
                            If dgvDetails.Rows(i).Cells("AccCode").Value = strKeyAccCode Then

                                If dgvDetails.Rows(i).Cells("WorksheetNameCode").Value = strKeyWSname Then
                                    ' bTBCheck is reused here as a "duplicate found" flag. It is
                                    ' False on entry because the per-row reset above ran after the
                                    ' last row.
                                    bTBCheck = True
                                    dgvDetails.Rows(i).Cells("AccCode").ErrorText = clsError.resourcesError.GetString("DuplicatedAccCode")
                                End If
                            End If
                        Next
                    End If
                Next

                If bTBCheck Then
                    Return False
                End If

            End With

            iErrorCount = 0

            With dgvDetails
                ' With a type other than "Retrieve", this returns every imported TB account for
                ' the entity except two excluded AccSource values. That list is what each code
                ' cell is matched against below. Nothing means the query failed and its error was
                ' already reported.
                lNameDataset = gf_RetrieveAccSourceRecord(cboEntity.Text("Fin_Entity_Main_Code"), Nothing, "Validate")
                If lNameDataset Is Nothing Then
                    Return False
                End If

                For iRow = 0 To .Rows.Count - 1
                    ' Columns 1, 3 and 5 hold the account, debit and credit codes. Each one must
                    ' exist in the entity's imported TB, and each miss adds one to iErrorCount.
                    Call gf_CheckL5Code(dgvDetails, iRow, 1, lNameDataset, iErrorCount)
                    Call gf_CheckL5Code(dgvDetails, iRow, 3, lNameDataset, iErrorCount)
                    Call gf_CheckL5Code(dgvDetails, iRow, 5, lNameDataset, iErrorCount)

                    ' The offset code in column 7 is checked only on rows whose worksheet is not
                    ' "TB", matching the narrower range used for TB rows above.
                    If clsExtended.IsDBStrNull(.Rows(iRow).Cells("WorksheetNameCode").Value) <> "TB" Then
                        Call gf_CheckL5Code(dgvDetails, iRow, 7, lNameDataset, iErrorCount)
                    End If
                Next

            End With

            'Make sure every record code have L5 Code available.
            If iErrorCount > 0 Then
                Return False
            End If

            ' The year-lock checks run only after every grid check has passed.
            If Not gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                Return False
            End If

            'Check if Rule Code record have been used after this record.
            If Not gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) Then
                Return False
            End If

            ' Turns the placeholder 0 set at the top back into "", so the caller's sFinCode still
            ' tells a new rule from an edited one.
            If CDbl(sFinCode) = 0 Then
                sFinCode = ""
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns False and marks objTextBox when another rule in the group, other than sFinCode,
    ''' already uses the same code (iType 1) or the same description (any other iType). gf_Validate
    ''' is set to True first, so finding no match yields True. sFinCode must be numeric here,
    ''' because pf_ToSqlInteger converts it.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef objTextBox As DrateTix.FMerge_TextBox, ByRef sFinCode As String, ByRef iType As Integer) As Boolean
        Try
            gf_Validate = True

            Dim sSQL As String = ""
            Dim lDataset As New DataSet
            Dim strCode As String

            ' The text is trimmed and single quotes are doubled before it goes into the literal.
            ' For example, O'Neil becomes O''Neil.
            strCode = objTextBox.Text.Trim.Replace("'", "''")

            sSQL = "SELECT * FROM M_ConvertingRule_Setup_Main WITH (NOLOCK) WHERE GroupCode='" & GroupId & _
                    "' AND Fin_ConvertingRuleCode <> " & pf_ToSqlInteger(sFinCode) & " AND "
            If iType = 1 Then
                sSQL = sSQL & "ConvertingRuleCode = '" & strCode & "'"
            Else
                sSQL = sSQL & "ConvertingRuleDescription = '" & strCode & "'"
            End If
            lDataset = clsConnection.gf_ExecuteDataset(sSQL)

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim strMessage As String = ""

                            If iType = 1 Then
                                strMessage = clsError.resourcesError.GetString("InvalidCodeUsed")
                            Else
                                strMessage = clsError.resourcesError.GetString("InvalidDescriptionUsed")
                            End If

                            ErrorProvider.SetError(objTextBox, strMessage)
                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Marks one code cell when its value is not an AccSource in the preloaded dataset, and
    ''' increments the caller's error count through ByRef. A cell with no value gives Nothing, so
    ''' .Replace raises inside the Try. That exception is swallowed and the cell is neither marked
    ''' nor counted, which lets fully empty rows pass.
    ''' </summary>
    Private Sub gf_CheckL5Code(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iRow As Integer, ByRef iCol As Integer, ByRef lDataset As DataSet, ByRef iErrorCount As Integer)
        Try
            With dgDetailEntry
                Dim strAccSource As String = .Rows(iRow).Cells(iCol).Value
                Dim dtrTempData() As DataRow

                ' DataTable.Select filters the preloaded rows in memory, so no database call is
                ' made per cell.
                dtrTempData = lDataset.Tables(0).Select("AccSource = '" & strAccSource.Replace("'", "''") & "'")

                If dtrTempData.Length = 0 Then
                    .Rows(iRow).Cells(iCol).ErrorText = clsError.resourcesError.GetString("MissingL5Code")
                    iErrorCount = iErrorCount + 1
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Looks up the stored period of rule sFinCode and passes it to gf_ValidateYearLockRecord. If
    ''' that check fails, its message is shown on cboPeriod. During validation of a new rule,
    ''' sFinCode is "0", so no row is found and the period passed on stays "0".
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_ValidateRecord = True

            ' A blank key skips the check and the function returns the True assigned just above.
            If sFinCode = "" Then Exit Function

            Dim sPeriodCode As String = "0"
            Dim sSQL As String
            Dim sMsg As String = ""

            Dim lDataset As New DataSet

            sSQL = "SELECT Fin_Period_code FROM M_ConvertingRule_Setup_Main A WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                   "Fin_ConvertingRuleCode = '" & pf_ToSqlInteger(sFinCode) & "'"

            lDataset = clsConnection.gf_ExecuteDataset(sSQL)

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sPeriodCode = .Rows(0)("Fin_Period_code")
                        End If
                    End With
                End If
            End With

            If Not gf_ValidateYearLockRecord(sPeriodCode, bIsDelete, False, sMsg) Then
                ErrorProvider.SetError(cboPeriod, sMsg)
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function
#End Region

#Region "Save"
    ''' <summary>
    ''' Saves one rule. An empty sFinCode inserts a new header and takes the new key from the output
    ''' parameter. Otherwise the rule's detail lines are deleted and the header is updated under the
    ''' same key. Then an audit row is written, the header procedure runs, the grid is written as
    ''' detail lines, and a rule named in sExistingFinCode is deleted. With bIsFromBatch False,
    ''' everything runs in one transaction that this method commits or rolls back.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef sEntityCode As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                  ByRef sRuleCode As String, _
                                  ByRef sDescription As String, _
                                  ByRef sExistingFinCode As String, ByRef bIsFromBatch As Boolean, ByRef sFormName As String) As Boolean

        Try
            Dim sAuditTrailAction As String = ""
            Dim sLogsDesc As String = ""

            Dim paramFin_ConvertingRuleCode As New SqlClient.SqlParameter("@Fin_ConvertingRuleCode", SqlDbType.Int)
            Dim paramGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim paramConvertingRuleCode As New SqlClient.SqlParameter("@ConvertingRuleCode", SqlDbType.NVarChar)
            Dim paramConvertingRuleDescription As New SqlClient.SqlParameter("@ConvertingRuleDescription", SqlDbType.NVarChar)
            Dim paramFin_Period_Code As New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim paramFin_ConvertingRuleCodeReturn As New SqlClient.SqlParameter("@Fin_ConvertingRuleCodeReturn", SqlDbType.Int)
            Dim strSQL As String
            Dim sOldCode As String = ""

            ' A batch caller owns the transaction, so begin, commit and the rollbacks on the paths
            ' that check this flag are skipped.
            If Not bIsFromBatch Then
                clsConnection.gf_BeginTrans()
            End If

            If sFinCode = "" Then
                strSQL = "Finproc_M_ConvertingRule_Setup_MainInsert"
                ' Only the insert path marks this parameter as output. After the procedure runs,
                ' its Value holds the new rule's key, which then feeds pf_SaveDetail. The second
                ' assignment overwrites the first, so the parameter starts at 0.
                paramFin_ConvertingRuleCodeReturn.Direction = ParameterDirection.Output
                paramFin_ConvertingRuleCodeReturn.Value = ""
                paramFin_ConvertingRuleCodeReturn.Value = 0
                sAuditTrailAction = "Insert"
            Else
                ' The stored code is fetched before anything changes, so a renamed code can be
                ' logged, for example: Code has been change from "A1" to "A2".
                sOldCode = gf_RetrieveRecord(sFinCode)
                If sOldCode <> Trim(sRuleCode) Then
                    sLogsDesc = "Code has been change from """ & sOldCode & """ to """ & Trim(sRuleCode) & """"
                End If
                strSQL = "Finproc_M_ConvertingRule_Setup_MainUpdate"
                ' On update, the return parameter simply carries the existing key, so the detail
                ' insert below uses one value for both paths.
                paramFin_ConvertingRuleCodeReturn.Value = sFinCode
                paramFin_ConvertingRuleCode.Value = sFinCode

                ' bAll False deletes only the detail lines and bDelete False opens no transaction
                ' of its own. The header row stays in place for the update procedure. A failure
                ' rolls back and returns the default False.
                If Not gf_DeleteRecord(sFinCode, False, False, sFormName) Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If

                sAuditTrailAction = "Update"
            End If

            paramEntityCode.Value = sEntityCode
            paramGroupCode.Value = GroupId
            paramConvertingRuleCode.Value = Trim(sRuleCode)
            paramConvertingRuleDescription.Value = Trim(sDescription)
            paramFin_Period_Code.Value = cboPeriod.Text("Fin_Period_Code")

            ' The audit row is written before the header procedure runs. Because both share the
            ' transaction, a failed audit insert rolls back before any rule data is touched.
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", paramConvertingRuleCode.Value, _
                                          "", "", "", "", "", "", "", "", sLogsDesc, sAuditTrailAction, True, "") Then
                If Not bIsFromBatch Then
                    clsConnection.gf_RollbackTrans()
                End If
                Return False
            End If

            ' IIf adds the output parameter to the array only for an insert. On update, that slot
            ' receives Nothing.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, New SqlClient.SqlParameter() {paramFin_ConvertingRuleCode, paramGroupCode, _
                                                    paramEntityCode, paramConvertingRuleCode, paramConvertingRuleDescription, paramFin_Period_Code, _
                                                    IIf(sFinCode = "", paramFin_ConvertingRuleCodeReturn, Nothing)})

            ' The grid rows are written under the key from the return parameter: the new key for
            ' an insert, or the unchanged key for an update.
            If Not pf_SaveDetail(paramFin_ConvertingRuleCodeReturn.Value, dgDetailEntry) Then
                If Not bIsFromBatch Then
                    clsConnection.gf_RollbackTrans()
                End If
                Return False
            End If

            ' A clashing rule is deleted only after the new rule and its lines are written. Both
            ' happen in one transaction, so a failure here undoes the save as well. bAll True
            ' removes its lines, writes a "Delete" audit row and removes its header.
            If sExistingFinCode <> "" Then
                If Not gf_DeleteRecord(sExistingFinCode, True, False, sFormName) Then
                    If Not bIsFromBatch Then
                        clsConnection.gf_RollbackTrans()
                    End If
                    Exit Function
                Else
                    ' On success, sExistingFinCode is overwritten with the saved rule's key, which
                    ' the caller receives through ByRef.
                    sExistingFinCode = paramFin_ConvertingRuleCodeReturn.Value
                End If
            End If

            If Not bIsFromBatch Then
                clsConnection.gf_CommitTrans()
            End If


            Return True
        Catch ex As Exception
            If Not bIsFromBatch Then
                clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one detail line per grid row that has a worksheet, using the Tag of each cell, which
    ''' holds the key, rather than its displayed Value. The seven parameter objects are reused, with
    ''' fresh values set on every row. It returns True unless an exception occurs, in which case the
    ''' error is shown and False is returned.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            pf_SaveDetail = True

            Dim strSQL As String = ""

            strSQL = "Finproc_M_ConvertingRule_Setup_DetailInsert"
            Dim paramFin_ConvertingRuleCode As New SqlClient.SqlParameter("@Fin_ConvertingRuleCode", SqlDbType.Int)
            Dim paramFin_WorksheetCode As New SqlClient.SqlParameter("@Fin_WorksheetCode", SqlDbType.Int)
            Dim paramOri_AccCode As New SqlClient.SqlParameter("@Ori_AccCode", SqlDbType.NVarChar)
            Dim paramDebitRevised_AccCode As New SqlClient.SqlParameter("@DebitRevised_AccCode", SqlDbType.NVarChar)
            Dim paramCreditRevised_AccCode As New SqlClient.SqlParameter("@CreditRevised_AccCode", SqlDbType.NVarChar)
            Dim paramOffSet_AccCode As New SqlClient.SqlParameter("@OffSet_AccCode", SqlDbType.NVarChar)
            Dim paramGroupAccCode As New SqlClient.SqlParameter("@GroupAccCode", SqlDbType.Bit)

            With dgDetailEntry
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1

                        ' CStr(Nothing) gives "", so blank rows are skipped whether their
                        ' worksheet cell was never touched or was cleared.
                        If CStr(.Rows(iRow).Cells("WorksheetNameCode").Value) = "" Then Continue For

                        paramFin_ConvertingRuleCode.Value = sFinCode
                        ' The worksheet cell's Tag holds the worksheet key set by the lookup or by
                        ' the retrieve overload, while its Value holds the worksheet description
                        ' shown to the user.
                        paramFin_WorksheetCode.Value = .Rows(iRow).Cells("WorksheetNameCode").Tag
                        paramOri_AccCode.Value = .Rows(iRow).Cells("AccCode").Tag
                        paramDebitRevised_AccCode.Value = .Rows(iRow).Cells("DebitBalCode").Tag
                        paramCreditRevised_AccCode.Value = .Rows(iRow).Cells("CreditBalCode").Tag

                        ' A row with no offset account stores 0 instead of Nothing.
                        If .Rows(iRow).Cells("OffsetAccCode").Tag Is Nothing Then
                            paramOffSet_AccCode.Value = 0
                        Else
                            paramOffSet_AccCode.Value = .Rows(iRow).Cells("OffsetAccCode").Tag
                        End If

                        ' An unchecked or never-touched checkbox does not equal True, so it is
                        ' stored as False.
                        If .Rows(iRow).Cells("GroupAccCode").Value = True Then
                            paramGroupAccCode.Value = True
                        Else
                            paramGroupAccCode.Value = False
                        End If

                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, New SqlClient.SqlParameter() {paramFin_ConvertingRuleCode, _
                                                           paramFin_WorksheetCode, paramOri_AccCode, paramDebitRevised_AccCode, _
                                                           paramCreditRevised_AccCode, paramOffSet_AccCode, paramGroupAccCode})
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

#End Region

#Region "Retrieve Record"
    ''' <summary>
    ''' Returns the trimmed ConvertingRuleCode of one rule in the current group. It returns "" when
    ''' no row matches and also when any error occurs, because the Catch swallows it. Save uses it
    ''' to log code changes and delete uses it to name the audit row.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Try
            Dim lDataset As New DataSet
            Dim strSQL As String = ""

            gf_RetrieveRecord = ""

            strSQL = "SELECT ConvertingRuleCode FROM M_ConvertingRule_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & _
                     "' AND Fin_ConvertingRuleCode = '" & pf_ToSqlInteger(sFinCode) & "'"

            lDataset = clsConnection.gf_ExecuteDataset(strSQL)

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = Trim(.Rows(0)("ConvertingRuleCode"))
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function
#End Region

#Region "Delete:When user click delete button OR while saving, it always delete previous record before saving it."

    ''' <summary>
    ''' Deletes a rule's detail lines and, when bAll is True, also writes a "Delete" audit row and
    ''' deletes the header. When bDelete is True, the method runs and commits its own transaction.
    ''' Otherwise it joins the caller's transaction, which is how gf_SaveRecord calls it. A blank
    ''' sFinCode returns the default False without touching anything.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean
        Try
            Dim sOldCode As String = ""

            If sFinCode = "" Then
                Exit Function
            End If

            If bDelete Then
                clsConnection.gf_BeginTrans()
            End If

            Dim strSQL As String = ""
            Dim paramFin_ConvertingRuleCode As New SqlClient.SqlParameter("@Fin_ConvertingRuleCode", SqlDbType.Int)

            ' Detail lines are always deleted first. On update, this call alone clears the lines
            ' before pf_SaveDetail reinserts them.
            strSQL = "Finproc_M_ConvertingRule_Setup_DetailDelete"
            paramFin_ConvertingRuleCode.Value = sFinCode

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, _
                                                    New SqlClient.SqlParameter() {paramFin_ConvertingRuleCode})

            If bAll Then
                ' The code is read before the header row is deleted so the audit row can name it.
                sOldCode = gf_RetrieveRecord(sFinCode)

                If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sOldCode, _
                                              "", "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    If bDelete Then
                        clsConnection.gf_RollbackTrans()
                    End If

                    Return False
                End If

                ' The same parameter object holding the rule key is passed again to the header
                ' delete.
                strSQL = "Finproc_M_ConvertingRule_Setup_MainDelete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, _
                                                        New SqlClient.SqlParameter() {paramFin_ConvertingRuleCode})
            End If

            If bDelete Then
                clsConnection.gf_CommitTrans()
            End If

            Return True
        Catch ex As Exception
            If bDelete Then
                clsConnection.gf_RollbackTrans()
            End If

            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

#End Region

#Region "Retrieve Record For Update"
    ''' <summary>
    ''' Loads one rule into the screen for editing. It first rebuilds the screen with the main
    ''' initializer, then fills the header controls from gf_RetrieveRuleMainRecord. The period
    ''' lookup is set up according to whether the rule's period falls in the working year. Finally
    ''' the detail lines from gf_RetrieveL5CodeData are copied into the grid. lRuleCodeDataset is
    ''' accepted but not read here.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                      ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef txtRuleCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef txtEffectiveYear As DrateTix.FMerge_TextBox, _
                                      ByRef cboEffectivePeriod As DrateTix.FMerge_LookUp, _
                                      ByRef lblEffectivePeriod As Label, _
                                      Optional ByVal lRuleCodeDataset As DataSet = Nothing) As Boolean

        Try
            Dim dtTemp As DataSet

            ' Full re-initialization also sets pgTransactionYearType, which the period initializer
            ' below needs when the rule is from another year.
            gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, txtEffectiveYear, cboEffectivePeriod, lblEffectivePeriod)

            dtTemp = gf_RetrieveRuleMainRecord(sFinCode, "Retrieve")

            With dtTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim dtrRuleMain As DataRow
                            Dim bFromSameYear As Boolean
                            Dim sPeriodCode As String

                            dtrRuleMain = .Rows(0)

                            ' The lookups are positioned by key through ReturnID, using the stored
                            ' entity code here and the period code further down.
                            cboEntity.ReturnID(clsExtended.IsDBStrNull(dtrRuleMain("EntityCode")), "Fin_Entity_Main_Code")
                            txtRuleCode.Text = clsExtended.IsDBStrNull(dtrRuleMain("ConvertingRuleCode"))
                            txtDescription.Text = clsExtended.IsDBStrNull(dtrRuleMain("ConvertingRuleDescription"))
                            txtEffectiveYear.Text = clsExtended.IsDBStrNull(dtrRuleMain("FiscalYear"))

                            sPeriodCode = clsExtended.IsDBStrNull(dtrRuleMain("Fin_Period_Code"))

                            ' True means the period's year matches the working year. In that case
                            ' the period lookup is filled normally. Otherwise it lists the rule's
                            ' own year and is disabled.
                            bFromSameYear = gf_RetrieveRecordWithinSelectedYear(sPeriodCode)

                            gf_IntializeForm(cboEffectivePeriod, lblEffectivePeriod, bFromSameYear, txtEffectiveYear.Text)
                            ' The period is selected only after the lookup has been rebuilt for
                            ' the right year, since rebuilding it first would lose the selection.
                            cboEffectivePeriod.ReturnID(sPeriodCode, "Fin_Period_Code")

                            dtrRuleMain = Nothing
                        End If
                    End With
                End If
            End With

            ' A fresh, empty dataset is passed in. If the detail query fails, the grid is still
            ' cleared and left empty instead of showing data from the header query.
            dtTemp = New DataSet
            Call gf_RetrieveL5CodeData(sFinCode, dtTemp)

            dgvDetails.Rows.Clear()

            With dtTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim iRow As Integer
                            Dim dgvdrTemp As DataGridViewRow
                            Dim dtrRuleDetail As DataRow

                            ' All rows are added in one call, and then each row is filled by index
                            ' in the same order as the query's ORDER BY WorksheetDescription.
                            dgvDetails.Rows.Add(.Rows.Count)

                            For iRow = 0 To .Rows.Count - 1
                                dgvdrTemp = dgvDetails.Rows(iRow)
                                dtrRuleDetail = .Rows(iRow)

                                ' Cells keep a display value and a key Tag separately. The
                                ' worksheet cell shows the description and tags the worksheet key.
                                ' Each account code cell shows and tags the code, and each
                                ' description cell shows the description but tags the code, which
                                ' is what pf_SaveDetail reads back.
                                dgvdrTemp.Cells("WorksheetNameCode").Value = clsExtended.IsDBStrNull(dtrRuleDetail("WorksheetDescription"))
                                dgvdrTemp.Cells("WorksheetNameCode").Tag = dtrRuleDetail("Fin_WorksheetCode")

                                dgvdrTemp.Cells("AccCode").Value = clsExtended.IsDBStrNull(dtrRuleDetail("Ori_AccCode"))
                                dgvdrTemp.Cells("AccCode").Tag = clsExtended.IsDBStrNull(dtrRuleDetail("Ori_AccCode"))

                                dgvdrTemp.Cells("AccDesc").Value = clsExtended.IsDBStrNull(dtrRuleDetail("Ori_AccDesc"))
                                dgvdrTemp.Cells("AccDesc").Tag = clsExtended.IsDBStrNull(dtrRuleDetail("Ori_AccCode"))

                                dgvdrTemp.Cells("DebitBalCode").Value = clsExtended.IsDBStrNull(dtrRuleDetail("DebitAccCode"))
                                dgvdrTemp.Cells("DebitBalCode").Tag = clsExtended.IsDBStrNull(dtrRuleDetail("DebitAccCode"))

                                dgvdrTemp.Cells("DebitBalDesc").Value = clsExtended.IsDBStrNull(dtrRuleDetail("DebitAccDesc"))
                                dgvdrTemp.Cells("DebitBalDesc").Tag = clsExtended.IsDBStrNull(dtrRuleDetail("DebitAccCode"))

                                dgvdrTemp.Cells("CreditBalCode").Value = clsExtended.IsDBStrNull(dtrRuleDetail("CreditAccCode"))
                                dgvdrTemp.Cells("CreditBalCode").Tag = clsExtended.IsDBStrNull(dtrRuleDetail("CreditAccCode"))

                                dgvdrTemp.Cells("CreditBalDesc").Value = clsExtended.IsDBStrNull(dtrRuleDetail("CreditAccDesc"))
                                dgvdrTemp.Cells("CreditBalDesc").Tag = clsExtended.IsDBStrNull(dtrRuleDetail("CreditAccCode"))

                                dgvdrTemp.Cells("OffsetAccCode").Value = clsExtended.IsDBStrNull(dtrRuleDetail("OffsetAccCode"))
                                dgvdrTemp.Cells("OffsetAccCode").Tag = clsExtended.IsDBStrNull(dtrRuleDetail("OffsetAccCode"))

                                dgvdrTemp.Cells("OffsetAccDesc").Value = clsExtended.IsDBStrNull(dtrRuleDetail("OffsetAccDesc"))
                                dgvdrTemp.Cells("OffsetAccDesc").Tag = clsExtended.IsDBStrNull(dtrRuleDetail("OffsetAccCode"))

                                ' The checkbox is set from clsExtended.IsDBNumberNothing applied
                                ' to the stored GroupAccCode.
                                If clsExtended.IsDBNumberNothing(dtrRuleDetail("GroupAccCode")) = True Then
                                    dgvdrTemp.Cells("GroupAccCode").Value = True
                                Else
                                    dgvdrTemp.Cells("GroupAccCode").Value = False
                                End If

                                ' On a "TB" worksheet, the offset pair is blanked, locked and
                                ' shaded, matching the validation that ignores offset columns for
                                ' TB rows.
                                If clsExtended.IsDBStrNull(dtrRuleDetail("WorksheetDescription")) = "TB" Then
                                    dgvDetails.Rows(iRow).Cells("OffsetAccCode").Value = ""
                                    dgvDetails.Rows(iRow).Cells("OffsetAccCode").ReadOnly = True
                                    dgvDetails.Rows(iRow).Cells("OffsetAccCode").Style.BackColor = Color.LightYellow
                                    dgvDetails.Rows(iRow).Cells("OffsetAccDesc").Value = ""
                                    dgvDetails.Rows(iRow).Cells("OffsetAccDesc").ReadOnly = True
                                    dgvDetails.Rows(iRow).Cells("OffsetAccDesc").Style.BackColor = Color.LightYellow

                                End If

                                dtrRuleDetail = Nothing
                            Next

                            ' Selecting a cell and the last row and then clearing the selection
                            ' leaves the grid with nothing selected.
                            dgvDetails.Columns(0).Selected = True
                            dgvDetails.Rows(dgvDetails.Rows.Count - 1).Selected = True
                            dgvDetails.ClearSelection()
                        End If
                    End With
                End If
            End With

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the stored period's year code equals the year code of CurrentYear in the
    ''' current group. Both codes start as "0", so if both lookups find nothing they still match and
    ''' True is returned. Any error returns False, which sends the caller down the other-year
    ''' branch.
    ''' </summary>
    Private Function gf_RetrieveRecordWithinSelectedYear(ByRef sFinPeriodCode As String) As Boolean
        Try
            Dim dtTemp As DataSet
            Dim strSQL As String
            Dim sYearCodeFromPeriod As String = "0"
            Dim sYearCodeFromYear As String = "0"
            Dim sFiscalYear As String

            gf_RetrieveRecordWithinSelectedYear = True
            dtTemp = New DataSet

            sFiscalYear = CurrentYear
            ' Single quotes in the year text are doubled before it is placed inside the SQL
            ' literal.
            sFiscalYear = sFiscalYear.Replace("'", "''")

            strSQL = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND FiscalYear = '" & sFiscalYear & "'"
            dtTemp = clsConnection.gf_ExecuteDataset(strSQL)

            ps_RetrieveRecordWithinSelectedYearDetail(dtTemp, sYearCodeFromYear)

            strSQL = "SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Period_Code = '" & pf_ToSqlInteger(sFinPeriodCode) & "'"

            dtTemp.Dispose()

            dtTemp = clsConnection.gf_ExecuteDataset(strSQL)

            ps_RetrieveRecordWithinSelectedYearDetail(dtTemp, sYearCodeFromPeriod)

            If sYearCodeFromYear <> sYearCodeFromPeriod Then
                gf_RetrieveRecordWithinSelectedYear = False
                Exit Function
            End If

        Catch ex As Exception
            gf_RetrieveRecordWithinSelectedYear = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Copies Fin_Year_Code from the first row of the first table into objString. When there are no
    ''' tables or rows, or an error occurs, objString keeps the value it came in with.
    ''' </summary>
    Private Sub ps_RetrieveRecordWithinSelectedYearDetail(ByRef lDataSet As DataSet, ByRef objString As String)
        Try
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            objString = .Rows(0)("Fin_Year_Code")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception

            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' The CTE limits imported accounts to the rule's own group and entity. The LEFT JOINs keep
    ''' detail lines whose accounts are no longer in the imported TB, with empty codes and
    ''' descriptions. Rows come back ordered by worksheet description. Any error is shown, and the
    ''' dataset passed in is left as it was.
    ''' </summary>
    Public Sub gf_RetrieveL5CodeData(ByRef sFinCode As String, ByRef lDataset As DataSet)
        Try
            Dim strSQL As String

            ' The column aliases (Ori_AccCode, DebitAccDesc, OffsetAccCode, WorksheetDescription
            ' and others) are exactly the names the retrieve-for-update overload reads. Renaming
            ' one here needs the same change there.
            strSQL = _
            ";WITH tblTemp(EntityCode, AccSource, Description) " & _
            "AS " & _
            "    ( " & _
            "        SELECT A.EntityCode, AccSource, Description " & _
            "        FROM Trx_COAImport_TB A WITH (NOLOCK) INNER JOIN M_ConvertingRule_Setup_Main B WITH (NOLOCK) ON " & _
            "             A.GroupCode = B.GroupCode AND A.EntityCode = B.EntityCode " & _
            "        WHERE Fin_ConvertingRuleCode = '" & pf_ToSqlInteger(sFinCode) & "' " & _
            "    ) SELECT A.Fin_ConvertingRuleCode, A.Fin_WorksheetCode, WorksheetDescription, C.AccSource AS Ori_AccCode, " & _
            "       C.Description AS Ori_AccDesc, D.AccSource AS DebitAccCode, D.Description AS DebitAccDesc, " & _
            "       E.AccSource AS CreditAccCode, E.Description AS CreditAccDesc, F.AccSource AS OffsetAccCode, " & _
            "       F.Description AS OffsetAccDesc, A.GroupAccCode, B.ConvertingRuleCode " & _
            "FROM M_ConvertingRule_Setup_Detail A WITH (NOLOCK) INNER JOIN M_ConvertingRule_Setup_Main B WITH (NOLOCK) ON " & _
            "     B.Fin_ConvertingRuleCode = A.Fin_ConvertingRuleCode " & _
            "     INNER JOIN M_ConvertingRule_WorksheetName G WITH (NOLOCK) ON G.Fin_WorksheetNameCode = A.Fin_WorksheetCode " & _
            "     LEFT JOIN tblTemp C ON C.AccSource = A.Ori_AccCode AND C.EntityCode = B.EntityCode " & _
            "     LEFT JOIN tblTemp D ON D.AccSource = A.DebitRevised_AccCode AND D.EntityCode = B.EntityCode " & _
            "     LEFT JOIN tblTemp E ON E.AccSource = A.CreditRevised_AccCode AND E.EntityCode = B.EntityCode " & _
            "     LEFT JOIN tblTemp F ON F.AccSource = A.OffSet_AccCode AND F.EntityCode = B.EntityCode " & _
            "WHERE A.Fin_ConvertingRuleCode = '" & pf_ToSqlInteger(sFinCode) & "' " & _
            "ORDER BY WorksheetDescription"
            lDataset = clsConnection.gf_NewExecuteDataset(strSQL)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region

#Region "Lookup Column"
    ''' <summary>
    ''' Attaches lookup data to the clicked column. Column 0 lists the group's worksheets, and
    ''' columns 1 to 8 list imported TB accounts of the selected entity. The column's Tag, either
    ''' "Fin_WorksheetNameCode" or "AccSource", is passed as the key field. Any other column index,
    ''' such as the checkbox at 9, matches no Case and does nothing.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef iClickColumn As Integer, ByRef iClickRow As Integer, _
                                       ByRef cboEntity As DrateTix.FMerge_LookUp)
        Try
            Dim sQuerry As String
            Dim sRetrunValue As String
            Dim sOrderQuerry As String = ""

            Select Case iClickColumn
                Case 0 'Worksheet Name
                    sQuerry = "SELECT Fin_WorksheetNameCode, WorksheetNameCode As [Code], WorksheetDescription FROM M_ConvertingRule_WorksheetName WITH (NOLOCK) "
                    sOrderQuerry = "WHERE GroupCode = '" & GroupId & "'" & "ORDER BY WorksheetNameCode"
                    sRetrunValue = "WorksheetDescription"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, clsConnection.strConnection, sQuerry, sOrderQuerry, sRetrunValue, "", "RalviRel", "M_ConvertingRule_WorksheetName_Setup", True)

                Case 1, 2, 3, 4, 5, 6, 7, 8 'AccCode, AccDesc, DebitBalCode, DebitBalDesc, CreditBalCode, CreditBalDesc,
                    'OffsetAccCode, OffsetAccDesc

                    sQuerry = "SELECT AccSource, AccSource AS [Code], Description FROM Trx_COAImport_TB WITH (NOLOCK) "
                    ' The account list depends on the entity currently chosen in cboEntity and
                    ' leaves out the same two AccSource values that gf_RetrieveAccSourceRecord
                    ' leaves out.
                    sOrderQuerry = "WHERE GroupCode = '" & GroupId & _
                                   "' AND       EntityCode = '" & pf_ToSqlInteger(cboEntity.Text("Fin_Entity_Main_Code")) & _
                                   "' AND       AccSource NOT IN ('0001','Fin999') ORDER BY AccSource"

                    ' Odd columns hold codes and return the "Code" alias, while even columns 2 to
                    ' 8 hold descriptions and return "Description". Clicking either cell of a pair
                    ' still keys on AccSource.
                    If iClickColumn = 1 Or iClickColumn = 3 Or iClickColumn = 5 Or iClickColumn = 7 Then
                        sRetrunValue = "Code"
                    Else
                        sRetrunValue = "Description"
                    End If

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, clsConnection.strConnection, sQuerry, sOrderQuerry, sRetrunValue, "", "ObreRix", "Trx_COAMap_Additional", True)

            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' After a cell is edited, fills the partner cell of a code/description pair (iFirstCol is the
    ''' code and iSecondCol the description) by looking up the Tag of the filled cell. The method
    ''' works on SelectedCells(0) and on the row given by that cell's RowIndex, not on iRow. When
    ''' the lookup finds no account, Rows(0) throws and the exception is swallowed, so the cells
    ''' stay as they were.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iFirstCol As Integer, ByRef iSecondCol As Integer, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef iLeaveColumn As Integer, ByRef iRow As Integer)

        Dim ds As DataSet
        Dim sEntityCode$
        Dim sValue$
        Dim sType$

        Try
            With dgDetailEntry
                ' This branch runs when the selected cell is empty. With iLeaveColumn 1, it fills
                ' an empty code from a filled description. With any other value, it fills an empty
                ' description from a filled code. The Tag is copied across so both cells share the
                ' account key.
                If clsExtended.IsDBStrNull(dgDetailEntry.SelectedCells(0).Value) = "" Then
                    If iLeaveColumn = 1 Then
                        If clsExtended.IsDBStrNull(.Item(iFirstCol, dgDetailEntry.SelectedCells(0).RowIndex).Value) = "" Then
                            If clsExtended.IsDBStrNull(.Item(iSecondCol, dgDetailEntry.SelectedCells(0).RowIndex).Value) <> "" Then

                                sEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
                                With .Item(iSecondCol, dgDetailEntry.SelectedCells(0).RowIndex)
                                    sValue = .Tag
                                    sType = "Retrieve"
                                    ds = gf_RetrieveAccSourceRecord(sEntityCode, sValue, sType)
                                    .Tag = sValue
                                End With

                                .Item(iFirstCol, dgDetailEntry.SelectedCells(0).RowIndex).Tag = .Item(iSecondCol, dgDetailEntry.SelectedCells(0).RowIndex).Tag
                                .Item(iFirstCol, dgDetailEntry.SelectedCells(0).RowIndex).Value = ds.Tables(0).Rows(0).Item("AccSource")

                            End If
                        End If
                    Else
                        If clsExtended.IsDBStrNull(.Item(iSecondCol, dgDetailEntry.SelectedCells(0).RowIndex).Value) = "" Then
                            If clsExtended.IsDBStrNull(.Item(iFirstCol, dgDetailEntry.SelectedCells(0).RowIndex).Value) <> "" Then
                                sEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
                                With .Item(iFirstCol, dgDetailEntry.SelectedCells(0).RowIndex)
                                    sValue = .Tag
                                    sType = "Retrieve"
                                    ds = gf_RetrieveAccSourceRecord(sEntityCode, sValue, sType)
                                    .Tag = sValue
                                End With

                                .Item(iSecondCol, dgDetailEntry.SelectedCells(0).RowIndex).Tag = .Item(iFirstCol, dgDetailEntry.SelectedCells(0).RowIndex).Tag
                                .Item(iSecondCol, dgDetailEntry.SelectedCells(0).RowIndex).Value = ds.Tables(0).Rows(0).Item("Description")

                            End If
                        End If
                    End If
                Else
                    ' This branch runs when the selected cell has a value. A non-empty Tag
                    ' compares greater than "", so for example a Tag "4010" sets both cells of the
                    ' pair again from that one account, with the code in the first and the
                    ' description in the second.
                    If clsExtended.IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                        sEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
                        With .Item(dgDetailEntry.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex)
                            sValue = .Tag
                            sType = "Retrieve"
                            ds = gf_RetrieveAccSourceRecord(sEntityCode, sValue, sType)
                            .Tag = sValue
                        End With

                        .Item(iFirstCol, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ds.Tables(0).Rows(0).Item("AccSource").ToString
                        .Item(iFirstCol, dgDetailEntry.SelectedCells(0).RowIndex).Value = ds.Tables(0).Rows(0).Item("AccSource").ToString

                        .Item(iSecondCol, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ds.Tables(0).Rows(0).Item("AccSource").ToString
                        .Item(iSecondCol, dgDetailEntry.SelectedCells(0).RowIndex).Value = ds.Tables(0).Rows(0).Item("Description").ToString

                    End If
                End If
            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Queries imported TB accounts for one entity in the current group. With sType "Retrieve",
    ''' only the account equal to sAccSource is returned. With any other sType, all accounts except
    ''' two excluded AccSource values are returned. Quotes in both inputs are doubled. On error, the
    ''' message is shown and Nothing is returned, which callers must check.
    ''' </summary>
    Public Function gf_RetrieveAccSourceRecord(ByRef sEntityCode As String, ByRef sAccSource As String, ByRef sType As String) As DataSet
        Try
            Dim lDataset As DataSet
            Dim sSQL As String

            sSQL = ""

            sSQL = "SELECT AccSource, Description FROM Trx_COAImport_TB WITH (NOLOCK) WHERE GroupCode='" & GroupId & _
                                                "' AND EntityCode='" & Replace(sEntityCode, "'", "''") & "' "
            If sType = "Retrieve" Then
                sSQL = sSQL & "AND AccSource='" & Replace(sAccSource, "'", "''") & "' "
            Else
                sSQL = sSQL & "AND AccSource Not IN ('0001','Fin999') "
            End If

            lDataset = clsConnection.gf_ExecuteDataset(sSQL)

            Return lDataset

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Returns rule headers joined to the entity name, the period and the year. The year join
    ''' matches on group as well. "Retrieve" filters by the single rule key only, without a group
    ''' condition. Any other type lists the whole group sorted by entity, then year and period
    ''' descending. On error, the message is shown and Nothing is returned.
    ''' </summary>
    Private Function gf_RetrieveRuleMainRecord(ByVal sFinCode As String, ByVal sRetrieveType As String) As DataSet
        Try
            Dim lDataset As DataSet
            Dim sSQL As String

            sSQL = ""

            sSQL = "SELECT A.Fin_ConvertingRuleCode, A.ConvertingRuleCode, A.ConvertingRuleDescription, A.GroupCode, " & _
                   "       A.EntityCode, B.Description AS Entity, D.Fin_Year_Code, D.FiscalYear, " & _
                   "       A.Fin_Period_Code, C.FiscalPeriod " & _
                   "FROM M_ConvertingRule_Setup_Main A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                   "     A.EntityCode = B.Fin_Entity_Main_Code " & _
                   "     INNER JOIN M_Period C WITH (NOLOCK) ON " & _
                   "     A.Fin_Period_Code = C.Fin_Period_Code " & _
                   "     INNER JOIN M_Year D WITH (NOLOCK) ON " & _
                   "     D.Fin_Year_Code = C.Fin_Year_Code AND D.GroupCode = A.GroupCode "

            If sRetrieveType = "Retrieve" Then

                sSQL = sSQL & "WHERE Fin_ConvertingRuleCode = '" & pf_ToSqlInteger(sFinCode) & "' "
            Else
                sSQL = sSQL & "WHERE A.GroupCode='" & GroupId & "' " & _
                              "ORDER BY Entity ASC, D.FiscalYear DESC,C.FiscalPeriod DESC"
            End If

            lDataset = clsConnection.gf_ExecuteDataset(sSQL)

            Return lDataset
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Converts a numeric string into an invariant integer text before it is placed in SQL. Nothing
    ''' or blank gives "". For example, "0042" gives "42". Non-numeric text makes CLng throw, so
    ''' callers rely on their own Try blocks.
    ''' </summary>
    Private Shared Function pf_ToSqlInteger(ByVal sValue As String) As String
        If sValue Is Nothing OrElse sValue.Trim = "" Then
            Return ""
        End If

        Return CLng(sValue).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Checks whether the user's group may save (blnIsSave True) or delete (False) on the
    ''' "TBConverter" form. Any error reports the exception and returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("TBConverter", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("TBConverter", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try

    End Function
End Class
