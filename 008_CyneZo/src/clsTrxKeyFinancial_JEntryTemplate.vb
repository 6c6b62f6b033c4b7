' Runs a journal-entry template screen for templates of type 'J' in the current group. It lists
' the templates, builds a seven-column detail grid, validates the header and the detail lines,
' saves them through stored procedures inside a transaction, deletes templates, and loads a saved
' template back into the form controls. gf_IntializeForm must build the detail columns first,
' because validation, saving and loading all read cells by index 0 to 6 and rely on each cell's
' Tag holding the numeric id. Saving an existing template removes its detail rows and inserts them
' again from the grid. The two helper instances and the inherited GroupId and LoginId values are
' shared by every method.
Imports System.Data
Imports System.Data.SqlClient
Imports DrateTix
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsSetting
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended

Public Class clsTrxKeyFinancial_JEntryTemplate
    Inherits clsData

    ''' <summary>
    ''' Used by the detail validation to find accounts that need the unclassified or unallocated
    ''' dimension codes, and to fetch those codes. gf_RetrieveRecord also uses it to filter the
    ''' entity lookup.
    ''' </summary>
    Private pclsJournal As New clsJournalEntry
    ''' <summary>
    ''' Used here only to fill the entity and investing-company lookups during form initialisation.
    ''' </summary>
    Private clsTrxKeyFinancial_JEntry As New clsTrxKeyFinancial_JEntry

    ''' <summary>
    ''' The parameterless base overrides assign no result, so the Boolean ones return False. The
    ''' screen's work is done by the overloads below, which take the form controls as parameters.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Returns Nothing. Data is loaded through the overload that takes the template id and the
    ''' controls.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As DataSet

        Return Nothing

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Loads the summary grid, fills the two lookups and rebuilds the detail grid. Returns True on
    ''' success. On any exception it reports the error and returns False. gf_RetrieveRecord calls it
    ''' again before filling the controls, so it must be safe to repeat.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp) As Boolean

        Try

            With dgvSummary.dgvData
                Dim sSQL As String
                ' The left joins keep templates that have no matching reporting group or entity,
                ' and show '-' for them. Rows are limited to the current GroupId and TemplateType
                ' 'J', the same filter the duplicate check and the save use.
                sSQL = "SELECT Fin_BI_KeyFinan_Journal_Template_Code, Journal_Template_Code, A.Fin_BI_ReportingCode, " & _
                    "A.EntityCode, " & _
                    "       ISNULL(B.Description,'-') AS SubGroup, " & _
                    "ISNULL(C.Description,'-') AS Entity, A.Description " & _
                    "FROM Trx_BI_KeyFinancial_JournalTemplate_Main A WITH (NOLOCK) " & _
                    "LEFT JOIN M_BI_ReportingGroup_Main B WITH (NOLOCK) ON  " & _
                    "    A.Fin_BI_ReportingCode = B.Fin_BI_ReportingCode  " & _
                    "    LEFT JOIN M_Entity_Main C WITH (NOLOCK) ON A.EntityCode = C.Fin_Entity_Main_Code" & _
                    " WHERE A.GroupCode = '" & clsData.GroupId & "' AND TemplateType = 'J' ORDER BY Journal_Template_Code"

                Dim dsData As DataSet = gf_ExecuteDataset(sSQL)

                ' The grid is bound to the first table of the result. The hidden key columns below
                ' stay in the bound data even though they are not displayed.
                .DataSource = dsData.Tables(0)

                .Refresh()

                .Columns("Fin_BI_KeyFinan_Journal_Template_Code").Visible = False

                .Columns("Journal_Template_Code").HeaderText = "Journal Entry Template Code"
                ' Each width is the header length times a factor. "Journal Entry Template Code"
                ' has 27 characters, so the width is 27 × 8 = 216.
                .Columns("Journal_Template_Code").Width = Len(.Columns("Journal_Template_Code").HeaderText) * 8
                .Columns("Fin_BI_ReportingCode").Visible = False
                .Columns("EntityCode").Visible = False

                .Columns("SubGroup").HeaderText = "Reporting Group"
                ' "Reporting Group" has 15 characters, so the width is 15 × 26 = 390.
                .Columns("SubGroup").Width = Len(.Columns("SubGroup").HeaderText) * 26

                .Columns("Entity").HeaderText = "Entity"
                ' "Entity" has 6 characters, so the width is 6 × 38 = 228.
                .Columns("Entity").Width = Len(.Columns("Entity").HeaderText) * 38

                .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 25

            End With


            ' The lookups are filled before the detail grid is rebuilt. gf_RetrieveRecord then
            ' sets their selected ids after this call.
            clsTrxKeyFinancial_JEntry.gf_IntializeGrpEntity(cboEntity, cboInvestingCo)


            With dgDetailEntry
                ' Rows and columns are both cleared so that a repeat call rebuilds the seven
                ' columns instead of adding another seven.
                .Rows.Clear()
                .Columns.Clear()

                ' Columns 0 and 1 are both account lookups and share the Tag "Fin_COA_Code".
                ' Column 0 shows the account code and column 1 its description. For each row, the
                ' Tag of cell 0 holds the numeric account id that validation and pf_SaveDetail
                ' read.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Width = Len(dgDetailEntry.Columns(0).HeaderText) * 10
                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 55

                ' Columns 2 and 3 hold the debit and credit amounts. Validation checks them and
                ' pf_SaveDetail sends them as @Debit and @Credit.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Debit"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 40
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Credit"
                ' The width is worked out from column 2's header "Debit", which has 5 characters,
                ' giving 5 × 32 = 160.
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 32

                ' The cell Tags of column 4 hold the business segment id. It is checked against
                ' the reserved codes for column 4 and saved as @Fin_IndustriesCode.
                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Business Segment"
                .Columns(4).Tag = "Fin_IndustriesCode"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 10

                ' Columns 5 and 6 are both country lookups. Their cell Tags are saved as
                ' @Fin_Customer_Location and @Fin_Customer_Assets.
                .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(5).HeaderText = "Customer Location"
                .Columns(5).Tag = "Fin_CountryCode"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 8

                .Columns.Insert(6, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "Assets Location"
                .Columns(6).Tag = "Fin_CountryCode"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 7

            End With

            gf_IntializeForm = True
            ' The result was already set to True above, so leaving here reports success.
            Exit Function

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Any failure in the query, the grid binding or the column setup ends up here as
            ' False.
            gf_IntializeForm = False
        End Try

    End Function

    ''' <summary>
    ''' Checks the header fields in a fixed order and stops at the first failure, with the message
    ''' set on the control that failed. sFinJournalTemplateCode is the id of the record being
    ''' edited, or "" for a new one. It is passed on so that the duplicate checks can leave out the
    ''' record itself.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, ByRef sFinJournalTemplateCode As String) As Boolean

        Try

            Dim strData As String

            ' Clears the markers left by an earlier attempt, so only the current failure is shown.
            ErrorProvider.Clear()

            ' Preset to True, so getting through every check to Exit Function returns True.
            gf_Validate = True

            ' The trim means a code made only of spaces counts as blank.
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("InvalidJournalTemplateCode"))
                Return False
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidDescription"))
                Return False
            End If


            ' The untrimmed code is tested, so any space fails, whether inside or at either end.
            ' For example, "JE 01" is rejected.
            strData = txtCode.Text
            If strData.Contains(" ") Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            ' At this point the description is known to contain a non-space character, so both
            ' Substring calls have a character to read. " Sales" fails the front check and "Sales
            ' " fails the back check.
            If txtDescription.Text.Trim <> "" Then
                strData = txtDescription.Text.Substring(0, 1)
                If strData = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If

                strData = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If strData = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If

            ' Type 0 checks the code column and type 1 checks the description column. The code is
            ' checked first, so a duplicate code is reported before a duplicate description.
            If gf_Validate(txtCode, 0, sFinJournalTemplateCode, ErrorProvider) = False Then
                Return False
            End If
            If gf_Validate(txtDescription, 1, sFinJournalTemplateCode, ErrorProvider) = False Then
                Return False
            End If

            Exit Function

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Returns False if another type 'J' template in the same group already has this code or
    ''' description. An exception is reported and also returns False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef txtObj As FMerge_TextBox, ByRef iType As Integer, ByRef sFinJournalTemplateCode As String, ByRef ErrorProvider As ErrorProvider) As Boolean

        Dim sSql As String
        Dim sData As String
        Dim sTemplateType As String
        Dim dsData As DataSet
        Dim dTbl As DataTable

        Try

            gf_Validate = True

            sData = txtObj.Text
            '------fix the ' character problem------------------
            sData = sData.Replace("'", "''")

            ' 'J' matches the filter used by the summary grid and the value written on save, so
            ' only journal templates count as duplicates.
            sTemplateType = "J"

            dsData = New DataSet
            sSql = "SELECT * FROM Trx_BI_KeyFinancial_JournalTemplate_Main WITH (NOLOCK) " & _
                "WHERE GroupCode = '" & GroupId & "' AND TemplateType = '" & sTemplateType & "' AND "

            ' A type of 0 compares Journal_Template_Code. Any other value compares Description.
            If iType = 0 Then
                sSql = sSql & "Journal_Template_Code = '" & sData & "'"
            Else
                sSql = sSql & "Description = '" & sData & "'"
            End If

            ' When an existing record is edited, its own row is left out, so saving it with the
            ' same code or description does not flag itself. A new record passes "", so every row
            ' in the group counts.
            If sFinJournalTemplateCode <> "" Then
                sSql = sSql & " AND Fin_BI_KeyFinan_Journal_Template_Code <> '" & Replace(sFinJournalTemplateCode, "'", "''") & "'"
            End If

            dsData = gf_ExecuteDataset(sSql)

            With dsData

                ' If there is no table or no matching row, the result stays True and the value is
                ' accepted.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        '-----------------------------------------------duplicate-------------------------------------------
                        If .Rows.Count > 0 Then
                            Dim sTypeErr As String = ""

                            If iType = 0 Then
                                sTypeErr = resourcesError.GetString("InvalidJournalTemplateCodeUsed")
                            Else
                                sTypeErr = resourcesError.GetString("InvalidDescriptionUsed")
                            End If

                            ' The message key depends on the type, and the error is shown on the
                            ' control that was checked.
                            ErrorProvider.SetError(txtObj, sTypeErr)

                            Return False
                        End If
                        '-----------------------------------------------duplicate-------------------------------------------

                    End With

                End If


            End With

            Exit Function

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try

    End Function
    ''' <summary>
    ''' Validates the body of the template in stages. The first stage checks profit and loss, the
    ''' entity and the totals, and returns at the first failure. The second is a first pass over the
    ''' rows that returns at the first missing account or amount. The third is a pass over the
    ''' dimension columns that marks every bad cell and counts them, and returns False if the count
    ''' is above zero.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef txtTotalDebit As FMerge_TextBox, ByRef txtTotalCredit As FMerge_TextBox, ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean

        Try

            Dim i As Integer
            Dim iErrorCount As Integer

            ErrorProvider.Clear()

            gf_Validate = True

            ' When the profit-and-loss check returns False, both lookups show the same message and
            ' nothing else is checked.
            If Not gf_DetermineIsProfitAndLossExists() Then
                ErrorProvider.SetError(cboInvestingCo, resourcesError.GetString("ProfitAndLossBlank"))
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("ProfitAndLossBlank"))
                Return False
            ElseIf cboInvestingCo.Text = "" And cboEntity.Text = "" Then
                ErrorProvider.SetError(cboInvestingCo, resourcesError.GetString("TrxJournalEntity"))
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("TrxJournalEntity"))
                Return False
            ElseIf txtTotalDebit.Text <> txtTotalCredit.Text Then
                ErrorProvider.SetError(txtTotalDebit, resourcesError.GetString("TrxJournalBalance"))
                Return False
            End If

            iErrorCount = 0

            With dgvDetails


                ' A row that has a debit or a credit value but no account code fails. The account
                ' cell is selected and marked, and validation stops at that row.
                For i = 0 To .Rows.Count - 1
                    If .Rows(i).Cells(2).Value IsNot Nothing Then
                        If .Rows(i).Cells(0).Value Is Nothing Or IsDBStrNull(.Rows(i).Cells(0).Value) = "" Then
                            .Rows(i).Cells(0).Selected = True
                            .Rows(i).Cells(0).ErrorText = resourcesError.GetString("TrxJournalAccCode")
                            Return False
                        End If
                    End If

                    If .Rows(i).Cells(3).Value IsNot Nothing Then
                        If .Rows(i).Cells(0).Value Is Nothing Or IsDBStrNull(.Rows(i).Cells(0).Value) = "" Then
                            .Rows(i).Cells(0).Selected = True
                            .Rows(i).Cells(0).ErrorText = resourcesError.GetString("TrxJournalAccCode")
                            Return False
                        End If
                    End If

                    ' This applies only when both amount cells hold a value. If IsDBStrNull gives
                    ' "" for both, the debit cell is marked as missing an amount.
                    If .Rows(i).Cells(2).Value IsNot Nothing And .Rows(i).Cells(3).Value IsNot Nothing Then
                        If IsDBStrNull(.Rows(i).Cells(2).Value) = "" And IsDBStrNull(.Rows(i).Cells(3).Value) = "" Then
                            .Rows(i).Cells(2).Selected = True
                            .Rows(i).Cells(2).ErrorText = resourcesError.GetString("TrxJournalAmount")
                            Return False
                        End If
                    End If
                Next


            End With


            ' From here on, errors are counted instead of returned, so every bad dimension cell in
            ' every row gets its ErrorText before the final result.
            iErrorCount = 0

            With dgvDetails
                Dim dRows As DataGridViewRow
                For i = 0 To .Rows.Count - 1
                    dRows = .Rows(i)
                    ' Not applies after the comparison, so only rows whose account Tag gives a
                    ' nonzero value from IsDBNumberNothing are checked.
                    If Not IsDBNumberNothing(dRows.Cells(0).Tag) = 0 Then
                        ' There are three cases for each dimension column. If the account is
                        ' flagged by gf_CheckUnClassifiedUnallocated with True, the cell must hold
                        ' exactly the code from gf_RetrieveRecord with True. If it is flagged with
                        ' False, the cell must hold the code from gf_RetrieveRecord with False. If
                        ' it is flagged by neither, the cell may not hold either of those reserved
                        ' codes.
                        If pclsJournal.gf_CheckUnClassifiedUnallocated(dRows.Cells(0).Tag, 4, True) Then
                            ' A value of zero or below from IsDBNumberNothing, such as an empty
                            ' Tag, counts as missing the required code.
                            If Not IsDBNumberNothing(dRows.Cells(4).Tag) > 0 Then
                                dRows.Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                iErrorCount = iErrorCount + 1
                            ElseIf dRows.Cells(4).Tag <> pclsJournal.gf_RetrieveRecord(4, True) Then
                                dRows.Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                iErrorCount = iErrorCount + 1
                            End If
                        ElseIf pclsJournal.gf_CheckUnClassifiedUnallocated(dRows.Cells(0).Tag, 4, False) Then
                            If Not IsDBNumberNothing(dRows.Cells(4).Tag) > 0 Then
                                dRows.Cells(4).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                iErrorCount = iErrorCount + 1
                            ElseIf dRows.Cells(4).Tag <> pclsJournal.gf_RetrieveRecord(4, False) Then
                                dRows.Cells(4).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                iErrorCount = iErrorCount + 1
                            End If
                        Else
                            ' Tags that are empty or Nothing are skipped. Any other value is
                            ' compared with both reserved codes, and a match is reported as a
                            ' misuse.
                            If dRows.Cells(4).Tag IsNot Nothing Then
                                If dRows.Cells(4).Tag <> "" Then
                                    If dRows.Cells(4).Tag = pclsJournal.gf_RetrieveRecord(4, True) Then
                                        dRows.Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                        iErrorCount = iErrorCount + 1
                                    ElseIf dRows.Cells(4).Tag = pclsJournal.gf_RetrieveRecord(4, False) Then
                                        dRows.Cells(4).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                        iErrorCount = iErrorCount + 1
                                    End If
                                End If
                            End If
                        End If

                        'LOCATION
                        If pclsJournal.gf_CheckUnClassifiedUnallocated(dRows.Cells(0).Tag, 5, True) Then
                            If Not IsDBNumberNothing(dRows.Cells(5).Tag) > 0 Then
                                dRows.Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                iErrorCount = iErrorCount + 1
                            ElseIf dRows.Cells(5).Tag <> pclsJournal.gf_RetrieveRecord(5, True) Then
                                dRows.Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                iErrorCount = iErrorCount + 1
                            End If
                        ElseIf pclsJournal.gf_CheckUnClassifiedUnallocated(dRows.Cells(0).Tag, 5, False) Then
                            If Not IsDBNumberNothing(dRows.Cells(5).Tag) > 0 Then
                                dRows.Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                iErrorCount = iErrorCount + 1
                            ElseIf dRows.Cells(5).Tag <> pclsJournal.gf_RetrieveRecord(5, False) Then
                                dRows.Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                iErrorCount = iErrorCount + 1
                            End If
                        Else
                            If dRows.Cells(5).Tag IsNot Nothing Then
                                If dRows.Cells(5).Tag <> "" Then
                                    If dRows.Cells(5).Tag = pclsJournal.gf_RetrieveRecord(5, True) Then
                                        dRows.Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                        iErrorCount = iErrorCount + 1
                                    ElseIf dRows.Cells(5).Tag = pclsJournal.gf_RetrieveRecord(5, False) Then
                                        dRows.Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                        iErrorCount = iErrorCount + 1
                                    End If

                                End If
                            End If
                        End If

                        'ASSETS LOCATION
                        If pclsJournal.gf_CheckUnClassifiedUnallocated(dRows.Cells(0).Tag, 6, True) Then
                            If Not IsDBNumberNothing(dRows.Cells(6).Tag) > 0 Then
                                dRows.Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                iErrorCount = iErrorCount + 1
                            ElseIf dRows.Cells(6).Tag <> pclsJournal.gf_RetrieveRecord(6, True) Then
                                dRows.Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                iErrorCount = iErrorCount + 1
                            End If
                        ElseIf pclsJournal.gf_CheckUnClassifiedUnallocated(dRows.Cells(0).Tag, 6, False) Then
                            If Not IsDBNumberNothing(dRows.Cells(6).Tag) > 0 Then
                                dRows.Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                iErrorCount = iErrorCount + 1
                            ElseIf dRows.Cells(6).Tag <> pclsJournal.gf_RetrieveRecord(6, False) Then
                                dRows.Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                iErrorCount = iErrorCount + 1
                            End If
                        Else
                            If dRows.Cells(6).Tag IsNot Nothing Then
                                If dRows.Cells(6).Tag <> "" Then
                                    If dRows.Cells(6).Tag = pclsJournal.gf_RetrieveRecord(6, True) Then
                                        dRows.Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                        iErrorCount = iErrorCount + 1
                                    ElseIf dRows.Cells(6).Tag = pclsJournal.gf_RetrieveRecord(6, False) Then
                                        dRows.Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                        iErrorCount = iErrorCount + 1
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End With

            ' If one or more cells were marked in the dimension pass, the method returns False.
            ' Otherwise the True preset at the start stands.
            If iErrorCount > 0 Then
                Return False
            End If

            Exit Function

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try


    End Function

    ''' <summary>
    ''' Saves the header and all detail lines in one transaction. A new record uses the insert
    ''' procedure, whose output parameter returns the new id. An existing record first has its
    ''' detail rows deleted, then uses the update procedure. After the audit entry and the header
    ''' call, pf_SaveDetail inserts one row per filled grid line. Any False result or exception
    ''' rolls everything back.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinJournalTemplateCode As String, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef txtCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, ByRef txtAggregate As FMerge_TextBox, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef txtRemarks As FMerge_TextBox, ByRef txtAggregate3 As FMerge_TextBox, ByRef sFormName As String) As Boolean

        Dim spar_FinJournalTemplateCode As SqlParameter
        Dim spar_JournalTemplateCode As SqlParameter
        Dim spar_GroupCode As SqlParameter
        Dim spar_InvestingCoCode As SqlParameter
        Dim spar_EntityCode As SqlParameter
        Dim spar_Description As SqlParameter
        Dim spar_TemplateType As SqlParameter
        Dim spar_AggregateCode As SqlParameter
        Dim spar_LoginId As SqlParameter
        Dim spar_Remarks As SqlParameter
        Dim spar_AggregateCode3 As SqlParameter
        Dim spar_Fin_JournalCodeTemplate_Return_Code As SqlParameter

        Dim sSaveType As String = ""
        Dim sStoredProcedure As String
        Dim sPreviousTemplateCode As String = ""
        Dim sCurrentTempjournal As String = ""

        Try

            ' The sizes here set the limits the procedures receive. The code and the third
            ' aggregate are NVarChar(20). The template type and the first aggregate are
            ' NVarChar(100).
            spar_FinJournalTemplateCode = New SqlParameter("@Fin_BI_KeyFinan_Journal_Template_Code", SqlDbType.Int)
            spar_JournalTemplateCode = New SqlParameter("@Journal_Template_Code", SqlDbType.NVarChar, 20)
            spar_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            spar_InvestingCoCode = New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            spar_EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            spar_Description = New SqlParameter("@Description", SqlDbType.NVarChar)
            spar_TemplateType = New SqlParameter("@TemplateType", SqlDbType.NVarChar, 100)
            spar_AggregateCode = New SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            spar_LoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            spar_Remarks = New SqlParameter("@Remarks", SqlDbType.NVarChar)
            spar_AggregateCode3 = New SqlParameter("@AggregateCode3", SqlDbType.NVarChar, 20)
            spar_Fin_JournalCodeTemplate_Return_Code = New SqlParameter("@Fin_JournalCodeTemplate_Return_Code", SqlDbType.Int)

            ' The transaction starts before the detail rows are deleted, so the deletion, the
            ' header write and the detail inserts commit together or are all undone.
            gf_BeginTrans()

            ' An empty id means the record has not been saved yet, so it takes the insert path.
            If sFinJournalTemplateCode = "" Then
                sStoredProcedure = "Finproc_Trx_BI_KeyFinancial_JournalTemplate_MainInsert"
                ' Only the insert call marks the return parameter as output and sends it to the
                ' procedure, so its value after the call becomes the id passed to pf_SaveDetail.
                spar_Fin_JournalCodeTemplate_Return_Code.Direction = ParameterDirection.Output
                spar_FinJournalTemplateCode.Value = 0
                spar_Fin_JournalCodeTemplate_Return_Code.Value = 0
                sSaveType = "Insert"
            Else
                '-----------------------Template Code----------------------------
                sPreviousTemplateCode = gf_RetrieveRecord(sFinJournalTemplateCode)
                If sPreviousTemplateCode <> txtCode.Text Then
                    sCurrentTempjournal = "Template code has been change from """ & sPreviousTemplateCode & """ to """ & txtCode.Text & """"
                End If
                '----------------------------------------------------------------

                sStoredProcedure = "Finproc_Trx_BI_KeyFinancial_JournalTemplate_MainUpdate"
                spar_FinJournalTemplateCode.Value = sFinJournalTemplateCode
                ' On update, the return parameter is given the existing id directly, so
                ' pf_SaveDetail receives the right id on both paths.
                spar_Fin_JournalCodeTemplate_Return_Code.Value = sFinJournalTemplateCode
                ' Passing False makes gf_DeleteRecord remove only the detail rows, and stops it
                ' from beginning, committing or rolling back a transaction. That leaves all of
                ' those steps to this method.
                If Not gf_DeleteRecord(sFinJournalTemplateCode, False, sFormName) Then
                    gf_RollbackTrans()
                    Return False
                Else
                    sSaveType = "Update"
                End If
            End If

            spar_JournalTemplateCode.Value = txtCode.Text
            spar_GroupCode.Value = clsData.GroupId

            spar_InvestingCoCode.Value = cboInvestingCo.Text("Fin_BI_ReportingCode")
            spar_EntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")

            spar_Description.Value = txtDescription.Text
            ' 'J' keeps the record inside the filter used by the summary grid and the duplicate
            ' checks.
            spar_TemplateType.Value = "J"
            spar_AggregateCode.Value = txtAggregate.Text
            spar_LoginId.Value = clsData.LoginId
            spar_Remarks.Value = txtRemarks.Text
            spar_AggregateCode3.Value = txtAggregate3.Text

            ' The audit entry is written before the header procedure runs. If it fails, the
            ' rollback also restores the detail rows deleted above.
            If gf_AuditTrialInsert(sFormName, , , , spar_JournalTemplateCode.Value, , , , , , , , , sCurrentTempjournal, sSaveType, True) = False Then
                gf_RollbackTrans()
                Return False
            End If

            ' IIf adds the return parameter only for an insert. An update passes Nothing in that
            ' position.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, spar_FinJournalTemplateCode, spar_JournalTemplateCode, spar_GroupCode _
                                      , spar_InvestingCoCode, spar_EntityCode, spar_Description, spar_TemplateType, spar_AggregateCode _
                                      , spar_LoginId, spar_Remarks, spar_AggregateCode3, IIf(sFinJournalTemplateCode = "", spar_Fin_JournalCodeTemplate_Return_Code, Nothing))

            ' The header id goes to pf_SaveDetail. The commit happens only if every detail insert
            ' succeeds.
            If pf_SaveDetail(spar_Fin_JournalCodeTemplate_Return_Code.Value, dgDetailEntry) Then
                gf_CommitTrans()
                Return True
            Else
                gf_RollbackTrans()
                Return False
            End If

        Catch ex As Exception
            ' The rollback comes before the error is reported, so the detail rows deleted for an
            ' update are restored.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try

    End Function
    ''' <summary>
    ''' Returns the Journal_Template_Code for an id within the current group. It returns "" when no
    ''' row matches, and also when any exception occurs, without calling the error handler. The save
    ''' and the delete use it to get the code for the audit trail.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinJournalTemplateCode As String) As String

        Dim dsTemplate As DataSet
        Dim sSQL, sTemplateCode As String

        Try

            sTemplateCode = ""

            dsTemplate = New DataSet
            sSQL = "SELECT Journal_Template_Code FROM Trx_BI_KeyFinancial_JournalTemplate_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_BI_KeyFinan_Journal_Template_Code = '" & Replace(sFinJournalTemplateCode, "'", "''") & "'"
            dsTemplate = gf_ExecuteDataset(sSQL)

            With dsTemplate
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is read.
                            sTemplateCode = .Rows(0).Item("Journal_Template_Code")
                        End If

                    End With
                End If
            End With

            Return sTemplateCode

        Catch ex As Exception
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Inserts one detail row for each grid line that has a non-empty account cell. The same
    ''' parameter objects are reused, with their values replaced on each pass. Lines with a blank
    ''' account are skipped silently. The method returns True unless an exception ends the loop. It
    ''' runs inside the caller's transaction, so the caller's rollback removes any rows already
    ''' inserted.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinJournalTemplateCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry) As Boolean

        Dim spar_Fin_BI_KeyFinan_Journal_Template_Code As SqlParameter
        Dim spar_Fin_COA_Code As SqlParameter
        Dim spar_Debit As SqlParameter
        Dim spar_Credit As SqlParameter
        Dim spar_Forex_Rate As SqlParameter
        Dim spar_Forex_Debit As SqlParameter
        Dim spar_Forex_Credit As SqlParameter
        Dim spar_Fin_Industries_Code As SqlParameter
        Dim spar_Fin_Customer_Location As SqlParameter
        Dim spar_Fin_Customer_Assets As SqlParameter
        Dim i As Integer

        Dim sStoredProcedure As String

        Try

            pf_SaveDetail = True

            spar_Fin_BI_KeyFinan_Journal_Template_Code = New SqlParameter("@Fin_BI_KeyFinan_Journal_Template_Code", SqlDbType.Int)
            spar_Fin_COA_Code = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            spar_Debit = New SqlParameter("@Debit", SqlDbType.Decimal)
            spar_Credit = New SqlParameter("@Credit", SqlDbType.Decimal)
            spar_Forex_Rate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            spar_Forex_Debit = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            spar_Forex_Credit = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            spar_Fin_Industries_Code = New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            spar_Fin_Customer_Location = New SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            spar_Fin_Customer_Assets = New SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)

            With dgDetailEntry

                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' CStr of Nothing gives "", so a line with no account cell value is not
                        ' saved.
                        If CStr(.Rows(i).Cells(0).Value) <> "" Then
                            sStoredProcedure = "Finproc_Trx_BI_KeyFinancial_JournalTemplate_DetailsInsert"

                            spar_Fin_BI_KeyFinan_Journal_Template_Code.Value = sFinJournalTemplateCode
                            spar_Fin_COA_Code.Value = .Rows(i).Cells(0).Tag
                            ' Each amount goes through FormatNumber before it is assigned to its
                            ' Decimal parameter.
                            spar_Debit.Value = FormatNumber(.Rows(i).Cells(2).Value, True)
                            spar_Credit.Value = FormatNumber(.Rows(i).Cells(3).Value, True)
                            ' The forex rate is always 1 and the forex amounts copy the base
                            ' amounts. For example, a debit of 250.00 is also saved as a forex
                            ' debit of 250.00.
                            spar_Forex_Rate.Value = 1
                            spar_Forex_Debit.Value = spar_Debit.Value
                            spar_Forex_Credit.Value = spar_Credit.Value
                            ' The three dimension ids come from the cell Tags through
                            ' IsDBNumberNothing, as the validation does.
                            spar_Fin_Industries_Code.Value = IsDBNumberNothing(.Rows(i).Cells(4).Tag)
                            spar_Fin_Customer_Location.Value = IsDBNumberNothing(.Rows(i).Cells(5).Tag)
                            spar_Fin_Customer_Assets.Value = IsDBNumberNothing(.Rows(i).Cells(6).Tag)

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, spar_Fin_BI_KeyFinan_Journal_Template_Code _
                                                , spar_Fin_COA_Code, spar_Debit, spar_Credit, spar_Fin_Industries_Code _
                                                , spar_Fin_Customer_Location, spar_Forex_Rate, spar_Forex_Debit, spar_Forex_Credit, spar_Fin_Customer_Assets)
                        End If
                    Next

                End If

            End With

        Catch ex As Exception
            ' Because of the False result, gf_SaveRecord rolls back the header and any detail rows
            ' inserted before the failure.
            pf_SaveDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Always deletes the detail rows of the template. When blnDeleteMain is True, it also runs its
    ''' own transaction, writes a "Delete" audit entry and removes the header. When it is False, as
    ''' gf_SaveRecord calls it, there are no transaction calls and the caller decides the outcome.
    ''' An empty id leaves without assigning a result, so the method returns False.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinJournalTemplateCode As String, ByRef blnDeleteMain As Boolean, ByRef sFormName As String) As Boolean

        Dim spar_Fin_BI_KeyFinan_Journal_Template_Code As SqlParameter
        Dim sStoredProcedure As String
        Dim sTemplateCode As String = ""

        Try

            If sFinJournalTemplateCode = "" Then
                Exit Function
            End If

            If blnDeleteMain Then
                gf_BeginTrans()
            End If

            spar_Fin_BI_KeyFinan_Journal_Template_Code = New SqlParameter("@Fin_BI_KeyFinan_Journal_Template_Code", SqlDbType.Int)

            sStoredProcedure = "Finproc_Trx_BI_KeyFinancial_JournalTemplate_DetailsDelete"

            spar_Fin_BI_KeyFinan_Journal_Template_Code.Value = sFinJournalTemplateCode

            ' The detail rows are removed first, so the header is deleted only after its lines.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, spar_Fin_BI_KeyFinan_Journal_Template_Code)

            If blnDeleteMain Then
                ' The code is read before the header is removed. A lookup after the removal would
                ' return "" and leave the audit entry without a code.
                sTemplateCode = gf_RetrieveRecord(sFinJournalTemplateCode)

                If gf_AuditTrialInsert(sFormName, , , , sTemplateCode, , , , , , , , , , "Delete", True) = False Then
                    gf_RollbackTrans()
                    Return False
                End If

                sStoredProcedure = "Finproc_Trx_BI_KeyFinancial_JournalTemplate_MainDelete"
                ' The same id parameter is used for the header procedure.
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, spar_Fin_BI_KeyFinan_Journal_Template_Code)
            End If

            If blnDeleteMain Then
                gf_CommitTrans()
            End If

            Return True

        Catch ex As Exception
            ' The rollback happens only when this method began the transaction. On the
            ' gf_SaveRecord path, the caller rolls back after the False result.
            If blnDeleteMain Then
                gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Loads one template by id into the controls. It runs gf_IntializeForm again, so the summary
    ''' grid is refreshed and the detail columns are rebuilt before they are filled. It returns
    ''' False when no header row exists, leaving the controls unchanged. It returns True once the
    ''' header and any detail lines are loaded.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinJournalTemplateCode As String, ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp _
                                      , ByRef txtCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, ByRef txtAggregate As FMerge_TextBox, ByRef txtRemarks As FMerge_TextBox, ByRef txtAggregate3 As FMerge_TextBox) As Boolean


        Dim sSQL As String
        Dim dsData As DataSet
        Dim dRows As DataGridViewRow
        Dim drData, drDetail As DataRow

        Try

            sSQL = "SELECT * FROM Trx_BI_KeyFinancial_JournalTemplate_Main WITH (NOLOCK) WHERE Fin_BI_KeyFinan_Journal_Template_Code= '" & Replace(sFinJournalTemplateCode, "'", "''") & "'"

            dsData = gf_ExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            drData = .Rows(0)
                            gf_IntializeForm(dgvSummary, dgDetailEntry, cboEntity, cboInvestingCo)

                            txtCode.Text = drData("Journal_Template_Code")
                            txtDescription.Text = drData("Description")
                            ' The reporting code is applied first. The entity lookup is then
                            ' filtered through gf_FilterEntity, and only after that is the entity
                            ' id applied. Reversing this order would set the entity before the
                            ' filtering.
                            cboInvestingCo.ReturnID(IsDBStrNull(drData("Fin_BI_ReportingCode")), "Fin_BI_ReportingCode")

                            pclsJournal.gf_FilterEntity(cboEntity, cboInvestingCo)

                            cboEntity.ReturnID(IsDBStrNull(drData("EntityCode")), "Fin_Entity_Main_Code")
                            txtAggregate.Text = IsDBStrNull(drData("AggregateCode"))
                            txtRemarks.Text = IsDBStrNull(drData("Remarks"))
                            txtAggregate3.Text = IsDBStrNull(drData("AggregateCode3"))

                            drData = Nothing
                        Else
                            Return False
                        End If
                    End With
                Else
                    Return False
                End If
            End With

            ' The inner join on M_COA_LevelFour loads only lines whose account has a matching row
            ' there. The left joins keep lines with no industry or country, leaving those
            ' descriptions empty.
            sSQL = "SELECT A.Fin_COA_Code, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, A.Fin_IndustriesCode," & _
                "       B.Description AS Chart, COA_Code, C.Description AS Ind, Fin_Customer_Location AS Loc," & _
                "       D.Description AS DescLoc, Fin_Customer_Assets AS Asset, E.Description AS DescAsset" & _
                " FROM Trx_BI_KeyFinancial_JournalTemplate_Details A WITH (NOLOCK)" & _
                " INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON     " & _
                "       A.Fin_COA_Code = B.Fin_COA_Code     " & _
                "       LEFT JOIN M_Industries C WITH (NOLOCK) ON A.Fin_IndustriesCode = C.Fin_IndustriesCode     " & _
                "       LEFT JOIN M_Country D WITH (NOLOCK) ON Fin_Customer_Location = D.Fin_CountryCode     " & _
                "       LEFT JOIN M_Country E WITH (NOLOCK) ON Fin_Customer_Assets = E.Fin_CountryCode" & _
                " WHERE Fin_BI_KeyFinan_Journal_Template_Code = '" & Replace(sFinJournalTemplateCode, "'", "''") & "'"


            dsData.Dispose()

            dsData = gf_NewExecuteDataset(sSQL)
            dgDetailEntry.Rows.Clear()

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' All the rows are added in one call and then filled by index. This
                            ' relies on the seven columns that gf_IntializeForm has just built.
                            dgDetailEntry.Rows.Add(.Rows.Count)
                            Dim i As Integer
                            For i = 0 To .Rows.Count - 1
                                dRows = dgDetailEntry.Rows(i)
                                drDetail = .Rows(i)
                                ' The cell Value holds what is displayed. The Tag holds the
                                ' numeric account id that the validation and pf_SaveDetail read.
                                dRows.Cells(0).Value = drDetail("COA_Code")
                                dRows.Cells(1).Value = drDetail("Chart")
                                dRows.Cells(0).Tag = drDetail("Fin_COA_Code")
                                dRows.Cells(1).Tag = drDetail("Fin_COA_Code")
                                ' The amounts are formatted with FormatNumber for display in the
                                ' number columns.
                                dRows.Cells(2).Value = FormatNumber(drDetail("Debit"), True)
                                dRows.Cells(3).Value = FormatNumber(drDetail("Credit"), True)
                                dRows.Cells(4).Value = IsDBStrNull(drDetail("Ind"))
                                ' Each dimension Tag holds the id as returned by IsDBStrNull. The
                                ' validation compares these Tags with "" and with the reserved
                                ' codes.
                                dRows.Cells(4).Tag = IsDBStrNull(drDetail("Fin_IndustriesCode"))
                                dRows.Cells(5).Value = IsDBStrNull(drDetail("DescLoc"))
                                dRows.Cells(5).Tag = IsDBStrNull(drDetail("Loc"))
                                dRows.Cells(6).Value = IsDBStrNull(drDetail("DescAsset"))
                                dRows.Cells(6).Tag = IsDBStrNull(drDetail("Asset"))

                                drDetail = Nothing
                            Next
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
    ''' Checks permission on the "KeyFinanceTrans" form for the user's group. blnIsSave True asks
    ''' about saving and False asks about deleting. On an exception, it calls the error handler with
    ''' False as the second argument and returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try

            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("KeyFinanceTrans", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("KeyFinanceTrans", UserGroupId)
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

End Class
