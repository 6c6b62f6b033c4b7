' Backs a budget journal-entry template screen: it loads the summary and detail grids, checks
' header and detail input, and writes a template as one main row plus detail lines through stored
' procedures. The public gf_Validate overloads check the values that gf_SaveRecord later writes.
' gf_SaveRecord inserts or updates inside one transaction. On update it clears the old lines with
' gf_DeleteRecord and reinserts every grid line through pf_SaveDetail. gf_RetrieveRecord rebuilds
' the grids with gf_IntializeForm before filling the controls. Every method reads the detail grid
' by the fixed cell positions 0 to 6 that gf_IntializeForm lays out.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports FMergeBusiness.clsError

''' <summary>
''' Works directly on the form's controls, which are passed in ByRef. Errors are written onto an
''' ErrorProvider or onto grid cell ErrorText rather than thrown. Each public overload catches
''' exceptions, reports them through gclsError and returns False.
''' </summary>
Public Class clsTrxBudget_JEntryTemplate
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Helper behind the analysis checks (gf_CheckDSUncUna) and behind narrowing the entity lookup
    ''' when a record is loaded (gf_FilterEntity). One instance is created per object of this class.
    ''' </summary>
    Private pclsJournal As FMergeBusiness.clsJournalEntry = New FMergeBusiness.clsJournalEntry
    ''' <summary>
    ''' Used only to fill the entity and reporting-group lookups in gf_IntializeForm.
    ''' </summary>
    Private pclsTrxBudget_JEntry As clsTrxBudget_JEntry = New clsTrxBudget_JEntry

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
    ''' Resets the screen. It binds the summary grid to the current group's journal templates, fills
    ''' both lookups, and rebuilds the detail grid's seven columns from nothing. gf_RetrieveRecord
    ''' calls it before loading a record, so whatever the grids held is discarded on every load. On
    ''' an exception the error is reported and False is returned, and the grids may be left part
    ''' built.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboInvestingCo As DrateTix.FMerge_LookUp) As Boolean

        Try
            Dim dSet As DataSet
            Dim sSQL As String

            'Assign Summary Scree Grid

            sSQL = "SELECT Fin_Budget_Journal_Template_Code, Journal_Template_Code, A.SubGroupCode, A.EntityCode, " _
                & "       ISNULL(B.Description,'-') AS SubGroup, ISNULL(C.Description,'-') AS Entity, A.Description " _
                & "FROM Trx_Budget_JournalTemplate_Main A WITH (NOLOCK) " _
                & "LEFT JOIN M_BudgetReportingGroup_Main B WITH (NOLOCK) ON " _
                & "     A.SubGroupCode = B.Fin_BudgetReportingCode " _
                & "LEFT JOIN M_Entity_Main C WITH (NOLOCK) ON A.EntityCode = C.Fin_Entity_Main_Code " _
                & "WHERE A.GroupCode = '" & clsData.GroupId & "' AND TemplateType = 'J' " _
                & "ORDER BY Journal_Template_Code"

            ' The LEFT JOINs keep templates whose reporting group or entity is missing or null,
            ' and ISNULL shows those names as '-'. TemplateType 'J' leaves out rows of other
            ' template types stored in the same table. The key columns are selected next to the
            ' names so they can be bound and then hidden.
            dSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            With dgvSummary.dgvData

                ' Binding Tables(0) makes the grid generate one column per selected field, named
                ' after that field. That is why the Columns(...) lookups below use the SQL column
                ' names, and renaming a field in the query breaks them.
                .DataSource = dSet.Tables(0)
                .Refresh()

                ' Hidden, but the key still stays in each bound row.
                .Columns("Fin_Budget_Journal_Template_Code").Visible = False

                .Columns("Journal_Template_Code").HeaderText = "Journal Entry Template Code"
                ' Widths are the header length times a per-column factor. 'Journal Entry Template
                ' Code' has 27 characters, so 27 × 8 = 216 pixels.
                .Columns("Journal_Template_Code").Width = Len(.Columns("Journal_Template_Code").HeaderText) * 8

                .Columns("SubGroupCode").Visible = False
                .Columns("EntityCode").Visible = False

                .Columns("SubGroup").HeaderText = "Reporting Group"
                ' 'Reporting Group' has 15 characters, so 15 × 26 = 390.
                .Columns("SubGroup").Width = Len(.Columns("SubGroup").HeaderText) * 26

                .Columns("Entity").HeaderText = "Entity"
                ' 'Entity' has 6 characters, so 6 × 38 = 228.
                .Columns("Entity").Width = Len(.Columns("Entity").HeaderText) * 38

                ' No HeaderText is set, so the generated header 'Description' (11 characters)
                ' gives 11 × 25 = 275.
                .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 25

            End With

            'Initialize ComboBox
            Call pclsTrxBudget_JEntry.gf_IntializeGrpEntity(cboEntity, cboInvestingCo)

            'Initialize Detail

            With dgDetailEntry

                ' The detail grid is rebuilt on every call, so any unsaved lines are lost here.
                .Rows.Clear()
                .Columns.Clear()

                ' The cell positions fixed here are 0 account code, 1 account description, 2
                ' debit, 3 credit, 4 business segment, 5 customer location and 6 assets location.
                ' The validation, save and retrieve code all use these numbers, so inserting or
                ' reordering a column means changing every one of them. A column's Tag holds a key
                ' field name, while each cell's Tag later holds the chosen key value.
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                ' 'Account Code' has 12 characters, so 12 × 10 = 120.
                .Columns(0).Width = Len(dgDetailEntry.Columns(0).HeaderText) * 10

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                ' Both account columns carry the Tag 'Fin_COA_Code'. gf_RetrieveRecord stores the
                ' account key in both cells, and pf_SaveDetail reads it from cell 0.
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 55

                ' Debit and credit are number-box columns with no Tag. Validation and
                ' pf_SaveDetail read their cell Values, not Tags.
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Debit"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 40

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Credit"
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 32

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Business Segment"
                .Columns(4).Tag = "Fin_IndustriesCode"
                ' 'Business Segment' has 16 characters, so 16 × 10 = 160. The cell Tags of this
                ' column are compared with the group's industry unallocated and unclassified
                ' values in the detail gf_Validate.
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 10

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(5).HeaderText = "Customer Location"
                ' Customer location and assets location both use Fin_CountryCode, and both are
                ' checked against the group's country values. 'Customer Location' gives 17 × 8 =
                ' 136.
                .Columns(5).Tag = "Fin_CountryCode"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 8

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "Assets Location"
                .Columns(6).Tag = "Fin_CountryCode"
                ' 'Assets Location' has 15 characters, so 15 × 7 = 105.
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 7

            End With

            gf_IntializeForm = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_IntializeForm = False
        End Try


    End Function

    ''' <summary>
    ''' Checks the header code and description in a fixed order and stops at the first failure, so
    ''' at most one ErrorProvider message is shown. The blank checks run first, then the spacing
    ''' rules, then the two database duplicate checks in the private overload.
    ''' sFinJournalTemplateCode is the key of the record being edited, '' for a new one. It is
    ''' passed through so that a record is not counted as a duplicate of itself.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                        ByRef txtCode As DrateTix.FMerge_TextBox, _
                                        ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef sFinJournalTemplateCode As String _
                                        ) As Boolean

        Try

            ' Removes messages that this provider shows from an earlier attempt.
            ErrorProvider.Clear()

            ' Starts as True. Each failed check sets False and exits, so reaching the end means
            ' every check passed.
            gf_Validate = True

            'Check for any validation inside the GUI
            If txtCode.Text.Trim = "" Then
                ' Trim makes a code of only spaces count as blank, so '   ' fails here rather than
                ' at the space check below.
                ErrorProvider.SetError(txtCode, resourcesError.GetString("InvalidJournalTemplateCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            Dim sStringCode As String = txtCode.Text
            ' Runs on the untrimmed text, so a space anywhere fails, including leading or trailing
            ' ones. Both 'JT 01' and 'JT01 ' are rejected.
            If sStringCode.Contains(" ") Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            'check space in front and space at back for description
            If Not txtDescription.Text.Trim = "" Then
                ' The text has at least one character here, because the blank check above has
                ' already exited for an empty or all-space description. Only the space character
                ' is tested. ' Rent' fails SpaceInFrontDesc, while 'Rent ' passes this test and
                ' fails the next one.
                Dim strSpace As String = txtDescription.Text.Substring(0, 1)
                If strSpace = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                ' Length - 1 is the index of the last character. For 'Rent ' (5 characters) that
                ' is index 4, a space.
                strSpace = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)

                If strSpace = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If

            End If

            'Check for existing database
            If Not gf_Validate(txtCode, 0, sFinJournalTemplateCode, ErrorProvider) Then
                ' The private overload has already put its message on txtCode before returning
                ' False.
                gf_Validate = False
                Exit Function
            End If

            ' Description duplicates are checked only after the code has proved unique, because
            ' the first failure exits.
            If Not gf_Validate(txtDescription, 1, sFinJournalTemplateCode, ErrorProvider) Then
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Looks for another 'J' template of the current group with the same code (iType 0) or the same
    ''' description (any other iType), using the text untrimmed. When sFinJournalTemplateCode is
    ''' set, that row is excluded, so saving an unchanged record passes. Editing key 12 with code
    ''' 'JT01' ignores row 12, but still fails if any other row has 'JT01'. A match puts the
    ''' matching message on txtObj.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef txtObj As DrateTix.FMerge_TextBox, _
                                   ByRef iType As Integer, _
                                   ByRef sFinJournalTemplateCode As String, _
                                   ByRef ErrorProvider As ErrorProvider) As Boolean

        Try

            gf_Validate = True

            'Get Valid Code
            Dim sStringCode As String = txtObj.Text
            ' Doubling single quotes keeps the value a valid SQL string literal: Dept's Fund
            ' becomes Dept''s Fund.
            sStringCode = sStringCode.Replace("'", "''")

            Dim sTemplateType As String
            sTemplateType = "J"

            Dim dSet As New DataSet
            Dim sSQL As String

            sSQL = "SELECT * FROM Trx_Budget_JournalTemplate_Main WITH (NOLOCK) WHERE " _
                 & "GroupCode = '" & clsData.GroupId & "' AND TemplateType = '" & sTemplateType & "' AND "

            ' Any iType other than 0 falls into the Description branch.
            If iType = 0 Then
                'Code
                sSQL &= "Journal_Template_Code = '" & sStringCode & "'"
            Else
                sSQL &= "Description = '" & sStringCode & "'"
            End If

            If Not sFinJournalTemplateCode = "" Then
                ' An empty key means a new record, so every existing row counts. The key is quoted
                ' and its quotes doubled in the same way.
                sSQL &= " AND Fin_Budget_Journal_Template_Code <> '" & sFinJournalTemplateCode.Replace("'", "''") & "'"
            End If

            dSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            With dSet

                ' A row in the first table means a clash. No table, or no rows, leaves the result
                ' True.
                If .Tables.Count > 0 Then

                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            Dim sName As String = ""

                            If iType = 0 Then
                                sName = resourcesError.GetString("InvalidJournalTemplateCodeUsed")
                            Else
                                sName = resourcesError.GetString("InvalidDescriptionUsed")

                            End If

                            ErrorProvider.SetError(txtObj, sName)
                            gf_Validate = False
                            Exit Function
                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            ' A query failure is reported and returns False, so the save is blocked.
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False

        End Try

    End Function

    ''' <summary>
    ''' Checks everything except code and description, in this order: profit-and-loss setup, an
    ''' entity or reporting group chosen, the third aggregate code and its uniqueness, equal debit
    ''' and credit totals, every detail row, and the analysis columns against each account's
    ''' segmentation. The header checks stop at the first failure. The two row passes instead mark
    ''' every bad cell with ErrorText before returning False, so all row errors show at once.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                        ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef txtTotalDebit As DrateTix.FMerge_TextBox, _
                                        ByRef txtTotalCredit As DrateTix.FMerge_TextBox, _
                                        ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef txtAggregate3 As DrateTix.FMerge_TextBox, _
                                        ByRef sFinJournalTemplateCode As String _
                                        ) As Boolean

        Try

            ErrorProvider.Clear()

            ' Starts as True, and each failing step sets False before exiting.
            gf_Validate = True

            'Check if profit and loss exists
            If Not FMergeBusiness.clsExtended.gf_DetermineIsProfitAndLossExists() Then
                ' When gf_DetermineIsProfitAndLossExists returns False, the message is put on both
                ' lookups.
                ErrorProvider.SetError(cboInvestingCo, resourcesError.GetString("ProfitAndLossBlank"))
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("ProfitAndLossBlank"))
                gf_Validate = False
                Exit Function
            End If

            'Check for any validation inside the GUI
            If cboInvestingCo.Text = "" And cboEntity.Text = "" Then
                ' Fails only when both lookups are empty, so choosing either one is enough to
                ' pass.
                ErrorProvider.SetError(cboInvestingCo, resourcesError.GetString("TrxJournalEntity"))
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("TrxJournalEntity"))
                gf_Validate = False
                Exit Function
            End If

            ' Required field: a blank value, after trimming, fails before the duplicate check.
            If txtAggregate3.Text.Trim = "" Then
                ErrorProvider.SetError(txtAggregate3, resourcesError.GetString("InvalidAggregateCode3"))
                gf_Validate = False
                Exit Function

            End If

            ' The duplicate check is scoped to the chosen entity and reporting group by the
            ' private overload.
            If Not FMergeBusiness.clsExtended.IsDBStrNull(txtAggregate3.Text) = "" Then
                If Not gf_Validate(txtAggregate3, cboEntity, cboInvestingCo, sFinJournalTemplateCode, ErrorProvider) Then
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Totals are compared as text, not as numbers, so the two boxes must hold equal
            ' strings.
            If Not txtTotalDebit.Text = txtTotalCredit.Text Then
                ErrorProvider.SetError(txtTotalDebit, resourcesError.GetString("TrxJournalBalance"))
                gf_Validate = False
                Exit Function
            End If

            'Check Detail
            Dim iErrorCount As Integer = 0

            With dgvDetails

                ' Each rule adds to iErrorCount and writes ErrorText on the offending cell, and
                ' the loop carries on so that every row is marked. A row with both a debit and a
                ' credit but no account counts twice and shows one message on cell 0.
                For iCount As Integer = 0 To .Rows.Count - 1

                    ' A debit (cell 2) with no account is an error. The test reads cell 0's Value,
                    ' the displayed code, not its Tag.
                    If Not IsNothing(.Rows(iCount).Cells(2).Value) Then
                        If .Rows(iCount).Cells(0).Value Is Nothing Or FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCount).Cells(0).Value) = "" Then
                            .Rows(iCount).Cells(0).ErrorText = resourcesError.GetString("TrxJournalAccCode")
                            iErrorCount = iErrorCount + 1
                        End If
                    End If

                    If Not IsNothing(.Rows(iCount).Cells(3).Value) Then
                        If .Rows(iCount).Cells(0).Value Is Nothing Or FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCount).Cells(0).Value) = "" Then
                            .Rows(iCount).Cells(0).ErrorText = resourcesError.GetString("TrxJournalAccCode")
                            iErrorCount = iErrorCount + 1
                        End If
                    End If

                    If Not IsNothing(.Rows(iCount).Cells(2).Value) And Not IsNothing(.Rows(iCount).Cells(3).Value) Then

                        ' Only when both amount cells hold values does this flag a line whose
                        ' debit and credit are both empty. The message goes on the debit cell.
                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCount).Cells(2).Value) = "" And FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCount).Cells(3).Value) = "" Then
                            .Rows(iCount).Cells(2).ErrorText = resourcesError.GetString("TrxJournalAmount")
                            iErrorCount = iErrorCount + 1
                        End If

                    End If

                    ' Negative amounts are rejected in either column. Which column holds the
                    ' amount decides debit or credit, so values must be zero or more.
                    If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iCount).Cells(2).Value) < 0 Then
                        .Rows(iCount).Cells(2).ErrorText = resourcesError.GetString("PositiveAmtOnly")
                        iErrorCount = iErrorCount + 1
                    End If

                    If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iCount).Cells(3).Value) < 0 Then
                        .Rows(iCount).Cells(3).ErrorText = resourcesError.GetString("PositiveAmtOnly")
                        iErrorCount = iErrorCount + 1
                    End If

                Next

                ' The analysis pass below runs only after every row passes these basic checks.
                If iErrorCount > 0 Then
                    gf_Validate = False
                    Exit Function
                End If

            End With

            'Verify Analysis
            With dgvDetails

                ' These four are Strings, compared with cell Tags through =.
                Dim lngCOAUnclassified As String
                Dim lngCOAUnallocated As String
                Dim lngCOACountryUnallocated As String
                Dim lngCOACountryUnclassified As String
                Dim dSet As New DataSet
                Dim dSetCountry As New DataSet
                Dim sSQL As String

                '0 value, mean no unclassified/unallocated exists
                lngCOAUnallocated = "0"
                lngCOAUnclassified = "0"
                lngCOACountryUnallocated = "0"
                lngCOACountryUnclassified = "0"

                'Get all level 4 coa from M_COA_LevelFour
                sSQL = "SELECT Fin_COA_Code, BusinessSegment, CustomerLocation, CustomerAssets, AccountTypeCode " _
                     & "FROM M_COA_LevelFour WITH (NOLOCK) " _
                     & "INNER JOIN M_Segmentation WITH (NOLOCK) ON " _
                     & "     M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " _
                     & "     INNER JOIN M_AccountType WITH (NOLOCK) ON " _
                     & "     M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode " _
                     & "WHERE M_COA_LevelFour.GroupCode = '" & clsData.GroupId & "' AND " _
                     & "      M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL"

                ' Loads the group's level-four accounts with their segmentation flags (business
                ' segment, customer location, customer assets) and account type. Accounts with no
                ' account type are left out by the IS NOT NULL filter and the inner joins. This
                ' dataset is handed to gf_CheckDSUncUna for each row.
                dSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

                'This is to retrieve unclassified and unallocated for country
                sSQL = "SELECT UnallocatedIndustry, UnclassifiedIndustry, UnallocatedCountry, UnclassifiedCountry " _
                    & "FROM M_GroupProfile_Extra WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'"

                ' Reads the group's unallocated and unclassified codes for industry and country.
                ' When the group has no row here, nothing is overwritten.
                dSetCountry = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

                With dSetCountry

                    If .Tables.Count > 0 Then

                        With .Tables(0)

                            If .Rows.Count > 0 Then
                                ' Each field is converted implicitly as it is assigned to a
                                ' String. A DBNull field would raise an exception, which the Catch
                                ' reports as a failed validation.
                                lngCOAUnallocated = .Rows(0)("UnallocatedIndustry")
                                lngCOAUnclassified = .Rows(0)("UnclassifiedIndustry")

                                lngCOACountryUnallocated = .Rows(0)("UnallocatedCountry")
                                lngCOACountryUnclassified = .Rows(0)("UnclassifiedCountry")
                            End If

                        End With

                    End If

                End With

                ' Reset so that the analysis pass counts only its own errors.
                iErrorCount = 0

                For iCount As Integer = 0 To .Rows.Count - 1

                    With .Rows(iCount)

                        ' Rows whose account cell Tag reads as 0 through IsDBNumberNothing are
                        ' skipped entirely, with none of the three analysis cells checked.
                        If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(0).Tag) = 0 Then

                            ' Business segment, cell 4. gf_CheckDSUncUna is asked about this
                            ' account first with True, then with False. A True first answer
                            ' requires the segment Tag to be positive and equal to
                            ' UnclassifiedIndustry. A True second answer requires it to equal
                            ' UnallocatedIndustry. With UnclassifiedIndustry '9', a row for a
                            ' True-answering account needs Tag '9', and Tag '4' gets
                            ' InvalidUnclassifiedCOA.
                            If pclsJournal.gf_CheckDSUncUna(dSet, .Cells(0).Tag, 4, True) Then

                                If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(4).Tag) > 0 Then
                                    .Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrorCount = iErrorCount + 1
                                Else

                                    If Not .Cells(4).Tag = lngCOAUnclassified Then
                                        .Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                        iErrorCount = iErrorCount + 1
                                    End If

                                End If

                            Else

                                If pclsJournal.gf_CheckDSUncUna(dSet, .Cells(0).Tag, 4, False) Then

                                    If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(4).Tag) > 0 Then
                                        .Cells(4).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iErrorCount = iErrorCount + 1
                                    Else

                                        If Not .Cells(4).Tag = lngCOAUnallocated Then
                                            .Cells(4).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                            iErrorCount = iErrorCount + 1
                                        End If

                                    End If

                                Else

                                    ' When neither answer is True the segment is optional: an
                                    ' empty or missing Tag passes. The group's unclassified and
                                    ' unallocated values, however, are accepted only for accounts
                                    ' where gf_CheckDSUncUna returned True, so choosing either one
                                    ' here is an error.
                                    If Not .Cells(4).Tag Is Nothing Then
                                        If Not .Cells(4).Tag = "" Then
                                            If .Cells(4).Tag = lngCOAUnclassified Then
                                                .Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                                iErrorCount = iErrorCount + 1
                                            ElseIf .Cells(4).Tag = lngCOAUnallocated Then
                                                .Cells(4).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                                iErrorCount = iErrorCount + 1
                                            End If
                                        End If
                                    End If

                                End If

                            End If

                            ' The same three-way rule applies to customer location (cell 5), now
                            ' against UnclassifiedCountry and UnallocatedCountry.
                            If pclsJournal.gf_CheckDSUncUna(dSet, .Cells(0).Tag, 5, True) Then

                                If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(5).Tag) > 0 Then
                                    .Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrorCount = iErrorCount + 1
                                Else

                                    If Not .Cells(5).Tag = lngCOACountryUnclassified Then
                                        .Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                        iErrorCount = iErrorCount + 1
                                    End If

                                End If

                            Else
                                If pclsJournal.gf_CheckDSUncUna(dSet, .Cells(0).Tag, 5, False) Then

                                    If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(5).Tag) > 0 Then
                                        .Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iErrorCount = iErrorCount + 1
                                    Else

                                        If Not .Cells(5).Tag = lngCOACountryUnallocated Then
                                            .Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                            iErrorCount = iErrorCount + 1
                                        End If

                                    End If

                                Else

                                    If Not .Cells(5).Tag Is Nothing Then
                                        If Not .Cells(5).Tag = "" Then
                                            If .Cells(5).Tag = lngCOACountryUnclassified Then
                                                .Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                                iErrorCount = iErrorCount + 1
                                            ElseIf .Cells(5).Tag = lngCOACountryUnallocated Then
                                                .Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                                iErrorCount = iErrorCount + 1
                                            End If
                                        End If
                                    End If

                                End If

                            End If

                            ' Assets location (cell 6) is checked against the same country values
                            ' as customer location, with gf_CheckDSUncUna asked about column 6.
                            If pclsJournal.gf_CheckDSUncUna(dSet, .Cells(0).Tag, 6, True) Then

                                If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(6).Tag) > 0 Then
                                    .Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrorCount = iErrorCount + 1
                                Else

                                    If Not .Cells(6).Tag = lngCOACountryUnclassified Then
                                        .Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                        iErrorCount = iErrorCount + 1
                                    End If

                                End If

                            Else

                                If pclsJournal.gf_CheckDSUncUna(dSet, .Cells(0).Tag, 6, False) Then

                                    If Not FMergeBusiness.clsExtended.IsDBNumberNothing(.Cells(6).Tag) > 0 Then
                                        .Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iErrorCount = iErrorCount + 1
                                    Else

                                        If Not .Cells(6).Tag = lngCOACountryUnallocated Then
                                            .Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                            iErrorCount = iErrorCount + 1
                                        End If

                                    End If

                                Else

                                    If Not .Cells(6).Tag Is Nothing Then
                                        If Not .Cells(6).Tag = "" Then
                                            If .Cells(6).Tag = lngCOACountryUnclassified Then
                                                .Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                                iErrorCount = iErrorCount + 1
                                            ElseIf .Cells(6).Tag = lngCOACountryUnallocated Then
                                                .Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                                iErrorCount = iErrorCount + 1
                                            End If
                                        End If
                                    End If

                                End If

                            End If

                        End If

                    End With

                Next

                ' Any analysis error fails the whole validation, and the messages stay on the
                ' cells as ErrorText.
                If iErrorCount > 0 Then
                    gf_Validate = False
                    Exit Function
                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try

    End Function


    ''' <summary>
    ''' Fails when another template of the current group already uses the same third aggregate code
    ''' for the same reporting group and entity. Rows of every TemplateType count. A blank lookup
    ''' stays '0', which the query compares with ISNULL(...,0), so it matches templates stored
    ''' without that key. Entity key 5, no reporting group and code 'AG1' finds rows with
    ''' AggregateCode3 'AG1', SubGroupCode null or 0, and EntityCode 5.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef txtAggregate3 As DrateTix.FMerge_TextBox, _
                                 ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                 ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                 ByRef sFinJournalTemplateCode As String, _
                                 ByRef ErrorProvider As ErrorProvider) As Boolean
        Try

            gf_Validate = True

            Dim sFinBudgetSub As String
            Dim sFinEntityCode As String
            Dim dSet As DataSet
            Dim sSQL As String
            Dim sAggregate3 As String

            sFinBudgetSub = "0"
            sFinEntityCode = "0"

            'Get Valid Code
            sAggregate3 = txtAggregate3.Text
            sAggregate3 = sAggregate3.Replace("'", "''")

            If Not cboInvestingCo.Text.Trim = "" Then
                ' The value read from cboInvestingCo.Text for 'Fin_BudgetReportingCode' has its
                ' quotes doubled before it goes into the literal, and the entity value below is
                ' handled the same way.
                sFinBudgetSub = cboInvestingCo.Text("Fin_BudgetReportingCode")
                sFinBudgetSub = sFinBudgetSub.Replace("'", "''")
            End If

            If Not cboEntity.Text.Trim = "" Then
                sFinEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
                sFinEntityCode = sFinEntityCode.Replace("'", "''")
            End If

            sSQL = "SELECT * FROM Trx_Budget_JournalTemplate_Main WITH (NOLOCK) WHERE " _
               & "GroupCode = '" & clsData.GroupId & "' AND AggregateCode3 = '" & sAggregate3 & "' AND " _
               & "      ISNULL(SubGroupCode,0) = '" & sFinBudgetSub & "' AND ISNULL(EntityCode,0) = '" & sFinEntityCode & "' "

            If Not sFinJournalTemplateCode = "" Then
                ' The record being edited is excluded here, as in the code and description check.
                sSQL &= " AND Fin_Budget_Journal_Template_Code <> '" & sFinJournalTemplateCode.Replace("'", "''") & "'"
            End If

            dSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            With dSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(txtAggregate3, resourcesError.GetString("DupAggregate3"))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' A query failure is reported and returns False, so the save is blocked.
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Writes the header and all detail lines in one transaction, and nothing here checks the input
    ''' itself. An empty sFinJournalTemplateCode inserts a new template. Otherwise the old detail
    ''' lines are deleted, the main row is updated, and the grid lines are inserted again, so after
    ''' a successful save the details mirror the grid. Every failure path after gf_BeginTrans calls
    ''' gf_RollbackTrans.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinJournalTemplateCode As String, _
                          ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                          ByRef cboEntity As DrateTix.FMerge_LookUp, _
                          ByRef txtCode As DrateTix.FMerge_TextBox, _
                          ByRef txtDescription As DrateTix.FMerge_TextBox, _
                          ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                          ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                          ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                          ByRef txtAggregate3 As DrateTix.FMerge_TextBox, _
                            ByRef sFormName As String) As Boolean

        Try

            Dim sMode As String = ""
            Dim sLogDescriptionCode As String = ""
            Dim sPreviousData As String = ""

            'Set Parameter
            Dim paramFinBudgetJournalTemplateCode As SqlParameter
            Dim paramJournalTemplateCode As SqlParameter
            Dim paramGroupCode As SqlParameter
            Dim paramSubGroupCode As SqlParameter
            Dim paramEntityCode As SqlParameter
            Dim paramDescription As SqlParameter
            Dim paramTemplateType As SqlParameter
            Dim paramAggregate As SqlParameter
            Dim paramLoginId As SqlParameter
            Dim paramRemarks As SqlParameter
            Dim paramAggregateCode3 As SqlParameter
            Dim paramFinBudgetPlanCode As SqlParameter
            Dim paramFinJournalTemplateCodeReturn As SqlParameter

            ' Each parameter is built once here and passed positionally to
            ' gf_ExecuteStoredProcedure below.
            paramFinBudgetJournalTemplateCode = New SqlParameter("@Fin_Budget_Journal_Template_Code", SqlDbType.Int)
            paramJournalTemplateCode = New SqlParameter("@Journal_Template_Code", SqlDbType.NVarChar, 20)
            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            paramEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            paramDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            paramTemplateType = New SqlParameter("@TemplateType", SqlDbType.NVarChar, 100)
            paramAggregate = New SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            paramLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            paramRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar)
            paramAggregateCode3 = New SqlParameter("@AggregateCode3", SqlDbType.NVarChar, 20)
            paramFinBudgetPlanCode = New SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
            paramFinJournalTemplateCodeReturn = New SqlParameter("@Fin_JournalCodeTemplate_Return_Code", SqlDbType.Int)

            ' Everything from here to gf_CommitTrans, including the detail delete on update, is
            ' inside this transaction.
            clsConnection.gf_BeginTrans()

            'Delete Record Here
            Dim sSP As String
            ' The return parameter is Output only on insert. On update it is a plain input whose
            ' Value is set to the existing key, so pf_SaveDetail can read the key from it in both
            ' modes.
            If sFinJournalTemplateCode = "" Then
                sSP = "Finproc_Trx_Budget_JournalTemplate_MainInsert"
                paramFinJournalTemplateCodeReturn.Direction = ParameterDirection.Output
                paramFinBudgetJournalTemplateCode.Value = 0
                paramFinJournalTemplateCodeReturn.Value = 0

                sMode = "Insert"

            Else

                'Check if there is any name change
                'Check if there is any code change
                sPreviousData = gf_RetrieveRecord(sFinJournalTemplateCode)

                ' The previous code is read before anything changes. If it went from 'JT01' to
                ' 'JT02', the audit text reads Template code has been change from "JT01" to
                ' "JT02".
                If Not sPreviousData = txtCode.Text Then
                    sLogDescriptionCode = "Template code has been change from """ & sPreviousData & """ to """ & txtCode.Text & """"
                End If

                sSP = "Finproc_Trx_Budget_JournalTemplate_MainUpdate"
                paramFinBudgetJournalTemplateCode.Value = sFinJournalTemplateCode

                paramFinJournalTemplateCodeReturn.Value = sFinJournalTemplateCode

                ' With blnDeleteMain False, gf_DeleteRecord removes only the detail lines and
                ' neither begins nor rolls back a transaction. The rollback here is therefore the
                ' only one on that path.
                If Not gf_DeleteRecord(sFinJournalTemplateCode, False, sFormName) Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    Return False
                End If

                sMode = "Update"

            End If

            'fill in all data
            paramJournalTemplateCode.Value = txtCode.Text
            paramGroupCode.Value = GroupId
            ' Validation allows one of the two lookups to be blank as long as the other is set.
            paramSubGroupCode.Value = cboInvestingCo.Text("Fin_BudgetReportingCode")
            paramEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            paramDescription.Value = txtDescription.Text
            paramTemplateType.Value = "J"
            paramAggregate.Value = txtAggregate.Text
            paramLoginId.Value = LoginId
            paramRemarks.Value = txtRemarks.Text
            paramAggregateCode3.Value = txtAggregate3.Text
            paramFinBudgetPlanCode.Value = 0       'No Longer Use

            'Audit Trail for master
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", paramJournalTemplateCode.Value, "", "", "", "", "", "", "", "", sLogDescriptionCode, sMode, True, "") Then
                ' A failed audit insert aborts the save before the main procedure runs.
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Return False
            End If

            ' IIf evaluates both branches, but only the chosen object is passed. On update,
            ' Nothing takes the last slot in place of the return parameter.
            Call FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, paramFinBudgetJournalTemplateCode, _
                                                                        paramJournalTemplateCode, paramGroupCode, paramSubGroupCode, paramEntityCode, _
                                                                        paramDescription, paramTemplateType, paramAggregate, paramLoginId, paramRemarks, paramAggregateCode3, paramFinBudgetPlanCode, _
                                                                        IIf(sFinJournalTemplateCode = "", paramFinJournalTemplateCodeReturn, Nothing))


            ' paramFinJournalTemplateCodeReturn.Value holds the key the details are saved under:
            ' on insert, whatever the insert procedure returns in it; on update, the existing key.
            ' The commit happens only if every detail line is inserted.
            If pf_SaveDetail(paramFinJournalTemplateCodeReturn.Value, dgDetailEntry) Then
                FMergeBusiness.clsConnection.gf_CommitTrans()
                Return True
            Else
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Return False
            End If

        Catch ex As Exception
            ' Rolls back whatever ran before the exception, including detail lines already
            ' inserted.
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Inserts one detail row per grid line that has a non-empty account code cell, under the
    ''' template key passed in. It opens no transaction of its own and runs inside gf_SaveRecord's.
    ''' On an exception it reports the error and returns False, possibly after inserting earlier
    ''' lines, which the caller then rolls back. An empty grid returns True with nothing inserted.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinJournalTemplateCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try

            Dim paramFinCOACode As SqlParameter
            Dim paramDebit As SqlParameter
            Dim paramCredit As SqlParameter
            Dim paramForexRate As SqlParameter
            Dim paramDebitForex As SqlParameter
            Dim paramCreditForex As SqlParameter
            Dim paramFinBudgetJournalTemplateCode As SqlParameter
            Dim paramIndustry As SqlParameter
            Dim paramCountry As SqlParameter
            Dim paramAsset As SqlParameter

            Dim sSP As String


            'Set Parameter
            pf_SaveDetail = True

            sSP = "Finproc_Trx_Budget_JournalTemplate_DetailsInsert"

            paramFinBudgetJournalTemplateCode = New SqlParameter("@Fin_Budget_Journal_Template_Code", SqlDbType.Int)
            paramFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            paramDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            paramCredit = New SqlParameter("@Credit", SqlDbType.Decimal)
            paramForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            paramDebitForex = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            paramCreditForex = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            paramIndustry = New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            paramCountry = New SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            paramAsset = New SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)

            With dgDetailEntry

                ' Exit Function returns the True set above.
                If Not .Rows.Count > 0 Then Exit Function

                For iCount As Integer = 0 To .Rows.Count - 1

                    ' CStr of Nothing is '', so blank lines are skipped rather than inserted.
                    If Not CStr(.Rows(iCount).Cells(0).Value) = "" Then

                        paramFinBudgetJournalTemplateCode.Value = sFinJournalTemplateCode
                        ' The account key comes from cell 0's Tag, because Value holds only the
                        ' displayed code.
                        paramFinCOACode.Value = .Rows(iCount).Cells(0).Tag
                        paramDebit.Value = clsExtended.FormatNumber(.Rows(iCount).Cells(2).Value, True)
                        paramCredit.Value = clsExtended.FormatNumber(.Rows(iCount).Cells(3).Value, True)
                        ' The forex rate is fixed at 1, so the forex amounts copy the base ones. A
                        ' debit of 250.00 stores Forex_Debit 250.00.
                        paramForexRate.Value = 1
                        paramDebitForex.Value = paramDebit.Value
                        paramCreditForex.Value = paramCredit.Value
                        ' The analysis keys come from the cell Tags of columns 4 to 6, read
                        ' through IsDBNumberNothing.
                        paramIndustry.Value = clsExtended.IsDBNumberNothing(.Rows(iCount).Cells(4).Tag)
                        paramCountry.Value = clsExtended.IsDBNumberNothing(.Rows(iCount).Cells(5).Tag)
                        paramAsset.Value = clsExtended.IsDBNumberNothing(.Rows(iCount).Cells(6).Tag)

                        ' The same SqlParameter objects are reused for every line, with only their
                        ' values replaced between calls.
                        Call FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, paramFinBudgetJournalTemplateCode, paramFinCOACode, _
                                                                                    paramDebit, paramCredit, paramForexRate, paramDebitForex, paramCreditForex, paramIndustry, _
                                                                                    paramCountry, paramAsset)
                    End If

                Next
            End With

        Catch ex As Exception
            pf_SaveDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Function

    ''' <summary>
    ''' Returns the template's Journal_Template_Code for a key within the current group. It returns
    ''' '' when no row matches or anything fails, and swallows errors without reporting them.
    ''' gf_SaveRecord uses it for the code-change audit text, and gf_DeleteRecord for the code it
    ''' logs.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinJournalTemplateCode As String) As String

        Try

            gf_RetrieveRecord = ""

            Dim dSet As New DataSet
            Dim sSQL As String

            sSQL = "SELECT Journal_Template_Code FROM Trx_Budget_JournalTemplate_Main WITH (NOLOCK) WHERE " _
                 & "GroupCode = '" & clsData.GroupId & "' AND Fin_Budget_Journal_Template_Code = '" & sFinJournalTemplateCode.Replace("'", "''") & "'"

            dSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            With dSet

                If .Tables.Count > 0 Then

                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = .Rows(0)("Journal_Template_Code")
                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try

    End Function

    ''' <summary>
    ''' With blnDeleteMain True, deletes a whole template in its own transaction: detail lines, then
    ''' an audit entry, then the main row. With False it deletes only the detail lines and never
    ''' begins, commits or rolls back, leaving that to the caller. An empty key returns False before
    ''' anything runs.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinJournalTemplateCode As String, ByRef blnDeleteMain As Boolean, ByRef sFormName As String) As Boolean

        Try

            Dim paramFinBudgetJournalTemplateCode As SqlParameter
            Dim sSP As String
            Dim sLogCode As String = ""

            ' Exit here returns the default False.
            If sFinJournalTemplateCode = "" Then Exit Function

            If blnDeleteMain Then FMergeBusiness.clsConnection.gf_BeginTrans()

            paramFinBudgetJournalTemplateCode = New SqlParameter("@Fin_Budget_Journal_Template_Code", SqlDbType.Int)

            sSP = "Finproc_Trx_Budget_JournalTemplate_DetailsDelete"
            paramFinBudgetJournalTemplateCode.Value = sFinJournalTemplateCode

            ' Details are deleted first, so a removed main row leaves no detail lines behind. The
            ' same step clears the lines that gf_SaveRecord reinserts on update.
            Call FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, paramFinBudgetJournalTemplateCode)

            If blnDeleteMain Then

                ' Read before the main row is deleted, because afterwards the lookup would find no
                ' row and log ''.
                sLogCode = gf_RetrieveRecord(sFinJournalTemplateCode)

                'Audit Trail
                If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sLogCode, "", "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    Return False
                End If

                sSP = "Finproc_Trx_Budget_JournalTemplate_MainDelete"
                ' Reuses the key parameter that was already sent to the detail delete.
                Call FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, paramFinBudgetJournalTemplateCode)

            End If

            If blnDeleteMain Then FMergeBusiness.clsConnection.gf_CommitTrans()

            Return True

        Catch ex As Exception
            ' Rolls back only when this call opened the transaction. With blnDeleteMain False, the
            ' caller is left to roll back.
            If blnDeleteMain Then FMergeBusiness.clsConnection.gf_RollbackTrans()

            gclsError.gf_ErrorHandler(ex, True)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Loads one template into the form. It resets the grids through gf_IntializeForm, fills the
    ''' header controls from the main row, then rebuilds the detail grid from the details table.
    ''' When the key matches no main row it returns False without touching any control.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinJournalTemplateCode As String, _
                                      ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                      ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                      ByRef txtCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                      ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                                      ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                        ByRef txtAggregate3 As DrateTix.FMerge_TextBox) As Boolean

        Try

            Dim dSet As DataSet
            Dim sSQL As String

            sSQL = "SELECT * FROM Trx_Budget_JournalTemplate_Main WITH (NOLOCK) WHERE Fin_Budget_Journal_Template_Code= '" & sFinJournalTemplateCode.Replace("'", "''") & "'"

            dSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            With dSet

                If .Tables.Count > 0 Then

                    With .Tables(0)

                        If .Rows.Count > 0 Then

                            With .Rows(0)

                                'For initialization
                                gf_IntializeForm(dgvSummary, dgDetailEntry, cboEntity, cboInvestingCo)

                                'Get Data
                                txtCode.Text = .Item("Journal_Template_Code")
                                ' Code and description are assigned directly, unlike the nullable
                                ' fields below, which go through IsDBStrNull.
                                txtDescription.Text = .Item("Description")

                                ' The reporting group is selected before gf_FilterEntity runs on
                                ' the entity lookup, and the entity only after it. That call
                                ' therefore acts with the reporting group already set, so keep
                                ' this order.
                                cboInvestingCo.ReturnID(FMergeBusiness.clsExtended.IsDBStrNull(.Item("SubGroupCode")), "Fin_BudgetReportingCode")

                                pclsJournal.gf_FilterEntity(cboEntity, cboInvestingCo)

                                cboEntity.ReturnID(FMergeBusiness.clsExtended.IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")

                                txtAggregate.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("AggregateCode"))
                                txtRemarks.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("Remarks"))

                                txtAggregate3.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("AggregateCode3"))
                            End With
                        Else
                            Return False
                        End If

                    End With

                Else
                    Return False

                End If

            End With

            ' The INNER JOIN to M_COA_LevelFour drops any detail line whose account has no row
            ' there. The LEFT JOINs keep lines with no industry or location. M_Country is joined
            ' twice, as D for customer location and E for assets location.
            sSQL = "SELECT A.Fin_COA_Code, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, A.Fin_IndustriesCode, " _
                & "       B.Description AS Chart, COA_Code, C.Description AS Ind, Fin_Customer_Location AS Loc, " _
                & "       D.Description AS DescLoc, Fin_Customer_Assets AS Asset, E.Description AS DescAsset " _
                & "FROM Trx_Budget_JournalTemplate_Details A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " _
                & "     A.Fin_COA_Code = B.Fin_COA_Code " _
                & "     LEFT JOIN M_Industries C WITH (NOLOCK) ON A.Fin_IndustriesCode = C.Fin_IndustriesCode " _
                & "     LEFT JOIN M_Country D WITH (NOLOCK) ON Fin_Customer_Location = D.Fin_CountryCode " _
                & "     LEFT JOIN M_Country E WITH (NOLOCK) ON Fin_Customer_Assets = E.Fin_CountryCode " _
                & "WHERE Fin_Budget_Journal_Template_Code = '" & sFinJournalTemplateCode.Replace("'", "''") & "'"

            dSet.Dispose()

            dSet = FMergeBusiness.clsConnection.gf_NewExecuteDataset(sSQL)

            dgDetailEntry.Rows.Clear()

            With dSet

                If .Tables.Count > 0 Then

                    With .Tables(0)

                        If .Rows.Count > 0 Then

                            ' Rows.Add(n) creates n empty rows up front, and each is then filled
                            ' by index iCount.
                            dgDetailEntry.Rows.Add(.Rows.Count)

                            For iCount As Integer = 0 To .Rows.Count - 1

                                With .Rows(iCount)

                                    ' Cell 0 shows COA_Code, while cells 0 and 1 both carry
                                    ' Fin_COA_Code as Tag. That Tag is the key pf_SaveDetail and
                                    ' the analysis checks read.
                                    dgDetailEntry.Rows(iCount).Cells(0).Value = .Item("COA_Code")
                                    dgDetailEntry.Rows(iCount).Cells(1).Value = .Item("Chart")

                                    dgDetailEntry.Rows(iCount).Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgDetailEntry.Rows(iCount).Cells(1).Tag = .Item("Fin_COA_Code")

                                    ' Amounts pass through FormatNumber for display, and
                                    ' pf_SaveDetail applies the same call when saving.
                                    dgDetailEntry.Rows(iCount).Cells(2).Value = clsExtended.FormatNumber(.Item("Debit"), True)
                                    dgDetailEntry.Rows(iCount).Cells(3).Value = clsExtended.FormatNumber(.Item("Credit"), True)

                                    ' For columns 4 to 6, Value is the displayed description and
                                    ' Tag is the key, both strings from IsDBStrNull. These string
                                    ' Tags are what the detail gf_Validate compares against the
                                    ' group profile values.
                                    dgDetailEntry.Rows(iCount).Cells(4).Value = FMergeBusiness.clsExtended.IsDBStrNull(.Item("Ind"))
                                    dgDetailEntry.Rows(iCount).Cells(4).Tag = FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_IndustriesCode"))

                                    dgDetailEntry.Rows(iCount).Cells(5).Value = FMergeBusiness.clsExtended.IsDBStrNull(.Item("DescLoc"))
                                    dgDetailEntry.Rows(iCount).Cells(5).Tag = FMergeBusiness.clsExtended.IsDBStrNull(.Item("Loc"))

                                    dgDetailEntry.Rows(iCount).Cells(6).Value = FMergeBusiness.clsExtended.IsDBStrNull(.Item("DescAsset"))
                                    dgDetailEntry.Rows(iCount).Cells(6).Tag = FMergeBusiness.clsExtended.IsDBStrNull(.Item("Asset"))

                                End With

                            Next

                            ' Leaves no row selected after the load.
                            dgDetailEntry.ClearSelection()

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
    ''' blnIsSave chooses between the save and the delete permission check for the form name
    ''' 'BudgetTrans', using the current UserGroupId. That check's result is returned unchanged.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("BudgetTrans", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("BudgetTrans", UserGroupId)
            End If

        Catch ex As Exception
            ' Reported with False as the second argument, unlike every other handler in this
            ' class, and the method still returns False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False

        End Try

    End Function

End Class
