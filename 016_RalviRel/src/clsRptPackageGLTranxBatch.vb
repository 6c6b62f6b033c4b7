' Runs a report-package batch screen for general-ledger transaction listings. It fills the form's
' lookups, grid and default file name, checks the inputs, saves or loads a named batch of ticked
' L1 chart-of-account levels, and exports grid rows to Excel. The form calls the public
' nine-argument gf_IntializeForm first, because it stores pgTransactionYearType before the period
' defaults read it. gf_dgvInitialize then builds the grid whose Progress, Status and Select
' columns the other methods look up by name. For export, gf_IniDSL4L1MinMax supplies each level's
' account range, gf_ExportRpt checks it for one row, and gf_InitializeExcel renders that level
' into an intermediate .xls and copies its sheet into the master .xlsx.
Imports System.Data.SqlClient
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError

Public Class clsRptPackageGLTranxBatch
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Report helper that gf_InitializeExcel uses to render the journal dataset through an .rdlc
    ''' report into an Excel file in the chosen folder.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Holds the transaction year type captured by the main initializer. The period-defaulting
    ''' overload reads it to choose the To-period value: "Year", empty, or any other text.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' Shared report-package helper; gf_Validate relies on its gf_Validate to check the output
    ''' location box.
    ''' </summary>
    Dim pclsRptPackageCommon As New clsRptPackageCommon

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
    ''' Sets up every lookup on the batch screen. It stores the year type, labels and fills both
    ''' period lists, applies the default From and To periods, and then configures the entity,
    ''' level, exclude-activity and batch lists. Any exception goes to the shared error handler, and
    ''' the function returns its default value.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef blnIsOpeningYear As Boolean, _
                                         ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                          ByRef lblFromPeriod As System.Windows.Forms.Label, _
                                           ByRef cboToPeriod As DrateTix.FMerge_LookUp, _
                                            ByRef lblToPeriod As System.Windows.Forms.Label, _
                                             ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                              ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                               ByRef cboExcludeActivity As DrateTix.FMerge_LookUp, _
                                                 ByRef cboBatch As DrateTix.FMerge_LookUp) As Boolean

        Try

            ' Must come before the period-defaulting call below, which reads pgTransactionYearType
            ' to pick the To-period value.
            pgTransactionYearType = TransactionYearType

            ' The labels follow the year type; for a type of "Period" they read "From Period" and
            ' "To Period".
            lblFromPeriod.Text = "From " & pgTransactionYearType
            Call gf_IntializeForm(cboFromPeriod)

            lblToPeriod.Text = "To " & pgTransactionYearType
            Call gf_IntializeForm(cboToPeriod)

            ' Runs after both period lists have their queries, because ReturnID selects an entry
            ' in the configured list by its code or value.
            Call gf_IntializeForm(blnIsOpeningYear, cboFromPeriod, cboToPeriod)

            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description " & _
                             "FROM M_Entity_Main WITH (NOLOCK)"

                ' Limits entities to the current group. GroupId is concatenated directly into the
                ' SQL text, as in the other queries in this class.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "'"

                .OrderBy = "ORDER BY Description"

                .ReturnValue = "Description"

            End With

            With cboLevel
                .ConnectionString = strConnection
                ' Builds a fixed two-row list in SQL, with no table behind it. 'TRUE' shows as
                ' "Entity" and 'FALSE' as "Group". Later code reads the bGroupOnly column as text
                ' and passes it on to CBool and the stored procedures.
                .SetQuerry = ";WITH tblTemp(bGroupOnly, Description) AS (SELECT 'TRUE', 'Entity' " & _
                             "UNION ALL SELECT 'FALSE', 'Group') SELECT * FROM tblTemp"

                .WhereClause = ""

                ' Sorting by Description puts Entity before Group.
                .OrderBy = "ORDER BY Description"

                .ReturnValue = "Description"

            End With

            With cboExcludeActivity
                .ConnectionString = strConnection

                ' A second fixed list: 'TRUE' shows as "Yes" and 'FALSE' as "No". Later code reads
                ' bExcludeNoActivity and passes it to the journal procedures as a bit.
                .SetQuerry = ";WITH tblTemp(bExcludeNoActivity, Description) AS " & _
                             "(SELECT 'TRUE', 'Yes' UNION ALL SELECT 'FALSE', 'No') SELECT * FROM tblTemp"

                .WhereClause = ""
                ' The descending sort puts "Yes" first.
                .OrderBy = "ORDER BY Description DESC"


                .ReturnValue = "Description"
            End With

            With cboBatch
                .ConnectionString = strConnection

                ' The batch list shows saved batch names only. BatchName is aliased to Description
                ' so it matches ReturnValue.
                .SetQuerry = "SELECT BatchName AS Description FROM Rpt_Package_GLTranx_Batch_Main WITH (NOLOCK)"

                ' The ORDER BY sits inside WhereClause because OrderBy is not set for this lookup.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' ORDER BY BatchName"

                .ReturnValue = "Description"

                ' Text validation is off for the batch box. The rest of the class treats its Text
                ' as a free batch name, which gf_Validate limits to 255 characters and
                ' gf_SaveRecord saves under.
                .AllowTextValidating = False
            End With


            Exit Function

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' Points a period lookup at the current group's periods in the current fiscal year. Periods
    ''' are in StartDate order, and the FiscalPeriod text is returned. Errors are swallowed and
    ''' leave the lookup partly configured.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim strCurrentYear As String
            strCurrentYear = CurrentYear
            ' Doubles each single quote so the year text stays one SQL string literal; a value
            ' like A'B becomes A''B.
            strCurrentYear = strCurrentYear.Replace("'", "''")

            With cboPeriod
                .ConnectionString = strConnection

                .QuerryType = Global.DrateTix.FMerge_LookUp.intQuerryType.Normal
                .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period WITH (NOLOCK)"
                ' The subquery turns the fiscal-year text into Fin_Year_Code. If no year row
                ' matches, the comparison is with NULL and the list comes up empty.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND " & _
                                "      Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                                "                       WHERE GroupCode = '" & GroupId & "' AND FiscalYear = '" & strCurrentYear & "')"
                .OrderBy = "ORDER BY StartDate"
                .ReturnValue = "FiscalPeriod"
            End With
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Chooses the default From and To periods. An opening year locks the From list to the last
    ''' period of the current fiscal year; otherwise From is the first period and stays editable.
    ''' The To period follows pgTransactionYearType. Exceptions are swallowed.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef blnIsOpeningYear As Boolean, _
                                     ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef cboToPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dDSPeriod As DataSet = New DataSet
            Dim strSQL As String
            Dim strCurrentYear As String
            Dim strPeriod As String

            strCurrentYear = CurrentYear
            strPeriod = ""
            strCurrentYear = strCurrentYear.Replace("'", "''")

            ' Opening-year case: MAX(StartDate) picks the latest period. For twelve monthly
            ' periods this is the twelfth one, and the user cannot change it.
            If blnIsOpeningYear = True Then
                cboFromPeriod.Enabled = False
                strSQL = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) " & _
                            "WHERE GroupCode = '" & GroupId & "' AND " & _
                            "      StartDate = (SELECT MAX(StartDate) FROM M_Period WITH (NOLOCK) " & _
                            "                   WHERE GroupCode = '" & GroupId & "' AND " & _
                            "                         Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                            "                                          WHERE GroupCode = '" & GroupId & "' AND " & _
                            "                                                FiscalYear = '" & strCurrentYear & "'))"
            Else
                ' Normal case: MIN(StartDate) picks the year's first period, which the user may
                ' change.
                cboFromPeriod.Enabled = True
                strSQL = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) " & _
                            "WHERE GroupCode = '" & GroupId & "' AND " & _
                            "      StartDate = (SELECT MIN(StartDate) FROM M_Period WITH (NOLOCK) " & _
                            "                   WHERE GroupCode = '" & GroupId & "' AND " & _
                            "                         Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                            "                                          WHERE GroupCode = '" & GroupId & "' AND " & _
                            "                                                FiscalYear = '" & strCurrentYear & "'))"
            End If

            dDSPeriod = gf_ExecuteDataset(strSQL)
            With dDSPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is used. Two periods with the same start date
                            ' would leave the choice to the order the database returns them in.
                            strPeriod = .Rows(0)("Fin_Period_Code")
                        End If
                    End With
                End If
            End With
            ' With no matching period the From box is blanked, so gf_Validate's InvalidPeriod
            ' check stops a run until the user picks one.
            If strPeriod = "" Then
                cboFromPeriod.Text = ""
            Else
                cboFromPeriod.ReturnID(strPeriod, "Fin_Period_Code")
            End If
            With cboToPeriod
                ' "Year" selects the current year, an empty type selects the current quarter, and
                ' any other type selects the current period. Each is matched against the lookup's
                ' own ReturnValue column.
                If pgTransactionYearType = "Year" Then
                    .ReturnID(CurrentYear, .ReturnValue)
                ElseIf pgTransactionYearType = "" Then
                    .ReturnID(CurrentQuarter, .ReturnValue)
                Else
                    .ReturnID(CurrentPeriod, .ReturnValue)
                End If
            End With
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the level grid from the group's L1 chart-of-account rows returned by the stored
    ''' procedure. It renames the three data columns and adds the Progress, Status and Select
    ''' columns that the validate, save, retrieve and export methods address by name. Errors go to
    ''' the shared handler.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dsDS As DataSet
            Dim SqlPRMIniCOALevel As SqlParameter
            Dim strSPName As String

            ' GroupId is sent as an Int parameter, so it must convert to an integer or the call
            ' fails and the handler reports it.
            SqlPRMIniCOALevel = New SqlParameter("@Group_Code", SqlDbType.Int)

            strSPName = "Finproc_Rpt_Package_GLTranx_Batch_IniDGV"

            SqlPRMIniCOALevel.Value = GroupId
            dsDS = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                strSPName, _
                SqlPRMIniCOALevel)

            ' Clears the columns before binding so that a repeat call does not stack a second set
            ' of added columns on the old ones.
            dgvSummary.Columns.Clear()

            With dgvSummary
                .Columns.Clear()
                .DataSource = dsDS.Tables(0)
                .Refresh()

                ' These lookups need the procedure to return columns named COA_Level_Code,
                ' Description and L1ShortDesc. A missing one raises an error.
                .Columns("COA_Level_Code").HeaderText = "L1 Code"
                .Columns("COA_Level_Code").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns("COA_Level_Code").ReadOnly = True
                .Columns("Description").HeaderText = "L1 Description"
                .Columns("Description").ReadOnly = True
                .Columns("L1ShortDesc").HeaderText = "L1 Short Desc"
                .Columns("L1ShortDesc").ReadOnly = True

                ' The added columns are placed at positions 3, 4 and 5, after the three bound
                ' columns. Their names matter more than their positions, since all other code
                ' finds them by name.
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(3).HeaderText = "Progress"
                .Columns(3).Name = "Progress"
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(4).HeaderText = "Status"
                .Columns(4).Name = "Status"
                .Columns(4).ReadOnly = True

                ' Select is the only editable column that is added. The grid's ticked rows are the
                ' levels that get saved and exported.
                .Columns.Insert(5, New DataGridViewCheckBoxColumn)
                .Columns(5).HeaderText = "Select"
                .Columns(5).Name = "Select"

                .Columns("COA_Level_Code").Width = 60
                .Columns("Description").Width = 200
                .Columns("L1ShortDesc").Width = 100
                .Columns("Progress").Width = 90
                .Columns("Status").Width = 190
                .Columns("Select").Width = 70
            End With

            ' Hides the row header strip so the set column widths fill the grid.
            dgvSummary.RowHeadersVisible = False

            Exit Function

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Builds the default output file name from the chosen entity and level. The pattern is short
    ''' description, " - Reporting Pack 3", then " - " and the trimmed suffix, skipping any part
    ''' that is empty. For example, short description HQ and suffix Q1 give "HQ - Reporting Pack 3 -
    ''' Q1". Errors are swallowed and leave the box unchanged.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                       ByRef txtSuffix As DrateTix.FMerge_TextBox, _
                                        ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean
        Try
            Dim strBGroupOnly As String
            Dim strEntityCode As String
            Dim strEntitySType As String
            Dim strReportPack As String
            Dim dDSEntitySType As DataSet
            Dim strSQL As String

            strEntitySType = ""
            strEntityCode = ""
            strBGroupOnly = ""
            strReportPack = "Reporting Pack 3"

            dDSEntitySType = New DataSet

            ' The lookup happens only when both the entity and the level have text. Otherwise the
            ' name starts at "Reporting Pack 3".
            If cboEntity.Text.Trim <> "" And cboLevel.Text.Trim <> "" Then
                ' Reads the Fin_Entity_Main_Code and bGroupOnly columns of the current lookup
                ' choices, the same columns that gf_SaveRecord stores.
                strEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
                strBGroupOnly = cboLevel.Text("bGroupOnly")

                ' 'TRUE' (shown as Entity) reads the short description of the main entity row.
                ' 'FALSE' reads it from the joined M_Entity_Details rows.
                If strBGroupOnly = "TRUE" Then
                    strSQL = "SELECT Short_Description FROM M_Entity_Main WITH (NOLOCK) " & _
                                    "WHERE Group_Code = '" & GroupId & "' AND " & _
                                    "Fin_Entity_Main_Code = '" & Replace(strEntityCode, "'", "''") & "'"
                Else
                    strSQL = "SELECT B.Short_Description FROM M_Entity_Main A WITH (NOLOCK) " & _
                                "INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                                "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                                "WHERE Group_Code = '" & GroupId & "' AND " & _
                                "A.Fin_Entity_Main_Code = '" & Replace(strEntityCode, "'", "''") & "'"
                End If

                dDSEntitySType = gf_ExecuteDataset(strSQL)

                With dDSEntitySType
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Only the first row is used; when the detail join returns several
                                ' rows, the database's row order decides which one is used.
                                strEntitySType = .Rows(0)("Short_Description")
                            End If
                        End With
                    End If
                End With
            End If
            If strEntitySType <> "" Then
                strReportPack = strEntitySType & " - " & strReportPack
            End If
            If txtSuffix.Text.Trim <> "" Then
                strReportPack = strReportPack & " - " & txtSuffix.Text.Trim
            End If
            txtFileName.Text = strReportPack

            Exit Function
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Checks the run inputs in a fixed order and stops at the first failure. It marks that control
    ''' on the ErrorProvider and returns False. The order is: batch name (only when sType is
    ''' "Save"), both periods, the location through the shared helper, entity, level, suffix, the
    ''' file name when the default-name box is unticked, the exclude-activity choice, and at least
    ''' one ticked grid row. An exception returns False after the handler runs.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                 ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                    ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef cboToPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                       ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                        ByRef txtSuffix As DrateTix.FMerge_TextBox, _
                                         ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
                                          ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                           ByRef cboExcludeActivity As DrateTix.FMerge_LookUp, _
                                            ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                             Optional ByVal sType As String = "Save") As Boolean
        Try

            gf_Validate = True
            ' Clears earlier marks so only the current failure is shown.
            ErrorProvider.Clear()

            ' The batch name is required only for saving; callers that pass another sType can
            ' export without naming a batch.
            If sType = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    GoTo Quit
                ElseIf cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    GoTo Quit
                End If
            End If

            If cboFromPeriod.Text = "" Then
                ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                GoTo Quit
            End If

            If cboToPeriod.Text = "" Then
                ErrorProvider.SetError(cboToPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                GoTo Quit
            End If

            ' The helper sets its own error mark, so this branch only returns False.
            If Not pclsRptPackageCommon.gf_Validate(ErrorProvider, txtLocation) Then
                gf_Validate = False
                GoTo Quit
            End If

            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidcboEntity"))
                gf_Validate = False
                GoTo Quit
            End If

            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, resourcesError.GetString("InvalidLevel"))
                gf_Validate = False
                GoTo Quit
            End If

            If txtSuffix.Text.Trim = "" Then
                ErrorProvider.SetError(txtSuffix, resourcesError.GetString("InvalidSuffix"))
                gf_Validate = False
                GoTo Quit
            End If

            ' A ticked default-name box means the name is generated, so a typed file name is
            ' needed only when it is unticked.
            If chkDefaultName.Checked = False Then
                If txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    GoTo Quit
                End If
            End If

            If cboExcludeActivity.Text.Trim = "" Then
                ErrorProvider.SetError(cboExcludeActivity, resourcesError.GetString("DefineData"))
                gf_Validate = False
                GoTo Quit
            End If

            Dim iCountSelect As Integer
            Dim i As Integer

            iCountSelect = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    ' Stops at the first ticked row, so iCountSelect is either 0 or 1; it only
                    ' signals whether any row is ticked.
                    For i = 0 To (.Rows.Count - 1)
                        ' CBool turns an unset cell value into False, so a row never clicked
                        ' counts as not ticked.
                        If CBool(.Rows(i).Cells("Select").Value) Then
                            iCountSelect = iCountSelect + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            ' This branch exits directly without going through Quit; the result is the same.
            If iCountSelect = 0 Then
                ErrorProvider.SetError(dgvDetail, resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

Quit:
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces a saved batch inside one transaction. It writes a Delete audit row if the name
    ''' exists, runs the delete procedure, and then, if any grid row is ticked, writes an Insert
    ''' audit row, inserts the main row and one detail row per ticked level. It commits at the end.
    ''' Any exception rolls back, goes to the handler and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef strBatchName As String, _
                                  ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                  ByRef sFormName As String, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                  ByRef txtSuffix As DrateTix.FMerge_TextBox, _
                                  ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
                                  ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                  ByRef cboExcludeActivity As DrateTix.FMerge_LookUp, _
                                  ByRef chkEdit As System.Windows.Forms.CheckBox, _
                                  ByRef chkDoNotRemove As System.Windows.Forms.CheckBox) As Boolean
        Try

            Dim SqlPRMiGroupCode As SqlParameter
            Dim SqlPRMstrBatchName As SqlParameter
            Dim SqlPRMstrDefaultDirectory As SqlParameter
            Dim SqlPRMiEntityCode As SqlParameter
            Dim SqlPRMiELevel As SqlParameter
            Dim SqlPRMiSuffix As SqlParameter
            Dim SqlPRMiDefaultFileName As SqlParameter
            Dim SqlPRMiDefaultName As SqlParameter
            Dim SqlPRMiExcludeActivity As SqlParameter
            Dim SqlPRMiEditActivity As SqlParameter
            Dim SqlPRMiDoNotRemove As SqlParameter
            Dim SqlPRMReturnCode As SqlParameter

            Dim strSPName As String

            Dim i As Integer
            Dim iCountSelect As Integer

            SqlPRMiGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            SqlPRMstrBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            SqlPRMstrDefaultDirectory = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            SqlPRMiEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            SqlPRMiELevel = New SqlParameter("@ELevel", SqlDbType.NVarChar, 20)
            SqlPRMiSuffix = New SqlParameter("@Suffix", SqlDbType.NVarChar, 20)
            SqlPRMiDefaultFileName = New SqlParameter("@DefaultFileName", SqlDbType.Bit)
            SqlPRMiDefaultName = New SqlParameter("@DefaultName", SqlDbType.NVarChar, 100)
            SqlPRMiExcludeActivity = New SqlParameter("@ExcludeActivity", SqlDbType.NVarChar, 20)
            SqlPRMiEditActivity = New SqlParameter("@EditActivity", SqlDbType.Bit)
            SqlPRMiDoNotRemove = New SqlParameter("@DoNotRemove", SqlDbType.Bit)
            SqlPRMReturnCode = New SqlParameter("@Fin_Rpt_Package_ReturnCode", SqlDbType.Int)

            strSPName = "Finproc_Rpt_Package_GLTranx_Batch_Delete"

            ' Starts the transaction before any write so that the delete and the inserts commit
            ' together or not at all.
            Call gf_BeginTrans()

            SqlPRMiGroupCode.Value = GroupId
            SqlPRMstrBatchName.Value = strBatchName


            ' The audit row for the delete is written only when a batch with this name already
            ' exists; a failed audit write rolls back and returns False.
            If gf_RetrieveDeleteRecord(strBatchName) = RecordState.HasRecord Then
                If gf_AuditTrialInsert(sFormName, "", "", "", "", _
                     strBatchName, "", "", "", "", _
                     "", "", "", "", "Delete", True, "") = False Then
                    Call gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If


            ' The delete always runs, even for a new name. Saving therefore replaces the whole
            ' batch, and saving with no row ticked leaves the batch deleted.
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                           strSPName, _
                                           SqlPRMiGroupCode, _
                                           SqlPRMstrBatchName)


            ' The same any-row-ticked test as in gf_Validate. It decides whether the batch is
            ' written back after the delete.
            iCountSelect = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To (.Rows.Count - 1)
                        If .Rows(i).Cells("Select").Value = True Then
                            iCountSelect = iCountSelect + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If iCountSelect <> 0 Then

                If gf_AuditTrialInsert(sFormName, "", "", "", "", _
           strBatchName, "", "", "", "", _
           "", "", "", "", "Insert", True, "") = False Then
                    Call gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If


                strSPName = "Finproc_Rpt_Package_GLTranx_Batch_MainInsert"

                SqlPRMstrDefaultDirectory.Value = Trim(txtLocation.Text)
                ' The entity code and level flag are read from lookup columns, not from the shown
                ' text. The text forms go to @EntityCode (Int) and @ELevel ('TRUE' or 'FALSE').
                SqlPRMiEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                SqlPRMiELevel.Value = cboLevel.Text("bGroupOnly")
                SqlPRMiSuffix.Value = Trim(txtSuffix.Text)
                SqlPRMiDefaultFileName.Value = chkDefaultName.Checked
                ' When the default name is used, an empty DefaultName is stored; gf_RetrieveRecord
                ' rebuilds the name instead of reading it.
                If chkDefaultName.Checked Then
                    SqlPRMiDefaultName.Value = ""
                Else
                    SqlPRMiDefaultName.Value = Trim(txtFileName.Text)
                End If
                SqlPRMiExcludeActivity.Value = cboExcludeActivity.Text("bExcludeNoActivity")
                SqlPRMiEditActivity.Value = chkEdit.Checked
                SqlPRMiDoNotRemove.Value = chkDoNotRemove.Checked

                ' The main-insert procedure returns the new package code through this output
                ' parameter; the detail inserts below need it.
                SqlPRMReturnCode.Direction = Data.ParameterDirection.Output

                Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                              strSPName, _
                                                              SqlPRMiGroupCode, _
                                                              SqlPRMstrBatchName, _
                                                              SqlPRMstrDefaultDirectory, _
                                                              SqlPRMiEntityCode, _
                                                              SqlPRMiELevel, _
                                                              SqlPRMiSuffix, _
                                                              SqlPRMiDefaultFileName, _
                                                              SqlPRMiDefaultName, _
                                                              SqlPRMiExcludeActivity, _
                                                              SqlPRMiEditActivity, _
                                                              SqlPRMiDoNotRemove, _
                                                             SqlPRMReturnCode)

                Dim SqlPRMiReturnCode As SqlParameter
                Dim SqlPRMiCOA_Level_CodeDetail As SqlParameter

                SqlPRMiReturnCode = New SqlParameter("@Fin_Rpt_Package_Code", SqlDbType.Int)
                SqlPRMiCOA_Level_CodeDetail = New SqlParameter("@COA_Level_Code", SqlDbType.Int)

                strSPName = "Finproc_Rpt_Package_GLTranx_Batch_DetailInsert"

                ' Copies the returned package code into the parameter used by the detail
                ' procedure, linking each detail row to the main row just inserted.
                SqlPRMiReturnCode.Value = SqlPRMReturnCode.Value

                With dgvDetail

                    If .Rows.Count > 0 Then
                        For i = 0 To (.Rows.Count - 1)
                            ' Each ticked row adds one detail row holding that row's
                            ' COA_Level_Code. Unticked rows are skipped, so the saved set equals
                            ' the ticked set.
                            If .Rows(i).Cells("Select").Value = True Then
                                SqlPRMiCOA_Level_CodeDetail.Value = .Rows(i).Cells("COA_Level_Code").Value
                                Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                        strSPName, _
                                        SqlPRMiReturnCode, _
                                        SqlPRMiCOA_Level_CodeDetail)
                            End If
                        Next
                    End If
                End With

            End If

            ' Commits only after every detail insert has succeeded; an error in any of them goes
            ' to the Catch and rolls back.
            Call gf_CommitTrans()
            gf_SaveRecord = True

            Exit Function
        Catch ex As Exception
            Call gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Reports whether the current group already has a batch with this name: 1 when COUNT(*) is
    ''' above zero, otherwise 0. Any error also returns 0, so gf_SaveRecord then skips the Delete
    ''' audit row.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try
            Dim dDSCheck As DataSet
            Dim iCheck As Integer
            Dim strSQL As String
            Dim strBatchName As String
            Dim iCount As Integer

            dDSCheck = New DataSet

            iCheck = 0

            ' Doubles single quotes so a name like Q1'A becomes Q1''A inside the SQL literal.
            strBatchName = sBatchName.Replace("'", "''")

            strSQL = "SELECT COUNT(*) as NoOfBatch FROM Rpt_Package_GLTranx_Batch_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                     "BatchName = '" & strBatchName & "'"

            dDSCheck = gf_ExecuteDataset(strSQL)

            With dDSCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iCount = CInt(.Rows(0)("NoOfBatch"))
                            If iCount > 0 Then
                                'Delete
                                iCheck = 1
                            Else
                                'Insert
                                iCheck = 0
                            End If
                        End If
                    End With
                End If
            End With

            gf_RetrieveDeleteRecord = iCheck
            Exit Function
        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0
            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' Loads a saved batch by the batch box's text. With bIsValidatedData set, it only returns
    ''' whether rows exist and leaves the form alone. Otherwise it resets chkShowAll and chkAll and
    ''' sets bBatchValidate. When the grid has rows, it copies the batch settings into the controls,
    ''' ticks the grid rows whose level is in the batch and hides the rest. Exceptions are
    ''' swallowed.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                        ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                        ByRef chkAll As System.Windows.Forms.CheckBox, _
                                       ByRef sFormName As String, _
                                       ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                       ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                       ByRef txtSuffix As DrateTix.FMerge_TextBox, _
                                       ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
                                       ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                       ByRef cboExcludeActivity As DrateTix.FMerge_LookUp, _
                                       ByRef chkEdit As System.Windows.Forms.CheckBox, _
                                       ByRef chkDoNotRemove As System.Windows.Forms.CheckBox, _
                                       Optional ByRef bBatchValidate As Boolean = False, _
                                       Optional ByRef chkShowAll As System.Windows.Forms.CheckBox = Nothing, _
                                       Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Try
            Dim dsDataSet As DataSet
            Dim dtDataTable As DataTable
            Dim SqlPRMiGroupCode As SqlParameter
            Dim SqlPRMstrBatchName As SqlParameter
            Dim strSPName As String
            Dim drMyRow() As DataRow

            Dim intRow As Integer
            Dim i As Integer

            SqlPRMiGroupCode = New SqlParameter("@Group_Code", SqlDbType.Int)
            SqlPRMstrBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            strSPName = "Finproc_Rpt_Package_GLTranx_Batch_Select"

            SqlPRMiGroupCode.Value = GroupId
            ' The name is sent exactly as typed, without trimming; the save path passes
            ' strBatchName as the caller gives it.
            SqlPRMstrBatchName.Value = cboBatch.Text

            dsDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                    strSPName, _
                                                                    SqlPRMiGroupCode, _
                                                                    SqlPRMstrBatchName)


            ' Existence-check mode: returns True if the first table has any row and exits before
            ' any control is touched.
            If bIsValidatedData Then
                With dsDataSet
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            gf_RetrieveRecord = True
                        Else
                            gf_RetrieveRecord = False
                        End If
                    Else
                        gf_RetrieveRecord = False
                    End If
                End With
                Exit Function
            Else
                With dsDataSet
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            dtDataTable = dsDataSet.Tables(0)

                            If Not chkShowAll Is Nothing Then
                                chkShowAll.Checked = False
                            End If

                            chkAll.Checked = False

                            ' Tells the caller that the typed name matched a saved batch. The flag
                            ' is cleared below when no rows come back.
                            bBatchValidate = True
                        Else
                            If bBatchValidate Then
                                bBatchValidate = False
                            End If
                        End If

                    Else
                        If bBatchValidate Then
                            bBatchValidate = False
                        End If
                    End If
                End With

            End If

            With dgvDetail
                If .Rows.Count > 0 Then
                    ' Settings come from the first row. The procedure returns one row per saved
                    ' level, and the batch-wide columns repeat on each row.
                    If dsDataSet.Tables(0).Rows.Count > 0 Then
                        cboBatch.Text = dsDataSet.Tables(0).Rows(0)("BatchName")
                        txtLocation.Text = IsDBStrNull(dsDataSet.Tables(0).Rows(0)("DefaultDirectory"))
                        cboEntity.ReturnID(IsDBStrNull(dsDataSet.Tables(0).Rows(0)("EntityCode")), "Fin_Entity_Main_Code")
                        cboLevel.ReturnID(IsDBStrNull(dsDataSet.Tables(0).Rows(0)("ELevel")), "bGroupOnly")
                        txtSuffix.Text = IsDBStrNull(dsDataSet.Tables(0).Rows(0)("Suffix"))
                        ' When the default name is on, the file-name box is disabled and the name
                        ' is rebuilt from the loaded entity, level and suffix. Otherwise the
                        ' stored DefaultName is shown and can be edited.
                        chkDefaultName.Checked = dsDataSet.Tables(0).Rows(0)("DefaultFileName")
                        If chkDefaultName.Checked = True Then
                            txtFileName.Enabled = False
                            txtFileName.BackColor = Color.WhiteSmoke
                            Call gf_IntializeForm(cboEntity, cboLevel, txtSuffix, txtFileName)
                        Else
                            txtFileName.Enabled = True
                            txtFileName.BackColor = Color.White
                            txtFileName.Text = IsDBStrNull(dsDataSet.Tables(0).Rows(0)("DefaultName"))
                        End If
                        cboExcludeActivity.ReturnID(IsDBStrNull(dsDataSet.Tables(0).Rows(0)("ExcludeActivity")), "bExcludeNoActivity")
                        chkEdit.Checked = dsDataSet.Tables(0).Rows(0)("EditActivity")
                        ' The exclude-activity list can be changed only while the edit box is
                        ' ticked.
                        If chkEdit.Checked = True Then
                            cboExcludeActivity.Enabled = True
                        Else
                            cboExcludeActivity.Enabled = False
                        End If
                        chkDoNotRemove.Checked = dsDataSet.Tables(0).Rows(0)("DoNotRemove")

                        For intRow = 0 To (.Rows.Count - 1)
                            ' Finds whether this grid row's level is in the batch; for a row with
                            ' code 12 the filter is COA_Level_Code=12, a numeric match.
                            drMyRow = dsDataSet.Tables(0).Select("COA_Level_Code=" & .Rows(intRow).Cells("COA_Level_Code").Value & "")
                            If drMyRow.Length > 0 Then
                                .Rows(intRow).Cells("Select").Value = True
                            Else
                                .Rows(intRow).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With

            ' After a successful load, only the batch's own levels stay visible; the unticked rows
            ' are hidden, not removed.
            If dsDataSet.Tables(0).Rows.Count > 0 Then
                With dgvDetail
                    For i = 0 To .RowCount - 1
                        If .Rows(i).Cells("Select").Value = False Then
                            .Rows(i).Visible = False
                        Else
                            .Rows(i).Visible = True
                        End If
                    Next
                End With
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns, for each L1 level of the group, the lowest and highest account codes beneath it.
    ''' gf_ExportRpt reads Fin_MinCOA_Level_Code, MinCOA_Code, Fin_MaxCOA_Level_Code and MaxCOA_Code
    ''' from it. Returns Nothing on any error.
    ''' </summary>
    Public Function gf_IniDSL4L1MinMax() As DataSet
        Try
            Dim strSPName As String
            Dim SqlPRMGroupCode As SqlParameter

            strSPName = "Finproc_Rpt_Package_GLTranx_Batch_IniL4L1MinMax"

            SqlPRMGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            SqlPRMGroupCode.Value = GroupId

            gf_IniDSL4L1MinMax = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPName, SqlPRMGroupCode)

        Catch ex As Exception
            gf_IniDSL4L1MinMax = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Exports one grid row, the one at intRow, to the master workbook. It looks up the level's
    ''' account range, marks the row and returns False when the range is missing or the Excel step
    ''' fails, and adds one to iCountCopyComplete on success. The caller loops over rows and can
    ''' compare that counter with the number of rows it tried.
    ''' </summary>
    Public Function gf_ExportRpt(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef lDSL4L1MinMax As DataSet, _
                                 ByRef sFromPeriod As String, _
                                 ByRef sToPeriod As String, _
                                 ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                 ByRef sEntityCode As String, _
                                 ByRef sLevel As String, _
                                 ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                 ByRef sExcludeNoActivity As String, _
                                 ByRef chkDoNotRemove As System.Windows.Forms.CheckBox, _
                                 ByRef intRow As Integer, _
                                 ByRef sErrorMsg As String, _
                                 ByRef iCountCopyComplete As Integer) As Boolean

        Try
            Dim sL1Code As String
            Dim sL1ShDesc As String
            Dim drMyRow() As DataRow
            Dim sFinMinCOACode As String
            Dim sCOACodeMin As String
            Dim sFinMaxCOACode As String
            Dim sCOACodeMax As String

            gf_ExportRpt = True
            sL1Code = IsDBStrNull(dgvDetail.Rows(intRow).Cells("COA_Level_Code").Value)
            sL1ShDesc = IsDBStrNull(dgvDetail.Rows(intRow).Cells("L1ShortDesc").Value)

            sFinMinCOACode = ""
            sCOACodeMin = ""
            sFinMaxCOACode = ""
            sCOACodeMax = ""

            ' The level must appear in the min/max dataset. The filter quotes the code, so a row
            ' with code 12 runs the filter COA_Level_Code = '12'.
            With lDSL4L1MinMax
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            drMyRow = .Select("COA_Level_Code = '" & sL1Code & "'")
                            If drMyRow.Length > 0 Then
                                ' The Fin_ codes go on as the account range for the journal
                                ' procedures, while the MinCOA_Code and MaxCOA_Code columns only
                                ' serve the check below.
                                sFinMinCOACode = drMyRow(0)("Fin_MinCOA_Level_Code")
                                sCOACodeMin = drMyRow(0)("MinCOA_Code")
                                sFinMaxCOACode = drMyRow(0)("Fin_MaxCOA_Level_Code")
                                sCOACodeMax = drMyRow(0)("MaxCOA_Code")
                            End If
                        End If
                    End With
                End If
            End With

            ' An L1 level with no level-4 accounts has no range. The row gets the COAL1NoL4
            ' message on a pale yellow background and its progress resets to 0.
            If sCOACodeMin = "" Or sCOACodeMax = "" Then
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("COAL1NoL4")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                gf_ExportRpt = False
                GoTo Quit
            End If

            If Not gf_InitializeExcel(sFromPeriod, _
                                     sToPeriod, _
                                     sFinMinCOACode, _
                                     sFinMaxCOACode, _
                                     sEntityCode, _
                                     sLevel, _
                                     sExcludeNoActivity, _
                                     sL1Code, _
                                     sL1ShDesc, _
                                     txtLocation, _
                                     dgvDetail, _
                                     intRow, _
                                     txtFileName, _
                                     chkDoNotRemove, _
                                     sErrorMsg) Then
                ' A failure inside the Excel step shows its sErrorMsg in the row's Status cell,
                ' marked the same way as a missing range.
                dgvDetail.Rows(intRow).Cells("Status").Value = sErrorMsg
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                gf_ExportRpt = False
                GoTo Quit
            End If

            iCountCopyComplete = iCountCopyComplete + 1
Quit:

        Catch ex As Exception
            sErrorMsg = ex.Message
            ' An error from a file that another process has open is reworded for the user; any
            ' other message is kept as it is.
            If sErrorMsg.Contains("The process cannot access the file") And _
               sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gf_ExportRpt = False
        End Try
    End Function

    ''' <summary>
    ''' Builds the worksheet for one L1 level. It runs the journal procedure, renders it with a
    ''' report definition into an .xls named after the short description in the location folder, and
    ''' reformats that file in a hidden Excel instance. It then copies its sheet into the master
    ''' .xlsx in a second instance, replacing a sheet of the same name, and deletes the intermediate
    ''' file unless chkDoNotRemove is ticked. Progress moves through 50, 60, 80 and 90.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef sFromPeriod As String, _
                                  ByRef sToPeriod As String, _
                                  ByRef sFromCOACode As String, _
                                  ByRef sToCOACode As String, _
                                  ByRef sEntityCode As String, _
                                  ByRef sLevel As String, _
                                  ByRef sExcludeNoActivity As String, _
                                  ByRef sCOALevelCode As String, _
                                  ByRef sL1ShortDesc As String, _
                                  ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                  ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef intRow As Integer, _
                                  ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                  ByRef chkDoNotRemove As System.Windows.Forms.CheckBox, _
                                  ByRef sErrorMsg As String) As Boolean
        ' The two Excel application variables are declared outside the Try so the Catch can still
        ' reach and quit them after an error.
        Dim ExcelApp As Microsoft.Office.Interop.Excel.Application
        Dim ExcelAppL1 As Microsoft.Office.Interop.Excel.Application
        Dim ExcelWkBk As Microsoft.Office.Interop.Excel.Workbook
        Try
            Dim ExcelsheetReportName As Microsoft.Office.Interop.Excel.Worksheet
            Dim dSDataSet As DataSet
            Dim ExcelWkBkL1 As Microsoft.Office.Interop.Excel.Workbook


            Dim sqlParam As SqlParameter
            Dim sqlParam1 As SqlParameter
            Dim sqlParam2 As SqlParameter
            Dim sqlParam3 As SqlParameter
            Dim sqlParam4 As SqlParameter
            Dim sqlParam6 As SqlParameter
            Dim sqlParam7 As SqlParameter
            Dim sqlParam8 As SqlParameter
            Dim ExcelsheetRngCOACODE As Microsoft.Office.Interop.Excel.Range
            Dim MyRM As Microsoft.Reporting.WinForms.ReportViewer
            Dim lDSName As String
            Dim strRPTName As String
            Dim lDSTableName As String
            Dim ExcelsheetReportNamePrint As Microsoft.Office.Interop.Excel.Worksheet
            Dim ExcelWkBkL1CountSheets As Integer
            Dim lReportHeader As String
            Dim bL1SourceSheetExisted As Boolean
            Dim ExcelsheetL1SourceSheet As Microsoft.Office.Interop.Excel.Worksheet
            Dim ExcelSheetTempCode As Microsoft.Office.Interop.Excel.Worksheet
            Dim lL1ShortDesc As String
            Dim strStoreProcedureName As String
            Dim objWorksheet As Microsoft.Office.Interop.Excel.Worksheet
            Dim lRow As String
            Dim jChkColor As Integer
            Dim i As Integer
            gf_InitializeExcel = True
            strStoreProcedureName = ""
            dSDataSet = New DataSet

            lDSName = "DS_Temp_Rpt_QuanliyingSummary"
            lL1ShortDesc = "ABC"
            MyRM = New Microsoft.Reporting.WinForms.ReportViewer

            sqlParam4 = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            sqlParam = New SqlParameter("@FinFromPeriod", SqlDbType.NVarChar, 20)
            sqlParam1 = New SqlParameter("@FinToPeriod", SqlDbType.NVarChar, 20)
            sqlParam2 = New SqlParameter("@FromFin_COA_Code", SqlDbType.NVarChar, 50)
            sqlParam3 = New SqlParameter("@ToFin_COA_Code", SqlDbType.NVarChar, 50)
            sqlParam7 = New SqlParameter("@EntityCode", SqlDbType.NVarChar, 20)
            sqlParam6 = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            sqlParam8 = New SqlParameter("@bExcludeNoActivity", SqlDbType.Bit)
            Dim sqlParam9 As SqlParameter
            sqlParam9 = New SqlParameter("iReportType", SqlDbType.Int)

            sqlParam4.Value = GroupId
            sqlParam.Value = sFromPeriod
            sqlParam1.Value = sToPeriod
            sqlParam2.Value = sFromCOACode
            sqlParam3.Value = sToCOACode
            ' CBool accepts the 'TRUE' and 'FALSE' texts that the level and exclude-activity
            ' lookups hold.
            sqlParam6.Value = CBool(sLevel)
            sqlParam7.Value = sEntityCode
            sqlParam8.Value = CBool(sExcludeNoActivity)

            ' This is a string comparison, not a numeric one. A code like "61" or "7" takes the
            ' income-statement (SOPL) path, and a code like "59" or "100" takes the balance-sheet
            ' (SOFP) path.
            If sCOALevelCode >= "60" Then
                strStoreProcedureName = "Finproc_Trx_JournalReport_SOPL"
                ' Maps the year type to the report-type value: Period gives 1, Quarter gives 2,
                ' and anything else gives 3.
                If TransactionYearType = "Period" Then
                    sqlParam9.Value = 1
                ElseIf TransactionYearType = "Quarter" Then
                    sqlParam9.Value = 2
                Else
                    sqlParam9.Value = 3
                End If
                dSDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                strStoreProcedureName, sqlParam4, sqlParam, sqlParam1, sqlParam2, sqlParam3, sqlParam7, sqlParam6, sqlParam8, sqlParam9)
                strRPTName = "Rpt_JournalListing_SOPL.rdlc"
                lReportHeader = "Transaction Detail by Account Listing - SOPL"
            Else
                strStoreProcedureName = "Finproc_Trx_JournalReport_New"
                ' The balance-sheet procedure is given only the To period, not the From period,
                ' along with the account range, entity and flags.
                dSDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                               strStoreProcedureName, sqlParam4, sqlParam1, sqlParam2, sqlParam3, sqlParam7, sqlParam6, sqlParam8)
                strRPTName = "Rpt_JournalListing_New.rdlc"
                lReportHeader = "Transaction Detail by Account Listing - SOFP"
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Export GL Tranx excel file"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 50
            ' Empty result sets are dropped first, so the renaming below applies to the first
            ' table that holds data.
            Call gf_RemoveEmptyTable(dSDataSet)

            lDSTableName = "DS_Temp_Rpt_QuanliyingSummary"

            With dSDataSet
                If .Tables.Count > 0 Then
                    For i = 0 To (.Tables.Count - 1)
                        ' Only the first remaining table is renamed, to the same name that is
                        ' passed to the report as its data source name.
                        If i = 0 Then
                            .Tables(i).TableName = lDSTableName
                        End If
                    Next

                End If
            End With

            ' The next steps open location\short description.xls, so this export must leave its
            ' output at that path.
            Call gclsReport.gf_ExecuteExcel2ReportPara(MyRM, dSDataSet, lReportHeader, lDSTableName, strRPTName, sL1ShortDesc, GroupName, "", txtLocation.Text)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Format the exported GL Transaction Excel file"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 60

            ' A fresh hidden Excel instance is used for reformatting; it is closed through
            ' gf_KillExcelProcess once the file is saved.
            ExcelApp = New Microsoft.Office.Interop.Excel.ApplicationClass

            ExcelWkBk = ExcelApp.Workbooks.Open(txtLocation.Text & "\" & sL1ShortDesc & ".xls")
            ExcelApp.Visible = False
            'xu ly loi danh dau mau O41508 and Purple, neu co su dung styles o cell L4 thi se bi hien tuong nay, nhom phai bo di
            For i = 1 To ExcelWkBk.Styles.Count
                ' Workbook styles are numbered from 1, so the loop covers each one, and with
                ' IncludeFont False a style no longer sets the font of cells that use it.
                ExcelWkBk.Styles.Item(i).IncludeFont = False
            Next

            'Insert Code remove Hyperlink
            For Each objWorksheet In ExcelWkBk.Worksheets
                ' Hyperlinks are removed from columns A to C, rows 4 to 5500. After these three
                ' steps the range variable holds A4:A5500, which the colour scan below reads.
                ExcelsheetRngCOACODE = objWorksheet.Range("C4", "C5500")
                ExcelsheetRngCOACODE.Hyperlinks.Delete()

                ExcelsheetRngCOACODE = objWorksheet.Range("B4", "B5500")
                ExcelsheetRngCOACODE.Hyperlinks.Delete()

                ExcelsheetRngCOACODE = objWorksheet.Range("A4", "A5500")
                ExcelsheetRngCOACODE.Hyperlinks.Delete()

                'Insert Code Freeze Horizontal
                objWorksheet.Activate()
                ' Clears any split so the freeze set below starts from an unsplit window.
                ExcelApp.ActiveWindow.SplitRow = 0
                ExcelApp.ActiveWindow.SplitColumn = 0
                ExcelApp.ActiveWindow.DisplayGridlines = True

                'Insert code Freeze Panes

                For jChkColor = 0 To 10
                    ' Scans down from the top of A4:A5500 for the first grey cell (colour index
                    ' 15); index 1 addresses A4, so index 2 is A5. If A5 and A6 are both grey, the
                    ' freeze goes at A8, and if only A5 is grey, at A7. Only the first grey cell
                    ' found is used.
                    If ExcelsheetRngCOACODE.Cells(jChkColor, Type.Missing).Interior.ColorIndex = 15 Then
                        If ExcelsheetRngCOACODE.Cells(jChkColor + 1, Type.Missing).Interior.ColorIndex = 15 Then
                            lRow = "A" & (jChkColor) + 6
                        Else
                            lRow = "A" & (jChkColor) + 5
                        End If
                        objWorksheet.Activate()
                        ExcelsheetRngCOACODE = objWorksheet.Range(lRow, lRow)
                        ExcelsheetRngCOACODE.Activate()
                        ExcelApp.ActiveWindow.FreezePanes = True

                        Exit For
                    End If
                Next
            Next

            For Each objWorksheet In ExcelWkBk.Worksheets
                ExcelsheetL1SourceSheet = objWorksheet
                ExcelsheetL1SourceSheet.Activate()
                ' Each sheet is unfrozen and refrozen with D5 active. This replaces the earlier
                ' freeze with one that keeps rows 1 to 4 and columns A to C fixed.
                ExcelApp.ActiveWindow.FreezePanes = False
                ExcelsheetL1SourceSheet.Range("D5").Select()
                ' The sheet is named after the L1 short description. The copy step later finds it
                ' in this file, and looks for the same name in the master workbook, by that name.
                ExcelsheetL1SourceSheet.Name = sL1ShortDesc
                ExcelApp.ActiveWindow.FreezePanes = True
            Next

            ' Selects the first sheet so the saved file opens on it.
            ExcelsheetL1SourceSheet = ExcelWkBk.Sheets(1)
            ExcelsheetL1SourceSheet.Select()

            ' Turns alerts off so SaveAs overwrites the existing .xls without a prompt that would
            ' block the hidden instance.
            ExcelApp.DisplayAlerts = False
            ExcelWkBk.SaveAs(txtLocation.Text & "\" & sL1ShortDesc & ".xls")
            Call gf_KillExcelProcess(ExcelApp, ExcelWkBk)

            dgvDetail.Rows(intRow).Cells("Status").Value = "Copy the worksheet contained in the exported GL Transaction Excel file to the master Excel workbook."
            dgvDetail.Rows(intRow).Cells("Progress").Value = 80

            Dim lFileName As String
            lFileName = txtLocation.Text & "\" & txtFileName.Text & ".xlsx"

            ' If the master file check fails, the method returns False, and gf_ExportRpt shows
            ' sErrorMsg in the row's Status cell.
            If Not gf_ValidateExcelFileIsOpen(lFileName, sErrorMsg) Then
                gf_InitializeExcel = False
                GoTo Quit
            End If

            ' A second hidden instance opens both the intermediate file and the master file,
            ' because a sheet can only be copied between workbooks in the same Excel application.
            ExcelAppL1 = New Microsoft.Office.Interop.Excel.ApplicationClass
            ExcelAppL1.Visible = False

            ExcelWkBkL1 = ExcelAppL1.Workbooks.Open(txtLocation.Text & "\" & sL1ShortDesc & ".xls")
            ' The master .xlsx must already exist at this path; opening a missing file raises an
            ' error that the Catch turns into sErrorMsg.
            ExcelWkBk = ExcelAppL1.Workbooks.Open(txtLocation.Text & "\" & txtFileName.Text & ".xlsx")

            ExcelAppL1.DisplayAlerts = False

            bL1SourceSheetExisted = False
            For Each ExcelSheetTempCode In ExcelWkBk.Worksheets
                ' The match ignores case because Excel treats sheet names that differ only in case
                ' as the same name.
                If ExcelSheetTempCode.Name.Equals(sL1ShortDesc, StringComparison.OrdinalIgnoreCase) Then
                    bL1SourceSheetExisted = True
                    Exit For
                End If
            Next

            ExcelWkBkL1CountSheets = ExcelWkBk.Worksheets.Count

            Dim strSheetName = ""

            If bL1SourceSheetExisted Then
                ' Excel will not delete a workbook's only sheet. When the old sheet is the only
                ' one, a placeholder sheet is added after it first, and its name is kept so it can
                ' be removed after the copy.
                If ExcelWkBkL1CountSheets = 1 Then
                    Dim ExcelsheetAdded As Microsoft.Office.Interop.Excel.Worksheet
                    ExcelsheetAdded = ExcelWkBk.Sheets.Add(Type.Missing, ExcelWkBk.Sheets.Item(ExcelWkBk.Sheets.Count))
                    strSheetName = ExcelsheetAdded.Name
                End If

                ExcelsheetReportName = ExcelWkBk.Sheets(sL1ShortDesc)
                ExcelsheetReportName.Delete()
            End If


            ExcelsheetReportNamePrint = ExcelWkBkL1.Sheets(sL1ShortDesc)
            ' Copy with After set to the last sheet appends the new sheet at the end of the master
            ' workbook.
            ExcelsheetReportNamePrint.Copy(Type.Missing, ExcelWkBk.Sheets.Item(ExcelWkBk.Sheets.Count))

            If bL1SourceSheetExisted Then
                If ExcelWkBkL1CountSheets = 1 Then
                    Dim ExcelsheetToDeleted As Microsoft.Office.Interop.Excel.Worksheet
                    ' The placeholder is removed once the copied sheet exists, so the master file
                    ' ends with just the new sheet.
                    ExcelsheetToDeleted = ExcelWkBk.Sheets(strSheetName)
                    ExcelsheetToDeleted.Delete()
                End If
            End If

            ExcelAppL1.DisplayAlerts = False
            ' Saves the master under its own path, overwriting the file; alerts were turned off
            ' above so no prompt appears.
            ExcelWkBk.SaveAs(txtLocation.Text & "\" & txtFileName.Text & ".xlsx")
            Call gf_Kill2ExcelProcess(ExcelAppL1, ExcelWkBkL1, ExcelWkBk)

            ' The intermediate .xls is deleted only when the do-not-remove box is unticked; the
            ' file-exists check avoids an error if it is already gone.
            If Not chkDoNotRemove.Checked Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Remove the exported GL Transaction Excel file"
                dgvDetail.Rows(intRow).Cells("Progress").Value = 90
                If IO.File.Exists(txtLocation.Text & "\" & sL1ShortDesc & ".xls") Then
                    IO.File.Delete(txtLocation.Text & "\" & sL1ShortDesc & ".xls")
                End If

            End If

Quit:
        Catch ex As Exception
            ' Quits the Excel instance still open, the second once it has started, else the
            ' first, without saving, so its workbooks are not left locked.
            If ExcelAppL1 IsNot Nothing Then
                Call gf_KillExcelProcess(ExcelAppL1, Nothing)
            ElseIf ExcelApp IsNot Nothing Then
                ExcelApp.DisplayAlerts = False
                Call gf_KillExcelProcess(ExcelApp, Nothing)
            End If
            ' The exception text becomes sErrorMsg, which gf_ExportRpt writes into the row's
            ' Status cell.
            sErrorMsg = ex.Message
            gf_InitializeExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Drops the tables that came back with no rows, so the report gets only the result sets that
    ''' hold data.
    ''' </summary>
    Private Sub gf_RemoveEmptyTable(ByRef dsDataSet As DataSet)
        ' The loop runs backwards so that RemoveAt never shifts a table not yet checked. With
        ' tables [empty, data, empty], index 2 is removed first and then index 0, leaving the data
        ' table alone at index 0.
        For i As Integer = dsDataSet.Tables.Count - 1 To 0 Step -1
            If dsDataSet.Tables(i).Rows.Count = 0 Then
                dsDataSet.Tables.RemoveAt(i)
            End If
        Next
    End Sub
End Class
