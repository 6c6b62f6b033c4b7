' Builds, saves, reloads and runs batches of notes report exports from one form's controls.
' gf_IntializeForm points each lookup at its SQL and builds the default file name, and
' gf_dgvInitialize loads the notes grid and adds Progress, Status and Select columns that
' validate, save, retrieve and export look up by name, so the grid must be set up first. Save and
' retrieve move the batch settings and ticked Fin_Notes_Code values between the controls and the
' batch tables through the inherited data helpers, with save inside one transaction. gf_ExportRpt
' is called once per grid row: it renders one note to its own .xls, then uses Excel interop to
' copy that sheet into an existing master .xlsx, updating the row's Status and Progress at each
' step.
Imports System.Data.SqlClient
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError

''' <summary>
''' Form logic for notes (NTFS) export batches: pickers, validation, saving and loading batches,
''' and the per-note export into one master workbook ("Reporting Pack 2").
''' </summary>
Public Class clsRptPackageNTFSBatch
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Report renderer used only by gf_ExportRpt, which has it write each note's dataset to an
    ''' Excel file in the chosen folder.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Shared checks used by validate and save: the location check and gf_ValidateCommonCopy, whose
    ''' False result validate reports as SelectRecordProceed and which decides whether save inserts
    ''' anything.
    ''' </summary>
    Dim pclsRptPackageCommon As New clsRptPackageCommon
    ''' <summary>
    ''' Period helper that gf_ExportRpt asks for the EndDate of the chosen period code.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod

#Region "Generated Code"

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

#End Region

    ''' <summary>
    ''' Sets connection, base query, where clause, ordering and shown column on each picker; no
    ''' lookup query is run by this method. GroupId scopes the group, entity and batch lists to the
    ''' current group.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                               ByRef lblFromPeriod As System.Windows.Forms.Label, _
                                               ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                               ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                               ByRef cboTransaction As DrateTix.FMerge_LookUp, _
                                               ByRef cboCategory As DrateTix.FMerge_LookUp, _
                                               ByRef cboView As DrateTix.FMerge_LookUp, _
                                               ByRef cboBatch As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' The period picker is filled by the inherited helper with the period type "Monthly".
            gf_retrieveLookUpPeriod(cboFromPeriod, "Monthly")
            lblFromPeriod.Text = "Period"

            ' Only entities flagged IsGroup are offered as consolidation groups.
            With cboGroup
                .ConnectionString = strConnection
                ' The group list takes Description from M_Entity_Details, while the entity picker
                ' below reads Description from M_Entity_Main.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description " & _
                             "FROM M_Entity_Main WITH (NOLOCK) " & _
                             "INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                             "ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' IsGroup is compared with the text 'True', so only rows holding that value are
                ' offered.
                .WhereClause = "WHERE M_Entity_Main.Group_Code = '" & GroupId & "' AND M_Entity_Main.IsGroup = 'True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                ' Description is the shown text; elsewhere Text("Fin_Entity_Main_Code") is used to
                ' read the chosen row's code.
                .ReturnValue = "Description"
            End With

            With cboEntity
                .ConnectionString = strConnection
                ' Every entity of the group is listed here, with no IsGroup filter, so a group
                ' entity can also be picked as a single entity.
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "WHERE Group_Code = '" & GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            ' The three detail pickers differ only in the ParameterType they filter
            ' M_SystemParameter on.
            Call pf_IntializeParameterLookUp(cboTransaction, "NTFSRptTransaction")
            Call pf_IntializeParameterLookUp(cboCategory, "NTFSRptCategory")
            Call pf_IntializeParameterLookUp(cboView, "Notes_Report_Criteria")

            With cboBatch
                .ConnectionString = strConnection
                .SetQuerry = "SELECT BatchName AS Description FROM Rpt_Package_NTFS_Batch_Main WITH (NOLOCK)"
                ' ORDER BY is appended to the where clause here instead of being set through
                ' OrderBy.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' ORDER BY BatchName"
                .ReturnValue = "Description"
                ' Text validation is off only for the batch box; its text is the batch name that
                ' validation checks and retrieve looks up, including a name that is not yet in the
                ' table.
                .AllowTextValidating = False
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' The three detail pickers list the system parameters of one type; the form hides
    ''' ParameterType, ParameterID and RowNo and keeps Description.
    ''' </summary>
    Private Sub pf_IntializeParameterLookUp(ByRef cboLookUp As DrateTix.FMerge_LookUp, ByVal sParameterType As String)
        With cboLookUp
            .ConnectionString = strConnection
            ' ROW_NUMBER numbers the rows of one type in ParameterID order, for example IDs 4, 9
            ' and 12 get RowNo 1, 2 and 3.
            .SetQuerry = "SELECT ParameterType, ParameterID, ROW_NUMBER() OVER (ORDER BY ParameterID) AS RowNo, Description " & _
                         "FROM M_SystemParameter WITH (NOLOCK) "
            .WhereClause = "WHERE ParameterType = '" & sParameterType & "'"
            ' Save reads Text("ParameterID") from these pickers and retrieve restores them with
            ' ReturnID on ParameterID, so ParameterID must stay in the query.
            .ReturnValue = "Description"
        End With
    End Sub

    ''' <summary>
    ''' Lists the notes set up for the group and adds Progress, Status and Select after them.
    ''' Those names are used in validate, save, retrieve and export.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dsDS As DataSet
            Dim SqlPRMGroupCode As SqlParameter
            Dim iCol As Integer

            SqlPRMGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            SqlPRMGroupCode.Value = GroupId
            ' The result must hold Notes_Main_Code, Notes_Main_Description and Fin_Notes_Code;
            ' save, retrieve and export read these columns by name.
            dsDS = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_M_NotesV2_Setup_MainSelect", SqlPRMGroupCode)

            With dgvSummary
                ' Clearing before rebinding drops the Progress, Status and Select columns a
                ' previous call added, so calling this again does not duplicate them.
                .Columns.Clear()
                .DataSource = dsDS.Tables(0)
                .Refresh()

                ' All bound columns are hidden first, so Fin_Notes_Code stays in the grid for save
                ' and retrieve without being shown.
                For iCol = 0 To .Columns.Count - 1
                    .Columns(iCol).Visible = False
                Next

                .Columns("Notes_Main_Code").Visible = True
                .Columns("Notes_Main_Code").HeaderText = "Code"
                .Columns("Notes_Main_Code").ReadOnly = True
                .Columns("Notes_Main_Code").Width = 130
                .Columns("Notes_Main_Description").Visible = True
                .Columns("Notes_Main_Description").HeaderText = "Description"
                .Columns("Notes_Main_Description").ReadOnly = True
                .Columns("Notes_Main_Description").Width = 230

                ' The new columns go after all bound columns; with five bound columns, Progress
                ' lands at 5, Status at 6 and Select at 7.
                iCol = .Columns.Count
                .Columns.Insert(iCol, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(iCol).HeaderText = "Progress"
                .Columns(iCol).Name = "Progress"
                .Columns(iCol).ReadOnly = True
                .Columns(iCol).Width = 90

                .Columns.Insert(iCol + 1, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(iCol + 1).HeaderText = "Status"
                .Columns(iCol + 1).Name = "Status"
                .Columns(iCol + 1).ReadOnly = True
                .Columns(iCol + 1).Width = 190

                ' Select is the only added column left editable; save and retrieve compare or set
                ' its value as a Boolean.
                .Columns.Insert(iCol + 2, New DataGridViewCheckBoxColumn)
                .Columns(iCol + 2).HeaderText = "Select"
                .Columns(iCol + 2).Name = "Select"
                .Columns(iCol + 2).Width = 70
            End With

            dgvSummary.RowHeadersVisible = False

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Builds the default file name. Example: short description "HQ" and suffix "V1" give "HQ -
    ''' Reporting Pack 2 - V1". With no group or entity chosen it gives "Reporting Pack 2 - V1".
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                               ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                               ByRef txtSuffix As DrateTix.FMerge_TextBox, _
                                               ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean
        ' When both pickers hold text the group wins, since the entity branch is reached only when
        ' the group box is empty.
        Try
            Dim strReportPack As String = "Reporting Pack 2"
            Dim strSQL As String = ""
            Dim strEntityCode As String = ""
            Dim dDSEntitySType As DataSet

            ' The group's short description comes from its details row, an entity's from the
            ' entity main table.
            If cboGroup.Text.Trim <> "" Then
                ' The code is read from the selected row of the picker, not from the shown
                ' description.
                strEntityCode = cboGroup.Text("Fin_Entity_Main_Code")
                strSQL = "SELECT B.Short_Description FROM M_Entity_Main A WITH (NOLOCK) " & _
                         "INNER JOIN M_Entity_Details B WITH (NOLOCK) ON A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                         "WHERE A.Group_Code = @GroupCode AND A.Fin_Entity_Main_Code = @EntityCode"
            ElseIf cboEntity.Text.Trim <> "" Then
                strEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
                strSQL = "SELECT Short_Description FROM M_Entity_Main WITH (NOLOCK) " & _
                         "WHERE Group_Code = @GroupCode AND Fin_Entity_Main_Code = @EntityCode"
            End If

            ' With neither picker filled strSQL stays empty, no query runs and the base name is
            ' kept.
            If strSQL <> "" Then
                dDSEntitySType = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, _
                                    New SqlParameter("@GroupCode", GroupId), New SqlParameter("@EntityCode", strEntityCode))
                ' No row, or a blank short description, leaves the name without a prefix.
                If dDSEntitySType.Tables.Count > 0 AndAlso dDSEntitySType.Tables(0).Rows.Count > 0 Then
                    If IsDBStrNull(dDSEntitySType.Tables(0).Rows(0)("Short_Description")) <> "" Then
                        strReportPack = IsDBStrNull(dDSEntitySType.Tables(0).Rows(0)("Short_Description")) & " - " & strReportPack
                    End If
                End If
            End If

            ' An empty suffix adds no trailing " - ", so the name never ends in a dash.
            If txtSuffix.Text.Trim <> "" Then
                strReportPack = strReportPack & " - " & txtSuffix.Text.Trim
            End If
            ' The text box is overwritten every time, which is why retrieve calls this only when
            ' default naming is on.
            txtFileName.Text = strReportPack

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure. Any sType other than "Save"
    ''' skips the batch name checks.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                          ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                          ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                          ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                          ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                          ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                          ByRef txtSuffix As DrateTix.FMerge_TextBox, _
                                          ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
                                          ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                          ByRef cboTransaction As DrateTix.FMerge_LookUp, _
                                          ByRef cboCategory As DrateTix.FMerge_LookUp, _
                                          ByRef cboView As DrateTix.FMerge_LookUp, _
                                          ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                          Optional ByVal sType As String = "Save") As Boolean
        Try
            ' Starts as True so that passing every check returns True; each failed check returns
            ' False at once.
            gf_Validate = True
            ' Markers from an earlier run are cleared so only the current first failure is shown.
            ErrorProvider.Clear()

            If sType = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("InvalidBatchName"))
                    Return False
                ElseIf cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("Max255Char"))
                    Return False
                End If
            End If

            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            ' When the shared location check fails, no error is set here; the ErrorProvider is
            ' handed to that check.
            If Not pclsRptPackageCommon.gf_Validate(ErrorProvider, txtLocation) Then
                Return False
            End If

            ' Either a consolidation group or a single entity is needed.
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                ' The marker is placed on the group box even though either box would satisfy the
                ' rule.
                ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidGroup"))
                Return False
            End If

            ' The suffix is required here even though the default name builder accepts an empty
            ' one.
            If txtSuffix.Text.Trim = "" Then
                ErrorProvider.SetError(txtSuffix, resourcesError.GetString("InvalidSuffix"))
                Return False
            End If

            ' A typed file name is needed only when default naming is off, since the default name
            ' is built from the other fields.
            If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                ErrorProvider.SetError(txtFileName, resourcesError.GetString("InvalidFileName"))
                Return False
            End If

            If cboTransaction.Text.Trim = "" Then
                ErrorProvider.SetError(cboTransaction, resourcesError.GetString("InvalidData"))
                Return False
            End If

            If cboCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboCategory, resourcesError.GetString("InvalidData"))
                Return False
            End If

            If cboView.Text.Trim = "" Then
                ErrorProvider.SetError(cboView, resourcesError.GetString("InvalidView"))
                Return False
            End If

            ' The grid is checked last, so field errors are reported before an empty selection.
            If pclsRptPackageCommon.gf_ValidateCommonCopy(dgvDetail) = False Then
                ErrorProvider.SetError(dgvDetail, resourcesError.GetString("SelectRecordProceed"))
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' Any exception during the checks makes the validation fail.
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Save replaces the batch in one transaction: a Delete audit if the batch exists, the old rows
    ''' deleted, and, if any note is ticked, an Insert audit, the main row and one detail row per
    ''' ticked note. Any exception rolls back everything.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef strBatchName As String, _
                                            ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                            ByRef sFormName As String, _
                                            ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                            ByRef txtSuffix As DrateTix.FMerge_TextBox, _
                                            ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
                                            ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                            ByRef cboTransaction As DrateTix.FMerge_LookUp, _
                                            ByRef cboCategory As DrateTix.FMerge_LookUp, _
                                            ByRef cboView As DrateTix.FMerge_LookUp, _
                                            ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                            ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, _
                                            ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                            ByRef chkRemoveZero As System.Windows.Forms.CheckBox, _
                                            ByRef chkCategoryAlternateText As System.Windows.Forms.CheckBox, _
                                            ByRef chkTranxAlternateText As System.Windows.Forms.CheckBox, _
                                            ByRef chkShowHideCol As System.Windows.Forms.CheckBox, _
                                            ByRef chkShowHiddenRow As System.Windows.Forms.CheckBox, _
                                            ByRef chkShowHiddenDesc As System.Windows.Forms.CheckBox, _
                                            ByRef chkDoNotRemove As System.Windows.Forms.CheckBox) As Boolean
        Try
            ' GroupCode and BatchName parameters are shared by the delete and the main insert.
            Dim SqlPRMiGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim SqlPRMstrBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            ' Receives the new batch's code from the main insert, which the detail inserts then
            ' need.
            Dim SqlPRMReturnCode As New SqlParameter("@Fin_Rpt_Package_ReturnCode", SqlDbType.Int)
            Dim i As Integer

            ' Every call up to the commit runs in this transaction; each early return and the
            ' catch roll it back.
            Call gf_BeginTrans()

            SqlPRMiGroupCode.Value = GroupId
            SqlPRMstrBatchName.Value = strBatchName

            ' The existence check must run before the delete, otherwise the Delete audit would never
            ' be written.
            If gf_RetrieveDeleteRecord(strBatchName) = RecordState.HasRecord Then
                ' The batch name goes in the sixth argument with action "Delete"; a False result
                ' aborts the whole save.
                If gf_AuditTrialInsert(sFormName, "", "", "", "", _
                     strBatchName, "", "", "", "", _
                     "", "", "", "", "Delete", True, "") = False Then
                    Call gf_RollbackTrans()
                    Return False
                End If
            End If

            ' The delete runs whether or not the batch exists, so saving always replaces any
            ' earlier version of the name.
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Rpt_Package_NTFS_Batch_Delete", _
                                           SqlPRMiGroupCode, SqlPRMstrBatchName)

            ' With no note ticked, the old batch stays deleted and nothing is inserted.
            If pclsRptPackageCommon.gf_ValidateCommonCopy(dgvDetail) Then

                ' The Insert audit is written only when something will be inserted.
                If gf_AuditTrialInsert(sFormName, "", "", "", "", _
                     strBatchName, "", "", "", "", _
                     "", "", "", "", "Insert", True, "") = False Then
                    Call gf_RollbackTrans()
                    Return False
                End If

                Dim SqlPRMGroupEntityCode As New SqlParameter("@GroupEntityCode", SqlDbType.Int)
                Dim SqlPRMEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
                Dim SqlPRMRptType As New SqlParameter("@RptType", SqlDbType.Int)
                Dim SqlPRMDefaultName As New SqlParameter("@DefaultName", SqlDbType.NVarChar, 100)

                ' Group and entity are exclusive; the one not chosen is stored as 0.
                SqlPRMGroupEntityCode.Value = IIf(cboGroup.Text.Trim <> "", cboGroup.Text("Fin_Entity_Main_Code"), 0)
                ' If both pickers hold text, both codes are stored non-zero; retrieve then
                ' restores only the group.
                SqlPRMEntityCode.Value = IIf(cboEntity.Text.Trim <> "", cboEntity.Text("Fin_Entity_Main_Code"), 0)
                ' 0 = year to period, 2 = year to quarter, 1 = year to date, as the notes report
                ' takes @RptType.
                If rdYearToQuarter.Checked Then
                    SqlPRMRptType.Value = 2
                ElseIf rdYearToDate.Checked Then
                    SqlPRMRptType.Value = 1
                Else
                    SqlPRMRptType.Value = 0
                End If
                ' With default naming on, no name is stored; reload rebuilds it.
                If chkDefaultName.Checked Then
                    SqlPRMDefaultName.Value = ""
                Else
                    ' A typed name is stored trimmed; retrieve puts it back as is.
                    SqlPRMDefaultName.Value = Trim(txtFileName.Text)
                End If

                ' Output direction lets the procedure hand back the code of the row it inserted.
                SqlPRMReturnCode.Direction = Data.ParameterDirection.Output

                ' Transaction, category and view are stored as ParameterID values, not
                ' descriptions, so retrieve can select them by ID.
                Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Rpt_Package_NTFS_Batch_MainInsert", _
                        SqlPRMiGroupCode, SqlPRMstrBatchName, _
                        New SqlParameter("@DefaultDirectory", Trim(txtLocation.Text)), _
                        SqlPRMGroupEntityCode, SqlPRMEntityCode, _
                        New SqlParameter("@Suffix", Trim(txtSuffix.Text)), _
                        New SqlParameter("@DefaultFileName", chkDefaultName.Checked), _
                        SqlPRMDefaultName, _
                        New SqlParameter("@Transaction", cboTransaction.Text("ParameterID")), _
                        New SqlParameter("@Category", cboCategory.Text("ParameterID")), _
                        New SqlParameter("@View", cboView.Text("ParameterID")), _
                        SqlPRMRptType, _
                        New SqlParameter("@RemoveZero", chkRemoveZero.Checked), _
                        New SqlParameter("@CategoryAlternateText", chkCategoryAlternateText.Checked), _
                        New SqlParameter("@TranxAlternateText", chkTranxAlternateText.Checked), _
                        New SqlParameter("@ShowHiddenColumn", chkShowHideCol.Checked), _
                        New SqlParameter("@ShowHiddenRow", chkShowHiddenRow.Checked), _
                        New SqlParameter("@ShowHiddenDesc", chkShowHiddenDesc.Checked), _
                        New SqlParameter("@DoNotRemove", chkDoNotRemove.Checked), _
                        SqlPRMReturnCode)

                ' A fresh input parameter carries the code, since the output parameter above
                ' cannot be sent as input to the detail insert.
                Dim SqlPRMiReturnCode As New SqlParameter("@Fin_Rpt_Package_Code", SqlDbType.Int)
                Dim SqlPRMiNotesCode As New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)

                ' The value is copied once; the same two parameter objects are reused for every
                ' detail row, only the note code changing.
                SqlPRMiReturnCode.Value = SqlPRMReturnCode.Value

                With dgvDetail
                    For i = 0 To .Rows.Count - 1
                        ' Each ticked row, hidden or not, becomes one detail row keyed by its
                        ' hidden Fin_Notes_Code.
                        If .Rows(i).Cells("Select").Value = True Then
                            SqlPRMiNotesCode.Value = .Rows(i).Cells("Fin_Notes_Code").Value
                            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Rpt_Package_NTFS_Batch_DetailInsert", _
                                    SqlPRMiReturnCode, SqlPRMiNotesCode)
                        End If
                    Next
                End With
            End If

            ' Commit happens only after the audits, the delete, the main row and all detail rows
            ' succeeded.
            Call gf_CommitTrans()
            gf_SaveRecord = True

        Catch ex As Exception
            ' Any failure, including one in a detail insert, undoes the audits and the delete as
            ' well.
            Call gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when a batch with this name exists for the group, otherwise 0. Any error also
    ''' returns 0.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try
            Dim dDSCheck As DataSet

            ' The query counts matches with GroupCode and BatchName as parameters, so the count is
            ' at least 1 only for an existing batch of the current group.
            dDSCheck = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                        "SELECT COUNT(*) AS NoOfBatch FROM Rpt_Package_NTFS_Batch_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = @GroupCode AND BatchName = @BatchName", _
                        New SqlParameter("@GroupCode", GroupId), New SqlParameter("@BatchName", sBatchName))

            If dDSCheck.Tables.Count > 0 AndAlso dDSCheck.Tables(0).Rows.Count > 0 Then
                ' Any count above 0 returns 1, so duplicate names also give 1; save compares this
                ' with RecordState.HasRecord.
                If CInt(dDSCheck.Tables(0).Rows(0)("NoOfBatch")) > 0 Then
                    Return 1
                End If
            End If
            Return 0
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Has two modes. With bIsValidatedData set, it only reports whether the batch exists and
    ''' changes no control. Otherwise it loads the settings, ticks the batch's notes and hides the
    ''' others. bBatchValidate is set when the batch is found.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                                ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                                ByRef chkAll As System.Windows.Forms.CheckBox, _
                                                ByRef sFormName As String, _
                                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                ByRef txtSuffix As DrateTix.FMerge_TextBox, _
                                                ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
                                                ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                                ByRef cboTransaction As DrateTix.FMerge_LookUp, _
                                                ByRef cboCategory As DrateTix.FMerge_LookUp, _
                                                ByRef cboView As DrateTix.FMerge_LookUp, _
                                                ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                                ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, _
                                                ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                                ByRef chkRemoveZero As System.Windows.Forms.CheckBox, _
                                                ByRef chkCategoryAlternateText As System.Windows.Forms.CheckBox, _
                                                ByRef chkTranxAlternateText As System.Windows.Forms.CheckBox, _
                                                ByRef chkShowHideCol As System.Windows.Forms.CheckBox, _
                                                ByRef chkShowHiddenRow As System.Windows.Forms.CheckBox, _
                                                ByRef chkShowHiddenDesc As System.Windows.Forms.CheckBox, _
                                                ByRef chkDoNotRemove As System.Windows.Forms.CheckBox, _
                                                Optional ByRef bBatchValidate As Boolean = False, _
                                                Optional ByRef chkShowAll As System.Windows.Forms.CheckBox = Nothing, _
                                                Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            Dim dsDataSet As DataSet
            Dim SqlPRMiGroupCode As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim SqlPRMstrBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim drMyRow() As DataRow
            Dim intRow As Integer

            SqlPRMiGroupCode.Value = GroupId
            ' The batch name is sent untrimmed, exactly as typed or picked.
            SqlPRMstrBatchName.Value = cboBatch.Text

            dsDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Package_NTFS_Batch_Select", _
                                                         SqlPRMiGroupCode, SqlPRMstrBatchName)

            ' A batch with no notes yields no rows from the select and counts as not found.
            Dim blnFound As Boolean = dsDataSet.Tables.Count > 0 AndAlso dsDataSet.Tables(0).Rows.Count > 0
            ' Validation mode returns before bBatchValidate or any control is touched.
            If bIsValidatedData Then
                Return blnFound
            End If

            bBatchValidate = blnFound
            If blnFound = False Then
                Return False
            End If

            ' chkShowAll is optional; the check avoids a null reference when a caller omits it.
            If Not chkShowAll Is Nothing Then
                chkShowAll.Checked = False
            End If
            ' The select-all box is cleared because only the batch's notes will be ticked below.
            chkAll.Checked = False

            ' Each result row carries the batch settings, so only row 0 is read for them.
            With dsDataSet.Tables(0).Rows(0)
                ' The stored name replaces the box text, so the box shows the name as it is kept
                ' in the table.
                cboBatch.Text = .Item("BatchName")
                txtLocation.Text = IsDBStrNull(.Item("DefaultDirectory"))
                ' A non-zero group code restores the group and leaves the entity box as it was;
                ' zero clears the group and restores the entity, for example GroupEntityCode 0 and
                ' EntityCode 12 select entity 12.
                If IsDBNumberNull(.Item("GroupEntityCode")) <> 0 Then
                    cboGroup.ReturnID(IsDBStrNull(.Item("GroupEntityCode")), "Fin_Entity_Main_Code")
                Else
                    cboGroup.Text = ""
                    cboEntity.ReturnID(IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")
                End If
                txtSuffix.Text = IsDBStrNull(.Item("Suffix"))
                ' Pickers are set by ParameterID, the value save stored, rather than by
                ' description.
                cboTransaction.ReturnID(IsDBStrNull(.Item("Transaction")), "ParameterID")
                cboCategory.ReturnID(IsDBStrNull(.Item("Category")), "ParameterID")
                cboView.ReturnID(IsDBStrNull(.Item("View")), "ParameterID")

                ' Uses the same codes save writes: 2 year to quarter, 1 year to date, anything
                ' else year to period.
                Select Case IsDBNumberNull(.Item("RptType"))
                    Case 2
                        rdYearToQuarter.Checked = True
                    Case 1
                        rdYearToDate.Checked = True
                    Case Else
                        rdYearToPeriod.Checked = True
                End Select

                ' These flags are assigned straight from the stored values, so the columns are
                ' expected to hold Booleans.
                chkRemoveZero.Checked = .Item("RemoveZero")
                chkCategoryAlternateText.Checked = .Item("CategoryAlternateText")
                chkTranxAlternateText.Checked = .Item("TranxAlternateText")
                chkShowHideCol.Checked = .Item("ShowHiddenColumn")
                chkShowHiddenRow.Checked = .Item("ShowHiddenRow")
                chkShowHiddenDesc.Checked = .Item("ShowHiddenDesc")
                chkDoNotRemove.Checked = .Item("DoNotRemove")

                chkDefaultName.Checked = .Item("DefaultFileName")
                If chkDefaultName.Checked = True Then
                    ' The name box is locked and greyed while the default name is used, since it
                    ' will be rebuilt.
                    txtFileName.Enabled = False
                    txtFileName.BackColor = Color.WhiteSmoke
                    ' Rebuilt after group, entity and suffix are restored above.
                    Call gf_IntializeForm(cboGroup, cboEntity, txtSuffix, txtFileName)
                Else
                    ' The name box is reopened and filled with the stored name when default naming
                    ' was off.
                    txtFileName.Enabled = True
                    txtFileName.BackColor = Color.White
                    txtFileName.Text = IsDBStrNull(.Item("DefaultName"))
                End If
            End With

            ' Only the batch's notes stay ticked and visible.
            With dgvDetail
                For intRow = 0 To .Rows.Count - 1
                    ' Each grid row's Fin_Notes_Code is looked up in the result rows; code 7
                    ' builds the filter "Fin_Notes_Code = 7", so the cell must hold a number.
                    drMyRow = dsDataSet.Tables(0).Select("Fin_Notes_Code = " & CInt(.Rows(intRow).Cells("Fin_Notes_Code").Value))
                    ' Rows not in the batch are unticked and hidden, leaving only the batch's
                    ' notes visible and selected.
                    .Rows(intRow).Cells("Select").Value = drMyRow.Length > 0
                    .Rows(intRow).Visible = drMyRow.Length > 0
                Next
            End With

            ' True is returned only when the batch was found and fully loaded.
            Return True

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Exports one ticked note: runs the notes report for it, writes it to "Notes_Main_Code.xls",
    ''' names its sheet after the note's description and copies that sheet into the master
    ''' workbook, replacing a sheet of that name. iCountCopyComplete grows only on success.
    ''' sGroupCode or sEntityCode holds "0" for the side not chosen.
    ''' </summary>
    Public Function gf_ExportRpt(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef sPeriod As String, _
                                 ByRef sPeriodCode As String, _
                                 ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                 ByRef sGroupName As String, _
                                 ByRef sGroupCode As String, _
                                 ByRef sEntityName As String, _
                                 ByRef sEntityCode As String, _
                                 ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                 ByRef sCategoryID As String, _
                                 ByRef sTransactionID As String, _
                                 ByRef sViewID As String, _
                                 ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                 ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, _
                                 ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                 ByRef chkRemoveZero As System.Windows.Forms.CheckBox, _
                                 ByRef chkCategoryAlternateText As System.Windows.Forms.CheckBox, _
                                 ByRef chkTranxAlternateText As System.Windows.Forms.CheckBox, _
                                 ByRef chkShowHideCol As System.Windows.Forms.CheckBox, _
                                 ByRef chkShowHiddenRow As System.Windows.Forms.CheckBox, _
                                 ByRef chkShowHiddenDesc As System.Windows.Forms.CheckBox, _
                                 ByRef chkDoNotRemove As System.Windows.Forms.CheckBox, _
                                 ByRef intRow As Integer, _
                                 ByRef sErrorMsg As String, _
                                 ByRef iCountCopyComplete As Integer) As Boolean
        ' The Excel objects are declared outside the Try so the Catch can close whatever was
        ' opened before a failure.
        Dim ExcelApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim ExcelWkBk As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim ExcelWkBkNote As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Try
            Dim dsData As DataSet
            Dim strRptTitle, strEntityName, strLayout, strFromDate As String
            Dim iRptType As Integer
            Dim sNoteCode, sNoteDesc, sNoteFile, sMasterFile As String
            Dim bSheetExisted As Boolean
            Dim iMasterSheets As Integer
            Dim strTempSheet As String = ""
            Dim ExcelSheet As Microsoft.Office.Interop.Excel.Worksheet

            ' Both values come from the given row; intRow must be a valid row index of the grid.
            sNoteCode = IsDBStrNull(dgvDetail.Rows(intRow).Cells("Notes_Main_Code").Value)
            sNoteDesc = IsDBStrNull(dgvDetail.Rows(intRow).Cells("Notes_Main_Description").Value)
            ' Example: location "D:\Pack" and code "N01" give "D:\Pack\N01.xls"; name "HQ -
            ' Reporting Pack 2 - V1" gives master "D:\Pack\HQ - Reporting Pack 2 - V1.xlsx".
            sNoteFile = txtLocation.Text & "\" & sNoteCode & ".xls"
            sMasterFile = txtLocation.Text & "\" & txtFileName.Text & ".xlsx"

            ' A group code other than "0" means a consolidated report titled with the group's
            ' name; otherwise the entity's name is used.
            If sGroupCode <> "0" Then
                strRptTitle = "Consolidated Notes to the Financial"
                strEntityName = sGroupName
            Else
                strRptTitle = "Notes to the Financial"
                strEntityName = sEntityName
            End If
            ' View ParameterID 3 selects the landscape layout.
            If sViewID = "3" Then
                strLayout = "Rpt_NotesReport_LandscapeV2.rdlc"
            Else
                strLayout = "Rpt_NotesReportV2.rdlc"
            End If

            ' The report date is the end of the chosen period; for a quarter, the end of its
            ' latest period.
            strFromDate = Format(CDate(pclsPeriod.gf_RetrieveRecord(CInt(sPeriodCode), "EndDate")), "dd MMM yyyy")
            ' For a quarter, sPeriod is used as the quarter code within CurrentYear, and periods
            ' are sorted latest first so row 0 holds the quarter's last end date.
            If rdYearToQuarter.Checked Then
                iRptType = 2
                Dim dsDate As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                    "SELECT FiscalPeriod, M_Period.EndDate FROM M_Period WITH (NOLOCK) INNER JOIN M_Year ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code " & _
                    "WHERE M_Year.FiscalYear = @FiscalYear AND M_Period.Fin_Quater_Code = @QuarterCode AND M_Period.GroupCode = @GroupCode ORDER BY FiscalPeriod DESC", _
                    New SqlParameter("@FiscalYear", CStr(CurrentYear)), New SqlParameter("@QuarterCode", sPeriod), New SqlParameter("@GroupCode", GroupId))
                ' With no period found for the quarter, the chosen period's end date is kept.
                If dsDate.Tables(0).Rows.Count > 0 Then
                    strFromDate = Format(CDate(dsDate.Tables(0).Rows(0)("EndDate")), "dd MMM yyyy")
                End If
            ElseIf rdYearToDate.Checked Then
                iRptType = 1
            Else
                iRptType = 0
            End If

            ' @FinEntity receives the group code when one is set, otherwise the entity code;
            ' @bGroupOnly is True when sGroupCode is "0".
            dsData = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_NotesReport_Ver2", _
                        New SqlParameter("@FinGroup", GroupId), _
                        New SqlParameter("@FinParent", SqlDbType.Int), _
                        New SqlParameter("@FinEntity", CInt(IIf(sGroupCode <> "0", sGroupCode, sEntityCode))), _
                        New SqlParameter("@FinToPeriod", CInt(sPeriodCode)), _
                        New SqlParameter("@bRemoveZero", chkRemoveZero.Checked), _
                        New SqlParameter("@bGroupOnly", sGroupCode = "0"), _
                        New SqlParameter("@CashFlow", False), _
                        New SqlParameter("@Fin_Notes_Code", CInt(dgvDetail.Rows(intRow).Cells("Fin_Notes_Code").Value)), _
                        New SqlParameter("@Transaction", CInt(sTransactionID)), _
                        New SqlParameter("@Category", CInt(sCategoryID)), _
                        New SqlParameter("@iView", CInt(sViewID)), _
                        New SqlParameter("@iProcessType", 1), _
                        New SqlParameter("@ColumnAlternateText", chkCategoryAlternateText.Checked), _
                        New SqlParameter("@RowAlternateText", chkTranxAlternateText.Checked), _
                        New SqlParameter("@ShowHiddenColumn", chkShowHideCol.Checked), _
                        New SqlParameter("@ShowHiddenRow", chkShowHiddenRow.Checked), _
                        New SqlParameter("@ShowHiddenTransactionDesc", chkShowHiddenDesc.Checked), _
                        New SqlParameter("@RptType", iRptType))

            ' Progress rises 50, 60, 80, 90 through the steps; pf_MarkFailed resets it to 0 on
            ' failure.
            dgvDetail.Rows(intRow).Cells("Status").Value = "Export NTFS report excel file"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 50

            ' The renderer is given the folder and the note code, and the steps below open the
            ' file at sNoteFile, so the two paths must match.
            Call gclsReport.gf_ExecuteExcel(True, New Microsoft.Reporting.WinForms.ReportViewer, dsData, strRptTitle, "DS_Temp_Rpt_QuanliyingSummary", strLayout, strEntityName, strFromDate, txtLocation.Text, sNoteCode)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Format the exported NTFS report Excel file"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 60

            ' The rendered sheet takes the note's description, the name the master workbook
            ' keeps (see gf_RemoveUnwantedWorksheet).
            ExcelApp = New Microsoft.Office.Interop.Excel.ApplicationClass
            ' Excel runs hidden with alerts off, so SaveAs and sheet deletes go ahead without
            ' prompts.
            ExcelApp.Visible = False
            ExcelApp.DisplayAlerts = False
            ExcelWkBkNote = ExcelApp.Workbooks.Open(sNoteFile)
            ' Sheets are indexed from 1, so this is the rendered report's first sheet.
            ExcelSheet = ExcelWkBkNote.Sheets(1)
            ' Excel rejects sheet names that are too long or contain certain characters; such a
            ' description raises an exception handled in the Catch.
            ExcelSheet.Name = sNoteDesc
            ' The note file is saved under the same path so the renamed sheet can be found by
            ' description below.
            ExcelWkBkNote.SaveAs(sNoteFile)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Copy the worksheet contained in the exported NTFS report Excel file to the master Excel workbook."
            dgvDetail.Rows(intRow).Cells("Progress").Value = 80

            ' The master must not be open elsewhere; sErrorMsg, passed to the check, is what the
            ' row then shows.
            If Not gf_ValidateExcelFileIsOpen(sMasterFile, sErrorMsg) Then
                Call gf_KillExcelProcess(ExcelApp, ExcelWkBkNote)
                Call pf_MarkFailed(dgvDetail, intRow, sErrorMsg)
                Return False
            End If

            ' The master workbook must already exist at this path; Excel raises an error
            ' otherwise, which the Catch reports on the row.
            ExcelWkBk = ExcelApp.Workbooks.Open(sMasterFile)

            bSheetExisted = False
            ' The match ignores case because Excel treats sheet names that differ only in case as
            ' the same name.
            For Each ExcelSheet In ExcelWkBk.Worksheets
                If ExcelSheet.Name.Equals(sNoteDesc, StringComparison.OrdinalIgnoreCase) Then
                    bSheetExisted = True
                    Exit For
                End If
            Next
            ' The count is taken before any sheet is added or deleted.
            iMasterSheets = ExcelWkBk.Worksheets.Count

            ' Excel will not delete the only sheet of a workbook, so a temporary sheet stands in
            ' while the old copy of the note is replaced.
            If bSheetExisted Then
                If iMasterSheets = 1 Then
                    ' The temporary sheet is added after the last sheet and only its generated
                    ' name is kept, to find it again later.
                    strTempSheet = ExcelWkBk.Sheets.Add(Type.Missing, ExcelWkBk.Sheets.Item(ExcelWkBk.Sheets.Count)).Name
                End If
                ' The old copy of this note is removed first so the copied sheet can take the same
                ' name.
                ExcelSheet = ExcelWkBk.Sheets(sNoteDesc)
                ExcelSheet.Delete()
            End If

            ' The renamed sheet is fetched from the note workbook by the description set above.
            ExcelSheet = ExcelWkBkNote.Sheets(sNoteDesc)
            ' Copying after the last sheet puts the note at the end; a master with sheets A and B
            ' becomes A, B, note.
            ExcelSheet.Copy(Type.Missing, ExcelWkBk.Sheets.Item(ExcelWkBk.Sheets.Count))

            ' The temporary sheet is removed only after the copy, so the master never drops to
            ' zero sheets.
            If strTempSheet <> "" Then
                ExcelSheet = ExcelWkBk.Sheets(strTempSheet)
                ExcelSheet.Delete()
            End If

            ' The master is saved under its own path, keeping the earlier notes it already held.
            ExcelWkBk.SaveAs(sMasterFile)
            ' Both workbooks and the Excel instance are closed before the note file is deleted.
            Call gf_Kill2ExcelProcess(ExcelApp, ExcelWkBkNote, ExcelWkBk)

            ' The note's own file is removed after the master is saved, unless kept on request.
            If Not chkDoNotRemove.Checked Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Remove the exported NTFS report Excel file"
                dgvDetail.Rows(intRow).Cells("Progress").Value = 90
                ' The existence check avoids deleting a file that is already gone.
                If IO.File.Exists(sNoteFile) Then
                    IO.File.Delete(sNoteFile)
                End If
            End If

            ' The counter passed in by the caller counts successful copies across calls; failures
            ' leave it unchanged.
            iCountCopyComplete = iCountCopyComplete + 1
            Return True

        Catch ex As Exception
            ' The raw message is stored in sErrorMsg for the row and the caller.
            sErrorMsg = ex.Message
            ' The system's file-in-use message is replaced by a shorter one saying the Excel file
            ' is already open.
            If sErrorMsg.Contains("The process cannot access the file") And _
               sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            Call pf_MarkFailed(dgvDetail, intRow, sErrorMsg)
            ' Cleanup has its own Try so a failure while closing Excel cannot replace the original
            ' error; the objects may still be Nothing if the failure came before they were opened.
            Try
                Call gf_Kill2ExcelProcess(ExcelApp, ExcelWkBkNote, ExcelWkBk)
            Catch ex2 As Exception
            End Try
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the message in Status, tints that cell and resets Progress to 0; the tint is not
    ''' cleared by this method on a later success.
    ''' </summary>
    Private Sub pf_MarkFailed(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByVal intRow As Integer, ByVal sErrorMsg As String)
        dgvDetail.Rows(intRow).Cells("Status").Value = sErrorMsg
        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
        dgvDetail.Rows(intRow).Cells("Progress").Value = 0
    End Sub

End Class
