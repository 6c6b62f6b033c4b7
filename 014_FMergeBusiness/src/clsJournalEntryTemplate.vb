' Backs a form for maintaining journal entry templates: it lists the current company's templates
' in a summary grid, sets up the lookup combos and the detail entry grid, checks header and line
' input, and saves, reloads or deletes a template. Header fields and detail lines are written
' through stored procedures inside one transaction on clsConnection, and the audit trail row is
' written before the header procedure runs. The six-argument gf_IntializeForm builds the detail
' grid's column order: account, description, debit, credit, then three optional segment columns.
' Validation, saving and loading all address cells by those positions, so the grid must be built
' before any of them runs. gCompanyCode scopes the template list, lookups, duplicate checks and
' code lookups, while gf_RetrieveRecord reads a template by its internal id alone.
Imports System.Data.SqlClient
Imports DrateTix

''' <summary>
''' Inherits clsData and adds overloads of its gf_ members that take the form's controls ByRef and
''' read or set their properties directly. Apart from pclsJournal, the class keeps no state between
''' calls.
''' </summary>
Public Class clsJournalEntryTemplate
    Inherits clsData


    ''' <summary>
    ''' Shared helper instance. Segment validation calls its gf_CheckDSUncUna to choose which rule
    ''' applies to an account, and gf_RetrieveRecord calls its gf_FilterEntity between selecting the
    ''' investing company and selecting the entity.
    ''' </summary>
    Private pclsJournal As New clsJournalEntry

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
    ''' Refreshes the summary grid with the current company's type 'J' templates, reconfigures the
    ''' three lookups, and rebuilds the detail grid's columns from scratch. Any lines already in the
    ''' grid are lost because its rows and columns are cleared, which is why gf_RetrieveRecord sets
    ''' chkIncludeSegment before calling this and refills the rows afterwards. If the query or any
    ''' lookup of a column by name throws, the error is reported and the method returns False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                     ByRef chkIncludeSegment As System.Windows.Forms.CheckBox, _
                                     ByRef cboAggregate As DrateTix.FMerge_LookUp) As Boolean


        Try
            Dim sSQL As String
            Dim dsResult As DataSet


            ' ISNULL turns a missing group or entity match from the LEFT JOINs into '-', so
            ' templates without a sub-group or entity still appear with a placeholder. Ordering by
            ' Journal_Template_Code fixes the grid's row order.
            sSQL = "SELECT Fin_Journal_Template_Code, Journal_Template_Code, SubGroupCode, Trx_Journal_Template_Main.EntityCode, " & _
                    "       ISNULL(M_Entity_Details.Description,'-') AS SubGroup, ISNULL(M_Entity_Main.Description,'-') AS Entity, " & _
                    "       Trx_Journal_Template_Main.Description" & _
                    " FROM Trx_Journal_Template_Main WITH (NOLOCK)" & _
                    " LEFT JOIN M_Entity_Details WITH (NOLOCK) ON" & _
                    "      Trx_Journal_Template_Main.SubGroupCode = M_Entity_Details.Fin_Entity_Main_Code" & _
                    "      LEFT JOIN M_Entity_Main WITH (NOLOCK) ON" & _
                    "      Trx_Journal_Template_Main.EntityCode = M_Entity_Main.Fin_Entity_Main_Code" & _
                    " WHERE Trx_Journal_Template_Main.GroupCode = '" & gCompanyCode & "'" & _
                    " AND TemplateType = 'J'" & _
                    " ORDER BY Journal_Template_Code"

            dsResult = clsConnection.gf_ExecuteDataset(sSQL)

            With dgvSummary.dgvData
                ' Binding creates the grid's columns from the query, so every column name used
                ' below must match a SELECT column or alias exactly. An unmatched name throws on
                ' the next property access and ends in the Catch.
                .DataSource = dsResult.Tables(0)
                .Refresh()

                ' The internal ids stay bound but hidden, so the selected row still carries them
                ' for the form to read.
                .Columns("Fin_Journal_Template_Code").Visible = False
                .Columns("Journal_Template_Code").HeaderText = "Journal Entry Template Code"
                ' Widths scale with the header text length. The 27-character header "Journal Entry
                ' Template Code" gives 27 * 8 = 216.
                .Columns("Journal_Template_Code").Width = Len(.Columns("Journal_Template_Code").HeaderText) * 8

                .Columns("SubGroupCode").Visible = False
                .Columns("EntityCode").Visible = False

                .Columns("SubGroup").HeaderText = "Group"
                ' Shorter headers get larger factors: "Group" has 5 characters, so 5 * 45 = 225,
                ' and "Entity" gives 6 * 32 = 192.
                .Columns("SubGroup").Width = Len(.Columns("SubGroup").HeaderText) * 45
                .Columns("Entity").HeaderText = "Entity"
                .Columns("Entity").Width = Len(.Columns("Entity").HeaderText) * 32

                ' Description keeps its bound column name as its header, so the width is 11 * 30 =
                ' 330.
                .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 30

            End With

            ' Reconfigures the entity, investing company and aggregate lookups. The result is
            ' ignored, so a failure there is reported by that overload's own handler while this
            ' method carries on building the detail grid.
            gf_IntializeForm(cboEntity, cboInvestingCo, cboAggregate)

            With dgDetailEntry
                ' Rows are cleared before columns, and columns are reinserted at fixed indexes.
                ' Cell positions 0 to 6 are relied on by number in both gf_Validate overloads'
                ' callers, pf_SaveDetail and gf_RetrieveRecord.
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                ' Both account columns carry the same key name, Fin_COA_Code, as their column Tag.
                ' The chosen account's internal id is kept in each cell's Tag, separate from the
                ' displayed Value.
                .Columns(0).Tag = "Fin_COA_Code"
                ' "Account Code" has 12 characters, so the column is 12 * 10 = 120 wide.
                .Columns(0).Width = Len(dgDetailEntry.Columns(0).HeaderText) * 10
                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 55
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Debit"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 40
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Credit"
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 32

                ' The segment columns exist only if the box is checked when the grid is built.
                ' Without them each row has four cells, so the segment pass in validation requires
                ' more than six cells. For the same reason, pf_SaveDetail reads cells 4 to 6 only
                ' when the box is checked.
                If chkIncludeSegment.Checked Then
                    .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns(4).HeaderText = "Business Segment"
                    ' The business segment column is keyed on Fin_IndustriesCode. Both location
                    ' columns share Fin_CountryCode, matching the country codes they are checked
                    ' against in validation.
                    .Columns(4).Tag = "Fin_IndustriesCode"
                    .Columns(4).Width = Len(.Columns(4).HeaderText) * 10

                    .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns(5).HeaderText = "Customer Location"
                    .Columns(5).Tag = "Fin_CountryCode"
                    .Columns(5).Width = Len(.Columns(4).HeaderText) * 8

                    .Columns.Insert(6, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns(6).HeaderText = "Assets Location"
                    .Columns(6).Tag = "Fin_CountryCode"
                    .Columns(6).Width = Len(.Columns(4).HeaderText) * 7

                End If

            End With

            gf_IntializeForm = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_IntializeForm = False
        End Try

    End Function

    ''' <summary>
    ''' Points each lookup at the current connection and sets its select, where and order parts
    ''' separately on the control. The entity and aggregate lookups get identical queries, so both
    ''' offer the same entities with history rows in the current company. The investing company
    ''' lookup offers only entity detail rows flagged IsGroup.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                     ByRef cboAggregate As DrateTix.FMerge_LookUp) As Boolean
        Try


            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' IsNull makes a missing sub-group code an empty string, so that column is never
                ' NULL in the lookup.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code FROM Trx_Entity_History WITH (NOLOCK)" & _
                                 " Inner Join M_Entity_Main WITH (NOLOCK) ON Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' GROUP BY over all selected columns collapses the duplicate rows the history join
                ' can produce, so each entity appears once.
                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "'" & _
                                " GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            With cboInvestingCo
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description From M_Entity_Main WITH (NOLOCK) " & _
                                " INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                ' Only rows flagged IsGroup='True' are offered. The list shows the detail
                ' description, not the main entity description.
                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            With cboAggregate
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code FROM Trx_Entity_History WITH (NOLOCK)" & _
                                 " Inner Join M_Entity_Main WITH (NOLOCK) ON Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "'" & _
                                " GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            gf_IntializeForm = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_IntializeForm = False
        End Try

    End Function

    ''' <summary>
    ''' Checks a template's header fields and stops at the first failure, putting the message on the
    ''' offending control through ErrorProvider. The rules are: code and description are required,
    ''' the code has no space anywhere, the description has no leading or trailing space, and
    ''' neither value is already used by another template of the same company and type.
    ''' sFinJournalTemplateCode is empty for a new template; otherwise that record is excluded from
    ''' the duplicate checks, so saving unchanged values passes. Any exception is reported and
    ''' returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                 ByRef txtCode As DrateTix.FMerge_TextBox, _
                                 ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                 ByRef sFinJournalTemplateCode As String, _
                                 Optional ByRef blnAdditionalTemplate As Boolean = False) As Boolean

        Try

            'initialize values
            ErrorProvider.Clear()
            ' Default result. Every failing check returns False explicitly, so reaching the end
            ' means every check passed.
            gf_Validate = True

            Dim sSQL As String
            Dim dsData As DataSet

            Dim sCode As String
            Dim sDescription As String

            Dim sTemplateType As String

            Dim sDesc As String


            'Code cannot be blank
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidJournalTemplateCode"))
                Return False
            End If

            'Description cannot be blank
            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                Return False
            End If


            'Code should not contain space
            sCode = txtCode.Text
            ' Any embedded space fails, not just surrounding ones. For example "JE 01" is rejected
            ' while "JE01" passes.
            If sCode.Contains(" ") = True Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            'Description should not contain space in the front and back.
            If txtDescription.Text.Trim <> "" Then
                ' This block always runs here, because a blank description has already returned.
                ' The first and last characters are checked separately so each gets its own
                ' message: " Cash" fails the front check and "Cash " fails the back check.
                sDesc = txtDescription.Text.Substring(0, 1)
                If sDesc = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If

                sDesc = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sDesc = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If

            'Check if code is duplicated
            sCode = txtCode.Text.Replace("'", "''")
            sDescription = txtDescription.Text.Replace("'", "''")

            ' Duplicates are checked only within one template type: 'J' by default, or 'JAS' when
            ' the optional flag is set. The same code can therefore exist once under each type.
            If blnAdditionalTemplate = False Then
                sTemplateType = "J"
            Else
                sTemplateType = "JAS"
            End If

            ' For a new template, any existing row in the company and type with the same code
            ' conflicts; if the code is free, the description is checked the same way.
            If sFinJournalTemplateCode = "" Then
                'validate Code
                sSQL = "SELECT * FROM Trx_Journal_Template_Main WITH (NOLOCK)" & _
                            " WHERE GroupCode = '" & gCompanyCode & "'" & _
                            " AND TemplateType = '" & sTemplateType & "'" & _
                            " AND       Journal_Template_Code = '" & sCode & "'"
                dsData = clsConnection.gf_ExecuteDataset(sSQL)

                ' A result with no tables, or with an empty first table, counts as no conflict.
                With dsData
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidJournalTemplateCodeUsed"))
                            Return False
                        End If
                    End If
                End With
                dsData.Dispose()

                'validate Description
                sSQL = "SELECT * FROM Trx_Journal_Template_Main WITH (NOLOCK)" & _
                            " WHERE GroupCode = '" & gCompanyCode & "'" & _
                            " AND TemplateType = '" & sTemplateType & "'" & _
                            " AND       Description = '" & sDescription & "'"
                dsData = clsConnection.gf_ExecuteDataset(sSQL)

                With dsData
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                            Return False
                        End If
                    End If
                End With
            Else
                'validate Code
                sSQL = "SELECT * FROM Trx_Journal_Template_Main WITH (NOLOCK)" & _
                            " WHERE GroupCode = '" & gCompanyCode & "'" & _
                            " AND Journal_Template_Code = '" & sCode & "'" & _
                            " AND       TemplateType = '" & sTemplateType & "'" & _
                            " AND Fin_Journal_Template_Code <> '" & Replace(sFinJournalTemplateCode, "'", "''") & "'"
                ' When editing, the Fin_Journal_Template_Code <> filter leaves out the template
                ' being edited. Renaming template 7 to a code held by template 9 fails, while
                ' keeping template 7's own code passes.
                dsData = clsConnection.gf_ExecuteDataset(sSQL)

                With dsData
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidJournalTemplateCodeUsed"))
                            Return False
                        End If
                    End If
                End With
                dsData.Dispose()

                'validate Description
                sSQL = "SELECT * FROM Trx_Journal_Template_Main WITH (NOLOCK)" & _
                                " WHERE GroupCode = '" & gCompanyCode & "'" & _
                                " AND Description = '" & sDescription & "'" & _
                                " AND       TemplateType = '" & sTemplateType & "'" & _
                                " AND Fin_Journal_Template_Code <> '" & Replace(sFinJournalTemplateCode, "'", "''") & "'"
                ' The description check excludes the edited template in the same way, so only
                ' another template of the same type with that description conflicts.
                dsData = clsConnection.gf_ExecuteDataset(sSQL)

                With dsData
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                            Return False
                        End If
                    End If
                End With
            End If

        Catch ex As Exception
            ' A database or other error is reported and treated as failed validation, so it blocks
            ' saving.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Checks the entity choices, the debit/credit balance and every detail line before saving, in
    ''' two passes. The first pass marks blank account codes, blank amounts and negative amounts on
    ''' the cells, and returns False if any were found. Only a grid that passes it reaches the
    ''' segment pass, which loads the chart of accounts and the group's unallocated and unclassified
    ''' codes and checks cells 4 to 6 of each line. Cell errors go into ErrorText, and each pass
    ''' checks every row before returning, so all bad cells are marked at once.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef txtTotalDebit As DrateTix.FMerge_TextBox, _
                                ByRef txtTotalCredit As DrateTix.FMerge_TextBox, _
                                ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef cboAggregate As DrateTix.FMerge_LookUp) As Boolean

        Try

            'initialize values
            ErrorProvider.Clear()
            gf_Validate = True


            Dim iRow As Integer
            Dim iError As Integer


            ' If clsExtended.gf_DetermineIsProfitAndLossExists returns False, both entity lookups
            ' are marked and validation ends before any other check.
            If clsExtended.gf_DetermineIsProfitAndLossExists = False Then
                ErrorProvider.SetError(cboInvestingCo, clsError.resourcesError.GetString("ProfitAndLossBlank"))
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("ProfitAndLossBlank"))
                gf_Validate = False
                Exit Function
            End If

            ' Either the investing company or the entity is enough; validation fails here only if
            ' both are blank.
            If cboInvestingCo.Text = "" And cboEntity.Text = "" Then
                ErrorProvider.SetError(cboInvestingCo, clsError.resourcesError.GetString("TrxJournalEntity"))
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            ' The aggregate lookup is required on its own, whatever the two entity lookups hold.
            If cboAggregate.Text = "" Then
                ErrorProvider.SetError(cboAggregate, clsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If


            'Validate the header balance
            If txtTotalDebit.Text <> txtTotalCredit.Text Then
                ' The totals are compared as their displayed strings, not as numbers, so both
                ' boxes must carry the same formatting to be treated as balanced.
                ErrorProvider.SetError(txtTotalDebit, clsError.resourcesError.GetString("TrxJournalBalance"))
                Return False
            End If

            'Validate Detaills
            iError = 0
            With dgvDetails
                ' iError counts marked cells. A row with both a debit and a credit but no account
                ' code adds 2, while its account cell shows one message.
                For iRow = 0 To .Rows.Count - 1

                    'Account code cannot be blank
                    If .Rows(iRow).Cells(2).Value Is Nothing = False Then
                        If .Rows(iRow).Cells(0).Value Is Nothing = True Or _
                                clsExtended.IsDBStrNull(.Rows(iRow).Cells(0).Value) = "" Then
                            .Rows(iRow).Cells(0).ErrorText = clsError.resourcesError.GetString("TrxJournalAccCode")
                            iError = iError + 1
                        End If
                    End If


                    If .Rows(iRow).Cells(3).Value Is Nothing = False Then
                        If .Rows(iRow).Cells(0).Value Is Nothing = True Or _
                                clsExtended.IsDBStrNull(.Rows(iRow).Cells(0).Value) = "" Then
                            .Rows(iRow).Cells(0).ErrorText = clsError.resourcesError.GetString("TrxJournalAccCode")
                            iError = iError + 1
                        End If
                    End If


                    ' This check runs only when both amount cells hold a value. If both convert to
                    ' empty strings through IsDBStrNull, the debit cell is marked; a line with
                    ' only one amount cell set skips it.
                    If .Rows(iRow).Cells(2).Value Is Nothing = False And .Rows(iRow).Cells(3).Value Is Nothing = False Then
                        'Amount cannot be blank
                        If clsExtended.IsDBStrNull(.Rows(iRow).Cells(2).Value) = "" And clsExtended.IsDBStrNull(.Rows(iRow).Cells(3).Value) = "" Then
                            .Rows(iRow).Cells(2).ErrorText = clsError.resourcesError.GetString("TrxJournalAmount")
                            iError = iError + 1
                        End If
                    End If

                    'Do not allow negative for debit and credit fields
                    If clsExtended.IsDBNumberNull(.Rows(iRow).Cells(2).Value) < 0 Then
                        .Rows(iRow).Cells(2).ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                        iError = iError + 1
                    End If

                    If clsExtended.IsDBNumberNull(.Rows(iRow).Cells(3).Value) < 0 Then
                        .Rows(iRow).Cells(3).ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                        iError = iError + 1
                    End If



                Next
            End With

            'Return false
            If iError > 0 Then
                Return False
            End If

            Dim sSQL As String

            Dim sLineItemUnallocated As String
            Dim sLineItemUnclassified As String
            Dim sIndustryUnallocated As String
            Dim sIndustryUnclassified As String

            ' These "0" defaults apply when the group has no M_GroupProfile_Extra row, so the
            ' comparisons below always have a defined value to compare against.
            sIndustryUnallocated = "0"
            sIndustryUnclassified = "0"

            sLineItemUnallocated = "0"
            sLineItemUnclassified = "0"

            Dim dsCOA As New DataSet
            Dim dsIndCountry As New DataSet

            'get the chart of account
            sSQL = "SELECT Fin_COA_Code, BusinessSegment, CustomerLocation, CustomerAssets, AccountTypeCode" & _
                            " FROM M_COA_LevelFour WITH (NOLOCK)" & _
                            " INNER JOIN M_Segmentation WITH (NOLOCK) ON" & _
                            "      M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode" & _
                            "      INNER JOIN M_AccountType WITH (NOLOCK) ON" & _
                            "      M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode" & _
                            " WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND " & _
                            "      M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL"

            ' Loads every account of the company that has an account type, together with its
            ' BusinessSegment, CustomerLocation and CustomerAssets settings. This one dataset is
            ' passed to gf_CheckDSUncUna for every line and column.
            dsCOA = clsConnection.gf_ExecuteDataset(sSQL)

            'get the Industry And Country
            sSQL = "SELECT UnallocatedIndustry, UnclassifiedIndustry," & _
                    " UnallocatedCountry, UnclassifiedCountry" & _
                    " FROM M_GroupProfile_Extra WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'"

            ' Reads the group's unallocated and unclassified codes. The industry pair applies to
            ' the business segment cell 4, and the country pair to both location cells 5 and 6.
            dsIndCountry = clsConnection.gf_ExecuteDataset(sSQL)

            With dsIndCountry
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first profile row is used. The sLineItem variables are
                            ' filled from the country columns.
                            sIndustryUnallocated = .Rows(0)("UnallocatedIndustry")
                            sIndustryUnclassified = .Rows(0)("UnclassifiedIndustry")

                            sLineItemUnallocated = .Rows(0)("UnallocatedCountry")
                            sLineItemUnclassified = .Rows(0)("UnclassifiedCountry")
                        End If
                    End With
                End If
            End With

            'validate the code for Chart of Account, Business Segmentation, CustomerLocation and CustomerAssets
            iError = 0
            ' iError is reset, so only segment problems count in this pass.
            With dgvDetails
                For iRow = 0 To .Rows.Count - 1
                    ' A line is skipped if its account id Tag converts to 0, or if the grid has no
                    ' segment columns; in that case .Cells.Count is 4, and the check needs more
                    ' than 6.
                    With .Rows(iRow)

                        'Validate chart of account
                        If Not clsExtended.IsDBNumberNothing(.Cells(0).Tag) = 0 AndAlso .Cells.Count > 6 Then

                            'Validate Business Segmentation
                            If pclsJournal.gf_CheckDSUncUna(dsCOA, .Cells(0).Tag, 4, True) = True Then

                                ' Not applies to the whole comparison, so this branch fires when
                                ' the Tag does not convert to a positive number. When
                                ' gf_CheckDSUncUna returns True for cell 4 with the True flag, the
                                ' cell must hold exactly the unclassified industry code. With an
                                ' unclassified code of "12", a tag of "15" fails, and only "12"
                                ' passes.
                                If Not clsExtended.IsDBNumberNothing(.Cells(4).Tag) > 0 Then
                                    .Cells(4).ErrorText = clsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iError = iError + 1
                                ElseIf .Cells(4).Tag <> sIndustryUnclassified Then
                                    .Cells(4).ErrorText = clsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iError = iError + 1
                                End If

                            ElseIf pclsJournal.gf_CheckDSUncUna(dsCOA, .Cells(0).Tag, 4, False) = True Then

                                ' If the account is instead matched with the False flag, the same
                                ' two tests require the unallocated industry code.
                                If Not clsExtended.IsDBNumberNothing(.Cells(4).Tag) > 0 Then
                                    .Cells(4).ErrorText = clsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                    iError = iError + 1
                                ElseIf .Cells(4).Tag <> sIndustryUnallocated Then
                                    .Cells(4).ErrorText = clsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                    iError = iError + 1
                                End If

                            Else
                                ' For accounts matched neither way, a chosen segment must not be
                                ' either special code. A Nothing or empty Tag means no segment was
                                ' chosen and passes.
                                If Not .Cells(4).Tag Is Nothing Then
                                    If Not .Cells(4).Tag = "" Then
                                        If .Cells(4).Tag = sIndustryUnclassified Then
                                            .Cells(4).ErrorText = clsError.resourcesError.GetString("InvalidUnclassified")
                                            iError = iError + 1
                                        ElseIf .Cells(4).Tag = sIndustryUnallocated Then
                                            .Cells(4).ErrorText = clsError.resourcesError.GetString("InvalidUnallocated")
                                            iError = iError + 1
                                        End If
                                    End If
                                End If
                            End If


                            'Validate Customer Location
                            If pclsJournal.gf_CheckDSUncUna(dsCOA, .Cells(0).Tag, 5, True) = True Then

                                ' Customer location follows the same three cases as cell 4, using
                                ' the country codes from the group profile.
                                If Not clsExtended.IsDBNumberNothing(.Cells(5).Tag) > 0 Then
                                    .Cells(5).ErrorText = clsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iError = iError + 1
                                ElseIf .Cells(5).Tag <> sLineItemUnclassified Then
                                    .Cells(5).ErrorText = clsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iError = iError + 1
                                End If

                            ElseIf pclsJournal.gf_CheckDSUncUna(dsCOA, .Cells(0).Tag, 5, False) = True Then

                                If Not clsExtended.IsDBNumberNothing(.Cells(5).Tag) > 0 Then
                                    .Cells(5).ErrorText = clsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                    iError = iError + 1
                                ElseIf .Cells(5).Tag <> sLineItemUnallocated Then
                                    .Cells(5).ErrorText = clsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                    iError = iError + 1
                                End If

                            Else
                                If Not .Cells(5).Tag Is Nothing Then
                                    If Not .Cells(5).Tag = "" Then
                                        If .Cells(5).Tag = sLineItemUnclassified Then
                                            .Cells(5).ErrorText = clsError.resourcesError.GetString("InvalidUnclassified")
                                            iError = iError + 1
                                        ElseIf .Cells(5).Tag = sLineItemUnallocated Then
                                            .Cells(5).ErrorText = clsError.resourcesError.GetString("InvalidUnallocated")
                                            iError = iError + 1
                                        End If
                                    End If
                                End If
                            End If

                            'Validate Assets Location
                            If pclsJournal.gf_CheckDSUncUna(dsCOA, .Cells(0).Tag, 6, True) = True Then

                                ' Asset location repeats the location rules on cell 6 with the
                                ' same two country codes.
                                If Not clsExtended.IsDBNumberNothing(.Cells(6).Tag) > 0 Then
                                    .Cells(6).ErrorText = clsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iError = iError + 1
                                ElseIf .Cells(6).Tag <> sLineItemUnclassified Then
                                    .Cells(6).ErrorText = clsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iError = iError + 1
                                End If

                            ElseIf pclsJournal.gf_CheckDSUncUna(dsCOA, .Cells(0).Tag, 6, False) = True Then

                                If Not clsExtended.IsDBNumberNothing(.Cells(6).Tag) > 0 Then
                                    .Cells(6).ErrorText = clsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                    iError = iError + 1
                                ElseIf .Cells(6).Tag <> sLineItemUnallocated Then
                                    .Cells(6).ErrorText = clsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                    iError = iError + 1
                                End If

                            Else
                                If Not .Cells(6).Tag Is Nothing Then
                                    If Not .Cells(6).Tag = "" Then
                                        If .Cells(6).Tag = sLineItemUnclassified Then
                                            .Cells(6).ErrorText = clsError.resourcesError.GetString("InvalidUnclassified")
                                            iError = iError + 1
                                        ElseIf .Cells(6).Tag = sLineItemUnallocated Then
                                            .Cells(6).ErrorText = clsError.resourcesError.GetString("InvalidUnallocated")
                                            iError = iError + 1
                                        End If
                                    End If
                                End If

                            End If

                        End If
                    End With
                Next
            End With

            ' Any segment error fails validation; otherwise the True set at the start is returned.
            If iError > 0 Then
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Saves the header and replaces all detail lines of a template in one transaction. An empty
    ''' sFinJournalTemplateCode inserts a new header and takes the new id from an output parameter.
    ''' Otherwise the existing detail lines are deleted first and the header is updated in place.
    ''' The audit row is written before the header procedure and the details are written last, and
    ''' any failure rolls back the whole transaction. This method does no validation of its own, so
    ''' it saves whatever the controls hold.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinJournalTemplateCode As String, _
                                  ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef txtCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                  ByRef chkIncludeSegment As System.Windows.Forms.CheckBox, _
                                  ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                                  ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef cboAggregate As DrateTix.FMerge_LookUp, _
                                  ByRef chkIsGroup As System.Windows.Forms.CheckBox, _
                                  ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                  ByRef sFormName As String, _
                                  ByRef chkSegment As System.Windows.Forms.CheckBox, _
                                  ByRef chkReminder As System.Windows.Forms.CheckBox, _
                                  ByRef chkAutoReversal As System.Windows.Forms.CheckBox, _
                                  ByRef chkReclassType As System.Windows.Forms.CheckBox) As Boolean


        Try

            Dim sState As String
            Dim sAuditTrail As String
            Dim sSQL As String

            sState = ""
            sAuditTrail = ""
            sSQL = ""

            ' All parameters are created before the transaction begins; only the return-code
            ' parameter becomes an Output, and only for inserts.
            Dim paraFinJournalTemplateCode As New SqlParameter("@Fin_Journal_Template_Code", SqlDbType.Int)
            Dim paraTemplateCode As New SqlParameter("@Journal_Template_Code", SqlDbType.NVarChar, 20)
            Dim paraGroup As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paraSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim paraEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim paraDescription As New SqlParameter("@Description", SqlDbType.NVarChar)
            Dim paraTemplateType As New SqlParameter("@TemplateType", SqlDbType.NVarChar, 100)
            Dim paraIncludeSegment As New SqlParameter("@IncludeSegment", SqlDbType.Bit)

            Dim paraAggrEntity As New SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            Dim paraAggrCode As New SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            Dim paraAggrGroupCode As New SqlParameter("@AggregateGroupCode", SqlDbType.Int)

            Dim paraLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim paraRemarks As New SqlParameter("@Remarks", SqlDbType.NVarChar)

            Dim paraInterIntraSegement As New SqlParameter("@InterIntraSegment", SqlDbType.Bit)
            Dim paraReversalReminder As New SqlParameter("@ReversalReminder", SqlDbType.Bit)
            Dim paraAutoReversal1 As New SqlParameter("@AutoReversal1", SqlDbType.Bit)
            Dim paraAutoReversal2 As New SqlParameter("@AutoReversal2", SqlDbType.Bit)


            Dim paraFin_JournalCodeTemplate_Return_Code As New SqlParameter("@Fin_JournalCodeTemplate_Return_Code", SqlDbType.Int) 'Output

            'Begin Transaction
            clsConnection.gf_BeginTrans()

            'Determine saving state
            If sFinJournalTemplateCode = "" Then
                ' Insert path: the id parameter is 0, and the new header id comes back in the
                ' output parameter, which pf_SaveDetail then uses.
                sSQL = "Finproc_Trx_Journal_Template_MainInsert"
                paraFin_JournalCodeTemplate_Return_Code.Direction = ParameterDirection.Output

                paraFinJournalTemplateCode.Value = 0
                paraFin_JournalCodeTemplate_Return_Code.Value = 0 'Initialize
                sState = "Insert"
            Else
                Dim sCurrentCode As String

                ' Read before anything is deleted, so the audit text can show the code change,
                ' e.g. from "JE01" to "JE02". If the code is unchanged, the audit text stays
                ' empty.
                sCurrentCode = gf_RetrieveTemplateCode(sFinJournalTemplateCode)

                If sCurrentCode <> txtCode.Text Then
                    sAuditTrail = "Template code has been change from """ & sCurrentCode & """ to " & """" & txtCode.Text & """"
                End If

                sSQL = "Finproc_Trx_Journal_Template_MainUpdate"
                paraFinJournalTemplateCode.Value = sFinJournalTemplateCode
                ' On update the return-code parameter is preset to the existing id and is not sent
                ' to the procedure, so pf_SaveDetail receives the id being updated.
                paraFin_JournalCodeTemplate_Return_Code.Value = sFinJournalTemplateCode

                ' blnDeleteMain False removes only the detail lines. blnDelete False keeps
                ' gf_DeleteRecord from opening or committing a transaction of its own, so the
                ' deletion is part of this save and is undone if a later step fails.
                If gf_DeleteRecord(sFinJournalTemplateCode, False, False, sFormName) = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                sState = "Update"
            End If

            paraTemplateCode.Value = txtCode.Text
            paraGroup.Value = gCompanyCode
            ' The Fin_Entity_Main_Code values read from the lookups become the sub-group and
            ' entity ids. The investing company goes to SubGroupCode, which gf_RetrieveRecord
            ' loads back into cboInvestingCo.
            paraSubGroupCode.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")
            paraEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")

            paraDescription.Value = txtDescription.Text
            ' The template type is always 'J' here, the same value the summary grid filters on.
            paraTemplateType.Value = "J"
            paraIncludeSegment.Value = chkIncludeSegment.Checked

            ' Only one of the two aggregate parameters takes the lookup's id, and the other is set
            ' to 0: checked stores it as the aggregate group, unchecked as the aggregate entity.
            ' gf_RetrieveRecord reverses this by testing AggregateEntityCode > 0.
            If chkIsGroup.Checked = True Then
                paraAggrEntity.Value = 0
                paraAggrGroupCode.Value = cboAggregate.Text("Fin_Entity_Main_Code")
            Else
                paraAggrEntity.Value = cboAggregate.Text("Fin_Entity_Main_Code")
                paraAggrGroupCode.Value = 0
            End If
            paraAggrCode.Value = txtAggregate.Text


            paraLoginId.Value = gLoginId
            paraRemarks.Value = txtRemarks.Text

            ' The two reversal options are saved as separate bits. When a record is loaded and
            ' both are set, AutoReversal1 wins.
            paraInterIntraSegement.Value = chkSegment.Checked
            paraReversalReminder.Value = chkReminder.Checked
            paraAutoReversal1.Value = chkAutoReversal.Checked
            paraAutoReversal2.Value = chkReclassType.Checked


            ' The audit entry is written inside the transaction with the state "Insert" or
            ' "Update". If it fails, the save is rolled back before the header procedure runs.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", paraTemplateCode.Value, _
                                       "", "", "", "", "", "", "", "", sAuditTrail, sState, True, "") = False Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If



            ' The output parameter is added to the array only for inserts; for updates the last
            ' array element is Nothing.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                       sSQL, New SqlParameter() {paraFinJournalTemplateCode, paraTemplateCode, paraGroup, _
                                        paraSubGroupCode, paraEntityCode, paraDescription, paraTemplateType, _
                                        paraIncludeSegment, paraAggrEntity, paraAggrCode, paraAggrGroupCode, _
                                        paraLoginId, paraRemarks, paraInterIntraSegement, _
                                        paraReversalReminder, paraAutoReversal1, paraAutoReversal2, _
                                        IIf(sFinJournalTemplateCode = "", paraFin_JournalCodeTemplate_Return_Code, Nothing)})

            ' The header id comes from the output parameter on insert and from the preset id on
            ' update. The commit happens only after every detail line has been written.
            If pf_SaveDetail(paraFin_JournalCodeTemplate_Return_Code.Value, dgDetailEntry, chkIncludeSegment) Then
                clsConnection.gf_CommitTrans()
                Return True
            Else
                clsConnection.gf_RollbackTrans()
                Return False
            End If

        Catch ex As Exception
            ' Any exception undoes the audit row, the header write and any detail writes together.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one detail row for each grid line that has an account code in cell 0, reading the
    ''' account id from cell 0's Tag and the amounts from cells 2 and 3. Segment ids come from cells
    ''' 4 to 6 only when chkIncludeSegment is checked; otherwise they are set to Nothing. It runs
    ''' inside the caller's transaction and neither commits nor rolls back. On an exception it
    ''' reports the error and returns False, so gf_SaveRecord rolls back.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinJournalTemplateCode As String, _
                            ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                            ByRef chkIncludeSegment As System.Windows.Forms.CheckBox) As Boolean


        Try
            pf_SaveDetail = True

            Dim sSQL As String

            sSQL = "Finproc_Trx_Journal_Template_DetailsInsert"
            ' The parameter objects are reused for every line; each line overwrites their values
            ' before the procedure runs.
            Dim paraFinDetailsCode As New SqlParameter("@Fin_Journal_Template_Code", SqlDbType.Int)
            Dim paraFinCOACode As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim paraDebit As New SqlParameter("@Debit", SqlDbType.Decimal)
            Dim paraCredit As New SqlParameter("@Credit", SqlDbType.Decimal)
            Dim paraForexRate As New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            Dim paraForexDebit As New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            Dim paraForexCredit As New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            Dim paraIndustriesCode As New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            Dim paraCustomerLocation As New SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            Dim paraCustomerAssets As New SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)


            With dgDetailEntry
                If .Rows.Count > 0 Then
                    For iLoop As Integer = 0 To .Rows.Count - 1
                        ' CStr turns Nothing into an empty string, so lines whose account cell was
                        ' never filled are skipped rather than rejected.
                        If CStr(.Rows(iLoop).Cells(0).Value) <> "" Then
                            paraFinDetailsCode.Value = sFinJournalTemplateCode
                            paraFinCOACode.Value = .Rows(iLoop).Cells(0).Tag
                            paraDebit.Value = clsExtended.FormatNumber(.Rows(iLoop).Cells(2).Value, True)
                            paraCredit.Value = clsExtended.FormatNumber(.Rows(iLoop).Cells(3).Value, True)

                            If chkIncludeSegment.Checked = True Then
                                ' The segment ids come from the cell Tags, not from the displayed
                                ' descriptions, which is the same source the validation checks.
                                paraIndustriesCode.Value = clsExtended.IsDBNumberNothing(.Rows(iLoop).Cells(4).Tag)
                                paraCustomerLocation.Value = clsExtended.IsDBNumberNothing(.Rows(iLoop).Cells(5).Tag)
                                paraCustomerAssets.Value = clsExtended.IsDBNumberNothing(.Rows(iLoop).Cells(6).Tag)
                            Else

                                paraIndustriesCode.Value = Nothing
                                paraCustomerLocation.Value = Nothing
                                paraCustomerAssets.Value = Nothing
                            End If

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, New SqlParameter() {paraFinDetailsCode, paraFinCOACode, _
                                                    paraDebit, paraCredit, paraIndustriesCode, paraCustomerLocation, paraForexRate, _
                                                    paraForexDebit, paraForexCredit, paraCustomerAssets})
                        End If
                    Next
                End If
            End With


        Catch ex As Exception
            pf_SaveDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Returns the user-facing template code for an internal id within the current company. It
    ''' returns an empty string when no row matches or when anything throws; the exception is
    ''' swallowed without calling the error handler, so callers only see a blank code.
    ''' </summary>
    Public Function gf_RetrieveTemplateCode(ByRef sFinCode As String) As String

        Try
            gf_RetrieveTemplateCode = ""

            Dim dsData As New DataSet
            Dim sSQL As String

            sSQL = "SELECT Journal_Template_Code FROM Trx_Journal_Template_Main" & _
                        " WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_Journal_Template_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dsData = clsConnection.gf_ExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveTemplateCode = .Rows(0)("Journal_Template_Code")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveTemplateCode = ""
        End Try

    End Function

    ''' <summary>
    ''' Deletes a template's detail lines and, when blnDeleteMain is True, its header as well. With
    ''' blnDelete True this method owns the transaction, committing on success and rolling back on
    ''' an exception. With False the transaction is left to the caller, as gf_SaveRecord does. An
    ''' empty id or a failed audit insert returns False.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinJournalTemplateCode As String, ByRef blnDeleteMain As Boolean, _
                                     ByRef blnDelete As Boolean, ByRef sFormName As String) As Boolean

        Try
            Dim paraFin_JournalTemplateCode As SqlParameter
            Dim sProcess As String
            Dim sTemplateCode As String


            sTemplateCode = ""

            ' An unsaved template has nothing to delete; leaving here returns the Boolean default,
            ' False.
            If sFinJournalTemplateCode = "" Then
                Exit Function
            End If

            If blnDelete = True Then
                clsConnection.gf_BeginTrans()
            End If

            paraFin_JournalTemplateCode = New SqlParameter("@Fin_Journal_Template_Code", SqlDbType.Int)
            sProcess = "Finproc_Trx_Journal_Template_DetailsDelete"
            paraFin_JournalTemplateCode.Value = sFinJournalTemplateCode
            ' Detail lines are always deleted first, both for a full delete and for the detail
            ' replacement done by gf_SaveRecord.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcess, New SqlParameter() {paraFin_JournalTemplateCode})

            If blnDeleteMain = True Then
                ' The code is read before the header is deleted, because afterwards
                ' gf_RetrieveTemplateCode would find no row and the audit entry would get an empty
                ' code.
                sTemplateCode = gf_RetrieveTemplateCode(sFinJournalTemplateCode)

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sTemplateCode, "", "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    ' This rollback runs whatever blnDelete is, so when called with False it also
                    ' undoes the caller's pending writes.
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If

                sProcess = "Finproc_Trx_Journal_Template_MainDelete"
                ' The same parameter object, still holding the template id, is reused for the
                ' header delete.
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcess, New SqlParameter() {paraFin_JournalTemplateCode})
            End If

            If blnDelete = True Then
                clsConnection.gf_CommitTrans()
            End If

            gf_DeleteRecord = True

        Catch ex As Exception

            If blnDelete = True Then
                clsConnection.gf_RollbackTrans()
            End If

            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Loads one template into the form: the header fields first, then its detail lines into the
    ''' grid. If no header row exists, it returns False without touching the detail grid; any
    ''' exception is reported and returns False.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinJournalTemplateCode As String, _
                                    ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                    ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                    ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                    ByRef chkIncludeSegment As System.Windows.Forms.CheckBox, _
                                    ByRef txtCode As DrateTix.FMerge_TextBox, _
                                    ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                    ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                                    ByRef cboAggregate As DrateTix.FMerge_LookUp, _
                                    ByRef chkIsGroup As System.Windows.Forms.CheckBox, _
                                    ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                    ByRef chkSegment As System.Windows.Forms.CheckBox, _
                                    ByRef chkReminder As System.Windows.Forms.CheckBox, _
                                    ByRef chkAutoReversal As System.Windows.Forms.CheckBox, _
                                    ByRef chkReclassType As System.Windows.Forms.CheckBox) As Boolean

        Try

            Dim dsData As DataSet
            Dim sSQL As String
            Dim blnAutoReversal As Boolean
            Dim blnAutoReclassification As Boolean
            Dim blnReminder As Boolean
            Dim blnSegment As Boolean
            'Viewing the journal header record

            sSQL = "SELECT * FROM Trx_Journal_Template_Main" & _
                    " WITH (NOLOCK) WHERE Fin_Journal_Template_Code= '" & Replace(sFinJournalTemplateCode, "'", "''") & "'"

            ' The header is read by internal id only, without the company filter.
            dsData = clsConnection.gf_ExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)

                                ' Must come before the initialization call, because grid columns 4
                                ' to 6 are created only if this box is checked when the grid is
                                ' rebuilt. That call also re-queries the summary grid and the
                                ' lookups.
                                chkIncludeSegment.Checked = .Item("IncludeSegment")
                                Call gf_IntializeForm(dgvSummary, dgDetailEntry, cboEntity, cboInvestingCo, chkIncludeSegment, cboAggregate)
                                txtCode.Text = .Item("Journal_Template_Code")
                                txtDescription.Text = .Item("Description")

                                ' gf_FilterEntity runs after the investing company is selected and
                                ' before the entity is selected, so the entity is chosen only
                                ' after that call has processed both lookups.
                                cboInvestingCo.ReturnID(clsExtended.IsDBStrNull(.Item("SubGroupCode")), "FIn_Entity_Main_Code")
                                pclsJournal.gf_FilterEntity(cboEntity, cboInvestingCo)
                                cboEntity.ReturnID(clsExtended.IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")

                                ' A positive AggregateEntityCode means entity mode, so the box is
                                ' unchecked. Otherwise the group code is loaded into cboAggregate
                                ' and the box is checked, mirroring gf_SaveRecord.
                                If clsExtended.IsDBNumberNull(.Item("AggregateEntityCode")) > 0 Then
                                    chkIsGroup.Checked = False
                                    cboAggregate.ReturnID(clsExtended.IsDBStrNull(.Item("AggregateEntityCode")), "Fin_Entity_Main_Code")
                                Else
                                    chkIsGroup.Checked = True
                                    cboAggregate.ReturnID(clsExtended.IsDBStrNull(.Item("AggregateGroupCode")), "Fin_Entity_Main_Code")
                                End If

                                txtAggregate.Text = clsExtended.IsDBStrNull(.Item("AggregateCode"))

                                txtRemarks.Text = clsExtended.IsDBStrNull(.Item("Remarks"))

                                blnSegment = .Item("InterIntraSegment")
                                blnReminder = .Item("ReversalReminder")
                                blnAutoReclassification = .Item("AutoReversal2")
                                blnAutoReversal = .Item("AutoReversal1")

                                If blnSegment = True Then chkSegment.Checked = True Else chkSegment.Checked = False
                                If blnReminder = True Then chkReminder.Checked = True Else chkReminder.Checked = False

                                ' Both reversal boxes are cleared and then set so that at most one
                                ' ends up checked. If both stored flags are True, AutoReversal1 is
                                ' applied last and leaves only chkAutoReversal checked.
                                chkAutoReversal.Checked = False
                                chkReclassType.Checked = False

                                If blnAutoReclassification = True Then
                                    chkReclassType.Checked = True
                                    chkAutoReversal.Checked = False
                                End If

                                If blnAutoReversal = True Then
                                    chkAutoReversal.Checked = True
                                    chkReclassType.Checked = False
                                End If

                            End With
                        Else
                            Return False
                        End If
                    End With
                Else
                    Return False
                End If
            End With

            'viewing journal detail records
            sSQL = "SELECT A.Fin_COA_Code, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, A.Fin_IndustriesCode, B.Description AS Chart, " & _
                        "       COA_Code, C.Description AS Ind, A.Fin_Customer_Location AS Loc, D.Description AS DescLoc, A.Fin_Customer_Assets AS Asset, " & _
                        "       E.Description AS DescAsset" & _
                        " FROM Trx_Journal_Template_Details A WITH (NOLOCK)" & _
                        " INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code" & _
                        "      LEFT JOIN M_Industries C WITH (NOLOCK) ON A.Fin_IndustriesCode = C.Fin_IndustriesCode" & _
                        "      LEFT JOIN M_Country D WITH (NOLOCK) ON A.Fin_Customer_Location = D.Fin_CountryCode" & _
                        "      LEFT JOIN M_Country E WITH (NOLOCK) ON A.Fin_Customer_Assets = E.Fin_CountryCode" & _
                        " WHERE Fin_Journal_Template_Code = '" & Replace(sFinJournalTemplateCode, "'", "''") & "'"

            ' The header dataset is disposed before the variable is reused for the detail query.
            dsData.Dispose()
            dsData = clsConnection.gf_NewExecuteDataset(sSQL)

            'Display the existing journal detail record
            With dgDetailEntry
                ' Existing lines are cleared, then one grid row per detail row is added in a
                ' single call, and each row is filled by index.
                .Rows.Clear()

                With dsData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                Dim dgRow As System.Windows.Forms.DataGridViewRow
                                Dim drDetails As DataRow

                                dgDetailEntry.Rows.Add(.Rows.Count)

                                For OuterLoop As Integer = 0 To .Rows.Count - 1
                                    dgRow = dgDetailEntry.Rows.Item(OuterLoop)
                                    drDetails = .Rows.Item(OuterLoop)

                                    ' Cell 0 shows the account code and cell 1 the account
                                    ' description, while both Tags hold the internal Fin_COA_Code
                                    ' id that validation and pf_SaveDetail read.
                                    dgRow.Cells(0).Value = drDetails("COA_Code")
                                    dgRow.Cells(1).Value = drDetails("Chart")
                                    dgRow.Cells(0).Tag = drDetails("Fin_COA_Code")
                                    dgRow.Cells(1).Tag = drDetails("Fin_COA_Code")
                                    dgRow.Cells(2).Value = clsExtended.FormatNumber(drDetails.Item("Debit"), True)
                                    dgRow.Cells(3).Value = clsExtended.FormatNumber(drDetails.Item("Credit"), True)

                                    ' Segment cells are filled only when those columns exist.
                                    ' Values get the descriptions and Tags get the ids, both
                                    ' passed through IsDBStrNull so lines saved without segments
                                    ' load blank.
                                    If chkIncludeSegment.Checked = True Then
                                        dgRow.Cells(4).Value = clsExtended.IsDBStrNull(drDetails.Item("Ind"))
                                        dgRow.Cells(4).Tag = clsExtended.IsDBStrNull(drDetails.Item("Fin_IndustriesCode"))
                                        dgRow.Cells(5).Value = clsExtended.IsDBStrNull(drDetails.Item("DescLoc"))
                                        dgRow.Cells(5).Tag = clsExtended.IsDBStrNull(drDetails.Item("Loc"))
                                        dgRow.Cells(6).Value = clsExtended.IsDBStrNull(drDetails.Item("DescAsset"))
                                        dgRow.Cells(6).Tag = clsExtended.IsDBStrNull(drDetails.Item("Asset"))
                                    End If

                                Next
                                ' Clears the selection left after adding the rows.
                                dgDetailEntry.ClearSelection()
                            End If
                        End With
                    End If
                End With
            End With

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Runs the save permission check when blnIsSave is True and the delete check otherwise, for
    ''' the form identified by sCode and the current UserGroupId. An exception is reported through
    ''' gf_ErrorHandler(ex, False) and denies the action.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef sCode As String, ByRef blnIsSave As Boolean) As Boolean
        Try
            'Determine the userlevel based on the current form and userid.
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                'For Saving a new record or editing an existing record.
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(sCode, UserGroupId)
            Else
                'For Deleting an existing record.
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(sCode, UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

End Class
