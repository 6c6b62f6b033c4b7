' Supports the audit adjustment template form for the current group. It fills the summary grid and
' builds a seven-column detail grid. It validates the template header (required code and
' description, spacing, uniqueness in the database) and the detail lines (balance, account codes,
' amounts, and segment codes checked against the group's default codes). It also reloads a saved
' template into the form controls. All methods share one pclsAuditAdjustment helper, created in
' the constructor. The validation and retrieve code reads detail cells by position 0 to 6, so it
' depends on the column order that gf_IntializeForm sets up; gf_RetrieveRecord calls
' gf_IntializeForm before adding rows for this reason.
Imports System.Windows.Forms
Imports DrateTix
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError

''' <summary>
''' Adds audit adjustment overloads to the inherited journal entry template logic; it reuses that
''' class's three-lookup gf_IntializeForm and its gf_DetermineIsProfitAndLossExists check.
''' </summary>
Public Class clsAuditAdjustmentTemplate
    Inherits FMergeBusiness.clsJournalEntryAddSgmtTemplate

    ''' <summary>
    ''' Helper used by gf_Validate for the per-account segment checks (gf_CheckDSUncUna) and by
    ''' gf_RetrieveRecord to filter the entity lookup; one instance lives as long as this object.
    ''' </summary>
    Dim pclsAuditAdjustment As clsAuditAdjustment

    Sub New()
        ' Creating the helper here means every later call to gf_Validate or gf_RetrieveRecord can
        ' use it without its own null check.
        pclsAuditAdjustment = New clsAuditAdjustment
    End Sub

    ''' <summary>
    ''' Binds the template list to the summary grid, sets up the three lookups, then rebuilds the
    ''' detail grid's columns from scratch. Column positions 0 to 6 set here are the indexes the
    ''' validation and retrieve code use.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                               ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                               ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                               ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                               ByRef cboAggregate As DrateTix.FMerge_LookUp _
                                               ) As Boolean
        Try
            ' Lists only templates of the current GroupId with TemplateType 'JAA', ordered by
            ' code. The LEFT JOINs keep templates whose sub-group or entity has no match, and
            ' ISNULL shows those as '-'.
            Dim sSQL As String = "SELECT Fin_AuditAdjTemplateCode, AuditAdj_Template_Code, SubGroupCode, Trx_AuditAdjustment_TemplateMain.EntityCode, " & _
                                        "ISNULL(M_Entity_Details.Description,'-') AS SubGroup, ISNULL(M_Entity_Main.Description,'-') AS Entity, " & _
                                        "Trx_AuditAdjustment_TemplateMain.Description " & _
                                 "FROM Trx_AuditAdjustment_TemplateMain WITH (NOLOCK) " & _
                                      "LEFT JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                                      "Trx_AuditAdjustment_TemplateMain.SubGroupCode = M_Entity_Details.Fin_Entity_Main_Code " & _
                                      "LEFT JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                      "Trx_AuditAdjustment_TemplateMain.EntityCode = M_Entity_Main.Fin_Entity_Main_Code " & _
                                 "WHERE GroupCode = '" & clsData.GroupId & "' AND TemplateType = 'JAA' " & _
                                 "ORDER BY AuditAdj_Template_Code"

            ' Only the first table of the result is bound; the key and code columns stay in the
            ' data source even when hidden, so the form can still read them from the selected row.
            Dim ds As DataSet = gf_ExecuteDataset(sSQL)
            With dgvSummary.dgvData
                .DataSource = ds.Tables(0)
                .Refresh()
                ' The internal key, the raw sub-group and entity codes, and the SubGroup
                ' description are hidden, leaving code, entity and description visible.
                .Columns("Fin_AuditAdjTemplateCode").Visible = False
                .Columns("AuditAdj_Template_Code").HeaderText = "Audit Adjustment Template Code"
                ' Width is header length times a factor: "Audit Adjustment Template Code" has 30
                ' characters, so 30 × 8 = 240 pixels.
                .Columns("AuditAdj_Template_Code").Width = Len(.Columns("AuditAdj_Template_Code").HeaderText) * 8
                .Columns("SubGroupCode").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("SubGroup").Visible = False
                .Columns("Entity").HeaderText = "Entity"
                ' "Entity" has 6 characters, so 6 × 32 = 192 pixels.
                .Columns("Entity").Width = Len(.Columns("Entity").HeaderText) * 32
                ' The header text here is the one generated for the bound column, "Description"
                ' (11 characters), giving 11 × 30 = 330 pixels.
                .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 30
            End With

            ' Delegates setup of the entity, investing company and aggregate lookups to the
            ' inherited three-argument overload.
            gf_IntializeForm(cboEntity, cboInvestingCo, cboAggregate)
            'dgvDetails
            With dgDetailEntry
                ' Rows are cleared before columns, and both are cleared each time, so repeated
                ' calls (such as from gf_RetrieveRecord) do not stack duplicate columns.
                .Rows.Clear()
                .Columns.Clear()
                ' Account column. The column Tag names the key field, while each cell's Tag later
                ' holds the actual key, which gf_Validate reads from Cells(0).Tag.
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                ' "Account Code" has 12 characters, so 12 × 10 = 120 pixels.
                .Columns(0).Width = Len(dgDetailEntry.Columns(0).HeaderText) * 10

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                ' The description column is keyed by the same account field as column 0, so both
                ' cells of a row refer to one account.
                .Columns(1).Tag = "Fin_COA_Code"

                ' "Description" has 11 characters, so 11 × 55 = 605 pixels.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 55
                ' Debit and credit are number boxes at positions 2 and 3; gf_Validate checks these
                ' two cells for presence and sign.
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Debit"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 40
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Credit"
                ' Width comes from the Debit header length: 5 × 32 = 160 pixels.
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 32

                ' The three segment columns (4 to 6) are hidden but still created, so
                ' gf_RetrieveRecord can store codes in their Tags and gf_Validate can check them
                ' by index.
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Business Segment"
                .Columns(4).Tag = "Fin_IndustriesCode"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 10
                .Columns(4).Visible = False

                ' Customer location and assets location (position 6) are both keyed by country
                ' code, and validation checks both against the same pair of country defaults.
                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(5).HeaderText = "Customer Location"
                .Columns(5).Tag = "Fin_CountryCode"
                ' Width uses the 16-character "Business Segment" header: 16 × 8 = 128 pixels;
                ' column 6 below gets 16 × 7 = 112.
                .Columns(5).Width = Len(.Columns(4).HeaderText) * 8
                .Columns(5).Visible = False

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "Assets Location"
                .Columns(6).Tag = "Fin_CountryCode"
                .Columns(6).Width = Len(.Columns(4).HeaderText) * 7
                .Columns(6).Visible = False
            End With

        Catch ex As Exception
            ' Any exception is passed to the shared error handler; no value is assigned to the
            ' result on this path, so the caller gets False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Header validation. Checks run in a fixed order, and the first failure puts an error icon on
    ''' the offending text box and stops. An empty sFinJournalTemplateCode means a new template; a
    ''' non-empty one is excluded from the duplicate searches so an edited template does not clash
    ''' with itself.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                 ByRef txtCode As DrateTix.FMerge_TextBox, _
                                 ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                 ByRef sFinJournalTemplateCode As String, _
                                 ByRef sTemplateType As String _
                                 ) As Boolean
        Try
            ' Removes icons left by a previous validation run, so only current problems show.
            ErrorProvider.Clear()

            ' Assumes success; each failing check below sets False before leaving.
            gf_Validate = True

            ' The check is on trimmed text, so a code made only of spaces counts as empty.
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("InvalidJournalTemplateCode"))

                gf_Validate = False

                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidDescription"))

                gf_Validate = False
                Exit Function
            End If

            '-----VALIDATION for SPACE IN BETWEEN THE STRING-----
            Dim str As String = txtCode.Text

            ' Tests the untrimmed text, so any space fails, whether inside, leading or trailing,
            ' e.g. "AA 1" or "AA1 ".
            If str.Contains(" ") Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("CodeWithSpace"))

                gf_Validate = False
                Exit Function
            End If

            Dim strspacedesc As String

            ' The description cannot be blank here because of the check above, so Substring on the
            ' first and last character cannot run on an empty string.
            If txtDescription.Text.Trim <> "" Then
                'INSERTING VALIDATION FOR CHECKING SPACES IN DESCRIPTION SECTION IN FRONT OF ANY DIGIT
                strspacedesc = txtDescription.Text.Substring(0, 1)
                ' Rejects a leading space, e.g. " Rent"; the check at the last character rejects
                ' "Rent ". Only the space character is tested.
                If strspacedesc = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))

                    gf_Validate = False
                    Exit Function
                End If
                '----AFTER THE STRING SPACE CHECKING---'
                strspacedesc = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If strspacedesc = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))

                    gf_Validate = False
                    Exit Function
                End If
            End If
            Dim strSQL As String
            ' Doubles single quotes so values can sit inside SQL string literals, e.g. O'Neil
            ' becomes O''Neil.
            Dim strCode As String = txtCode.Text.Replace("'", "''")
            Dim strDesc As String = txtDescription.Text.Replace("'", "''")
            Dim strType As String = Replace(sTemplateType, "'", "''")
            Dim strTemplateCode As String = Replace(sFinJournalTemplateCode, "'", "''")

            ' A code must be unique within the same group and template type.
            strSQL = "SELECT * FROM Trx_AuditAdjustment_TemplateMain WITH (NOLOCK) WHERE " & _
                     "GroupCode = '" & clsData.GroupId & "' AND TemplateType = '" & strType & "' AND " & _
                     "AuditAdj_Template_Code = '" & strCode & "'"

            ' When editing, the current record is excluded by its key.
            If sFinJournalTemplateCode <> "" Then
                strSQL = strSQL & " AND Fin_AuditAdjTemplateCode <> '" & strTemplateCode & "'"
            End If

            Dim ds As DataSet = gf_ExecuteDataset(strSQL)

            With ds
                ' Any returned row means the code is already used; Exit Try leaves the method with
                ' False.
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        ErrorProvider.SetError(txtCode, resourcesError.GetString("InvalidJournalTemplateCodeUsed"))

                        gf_Validate = False
                        Exit Try
                    End If
                End If
            End With
            ' Releases the first result before the variable is reused for the description query.
            ds.Dispose()

            ' Same scoping as the code check, applied to the description.
            strSQL = "SELECT * FROM Trx_AuditAdjustment_TemplateMain WITH (NOLOCK) WHERE " & _
                     "GroupCode = '" & clsData.GroupId & "' AND TemplateType = '" & strType & "' AND " & _
                     "Description = '" & strDesc & "'"

            If sFinJournalTemplateCode <> "" Then
                strSQL = strSQL & " AND Fin_AuditAdjTemplateCode <> '" & strTemplateCode & "'"
            End If

            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidDescriptionUsed"))

                        gf_Validate = False
                        Exit Try
                    End If
                End If
            End With

        Catch ex As Exception
            ' On an exception, the error is reported and the result is forced to False, even if
            ' earlier checks had passed.
            gclsError.gf_ErrorHandler(ex, True)

            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Detail validation. It runs three header-level checks, then marks every bad amount or account
    ''' cell in the grid, then checks each row's segment codes against the group defaults. Each
    ''' stage returns False if it found any error, so later stages run only on lines that passed the
    ''' earlier ones.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                          ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                          ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                          ByRef txtTotalDebit As DrateTix.FMerge_TextBox, _
                                          ByRef txtTotalCredit As DrateTix.FMerge_TextBox, _
                                          ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry _
                                          ) As Boolean
        Try
            Dim dsDefault As DataSet
            Dim strSQL As String
            Dim dsSeg As DataSet
            Dim i As Integer
            Dim count As Integer


            ErrorProvider.Clear()

            gf_Validate = True

            ' When the inherited check returns False, both entity lookups get the same error and
            ' nothing else is validated.
            If gf_DetermineIsProfitAndLossExists() = False Then
                ErrorProvider.SetError(cboInvestingCo, resourcesError.GetString("ProfitAndLossBlank"))
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("ProfitAndLossBlank"))

                gf_Validate = False
                Exit Function
            ElseIf cboInvestingCo.Text = "" And cboEntity.Text = "" Then
                ErrorProvider.SetError(cboInvestingCo, resourcesError.GetString("TrxJournalEntity"))
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("TrxJournalEntity"))

                gf_Validate = False
                Exit Function
            ElseIf txtTotalDebit.Text <> txtTotalCredit.Text Then
                ErrorProvider.SetError(txtTotalDebit, resourcesError.GetString("TrxJournalBalance"))

                gf_Validate = False
                Exit Function
            End If

            ' Errors are counted instead of returned at once, so every offending cell in every row
            ' gets its ErrorText in one pass.
            count = 0

            With dgvDetails
                For i = 0 To .Rows.Count - 1
                    ' A debit value needs an account code; an account cell that is Nothing, empty,
                    ' or "0" through IsDBStrNull counts as missing.
                    If .Rows(i).Cells(2).Value IsNot Nothing Then
                        'validate if the code is null
                        If .Rows(i).Cells(0).Value Is Nothing Or IsDBStrNull(.Rows(i).Cells(0).Value) = "" Or IsDBStrNull(.Rows(i).Cells(0).Value) = "0" Then
                            .Rows(i).Cells(0).ErrorText = resourcesError.GetString("TrxJournalAccCode")

                            count = count + 1
                        End If
                    End If

                    ' The same account check for a credit value; a row with both debit and credit
                    ' can add two to the count while showing one message.
                    If .Rows(i).Cells(3).Value IsNot Nothing Then
                        'validate if the code is null
                        If .Rows(i).Cells(0).Value Is Nothing Or IsDBStrNull(.Rows(i).Cells(0).Value) = "" Or IsDBStrNull(.Rows(i).Cells(0).Value) = "0" Then
                            .Rows(i).Cells(0).ErrorText = resourcesError.GetString("TrxJournalAccCode")

                            count = count + 1
                        End If
                    End If

                    ' The amount error applies only when both cells exist and both read as empty;
                    ' a row whose amount cells are Nothing is not flagged here.
                    If .Rows(i).Cells(2).Value IsNot Nothing And .Rows(i).Cells(3).Value IsNot Nothing Then
                        If IsDBStrNull(.Rows(i).Cells(2).Value) = "" And IsDBStrNull(.Rows(i).Cells(3).Value) = "" Then
                            .Rows(i).Cells(2).ErrorText = resourcesError.GetString("TrxJournalAmount")
                            count = count + 1
                        End If
                    End If

                    ' Negative amounts are rejected in either column; the side of an entry is
                    ' given by its column, not its sign.
                    If IsDBNumberNull(.Rows(i).Cells(2).Value) < 0 Then
                        .Rows(i).Cells(2).ErrorText = resourcesError.GetString("PositiveAmtOnly")
                        count = count + 1
                    End If

                    If IsDBNumberNull(.Rows(i).Cells(3).Value) < 0 Then
                        .Rows(i).Cells(3).ErrorText = resourcesError.GetString("PositiveAmtOnly")
                        count = count + 1
                    End If
                Next
                ' Segment checks are skipped while any basic line error remains.
                If count > 0 Then
                    gf_Validate = False
                    Exit Function
                End If
            End With

            ' These defaults stay "0" when the group profile has no row, and later comparisons
            ' then run against "0".
            Dim strUncInd As String = "0"
            Dim strUncAsset As String = "0"
            Dim strUnaInd As String = "0"
            Dim strUnaAsset As String = "0"

            dsSeg = New DataSet
            dsDefault = New DataSet

            ' Loads every account of the group that has an account type, with its segmentation
            ' settings; gf_CheckDSUncUna reads this set for each row's account key.
            strSQL = "SELECT Fin_COA_Code, BusinessSegment, CustomerLocation, CustomerAssets, AccountTypeCode " & _
                         "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                              "INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                              "M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                              "INNER JOIN M_AccountType WITH (NOLOCK) ON " & _
                              "M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode " & _
                      "WHERE M_COA_LevelFour.GroupCode = '" & clsData.GroupId & "' AND " & _
                                  "M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL"

            dsSeg = gf_ExecuteDataset(strSQL)

            'get a unallocated industry, customer location and customer assets based from gropr profile extra
            strSQL = "SELECT UnallocatedIndustry, UnclassifiedIndustry, UnallocatedCountry, UnclassifiedCountry FROM " & _
                "M_GroupProfile_Extra WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'"

            ' Reads the group's unallocated and unclassified industry and country codes.
            dsDefault = gf_ExecuteDataset(strSQL)

            With dsDefault
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Industry codes are used for column 4; the country pair is used for
                            ' both column 5 and column 6.
                            strUnaInd = .Rows(0).Item("UnallocatedIndustry")
                            strUncInd = .Rows(0).Item("UnclassifiedIndustry")
                            strUnaAsset = .Rows(0).Item("UnallocatedCountry")
                            strUncAsset = .Rows(0).Item("UnclassifiedCountry")
                        End If
                    End With
                End If
            End With

            'track past validated rows
            count = 0

            ' Second pass with a fresh count. For each segment column there are three cases,
            ' decided by gf_CheckDSUncUna with flag True, then flag False.
            With dgvDetails
                For i = 0 To .Rows.Count - 1
                    With .Rows(i)
                        ' Rows whose account key Tag is empty or zero are skipped, so blank lines
                        ' are not segment-checked.
                        If IsDBNumberNothing(.Cells(0).Tag) <> 0 Then
                            ' First case: the code must be set and equal strUncInd. E.g. with
                            ' strUncInd "7", Tag "7" passes while "3" or an empty Tag is flagged.
                            If pclsAuditAdjustment.gf_CheckDSUncUna(dsSeg, .Cells(0).Tag, 4, True) = True Then   'unclassified only for PL
                                ' Not applies to the whole comparison, so this flags a Tag that is
                                ' missing or zero.
                                If Not IsDBNumberNothing(.Cells(4).Tag) > 0 Then
                                    .Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    count = count + 1
                                ElseIf .Cells(4).Tag <> strUncInd Then
                                    .Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    count = count + 1
                                End If
                            Else
                                'unallocated 
                                If pclsAuditAdjustment.gf_CheckDSUncUna(dsSeg, .Cells(0).Tag, 4, False) = True Then
                                    If Not IsDBNumberNothing(.Cells(4).Tag) > 0 Then
                                        .Cells(4).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        count = count + 1
                                    ElseIf .Cells(4).Tag <> strUnaInd Then
                                        .Cells(4).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        count = count + 1
                                    End If
                                Else
                                    ' Otherwise any code present must be neither default. E.g.
                                    ' with strUncInd "7" and strUnaInd "8", Tag "8" gets
                                    ' InvalidUnallocated, "5" passes, and an empty Tag passes.
                                    If Not IsDBNumberNothing(.Cells(4).Tag) = 0 Then
                                        If .Cells(4).Tag = strUncInd Then
                                            .Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                            count = count + 1
                                        ElseIf .Cells(4).Tag = strUnaInd Then
                                            .Cells(4).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                            count = count + 1
                                        End If
                                    End If
                                End If
                            End If

                            'customer location
                            If pclsAuditAdjustment.gf_CheckDSUncUna(dsSeg, .Cells(0).Tag, 5, True) = True Then   'unclassified only for PL
                                ' The same three-case rule for the customer location column (5),
                                ' using the country defaults.
                                If Not IsDBNumberNothing(.Cells(5).Tag) > 0 Then
                                    .Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    count = count + 1
                                ElseIf .Cells(5).Tag <> strUncAsset Then
                                    .Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    count = count + 1
                                End If
                            Else
                                'unallocated 
                                If pclsAuditAdjustment.gf_CheckDSUncUna(dsSeg, .Cells(0).Tag, 5, False) = True Then
                                    If Not IsDBNumberNothing(.Cells(5).Tag) > 0 Then
                                        .Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        count = count + 1
                                    ElseIf .Cells(5).Tag <> strUnaAsset Then
                                        .Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        count = count + 1
                                    End If
                                Else
                                    If Not IsDBNumberNothing(.Cells(5).Tag) = 0 Then
                                        If .Cells(5).Tag = strUncAsset Then
                                            .Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                            count = count + 1
                                        ElseIf .Cells(5).Tag = strUnaAsset Then
                                            .Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                            count = count + 1
                                        End If
                                    End If
                                End If
                            End If

                            'assets location
                            If pclsAuditAdjustment.gf_CheckDSUncUna(dsSeg, .Cells(0).Tag, 6, True) = True Then   'unclassified only for PL
                                ' The same rule for the assets location column (6); it reuses the
                                ' country defaults from column 5, so both locations share one
                                ' unclassified and one unallocated code.
                                If Not IsDBNumberNothing(.Cells(6).Tag) > 0 Then
                                    .Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    count = count + 1
                                ElseIf .Cells(6).Tag <> strUncAsset Then
                                    .Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    count = count + 1
                                End If
                            Else
                                'unallocated 
                                If pclsAuditAdjustment.gf_CheckDSUncUna(dsSeg, .Cells(0).Tag, 6, False) = True Then
                                    If Not IsDBNumberNothing(.Cells(6).Tag) > 0 Then
                                        .Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        count = count + 1
                                    ElseIf .Cells(6).Tag <> strUnaAsset Then
                                        .Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        count = count + 1
                                    End If
                                Else
                                    If Not IsDBNumberNothing(.Cells(6).Tag) = 0 Then
                                        If .Cells(6).Tag = strUncAsset Then
                                            .Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                            count = count + 1
                                        ElseIf .Cells(6).Tag = strUnaAsset Then
                                            .Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                            count = count + 1
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    End With
                Next
                ' Any segment error makes the validation fail after all rows have been marked.
                If count > 0 Then
                    gf_Validate = False
                    Exit Function
                End If
            End With

        Catch ex As Exception
            ' On an exception, the error is reported and the result is forced to False.
            gclsError.gf_ErrorHandler(ex, True)

            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Loads one template by its key. It reads the header row, rebuilds the form, fills the header
    ''' controls, then refills the detail grid with one row per stored line. Returns False when no
    ''' header exists, leaving the controls as they were.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinJournalTemplateCode As String, _
                                                 ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                                 ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                 ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                                 ByRef txtCode As DrateTix.FMerge_TextBox, _
                                                 ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                                 ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                                                 ByRef cboAggregate As DrateTix.FMerge_LookUp, _
                                                 ByRef chkIsGroup As System.Windows.Forms.CheckBox, _
                                                 ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                                 ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry _
                                                 ) As Boolean
        Try
            'display header
            Dim strSQL As String = "SELECT * FROM Trx_AuditAdjustment_TemplateMain WITH (NOLOCK) WHERE Fin_AuditAdjTemplateCode = '" & Replace(sFinJournalTemplateCode, "'", "''") & "'"

            ' Reads the header by its internal key, with quotes doubled as in gf_Validate.
            Dim ds As DataSet = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' The form is reinitialized only once a header is found; this
                                ' rebinds the summary grid and recreates the detail columns that
                                ' the rows below are written into.
                                Call gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, cboAggregate)
                                txtCode.Text = .Item("AuditAdj_Template_Code")
                                txtDescription.Text = .Item("Description")

                                ' The investing company is selected first, then the entity list is
                                ' filtered for it, so the entity is chosen from the filtered list.
                                cboInvestingCo.ReturnID(IsDBStrNull(.Item("SubGroupCode")), "Fin_Entity_Main_Code")

                                pclsAuditAdjustment.gf_FilterEntity(cboEntity, cboInvestingCo)
                                cboEntity.ReturnID(IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")

                                'aggregate
                                If IsDBNumberNull(.Item("AggregateEntityCode")) > 0 Then
                                    ' A positive AggregateEntityCode means an entity aggregate,
                                    ' with the box unchecked. Otherwise, including null, which
                                    ' reads as 0, the group code is used and the box is checked.
                                    chkIsGroup.Checked = False

                                    cboAggregate.ReturnID(IsDBStrNull(.Item("AggregateEntityCode")), "Fin_Entity_Main_Code")
                                Else
                                    chkIsGroup.Checked = True

                                    cboAggregate.ReturnID(IsDBStrNull(.Item("AggregateGroupCode")), "Fin_Entity_Main_Code")
                                End If
                                txtAggregate.Text = IsDBStrNull(.Item("AggregateCode"))

                                txtRemarks.Text = IsDBStrNull(.Item("Remarks"))

                            End With
                        Else
                            ' An empty header table means no such template; False is returned
                            ' before anything is changed.
                            Return False
                        End If
                    End With
                Else
                    Return False
                End If
            End With

            'display details
            strSQL = "SELECT Trx_AuditAdjustment_TemplateDetails.Fin_COA_Code, COA_Code, M_COA_LevelFour.Description, Debit, Credit, Forex_Rate, " & _
                        "Forex_Debit, Forex_Credit, Trx_AuditAdjustment_TemplateDetails.Fin_IndustriesCode, " & _
                        "M_Industries.Description AS Ind, Trx_AuditAdjustment_TemplateDetails.Fin_Customer_Location AS Loc, " & _
                        "LocCountry.Description AS DescLoc, Trx_AuditAdjustment_TemplateDetails.Fin_Customer_Assets AS Asset, " & _
                        "AssetCountry.Description AS DescAsset " & _
                     "FROM Trx_AuditAdjustment_TemplateDetails WITH (NOLOCK) " & _
                          "LEFT JOIN M_COA_LevelFour WITH (NOLOCK) ON " & _
                          "Trx_AuditAdjustment_TemplateDetails.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                          "LEFT JOIN M_Industries WITH (NOLOCK) ON " & _
                          "Trx_AuditAdjustment_TemplateDetails.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode " & _
                          "LEFT JOIN M_Country LocCountry WITH (NOLOCK) ON " & _
                          "Trx_AuditAdjustment_TemplateDetails.Fin_Customer_Location = LocCountry.Fin_CountryCode " & _
                          "LEFT JOIN M_Country AssetCountry WITH (NOLOCK) ON " & _
                          "Trx_AuditAdjustment_TemplateDetails.Fin_Customer_Assets = AssetCountry.Fin_CountryCode " & _
                     "WHERE Fin_AuditAdjTemplateCode = '" & Replace(sFinJournalTemplateCode, "'", "''") & "'"

            ' Releases the header result before the variable is reused for the detail lines.
            ds.Dispose()

            ' The details are read through gf_NewExecuteDataset, unlike the header query.
            ds = gf_NewExecuteDataset(strSQL)

            'dgvDetails
            dgvDetails.Rows.Clear()

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds all rows at once and then fills them by index; e.g. 3 stored
                            ' lines give grid rows 0, 1 and 2.
                            dgvDetails.Rows.Add(.Rows.Count)
                            Dim i As Integer
                            Dim dgvRow As DataGridViewRow
                            For i = 0 To .Rows.Count - 1
                                dgvRow = dgvDetails.Rows(i)
                                With .Rows(i)
                                    ' Cells show readable codes and descriptions, while the Tags
                                    ' keep the keys that gf_Validate reads; cells 0 and 1 both
                                    ' hold the account key.
                                    dgvRow.Cells(0).Value = IsDBStrNull(.Item("COA_Code"))
                                    dgvRow.Cells(1).Value = IsDBStrNull(.Item("Description"))

                                    dgvRow.Cells(0).Tag = .Item("Fin_COA_Code")
                                    dgvRow.Cells(1).Tag = .Item("Fin_COA_Code")
                                    ' Amounts are shown through clsExtended.FormatNumber.
                                    dgvRow.Cells(2).Value = clsExtended.FormatNumber(.Item("Debit"), True)
                                    dgvRow.Cells(3).Value = clsExtended.FormatNumber(.Item("Credit"), True)
                                    ' Each hidden segment cell gets its description as the value
                                    ' and its code in the Tag.
                                    dgvRow.Cells(4).Value = IsDBStrNull(.Item("Ind"))
                                    dgvRow.Cells(4).Tag = IsDBStrNull(.Item("Fin_IndustriesCode"))
                                    dgvRow.Cells(5).Value = IsDBStrNull(.Item("DescLoc"))
                                    dgvRow.Cells(5).Tag = IsDBStrNull(.Item("Loc"))
                                    dgvRow.Cells(6).Value = IsDBStrNull(.Item("DescAsset"))
                                    dgvRow.Cells(6).Tag = IsDBStrNull(.Item("Asset"))
                                End With
                            Next
                            ' Clears the default selection on the filled grid.
                            dgvDetails.ClearSelection()
                        End If
                    End With
                End If
            End With

            ' Success depends only on the header; a template with no detail lines still returns
            ' True with an empty grid.
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

            ' On an exception, the error is reported and False is returned, whatever was already
            ' filled in.
            Return False
        End Try
    End Function

End Class
