' Drives a batch screen that extends a source entity's chart-of-account mapping into entities of
' another group file, with one grid row per target entity. The set-up calls feed each other
' through ByRef outputs. Choosing a target group yields sTargetGroupCode and its year type.
' Choosing a year fills the period values and the period lookup. The group and period codes then
' load the target entities through a stored procedure. gf_Validate checks the form before
' gf_ImportExtendCOAMap is called with a row index; each call runs read-only checks first, then
' mapping, validation, segment update, effective-COA save and audit inserts in one transaction,
' writing progress and status into that row.
Option Explicit On
Imports DrateTix
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError
Imports Microsoft.Office.Interop
Imports FMergeBusiness.clsConvertingRuleSetup


''' <summary>
''' Keeps no per-row state between import calls except the two export tables, which are rebuilt at
''' the start of each level-four validation.
''' </summary>
Public Class clsTrxCOAMapExtendBatch : Inherits clsData

    ''' <summary>
    ''' Used only for its Excel export, which writes the level-four error workbook.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Supplies the two in-transaction steps that follow mapping: the segment classification update
    ''' and the effective COA save.
    ''' </summary>
    Private pclsWProcessCOA As New FMergeBusiness.clsWProcessCOA
    ''' <summary>
    ''' Field initializers run in declaration order, so this data set must stay declared above the
    ''' two tables that add themselves to it; the whole set is handed to the Excel export.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' Receives the level-four error rows (COA_Code, Description); gf_ClearDatatable redefines its
    ''' columns before each validation.
    ''' </summary>
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    ''' <summary>
    ''' Receives the source-mapping rows (AccSource, Description, AccCode, AccDesc) that are written
    ''' out alongside level-four errors.
    ''' </summary>
    Private dtExportSaurceMap As DataTable = lDSExport.Tables.Add("dtExportSaurceMap")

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
    ''' Configures the three selection lookups. Only the query pieces are set here, and the columns
    ''' they select are the ones later read by name through each lookup's Text indexer, such as
    ''' Fin_Entity_Main_Code, GroupCode and ParameterID.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, ByRef cboTargetGroupFile As FMerge_LookUp, ByRef cboEntityType As FMerge_LookUp) As Boolean
        Try
            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code,Description From M_Entity_Main WITH (NOLOCK)"
                ' Source entities are limited to the group file in use (GroupId), which is also
                ' the source group passed to every stored procedure below.
                .WhereClause = "Where Group_Code = '" & GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            With cboTargetGroupFile
                .ConnectionString = strConnection
                .SetQuerry = "SELECT GroupCode, CAST(GroupCode AS NVARCHAR(30)) AS Code, GroupName FROM M_GroupProfile WITH (NOLOCK)"
                ' Only group files that appear in M_UserGroup_Access are offered as targets; the
                ' subquery does not narrow this by user.
                .WhereClause = "WHERE GroupCode IN (SELECT DISTINCT GroupCode FROM M_UserGroup_Access WITH (NOLOCK))"
                .OrderBy = "ORDER BY GroupCode"
                .ReturnValue = "GroupName"
            End With

            With cboEntityType
                .ConnectionString = strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                ' Entity-type choices are the COAMapExtend system parameters; the chosen
                ' ParameterID becomes @EntityTypeCode when the target entity grid is loaded.
                .WhereClause = "WHERE ParameterType = 'COAMapExtend'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Resets the grid to a fixed eight-column layout. Other methods address cells by these column
    ''' names, so renaming one breaks gf_Validate, the grid load and the import.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvSummary
                .Rows.Clear()
                .Columns.Clear()

                ' Columns 0 to 2 are hidden keys for each target entity. EntityCode is compared
                ' against the source entity and passed to the mapping, while EntityFrontCode and
                ' ShortDescription only build the error workbook's file name.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns.Item(0).Name = "EntityCode"
                .Columns.Item(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns.Item(1).Name = "EntityFrontCode"
                .Columns.Item(1).Visible = False

                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns.Item(2).Name = "ShortDescription"
                .Columns.Item(2).Visible = False

                .Columns.Insert(3, New DataGridViewTextBoxColumn)
                .Columns.Item(3).HeaderText = "Target Entity"
                .Columns.Item(3).Name = "Entity"
                .Columns.Item(3).ReadOnly = True

                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                .Columns.Item(4).HeaderText = "Entity Type"
                .Columns.Item(4).Name = "EntityType"
                .Columns.Item(4).ReadOnly = True

                ' Progress holds a number that the import adds to step by step; Status receives
                ' step text, failure messages and a background colour.
                .Columns.Insert(5, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns.Item(5).HeaderText = "Progress"
                .Columns.Item(5).Name = "Progress"
                .Columns.Item(5).ReadOnly = True

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns.Item(6).HeaderText = "Status"
                .Columns.Item(6).Name = "Status"
                .Columns.Item(6).ReadOnly = True

                ' Select is the only editable column; unticked rows are skipped by
                ' gf_ImportExtendCOAMap and not counted by gf_Validate.
                .Columns.Insert(7, New DataGridViewCheckBoxColumn)
                .Columns.Item(7).HeaderText = "Select"
                .Columns.Item(7).Name = "Select"
                .Columns.Item(7).ReadOnly = False

                .Columns("Entity").Width = 230
                .Columns("EntityType").Width = 190
                .Columns("Progress").Width = 100
                .Columns("Status").Width = 300
                .Columns("Select").Width = 70
            End With
            dgvSummary.RowHeadersVisible = False
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Resolves the chosen target group into its code and transaction year type, then points the
    ''' year lookup at that group's years. Both strings are ByRef outputs used by the later period
    ''' and import calls.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboTargetGroupFile As FMerge_LookUp, ByRef sTargetGroupCode As String, _
                                     ByRef sTargetTransactionYearType As String, ByRef cboYear As FMerge_LookUp) As Boolean
        Dim dsTargetGroupCode As New DataSet
        Dim sSql As String

        Try
            sTargetGroupCode = cboTargetGroupFile.Text("GroupCode")
            sSql = "SELECT * FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode= '" & sTargetGroupCode & "'"
            dsTargetGroupCode = gf_ExecuteDataset(sSql)

            ' If no profile row is found, sTargetTransactionYearType keeps whatever value the
            ' caller passed in.
            With dsTargetGroupCode
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' The type is set by the first of Trans_Year and Trans_Quarter for
                                ' which IsDBNumberNull returns -1. Trans_Year is tested first, so
                                ' a profile matching both is treated as Year, and one matching
                                ' neither as Period.
                                If IsDBNumberNull(.Item("Trans_Year")) = -1 Then
                                    sTargetTransactionYearType = "Year"
                                ElseIf IsDBNumberNull(.Item("Trans_Quarter")) = -1 Then
                                    sTargetTransactionYearType = "Quarter"
                                Else
                                    sTargetTransactionYearType = "Period"
                                End If
                            End With
                        End If
                    End With
                End If
            End With

            With cboYear
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Year_Code, FiscalYear, StartDate FROM M_Year WITH (NOLOCK)"
                ' Years come from the target group, not the current one, and are ordered by start
                ' date.
                .WhereClause = "WHERE GroupCode = '" & sTargetGroupCode & "'"
                .OrderBy = "ORDER BY StartDate"
                .ReturnValue = "FiscalYear"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when sYearCode equals the smallest Fin_Year_Code of the target group, so
    ''' only the earliest year code counts as the first year; a different code or an error gives
    ''' False.
    ''' </summary>
    Public Function gf_CheckIsFirstYear(ByRef sTargetGroupCode As String, ByRef sYearCode As String, ByRef sTargetTransactionYearType As String) As Boolean
        Dim sSql As String
        Dim ds As DataSet
        Try
            gf_CheckIsFirstYear = False

            sSql = "SELECT MIN(Fin_Year_Code) FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & sTargetGroupCode & "'"
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If sYearCode = .Rows(0)(0) Then
                                gf_CheckIsFirstYear = True
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_CheckIsFirstYear = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Overloads Sub gf_RetrieveRecord(ByRef sFinYearCode As String, ByRef sTargetFiscalYear As String, ByRef sTargetPeriodCode As String, _
                                    ByRef sTargetFiscalPeriod As String, ByRef sTargetQuarterCode As String, ByRef cboPeriod As FMerge_LookUp)
        Dim ds As DataSet
        Dim sSql As String

        ' For the chosen year, takes the row with the highest Fin_Period_Code as the target period
        ' and returns its period, quarter and fiscal-year values through the ByRef arguments. If
        ' the year has no periods, they keep their incoming values.
        sSql = "SELECT TOP 1 A.*, FiscalYear " & _
                "FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                "WHERE A.Fin_Year_Code = '" & sFinYearCode & "' ORDER BY Fin_Period_Code DESC"
        ds = gf_ExecuteDataset(sSql)

        With ds
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        With .Rows(0)
                            sTargetPeriodCode = .Item("Fin_Period_Code")
                            sTargetFiscalPeriod = .Item("FiscalPeriod")
                            sTargetQuarterCode = .Item("Fin_Quater_Code")
                            sTargetFiscalYear = .Item("FiscalYear")
                        End With
                    End If
                End With
            End If
        End With

        ' The period lookup is then limited to the same year and ordered by start date.
        With cboPeriod
            .ConnectionString = strConnection
            .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod, StartDate FROM M_Period WITH (NOLOCK)"
            .WhereClause = "WHERE Fin_Year_Code='" & sFinYearCode & "'"
            .OrderBy = "ORDER BY StartDate"
            .ReturnValue = "FiscalPeriod"
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the period lookup for the year type. For Quarter, each quarter becomes one entry
    ''' carrying its highest period code and latest start date, and the quarter code is displayed;
    ''' for example, a quarter whose periods have codes 7, 8 and 9 appears once with Fin_Period_Code
    ''' 9. Otherwise every period of the year in the target group is listed by start date, showing
    ''' FiscalPeriod.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef sTargetTransactionYearType As String, ByRef sTargetGroupCode As String, _
                                     ByRef sFinYearCode As String, ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label) As Boolean
        Dim sSql As String

        If sTargetTransactionYearType = "Quarter" Then
            sSql = "SELECT MAX(Fin_Period_Code) AS Fin_Period_Code, " & _
                    "MAX(Fin_Quater_Code) AS Fin_Quater_Code, " & _
                    "       MAX(StartDate) AS StartDate " & _
                    "FROM M_Period WITH (NOLOCK) " & _
                    "WHERE Fin_Year_Code='" & sFinYearCode & "' " & _
                    "GROUP BY Fin_Quater_Code"
        Else
            sSql = "SELECT Fin_Period_Code, FiscalPeriod, StartDate " & _
                    "FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & sTargetGroupCode & "' AND Fin_Year_Code='" & sFinYearCode & "' ORDER BY StartDate"
        End If

        With cboPeriod
            .ConnectionString = strConnection
            .SetQuerry = sSql
            ' The filter and ordering are already inside sSql, so the separate clauses are
            ' blanked; values left on the lookup by an earlier configuration would otherwise
            ' remain set.
            .WhereClause = ""
            .OrderBy = ""
            If sTargetTransactionYearType = "Quarter" Then
                .ReturnValue = "Fin_Quater_Code"
            Else
                .ReturnValue = "FiscalPeriod"
            End If
        End With

        ' The label shows the year type text itself, and the period text is cleared so a selection
        ' from a previous year is not carried over.
        lblPeriod.Text = sTargetTransactionYearType
        cboPeriod.Text = ""
        ' Making the period lookup visible also makes gf_Validate require a period selection.
        cboPeriod.Visible = True
        lblPeriod.Visible = True
        cboPeriod.Enabled = True
    End Function

    ''' <summary>
    ''' Fills the fiscal period and quarter code for a chosen period code. sTargetPeriodCode is only
    ''' read, and the outputs keep their values when the code has no M_Period row.
    ''' </summary>
    Public Overloads Sub gf_RetrieveRecord(ByRef sTargetPeriodCode As String, ByRef sTargetFiscalPeriod As String, ByRef sTargetQuarterCode As String)
        Dim ds As DataSet
        Dim sSql As String

        sSql = "SELECT * FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code = '" & sTargetPeriodCode & "'"
        ds = gf_ExecuteDataset(sSql)

        With ds
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        With .Rows(0)
                            sTargetFiscalPeriod = .Item("FiscalPeriod")
                            sTargetQuarterCode = .Item("Fin_Quater_Code")
                        End With
                    End If
                End With
            End If
        End With
    End Sub
    ''' <summary>
    ''' Loads the target entities for the chosen group, period, entity type and source entity into a
    ''' freshly reset grid.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef sTargetGroupCode As String, ByRef sTargetPeriodCode As String, ByRef cboEntityType As FMerge_LookUp, _
                                     ByRef dgvSummary As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Dim spar_TargetGroupCode As SqlClient.SqlParameter
        Dim spar_TargetPeriodCode As SqlClient.SqlParameter
        Dim spar_EntityType As SqlClient.SqlParameter
        Dim spar_SourceGroupCode As SqlClient.SqlParameter
        Dim spar_SourceEntityCode As SqlClient.SqlParameter
        Dim sSP As String
        Dim drExportRow As DataGridViewRow
        Try
            ' Resetting first leaves the grid empty, so the blank rows added below line up index
            ' for index with the result rows.
            gf_dgvInitialize(dgvSummary)

            sSP = "Movement_COAMapExtend_InitializeDGV"

            ds = New DataSet

            ' All five parameters are typed Int while the values are strings or lookup values, so
            ' each must hold a number; a non-numeric value fails when the procedure runs and goes
            ' to the error handler.
            spar_TargetGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            spar_TargetPeriodCode = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            spar_EntityType = New SqlClient.SqlParameter("@EntityTypeCode", SqlDbType.Int)
            spar_SourceGroupCode = New SqlClient.SqlParameter("@SourceGroupCode", SqlDbType.Int) 'GroupId
            spar_SourceEntityCode = New SqlClient.SqlParameter("@SourceEntityCode", SqlDbType.Int)

            spar_TargetGroupCode.Value = sTargetGroupCode
            spar_TargetPeriodCode.Value = sTargetPeriodCode
            ' The entity type and source entity are read from the lookups' selected columns, so
            ' both lookups need a selection before this call.
            spar_EntityType.Value = cboEntityType.Text("ParameterID")
            spar_SourceGroupCode.Value = GroupId
            spar_SourceEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSP, spar_TargetGroupCode, spar_TargetPeriodCode, spar_EntityType, spar_SourceGroupCode, spar_SourceEntityCode)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds one blank row per result row in a single call, then fills the
                            ' hidden keys and visible names. Progress, Status and Select start
                            ' empty, so nothing is ticked until the user selects rows.
                            dgvSummary.Rows.Add(.Rows.Count)
                            For i As Integer = 0 To .Rows.Count - 1
                                drExportRow = dgvSummary.Rows(i)
                                With .Rows(i)
                                    drExportRow.Cells("EntityCode").Value = .Item("EntityCode")
                                    drExportRow.Cells("EntityFrontCode").Value = .Item("EntityFrontCode")
                                    drExportRow.Cells("ShortDescription").Value = .Item("Short_Description")
                                    drExportRow.Cells("Entity").Value = .Item("Entity")
                                    drExportRow.Cells("EntityType").Value = .Item("EntityType")
                                End With
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks the form in a fixed order and stops at the first failure with one ErrorProvider
    ''' message, so the user sees one problem at a time. The final same-entity check is the
    ''' exception: it flags every offending row before failing.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp, _
                                ByRef txtLocation As FMerge_TextBox, ByRef cboTargetGroupFile As FMerge_LookUp, ByRef cboYear As FMerge_LookUp, _
                                ByRef cboPeriod As FMerge_LookUp, ByRef cboEntityType As FMerge_LookUp, ByRef sTargetGroupCode As String) As Boolean
        Dim i, j As Integer
        Dim sSaurceEntityCode As String
        Try
            gf_Validate = True
            ErrorProvider.Clear()
            sSaurceEntityCode = ""

            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidcboEntity"))
                Return False
            End If

            sSaurceEntityCode = cboEntity.Text("Fin_Entity_Main_Code")

            ' The export folder must be non-blank and must exist, because a level-four failure
            ' writes its workbook there.
            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                Return False
            ElseIf CheckFolderExists(txtLocation.Text) = False Then
                ErrorProvider.SetError(txtLocation, resourcesError.GetString("locationNotExists"))
                Return False
            End If

            If cboTargetGroupFile.Text.Trim = "" Then
                ErrorProvider.SetError(cboTargetGroupFile, resourcesError.GetString("SelectTargetGroupFile"))
                Return False
            End If

            If cboYear.Text.Trim = "" Then
                ErrorProvider.SetError(cboYear, resourcesError.GetString("InvalidYear"))
                Return False
            End If

            ' A period is required only when the period lookup is visible, which the period
            ' overload of gf_IntializeForm turns on.
            If cboPeriod.Visible Then
                If cboPeriod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                    Return False
                End If
            End If

            If cboEntityType.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntityType, resourcesError.GetString("InvalidcboEntityType"))
                Return False
            End If

            ' j only signals that at least one row is ticked; the loop exits on the first ticked
            ' row, so j is 0 or 1 here.
            j = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To dgvDetail.Rows.Count - 1
                        If dgvDetail.Rows(i).Cells("Select").Value Then
                            j = j + 1
                            Exit For
                        End If
                    Next

                    If j = 0 Then
                        ErrorProvider.SetError(dgvDetail, resourcesError.GetString("SelectRecordProceed"))
                        Return False
                    End If
                Else
                    ' An empty grid gets its own message, distinct from a grid with nothing
                    ' ticked.
                    ErrorProvider.SetError(dgvDetail, resourcesError.GetString("NoDataProcess"))
                    Return False
                End If
            End With

            j = 0
            ' Extending into the same group file is allowed, but not onto the source entity
            ' itself. For example, with the target group equal to GroupId and source entity 12,
            ' ticked rows with codes 12 and 15 give j = 1, row 12 gets the cell error, and
            ' validation fails.
            If sTargetGroupCode = GroupId Then
                With dgvDetail
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            If .Rows(i).Cells("Select").Value Then
                                If .Rows(i).Cells("EntityCode").Value = sSaurceEntityCode Then
                                    .Rows(i).Cells("Entity").ErrorText = resourcesError.GetString("TargetSourceEntitySame")
                                    j = j + 1
                                End If
                            End If
                        Next
                    End If
                End With
            End If

            If j <> 0 Then
                Return False
            End If
            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Processes one grid row. It returns False at once for an unticked row; otherwise it runs the
    ''' checks and the transactional import for that target entity, writes progress and messages
    ''' into the row, and returns True only when everything commits.
    ''' </summary>
    Public Function gf_ImportExtendCOAMap(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef intRow As Integer, ByRef cboEntity As FMerge_LookUp, _
                                          ByRef strDirectory As String, ByRef chkAllowReimport As CheckBox, ByRef sTargetGroupCode As String, _
                                          ByRef sTargetFiscalYear As String, ByRef sTargetPeriodCode As String, ByRef sTargetFiscalPeriod As String, _
                                          ByRef sFormName As String) As Boolean
        Dim sBizType As String
        Dim sTargetEntityCode, sTargetEntity As String
        Dim sTargetEntityFrontCode, sTargetShortDescription As String
        Dim sSourceEntityCode As String
        Dim sRemark As String
        Dim bTransStarted As Boolean = False
        Try
            ' Unticked rows leave Status and Progress untouched.
            If Not CBool(dgvDetail.Rows(intRow).Cells("Select").Value) Then
                Return False
            End If

            gf_ImportExtendCOAMap = True

            sSourceEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
            ' The displayed entity text is recorded as the business type in the three audit
            ' entries below.
            sBizType = cboEntity.Text
            sTargetEntityCode = "" : sTargetEntityFrontCode = "" : sTargetShortDescription = "" : sTargetEntity = "" : sRemark = ""

            '-----------------------------------------------------------------
            With dgvDetail
                ' The hidden key cells filled by the grid load identify the target entity for
                ' every later step.
                sTargetEntityCode = .Rows(intRow).Cells("EntityCode").Value
                sTargetEntityFrontCode = .Rows(intRow).Cells("EntityFrontCode").Value
                sTargetShortDescription = .Rows(intRow).Cells("ShortDescription").Value
                sTargetEntity = .Rows(intRow).Cells("Entity").Value
            End With

            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            ' Progress steps add 10, 10, 25, 15, 5 and 15 (80 in all) before success sets it to
            ' 100; a failing step leaves the bar where it stopped.
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10

            dgvDetail.Rows(intRow).Cells("Status").Value = "Validation before process"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 10
            ' DoEvents lets the grid repaint the new status and progress between long steps, since
            ' the work runs on the calling thread.
            Application.DoEvents()

            ' With re-import not allowed, existing COA or TB imports for the target entity prompt
            ' the user: Cancel fails the row, while OK or no existing rows continues. With
            ' re-import allowed, both prompts are skipped.
            If chkAllowReimport.Checked = False Then
                If Not gf_COAExits(sTargetGroupCode, sTargetEntityCode) Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("COAMapExtendFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            If chkAllowReimport.Checked = False Then
                If Not gf_TBExits(sTargetGroupCode, sTargetEntityCode) Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("COAMapExtendFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End If

            ' The year-lock check's sRemark output becomes the status text when the target period
            ' cannot be used.
            If Not gf_ValidateOtherGroupFileYearLock(sTargetGroupCode, sTargetPeriodCode, sRemark) Then
                dgvDetail.Rows(intRow).Cells("Status").Value = sRemark
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' This check writes its own status and, on level-four errors, the Excel workbook, so
            ' no message is set here.
            If Not gf_ValidateSaurceL4WithTargetL4(dgvDetail, intRow, sSourceEntityCode, sTargetGroupCode, sTargetEntityFrontCode, sTargetShortDescription, strDirectory) Then
                Return False
            End If

            'mapping process
            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize Account Mapping and Update level four account code"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 25
            Application.DoEvents()

            ' The transaction opens only after the read-only checks, so their failures need no
            ' rollback; every failure from here on rolls back before returning.
            gf_BeginTrans()
            bTransStarted = True
            'Perform mapping process
            If Not gf_BatchCOAMapExtend_Mapping(sSourceEntityCode, sTargetGroupCode, sTargetEntityCode) Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("COAMapExtendFailed") & " - Mapping "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            'validation
            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate Import Chart of account"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 15
            Application.DoEvents()
            ' This validation reads the mapping written inside the same transaction, so a broken
            ' Retained Earnings or Current P/L rule undoes the mapping; it sets its own status.
            If Not gf_ValidatedCOAMapExtend(sTargetGroupCode, sTargetEntityCode, dgvDetail, intRow) Then
                gf_RollbackTrans()
                Return False
            End If

            'Update COA Mapping segment classification

            dgvDetail.Rows(intRow).Cells("Status").Value = "Update Import Chart of account segmentation"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 5
            Application.DoEvents()
            ' Segment classification is updated for the target entity's mapping before the
            ' effective COA is saved for the target period chosen on the form.
            If Not pclsWProcessCOA.gf_UpdateCOAMapNCOAMapExtendSegment(sTargetEntityCode, sTargetGroupCode) Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("COAMapExtendFailed") & ". " & "Error occurs on updating chart of account mapping" & vbNewLine & _
                "with segment classification."
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            'Updating Effective Raw Chart of Accounts
            dgvDetail.Rows(intRow).Cells("Status").Value = "Update Effective COA"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 15
            Application.DoEvents()

            If Not pclsWProcessCOA.pf_SaveEffectiveCOA(sTargetEntityCode, sTargetPeriodCode, sTargetGroupCode) Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("COAMapExtendFailed") & ". " & "Error occurs on process the Effective COA"
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' The target-entity audit entry and the two other-group-file entries (batch import
            ' mapping, and effective COA with fiscal year and period) are all inside the
            ' transaction, so a failing audit insert undoes the whole import.
            If Not gf_AuditTrialInsert(sFormName, sTargetGroupCode, sTargetEntity, "", "", "", "", "", sBizType, "", _
                                       "", "", "", "", "Process", True, "") Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed."
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            'Sub Level
            If Not gf_AuditTrialOtherGroupFileInsert("Trx_BatchImportMapping", GroupId, sBizType, "From COA Mapping Extend Batch", "", "", "", "", sTargetEntity, "", _
                                                     "", "", "", "", "Import", True, sTargetGroupCode) Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed."
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            If Not gf_AuditTrialOtherGroupFileInsert("Trx_EffectiveCOA", GroupId, sBizType, "From COA Mapping Extend Batch", "", "", "", "", sTargetEntity, "", _
                                                     "", sTargetFiscalYear, sTargetFiscalPeriod, "", "Import", True, sTargetGroupCode) Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import failed."
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' The flag is cleared right after commit so that an exception while updating the grid
            ' cannot attempt a rollback of a committed transaction.
            gf_CommitTrans()
            bTransStarted = False
            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen

        Catch ex As Exception
            ' An unexpected error rolls back only while the transaction is still open, and it puts
            ' the raw exception text into Status without changing the colour.
            If bTransStarted Then
                gf_RollbackTrans()
            End If
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the target entity has no COA import rows in the main group (SubGroupCode
    ''' NULL or 0), or when the user answers OK to the MapCOAExits prompt; Cancel or an exception
    ''' gives False.
    ''' </summary>
    Private Function gf_COAExits(ByRef sTargetGroupCode As String, ByRef sTargetEntityCode As String) As Boolean
        Dim dsCOA As New DataSet
        Dim sSql As String
        Dim dr As DialogResult
        Try
            gf_COAExits = True

            ' The entity literal is never NULL, so the ISNULL pair compares EntityCode, with NULL
            ' read as 0, against the target entity code.
            sSql = "SELECT * FROM Trx_COAImport_TB WITH (NOLOCK) WHERE GroupCode='" & sTargetGroupCode & "' AND " & _
                   "       ISNULL(EntityCode,0)=ISNULL('" & sTargetEntityCode & "',0) AND " & _
                   "ISNULL(SubGroupCode,0)= 0"

            dsCOA = gf_ExecuteDataset(sSql)

            ' Tables(0) is read without a count check, so the query must return a result set.
            If dsCOA.Tables(0).Rows.Count > 0 Then
                dr = gclsError.gf_ErrorHandler("MapCOAExits", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                If dr = DialogResult.OK Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            gf_COAExits = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Has two modes. With the default MSGBOX, it behaves like gf_COAExits for Trx_TBImport rows:
    ''' no rows or OK gives True, and Cancel gives False. With any other sType, it is a plain
    ''' existence test, True when rows exist and False when none do. Only the default mode is used
    ''' in this class.
    ''' </summary>
    Private Function gf_TBExits(ByRef sTargetGroupCode As String, ByRef sTargetEntityCode As String, Optional ByVal sType As String = "MSGBOX") As Boolean
        Dim dsTB As New DataSet
        Dim sSql As String
        Dim dr As DialogResult
        Try
            gf_TBExits = True
            sSql = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" & sTargetGroupCode & "' AND " & _
                   "       ISNULL(EntityCode,0)=ISNULL('" & sTargetEntityCode & "',0) AND " & _
                   "ISNULL(SubGroupCode,0)= 0"

            dsTB = gf_ExecuteDataset(sSql)

            If dsTB.Tables(0).Rows.Count > 0 Then
                If sType = "MSGBOX" Then
                    dr = gclsError.gf_ErrorHandler("TBExit", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                    If dr = DialogResult.OK Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return True
                End If
            Else
                If sType <> "MSGBOX" Then
                    Return False
                End If
            End If
        Catch ex As Exception
            gf_TBExits = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Runs the level-four pre-check for the source entity against the target group. It returns
    ''' True when the procedure reports no level-four errors; otherwise it writes an Excel workbook
    ''' of the errors and source mapping, sets the row status and returns False.
    ''' </summary>
    Private Function gf_ValidateSaurceL4WithTargetL4(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef intRow As Integer, ByRef sSourceEntityCode As String, _
                                                     ByRef sTargetGroupCode As String, ByRef sTargetEntityFrontCode As String, ByRef sTargetShortDescription As String, _
                                                     ByRef strLocation As String) As Boolean
        Dim bError As Boolean = False
        Dim sError As String
        Try
            gf_ValidateSaurceL4WithTargetL4 = True
            Dim dsError As DataSet
            Dim dtError As DataTable, dtSaurceMapResult As DataTable
            Dim dtMain As DataTable, dtSaurceMap As DataTable
            Dim drError As DataRow, drSaurceMap As DataRow

            ' The shared export tables are emptied and their columns redefined on every call, so a
            ' workbook only ever holds the current row's results.
            gf_ClearDatatable()
            dtMain = New DataTable
            dtSaurceMap = New DataTable

            ' dtMain and dtSaurceMap end up as the class-level tables found by name in lDSExport,
            ' so rows added to them go straight into the data set exported below.
            With lDSExport
                If .Tables.Count > 0 Then
                    dtMain = .Tables(.Tables.IndexOf("dtExportMain"))
                    dtSaurceMap = .Tables(.Tables.IndexOf("dtExportSaurceMap"))
                End If
            End With
            Dim spar_SaurceGroupCode As SqlClient.SqlParameter
            Dim spar_SaurceCode As SqlClient.SqlParameter
            Dim spar_TargetGroupCode As SqlClient.SqlParameter
            Dim sSP As String
            spar_SaurceGroupCode = New SqlClient.SqlParameter("@SaurceGroupCode", SqlDbType.Int)
            spar_SaurceCode = New SqlClient.SqlParameter("@SaurceEntityCode", SqlDbType.Int)
            spar_TargetGroupCode = New SqlClient.SqlParameter("@TargetGroupCode", SqlDbType.Int)
            sSP = "Movement_COAMapExtend_Validation"
            spar_SaurceGroupCode.Value = GroupId
            spar_SaurceCode.Value = sSourceEntityCode
            spar_TargetGroupCode.Value = sTargetGroupCode

            dsError = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSP, spar_SaurceGroupCode, spar_SaurceCode, spar_TargetGroupCode)

            With dsError
                If .Tables.Count > 0 Then
                    ' The procedure must return exactly two result sets. The first is renamed
                    ' L4Error and the second SaurceMap so the lookups below can find them by name;
                    ' any other count fails the row.
                    If .Tables.Count = 2 Then
                        For i As Integer = 0 To .Tables.Count - 1
                            If i = 0 Then .Tables(i).TableName = "L4Error"
                            If i = 1 Then .Tables(i).TableName = "SaurceMap"
                        Next
                    Else
                        dgvDetail.Rows(intRow).Cells("Status").Value = "Error occur while validated data"
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Return False
                    End If
                Else
                    dgvDetail.Rows(intRow).Cells("Status").Value = "Error occur while validated data"
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If
            End With

            'Put provide ADC error to dataset
            With dsError
                If .Tables.Count > 0 Then
                    ' Each returned L4Error row is copied across and sets bError; an empty first
                    ' result set means the entity passes.
                    dtError = .Tables(.Tables.IndexOf("L4Error"))
                    If dtError.Rows.Count > 0 Then
                        bError = True
                        For i As Integer = 0 To dtError.Rows.Count - 1
                            drError = dtMain.NewRow
                            drError("COA_Code") = dtError.Rows(i).Item("COA_Code")
                            drError("Description") = dtError.Rows(i).Item("Description")
                            dtMain.Rows.Add(drError)
                        Next
                    End If
                End If
            End With

            With dsError
                If .Tables.Count > 0 Then
                    ' Source-map rows are copied with renamed columns (AccSouceDesc to
                    ' Description, COA_Code to AccCode, Description to AccDesc). On their own they
                    ' never fail the check and are only written out when level-four errors exist.
                    dtSaurceMapResult = .Tables(.Tables.IndexOf("SaurceMap"))
                    If dtSaurceMapResult.Rows.Count > 0 Then
                        For i As Integer = 0 To dtSaurceMapResult.Rows.Count - 1
                            drSaurceMap = dtSaurceMap.NewRow
                            drSaurceMap("AccSource") = dtSaurceMapResult.Rows(i).Item("AccSource")
                            drSaurceMap("Description") = dtSaurceMapResult.Rows(i).Item("AccSouceDesc")
                            drSaurceMap("AccCode") = dtSaurceMapResult.Rows(i).Item("COA_Code")
                            drSaurceMap("AccDesc") = dtSaurceMapResult.Rows(i).Item("Description")
                            dtSaurceMap.Rows.Add(drSaurceMap)
                        Next
                    End If
                End If
            End With

            If bError Then
                Dim sLocation As String = strLocation.Trim
                Dim sFileName As String = ""
                ' For example, short description Alpha and front code 07 give Alpha_07_COA Missing
                ' or Error before disallowed characters are replaced.
                sFileName = sTargetShortDescription & "_" & sTargetEntityFrontCode & "_COA Missing or Error"
                gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

                'For acording to the grid veiw format
                Dim sExportCoulumn As String = ""
                Dim rView As Microsoft.Reporting.WinForms.ReportViewer = New Microsoft.Reporting.WinForms.ReportViewer
                Dim sReportName As String
                Dim sDataMember As String
                Dim sTitle As String
                Dim sExportPath As String

                sReportName = "COAMapExtendValidated.rdlc"
                sDataMember = "DS_Temp_Rpt_QuanliyingSummary"
                sTitle = "COAMapExtendValidation"
                sExportPath = "ABC"

                ' The export writes the whole lDSExport through the named report into sLocation;
                ' the sheet rename that follows opens sLocation\sFileName.xls, so both must agree
                ' on that path and extension.
                pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rView, lDSExport, sTitle, sDataMember, sReportName, sFileName, sExportPath, sExportCoulumn, sLocation, "")
                gf_ChangeWorksheetName(sLocation, sFileName)

                ' The message points the user to the L4_Error sheet named by
                ' gf_ChangeWorksheetName.
                sError = "Missing L4 or L4 code or descriprion is diffence. New excel file has been created for account code with error." & vbNewLine & vbNewLine & _
                "(Note: Please refer to L4_Error worksheet for Level 4 error.)"
                dgvDetail.Rows(intRow).Cells("Status").Value = sError
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If
        Catch ex As Exception
            ' Only an exception of exactly type IOException matches this type-name test. Its
            ' file-in-use text is replaced with a shorter message about the open workbook, and
            ' other errors show their own text.
            If ex.GetType.ToString = "System.IO.IOException" Then
                sError = ex.Message
                If sError.Contains("The process cannot access the file") And sError.Contains("because it is being used by another process") Then
                    sError = "The process cannot access to the Excel file because it is already open"
                End If
                dgvDetail.Rows(intRow).Cells("Status").Value = sError
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
            Else
                dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
            End If
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the two export tables' schemas from scratch; the column names here must match the
    ''' ones written in gf_ValidateSaurceL4WithTargetL4.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            dtExportSaurceMap.Rows.Clear()
            dtExportSaurceMap.Columns.Clear()

            With dtExportMain
                .Columns.Add("COA_Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            With dtExportSaurceMap
                .Columns.Add("AccSource", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("AccCode", GetType(String))
                .Columns.Add("AccDesc", GetType(String))
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reworks the exported workbook: Sheet1 becomes L4_Error with a coloured tab, and Sheet2
    ''' becomes Source Mapping after its first row is deleted. Gridlines are switched on and
    ''' L4_Error is left selected before saving.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        Dim xlApp As New Excel.Application
        Dim xlBook As Excel.Workbook
        Dim xlSheet As Excel.Worksheet
        Dim xlSheetResult As Excel.Worksheet
        Dim xlSheetMain As Excel.Worksheet
        Try
            xlBook = xlApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")
            xlSheetResult = xlBook.Sheets("Sheet1")
            xlSheetResult.Name = "L4_Error"
            xlSheetResult.Tab.ColorIndex = 6

            xlSheetMain = xlBook.Sheets("Sheet2")
            With xlSheetMain
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "Source Mapping"
            End With

            ' DisplayGridlines belongs to the window, so each sheet is activated in turn to set it
            ' for that sheet.
            For Each xlSheet In xlBook.Worksheets
                xlSheet.Activate()
                xlApp.ActiveWindow.DisplayGridlines = True
            Next
            xlSheetResult.Select()

            ' Alerts are turned off before saving so Excel raises no prompt; gf_KillExcelProcess
            ' is called on both the normal and the error path.
            xlApp.DisplayAlerts = False
            xlBook.Save()

            gf_KillExcelProcess(xlApp, xlBook)
        Catch ex As Exception
            xlApp.DisplayAlerts = False
            gf_KillExcelProcess(xlApp, xlBook)
        End Try
    End Function
    ''' <summary>
    ''' Runs the batch mapping procedure from the current group's source entity into the target
    ''' entity, passing LoginId. It returns True unless the call throws, in which case the caller
    ''' rolls back.
    ''' </summary>
    Private Function gf_BatchCOAMapExtend_Mapping(ByRef sSourceEntityCode As String, ByRef sTargetGroupCode As String, ByRef sTargetEntityCode As String) As Boolean
        Dim ds As DataSet
        Dim spar_SaurceGroupCode As SqlClient.SqlParameter
        Dim spar_SaurceEntityCode As SqlClient.SqlParameter
        Dim spar_TargetGroupCode As SqlClient.SqlParameter
        Dim spar_TargetEntityCode As SqlClient.SqlParameter
        Dim spar_LoginId As SqlClient.SqlParameter
        Dim sSP As String
        Try
            gf_BatchCOAMapExtend_Mapping = True
            sSP = "Movement_COAMapExtend_BatchMappping"
            ds = New DataSet
            spar_SaurceGroupCode = New SqlClient.SqlParameter("@SaurceGroupCode", SqlDbType.Int)
            spar_SaurceEntityCode = New SqlClient.SqlParameter("@SaurceEntityCode", SqlDbType.Int)
            spar_TargetGroupCode = New SqlClient.SqlParameter("@TargetGroupCode", SqlDbType.Int)
            spar_TargetEntityCode = New SqlClient.SqlParameter("@TargetEntityCode", SqlDbType.Int)
            spar_LoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

            spar_SaurceGroupCode.Value = GroupId
            spar_SaurceEntityCode.Value = sSourceEntityCode
            spar_TargetGroupCode.Value = sTargetGroupCode
            spar_TargetEntityCode.Value = sTargetEntityCode
            spar_LoginId.Value = LoginId

            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, spar_SaurceGroupCode, spar_SaurceEntityCode, _
                                           spar_TargetGroupCode, spar_TargetEntityCode, spar_LoginId)
        Catch ex As Exception
            gf_BatchCOAMapExtend_Mapping = False
        End Try
    End Function
    ''' <summary>
    ''' Checks the mapping just written for the target entity. It must include the target group's
    ''' RetainEarning account and must not include its CurrentPL or CurrentPLPreAcq accounts; each
    ''' failure sets a status and returns False so the caller rolls back.
    ''' </summary>
    Private Function gf_ValidatedCOAMapExtend(ByRef sTargetGroupCode As String, ByRef sTargetEntityCode As String, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef intRow As Integer) As Boolean
        Dim sSql As String
        Dim dsCOAREMapping As DataSet
        Dim sError As String
        Try
            gf_ValidatedCOAMapExtend = True
            dsCOAREMapping = New DataSet
            ' If the group has no RetainEarning value, the subquery matches nothing, so this check
            ' fails with NoREMapRE.
            sSql = "SELECT * FROM Trx_COAMap WITH (NOLOCK) WHERE GroupCode = '" & sTargetGroupCode & "' AND EntityCode = '" & sTargetEntityCode & "' AND " & _
                    "      Fin_COA_Code = (SELECT RetainEarning FROM M_GroupProfile WITH (NOLOCK)" & _
                    "                      WHERE GroupCode = '" & sTargetGroupCode & "')"

            dsCOAREMapping = gf_ExecuteDataset(sSql)
            With dsCOAREMapping
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("NoREMapRE")
                            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                            Return False
                        End If
                    End With
                End If
            End With

            ' UNION ALL collects both P/L accounts into one list, and a mapped row on either of
            ' them fails the row.
            sSql = "SELECT * FROM Trx_COAMap WITH (NOLOCK) WHERE GroupCode = '" & sTargetGroupCode & "' AND EntityCode = '" & sTargetEntityCode & "' AND " & _
                    "      Fin_COA_Code IN (SELECT CurrentPL FROM M_GroupProfile WITH (NOLOCK)" & _
                    "                       WHERE GroupCode = '" & sTargetGroupCode & "'" & _
                    "                       UNION ALL" & _
                    "                       SELECT CurrentPLPreAcq FROM M_GroupProfile WITH (NOLOCK)" & _
                    "                       WHERE GroupCode = '" & sTargetGroupCode & "')"

            dsCOAREMapping = gf_ExecuteDataset(sSql)
            With dsCOAREMapping
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sError = "Current Profit/Loss or Current Profit/Loss(Pre-Acqusition) " & vbNewLine & _
                            "are not allow to be used in mapping process"
                            dgvDetail.Rows(intRow).Cells("Status").Value = sError
                            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                            Return False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedCOAMapExtend = False
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
        End Try
    End Function

End Class
