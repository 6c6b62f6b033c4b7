' Maintains consolidated data extract and export templates for the current group: a template row
' in M_DataExtractExport_TemptSetup_Consol, plus cash flow and notes detail rows for some data
' formats. The public overloads take the form's controls by reference. gf_IntializeForm and
' gf_IntializeSegmentListing set up the lookup queries, gf_Validate checks the controls,
' gf_SaveRecord writes them and gf_RetrieveRecord fills them back in. Saving and full deletion
' each run inside one clsConnection transaction. The update path reuses gf_DeleteRecord in
' detail-only mode to clear detail rows before they are written again. The selected data format's
' ParameterID steers the period limits, the notes requirement, the stored flags and which detail
' rows exist, so the same format code lists recur across several methods.
Imports FMergeBusiness
Imports DrateTix
Imports System.Data.SqlClient
''' <summary>
''' Business logic behind the consolidated data extract and export template form. The overloads that
''' take the form's controls do the listing, validation, save, delete and load work.
''' </summary>
Public Class clsDataExtractExportTemptSetup
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' The code hands this helper the primary and secondary lookups, both budget journal actual
    ''' lookups and, when a template is loaded, the data source and data format pair. It is created
    ''' with this object and reused by gf_IntializeForm and gf_RetrieveRecord.
    ''' </summary>
    Dim pclsDataExtractExportTemptSetupCommon As New clsDataExtractExportTemptSetupCommon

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

    ''' <summary>
    ''' Fills the template summary grid for the current group and sets up every lookup on the form.
    ''' The notes grid is loaded with all of the group's notes templates, none ticked.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef cboDataSource As DrateTix.FMerge_LookUp, _
                                     ByRef cboPrimary As DrateTix.FMerge_LookUp, _
                                     ByRef cboSecondary As DrateTix.FMerge_LookUp, _
                                     ByRef cboSegmentType As DrateTix.FMerge_LookUp, _
                                     ByRef cboSegment As DrateTix.FMerge_LookUp, _
                                     ByRef cboBudgetPlan As DrateTix.FMerge_LookUp, _
                                     ByRef cboBudgetJrActual1 As DrateTix.FMerge_LookUp, _
                                     ByRef cboBudgetJrActual2 As DrateTix.FMerge_LookUp, _
                                     ByRef cboCFMethod As DrateTix.FMerge_LookUp, _
                                     ByRef dgvNTFS As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim sQuerry As String = ""
            Dim dsDetail As New DataSet

            ' The grid shows one row per template of the current group. Both joins to
            ' M_SystemParameter are inner joins filtered by parameter type, so a template whose
            ' DataSource or DataFormat has no matching parameter row of that type is left out of
            ' the grid. The With block below relies on the column names and aliases chosen here.
            ' Renaming one in the SELECT means changing the matching column line too.
            sQuerry = "SELECT Fin_DataExtractExport_Tempt_Code, Code, " & _
                      "A.Description, A.DataSource, B.Description AS DataSourceDesc, " & _
                      "       A.DataFormat, C.Description AS DataFormatDesc " & _
                      "FROM M_DataExtractExport_TemptSetup_Consol A WITH (NOLOCK) " & _
                      "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
                      "     A.DataSource = B.ParameterID " & _
                      "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON A.DataFormat = C.ParameterID " & _
                      "WHERE GroupCode = '" & GroupId & "' AND B.ParameterType = 'DataExtractExportSource' AND " & _
                      "      C.ParameterType = 'DataExtractExportDataFormat' " & _
                      "ORDER BY Code"

            ' Binding the first result table replaces whatever the grid showed before, so calling
            ' this method again refreshes the summary from the database.
            dsDetail = clsConnection.gf_ExecuteDataset(sQuerry)
            With dgvSummary.dgvData
                .DataSource = dsDetail.Tables(0)
                .Refresh()
                ' The key and the two parameter IDs stay in the bound table but are hidden, so the
                ' selected row still carries them.
                .Columns("Fin_DataExtractExport_Tempt_Code").Visible = False
                .Columns("DataSource").Visible = False
                .Columns("DataFormat").Visible = False
                ' Only the visible columns get layout. Code and Description are sized, and the two
                ' joined description columns get readable headers. DataFormatDesc keeps the grid's
                ' default width.
                .Columns("Code").Width = 65
                .Columns("Description").Width = 190
                .Columns("DataSourceDesc").HeaderText = "Data Source"
                .Columns("DataSourceDesc").Width = 100
                .Columns("DataFormatDesc").HeaderText = "Data Format"
            End With

            With cboDataSource
                .ConnectionString = clsConnection.strConnection
                ' ParameterID is selected twice, under its own name and as Code. Other methods
                ' read the selection through Text("ParameterID") and select a saved value with
                ' ReturnID(..., "ParameterID"), so that column name has to stay in the query. The
                ' segment type, segment and cash flow method lookups below follow the same
                ' pattern.
                .SetQuerry = "SELECT ParameterID, ParameterID AS Code, Description FROM M_SystemParameter WITH (NOLOCK)"
                ' Only the listed data source IDs are offered, even if M_SystemParameter holds
                ' more of this type.
                .WhereClause = "WHERE ParameterType = 'DataExtractExportSource' AND " & _
                               "      " & _
                               "ParameterID IN (100, 120, 130, 150, 170, 300, 200, 220, 400, 500, 600)"
                ' The entries are sorted by ParameterID rather than by their description.
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"
            End With

            ' Primary and secondary are prepared by the same helper call, so they offer the same
            ' entries. This is why gf_Validate compares their ParameterID values and rejects the
            ' same entry picked in both.
            pclsDataExtractExportTemptSetupCommon.gf_IntializeForm(cboPrimary)
            pclsDataExtractExportTemptSetupCommon.gf_IntializeForm(cboSecondary)

            With cboSegmentType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, ParameterID AS Code, Description FROM M_SystemParameter WITH (NOLOCK)"
                ' The segment type chosen here decides what gf_IntializeSegmentListing lists:
                ' ParameterID "1" switches the listing to industries, and any other value switches
                ' it to countries taken from regions.
                .WhereClause = "WHERE ParameterType = 'SegmentOptionType'"
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"
            End With

            With cboSegment
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, ParameterID AS Code, Description FROM M_SystemParameter WITH (NOLOCK)"
                ' The segment lookup is validated and saved by its ParameterID like the other
                ' parameter lookups. It does not take part in the segment type and listing switch.
                .WhereClause = "WHERE ParameterType = 'DataExtractExportSegment'"
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"
            End With

            ' ----------- JOURNAL INPUT DETAIL ------------
            With cboBudgetPlan
                .ConnectionString = clsConnection.strConnection
                ' The budget plan key is Fin_BudgetPlan_Code, not ParameterID. Both gf_SaveRecord
                ' and gf_RetrieveRecord use that column name when reading and selecting the plan.
                ' DISTINCT collapses repeated rows the table returns for the same plan.
                .SetQuerry = "SELECT DISTINCT Fin_BudgetPlan_Code,Code,Description FROM M_BudgetPlan WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & intGroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

            ' Both budget journal actual lookups get the same setup from the shared helper and are
            ' later read back through ParameterID when saving.
            pclsDataExtractExportTemptSetupCommon.gf_IntializeCboBudgetJrActual(cboBudgetJrActual1)
            pclsDataExtractExportTemptSetupCommon.gf_IntializeCboBudgetJrActual(cboBudgetJrActual2)

            ' -------------- CASH FLOW SETTING --------------
            With cboCFMethod
                .ConnectionString = clsConnection.strConnection
                ' No OrderBy is set for this lookup, so its entries come in whatever order the
                ' query returns them. The default is selected by ReturnID only after the query
                ' parts are in place.
                .SetQuerry = "SELECT ParameterID, ParameterID AS Code, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='CFMethod'"
                .ReturnValue = "Description"
                ' The cash flow method lookup starts with the entry whose ParameterID is 100
                ' selected.
                .ReturnID("100", "ParameterID")
            End With

            ' --------------- NOTES TO FINANCIAL STATEMENT ---------------
            gf_IntializeNTFSDGV(dgvNTFS)

            Exit Function
        Catch ex As Exception
            ' Every step above runs in one Try block, so a failure in any lookup setup stops the
            ' remaining ones. The error goes to gclsError with True, as in the save, delete and
            ' retrieve paths, while the validation paths pass False.
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Points the segment listing lookup at industries when the segment type is "1". For "2" it
    ''' uses regions of type CL, and for any other value regions of type CA.
    ''' </summary>
    Public Function gf_IntializeSegmentListing(ByRef cboSegmentType As DrateTix.FMerge_LookUp, _
                                                ByRef cboSegmentListing As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Text with a column name gives that column of the current selection. The value is
            ' compared as text, so only an exact "1" picks industries. "2" picks CL regions, and
            ' every other value falls to CA.
            Dim strSelectedValue As String = cboSegmentType.Text("ParameterID")
            With cboSegmentListing
                .ConnectionString = clsConnection.strConnection
                If strSelectedValue = "1" Then
                    ' Both branches alias their key as Fin_SegmentationCode. Save and retrieve
                    ' read the selected listing through that one column name.
                    .SetQuerry = "SELECT Fin_IndustriesCode AS Fin_SegmentationCode, IndustriesCode AS SegmentCode, Description FROM M_Industries WITH (NOLOCK) "
                    ' Industries are scoped to the current group. Their key and code are aliased
                    ' to Fin_SegmentationCode and SegmentCode so that both branches expose the
                    ' same column names to the lookup.
                    .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                    .OrderBy = "ORDER BY IndustriesCode"
                Else
                    ' Mapping examples: type 2 gives strType CL, and types 3 or 9 give CA. In the
                    ' query below, each scalar subquery on M_GroupProfile_Extra yields NULL when
                    ' the group has no row there. A comparison with NULL matches nothing, so the
                    ' special countries then drop out and only the region members remain.
                    Dim strType As String = ""
                    If strSelectedValue = "2" Then
                        strType = "CL"
                    Else
                        strType = "CA"
                    End If
                    ' Starts with ";" because a WITH clause must follow a terminated statement.
                    ' The CTE lists the countries in the group's regions of the chosen type. It
                    ' adds the group's four special countries from M_GroupProfile_Extra. NOT
                    ' EXISTS stops a special country from appearing twice when it already belongs
                    ' to one of those regions.
                    .SetQuerry = ";WITH tblSegment(Fin_SegmentationCode, SegmentCode, Description) " & _
                                 " AS " & _
                                 "      ( " & _
                                 "          SELECT C.Fin_CountryCode, CountryCode, C.Description " & _
                                 "          FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON " & _
                                 "               A.Fin_RegionCode = B.Fin_RegionCode " & _
                                 "               INNER JOIN M_Country C WITH (NOLOCK) ON B.Fin_CountryCode = C.Fin_CountryCode " & _
                                 "          WHERE GroupCode = '" & GroupId & "' AND Type = '" & strType & "' " & _
                                 "          UNION ALL " & _
                                 "          SELECT Fin_CountryCode, CountryCode, Description " & _
                                 "          FROM M_Country X WITH (NOLOCK) " & _
                                 "          WHERE (Fin_CountryCode = (SELECT DisSegCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                 "                 WHERE GroupCode = '" & GroupId & "') OR " & _
                                 "                 Fin_CountryCode = (SELECT UnallocatedCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                 "                 WHERE GroupCode = '" & GroupId & "') OR " & _
                                 "                 Fin_CountryCode = (SELECT UnclassifiedCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                 "                 WHERE GroupCode = '" & GroupId & "') OR " & _
                                 "                 Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                 "                 WHERE GroupCode = '" & GroupId & "')) AND " & _
                                 "                NOT EXISTS " & _
                                 "                      (SELECT 1 " & _
                                 "                       FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON " & _
                                 "                            A.Fin_RegionCode = B.Fin_RegionCode " & _
                                 "                       WHERE GroupCode = '" & GroupId & "' AND Type = '" & strType & "' AND " & _
                                 "                             B.Fin_CountryCode = X.Fin_CountryCode) " & _
                                 "      ) SELECT * FROM tblSegment ORDER BY SegmentCode"
                    ' The query above is complete, with its own ORDER BY, so nothing must be
                    ' appended to it.
                    .WhereClause = ""
                    .OrderBy = ""
                End If
                ' Both branches return Description, so the lookup shows industry or country
                ' descriptions while Fin_SegmentationCode carries the key that gf_SaveRecord
                ' stores.
                .ReturnValue = "Description"
            End With

            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Clears and rebuilds the notes grid columns, then adds one row per notes template of the
    ''' group. The Select column is left unticked for callers to set. Errors are swallowed without a
    ''' message.
    ''' </summary>
    Public Function gf_IntializeNTFSDGV(ByRef dgvNTFS As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvNTFS
                ' Rows and columns are both cleared, so each call rebuilds the grid from nothing
                ' and discards any ticks. gf_RetrieveRecord depends on this: it calls this method
                ' first and then ticks only the saved notes.
                .Rows.Clear()
                .Columns.Clear()
                ' Columns are inserted at fixed positions 0 to 3 and addressed by index only while
                ' they are set up. Every other method reads cells by the names given here, above
                ' all Fin_Notes_Code and Select. A renamed column must therefore also be renamed
                ' in gf_Validate, pf_SaveNTFSSetting and gf_RetrieveRecord.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Fin_Notes_Code"
                .Columns(0).Name = "Fin_Notes_Code"
                .Columns(0).Visible = False
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "NTFS Template Code"
                .Columns(1).Name = "Notes_Main_Code"
                .Columns(1).ReadOnly = True
                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "NTFS Template Description"
                .Columns(2).Name = "Notes_Main_Description"
                .Columns(2).ReadOnly = True
                ' The Select column is the only one left editable. The code and description
                ' columns are ReadOnly, so the tick box is the user's only input in this grid.
                .Columns.Insert(3, New DataGridViewCheckBoxColumn)
                .Columns(3).HeaderText = "Select"
                .Columns(3).Name = "Select"
                .Columns("Notes_Main_Code").Width = 120
                .Columns("Notes_Main_Description").Width = 250
                .Columns("Select").Width = 100
                ' With no new-row placeholder, Rows.Count equals the number of notes templates
                ' loaded. The empty-grid check in gf_Validate and the loops over all rows in save
                ' and retrieve rely on that count having no blank extra row.
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            Dim dsHeader As New DataSet
            Dim strSelect As String = ""

            ' Notes templates are listed for the current group only, sorted by Notes_Main_Code.
            ' Each row's Fin_Notes_Code is kept in the hidden first column so that save and
            ' retrieve can match it.
            strSelect = "SELECT Fin_Notes_Code, Notes_Main_Code, Notes_Main_Description " & _
                        "FROM M_NotesV2_Setup_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                        "ORDER BY Notes_Main_Code"
            dsHeader = clsConnection.gf_ExecuteDataset(strSelect)
            With dsHeader
                ' When the query returns no table or no rows, the grid keeps its columns but has
                ' no rows. Formats that need notes then fail validation on the Rows.Count check.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' All rows are added in one call and then filled by index. This relies
                            ' on the grid having been cleared above so the indices start at 0.
                            dgvNTFS.Rows.Add(.Rows.Count)
                            ' Row i of the result fills grid row i, one cell at a time by column
                            ' name.
                            For intRow As Integer = 0 To .Rows.Count - 1
                                dgvNTFS.Rows(intRow).Cells("Fin_Notes_Code").Value = .Rows(intRow).Item("Fin_Notes_Code")
                                dgvNTFS.Rows(intRow).Cells("Notes_Main_Code").Value = .Rows(intRow).Item("Notes_Main_Code")
                                dgvNTFS.Rows(intRow).Cells("Notes_Main_Description").Value = .Rows(intRow).Item("Notes_Main_Description")
                            Next
                        End If
                    End With
                End If
            End With

            Exit Function
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Checks the form in a fixed order and stops at the first failure. At most one field, or the
    ''' primary and secondary pair, shows an error at a time. Optional sections are checked only
    ''' while their control is visible.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef sFinCode As String, _
                                ByRef cboDataSource As DrateTix.FMerge_LookUp, _
                                ByRef cboDataFormat As DrateTix.FMerge_LookUp, _
                                ByRef cboPrimary As DrateTix.FMerge_LookUp, _
                                ByRef cboSecondary As DrateTix.FMerge_LookUp, _
                                ByRef txtNumber As DrateTix.FMerge_NumberBox, _
                                ByRef cboSegmentType As DrateTix.FMerge_LookUp, _
                                ByRef cboSegmentListing As DrateTix.FMerge_LookUp, _
                                ByRef cboSegment As DrateTix.FMerge_LookUp, _
                                ByRef cboBudgetPlan As DrateTix.FMerge_LookUp, _
                                ByRef cboBudgetJrActual1 As DrateTix.FMerge_LookUp, _
                                ByRef cboBudgetJrActual2 As DrateTix.FMerge_LookUp, _
                                ByRef cboCFMethod As DrateTix.FMerge_LookUp, _
                                ByRef dgvNTFS As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            ' Clear removes marks left from an earlier attempt. Without it, a field fixed since
            ' then would still show its old error.
            ErrorProvider.Clear()
            ' The result starts True, and each failed check sets it to False before jumping to
            ' ErrorFound. Reaching the end untouched therefore means every check passed.
            gf_Validate = True

            Dim sWorksheeName As String
            Dim strData As String
            Dim strFirstLet As String
            Dim strDataFormat As String = ""
            Dim intCol As Integer

            ' Blank means empty after Trim, so a code made only of spaces fails here with
            ' InvalidCode before the space check below can see it.
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCode"))
                gf_Validate = False
                GoTo ErrorFound
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                GoTo ErrorFound
            End If

            ' The untrimmed code is tested, so a space anywhere fails: " AB", "AB " and "A B" all
            ' give CodeWithSpace. After this check the code has no spaces, which is why the Trim
            ' in gf_SaveRecord leaves it unchanged.
            sWorksheeName = txtCode.Text

            If sWorksheeName.Contains(" ") Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                GoTo ErrorFound
            End If

            If txtDescription.Text.Trim <> "" Then
                ' The Trim check above guarantees at least one character, so Substring(0, 1) and
                ' the last-character read cannot run out of range. The untrimmed text is used so
                ' leading and trailing spaces are caught.
                strFirstLet = txtDescription.Text.Substring(0, 1)
                If strFirstLet = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    GoTo ErrorFound
                Else
                    strFirstLet = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                    If strFirstLet = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                        gf_Validate = False
                        GoTo ErrorFound
                    End If
                End If
            End If

            ' The trimmed description is scanned for seven characters. With the space checks
            ' already passed, the trimmed and untrimmed text are the same here. For example,
            ' "Sales/Cost" fails with WorksheetNameSpecialChar.
            strData = txtDescription.Text.Trim
            ' These are the characters Excel does not allow in a worksheet name. The description
            ' is checked against them, as the error key shows.
            If strData.Contains("\") Or strData.Contains("/") Or strData.Contains("*") Or strData.Contains("[") Or _
                strData.Contains("]") Or strData.Contains(":") Or strData.Contains("?") Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("WorksheetNameSpecialChar"))
                gf_Validate = False
                GoTo ErrorFound
            End If

            ' Lookups are tested through their display text, where empty means nothing is
            ' selected. A lookup's ParameterID is read only after this kind of check has passed.
            If cboDataSource.Text.Trim = "" Then
                ErrorProvider.SetError(cboDataSource, clsError.resourcesError.GetString("SelectDataSource"))
                gf_Validate = False
                GoTo ErrorFound
            End If

            ' The data format is the key to most of what follows: the period limits, the notes
            ' requirement and, in gf_SaveRecord, which flags and detail rows are stored.
            If cboDataFormat.Text.Trim = "" Then
                ErrorProvider.SetError(cboDataFormat, clsError.resourcesError.GetString("SelectDataFormat"))
                gf_Validate = False
                GoTo ErrorFound
            End If

            ' Read only after the data format has been checked as non-empty. The period limits and
            ' the notes check below both depend on this value.
            strDataFormat = cboDataFormat.Text("ParameterID")

            ' Unlike the secondary lookup, the primary one is required whether or not it is
            ' visible.
            If cboPrimary.Text.Trim = "" Then
                ErrorProvider.SetError(cboPrimary, clsError.resourcesError.GetString("SelectPrimaryRptGrpEntity"))
                gf_Validate = False
                GoTo ErrorFound
            End If

            ' Checked only when visible. A hidden secondary lookup is saved as 0.
            If cboSecondary.Visible = True Then
                If cboSecondary.Text.Trim = "" Then
                    ErrorProvider.SetError(cboSecondary, clsError.resourcesError.GetString("SelectSecondaryRptGrpEntity"))
                    gf_Validate = False
                    GoTo ErrorFound
                ElseIf cboPrimary.Text.Trim <> "" And _
                        cboSecondary.Text.Trim <> "" Then
                    ' The entries are compared by ParameterID, not by display text, so two entries
                    ' with the same description but different IDs count as different.
                    Dim strPrimaryValue As String = cboPrimary.Text("ParameterID")
                    Dim strSecondaryValue As String = cboSecondary.Text("ParameterID")

                    ' The primary and secondary entries must differ. Both controls are flagged so
                    ' the user sees the conflict on each.
                    If strPrimaryValue = strSecondaryValue Then
                        ErrorProvider.SetError(cboPrimary, clsError.resourcesError.GetString("PrimarySecondaryRptGrpEntitySame"))
                        ErrorProvider.SetError(cboSecondary, clsError.resourcesError.GetString("PrimarySecondaryRptGrpEntitySame"))
                        gf_Validate = False
                        GoTo ErrorFound
                    End If
                End If
            End If

            ' The period count is validated only while its box is visible. A hidden box is saved
            ' as 0 and needs no limit.
            If txtNumber.Visible Then
                ' Only an empty box or the exact text "0" is rejected here.
                If txtNumber.Text.Trim = "" Or txtNumber.Text = "0" Then
                    ErrorProvider.SetError(txtNumber, clsError.resourcesError.GetString("DefineNoOfYrQtrPeriod"))
                    gf_Validate = False
                    GoTo ErrorFound
                End If

                ' Upper limits by data format group: 60, 12, 12, 20, 10, 5, 24, 6, 6, 6. For
                ' example, format 3100 with 6 entered fails, and format 1250 with 6 passes.
                ' Formats not listed have no upper limit beyond the blank or zero check.
                Dim intNoOfYrQtrPeriod As Integer = IsDBNumberNull(txtNumber.Text)
                ' Each branch pairs a format group with its limit and its own error key. Moving a
                ' format code from one list to another changes both the limit it gets and the
                ' message the user sees. A code added to no list gets only the blank or zero check
                ' above.
                If strDataFormat = "1250" Or strDataFormat = "1259" Or strDataFormat = "1330" Or strDataFormat = "1550" Or _
                    strDataFormat = "1559" Or strDataFormat = "2250" Or strDataFormat = "2259" Or strDataFormat = "2330" Or _
                    strDataFormat = "6120" Or strDataFormat = "6130" Or strDataFormat = "6250" Or strDataFormat = "6280" Then
                    If intNoOfYrQtrPeriod > 60 Then
                        ErrorProvider.SetError(txtNumber, clsError.resourcesError.GetString("MaxPeriodExced"))
                        gf_Validate = False
                        GoTo ErrorFound
                    End If
                ElseIf strDataFormat = "3230" Or strDataFormat = "3250" Or strDataFormat = "3320" Or strDataFormat = "3350" Or _
                    strDataFormat = "3380" Then
                    If intNoOfYrQtrPeriod > 12 Then
                        ErrorProvider.SetError(txtNumber, clsError.resourcesError.GetString("MaxPeriodExced2"))
                        gf_Validate = False
                        GoTo ErrorFound
                    End If
                ElseIf strDataFormat = "3270" Then
                    If intNoOfYrQtrPeriod > 12 Then
                        ErrorProvider.SetError(txtNumber, clsError.resourcesError.GetString("MaxQuarterExced"))
                        gf_Validate = False
                        GoTo ErrorFound
                    End If
                ElseIf strDataFormat = "1255" Or strDataFormat = "1555" Or strDataFormat = "2255" Then
                    If intNoOfYrQtrPeriod > 20 Then
                        ErrorProvider.SetError(txtNumber, clsError.resourcesError.GetString("MaxQuarterExced2"))
                        gf_Validate = False
                        GoTo ErrorFound
                    End If
                ElseIf strDataFormat = "1270" Or strDataFormat = "1276" Or strDataFormat = "1278" Or _
                    strDataFormat = "1360" Or strDataFormat = "2270" Or strDataFormat = "2276" Or _
                    strDataFormat = "2278" Or strDataFormat = "2360" Or strDataFormat = "1420" Then
                    If intNoOfYrQtrPeriod > 10 Then
                        ErrorProvider.SetError(txtNumber, clsError.resourcesError.GetString("MaxYearExced"))
                        gf_Validate = False
                        GoTo ErrorFound
                    End If
                ElseIf strDataFormat = "3100" Or strDataFormat = "3160" Then
                    If intNoOfYrQtrPeriod > 5 Then
                        ErrorProvider.SetError(txtNumber, clsError.resourcesError.GetString("MaxYearExced2"))
                        gf_Validate = False
                        GoTo ErrorFound
                    End If
                ElseIf strDataFormat = "5500" Or strDataFormat = "5700" Or strDataFormat = "5800" Then
                    If intNoOfYrQtrPeriod > 24 Then
                        ErrorProvider.SetError(txtNumber, clsError.resourcesError.GetString("MaxPeriodExced24"))
                        gf_Validate = False
                        GoTo ErrorFound
                    End If
                ElseIf strDataFormat = "4430" Or strDataFormat = "4480" Or _
                        strDataFormat = "4525" Or strDataFormat = "4575" Then
                    If intNoOfYrQtrPeriod > 6 Then
                        ErrorProvider.SetError(txtNumber, clsError.resourcesError.GetString("MaxPeriodExced6"))
                        gf_Validate = False
                        GoTo ErrorFound
                    End If
                ElseIf strDataFormat = "4460" Or strDataFormat = "4545" Then
                    If intNoOfYrQtrPeriod > 6 Then
                        ErrorProvider.SetError(txtNumber, clsError.resourcesError.GetString("MaxQtrExced6"))
                        gf_Validate = False
                        GoTo ErrorFound
                    End If
                ElseIf strDataFormat = "4620" Or strDataFormat = "4650" Or strDataFormat = "4680" Or _
                        strDataFormat = "4715" Or strDataFormat = "4765" Or strDataFormat = "4785" Then
                    If intNoOfYrQtrPeriod > 6 Then
                        ErrorProvider.SetError(txtNumber, clsError.resourcesError.GetString("MaxYearExced6"))
                        gf_Validate = False
                        GoTo ErrorFound
                    End If
                End If
            End If

            ' The segment checks run in the order type, segment, listing, so when several are
            ' blank the segment type is flagged first.
            If cboSegmentType.Visible Then
                If cboSegmentType.Text.Trim = "" Then
                    ErrorProvider.SetError(cboSegmentType, clsError.resourcesError.GetString("SelectSegmentType"))
                    gf_Validate = False
                    GoTo ErrorFound
                End If
            End If

            If cboSegment.Visible Then
                If cboSegment.Text.Trim = "" Then
                    ErrorProvider.SetError(cboSegment, clsError.resourcesError.GetString("SelectSegment"))
                    gf_Validate = False
                    GoTo ErrorFound
                End If
            End If

            If cboSegmentListing.Visible Then
                If cboSegmentListing.Text.Trim = "" Then
                    ErrorProvider.SetError(cboSegmentListing, clsError.resourcesError.GetString("SelectSegmentListing"))
                    gf_Validate = False
                    GoTo ErrorFound
                End If
            End If

            'Miscellaneous Journal Detail
            If cboBudgetPlan.Visible Then
                ' Budget plan and both journal actual lookups follow the same rule: each is
                ' required only while visible and is reported with its own error key.
                If cboBudgetPlan.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBudgetPlan, clsError.resourcesError.GetString("PlanBlank"))
                    gf_Validate = False
                    GoTo ErrorFound
                End If
            End If
            If cboBudgetJrActual1.Visible Then
                If cboBudgetJrActual1.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBudgetJrActual1, clsError.resourcesError.GetString("SelectBudgetJrActual1"))
                    gf_Validate = False
                    GoTo ErrorFound
                End If
            End If

            If cboBudgetJrActual2.Visible Then
                If cboBudgetJrActual2.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBudgetJrActual2, clsError.resourcesError.GetString("SelectBudgetJrActual2"))
                    gf_Validate = False
                    GoTo ErrorFound
                End If
            End If

            ' --------------- CASH FLOW SETTING ---------------
            If cboCFMethod.Visible = True Then
                ' The cash flow method is required while visible. gf_IntializeForm preselects the
                ' entry with ParameterID 100, so this fails only if the selection was cleared or
                ' no such entry was found.
                If cboCFMethod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboCFMethod, clsError.resourcesError.GetString("InValidCFMethod"))
                    gf_Validate = False
                    GoTo ErrorFound
                End If
            End If

            ' ------------------- NOTES TO FS -----------------------
            If strDataFormat = "4100" Or strDataFormat = "4220" Or strDataFormat = "4250" Or strDataFormat = "4260" Or _
                strDataFormat = "4315" Or strDataFormat = "4335" Or strDataFormat = "4365" Or strDataFormat = "4430" Or _
                strDataFormat = "4460" Or strDataFormat = "4480" Or strDataFormat = "4525" Or strDataFormat = "4545" Or _
                strDataFormat = "4575" Or strDataFormat = "4620" Or strDataFormat = "4650" Or strDataFormat = "4680" Or _
                strDataFormat = "4715" Or strDataFormat = "4765" Or strDataFormat = "4785" Then
                ' These formats need the notes grid to have rows and at least one ticked template.
                ' The loop stops at the first ticked row because one is enough.
                If dgvNTFS.Rows.Count = 0 Then
                    ErrorProvider.SetError(dgvNTFS, clsError.resourcesError.GetString("SelectNTFSTemplate"))
                    gf_Validate = False
                    GoTo ErrorFound
                Else
                    ' intCol counts ticked rows here, but the loop exits on the first tick, so it
                    ' ends at 0 or 1. Only the zero case matters below.
                    intCol = 0
                    With dgvNTFS
                        For intRow As Integer = 0 To .Rows.Count - 1
                            ' A Select cell that was never ticked holds Nothing, which VB compares
                            ' with True as False. Untouched rows therefore count as unticked
                            ' without a separate null check.
                            If .Rows(intRow).Cells("Select").Value = True Then
                                intCol = intCol + 1
                                Exit For
                            End If
                        Next
                    End With

                    If intCol = 0 Then
                        ErrorProvider.SetError(dgvNTFS, clsError.resourcesError.GetString("SelectNTFSTemplate"))
                        gf_Validate = False
                        GoTo ErrorFound
                    End If
                End If
            End If

            ' The uniqueness checks run last, and only after every field check has passed, because
            ' each one queries the database.
            If gf_Validate(ErrorProvider, txtCode, 0, sFinCode) = False Then
                gf_Validate = False
                GoTo ErrorFound
            End If

            ' iType 1 picks the description branch. The code check runs first, so when both the
            ' code and the description are already used, only the code error is shown.
            If gf_Validate(ErrorProvider, txtDescription, 1, sFinCode) = False Then
                gf_Validate = False
                GoTo ErrorFound
            End If

            Exit Function
' Every GoTo lands here and skips Exit Function. gf_Validate has already been set to False on
' those paths.
ErrorFound:
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Checks that the code (iType 0) or the description (any other iType) is unused within the
    ''' current group. When sFinCode is set, the template being edited is excluded, so saving it
    ''' unchanged does not count as a duplicate.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                 ByRef txtObj As DrateTix.FMerge_TextBox, _
                                 ByRef iType As Integer, _
                                 ByRef sFinCode As String) As Boolean
        Try
            ' The result starts True and turns False on a duplicate or on an exception.
            gf_Validate = True

            Dim strErrorMessage As String
            Dim strObject As String
            Dim dsDetail As New DataSet
            Dim strQuerry As String

            ' The untrimmed text is used. When the call comes from the public gf_Validate, the
            ' earlier checks leave no spaces in the code and none at either end of the
            ' description. This text therefore matches what gf_SaveRecord stores after Trim.
            strObject = txtObj.Text
            ' Single quotes are doubled so a value containing ' stays inside the SQL string
            ' literal.
            strObject = strObject.Replace("'", "''")

            ' Uniqueness is per group, so the same code may exist in another group without failing
            ' this check.
            strQuerry = "SELECT * FROM M_DataExtractExport_TemptSetup_Consol WITH (NOLOCK) WHERE GroupCode = '" & _
                        clsData.GroupId & "' AND "
            ' iType 0 checks Code, and any other value, 1 included, checks Description.
            If iType = 0 Then
                strQuerry = strQuerry & "Code = '" & strObject & "'"
            Else
                strQuerry = strQuerry & "Description = '" & strObject & "'"
            End If

            ' Example: editing template 15 whose code is still "SALES" adds
            ' Fin_DataExtractExport_Tempt_Code <> '15'. Its own row is then excluded and the check
            ' passes. A new template has an empty sFinCode and is compared against every row of
            ' the group.
            If sFinCode <> "" Then
                strQuerry = strQuerry & " AND Fin_DataExtractExport_Tempt_Code <> '" & sFinCode & "'"
            End If

            dsDetail = clsConnection.gf_ExecuteDataset(strQuerry)

            With dsDetail
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any matching row counts as a duplicate. The error key depends on which
                        ' field was checked and is set on the textbox that was passed in.
                        If .Rows.Count > 0 Then
                            strErrorMessage = ""
                            If iType = 0 Then
                                strErrorMessage = clsError.resourcesError.GetString("RedundantName")
                            Else
                                strErrorMessage = clsError.resourcesError.GetString("InvalidDescriptionUsed")
                            End If
                            ErrorProvider.SetError(txtObj, strErrorMessage)
                            gf_Validate = False
                            GoTo ErrorFound
                        End If
                    End With
                End If
            End With
ErrorFound:
        Catch ex As Exception
            ' A failed query is reported with False as the second argument and counts as a failed
            ' check, so the caller's validation fails.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Saves a new template (empty sFinCode) or updates an existing one. For an update, the old
    ''' values are read for the audit trail and the detail rows are cleared first. Cash flow and
    ''' notes rows are then written again for the saved key.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef txtCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                  ByRef cboDataSource As DrateTix.FMerge_LookUp, _
                                  ByRef cboDataFormat As DrateTix.FMerge_LookUp, _
                                  ByRef cboPrimary As DrateTix.FMerge_LookUp, _
                                  ByRef cboSecondary As DrateTix.FMerge_LookUp, _
                                  ByRef txtNumber As DrateTix.FMerge_NumberBox, _
                                  ByRef chkCurrentYrDataOnly As CheckBox, _
                                  ByRef chkYearLeft As CheckBox, _
                                  ByRef cboSegmentType As DrateTix.FMerge_LookUp, _
                                  ByRef cboSegmentListing As DrateTix.FMerge_LookUp, _
                                  ByRef sFormName As String, _
                                  ByRef cboSegment As DrateTix.FMerge_LookUp, _
                                  ByRef cboBudgetPlan As DrateTix.FMerge_LookUp, _
                                  ByRef cboBudgetJrActual1 As DrateTix.FMerge_LookUp, _
                                  ByRef cboBudgetJrActual2 As DrateTix.FMerge_LookUp, _
                                  ByRef cboCFMethod As DrateTix.FMerge_LookUp, _
                                  ByRef chkPrimaryIntercoCF1 As CheckBox, _
                                  ByRef chkPrimaryIntercoCF2 As CheckBox, _
                                  ByRef chkPrimaryIntercoCF3 As CheckBox, _
                                  ByRef chkPrimaryIntercoCF4 As CheckBox, _
                                  ByRef chkPrimaryIntercoCF5 As CheckBox, _
                                  ByRef chkPrimaryIntercoCF6 As CheckBox, _
                                  ByRef chkPrimaryIntercoCF7 As CheckBox, _
                                  ByRef chkPrimaryIntercoCF8 As CheckBox, _
                                  ByRef chkPrimaryIntercoCF9 As CheckBox, _
                                  ByRef dgvNTFS As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef chkInterCoExcludeGrpJr As CheckBox, _
                                  ByRef chkChangePLDivtoRE As CheckBox, _
                                  ByRef chkExcludeAutoReversal As CheckBox) As Boolean

        Try
            Dim ParamFinCode As SqlParameter
            Dim ParamGroupCode As SqlParameter
            Dim ParamCode As SqlParameter
            Dim ParamDescription As SqlParameter
            Dim ParamDataSource As SqlParameter
            Dim ParamDataFormat As SqlParameter
            Dim ParamPrimaryRptGrpEntity As SqlParameter
            Dim ParamSecondaryRptGrpEntity As SqlParameter
            Dim ParamNumberOfYrQtrPeriod As SqlParameter
            Dim ParamCurrentYrDataOnly As SqlParameter
            Dim ParamLatestYrQtrPeriodLeft As SqlParameter
            Dim ParamSegmentType As SqlParameter
            Dim ParamSegmentListing As SqlParameter
            Dim ParamSegment As SqlParameter
            Dim ParamBudgetPlan As SqlParameter
            Dim ParamBudgetJrActual1 As SqlParameter
            Dim ParamBudgetJrActual2 As SqlParameter
            Dim ParamInterCoExcludeGrpJr As SqlParameter
            Dim ParamJrChangePLDivtoRE As SqlParameter
            Dim ParamJrExcludeAutoReversal As SqlParameter
            Dim ParamReturnFinCode As SqlParameter
            Dim strStoredProc As String
            Dim strAuditModuleCode As String = ""
            Dim strAuditNewData As String = ""
            Dim strOldCode As String = ""
            Dim strOldDataSourceCode As String = ""
            Dim strOldDataSource As String = ""
            Dim strOldDataFormatCode As String = ""
            Dim strOldDataFormat As String = ""

            ' Parameters are built fresh for every save, with code and description sized at 20 and
            ' 100 characters. The Int parameters later receive string values such as a lookup's
            ' ParameterID, which ADO.NET converts to integers when the command runs.
            ParamFinCode = New SqlParameter("@Fin_DataExtractExport_Tempt_Code", SqlDbType.Int)
            ParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            ParamCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            ParamDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            ParamDataSource = New SqlParameter("@DataSource", SqlDbType.Int)
            ParamDataFormat = New SqlParameter("@DataFormat", SqlDbType.Int)
            ParamPrimaryRptGrpEntity = New SqlParameter("@PrimaryRptGrpEntity", SqlDbType.Int)
            ParamSecondaryRptGrpEntity = New SqlParameter("@SecondaryRptGrpEntity", SqlDbType.Int)
            ParamNumberOfYrQtrPeriod = New SqlParameter("@NumberOfYrQtrPeriod", SqlDbType.Int)
            ParamCurrentYrDataOnly = New SqlParameter("@CurrentYrDataOnly", SqlDbType.Bit)
            ParamLatestYrQtrPeriodLeft = New SqlParameter("@LatestYrQtrPeriodLeft", SqlDbType.Bit)
            ParamSegmentType = New SqlParameter("@SegmentType", SqlDbType.Int)
            ParamSegmentListing = New SqlParameter("@SegmentListing", SqlDbType.Int)
            ParamSegment = New SqlParameter("@Segment", SqlDbType.Int)
            ParamBudgetPlan = New SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
            ParamBudgetJrActual1 = New SqlParameter("@BudgetJrActual1", SqlDbType.Int)
            ParamBudgetJrActual2 = New SqlParameter("@BudgetJrActual2", SqlDbType.Int)
            ParamInterCoExcludeGrpJr = New SqlParameter("@InterCoExcludeGrpJr", SqlDbType.Bit)
            ParamJrChangePLDivtoRE = New SqlParameter("@JrChangePLDivtoRE", SqlDbType.Bit)
            ParamJrExcludeAutoReversal = New SqlParameter("@JrExcludeAutoReversal", SqlDbType.Bit)
            ParamReturnFinCode = New SqlParameter("@Fin_DataExtractExportTemptReturnCode", SqlDbType.Int)


            ' Everything from here to the commit belongs to one transaction: audit entry, main
            ' row, detail clear, cash flow and notes. The failure paths roll it back.
            clsConnection.gf_BeginTrans()
            ' An empty sFinCode means a new template. The insert procedure is chosen, the key
            ' parameter gets 0 as a placeholder, and the return-code parameter becomes an output
            ' so it can receive the new key.
            If sFinCode = "" Then
                strStoredProc = "Finproc_M_DataExtractExport_TemptSetup_Consol_Insert"
                ParamReturnFinCode.Direction = ParameterDirection.Output
                ParamReturnFinCode.Value = ""
                ParamFinCode.Value = 0
                strAuditModuleCode = "Insert"
            Else
                ' The old code, data source and data format are read before the update runs so the
                ' audit text can show the earlier values next to the new ones.
                gf_RetrieveRecord(sFinCode, strOldCode, strOldDataSourceCode, strOldDataSource, strOldDataFormatCode, strOldDataFormat)
                ' Only changed values are recorded. Example: code ABC renamed to ABD with the same
                ' source and format gives the single line Code has been change from "ABC" to
                ' "ABD". An update that changes none of the three leaves strAuditNewData empty.
                If strOldCode <> txtCode.Text Then
                    strAuditNewData = "Code has been change from """ & strOldCode & """ to """ & txtCode.Text & """"
                End If

                ' Source and format are compared by their description text. Later lines are joined
                ' with vbCrLf so that each change sits on its own line in the audit text.
                If strOldDataSource <> Trim(cboDataSource.Text) Then
                    If strAuditNewData <> "" Then
                        strAuditNewData = strAuditNewData & vbCrLf
                    End If
                    strAuditNewData = strAuditNewData & "Data source has been change from """ & strOldDataSource & _
                                      """ to """ & Trim(cboDataSource.Text) & """"
                End If

                If strOldDataFormat <> Trim(cboDataFormat.Text) Then
                    If strAuditNewData <> "" Then
                        strAuditNewData = strAuditNewData & vbCrLf
                    End If
                    strAuditNewData = strAuditNewData & "Data format has been change from """ & strOldDataFormat & _
                                      """ to """ & Trim(cboDataFormat.Text) & """"
                End If

                ' The update procedure receives the existing key through ParamFinCode, which is
                ' the same parameter the insert path sets to 0.
                strStoredProc = "Finproc_M_DataExtractExport_TemptSetup_Consol_Update"
                ParamFinCode.Value = sFinCode
                strAuditModuleCode = "Update"
                ' With bAll False this call clears only the template's detail rows and opens no
                ' transaction of its own. It runs inside the transaction begun above, so the cash
                ' flow and notes rows can be inserted fresh below without duplicates.
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    clsConnection.gf_RollbackTrans()
                    GoTo ErrorFound
                End If
            End If

            ' From here both paths fill the same parameters. Code and description are stored
            ' trimmed.
            ParamGroupCode.Value = GroupId
            ParamCode.Value = Trim(txtCode.Text)
            ParamDescription.Value = Trim(txtDescription.Text)
            ' Data source, data format and primary are read by ParameterID without a visibility
            ' test. gf_Validate requires all three, so they are expected to hold a selection here.
            ParamDataSource.Value = cboDataSource.Text("ParameterID")
            ParamDataFormat.Value = cboDataFormat.Text("ParameterID")
            ParamPrimaryRptGrpEntity.Value = cboPrimary.Text("ParameterID")
            ' A hidden control saves 0 rather than whatever it still holds. Hidden options then do
            ' not leak into the stored template.
            If cboSecondary.Visible = True Then
                ParamSecondaryRptGrpEntity.Value = cboSecondary.Text("ParameterID")
            Else
                ParamSecondaryRptGrpEntity.Value = 0
            End If
            ' IsDBNumberNull converts the period count here, the same function gf_Validate uses
            ' for its limit checks, so the saved number is the one that was checked.
            If txtNumber.Visible = True Then
                ParamNumberOfYrQtrPeriod.Value = IsDBNumberNull(txtNumber.Text)
            Else
                ParamNumberOfYrQtrPeriod.Value = 0
            End If
            ' Checkbox values go to Bit parameters as True or False.
            If chkYearLeft.Visible = True Then
                ParamLatestYrQtrPeriodLeft.Value = chkYearLeft.Checked
            Else
                ParamLatestYrQtrPeriodLeft.Value = 0
            End If
            If chkCurrentYrDataOnly.Visible = True Then
                ParamCurrentYrDataOnly.Value = chkCurrentYrDataOnly.Checked
            Else
                ParamCurrentYrDataOnly.Value = 0
            End If
            ' Segment type, listing and segment each save 0 when hidden. This matches validation,
            ' which also skips hidden segment controls.
            If cboSegmentType.Visible Then
                ParamSegmentType.Value = cboSegmentType.Text("ParameterID")
            Else
                ParamSegmentType.Value = 0
            End If
            ' The listing key is read from Fin_SegmentationCode, the alias both segment listing
            ' queries use.
            If cboSegmentListing.Visible Then
                ParamSegmentListing.Value = cboSegmentListing.Text("Fin_SegmentationCode")
            Else
                ParamSegmentListing.Value = 0
            End If
            If cboSegment.Visible Then
                ParamSegment.Value = cboSegment.Text("ParameterID")
            Else
                ParamSegment.Value = 0
            End If
            ' The budget plan key is read through Fin_BudgetPlan_Code, the key column of its
            ' lookup query, not through ParameterID.
            If cboBudgetPlan.Visible Then
                ParamBudgetPlan.Value = cboBudgetPlan.Text("Fin_BudgetPlan_Code")
            Else
                ParamBudgetPlan.Value = 0
            End If
            If cboBudgetJrActual1.Visible Then
                ParamBudgetJrActual1.Value = cboBudgetJrActual1.Text("ParameterID")
            Else
                ParamBudgetJrActual1.Value = 0
            End If
            If cboBudgetJrActual2.Visible Then
                ParamBudgetJrActual2.Value = cboBudgetJrActual2.Text("ParameterID")
            Else
                ParamBudgetJrActual2.Value = 0
            End If
            ' This flag is kept only for formats 6120, 6130, 6250 and 6280. For every other format
            ' it is stored as 0 whatever the checkbox shows.
            If (ParamDataFormat.Value = "6120" Or ParamDataFormat.Value = "6130" Or ParamDataFormat.Value = "6250" Or ParamDataFormat.Value = "6280") Then
                ParamInterCoExcludeGrpJr.Value = chkInterCoExcludeGrpJr.Checked
            Else
                ParamInterCoExcludeGrpJr.Value = 0
            End If
            ' Both journal flags are kept only for format 1430 and stored as 0 otherwise.
            If ParamDataFormat.Value = "1430" Then
                ParamJrChangePLDivtoRE.Value = chkChangePLDivtoRE.Checked
                ParamJrExcludeAutoReversal.Value = chkExcludeAutoReversal.Checked
            Else
                ParamJrChangePLDivtoRE.Value = 0
                ParamJrExcludeAutoReversal.Value = 0
            End If

            ' The audit entry is written before the insert or update procedure, inside the same
            ' transaction.
            If gf_AuditTrialInsert(sFormName, "", "", "", ParamCode.Value, "", _
                                   "", "", "", Trim(cboDataSource.Text), Trim(cboDataFormat.Text), "", "", _
                                   strAuditNewData, strAuditModuleCode, True, "") = False Then
                ' Rolling back here also undoes the detail rows cleared earlier in an update. The
                ' result is never set True on this path, so the function returns False.
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                GoTo ErrorFound
            End If

            ' The return-code parameter is passed only for an insert, where it is an output. For
            ' an update, Nothing is passed in its place.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProc, ParamFinCode, _
                                                    ParamGroupCode, ParamCode, ParamDescription, ParamDataSource, _
                                                    ParamDataFormat, ParamPrimaryRptGrpEntity, ParamSecondaryRptGrpEntity, _
                                                    ParamNumberOfYrQtrPeriod, ParamCurrentYrDataOnly, _
                                                    ParamLatestYrQtrPeriodLeft, ParamSegmentType, ParamSegmentListing, _
                                                    ParamSegment, ParamBudgetPlan, ParamBudgetJrActual1, _
                                                    ParamBudgetJrActual2, ParamInterCoExcludeGrpJr, ParamJrChangePLDivtoRE, _
                                                    ParamJrExcludeAutoReversal, _
                                                    IIf(sFinCode = "", ParamReturnFinCode, Nothing))
            If sFinCode = "" Then
                ' A new template's key exists only once the insert procedure has filled the output
                ' parameter. The cash flow and notes rows below must be written after this line.
                ParamFinCode.Value = ParamReturnFinCode.Value
            End If

            ' Cash flow and notes settings are saved under the template key. For an insert, that
            ' key is the one just returned by the procedure.
            If pf_SaveCashFlowSetting(ParamFinCode.Value, ParamDataFormat.Value, _
                                        cboCFMethod, chkPrimaryIntercoCF1, chkPrimaryIntercoCF2, chkPrimaryIntercoCF3, _
                                         chkPrimaryIntercoCF4, chkPrimaryIntercoCF5, chkPrimaryIntercoCF6, chkPrimaryIntercoCF7, _
                                         chkPrimaryIntercoCF8, chkPrimaryIntercoCF9) = False Then
                clsConnection.gf_RollbackTrans()
                GoTo ErrorFound
            End If

            ' Notes rows are written after the cash flow row, under the same key.
            ' pf_SaveCashFlowSetting and pf_SaveNTFSSetting return False instead of raising, so
            ' their failures are rolled back on these lines rather than in the Catch block.
            If pf_SaveNTFSSetting(ParamFinCode.Value, ParamDataFormat.Value, dgvNTFS) = False Then
                clsConnection.gf_RollbackTrans()
                GoTo ErrorFound
            End If

            ' Commit is reached only when the audit entry, the main procedure and both detail
            ' writes have finished without a failure.
            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True
            Exit Function
ErrorFound:
        Catch ex As Exception
            ' An exception from any step, including the main stored procedure, rolls back
            ' everything since gf_BeginTrans and is shown through the error handler.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Inserts the cash flow row for one template key. The CF method comes from its lookup's
    ''' ParameterID and the nine flags straight from their checkboxes. An update has already had its
    ''' detail rows cleared by gf_DeleteRecord, so the insert procedure serves both the new and the
    ''' edit path.
    ''' </summary>
    Private Function pf_SaveCashFlowSetting(ByRef sFinCode As String, ByRef sDataFormat As String, _
                                               ByRef cboCFMethod As DrateTix.FMerge_LookUp, _
                                               ByRef chkPrimaryIntercoCF1 As CheckBox, _
                                               ByRef chkPrimaryIntercoCF2 As CheckBox, _
                                               ByRef chkPrimaryIntercoCF3 As CheckBox, _
                                               ByRef chkPrimaryIntercoCF4 As CheckBox, _
                                               ByRef chkPrimaryIntercoCF5 As CheckBox, _
                                               ByRef chkPrimaryIntercoCF6 As CheckBox, _
                                               ByRef chkPrimaryIntercoCF7 As CheckBox, _
                                               ByRef chkPrimaryIntercoCF8 As CheckBox, _
                                               ByRef chkPrimaryIntercoCF9 As CheckBox) As Boolean
        Try
            Dim sStoredProc As String
            Dim ParamFinCode As SqlParameter
            Dim ParamCFMethod As SqlParameter
            Dim ParamPrimaryCF1 As SqlParameter
            Dim ParamPrimaryCF2 As SqlParameter
            Dim ParamPrimaryCF3 As SqlParameter
            Dim ParamPrimaryCF4 As SqlParameter
            Dim ParamPrimaryCF5 As SqlParameter
            Dim ParamPrimaryCF6 As SqlParameter
            Dim ParamPrimaryCF7 As SqlParameter
            Dim ParamPrimaryCF8 As SqlParameter
            Dim ParamPrimaryCF9 As SqlParameter

            ' Starting True means a format without cash flow settings counts as success.
            pf_SaveCashFlowSetting = True

            ' Cash flow settings are stored only for formats 5200, 5500, 5620 and 5630. Other
            ' formats write nothing and still return True.
            If sDataFormat = "5200" Or sDataFormat = "5500" Or sDataFormat = "5620" Or sDataFormat = "5630" Then
                ' Example: format 5500 writes one row here, while 4100 skips the block and returns
                ' True with nothing written.
                sStoredProc = "Finproc_M_DataExtractExport_TemptSetup_CashFlow_Insert"
                ParamFinCode = New SqlParameter("@Fin_DataExtractExport_Tempt_Code", SqlDbType.Int)
                ParamCFMethod = New SqlParameter("@CFMethod", SqlDbType.Int)
                ParamPrimaryCF1 = New SqlParameter("@PrimaryIntercoCF1", SqlDbType.Bit)
                ParamPrimaryCF2 = New SqlParameter("@PrimaryIntercoCF2", SqlDbType.Bit)
                ParamPrimaryCF3 = New SqlParameter("@PrimaryIntercoCF3", SqlDbType.Bit)
                ParamPrimaryCF4 = New SqlParameter("@PrimaryIntercoCF4", SqlDbType.Bit)
                ParamPrimaryCF5 = New SqlParameter("@PrimaryIntercoCF5", SqlDbType.Bit)
                ParamPrimaryCF6 = New SqlParameter("@PrimaryIntercoCF6", SqlDbType.Bit)
                ParamPrimaryCF7 = New SqlParameter("@PrimaryIntercoCF7", SqlDbType.Bit)
                ParamPrimaryCF8 = New SqlParameter("@PrimaryIntercoCF8", SqlDbType.Bit)
                ParamPrimaryCF9 = New SqlParameter("@PrimaryIntercoCF9", SqlDbType.Bit)

                ParamFinCode.Value = sFinCode
                ParamCFMethod.Value = cboCFMethod.Text("ParameterID")
                ParamPrimaryCF1.Value = chkPrimaryIntercoCF1.Checked
                ParamPrimaryCF2.Value = chkPrimaryIntercoCF2.Checked
                ParamPrimaryCF3.Value = chkPrimaryIntercoCF3.Checked
                ParamPrimaryCF4.Value = chkPrimaryIntercoCF4.Checked
                ParamPrimaryCF5.Value = chkPrimaryIntercoCF5.Checked
                ParamPrimaryCF6.Value = chkPrimaryIntercoCF6.Checked
                ParamPrimaryCF7.Value = chkPrimaryIntercoCF7.Checked
                ParamPrimaryCF8.Value = chkPrimaryIntercoCF8.Checked
                ParamPrimaryCF9.Value = chkPrimaryIntercoCF9.Checked

                ' Runs while the transaction begun in gf_SaveRecord is open. Any exception leaves
                ' through the Catch block with False.
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProc, _
                                                        ParamFinCode, ParamCFMethod, ParamPrimaryCF1, _
                                                        ParamPrimaryCF2, ParamPrimaryCF3, ParamPrimaryCF4, ParamPrimaryCF5, _
                                                        ParamPrimaryCF6, ParamPrimaryCF7, ParamPrimaryCF8, ParamPrimaryCF9)
            End If
            Exit Function
        Catch ex As Exception
            ' An exception becomes False so the caller rolls back the whole save.
            pf_SaveCashFlowSetting = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Inserts one notes link row for each ticked template in the grid, but only for the nineteen
    ''' formats listed below. Other formats write nothing and return True. An exception returns
    ''' False, which makes gf_SaveRecord roll back.
    ''' </summary>
    Private Function pf_SaveNTFSSetting(ByRef sFinCode As String, ByRef sDataFormat As String, _
                                        ByRef dgvNTFS As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strStoredProc As String
            Dim ParamFinCode As SqlParameter
            Dim ParamNTFSFinCode As SqlParameter

            pf_SaveNTFSSetting = True

            ' ------------------------------ NTFS Save -------------------------------
            If sDataFormat = "4100" Or sDataFormat = "4220" Or sDataFormat = "4250" Or sDataFormat = "4260" Or _
                sDataFormat = "4315" Or sDataFormat = "4335" Or sDataFormat = "4365" Or sDataFormat = "4430" Or _
                sDataFormat = "4460" Or sDataFormat = "4480" Or sDataFormat = "4525" Or sDataFormat = "4545" Or _
                sDataFormat = "4575" Or sDataFormat = "4620" Or sDataFormat = "4650" Or sDataFormat = "4680" Or _
                sDataFormat = "4715" Or sDataFormat = "4765" Or sDataFormat = "4785" Then
                ' This format list must match the one in the notes check of gf_Validate. Otherwise
                ' a template could pass validation with no notes saved, or the reverse.
                strStoredProc = "Finproc_M_DataExtractExport_TemptSetup_Notes_Insert"
                ParamFinCode = New SqlParameter("@Fin_DataExtractExport_Tempt_Code", SqlDbType.Int)
                ParamNTFSFinCode = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)

                ParamFinCode.Value = sFinCode
                With dgvNTFS
                    ' The procedure is called once per ticked row. The same parameter objects are
                    ' reused with only the notes code changed.
                    For intRow As Integer = 0 To .Rows.Count - 1
                        If .Rows(intRow).Cells("Select").Value = True Then
                            ' The key comes from the hidden Fin_Notes_Code column. Example: ticks
                            ' on the rows holding 7 and 9 produce two procedure calls, one per
                            ' notes code, both under the same template key.
                            ParamNTFSFinCode.Value = .Rows(intRow).Cells("Fin_Notes_Code").Value

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                                    strStoredProc, ParamFinCode, ParamNTFSFinCode)
                        End If
                    Next
                End With
            End If

            Exit Function
        Catch ex As Exception
            pf_SaveNTFSSetting = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' A template referenced in M_DataExtractExport_TemptPack_Consol_Detail cannot be deleted. An
    ''' empty key returns True without querying.
    ''' </summary>
    Public Function gf_DeleteValidation(ByRef sFinCode As String) As Boolean
        Try
            gf_DeleteValidation = True
            Dim sQuerry As String = ""
            Dim dsCheck As New DataSet

            If sFinCode = "" Then
                GoTo ErrorFound
            End If

            ' Any row that references the key in the pack detail table blocks the delete, however
            ' many such rows there are.
            sQuerry = "SELECT * FROM M_DataExtractExport_TemptPack_Consol_Detail WITH (NOLOCK) WHERE Fin_DataExtractExport_Tempt_Code = '" & _
                      sFinCode & "'"
            dsCheck = clsConnection.gf_ExecuteDataset(sQuerry)
            With dsCheck
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        ' The message is raised here, so the caller only needs to stop on False.
                        gclsError.gf_ErrorHandler("MainCategoryUsed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        gf_DeleteValidation = False
                        GoTo ErrorFound
                    End If
                End If
            End With

ErrorFound:
        Catch ex As Exception
            ' An exception also blocks the delete, but without a message.
            gf_DeleteValidation = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Fills the ByRef outputs for the audit text. When no row matches, the outputs keep whatever
    ''' the caller passed in. Any exception is swallowed.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                       ByRef sCode As String, _
                                       ByRef sDataSourceCode As String, _
                                       ByRef sDataSourceDesc As String, _
                                       ByRef sDataFormatCode As String, _
                                       ByRef sDataFormatDesc As String) As Boolean
        Try
            Dim strSelect As String
            Dim dsDetail As New DataSet

            ' Uses the same joins as the summary grid, plus the key filter. Because they are inner
            ' joins, a template whose source or format parameter row is missing returns no row,
            ' and the outputs stay unchanged.
            strSelect = "SELECT Code, A.Description, A.DataSource, B.Description AS DataSourceDesc, " & _
                        "       A.DataFormat, C.Description AS DataFormatDesc " & _
                        "FROM M_DataExtractExport_TemptSetup_Consol A WITH (NOLOCK) " & _
                        "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
                        "     A.DataSource = B.ParameterID " & _
                        "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON A.DataFormat = C.ParameterID " & _
                        "WHERE GroupCode = '" & clsData.GroupId & "' AND B.ParameterType = 'DataExtractExportSource' AND " & _
                        "      C.ParameterType = 'DataExtractExportDataFormat' AND Fin_DataExtractExport_Tempt_Code = '" & _
                        sFinCode & "'"
            dsDetail = clsConnection.gf_ExecuteDataset(strSelect)
            With dsDetail
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is read. Each output is a ByRef string, so the
                            ' column values are converted to text on assignment.
                            sCode = .Rows(0).Item("Code")
                            sDataSourceCode = .Rows(0).Item("DataSource")
                            sDataSourceDesc = .Rows(0).Item("DataSourceDesc")
                            sDataFormatCode = .Rows(0).Item("DataFormat")
                            sDataFormatDesc = .Rows(0).Item("DataFormatDesc")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' With bAll True this is a full delete: it opens its own transaction, writes a Delete audit
    ''' entry, clears the detail rows and removes the main row. With bAll False it only clears the
    ''' detail rows and relies on the caller's transaction.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Try
            gf_DeleteRecord = True
            Dim ParamFinCode As SqlParameter
            Dim strStoredProc As String
            Dim strOldCode As String = ""
            Dim strDataSource As String = ""
            Dim strCode As String = ""
            Dim strDataFormat As String = ""
            Dim strDesc As String = ""

            ' An empty key returns True and touches nothing.
            If sFinCode = "" Then
                GoTo ErrorFound
            End If

            ' Only a full delete opens a transaction here. In detail-only mode the caller already
            ' holds one.
            If bAll = True Then
                clsConnection.gf_BeginTrans()
            End If

            ParamFinCode = New SqlParameter("@Fin_DataExtractExport_Tempt_Code", SqlDbType.Int)

            ' The same key parameter object is passed to both the detail delete and the main
            ' delete procedure.
            ParamFinCode.Value = sFinCode

            strStoredProc = "Finproc_M_DataExtractExport_TemptSetup_Detail_Delete"
            ' The detail rows are removed before the main row, in both modes.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProc, ParamFinCode)

            If bAll = True Then
                ' Argument order differs from the names. strCode receives the data source
                ' description and strDesc the data format description. These go into the same
                ' audit positions the save path fills from the two lookups' text.
                gf_RetrieveRecord(sFinCode, strOldCode, strDataSource, strCode, strDataFormat, strDesc)

                ' The audit entry is written before the main row is removed. If it fails, the
                ' detail rows cleared above are rolled back with it.
                If gf_AuditTrialInsert(sFormName, "", "", "", strOldCode, "", "", "", "", strCode, strDesc, _
                                       "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    GoTo ErrorFound
                End If

                strStoredProc = "Finproc_M_DataExtractExport_TemptSetup_Consol_Delete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProc, ParamFinCode)
            End If

            If bAll = True Then
                clsConnection.gf_CommitTrans()
            End If

            ' Both modes reach this line. With bAll False nothing is committed here, and the
            ' caller decides whether to commit.
            gf_DeleteRecord = True
ErrorFound:
        Catch ex As Exception
            ' Rollback happens only when this method began the transaction. With bAll False, the
            ' save path rolls back on the False result.
            If bAll = True Then
                clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Loads a saved template into the form. The LEFT JOIN keeps templates that have no cash flow
    ''' row, and ISNULL turns their missing cash flow values into 0 so the checkboxes get False.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef txtCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                      ByRef cboDataSource As DrateTix.FMerge_LookUp, _
                                      ByRef cboDataFormat As DrateTix.FMerge_LookUp, _
                                      ByRef cboPrimary As DrateTix.FMerge_LookUp, _
                                      ByRef cboSecondary As DrateTix.FMerge_LookUp, _
                                      ByRef txtNumber As DrateTix.FMerge_NumberBox, _
                                      ByRef chkCurrentYrDataOnly As CheckBox, _
                                      ByRef chkYearLeft As CheckBox, _
                                      ByRef cboSegmentType As DrateTix.FMerge_LookUp, _
                                      ByRef cboSegmentListing As DrateTix.FMerge_LookUp, _
                                      ByRef cboSegment As DrateTix.FMerge_LookUp, _
                                      ByRef cboBudgetPlan As DrateTix.FMerge_LookUp, _
                                      ByRef cboBudgetJrActual1 As DrateTix.FMerge_LookUp, _
                                      ByRef cboBudgetJrActual2 As DrateTix.FMerge_LookUp, _
                                      ByRef cboCFMethod As DrateTix.FMerge_LookUp, _
                                      ByRef chkPrimaryCFExcludeAll As CheckBox, _
                                      ByRef chkPrimaryIntercoCF1 As CheckBox, _
                                      ByRef chkPrimaryIntercoCF2 As CheckBox, _
                                      ByRef chkPrimaryIntercoCF3 As CheckBox, _
                                      ByRef chkPrimaryIntercoCF4 As CheckBox, _
                                      ByRef chkPrimaryIntercoCF5 As CheckBox, _
                                      ByRef chkPrimaryIntercoCF6 As CheckBox, _
                                      ByRef chkPrimaryIntercoCF7 As CheckBox, _
                                      ByRef chkPrimaryIntercoCF8 As CheckBox, _
                                      ByRef chkPrimaryIntercoCF9 As CheckBox, _
                                      ByRef dgvNTFS As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef chkInterCoExcludeGrpJr As CheckBox, _
                                      ByRef chkChangePLDivtoRE As CheckBox, _
                                      ByRef chkExcludeAutoReversal As CheckBox) As Boolean
        Try
            Dim strSelect As String
            Dim dsDetail As New DataSet

            ' The result starts True and turns False only when an exception is caught.
            gf_RetrieveRecord = True

            strSelect = "SELECT A.*, ISNULL(CFMethod,0) AS CFMethod, ISNULL(PrimaryIntercoCF1,0) AS PrimaryIntercoCF1, " & _
                        "       ISNULL(PrimaryIntercoCF2,0) AS PrimaryIntercoCF2, ISNULL(PrimaryIntercoCF3,0) AS PrimaryIntercoCF3, " & _
                        "       ISNULL(PrimaryIntercoCF4,0) AS PrimaryIntercoCF4, ISNULL(PrimaryIntercoCF5,0) AS PrimaryIntercoCF5, " & _
                        "       ISNULL(PrimaryIntercoCF6,0) AS PrimaryIntercoCF6, ISNULL(PrimaryIntercoCF7,0) AS PrimaryIntercoCF7, " & _
                        "       ISNULL(PrimaryIntercoCF8,0) AS PrimaryIntercoCF8, ISNULL(PrimaryIntercoCF9,0) AS PrimaryIntercoCF9 " & _
                        "FROM M_DataExtractExport_TemptSetup_Consol A WITH (NOLOCK) " & _
                        "LEFT JOIN " & _
                        "     M_DataExtractExport_TemptSetup_CashFlow B WITH (NOLOCK) ON " & _
                        "     A.Fin_DataExtractExport_Tempt_Code = ISNULL(B.Fin_DataExtractExport_Tempt_Code, 0) " & _
                        "WHERE A.Fin_DataExtractExport_Tempt_Code = '" & sFinCode & "'"
            dsDetail = clsConnection.gf_ExecuteDataset(strSelect)
            With dsDetail
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' When the key matches no template, none of the form's fields are changed,
                        ' but the notes grid below is still rebuilt with nothing ticked.
                        If .Rows.Count > 0 Then
                            With cboDataFormat
                                ' The data format lookup is enabled before the helper sets it up
                                ' again together with the data source.
                                .Enabled = True
                            End With
                            ' The data source and data format lookups are set up again before
                            ' ReturnID is called. The saved IDs can then be selected in them.
                            pclsDataExtractExportTemptSetupCommon.gf_IntializeForm(cboDataSource, cboDataFormat)

                            With .Rows(0)
                                ' Text fields are trimmed. Each lookup is positioned by ReturnID
                                ' on the column it is saved from: ParameterID for the parameter
                                ' lookups, Fin_SegmentationCode for the listing and
                                ' Fin_BudgetPlan_Code for the budget plan.
                                txtCode.Text = Trim(IsDBStrNull(.Item("Code")))
                                txtDescription.Text = Trim(IsDBStrNull(.Item("Description")))
                                cboDataSource.ReturnID(IsDBStrNull(.Item("DataSource")), "ParameterID")
                                cboDataFormat.ReturnID(IsDBStrNull(.Item("DataFormat")), "ParameterID")
                                cboPrimary.ReturnID(IsDBStrNull(.Item("PrimaryRptGrpEntity")), "ParameterID")
                                cboSecondary.ReturnID(IsDBStrNull(.Item("SecondaryRptGrpEntity")), "ParameterID")
                                ' A False second argument means zero decimal places, so a stored
                                ' 12 shows as "12".
                                txtNumber.Text = FormatNumber(Trim(IsDBNumberNull(.Item("NumberOfYrQtrPeriod"))), False)
                                ' Checkbox states are assigned straight from the stored Bit
                                ' columns.
                                chkCurrentYrDataOnly.Checked = .Item("CurrentYrDataOnly")
                                chkYearLeft.Checked = .Item("LatestYrQtrPeriodLeft")

                                cboSegmentType.ReturnID(IsDBStrNull(.Item("SegmentType")), "ParameterID")
                                ' ReturnID searches the listing's current query. The listing must
                                ' therefore already point at industries or countries for the saved
                                ' segment type, or the saved key may not be found.
                                cboSegmentListing.ReturnID(IsDBStrNull(.Item("SegmentListing")), "Fin_SegmentationCode")
                                cboSegment.ReturnID(IsDBStrNull(.Item("Segment")), "ParameterID")

                                cboBudgetPlan.ReturnID(IsDBStrNull(.Item("Fin_BudgetPlan_Code")), "Fin_BudgetPlan_Code")
                                cboBudgetJrActual1.ReturnID(IsDBStrNull(.Item("BudgetJrActual1")), "ParameterID")
                                cboBudgetJrActual2.ReturnID(IsDBStrNull(.Item("BudgetJrActual2")), "ParameterID")

                                ' A template without a cash flow row gets CFMethod 0 from ISNULL,
                                ' so ReturnID is asked for ParameterID "0".
                                cboCFMethod.ReturnID(IsDBStrNull(.Item("CFMethod")), "ParameterID")
                                ' When all nine flags are set, only the Exclude All box is ticked
                                ' and the nine individual boxes are left as they are.
                                If .Item("PrimaryIntercoCF1") = True And .Item("PrimaryIntercoCF2") = True And _
                                   .Item("PrimaryIntercoCF3") = True And .Item("PrimaryIntercoCF4") = True And _
                                   .Item("PrimaryIntercoCF5") = True And .Item("PrimaryIntercoCF6") = True And _
                                   .Item("PrimaryIntercoCF7") = True And .Item("PrimaryIntercoCF8") = True And _
                                   .Item("PrimaryIntercoCF9") = True Then
                                    chkPrimaryCFExcludeAll.Checked = True
                                Else
                                    chkPrimaryCFExcludeAll.Checked = False
                                    chkPrimaryIntercoCF1.Checked = .Item("PrimaryIntercoCF1")
                                    chkPrimaryIntercoCF2.Checked = .Item("PrimaryIntercoCF2")
                                    chkPrimaryIntercoCF3.Checked = .Item("PrimaryIntercoCF3")
                                    chkPrimaryIntercoCF4.Checked = .Item("PrimaryIntercoCF4")
                                    chkPrimaryIntercoCF5.Checked = .Item("PrimaryIntercoCF5")
                                    chkPrimaryIntercoCF6.Checked = .Item("PrimaryIntercoCF6")
                                    chkPrimaryIntercoCF7.Checked = .Item("PrimaryIntercoCF7")
                                    chkPrimaryIntercoCF8.Checked = .Item("PrimaryIntercoCF8")
                                    chkPrimaryIntercoCF9.Checked = .Item("PrimaryIntercoCF9")
                                End If

                                ' These flags are read as stored. Save writes 0 for formats that
                                ' do not use them, so such templates load with these boxes
                                ' unticked.
                                chkInterCoExcludeGrpJr.Checked = .Item("InterCoExcludeGrpJr")
                                chkChangePLDivtoRE.Checked = .Item("JrChangePLDivtoRE")
                                chkExcludeAutoReversal.Checked = .Item("JrExcludeAutoReversal")
                            End With
                        End If
                    End With
                End If
            End With

            ' ----------------------- NTFS ---------------------------
            gf_IntializeNTFSDGV(dgvNTFS)
            ' Saved notes links are read by template key only. The grid rebuilt just above limits
            ' what can be ticked to the current group's notes templates.
            strSelect = "SELECT Fin_Notes_Code FROM M_DataExtractExport_TemptSetup_Notes WITH (NOLOCK) " & _
                        "WHERE Fin_DataExtractExport_Tempt_Code = '" & sFinCode & "'"
            ' The same DataSet variable is reused for the notes query.
            dsDetail.Dispose()
            dsDetail = clsConnection.gf_ExecuteDataset(strSelect)
            With dsDetail
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Each saved code is compared against every grid row. Example: saved
                            ' codes 7 and 9 with grid rows 5, 7 and 9 tick the second and third
                            ' rows. A saved code with no grid row ticks nothing.
                            For intRow As Integer = 0 To .Rows.Count - 1
                                If dgvNTFS.Rows.Count > 0 Then
                                    For intCol As Integer = 0 To dgvNTFS.Rows.Count - 1
                                        ' Nested loop over saved codes and grid rows; a grid row
                                        ' is ticked when its hidden Fin_Notes_Code matches.
                                        If .Rows(intRow).Item("Fin_Notes_Code") = dgvNTFS.Rows(intCol).Cells("Fin_Notes_Code").Value Then
                                            dgvNTFS.Rows(intCol).Cells("Select").Value = True
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' A failure while loading fields or ticking notes is shown and returns False. Fields
            ' already filled before the failure stay filled.
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
            Exit Function
        End Try
    End Function

End Class
