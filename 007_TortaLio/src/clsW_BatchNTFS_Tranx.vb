' Sets up the lookups and the entity grid for a batch notes screen, with every query scoped to the
' current GroupId. The nine-control gf_IntializeForm overload configures each lookup that is
' passed in; it preselects a default password and export formula. gf_dgvInitialize loads the
' group's entities into the grid and appends unbound columns for rates, file name, progress,
' status and selection. The two-argument overload then walks those rows and fills the rate columns
' for the chosen period. It should run after gf_dgvInitialize, since it writes into columns that
' method creates and checks the column count first.
Imports DrateTix
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsCommon
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports ValsaNo.clsFixedAssetExtended
Imports ValsaNo.clsFlatFileGen
Imports ValsaNo.clsExtendedNotesExcel
Imports ValsaNo.clsNotesAccountExcel
Imports ValsaNo.clsDescriptionWorksheet
Imports ValsaNo.clsExcelProcess
Imports System.Data.SqlClient
Imports RalviRel
Imports RalviRel.clsFolderOperation
Imports RalviRel.clsFileOperation
Imports FMerge
Partial Public Class clsW_BatchNTFS_Tranx
    Inherits clsData


#Region "Class Variables"
    Dim pclsW_BatchNotesToAccount As New clsW_BatchNotesToAccount
    Dim pclsWNTATemplateSetup As New clsWNTATemplateSetup
    Dim pclsMAutomationNTFSTemplateSetup As New clsMAutomationNTFSTemplateSetup
    ''' <summary>
    ''' Holds TransactionYearType, captured when the form is initialized and shown in the period
    ''' label.
    ''' </summary>
    Public pgTransactionYearType As String
    Dim pclsCommon As New clsCommon
    Dim sErrorType As String = ""
    Dim sCurrentWorksheetName As String = ""
    Dim iErrorRow As Integer
    Dim iErrorCol As Integer
    Dim strErrorWsNme As String = "ErrorList"
#End Region

#Region "UnUse"
    ''' <summary>
    ''' These base overrides have empty bodies, so each returns its type's default: False for the
    ''' Boolean ones and Nothing for gf_RetrieveRecord.
    ''' </summary>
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

#Region "Form"
    ''' <summary>
    ''' Any lookup passed as Nothing is skipped. chkTemplatePlan must be given whenever cboTemplate
    ''' is, and lblPeriod whenever cboPeriod is, because both are dereferenced. The function never
    ''' assigns a result, so it returns False even when it succeeds.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, _
                                     ByRef cboGroup As FMerge_LookUp, _
                                     ByRef cboPeriod As FMerge_LookUp, _
                                     ByRef cboBatch As FMerge_LookUp, _
                                     ByRef cboTemplate As FMerge_LookUp, _
                                     ByRef cboPassword As FMerge_LookUp, _
                                     ByRef lblPeriod As Label, _
                                     ByRef chkTemplatePlan As CheckBox, _
                                     ByRef cboExportFormula As FMerge_LookUp) As Boolean

        Try
            ' Captured first so the period label below shows the same year type.
            pgTransactionYearType = TransactionYearType
            Dim strQueryString As String

            'Retrieve Entity LookUp
            'Start
            If Not cboEntity Is Nothing Then
                With cboEntity
                    .ConnectionString = strConnection
                    ' History is joined to the entity master, and the GROUP BY carried in the
                    ' WhereClause makes each entity appear once even if it has several history
                    ' rows.
                    .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, " & _
                                 "IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code" & _
                                 " FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                 "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"

                    ' GroupId is concatenated into the SQL as a quoted literal, as in every lookup
                    ' here.
                    .WhereClause = "WHERE Group_Code = '" & GroupId & "' " & _
                                   "Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"

                    .OrderBy = "ORDER BY M_Entity_Main.Description"
                    .ReturnValue = "Description"
                End With

            End If
            'End

            'Retrieve Group LookUp
            'Start
            If Not cboGroup Is Nothing Then
                With cboGroup
                    .ConnectionString = strConnection
                    .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) " & _
                                 " INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                    ' Only entities flagged IsGroup are offered as groups.
                    .WhereClause = "WHERE Group_Code = '" & GroupId & "' AND IsGroup='True' "
                    .OrderBy = "ORDER BY M_Entity_Details.Description"
                    .ReturnValue = "Description"
                End With

            End If
            'End


            'Retrieve Batch LookUp
            'Start
            If Not cboBatch Is Nothing Then
                With cboBatch

                    .ConnectionString = strConnection

                    ' DISTINCT removes repeated batch names; the ordering is carried in the
                    ' WhereClause rather than OrderBy.
                    .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_NotesV2_Tranx_Batch_Main WITH (NOLOCK)"
                    .WhereClause = "WHERE GroupCode = '" & GroupId & "' ORDER BY BatchName"
                    .ReturnValue = "Description"
                    .AllowTextValidating = False
                End With
            End If
            'End

            'Retrieve Template LookUp
            'Start
            If Not cboTemplate Is Nothing Then
                With cboTemplate

                    .ConnectionString = strConnection
                    ' The checkbox chooses between template plans and note setups. Both queries
                    ' alias their columns to Code and Description, so the same ReturnValue works
                    ' for either source.
                    If chkTemplatePlan.Checked = True Then
                        .SetQuerry = "SELECT Fin_Notes_TemplatePlan_Code, Code, Description FROM M_NotesV2_TemplatePlan_Main WITH (NOLOCK) "
                        .WhereClause = "WHERE GroupCode='" & GroupId & "' ORDER BY Code"
                    Else
                        .SetQuerry = "SELECT Fin_Notes_Code, Notes_Main_Code AS Code, Notes_Main_Description AS Description FROM M_NotesV2_Setup_Main WITH (NOLOCK) "
                        .WhereClause = "WHERE GroupCode='" & GroupId & "' ORDER BY Notes_Main_Code"
                    End If

                    .ReturnValue = "Description"
                End With

            End If
            'End

            'Retrieve Password LookUp
            'Start
            If Not cboPassword Is Nothing Then
                With cboPassword
                    Dim dsPassword As DataSet
                    Dim dtPassword As DataTable
                    Dim drPassword As DataRow
                    .ConnectionString = strConnection
                    .SetQuerry = "SELECT Fin_Notes_PasswordCode, RTRIM(Notes_PasswordCode) AS Notes_PasswordCode, " & _
                                 "       RTRIM(PasswordDescription) AS PasswordDescription, ExcelPassword FROM M_Notes_DefaultPassword WITH (NOLOCK) "


                    .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                    .OrderBy = "ORDER BY Notes_PasswordCode asc "
                    .ReturnValue = Trim("PasswordDescription")

                    ' This second query returns the same columns as the lookup and is executed
                    ' directly to pick a default. The first row by trimmed password code is
                    ' preselected through ReturnID.
                    strQueryString = "SELECT Fin_Notes_PasswordCode, RTRIM(Notes_PasswordCode) AS Notes_PasswordCode, " & _
                                     "       RTRIM(PasswordDescription) AS PasswordDescription, ExcelPassword FROM M_Notes_DefaultPassword WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'" & _
                                     "ORDER BY RTRIM(Notes_PasswordCode) ASC "
                    dsPassword = gf_ExecuteDataset(strQueryString)
                    With dsPassword
                        ' With no table or no rows, the password lookup is left without a
                        ' selection.
                        If .Tables.Count > 0 Then
                            dtPassword = .Tables(0)
                            If dtPassword.Rows.Count > 0 Then
                                drPassword = dtPassword.Rows(0)
                                cboPassword.ReturnID(drPassword("Fin_Notes_PasswordCode"), "Fin_Notes_PasswordCode")
                                drPassword = Nothing
                            End If
                            dtPassword = Nothing
                        End If
                    End With
                End With
            End If
            'End

            If Not cboPeriod Is Nothing Then
                ' The label and the period lookup are both filled only when a period lookup is
                ' supplied.
                lblPeriod.Text = pgTransactionYearType

                gf_retrieveLookUpPeriod(cboPeriod, "")

            End If

            If Not cboExportFormula Is Nothing Then
                With cboExportFormula
                    .ConnectionString = strConnection
                    .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                    .WhereClause = "WHERE ParameterType = 'NTFSExportFormula'"
                    .OrderBy = "ORDER BY ParameterID"
                    .ReturnValue = "Description"
                    ' Preselects the export formula whose ParameterID is "100".
                    .ReturnID("100", "ParameterID")
                End With
            End If

        Catch ex As Exception
            ' Errors are passed to the shared handler rather than rethrown, and the function still
            ' returns False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Refreshes closing and average rates for every entity row for the period in cboPeriod.
    ''' Exceptions are swallowed, so a failure part way through leaves earlier rows updated and
    ''' later ones unchanged.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridViewEntry, _
                                   ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try

            'declare variables
            Dim cboEntity As New FMerge_LookUp
            ' These controls are never shown. They only receive the output of gf_RetrieveCurrency
            ' and are reused for every row.
            Dim txtClosingRate As New FMerge_NumberBox
            Dim txtTrx_ClsoingRate As New FMerge_TextBox
            Dim txtBase_ClosingRate As New FMerge_TextBox
            Dim txtTrx_AverageRate As New FMerge_TextBox
            Dim txtBase_AverageRate As New FMerge_TextBox
            Dim txtAverageRate As New FMerge_NumberBox


            ' Only the entity lookup is configured, so ReturnID below can resolve each row's
            ' entity code against the entity query.
            gf_IntializeForm(cboEntity, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)


            If dgvSummary.Rows.Count > 0 Then
                For intI As Integer = 0 To dgvSummary.Rows.Count - 1
                    ' Text, Tag and ReturnID are all set from the current row so that
                    ' gf_RetrieveCurrency works on this row's entity.
                    cboEntity.Text = dgvSummary.Rows(intI).Cells("Description").Value
                    cboEntity.Tag = dgvSummary.Rows(intI).Cells("Fin_Entity_Main_Code").Value
                    cboEntity.ReturnID(dgvSummary.Rows(intI).Cells("Fin_Entity_Main_Code").Value, "Fin_Entity_Main_Code")

                    ' The last argument picks the rate kind. The closing and average results are
                    ' read back from the number boxes' Text.
                    gf_RetrieveCurrency(cboEntity, txtClosingRate, txtBase_ClosingRate, txtTrx_ClsoingRate, cboPeriod, "Closing")
                    gf_RetrieveCurrency(cboEntity, txtAverageRate, txtBase_AverageRate, txtTrx_AverageRate, cboPeriod, "Average")

                    ' Rates are written only once the grid has more than eight columns, which
                    ' holds after gf_dgvInitialize has inserted its columns at index 8 onward.
                    If dgvSummary.Columns.Count > 8 Then
                        With dgvSummary.Rows(intI)
                            .Cells("ClosingRate").Value = txtClosingRate.Text
                            .Cells("AverageRate").Value = txtAverageRate.Text
                            ' Progress is reset to 0 and Status is blanked on a white background
                            ' so each row starts a new run clean.
                            .Cells("Progress").Value = 0
                            .Cells("Status").Style.BackColor = Color.White
                            dgvSummary.Rows(intI).Cells("Status").Value = ""
                        End With
                    End If
                Next

            End If


        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Loads the group's entities of the given type through Finproc_M_Entity_MainSelect and shows
    ''' them sorted. IEntityType is passed ByRef but is only read. Exceptions are swallowed, so a
    ''' failure leaves the grid as far as it got.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As FMerge_DataGridViewEntry, ByRef IEntityType As Int32) As Boolean

        Try

            Dim dtSummaryResult As DataTable
            ' The procedure takes the group code as an int, so GroupId must convert to an integer.
            Dim paramGroup As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim paramEntityType As New SqlParameter("@IEntityType", SqlDbType.Int)

            Dim dsSummary As DataSet
            Dim strStoreProcedure As String = "Finproc_M_Entity_MainSelect"

            paramGroup.Value = GroupId
            paramEntityType.Value = IEntityType

            dsSummary = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                            strStoreProcedure, _
                                            paramGroup, _
                                            paramEntityType)

            ' Starts as an empty table, so the grid has something to bind if no result table is
            ' returned.
            dtSummaryResult = New DataTable
            With dsSummary
                If .Tables.Count > 0 Then
                    ' Clone the table
                    dtSummaryResult = .Tables(0).Clone

                    ' Sort the table
                    Dim dvTmp As DataView = New DataView(.Tables(0))
                    ' Sorting by company and then group name; ToTable copies the rows in that
                    ' order, so the bound table itself is sorted rather than only a view of it.
                    dvTmp.Sort = "Description, GroupName"

                    ' Create a new table from the sorted dataview.
                    dtSummaryResult = dvTmp.ToTable("")
                End If
            End With

            With dgvSummary
                ' Clearing the columns first drops any unbound columns a previous call inserted,
                ' so repeated calls do not pile up duplicate Closing Rate, Status and other
                ' columns.
                .Columns.Clear()
                .Columns.Clear()
                ' The grid is bound to the raw table and then rebound to the sorted copy. The
                ' column settings that follow apply to the final, sorted binding.
                .DataSource = dsSummary.Tables(0)

                .Refresh()

                .DataSource = dtSummaryResult

                .Refresh()

                ' Key columns are hidden but stay in the grid; the rate refresh reads
                ' Fin_Entity_Main_Code and Description from each row.
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False

                .Columns("Description").HeaderText = "Company"
                .Columns("GroupName").HeaderText = "Group"
                .Columns("EntityType").HeaderText = "Entity Type"
                .Columns("IsGroup").HeaderText = "Group"
                .Columns("IsGroup").Width = 30

                .Columns("Description").ReadOnly = True
                .Columns("GroupName").ReadOnly = True
                .Columns("EntityType").ReadOnly = True


                ' Unbound columns are inserted at fixed positions 8 to 15, directly after the data
                ' columns. Their Names (ClosingRate, AverageRate, Progress, Status) are what the
                ' rate refresh and other code look up.
                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "Closing Rate"
                .Columns(8).Name = "ClosingRate"
                .Columns(8).Width = 40

                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "Average Rate"
                .Columns(9).Name = "AverageRate"
                .Columns(9).Width = 40

                .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(10).HeaderText = "File Name"
                .Columns(10).Name = "FileName"
                .Columns(10).Width = 100


                .Columns.Insert(11, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(11).HeaderText = "Progress"
                .Columns(11).Name = "Progress"
                .Columns(11).Width = 40
                .Columns(11).ReadOnly = True

                .Columns.Insert(12, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(12).HeaderText = "Status"
                .Columns(12).Name = "Status"
                .Columns(12).Width = 90
                .Columns(12).ReadOnly = True

                .Columns.Insert(13, New DataGridViewCheckBoxColumn)
                .Columns(13).HeaderText = "Select"
                ' Width follows the header length, for example "Select" with six letters gives 6 ×
                ' 3 = 18.
                .Columns(13).Width = Len(.Columns(13).HeaderText) * 3
                .Columns(13).Name = "Select"
                .Columns(13).ReadOnly = False

                Dim objParent As New DataGridViewButtonColumn

                With objParent
                    .HeaderText = "Browse"
                    .Text = "Browse"
                    .UseColumnTextForButtonValue = True
                    ' With no DataPropertyName the button column is unbound, and
                    ' UseColumnTextForButtonValue shows "Browse" on every row.
                    .DataPropertyName = ""
                End With

                .Columns.Insert(14, objParent)
                .Columns(14).Name = "Browse"
                .Columns(14).Width = 25

                ' The process type column is created but hidden, as are IsGroup, Browse and
                ' GroupName below.
                .Columns.Insert(15, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(15).HeaderText = "Process Type"
                .Columns(15).Name = "ProcessType"
                .Columns(15).Width = 60
                .Columns(15).Visible = False

                .Columns("IsGroup").Visible = False
                .Columns("Browse").Visible = False

                .Columns("GroupName").Visible = False


                .Columns("Description").Width = 160
                .Columns("EntityType").Width = 90
            End With

            ' Row headers are hidden, leaving only the data and action columns visible.
            dgvSummary.RowHeadersVisible = False


        Catch ex As Exception
        End Try
    End Function
#End Region

End Class
