' Loads, validates, saves and reloads JAS journal templates, whose detail lines each carry one
' extra segment code (industry, customer location or customer assets). It also has save and delete
' routines for JAA audit-adjustment templates, which use their own tables. A form calls the
' initialize overloads first so the summary grid, detail columns and lookups exist, then
' gf_Validate before gf_SaveRecord, and gf_RetrieveRecord to load a stored template back into the
' same controls. Each save runs in one database transaction: the header goes through an insert or
' update procedure, an audit row is written, every non-blank grid row is inserted as a detail, and
' any failure rolls all of it back. The methods share fixed grid cell positions: cells 0 to 6 hold
' account, description, amounts and rate, and the Tags of cells 7 to 9 hold segment codes.
Imports System.Windows.Forms
Imports DrateTix
Imports System.Data.SqlClient

''' <summary>
''' Overloads lets these methods sit beside same-named ones with other parameter lists, such as the
''' four-argument gf_DeleteRecord called from the JAS save, which is not declared in this class.
''' </summary>
Public Class clsJournalEntryAddSgmtTemplate
    Inherits clsJournalEntryTemplate

    'Variables declaration
    Dim pclsJournalEntryAddSgmt As New clsJournalEntryAddSgmt

#Region "Method For Project FMerge_Book Template"
    ''' <summary>
    ''' Binds the summary grid to every JAS template of the current company, ordered by template
    ''' code, then rebuilds the detail grid, the entity lookups and the segmentation lookup. The
    ''' company code has its single quotes doubled before it is placed in the SQL text. Errors go to
    ''' the shared error handler and are not rethrown.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                     ByRef cboAggregate As DrateTix.FMerge_LookUp, _
                                     ByRef cboSegmentationType As DrateTix.FMerge_LookUp) As Boolean
        ' The LEFT JOINs keep templates whose subgroup or entity key has no matching entity row,
        ' and ISNULL then shows a dash in place of the missing name.
        Try
            'Costructing SQL statement
            Dim strSQL As String = "SELECT Fin_Journal_Template_Code, Journal_Template_Code, SubGroupCode, " & _
                   "Trx_Journal_Template_Main.EntityCode,  " & _
                   "      ISNULL(M_Entity_Details.Description,'-') AS SubGroup, ISNULL(M_Entity_Main.Description,'-') AS Entity, " & _
                   "       Trx_Journal_Template_Main.Description " & _
                   "FROM Trx_Journal_Template_Main WITH (NOLOCK) " & _
                   "LEFT JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                   "     Trx_Journal_Template_Main.SubGroupCode = M_Entity_Details.Fin_Entity_Main_Code " & _
                   "     LEFT JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                   "     Trx_Journal_Template_Main.EntityCode = M_Entity_Main.Fin_Entity_Main_Code " & _
                   "WHERE Trx_Journal_Template_Main.GroupCode = '" & Replace(gCompanyCode, "'", "''") & _
                   "' AND TemplateType = 'JAS' " & _
                   "ORDER BY Journal_Template_Code"

            'Open sql connection for query
            Dim dsDetails As DataSet = gf_ExecuteDataset(strSQL)

            ' The extended grid exposes its inner DataGridView through dgvData, and all column
            ' setup below goes through that inner grid.
            Dim dgv As DataGridView = dgvSummary.dgvData
            With dgv
                'Setting the datasource for this form
                .DataSource = dsDetails.Tables(0)
                .Refresh()

                'Freezing the data columns
                .Columns("Fin_Journal_Template_Code").Visible = False
                ' Widths in this block are header length times a factor. This 39-character header
                ' gives 39 × 7 = 273 pixels.
                .Columns("Journal_Template_Code").HeaderText = "Addditional Segment Entry Template Code"
                .Columns("Journal_Template_Code").Width = Len(.Columns("Journal_Template_Code").HeaderText) * 7
                ' The key columns stay in the bound table but are hidden from the user.
                .Columns("SubGroupCode").Visible = False
                .Columns("EntityCode").Visible = False
                ' The column aliased SubGroup is shown as Group and Entity as Subgroup. Entity is
                ' then hidden, so only the SubGroupCode side is visible.
                .Columns("SubGroup").HeaderText = "Group"
                ' Group has 5 characters, so the width is 5 × 45 = 225 pixels.
                .Columns("SubGroup").Width = Len(.Columns("SubGroup").HeaderText) * 45
                .Columns("Entity").HeaderText = "Subgroup"
                .Columns("Entity").Visible = False
                ' Description keeps its bound header name of 11 characters, so the width is 11 ×
                ' 30 = 330 pixels.
                .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 30

            End With

            'setting the header for detail entry
            Call gf_IntializeForm(dgDetailEntry)

            'Constructing multiple lookup for all lookup used in this form
            Call gf_IntializeForm(cboEntity, cboInvestingCo, cboAggregate)

            'initialize segmentation header
            Call pclsJournalEntryAddSgmt.gf_IntializeForm(cboSegmentationType)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the detail grid from nothing: all rows and then all columns are cleared, and seven
    ''' columns are inserted at fixed positions 0 to 6. The validate, save and retrieve methods
    ''' address these columns by index. Columns 7 to 9, which those methods use for segment codes,
    ''' are not created here.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            'Freeze Data Grid View for detail grid part
            With dgDetailEntry

                .Rows.Clear()
                .Columns.Clear()

                ' This is the account code lookup. Its column Tag names Fin_COA_Code, and each
                ' row's cell 0 Tag later holds the account key that save sends as @Fin_COA_Code.
                ' Width is 12 × 10 = 120.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Width = Len(dgDetailEntry.Columns(0).HeaderText) * 10

                ' The description column also looks up by Fin_COA_Code. Retrieve fills its cell
                ' Tag with the same key as cell 0. Width is 11 × 40 = 440.
                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 40

                ' Cells 2 and 3 are labelled Foreign Debit and Foreign Credit. pf_SaveDetail sends
                ' them as @Debit and @Credit, and gf_Validate checks them for a missing account,
                ' blank pairs and negative values.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Foreign Debit"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 18

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Foreign Credit"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 14

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' The rate column is read-only in the grid. Validation requires a non-zero rate in
                ' cell 4 on every row whose account key is non-zero.
                .Columns(4).HeaderText = "Rate"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 35
                .Columns(4).ReadOnly = True

                ' Cells 5 and 6 are labelled Debit and Credit. They are saved as @Forex_Debit and
                ' @Forex_Credit and loaded back from those columns.
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Debit"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 28

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Credit"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 24

            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Checks the header controls in a fixed order and stops at the first failure, marking that
    ''' control in ErrorProvider and returning False. The grid checks instead count every bad cell,
    ''' so all of them get ErrorText before False is returned. txtTotalDebit and txtTotalCredit are
    ''' compared as one pair, and txtTotalDr and txtTotalCr as the other. True means every header
    ''' check, every row amount check and every row segment check passed.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef txtTotalDebit As DrateTix.FMerge_TextBox, ByRef txtTotalCredit As DrateTix.FMerge_TextBox, _
                                ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef cboAggregate As DrateTix.FMerge_LookUp, ByRef cboSegmentType As DrateTix.FMerge_LookUp, _
                                ByRef cboLevelFour As DrateTix.FMerge_LookUp, ByRef txtTotalDr As DrateTix.FMerge_TextBox, _
                                ByRef txtTotalCr As DrateTix.FMerge_TextBox, ByRef txtRate As DrateTix.FMerge_NumberBox) As Boolean
        ' i is the row index for both grid passes below.
        Dim i As Integer
        ' These defaults of "0" stay when the group has no profile row, and segment tags are then
        ' compared against "0".
        Dim sNonAllocatedIndustry As String = "0"
        Dim sNonClassifiedIndustry As String = "0"
        Dim sNonAllocatedCountry As String = "0"
        Dim sNonClassifiedCountry As String = "0"

        Try

            'Clearing errorprovider
            ErrorProvider.Clear()

            'Initialization of validation status
            gf_Validate = True

            'Checking Exist of Profit And Loss
            If gf_DetermineIsProfitAndLossExists() = False Then
                ErrorProvider.SetError(cboInvestingCo, gclsError.resourcesError.GetString("ProfitAndLossBlank"))
                ErrorProvider.SetError(cboEntity, gclsError.resourcesError.GetString("ProfitAndLossBlank"))
                Return False
            End If

            'Validate Blank Entity and Subgroup
            If cboInvestingCo.Text = "" And cboEntity.Text = "" Then
                ' This fails only when both lookups are empty. Either one being filled is enough.
                ErrorProvider.SetError(cboInvestingCo, gclsError.resourcesError.GetString("TrxJournalEntity"))
                ErrorProvider.SetError(cboEntity, gclsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            'Validating blank for Aggregate lookup
            If cboAggregate.Text = "" Then
                ' The aggregate lookup is mandatory. It reuses the entity message.
                ErrorProvider.SetError(cboAggregate, gclsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            'Validate rate not allow blank
            If IsDBNumberNull(txtRate.Text) = 0 Then
                ' A rate that converts to zero is rejected here. For example, "-2" skips this
                ' branch and is then rejected by the next one as a negative amount.
                ErrorProvider.SetError(txtRate, gclsError.resourcesError.GetString("ErrExchangeRate"))
                Return False
            ElseIf IsDBNumberNull(txtRate.Text) < 0 Then
                ErrorProvider.SetError(txtRate, gclsError.resourcesError.GetString("PositiveAmtOnly"))
                Return False
            End If

            'Validate Currency Amount
            If Not txtTotalDebit.Text = txtTotalCredit.Text Then
                ' The totals are compared as text, so equal amounts must also be formatted alike.
                ' "1,000.00" against "1,000.00" passes, but "1000.00" against "1,000.00" does not.
                ErrorProvider.SetError(txtTotalDebit, gclsError.resourcesError.GetString("TrxJournalBalance"))
                Return False
            End If

            ' The second balance pair is reached only after the first pair matches.
            If Not txtTotalDr.Text = txtTotalCr.Text Then
                ErrorProvider.SetError(txtTotalDr, gclsError.resourcesError.GetString("TrxJournalBalance"))
                Return False
            End If

            'Validate Segmentation type and Non-Level Four COA Mapping
            If cboSegmentType.Text.Trim = "" Then
                ' Trim makes a selection made only of spaces count as blank.
                ErrorProvider.SetError(cboSegmentType, gclsError.resourcesError.GetString("SegmentType"))
                Return False
            End If

            ' A level-four account must be chosen. gf_RetrieveRecord fills this lookup from the
            ' first detail row's Fin_COA_Code.
            If cboLevelFour.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevelFour, gclsError.resourcesError.GetString("NoLevelFourCOA"))
                Return False
            End If

            'Verify Detail Data Grid View Total Debit and Credit
            With dgvDetails
                ' iCounter counts every bad cell in the pass below. The loop does not stop at the
                ' first error.
                Dim iCounter As Integer = 0

                'Looping for the existing of account code, amount and exchange rate
                For i = 0 To .Rows.Count - 1
                    'Validate Blank Fin_COA_Code
                    If Not .Rows(i).Cells(2).Value Is Nothing Then
                        ' A row with any value in cell 2 must have an account code in cell 0, and
                        ' both a Nothing value and a value that reads as empty fail. Cell 3 is
                        ' checked the same way below, so a row with both amounts and no account
                        ' adds 2 to iCounter.
                        If .Rows(i).Cells(0).Value Is Nothing Or IsDBStrNull(.Rows(i).Cells(0).Value) = "" Then
                            .Rows(i).Cells(0).ErrorText = gclsError.resourcesError.GetString("TrxJournalAccCode")
                            iCounter = iCounter + 1
                        End If
                    End If

                    If Not .Rows(i).Cells(3).Value Is Nothing Then
                        If .Rows(i).Cells(0).Value Is Nothing Or IsDBStrNull(.Rows(i).Cells(0).Value) = "" Then
                            .Rows(i).Cells(0).ErrorText = gclsError.resourcesError.GetString("TrxJournalAccCode")
                            iCounter = iCounter + 1
                        End If
                    End If

                    'Validating Debit and Credit
                    If Not .Rows(i).Cells(2).Value Is Nothing And Not .Rows(i).Cells(3).Value Is Nothing Then
                        ' This applies only when both amount cells hold a value. If both read as
                        ' empty, the error is placed on cell 2.
                        If IsDBStrNull(.Rows(i).Cells(2).Value) = "" And IsDBStrNull(.Rows(i).Cells(3).Value) = "" Then
                            .Rows(i).Cells(2).ErrorText = gclsError.resourcesError.GetString("TrxJournalAmount")
                            iCounter = iCounter + 1
                        End If
                    End If

                    'Handling negative amount
                    If IsDBNumberNull(.Rows(i).Cells(2).Value) < 0 Then
                        ' Negative amounts are rejected cell by cell. Zero passes.
                        .Rows(i).Cells(2).ErrorText = gclsError.resourcesError.GetString("PositiveAmtOnly")
                        iCounter = iCounter + 1
                    End If

                    If IsDBNumberNull(.Rows(i).Cells(3).Value) < 0 Then
                        .Rows(i).Cells(3).ErrorText = gclsError.resourcesError.GetString("PositiveAmtOnly")
                        iCounter = iCounter + 1
                    End If

                    'Validate Exchange Rate Not Zero
                    If Not IsDBNumberNothing(.Rows(i).Cells(0).Tag) = 0 Then
                        ' The test above means the account key in cell 0's Tag is non-zero. Only
                        ' such rows need a non-zero rate in cell 4.
                        If IsDBNumberNull(.Rows(i).Cells(4).Value) = 0 Then
                            .Rows(i).Cells(4).ErrorText = gclsError.resourcesError.GetString("InvalidForex")
                            iCounter = iCounter + 1
                        End If
                    End If

                    'validating positive number
                    If IsDBNumberNull(.Rows(i).Cells(4).Value) < 0 Then
                        ' Every row is checked for a negative rate, whether or not it has an
                        ' account key.
                        .Rows(i).Cells(4).ErrorText = gclsError.resourcesError.GetString("PositiveAmtOnly")
                        iCounter = iCounter + 1
                    End If

                Next

                ' Returning here skips the two database lookups and the segment pass when any
                ' basic cell check failed.
                If iCounter > 0 Then
                    'Not validate
                    gf_Validate = False
                    Exit Function
                End If

                'Getting default unallocated and unclassified
                'Delared variable
                Dim dsGrpPro As New DataSet
                Dim dtGrpPro As DataTable
                Dim strGrpPro As String
                Dim dsCOA As New DataSet

                'Initialize value
                strGrpPro = "SELECT Fin_COA_Code, BusinessSegment, CustomerLocation, CustomerAssets, " & _
                            "AccountTypeCode " & _
                            "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                            "INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                            "     M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                            "     INNER JOIN M_AccountType WITH (NOLOCK) ON " & _
                            "     M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode " & _
                            "WHERE M_COA_LevelFour.GroupCode = '" & GroupId & "' AND " & _
                            "      M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL"

                ' dsCOA lists the group's level-four accounts whose account type has a
                ' segmentation row, with their BusinessSegment, CustomerLocation and
                ' CustomerAssets values. It is passed to gf_CheckDSUncUnaSec for each row in the
                ' segment pass.
                dsCOA = gf_ExecuteDataset(strGrpPro)

                'Construct statament
                strGrpPro = "SELECT UnallocatedIndustry, UnclassifiedIndustry, UnallocatedCountry, " & _
                            "UnclassifiedCountry " & _
                            "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                            "WHERE GroupCode = '" & GroupId & "'"

                ' Reads the group's unallocated and unclassified codes for industry and for
                ' country. The segment pass compares cell Tags against these codes.
                dsGrpPro = gf_ExecuteDataset(strGrpPro)

                'Assign Values
                With dsGrpPro
                    ' Only the first profile row is used. With no table or no row, the "0"
                    ' defaults stay in place.
                    If .Tables.Count > 0 Then
                        dtGrpPro = .Tables(0)
                        If dtGrpPro.Rows.Count > 0 Then
                            sNonAllocatedIndustry = dtGrpPro.Rows(0)("UnallocatedIndustry")
                            sNonClassifiedIndustry = dtGrpPro.Rows(0)("UnclassifiedIndustry")
                            sNonAllocatedCountry = dtGrpPro.Rows(0)("UnallocatedCountry")
                            sNonClassifiedCountry = dtGrpPro.Rows(0)("UnclassifiedCountry")
                        End If
                        dtGrpPro = Nothing
                    End If
                End With

                'Verifying additional segment authorization
                iCounter = 0

                ' This is a second pass over the same rows. iCounter was reset, so only segment
                ' errors count from here, and rows without a non-zero account key are skipped.
                For i = 0 To .Rows.Count - 1
                    With dgvDetails.Rows(i)
                        If Not IsDBNumberNothing(.Cells(0).Tag) = 0 Then

                            'Segment option on datagrid view
                            Select Case cboSegmentType.Text("Code")
                                'Industries
                                Case "IsIndustries"
                                    'Depending on add segment authorization
                                    If pclsJournalEntryAddSgmt.gf_CheckDSUncUnaSec(dsCOA, .Cells(0).Tag, 7, True) Then
                                        ' When the helper returns True with True as its last
                                        ' argument, the industry tag in cell 7 must be greater
                                        ' than zero and equal to the group's unclassified industry
                                        ' code. For example, with UnclassifiedIndustry 15, tag
                                        ' "15" passes and tag "16" is flagged.
                                        If Not IsDBNumberNothing(.Cells(7).Tag) > 0 Then
                                            .Cells(7).ErrorText = gclsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                            iCounter = iCounter + 1
                                        Else
                                            If Not .Cells(7).Tag = sNonClassifiedIndustry Then
                                                .Cells(7).ErrorText = gclsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                                iCounter = iCounter + 1
                                            End If
                                        End If
                                    Else
                                        ' Otherwise, when the helper returns True with False as
                                        ' its last argument, the tag must be greater than zero and
                                        ' equal to the unallocated industry code instead.
                                        If pclsJournalEntryAddSgmt.gf_CheckDSUncUnaSec(dsCOA, .Cells(0).Tag, 7, False) Then
                                            If Not IsDBNumberNothing(.Cells(7).Tag) > 0 Then
                                                .Cells(7).ErrorText = gclsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                                iCounter = iCounter + 1
                                            Else
                                                If Not .Cells(7).Tag = sNonAllocatedIndustry Then
                                                    .Cells(7).ErrorText = gclsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                                    iCounter = iCounter + 1
                                                End If
                                            End If
                                        Else
                                            'Handling blank and unclassified for level four accounttype segment
                                            If Not .Cells(7).Tag Is Nothing Then
                                                ' Reached only when neither helper call returned
                                                ' True. A tag of Nothing passes unchecked, a
                                                ' non-empty tag must not equal either designated
                                                ' code, and an empty string is flagged with fixed
                                                ' text rather than a resource message.
                                                If Not .Cells(7).Tag = "" Then
                                                    If .Cells(7).Tag = sNonClassifiedIndustry Then
                                                        .Cells(7).ErrorText = gclsError.resourcesError.GetString("InvalidUnclassified")
                                                        iCounter = iCounter + 1
                                                    ElseIf .Cells(7).Tag = sNonAllocatedIndustry Then
                                                        .Cells(7).ErrorText = gclsError.resourcesError.GetString("InvalidUnallocated")
                                                        iCounter = iCounter + 1
                                                    End If
                                                Else
                                                    'Not allow blank
                                                    .Cells(7).ErrorText = "Not allow blank"
                                                    iCounter = iCounter + 1
                                                End If
                                            End If
                                        End If
                                    End If
                                ' The location case follows the same three-way pattern on cell 8,
                                ' comparing against the unclassified and unallocated country
                                ' codes.
                                Case "IsLocation"
                                    'Depending on add segment authorization
                                    If pclsJournalEntryAddSgmt.gf_CheckDSUncUnaSec(dsCOA, .Cells(0).Tag, 8, True) Then
                                        If Not IsDBNumberNothing(.Cells(8).Tag) > 0 Then
                                            .Cells(8).ErrorText = gclsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                            iCounter = iCounter + 1
                                        Else
                                            If Not .Cells(8).Tag = sNonClassifiedCountry Then
                                                .Cells(8).ErrorText = gclsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                                iCounter = iCounter + 1
                                            End If
                                        End If
                                    Else
                                        If pclsJournalEntryAddSgmt.gf_CheckDSUncUnaSec(dsCOA, .Cells(0).Tag, 8, False) Then
                                            If Not IsDBNumberNothing(.Cells(8).Tag) > 0 Then
                                                .Cells(8).ErrorText = gclsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                                iCounter = iCounter + 1
                                            Else
                                                If Not .Cells(8).Tag = sNonAllocatedCountry Then
                                                    .Cells(8).ErrorText = gclsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                                    iCounter = iCounter + 1
                                                End If
                                            End If
                                        Else
                                            'Handling blank and unclassified for level four accounttype segment
                                            If Not .Cells(8).Tag Is Nothing Then
                                                If Not .Cells(8).Tag = "" Then
                                                    If .Cells(8).Tag = sNonClassifiedCountry Then
                                                        .Cells(8).ErrorText = gclsError.resourcesError.GetString("InvalidUnclassified")
                                                        iCounter = iCounter + 1
                                                    ElseIf .Cells(8).Tag = sNonAllocatedCountry Then
                                                        .Cells(8).ErrorText = gclsError.resourcesError.GetString("InvalidUnallocated")
                                                        iCounter = iCounter + 1
                                                    End If
                                                Else
                                                    'Not allow blank
                                                    .Cells(8).ErrorText = "Not allow blank"
                                                    iCounter = iCounter + 1
                                                End If
                                            End If
                                        End If
                                    End If
                                ' The assets case follows the same pattern on cell 9. It also
                                ' compares against the country codes, which are the same values
                                ' used for location.
                                Case "IsAssets"
                                    'Depending on add segment authorization
                                    If pclsJournalEntryAddSgmt.gf_CheckDSUncUnaSec(dsCOA, .Cells(0).Tag, 9, True) Then
                                        If Not IsDBNumberNothing(.Cells(9).Tag) > 0 Then
                                            .Cells(9).ErrorText = gclsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                            iCounter = iCounter + 1
                                        Else
                                            If Not .Cells(9).Tag = sNonClassifiedCountry Then
                                                .Cells(9).ErrorText = gclsError.resourcesError.GetString("InvalidUnclassifiedCOA")
                                                iCounter = iCounter + 1
                                            End If
                                        End If
                                    Else
                                        If pclsJournalEntryAddSgmt.gf_CheckDSUncUnaSec(dsCOA, .Cells(0).Tag, 9, False) Then
                                            If Not IsDBNumberNothing(.Cells(9).Tag) > 0 Then
                                                .Cells(9).ErrorText = gclsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                                iCounter = iCounter + 1
                                            Else
                                                If Not .Cells(9).Tag = sNonAllocatedCountry Then
                                                    .Cells(9).ErrorText = gclsError.resourcesError.GetString("InvalidUnallocatedCOA")
                                                    iCounter = iCounter + 1
                                                End If
                                            End If
                                        Else
                                            'Handling blank and unclassified for level four accounttype segment
                                            If Not .Cells(9).Tag Is Nothing Then
                                                If Not .Cells(9).Tag = "" Then
                                                    If .Cells(9).Tag = sNonClassifiedCountry Then
                                                        .Cells(9).ErrorText = gclsError.resourcesError.GetString("InvalidUnclassified")
                                                        iCounter = iCounter + 1
                                                    ElseIf .Cells(9).Tag = sNonAllocatedCountry Then
                                                        .Cells(9).ErrorText = gclsError.resourcesError.GetString("InvalidUnallocated")
                                                        iCounter = iCounter + 1
                                                    End If
                                                Else
                                                    'Not allow blank
                                                    .Cells(9).ErrorText = "Not allow blank"
                                                    iCounter = iCounter + 1
                                                End If
                                            End If
                                        End If
                                    End If
                            End Select
                        End If
                    End With
                Next

                ' Any segment error returns False here. Reaching the end of the method leaves the
                ' True set at the start.
                If iCounter > 0 Then
                    'Not validate
                    gf_Validate = False
                    Exit Function
                End If

            End With

        Catch ex As Exception
            'Call error handling
            gclsError.gf_ErrorHandler(ex, True)
            ' An exception anywhere, including in the database lookups, is sent to the error
            ' handler and counts as a failed validation.
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Writes one JAS template header and its detail rows in one transaction. An empty
    ''' sFinJournalTemplateCode means insert, and the insert procedure returns the new key through
    ''' an output parameter. Otherwise the existing key is reused, a rename note is built for the
    ''' audit trail, and the four-argument gf_DeleteRecord is called before the update. The header
    ''' procedure, the audit row and every detail insert must all succeed before the commit. Any
    ''' False result or exception rolls back.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinJournalTemplateCode As String, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef chkIncludeSegment As System.Windows.Forms.CheckBox, _
                                ByRef txtAggregate As DrateTix.FMerge_TextBox, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef cboAggregate As DrateTix.FMerge_LookUp, ByRef chkIsGroup As System.Windows.Forms.CheckBox, _
                                ByRef cboSegmentType As DrateTix.FMerge_LookUp, ByRef txtRemark As DrateTix.FMerge_TextBox, _
                                ByRef sFormName As String, ByRef chkSegment As System.Windows.Forms.CheckBox, ByRef chkReminder As System.Windows.Forms.CheckBox, _
                                ByRef chkAutoReversal As System.Windows.Forms.CheckBox, ByRef chkReclassType As System.Windows.Forms.CheckBox) As Boolean

        Dim prmFinCode As SqlParameter
        Dim prmCode As SqlParameter
        Dim prmGroupCode As SqlParameter
        Dim prmSubGroupCode As SqlParameter
        Dim prmEntityCode As SqlParameter
        Dim prmDescription As SqlParameter
        Dim prmTemplateType As SqlParameter
        Dim prmIncludeSegment As SqlParameter
        Dim prmAggregateEntityCode As SqlParameter
        Dim prmAggregateCode As SqlParameter
        Dim prmAggregateGroupCode As SqlParameter
        Dim prmLoginId As SqlParameter
        Dim prmRemarks As SqlParameter
        Dim prmReturnCode As SqlParameter
        Dim prmInterintrasegment As SqlParameter
        Dim prmReminder As SqlParameter
        Dim prmAutoReversal1 As SqlParameter
        Dim prmAutoReversal2 As SqlParameter

        ' sMode becomes "Insert" or "Update" and is written into the audit trail row.
        Dim sMode As String = "" 'Save mode
        Dim sStoredProc As String
        Dim sNewCode As String = ""
        Dim sOldCode As String = ""

        Try
            'Initialize parameter
            prmFinCode = New SqlParameter("@Fin_Journal_Template_Code", SqlDbType.Int)
            prmCode = New SqlParameter("@Journal_Template_Code", SqlDbType.NVarChar, 20)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            prmTemplateType = New SqlParameter("@TemplateType", SqlDbType.NVarChar, 100)
            prmIncludeSegment = New SqlParameter("@IncludeSegment", SqlDbType.Bit)
            prmAggregateEntityCode = New SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            prmAggregateCode = New SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            prmAggregateGroupCode = New SqlParameter("@AggregateGroupCode", SqlDbType.Int)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            prmRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar, 500)
            prmInterintrasegment = New SqlParameter("@InterIntraSegment", SqlDbType.Bit)
            prmReminder = New SqlParameter("@ReversalReminder", SqlDbType.Bit)
            prmAutoReversal1 = New SqlParameter("@AutoReversal1", SqlDbType.Bit)
            prmAutoReversal2 = New SqlParameter("@AutoReversal2", SqlDbType.Bit)
            ' This parameter carries the header key into pf_SaveDetail in both modes.
            prmReturnCode = New SqlParameter("@Fin_JournalCodeTemplate_Return_Code", SqlDbType.Int)

            'Begin transaction
            Call gf_BeginTrans()

            ' Insert mode is the only place this parameter is set to Output, so the new key is
            ' read back from prmReturnCode.Value after the procedure runs.
            If sFinJournalTemplateCode = "" Then
                sStoredProc = "Finproc_Trx_Journal_Template_MainInsert"
                prmReturnCode.Direction = ParameterDirection.Output
                prmFinCode.Value = 0
                prmReturnCode.Value = 0
                sMode = "Insert"
            Else

                ' The stored code is read before anything changes so that a rename can be
                ' recorded. For example, old "T01" and new "T02" give the note: Template Code has
                ' been change from "T01" to "T02".
                sOldCode = gf_RetrieveTemplateCode(sFinJournalTemplateCode)

                If sOldCode <> txtCode.Text Then
                    sNewCode = "Template Code has been change from """ & sOldCode & """ to """ & txtCode.Text & """"
                End If

                sStoredProc = "Finproc_Trx_Journal_Template_MainUpdate"
                ' In update mode both the key parameter and the return parameter hold the existing
                ' key, so pf_SaveDetail gets the right key even though no output value comes back.
                prmFinCode.Value = sFinJournalTemplateCode
                prmReturnCode.Value = sFinJournalTemplateCode
                ' A False from this delete call rolls back the transaction opened above before any
                ' header update is made.
                If Not gf_DeleteRecord(sFinJournalTemplateCode, False, False, sFormName) Then
                    'Rollback and return
                    Call gf_RollbackTrans()
                    Return False
                End If
                sMode = "Update"
            End If

            prmCode.Value = txtCode.Text
            prmGroupCode.Value = gCompanyCode
            prmSubGroupCode.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")
            ' EntityCode is always saved as 0 for this template type. The subgroup key comes from
            ' cboInvestingCo.
            prmEntityCode.Value = 0
            prmDescription.Value = txtDescription.Text
            prmTemplateType.Value = "JAS"
            prmIncludeSegment.Value = chkIncludeSegment.Checked
            ' One aggregate key is stored and the other is 0: a checked box saves
            ' AggregateGroupCode, an unchecked one saves AggregateEntityCode. gf_RetrieveRecord
            ' reverses this by testing AggregateEntityCode > 0. For example, group key 12 saves as
            ' entity 0 and group 12, then reloads with the box checked.
            If chkIsGroup.Checked Then
                prmAggregateEntityCode.Value = 0
                prmAggregateGroupCode.Value = cboAggregate.Text("Fin_Entity_Main_Code")
            Else
                prmAggregateEntityCode.Value = cboAggregate.Text("Fin_Entity_Main_Code")
                prmAggregateGroupCode.Value = 0
            End If

            ' The aggregate text is saved as typed, whichever aggregate key was chosen.
            prmAggregateCode.Value = txtAggregate.Text
            prmLoginId.Value = gLoginId
            prmRemarks.Value = txtRemark.Text

            'rest
            prmInterintrasegment.Value = chkSegment.Checked
            ' Each check box is saved as a bit. gf_RetrieveRecord reads the same four columns
            ' back.
            prmReminder.Value = chkReminder.Checked
            prmAutoReversal1.Value = chkAutoReversal.Checked
            prmAutoReversal2.Value = chkReclassType.Checked

            'Getting the value for audit trail
            '****** AUDIT TRIAL ******
            If Not gf_AuditTrialInsert(sFormName, "", "", "", prmCode.Value, "", "", "", "", "", "", "", "", sNewCode, sMode, True, "") Then
                'Rollback and return
                Call gf_RollbackTrans()
                ' The audit row is written before the header procedure runs. If it fails,
                ' everything done so far in this transaction, including the delete in update mode,
                ' is rolled back.
                Return False
            End If

            'Execute stored procedure for journal entry main 
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProc, prmFinCode, prmCode, prmGroupCode, prmSubGroupCode, prmEntityCode, _
                                            prmDescription, prmTemplateType, prmIncludeSegment, prmAggregateEntityCode, prmAggregateCode, _
                                            prmAggregateGroupCode, prmLoginId, prmRemarks, prmInterintrasegment, _
                                            prmReminder, prmAutoReversal1, prmAutoReversal2, _
                                            IIf(sFinJournalTemplateCode = "", prmReturnCode, Nothing))

            'Save detail section
            If pf_SaveDetail(prmReturnCode.Value, dgDetailEntry, cboSegmentType) Then
                ' The IIf in the call above passes the return parameter only on insert, so on
                ' update prmReturnCode.Value still holds the key set earlier. Either way it is the
                ' header key given to pf_SaveDetail, and the commit comes only after every detail
                ' row has been written.
                Call gf_CommitTrans()
                Return True
            Else
                'Rollback and return
                Call gf_RollbackTrans()
                Return False
            End If

        Catch ex As Exception
            ' This rollback undoes the header and any detail rows written before the exception.
            Call gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one detail record for each grid row whose cell 0 is not empty, reusing the same
    ''' parameter objects with fresh values on every row. The segment column matching the chosen
    ''' type gets the row's Tag, and the other two are sent as 0. Returns True unless an exception
    ''' occurs.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinJournalTemplateCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                   ByRef cboSegmentType As DrateTix.FMerge_LookUp) As Boolean
        Dim j As Integer
        Dim prmJournalEntryCode As SqlParameter
        Dim prmFinCOACode As SqlParameter
        Dim prmDebit As SqlParameter
        Dim prmCredit As SqlParameter
        Dim prmForexRate As SqlParameter
        Dim prmForexDebit As SqlParameter
        Dim prmForexCredit As SqlParameter
        Dim prmFinIndustryCode As SqlParameter
        Dim prmFinCustomerLocation As SqlParameter
        Dim prmFinCustomerAssets As SqlParameter
        Dim strStoredProc As String

        Try
            ' True is set first so that a loop without exceptions returns True. Only the Catch
            ' sets False.
            pf_SaveDetail = True

            'Setting for stored procedure
            strStoredProc = "Finproc_Trx_Journal_Template_DetailsInsert"

            'Initialize parameters
            prmJournalEntryCode = New SqlParameter("@Fin_Journal_Template_Code", SqlDbType.Int)
            prmFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            prmDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            prmCredit = New SqlParameter("@Credit", SqlDbType.Decimal)
            prmForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            prmForexDebit = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            prmForexCredit = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            prmFinIndustryCode = New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            prmFinCustomerLocation = New SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            prmFinCustomerAssets = New SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)

            'Insert journal detail entry
            With dgDetailEntry

                If .Rows.Count > 0 Then
                    For j = 0 To .Rows.Count - 1
                        ' Rows whose account cell shows an empty value are not saved.
                        If Not .Rows(j).Cells(0).Value = "" Then
                            'Assigning value
                            prmJournalEntryCode.Value = sFinJournalTemplateCode
                            ' The account key comes from the cell Tag, not from the displayed code
                            ' in Value.
                            prmFinCOACode.Value = .Rows(j).Cells(0).Tag
                            ' Cells 2 and 3 go to @Debit and @Credit, and cells 5 and 6 go to
                            ' @Forex_Debit and @Forex_Credit. gf_RetrieveRecord loads them back
                            ' into the same cells.
                            prmDebit.Value = FormatNumber(.Rows(j).Cells(2).Value, True)
                            prmCredit.Value = FormatNumber(.Rows(j).Cells(3).Value, True)
                            prmForexRate.Value = IsDBNumberNull(.Rows(j).Cells(4).Value)
                            prmForexDebit.Value = FormatNumber(.Rows(j).Cells(5).Value, True)
                            prmForexCredit.Value = FormatNumber(.Rows(j).Cells(6).Value, True)
                            ' The segment type code picks cell 7, 8 or 9. For example, IsLocation
                            ' sends cell 8's Tag as @Fin_Customer_Location and zeros for industry
                            ' and assets.
                            If cboSegmentType.Text("Code") = "IsIndustries" Then
                                prmFinIndustryCode.Value = IsDBNumberNothing(.Rows(j).Cells(7).Tag)
                                prmFinCustomerLocation.Value = 0
                                prmFinCustomerAssets.Value = 0
                            ElseIf cboSegmentType.Text("Code") = "IsLocation" Then
                                prmFinIndustryCode.Value = 0
                                prmFinCustomerLocation.Value = IsDBNumberNothing(.Rows(j).Cells(8).Tag)
                                prmFinCustomerAssets.Value = 0
                            ElseIf cboSegmentType.Text("Code") = "IsAssets" Then
                                prmFinIndustryCode.Value = 0
                                prmFinCustomerLocation.Value = 0
                                prmFinCustomerAssets.Value = IsDBNumberNothing(.Rows(j).Cells(9).Tag)
                            End If

                            'Execute store procedure for detail
                            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProc, prmJournalEntryCode, _
                                                           prmFinCOACode, prmDebit, prmCredit, prmFinIndustryCode, prmFinCustomerLocation, _
                                                           prmForexRate, prmForexDebit, prmForexCredit, prmFinCustomerAssets)
                        End If
                    Next
                End If
            End With


        Catch ex As Exception
            ' An exception stops the remaining rows, and the caller then rolls back the rows
            ' already inserted.
            pf_SaveDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Loads one template into the form with two queries. The first reads the header joined to its
    ''' details and uses only the first row; the second reads every detail row with its account,
    ''' industry and country descriptions. Because the first query uses an INNER JOIN, a template
    ''' with no detail rows returns False, the same as a missing template. Returns True once the
    ''' grid is filled. Exceptions are reported and give False.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinJournalTemplateCode As String, ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                    ByRef chkIncludeSegment As System.Windows.Forms.CheckBox, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                    ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                                    ByRef cboAggregate As DrateTix.FMerge_LookUp, ByRef chkIsGroup As System.Windows.Forms.CheckBox, _
                                    ByRef cboSegmentType As DrateTix.FMerge_LookUp, ByRef cboLevelFour As DrateTix.FMerge_LookUp, _
                                    ByRef txtRate As DrateTix.FMerge_NumberBox, ByRef txtRemark As DrateTix.FMerge_TextBox, _
                                    ByRef chkSegment As System.Windows.Forms.CheckBox, ByRef chkReminder As System.Windows.Forms.CheckBox, _
                                    ByRef chkAutoReversal As System.Windows.Forms.CheckBox, ByRef chkReclassType As System.Windows.Forms.CheckBox) _
                                    As Boolean

        Dim dsDetails As DataSet
        Dim sSQL As String
        Dim autoReversal1 As Boolean
        Dim autoReversal2 As Boolean
        Dim reversalReminder As Boolean
        Dim interIntraSegment As Boolean
        Dim i As Integer
        Try

            ' Trx_Journal_Template_Main.* supplies the header columns. The detail columns of the
            ' first joined row decide the segment type, level-four account and rate shown in the
            ' header.
            sSQL = "SELECT Trx_Journal_Template_Main.*, Fin_COA_Code, Fin_IndustriesCode, Fin_Customer_Location AS Loc, " & _
                   "       Fin_Customer_Assets AS Asset,Trx_Journal_Template_Details.Forex_Rate " & _
                   "FROM Trx_Journal_Template_Main WITH (NOLOCK) " & _
                   "INNER JOIN Trx_Journal_Template_Details WITH (NOLOCK) ON " & _
                   "     Trx_Journal_Template_Main.Fin_Journal_Template_Code = Trx_Journal_Template_Details.Fin_Journal_Template_Code " & _
                   "WHERE Trx_Journal_Template_Main.Fin_Journal_Template_Code = '" & Replace(sFinJournalTemplateCode, "'", "''") & "'"

            'Execute Network DB
            dsDetails = gf_ExecuteDataset(sSQL)

            With dsDetails

                ' With no table or no row, the method returns False before any control has been
                ' changed.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Get the main row
                            With .Rows(0)
                                ' IncludeSegment is set before the full initialize and is read
                                ' later to decide whether segment cells are filled.
                                chkIncludeSegment.Checked = .Item("IncludeSegment")
                                'initialize the screen
                                Call Me.gf_IntializeForm(dgvSummary, dgDetailEntry, cboEntity, cboInvestingCo, cboAggregate, cboSegmentType)
                                'assign the value
                                txtCode.Text = .Item("Journal_Template_Code")
                                txtDescription.Text = .Item("Description")
                                ' gf_FilterEntity runs with the subgroup already selected and
                                ' before the entity is selected. Keep that order.
                                cboInvestingCo.ReturnID(IsDBStrNull(.Item("SubGroupCode")), "FIn_Entity_Main_Code")
                                Call pclsJournalEntryAddSgmt.gf_FilterEntity(cboEntity, cboInvestingCo)
                                cboEntity.ReturnID(IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")
                                ' This reverses the save rule. A positive AggregateEntityCode
                                ' means an entity aggregate; otherwise the key comes from
                                ' AggregateGroupCode and the group box is checked.
                                If IsDBNumberNull(.Item("AggregateEntityCode")) > 0 Then
                                    chkIsGroup.Checked = False
                                    cboAggregate.ReturnID(IsDBStrNull(.Item("AggregateEntityCode")), "Fin_Entity_Main_Code")
                                Else
                                    chkIsGroup.Checked = True
                                    cboAggregate.ReturnID(IsDBStrNull(.Item("AggregateGroupCode")), "Fin_Entity_Main_Code")
                                End If
                                txtAggregate.Text = IsDBStrNull(.Item("AggregateCode"))

                                ' The segment type follows the first non-zero value among
                                ' industry, location and assets in the first detail row. If all
                                ' three are 0, the type lookup is left unchanged.
                                If IsDBNumberNull(.Item("Fin_IndustriesCode")) > 0 Then
                                    cboSegmentType.ReturnID("IsIndustries", "Code")
                                ElseIf IsDBNumberNull(.Item("Loc")) > 0 Then
                                    cboSegmentType.ReturnID("IsLocation", "Code")
                                ElseIf IsDBNumberNull(.Item("Asset")) > 0 Then
                                    cboSegmentType.ReturnID("IsAssets", "Code")
                                End If

                                'Show donot option
                                Call pclsJournalEntryAddSgmt.gf_SegmentOptionSec(chkIncludeSegment, dgDetailEntry)

                                'Setting segmentation type for detail entry
                                Call pclsJournalEntryAddSgmt.gf_IntializeForm(cboLevelFour, cboSegmentType)
                                ' Hides the two segment columns the type does not use. For
                                ' example, a location template keeps only column 8 visible.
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
                                ' The level-four account and the rate come from the first detail
                                ' row, not from the header.
                                cboLevelFour.ReturnID(.Item("Fin_COA_Code"), "Fin_COA_Code")
                                txtRate.Text = IsDBNumberNull(.Item("Forex_Rate"))
                                txtRemark.Text = IsDBStrNull(.Item("Remarks"))
                                interIntraSegment = CBool(.Item("InterIntraSegment"))

                                reversalReminder = CBool(.Item("ReversalReminder"))
                                autoReversal2 = CBool(.Item("AutoReversal2"))
                                autoReversal1 = CBool(.Item("AutoReversal1"))

                                If interIntraSegment = True Then
                                    chkSegment.Checked = True
                                Else
                                    chkSegment.Checked = False
                                End If

                                If reversalReminder = True Then
                                    chkReminder.Checked = True
                                Else
                                    chkReminder.Checked = False
                                End If

                                ' Both boxes are cleared first. AutoReversal2 then checks the
                                ' reclass box, and AutoReversal1 checks auto reversal and clears
                                ' reclass, so with both flags stored True only auto reversal ends
                                ' up checked.
                                chkAutoReversal.Checked = False
                                chkReclassType.Checked = False

                                If autoReversal2 = True Then
                                    chkReclassType.Checked = True
                                    chkAutoReversal.Checked = False
                                End If

                                If autoReversal1 = True Then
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

            'Constructing statement for search for detail journal entry
            sSQL = "SELECT A.Fin_COA_Code, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, A.Fin_IndustriesCode, B.Description AS Chart, " & _
                   "       COA_Code, C.Description AS Ind, Fin_Customer_Location AS Loc, D.Description AS DescLoc, " & _
                   "       Fin_Customer_Assets AS Asset, E.Description AS DescAsset " & _
                   "FROM Trx_Journal_Template_Details A WITH (NOLOCK) " & _
                   "INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                   "     LEFT JOIN M_Industries C WITH (NOLOCK) ON A.Fin_IndustriesCode = C.Fin_IndustriesCode " & _
                   "     LEFT JOIN M_Country D WITH (NOLOCK) ON A.Fin_Customer_Location = D.Fin_CountryCode " & _
                   "     LEFT JOIN M_Country E WITH (NOLOCK) ON A.Fin_Customer_Assets = E.Fin_CountryCode " & _
                   "WHERE Fin_Journal_Template_Code = '" & Replace(sFinJournalTemplateCode, "'", "''") & "'"

            'Put the recordset into grid view
            dsDetails.Dispose()
            ' This query returns every detail row. The INNER JOIN to M_COA_LevelFour drops rows
            ' whose account has no level-four record, while the LEFT JOINs keep rows that have no
            ' segment description.
            dsDetails = gf_NewExecuteDataset(sSQL)

            ' Rows are cleared and then added in one call using the table's row count, so grid row
            ' i matches data row i.
            dgDetailEntry.Rows.Clear()

            With dsDetails
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgDetailEntry.Rows.Add(.Rows.Count)
                            For i = 0 To .Rows.Count - 1
                                With .Rows(i)
                                    dgDetailEntry.Rows(i).Cells(0).Value = .Item("COA_Code")
                                    dgDetailEntry.Rows(i).Cells(1).Value = .Item("Chart")
                                    'Assign the value into a foreign concern
                                    dgDetailEntry.Rows(i).Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgDetailEntry.Rows(i).Cells(1).Tag = .Item("Fin_COA_Code")
                                    dgDetailEntry.Rows(i).Cells(2).Value = FormatNumber(.Item("Debit"), True)
                                    dgDetailEntry.Rows(i).Cells(3).Value = FormatNumber(.Item("Credit"), True)
                                    dgDetailEntry.Rows(i).Cells(4).Value = IsDBNumberNull(.Item("Forex_Rate"))
                                    dgDetailEntry.Rows(i).Cells(5).Value = FormatNumber(.Item("Forex_Debit"), True)
                                    dgDetailEntry.Rows(i).Cells(6).Value = FormatNumber(.Item("Forex_Credit"), True)
                                    ' Segment cells 7 to 9 get their description in Value and
                                    ' their code in Tag only when segments are included.
                                    ' gf_Validate and pf_SaveDetail read those Tags.
                                    If chkIncludeSegment.Checked = True Then
                                        dgDetailEntry.Rows(i).Cells(7).Value = IsDBStrNull(.Item("Ind"))
                                        dgDetailEntry.Rows(i).Cells(7).Tag = IsDBStrNull(.Item("Fin_IndustriesCode"))
                                        dgDetailEntry.Rows(i).Cells(8).Value = IsDBStrNull(.Item("DescLoc"))
                                        dgDetailEntry.Rows(i).Cells(8).Tag = IsDBStrNull(.Item("Loc"))
                                        dgDetailEntry.Rows(i).Cells(9).Value = IsDBStrNull(.Item("DescAsset"))
                                        dgDetailEntry.Rows(i).Cells(9).Tag = IsDBStrNull(.Item("Asset"))
                                    End If
                                End With
                            Next

                            dgDetailEntry.ClearSelection()
                        End If
                    End With
                End If
            End With

            'sending back return value
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try


    End Function
#End Region

#Region "Method For Project FMerge_AuditAdj Template"
    ''' <summary>
    ''' Saves a JAA audit-adjustment template to the audit adjustment tables in one transaction,
    ''' with the same insert and update split as the JAS save. On update it first calls this class's
    ''' three-argument gf_DeleteRecord with blnDelete False, which removes only the detail rows and
    ''' opens no transaction of its own. Segments are always flagged as included, and both aggregate
    ''' keys are 0.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinJournalTemplateCode As String, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef txtAggregate As DrateTix.FMerge_TextBox, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef txtRemark As DrateTix.FMerge_TextBox, ByRef sFormName As String) As Boolean

        Dim prmFinCode As SqlParameter
        Dim prmCode As SqlParameter
        Dim prmGroupCode As SqlParameter
        Dim prmSubGroupCode As SqlParameter
        Dim prmEntityCode As SqlParameter
        Dim prmDescription As SqlParameter
        Dim prmTemplateType As SqlParameter
        Dim prmIncludeSegment As SqlParameter
        Dim prmAggregateEntityCode As SqlParameter
        Dim prmAggregateCode As SqlParameter
        Dim prmAggregateGroupCode As SqlParameter
        Dim prmLoginId As SqlParameter
        Dim prmRemarks As SqlParameter
        Dim prmReturnCode As SqlParameter

        Dim sMode As String = "" 'Save mode
        Dim sStoredProc As String
        Dim sNewCode As String = ""
        Dim sOldCode As String = ""

        Try
            'Initialize parameter
            prmFinCode = New SqlParameter("@Fin_AuditAdjTemplateCode", SqlDbType.Int)
            prmCode = New SqlParameter("@AuditAdj_Template_Code", SqlDbType.NVarChar, 20)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            prmTemplateType = New SqlParameter("@TemplateType", SqlDbType.NVarChar, 100)
            prmRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar, 500)
            prmIncludeSegment = New SqlParameter("@IncludeSegment", SqlDbType.Bit)
            prmAggregateEntityCode = New SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            prmAggregateCode = New SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            prmAggregateGroupCode = New SqlParameter("@AggregateGroupCode", SqlDbType.Int)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            prmReturnCode = New SqlParameter("@Fin_JournalCodeTemplate_Return_Code", SqlDbType.Int)

            'Begin transaction
            Call gf_BeginTrans()

            If sFinJournalTemplateCode = "" Then
                sStoredProc = "Finproc_Trx_AuditAdjustment_TemplateMainInsert"
                prmReturnCode.Direction = ParameterDirection.Output
                prmFinCode.Value = 0
                prmReturnCode.Value = 0
                sMode = "Insert"
            Else

                ' Reads the current code from the audit adjustment main table so that a rename can
                ' be noted in the audit row.
                sOldCode = gf_RetrieveAuditAdjCode(sFinJournalTemplateCode)

                If sOldCode <> txtCode.Text Then
                    sNewCode = "Template code has been change from """ & sOldCode & """ to """ & txtCode.Text & """"
                End If

                sStoredProc = "Finproc_Trx_AuditAdjustment_TemplateMainUpdate"
                prmFinCode.Value = sFinJournalTemplateCode
                prmReturnCode.Value = sFinJournalTemplateCode
                ' With blnDelete False, the delete runs inside this method's transaction, and the
                ' commit or rollback stays here.
                If Not gf_DeleteRecord(sFinJournalTemplateCode, False, sFormName) Then
                    'Rollback and return
                    Call gf_RollbackTrans()
                    Return False
                End If
                sMode = "Update"
            End If

            prmCode.Value = txtCode.Text
            prmGroupCode.Value = gCompanyCode
            prmSubGroupCode.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")
            ' Unlike the JAS save, the entity key here is taken from cboEntity.
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmDescription.Value = txtDescription.Text
            prmTemplateType.Value = "JAA"
            prmRemarks.Value = txtRemark.Text
            ' IncludeSegment is always 1 and both aggregate keys are 0. Only the aggregate text is
            ' saved.
            prmIncludeSegment.Value = 1
            prmAggregateEntityCode.Value = 0
            prmAggregateGroupCode.Value = 0
            prmAggregateCode.Value = txtAggregate.Text
            prmLoginId.Value = gLoginId

            'Getting the value for audit trail
            '****** AUDIT TRIAL ******
            If Not gf_AuditTrialInsert(sFormName, "", "", "", prmCode.Value, "", "", "", "", "", _
                                              "", "", "", sNewCode, sMode, True, "") Then

                'Rollback and return
                Call gf_RollbackTrans()
                Return False
            End If

            'Execute stored procedure for journal entry main 
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProc, prmFinCode, prmCode, prmGroupCode, prmSubGroupCode, prmEntityCode, _
                                            prmDescription, prmTemplateType, prmRemarks, prmIncludeSegment, prmAggregateEntityCode, prmAggregateCode, _
                                            prmAggregateGroupCode, prmLoginId, _
                                            IIf(sFinJournalTemplateCode = "", prmReturnCode, Nothing))

            'Save detail section
            If gf_SaveRecord(prmReturnCode.Value, dgDetailEntry) Then
                ' The two-argument gf_SaveRecord overload in the condition above writes the detail
                ' rows under the header key. The commit follows only if it succeeds.
                Call gf_CommitTrans()
                Return True
            Else
                'Rollback and return
                Call gf_RollbackTrans()
                Return False
            End If

        Catch ex As Exception
            ' This rollback undoes the detail delete, the header and any detail rows written
            ' before the exception.
            Call gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one audit-adjustment detail for each row with a non-empty cell 0. This grid's layout
    ''' differs from the JAS one: amounts are in cells 2 and 3, and the industry, location and
    ''' assets codes are in the Tags of cells 4, 5 and 6, all three sent on every row. The foreign
    ''' amounts are computed, not read from the grid.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinJournalTemplateCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim j As Integer
        Dim prmJournalEntryCode As SqlParameter
        Dim prmREFAuditCOACode As SqlParameter
        Dim prmDebit As SqlParameter
        Dim prmCredit As SqlParameter
        Dim prmForexRate As SqlParameter
        Dim prmForexDebit As SqlParameter
        Dim prmForexCredit As SqlParameter
        Dim prmFinIndustryCode As SqlParameter
        Dim prmFinCustomerLocation As SqlParameter
        Dim prmFinCustomerAssets As SqlParameter
        Dim prmFinCOACode As SqlParameter
        Dim strStoredProc As String

        Try
            gf_SaveRecord = True

            'Setting for stored procedure
            strStoredProc = "Finproc_Trx_AuditAdjustment_TemplateDetailsInsert"

            'Initialize parameters
            prmJournalEntryCode = New SqlParameter("@Fin_AuditAdjTemplateCode", SqlDbType.Int)
            prmREFAuditCOACode = New SqlParameter("@COAMap_Code", SqlDbType.Int)
            prmDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            prmCredit = New SqlParameter("@Credit", SqlDbType.Decimal)
            prmForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            prmForexDebit = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            prmForexCredit = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            prmFinIndustryCode = New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            prmFinCustomerLocation = New SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            prmFinCustomerAssets = New SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)
            prmFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            With dgDetailEntry

                If .Rows.Count > 0 Then
                    For j = 0 To .Rows.Count - 1
                        If Not .Rows(j).Cells(0).Value = "" Then
                            prmJournalEntryCode.Value = sFinJournalTemplateCode
                            ' @COAMap_Code is always 0. The account key goes in @Fin_COA_Code,
                            ' taken from cell 0's Tag.
                            prmREFAuditCOACode.Value = 0
                            prmDebit.Value = FormatNumber(.Rows(j).Cells(2).Value, True)
                            prmCredit.Value = FormatNumber(.Rows(j).Cells(3).Value, True)
                            prmForexRate.Value = 1        'Can be change when have new system 
                            ' With the rate fixed at 1, a debit of 250.00 gives a forex debit of
                            ' 250, and a credit works the same way.
                            prmForexDebit.Value = prmDebit.Value * prmForexRate.Value   'Convert to reporting currency (Calculated Purpose only, Can be change when have new system)
                            prmForexCredit.Value = prmCredit.Value * prmForexRate.Value 'Convert to reporting currency (Calculated Purpose only, Can be change when have new system)
                            ' Each segment code is converted from its cell Tag through
                            ' IsDBNumberNothing.
                            prmFinIndustryCode.Value = IsDBNumberNothing(.Rows(j).Cells(4).Tag)
                            prmFinCustomerLocation.Value = IsDBNumberNothing(.Rows(j).Cells(5).Tag)
                            prmFinCustomerAssets.Value = IsDBNumberNothing(.Rows(j).Cells(6).Tag)
                            prmFinCOACode.Value = .Rows(j).Cells(0).Tag

                            'Execute store procedure for detail
                            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProc, prmJournalEntryCode, _
                                                           prmREFAuditCOACode, prmDebit, prmCredit, prmForexRate, _
                                                           prmForexDebit, prmForexCredit, prmFinIndustryCode, _
                                                           prmFinCustomerLocation, prmFinCustomerAssets, prmFinCOACode)
                        End If
                    Next
                End If

            End With

        Catch ex As Exception
            ' The caller rolls back the whole save when this returns False.
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Looks up the audit-adjustment template code for a key within the current company. Returns an
    ''' empty string when no row matches or when any exception occurs, and exceptions are not
    ''' reported.
    ''' </summary>
    Private Function gf_RetrieveAuditAdjCode(ByRef sFinCode As String) As String
        Dim dsCode As DataSet
        Dim sSQL As String

        Try
            gf_RetrieveAuditAdjCode = ""
            dsCode = New DataSet

            ' Both the company code and the key have their single quotes doubled before being
            ' placed in the SQL text.
            sSQL = "SELECT AuditAdj_Template_Code FROM Trx_AuditAdjustment_TemplateMain WITH (NOLOCK) " _
                   & "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_AuditAdjTemplateCode = '" & Replace(sFinCode, "'", "''") & "'"

            dsCode = gf_ExecuteDataset(sSQL)

            With dsCode
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveAuditAdjCode = .Rows(0).Item("AuditAdj_Template_Code")
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            gf_RetrieveAuditAdjCode = ""
        End Try

    End Function

    ''' <summary>
    ''' Deletes an audit-adjustment template. With blnDelete True it runs its own transaction: first
    ''' the detail rows, then an audit row using the code read while the main row still exists, then
    ''' the main row. With blnDelete False it deletes only the detail rows and leaves the
    ''' transaction to the caller. An empty key exits at once and returns False, the Boolean
    ''' default.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinJournalTemplateCode As String, ByRef blnDelete As Boolean, ByRef sFormName As String) As Boolean
        Dim prmJournalTemplateCode As SqlParameter
        Dim sStorepProc As String
        Dim sCode As String = ""

        Try

            If sFinJournalTemplateCode = "" Then Exit Function

            'Begin transaction only for deleting case
            If blnDelete = True Then Call gf_BeginTrans()

            'Setting out the sp name based on type
            prmJournalTemplateCode = New SqlParameter("@Fin_AuditAdjTemplateCode", SqlDbType.Int)
            'journal Entry detail
            sStorepProc = "Finproc_Trx_AuditAdjustment_TemplateDetailsDelete"
            ' The same parameter object is reused for the main delete below.
            prmJournalTemplateCode.Value = sFinJournalTemplateCode
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStorepProc, prmJournalTemplateCode)

            If blnDelete = True Then
                'Get Fin code for audit trail
                sCode = gf_RetrieveAuditAdjCode(sFinJournalTemplateCode)

                '****** AUDIT TRIAL ******
                If Not gf_AuditTrialInsert(sFormName, "", "", "", sCode, "", "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    'Rollback and return
                    Call gf_RollbackTrans()
                    ' An audit failure also rolls back the detail delete, since both are in this
                    ' transaction.
                    Return False
                End If

                'journal entry main
                sStorepProc = "Finproc_Trx_AuditAdjustment_TemplateMainDelete"
                ' The main row is deleted last, after its code has been read for the audit row.
                Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStorepProc, prmJournalTemplateCode)
            End If
            'commit transaction
            If blnDelete = True Then Call gf_CommitTrans()

            Return True

        Catch ex As Exception
            'Rollback and return
            If (blnDelete = True) Then Call gf_RollbackTrans()
            ' The rollback above happens only when this method opened the transaction. Otherwise
            ' the caller's own error handling decides.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

#End Region
  
End Class
