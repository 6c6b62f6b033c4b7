' Maintains historical value plans: each plan is a header (code, description, entity) within the
' current group, plus the historical value rules ticked for it. The summary initializer binds a
' plain query to a list grid. The four-argument initializer builds the plan grid and the entity
' lookup, and the retrieve routine reuses it in "Retrieve" mode to tick the rules already linked
' to a plan. Validation checks the form fields first, then asks the database for duplicate codes
' or descriptions. Saving wraps the delete routine (for edits), an audit row, the header procedure
' and one detail insert per ticked rule in a single transaction that is rolled back on any
' failure.
Imports System.Windows.Forms
Imports FMergeBusiness

''' <summary>
''' Derives from clsData and adds overloads that take the form's controls by reference, so the same
''' instances are read and filled in place; GroupId, intGroupId, clsConnection, clsExtended and
''' gclsError are reached from outside this class.
''' </summary>
Public Class clsHistoricalValuePlan_Setup
    Inherits clsData

#Region "Declaration"

#End Region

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
    ''' Binds the summary grid straight to the query result, so its columns take their names from
    ''' the selected column names; the hiding and relabelling below look columns up by those names
    ''' and depend on the SELECT list staying as written.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext) As Boolean
        Dim sSql As String
        Dim dsData As DataSet
        Try

            ' The inner join keeps only plans whose EntityCode matches an entity row, and the list
            ' is limited to the current GroupId and sorted by plan code.
            sSql = "SELECT Fin_HistoricalValuePlanCode, HistoricalValuePlanCode, HistoricalValuePlanDesc, A.EntityCode, B.Description " & _
                   "FROM M_HistoricalValuePlan_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                   "	 B.Fin_Entity_Main_Code = A.EntityCode " & _
                   "WHERE GroupCode = '" & GroupId & "' " & _
                   "ORDER BY HistoricalValuePlanCode"
            dsData = clsConnection.gf_ExecuteDataset(sSql)
            With dgvSummary.dgvData
                .DataSource = dsData.Tables(0)
                .Refresh()
                ' The surrogate keys stay in the grid but are hidden, so a caller can still read
                ' the key of the selected row; the column named Description is the entity's
                ' description from M_Entity_Main and is shown as Entity.
                .Columns("Fin_HistoricalValuePlanCode").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("HistoricalValuePlanCode").HeaderText = "Setup Grouping Code"
                .Columns("HistoricalValuePlanDesc").HeaderText = "Description"
                .Columns("Description").HeaderText = "Entity"

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the plan grid and fills it with rules from Finproc_M_HistoricalValuePlan_Select.
    ''' sType "Initialize" forces ShowAll on and ignores the checkbox. Any other value uses
    ''' chkShowAll. "Retrieve" also sets each tick from the database and leaves the entity lookup as
    ''' configured.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvPlan As DrateTix.FMerge_DataGridView, _
                                     ByRef sFinCode As String, _
                                     ByRef chkShowAll As CheckBox, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     Optional ByRef sType As String = "Initialize") As Boolean

        Dim dsData As DataSet
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmEntityCode As SqlClient.SqlParameter
        Dim prmFin_HistoricalValuePlanCode As SqlClient.SqlParameter
        Dim prmShowAll As SqlClient.SqlParameter
        Dim I As Integer
        Try

            ' Set up the default format for dgvPlan
            dsData = New DataSet

            With dgvPlan
                .ReadOnly = False
                .AllowUserToAddRows = False
                .AllowUserToResizeRows = False
                ' Rows and columns are cleared first, so every call starts from an empty grid and
                ' drops any ticks the user made; only a "Retrieve" call restores ticks, and it
                ' takes them from the database.
                .Rows.Clear()
                .Columns.Clear()

                ' Define columns.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns.Item(0).HeaderText = "Fin_HistoricalValueCode"
                .Columns.Item(0).Name = "Fin_HistoricalValueCode"
                .Columns.Item(0).ReadOnly = True
                .Columns.Item(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns.Item(1).HeaderText = "Code    "
                .Columns.Item(1).Name = "HistoricalValueCode"
                ' Widths scale with header length: "Code    " is 8 characters including its
                ' trailing spaces, giving 8 * 55 = 440 pixels; "Description" gives 11 * 30 = 330;
                ' "Select" gives 6 * 8 = 48.
                .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 55
                .Columns.Item(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns.Item(2).HeaderText = "Description"
                .Columns.Item(2).Name = "HistoricalValueDesc"
                .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 30
                .Columns.Item(2).ReadOnly = True

                ' Only the checkbox column is editable, and gf_Validate and gf_SaveDetailRecord
                ' read it by the name SelectTemplate, so that name must not change.
                .Columns.Insert(3, New DataGridViewCheckBoxColumn)
                .Columns.Item(3).HeaderText = "Select"
                .Columns.Item(3).Name = "SelectTemplate"
                .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 8
                .Columns.Item(3).ReadOnly = False

            End With
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            prmFin_HistoricalValuePlanCode = New SqlClient.SqlParameter("@Fin_HistoricalValuePlanCode", SqlDbType.Int)
            prmShowAll = New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit)
            prmGroupCode.Value = GroupId
            ' The entity key is read from the lookup by its Fin_Entity_Main_Code column, the same
            ' column ReturnID uses when gf_RetrieveRecord selects an entity.
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' An empty sFinCode means the plan has not been saved yet, and 0 is sent as its key.
            If sFinCode = "" Then
                prmFin_HistoricalValuePlanCode.Value = 0
            Else
                prmFin_HistoricalValuePlanCode.Value = sFinCode
            End If
            If sType = "Initialize" Then
                prmShowAll.Value = True
            Else
                prmShowAll.Value = chkShowAll.Checked
            End If
            dsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_M_HistoricalValuePlan_Select", _
                                                                    prmGroupCode, prmEntityCode, prmFin_HistoricalValuePlanCode, prmShowAll)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For I = 0 To .Rows.Count

                                If I <> .Rows.Count Then
                                    dgvPlan.Rows.Add()
                                End If

                                If I <> .Rows.Count Then
                                    dgvPlan.Rows(I).Cells("Fin_HistoricalValueCode").Value = .Rows(I).Item("Fin_HistoricalValueCode")
                                    dgvPlan.Rows(I).Cells("HistoricalValueCode").Value = .Rows(I).Item("HistoricalValueCode")
                                    dgvPlan.Rows(I).Cells("HistoricalValueDesc").Value = .Rows(I).Item("HistoricalValueDesc")
                                    ' In Retrieve mode a nonzero Fin_HistoricalValuePlanCode on a
                                    ' result row marks the rule as linked to this plan and ticks
                                    ' it, and 0 leaves it unticked. In other modes the cell stays
                                    ' Nothing, which validation and saving treat as unticked.
                                    If sType = "Retrieve" Then
                                        If .Rows(I).Item("Fin_HistoricalValuePlanCode") <> 0 Then
                                            dgvPlan.Rows(I).Cells("SelectTemplate").Value = True
                                        Else
                                            dgvPlan.Rows(I).Cells("SelectTemplate").Value = False
                                        End If
                                    End If
                                End If

                            Next
                            dgvPlan.Enabled = True
                        Else
                            ' With no rules, one blank row is added and the grid is disabled.
                            ' gf_Validate reads the empty hidden key of this first row to report
                            ' "No rule".
                            dgvPlan.Rows.Add()
                            dgvPlan.Enabled = False
                        End If

                    End With
                End If
            End With

            ' The lookup is configured only outside Retrieve mode, so a retrieve does not reset
            ' the entity that gf_RetrieveRecord has just selected with ReturnID.
            If sType <> "Retrieve" Then
                With cboEntity
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description " & _
                                 "FROM Trx_Entity_History WITH (NOLOCK) " & _
                                 "INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                 "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                    ' Grouping by the entity key and description removes repeated history rows,
                    ' but SubGroup_Code is also grouped on, so an entity that appears with two
                    ' subgroups is listed twice.
                    .WhereClause = "WHERE Group_Code = '" & GroupId & "' " & _
                                   "Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                    .OrderBy = "ORDER BY M_Entity_Main.Description"
                    .ReturnValue = "Description"

                End With
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, with one message on its
    ''' control: code empty, description empty, space in code, leading or trailing space in
    ''' description, no entity, duplicate code, duplicate description, no rule ticked. If an
    ''' exception occurs, it returns whatever value it held at that point.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef dgvPlan As DrateTix.FMerge_DataGridView, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef sFinCode As String) As Boolean
        Dim sLeft As String
        Dim sRight As String
        Dim I As Integer
        Dim intCheck As Integer

        Try
            gf_Validate = True
            ErrorProvider.Clear()

            intCheck = 0
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCode"))
                gf_Validate = False
                Exit Function

            ElseIf txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function

            Else
                ' Any space in the code is rejected, including leading or trailing ones, e.g. "HV
                ' 1" or " HV1"; a code that is all spaces has already failed the empty check
                ' above.
                sLeft = txtCode.Text
                If sLeft.Contains(" ") = True Then
                    ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                    gf_Validate = False
                    Exit Function
                End If

            End If

            ' The trimmed text is not empty here, so the text has at least one character and both
            ' one-character substrings exist; e.g. "Plan A " passes the first-character check and
            ' fails the last-character check.
            If txtDescription.Text.Trim <> "" Then
                sRight = txtDescription.Text.Substring(0, 1)
                If sRight = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                sRight = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sRight = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
                gf_Validate = False
                Exit Function
            End If

            ' iType 0 makes the helper look for the code and 1 for the description. The helper
            ' clears the ErrorProvider itself, which loses nothing because every earlier check has
            ' passed by now.
            If gf_Validate(ErrorProvider, txtCode, sFinCode, 0) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, txtDescription, sFinCode, 1) = False Then
                gf_Validate = False
                Exit Function
            End If

            With dgvPlan
                ' An empty hidden key in the first row identifies the blank placeholder row added
                ' when the rule query returned nothing.
                If clsExtended.IsDBStrNull(.Rows(0).Cells("Fin_HistoricalValueCode").Value) <> "" Then

                    ' Counts rows whose tick is Nothing or False; when that count equals the row
                    ' count nothing is ticked, e.g. 3 rows with one ticked give 2, which is not 3,
                    ' so the check passes.
                    For I = 0 To .Rows.Count - 1
                        If .Rows(I).Cells("SelectTemplate").Value Is Nothing Then
                            intCheck = intCheck + 1
                        ElseIf .Rows(I).Cells("SelectTemplate").Value = False Then
                            intCheck = intCheck + 1
                        End If
                    Next

                    If intCheck = .Rows.Count Then
                        ErrorProvider.SetError(dgvPlan, "Please select at least one rule")
                        gf_Validate = False
                        Exit Function
                    End If

                Else
                    ErrorProvider.SetError(dgvPlan, "No rule ")
                    gf_Validate = False
                    Exit Function
                End If

            End With

            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return gf_Validate
        End Try
    End Function

    ''' <summary>
    ''' Looks for another plan in the group with the same code (iType 0) or the same description
    ''' (any other iType). When sFinCode is set, the plan itself is excluded, so an edit that keeps
    ''' its own code or description is not reported as a duplicate. Any returned row fails the
    ''' check.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtObjext As DrateTix.FMerge_TextBox, ByRef sFinCode As String, ByRef iType As Integer) As Boolean

        Dim dsData As DataSet
        Dim sSql As String
        Dim sDesc As String
        Dim prmDesc As SqlClient.SqlParameter
        Dim prmFinCode As SqlClient.SqlParameter

        Try
            gf_Validate = True
            ErrorProvider.Clear()
            sDesc = txtObjext.Text

            If iType = 0 Then
                sSql = "SELECT * FROM M_HistoricalValuePlan_Main WITH (NOLOCK) WHERE GroupCode = '" & intGroupId & _
                          "' AND HistoricalValuePlanCode = @Desc "
            Else
                sSql = "SELECT * FROM M_HistoricalValuePlan_Main WITH (NOLOCK) WHERE GroupCode = '" & intGroupId & _
                        "' AND HistoricalValuePlanDesc = @Desc "
            End If

            prmDesc = New SqlClient.SqlParameter("@Desc", SqlDbType.NVarChar)
            prmDesc.Value = sDesc
            ' The key parameter is always passed, even when sFinCode is empty and the extra
            ' condition below is not appended to the SQL.
            prmFinCode = New SqlClient.SqlParameter("@Fin_HistoricalValuePlanCode", SqlDbType.NVarChar, 20)
            prmFinCode.Value = sFinCode

            If sFinCode <> "" Then
                sSql = sSql & "AND Fin_HistoricalValuePlanCode <> @Fin_HistoricalValuePlanCode"
            End If

            ' With no matching rows, or no table returned, the function keeps True.
            dsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, prmDesc, prmFinCode)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidCodeUsed"))
                            Else
                                ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                            End If
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return gf_Validate
        End Try
    End Function

    ' Function Name: gf_SaveRecord
    ' Functionality: Save Data
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                  ByRef dgvPlan As DrateTix.FMerge_DataGridView, ByRef sFormName As String) As Boolean

        Dim prmNewFin_HistoricalValuePlanCode As SqlClient.SqlParameter
        Dim prmHistoricalValuePlanCode As SqlClient.SqlParameter
        Dim prmHistoricalValuePlanDesc As SqlClient.SqlParameter
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmEntityCode As SqlClient.SqlParameter
        Dim prmNewCode As SqlClient.SqlParameter
        Dim sAuditAction As String
        Dim sNewFinCode As String
        Dim sFinNewCode As String
        Dim sStoreProcdure As String

        Try
            ' Starts as True and is set to False only on paths that roll back, so a caller gets
            ' True only after the commit below.
            gf_SaveRecord = True 'Declare function as true

            sAuditAction = ""
            sNewFinCode = ""
            sFinNewCode = ""
            'Define Parameter
            prmNewFin_HistoricalValuePlanCode = New SqlClient.SqlParameter("@Fin_HistoricalValuePlanCode", SqlDbType.Int)
            prmHistoricalValuePlanCode = New SqlClient.SqlParameter("@HistoricalValuePlanCode", SqlDbType.NVarChar, 20)
            prmHistoricalValuePlanDesc = New SqlClient.SqlParameter("@HistoricalValuePlanDesc", SqlDbType.NVarChar)
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            prmNewCode = New SqlClient.SqlParameter("@Fin_HistoricalValuePlanCodeReturn", SqlDbType.Int)

            ' The transaction opens before any write, so the delete, audit row, header procedure
            ' and detail inserts commit or roll back together; this is why gf_DeleteRecord and
            ' gf_SaveDetailRecord are called here without opening transactions of their own.
            clsConnection.gf_BeginTrans()

            ' An empty sFinCode selects the insert procedure, whose output parameter returns the
            ' new plan key; a filled one selects the update procedure for that key.
            If sFinCode = "" Then
                sStoreProcdure = "Finproc_M_HistoricalValuePlan_MainInsert"
                prmNewCode.Direction = ParameterDirection.Output
                prmNewCode.Value = ""
                prmNewFin_HistoricalValuePlanCode.Value = 0
                sAuditAction = "Insert"
            Else

                ' The stored code is read before the update so the audit text can record a change,
                ' e.g. stored "HV01" and typed "HV02" give Code has been change from "HV01" to
                ' "HV02"; it stays empty when the code is unchanged.
                sFinNewCode = gf_RetrieveRecord(sFinCode)
                If sFinNewCode <> txtCode.Text Then
                    sNewFinCode = "Code has been change from """ & sFinNewCode & """ to """ & txtCode.Text & """"
                End If

                sStoreProcdure = "Finproc_M_HistoricalValuePlan_MainUpdate"
                prmNewFin_HistoricalValuePlanCode.Value = sFinCode
                ' Runs the delete procedure for this plan with bAll False, rule key 0 and bDelete
                ' False, so it writes no Delete audit row and uses this transaction; the ticked
                ' rules are then inserted again by gf_SaveDetailRecord.
                If gf_DeleteRecord(sFinCode, False, False, 0, sFormName) = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
                sAuditAction = "Update"
            End If

            prmGroupCode.Value = GroupId
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmHistoricalValuePlanCode.Value = txtCode.Text
            prmHistoricalValuePlanDesc.Value = txtDescription.Text

            'Insert Audit Trail
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", prmHistoricalValuePlanCode.Value, "", "", "", "", "", "", "", "", sNewFinCode, sAuditAction, True, "") = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            'Execute insert or update store procedure
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProcdure, _
                                                  prmNewFin_HistoricalValuePlanCode, prmHistoricalValuePlanCode, _
                                                  prmHistoricalValuePlanDesc, prmGroupCode, prmEntityCode, _
                                                  IIf(sFinCode = "", prmNewCode, Nothing))

            ' The detail rows are keyed by the new key returned by the insert procedure, or by the
            ' existing key when updating.
            If sFinCode = "" Then
                sNewFinCode = prmNewCode.Value
            Else
                sNewFinCode = sFinCode
            End If

            If gf_SaveDetailRecord(sNewFinCode, dgvPlan) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            ' Any exception, including one from the stored procedure calls, rolls back the whole
            ' save and returns False.
            gclsError.gf_ErrorHandler(ex)
            clsConnection.gf_RollbackTrans()
            gf_SaveRecord = False
        End Try
    End Function


    ''' <summary>
    ''' Inserts one detail row per ticked rule through Finproc_M_HistoricalValuePlan_DetailInsert,
    ''' reusing the same header parameter and changing only the rule key for each call. On an
    ''' exception it returns False and the caller rolls back every insert already made.
    ''' </summary>
    Private Function gf_SaveDetailRecord(ByRef sFinCode As String, ByRef dgvPlan As DrateTix.FMerge_DataGridView) As Boolean
        '*****************************************************************************
        'Purpose: Save Detail Record
        'Inputs: Plan code and plan grid
        'Outputs: Return true or false
        '*****************************************************************************

        Dim sSP As String
        Dim prmHeader As SqlClient.SqlParameter
        Dim prmDetail As SqlClient.SqlParameter
        Dim I As Integer


        Try

            gf_SaveDetailRecord = True

            sSP = "Finproc_M_HistoricalValuePlan_DetailInsert"

            prmHeader = New SqlClient.SqlParameter("@Fin_HistoricalValuePlanCode", SqlDbType.Int)
            prmDetail = New SqlClient.SqlParameter("@Fin_HistoricalValueCode", SqlDbType.Int)
            prmHeader.Value = sFinCode
            With dgvPlan
                For I = 0 To .Rows.Count - 1
                    ' The Nothing test comes first because rows filled outside Retrieve mode and
                    ' never clicked hold Nothing rather than False.
                    If Not .Rows(I).Cells("SelectTemplate").Value Is Nothing Then
                        If .Rows(I).Cells("SelectTemplate").Value = True Then
                            prmDetail.Value = .Rows(I).Cells("Fin_HistoricalValueCode").Value
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, prmHeader, prmDetail)
                        End If
                    End If
                Next
            End With


        Catch ex As Exception
            gf_SaveDetailRecord = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the stored plan code for a key within the current group, or an empty string when no
    ''' row matches or the query throws, since the exception is caught without going to the error
    ''' handler.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String

        Dim sSql As String
        Dim dsData As DataSet
        Dim prmFinCode As SqlClient.SqlParameter

        Try

            gf_RetrieveRecord = ""

            dsData = New DataSet

            sSql = "SELECT HistoricalValuePlanCode FROM M_HistoricalValuePlan_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & _
                   "' AND Fin_HistoricalValuePlanCode = @Fin_HistoricalValuePlanCode"

            prmFinCode = New SqlClient.SqlParameter("@Fin_HistoricalValuePlanCode", SqlDbType.NVarChar, 20)
            prmFinCode.Value = sFinCode

            dsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, prmFinCode)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = .Rows(0).Item("HistoricalValuePlanCode")
                        End If

                    End With
                End If

            End With

        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try

    End Function

    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByVal bAll As Boolean, ByVal bDelete As Boolean, ByRef FinHistoricalValueCode As Integer, _
                                    ByRef sFormName As String) As Boolean
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmFin_HistoricalValuePlanCode As SqlClient.SqlParameter
        Dim prmAll As SqlClient.SqlParameter
        Dim prmFin_HistoricalValueCode As SqlClient.SqlParameter
        Dim sStoreProcdure As String
        Dim sNewFinCode As String
        Try
            ' With no plan key nothing is deleted and the function returns its default, False.
            If sFinCode = "" Then Exit Function

            sNewFinCode = ""
            If bDelete = True Then clsConnection.gf_BeginTrans()

            sStoreProcdure = "Finproc_M_HistoricalValuePlan_Delete"

            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmFin_HistoricalValuePlanCode = New SqlClient.SqlParameter("@Fin_HistoricalValuePlanCode", SqlDbType.NVarChar, 20)
            prmAll = New SqlClient.SqlParameter("@bAll", SqlDbType.Bit)
            prmFin_HistoricalValueCode = New SqlClient.SqlParameter("@Fin_HistoricalValueCode ", SqlDbType.Int)
            prmGroupCode.Value = GroupId
            prmFin_HistoricalValuePlanCode.Value = sFinCode
            If FinHistoricalValueCode <> 0 Then
                prmFin_HistoricalValueCode.Value = FinHistoricalValueCode
            Else
                prmFin_HistoricalValueCode.Value = 0
            End If


            If bAll = True Then
                prmAll.Value = True

                ' The plan code is read before the delete procedure runs, while the row still
                ' exists, so the audit entry can name it.
                sNewFinCode = gf_RetrieveRecord(sFinCode)

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sNewFinCode, "", "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    gf_DeleteRecord = False
                    Exit Function
                End If
            End If

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProcdure, _
                                                    prmGroupCode, prmFin_HistoricalValuePlanCode, prmAll, prmFin_HistoricalValueCode)

            If bDelete = True Then clsConnection.gf_CommitTrans()

            gf_DeleteRecord = True

        Catch ex As Exception
            ' Rolls back only a transaction this call opened; with bDelete False the False result
            ' lets gf_SaveRecord roll back its own transaction.
            If bDelete = True Then clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the header row into the text boxes and entity lookup, then rebuilds the rule grid in
    ''' Retrieve mode. When no row matches, the text boxes keep their current values but the grid is
    ''' still rebuilt for that key.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                      ByRef chkShowAll As CheckBox, ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                      ByRef dgvPlan As DrateTix.FMerge_DataGridView, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Dim dsData As DataSet
        Dim sSql As String
        Dim prmFinCode As SqlClient.SqlParameter

        Try

            sSql = "SELECT * FROM M_HistoricalValuePlan_Main WITH (NOLOCK) WHERE Fin_HistoricalValuePlanCode = " & _
                    "@Fin_HistoricalValuePlanCode AND GroupCode = '" & GroupId & "'"
            prmFinCode = New SqlClient.SqlParameter("@Fin_HistoricalValuePlanCode", SqlDbType.NVarChar, 20)
            prmFinCode.Value = sFinCode
            dsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, prmFinCode)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCode.Text = .Item("HistoricalValuePlanCode")
                                txtDescription.Text = .Item("HistoricalValuePlanDesc")
                                cboEntity.ReturnID(clsExtended.IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")
                            End With
                        End If
                    End With
                End If
            End With

            ' Retrieve mode takes ShowAll from the checkbox, ticks the rules linked to this plan,
            ' and keeps the entity just chosen with ReturnID.
            gf_IntializeForm(dgvPlan, sFinCode, chkShowAll, cboEntity, "Retrieve")

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Checks the save permission when blnIsSave is True and the delete permission otherwise, both
    ''' for the form name ReinstateHistVal. The group id is passed by variable and written back to
    ''' clsData.UserGroupId afterwards, so any change the check makes to it is kept. An exception
    ''' returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Dim sFormName, sCurrentGroupId As String
        Dim blnReturn As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                sFormName = "ReinstateHistVal"
                sCurrentGroupId = clsData.UserGroupId
                blnReturn = clsData.gf_ValidateAllowSaveForm(sFormName, sCurrentGroupId)
                clsData.UserGroupId = sCurrentGroupId
                gf_ValidateUserSecurities = blnReturn
            Else
                sFormName = "ReinstateHistVal"
                sCurrentGroupId = clsData.UserGroupId
                blnReturn = clsData.gf_ValidateAllowDeleteForm(sFormName, sCurrentGroupId)
                clsData.UserGroupId = sCurrentGroupId
                gf_ValidateUserSecurities = blnReturn
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

End Class
