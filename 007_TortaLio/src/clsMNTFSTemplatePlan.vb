' Maintains template plans: each plan is a code and description for the current group, plus the
' set of notes templates ticked in a grid. The form loads the summary grid with the first
' gf_IntializeForm overload and builds and fills the template grid with the second one, which
' gf_RetrieveRecord reuses in "Retrieve" mode for an existing plan. Saving runs as one database
' transaction: the public gf_Validate runs first, then gf_SaveRecord writes the header row and an
' audit row, clears old links through gf_DeleteRecord on update, and re-inserts one detail row per
' ticked template. Deleting is checked first by gf_validateDeleteRecord, and
' gf_ValidateUserSecurities gates save and delete by user group.
Imports DralaNorBusiness

Public Class clsMNTFSTemplatePlan
    Inherits DralaNorBusiness.clsData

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

#Region "Generic Function"
    ''' <summary>
    ''' Fills the summary grid with every plan of the current group, sorted by Code, by binding the
    ''' first table of the result straight to the inner grid.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext) As Boolean
        Try

            Dim sFinSelectSQL As String
            ' Only the key, code and description are selected, so the grid shows three columns
            ' before one is hidden below.
            sFinSelectSQL = "SELECT Fin_Notes_TemplatePlan_Code, " & _
                            "Code, " & _
                            "Description " & _
                            "FROM M_NotesV2_TemplatePlan_Main WITH (NOLOCK) " & _
                            "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY Code"

            Dim dsFinSelect As DataSet
            dsFinSelect = DralaNorBusiness.clsConnection.gf_ExecuteDataset(sFinSelectSQL)

            With dgvSummary.dgvData

                .DataSource = dsFinSelect.Tables(0)
                .Refresh()
                ' The internal key column is hidden from the user but stays in the bound table.
                .Columns("Fin_Notes_TemplatePlan_Code").Visible = False
                .Columns("Code").HeaderText = "Template Pack Code"
            End With

        Catch oExcept As Exception
            gclsError.gf_ErrorHandler(oExcept, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the template-selection grid from scratch and fills it from the stored procedure. In
    ''' the default "Initialize" mode, Select is left empty on every row. In "Retrieve" mode, a row
    ''' is ticked when its IncludeTemplate is True, and every other row is unticked and hidden. A
    ''' blank sFinCode means a new plan and is sent as key 0.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSelectTemplate As DrateTix.FMerge_DataGridView, ByRef sFinCode As String, _
                           ByRef chkShowAll As CheckBox, Optional ByRef sType As String = "Initialize") As Boolean
        Try
            Dim objComm As SqlClient.SqlParameter
            Dim objComm1 As SqlClient.SqlParameter
            Dim objComm2 As SqlClient.SqlParameter
            Dim objComm3 As SqlClient.SqlParameter
            Dim aryComm() As SqlClient.SqlParameter

            Dim dsSelect As New DataSet

            objComm1 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' Rows are cleared before columns, and the columns are inserted by index. Cells are
            ' later addressed by these Name values, which must match the column names read from
            ' the procedure's result.
            With dgvSelectTemplate
                .ReadOnly = False
                .AllowUserToAddRows = True
                .AllowUserToResizeRows = False
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DataGridViewTextBoxColumn())
                .Columns(0).HeaderText = "Fin_Notes_Code"
                .Columns(0).Name = "Fin_Notes_Code"
                .Columns(0).ReadOnly = True
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn())
                .Columns(1).HeaderText = "Code    "
                .Columns(1).Name = "Notes_Main_Code"
                ' Widths come from the header text length: "Code    " is 8 characters, so 8 * 55 =
                ' 440. "Description" gives 11 * 30 = 330, and "Select" gives 6 * 8 = 48.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 55
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn())
                .Columns(2).HeaderText = "Description"
                .Columns(2).Name = "Notes_Main_Description"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 30
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New DataGridViewCheckBoxColumn())
                .Columns(3).HeaderText = "Select"
                .Columns(3).Name = "Select"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 8
                .Columns(3).ReadOnly = False
            End With

            ' Four parameters go to the select procedure in the order filled into aryComm below:
            ' group, plan key, @ShowAll and @bTransaction.
            objComm1 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            objComm2 = New SqlClient.SqlParameter("@Fin_Notes_TemplatePlan_Code", SqlDbType.Int)
            objComm3 = New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit)
            objComm = New SqlClient.SqlParameter("@bTransaction", SqlDbType.Bit)

            objComm1.Value = clsData.GroupId
            objComm.Value = False
            ' An empty code stands for a plan not yet saved, so the key 0 is sent. Any other value
            ' is passed through as the Int parameter.
            If sFinCode = "" Then
                objComm2.Value = 0
            Else
                objComm2.Value = sFinCode
            End If
            objComm3.Value = True

            ' ReDim aryComm(3) makes four slots, indexes 0 to 3, one per parameter.
            ReDim aryComm(3)
            aryComm(0) = objComm1
            aryComm(1) = objComm2
            aryComm(2) = objComm3
            aryComm(3) = objComm
            dsSelect = DralaNorBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_M_NotesV2_TemplatePlan_MainSelect", aryComm)

            With dsSelect
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The loop runs from 0 to Rows.Count inclusive, and both guards skip
                            ' the final pass. Because the grid rows were cleared first, grid row
                            ' intCount lines up with result row intCount.
                            For intCount = 0 To .Rows.Count
                                If intCount <> .Rows.Count Then dgvSelectTemplate.Rows.Add()
                                If intCount <> .Rows.Count Then
                                    dgvSelectTemplate.Rows(intCount).Cells("Fin_Notes_Code").Value = .Rows(intCount).Item("Fin_Notes_Code")
                                    dgvSelectTemplate.Rows(intCount).Cells("Notes_Main_Code").Value = .Rows(intCount).Item("Notes_Main_Code")
                                    dgvSelectTemplate.Rows(intCount).Cells("Notes_Main_Description").Value = .Rows(intCount).Item("Notes_Main_Description")
                                    ' Only a "Retrieve" call sets the Select cell. A NULL
                                    ' IncludeTemplate is treated like False: the row is unticked
                                    ' and hidden, so the user sees only the templates already in
                                    ' the plan.
                                    If sType = "Retrieve" Then
                                        If .Rows(intCount).Item("IncludeTemplate") IsNot DBNull.Value Then
                                            If .Rows(intCount).Item("IncludeTemplate") = True Then
                                                dgvSelectTemplate.Rows(intCount).Cells("Select").Value = True
                                            Else
                                                dgvSelectTemplate.Rows(intCount).Cells("Select").Value = False
                                                dgvSelectTemplate.Rows(intCount).Visible = False
                                            End If
                                        Else
                                            dgvSelectTemplate.Rows(intCount).Cells("Select").Value = False
                                            dgvSelectTemplate.Rows(intCount).Visible = False
                                        End If
                                    End If
                                End If
                            Next
                            dgvSelectTemplate.Enabled = True
                        Else
                            ' With no templates returned, one blank row is added and the grid is
                            ' disabled. That blank row's Select is Nothing, so gf_Validate will
                            ' still report that nothing is selected.
                            dgvSelectTemplate.Rows.Add()
                            dgvSelectTemplate.Enabled = False
                        End If
                    End With    'with .tables(0)
                End If  'If .Tables.Count > 0 Then
            End With 'With dsSelect

            ' Turning off the new-row placeholder after filling means Rows.Count counts only the
            ' added rows. The validation count and the save loop both rely on this.
            dgvSelectTemplate.AllowUserToAddRows = False

        Catch oExcept As Exception
            gclsError.gf_ErrorHandler(oExcept, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks the form in a fixed order and stops at the first failure, setting the error on that
    ''' control only. The checks are: required code and description, no spaces in the code, no
    ''' leading or trailing space in the description, a code and description unique within the
    ''' group, and at least one ticked template.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtTemplatePlanCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef dgvSelectTemplate As DrateTix.FMerge_DataGridView, _
                                ByRef sFinCode As String) As Boolean
        gf_Validate = True

        Try
            ErrorProvider.Clear()
            Dim iCount As Integer = 0
            ' Because of the ElseIf, an empty description is reported only once the code is filled
            ' in.
            If txtTemplatePlanCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtTemplatePlanCode, clsError.resourcesError.GetString("InvalidCode"))
                Return False
            ElseIf txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                Return False
            End If

            Dim sText As String
            sText = txtTemplatePlanCode.Text
            ' Any space anywhere in the untrimmed code fails, so "TP 01" is rejected.
            If sText.Contains(" ") Then
                ErrorProvider.SetError(txtTemplatePlanCode, clsError.resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            Dim strFirstChar As String
            ' At this point the description holds some non-space character, so Substring(0, 1) and
            ' the last character always exist. For example, " Plan" fails the front check and
            ' "Plan " fails the back check.
            If txtDescription.Text.Trim <> "" Then
                strFirstChar = txtDescription.Text.Substring(0, 1)
                If strFirstChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If
                strFirstChar = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If strFirstChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If

            ' The private overload queries the table for a clash. The last argument picks the
            ' column: 0 for Code, 1 for Description.
            If Not gf_Validate(ErrorProvider, txtTemplatePlanCode, sFinCode, 0) Then
                Return False
            End If
            If Not gf_Validate(ErrorProvider, txtDescription, sFinCode, 1) Then
                Return False
            End If

            With dgvSelectTemplate
                'Count how many row is select in the grid
                For iRow As Integer = 0 To .Rows.Count - 1
                    If .Rows(iRow).Cells("Select").Value Is Nothing Then
                        iCount = iCount + 1
                    ElseIf .Rows(iRow).Cells("Select").Value = False Then
                        iCount = iCount + 1
                    End If
                Next

                'if the iCount equal to the row count means no selected item
                If iCount = .Rows.Count Then
                    ErrorProvider.SetError(dgvSelectTemplate, "Please select at least one Template")
                    Return False
                End If
            End With  'With dgvSelectTemplate

            Return gf_Validate

        Catch oExcept As Exception
            gclsError.gf_ErrorHandler(oExcept, False)
            Return gf_Validate
        End Try
    End Function

    ''' <summary>
    ''' Looks for another plan in the group whose Code (iType 0) or Description (any other iType)
    ''' equals the text box value. On an edit, the plan being edited is excluded.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtObjext As DrateTix.FMerge_TextBox, _
                                ByRef sFinCode As String, _
                                ByRef iType As Int16) As Boolean

        Try
            gf_Validate = True
            ' Clearing here is harmless for the caller, because the public overload returns as
            ' soon as it sets any error.
            ErrorProvider.Clear()

            Dim sColumn As String
            sColumn = ""

            Dim sText As String
            sText = txtObjext.Text
            ' Single quotes are doubled, because the value is placed inside a quoted SQL literal.
            ' O'Neil becomes O''Neil.
            sText = sText.Replace("'", "''")

            If iType = 0 Then
                sColumn = "Code"
            Else
                sColumn = "Description"
            End If

            Dim sSQL As String
            sSQL = "SELECT * FROM M_NotesV2_TemplatePlan_Main WITH (NOLOCK)" & _
                    " WHERE GroupCode = '" & clsData.intGroupId & "' AND " & _
                    sColumn & " = '" & sText & "'"

            ' A non-empty sFinCode means the user is editing, so the plan's own row is excluded.
            ' Otherwise, saving it unchanged would report its own code as already used.
            If sFinCode <> "" Then
                sSQL = sSQL & " AND Fin_Notes_TemplatePlan_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If
            Dim strMsg As String
            Dim dsData As DataSet
            dsData = DralaNorBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any row that matches means the value is taken. The message key follows
                        ' iType, just as the column does.
                        If .Rows.Count > 0 Then
                            strMsg = ""
                            If iType = 0 Then
                                strMsg = "InvalidCodeUsed"
                            Else
                                strMsg = "InvalidDescriptionUsed"
                            End If
                            ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString(strMsg))
                            Return False
                        End If
                    End With
                End If
            End With

            Return gf_Validate

        Catch oExcept As Exception
            gclsError.gf_ErrorHandler(oExcept, False)
            Return gf_Validate
        End Try
    End Function

    ''' <summary>
    ''' Saves the plan header, the audit row and the template links in one transaction. Every
    ''' failure path rolls back and returns False, and a commit happens only after the details are
    ''' written. A blank sFinCode means insert and any other value means update.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef txtTemplatePlanCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                  ByRef dgvSelectTemplate As DrateTix.FMerge_DataGridView, _
                                  ByRef sFormName As String) As Boolean
        Try
            gf_SaveRecord = True
            Dim sMode As String = ""
            Dim sRemark As String = ""
            Dim sCode As String = ""

            Dim sSharedFinMainCode As String
            'For Audit Trial
            Dim objCommFinCode As SqlClient.SqlParameter
            Dim objCommTemplatePlanCode As SqlClient.SqlParameter
            Dim objCommDesc As SqlClient.SqlParameter
            Dim objCommGroup As SqlClient.SqlParameter
            Dim objCommLogin As SqlClient.SqlParameter
            Dim objCommFinCodeReturn As SqlClient.SqlParameter
            Dim sStoreProcedure As String
            Dim bln As Boolean

            'create the parameter
            objCommFinCode = New SqlClient.SqlParameter("@Fin_Notes_TemplatePlan_Code", SqlDbType.Int)
            objCommGroup = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            objCommTemplatePlanCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            objCommDesc = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar)
            objCommLogin = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            objCommFinCodeReturn = New SqlClient.SqlParameter("@Fin_TemplatePlanCodeReturn", SqlDbType.Int)

            ' The transaction is opened before any read or write. gf_DeleteRecord and the detail
            ' save below run inside it rather than opening their own.
            DralaNorBusiness.clsConnection.gf_BeginTrans()

            Dim strRecordBeforeChange As String = ""

            Dim strRemark As String = ""
            Dim bRemove As Boolean
            Dim iRow As Integer
            ' On insert, @Fin_TemplatePlanCodeReturn is made an output parameter, so the procedure
            ' can hand back the new key. The detail rows need that key.
            If sFinCode = "" Then
                sStoreProcedure = "Finproc_M_NotesV2_TemplatePlan_MainInsert"
                objCommFinCodeReturn.Direction = ParameterDirection.Output
                objCommFinCodeReturn.Value = ""
                objCommFinCode.Value = 0
                sMode = "Insert" 'Insert
            Else
                ' The stored code is read before anything changes, so the audit remark can record
                ' a rename. For example, "TP1" changed to "TP2" gives: Code has been change from
                ' "TP1" to "TP2".
                strRecordBeforeChange = gf_RetrieveRecord(sFinCode)
                If strRecordBeforeChange <> txtTemplatePlanCode.Text Then
                    strRemark = "Code has been change from """ & strRecordBeforeChange & """ to """ & txtTemplatePlanCode.Text & """"
                End If
                sStoreProcedure = "Finproc_M_NotesV2_TemplatePlan_MainUpdate"
                objCommFinCode.Value = sFinCode
                ' bRemove and iRow keep their defaults, False and 0. gf_DeleteRecord therefore
                ' opens no transaction and writes no audit row of its own, and its procedure runs
                ' as part of this save.
                If Not gf_DeleteRecord(sFinCode, bRemove, iRow, sFormName) Then
                    DralaNorBusiness.clsConnection.gf_RollbackTrans()
                    Return False
                End If
                sMode = "Update" 'Update
            End If

            objCommGroup.Value = clsData.GroupId
            objCommTemplatePlanCode.Value = txtTemplatePlanCode.Text
            objCommDesc.Value = txtDescription.Text
            objCommLogin.Value = clsData.intLoginId

            ' The audit row is written before the header procedure runs. If it fails, nothing from
            ' this save is kept.
            bln = DralaNorBusiness.clsExtended.gf_AuditTrialInsert(sFormName, _
                                                                  "", "", "", _
                                                                  objCommTemplatePlanCode.Value, _
                                                                  "", "", "", "", "", "", "", "", _
                                                                  strRemark, _
                                                                  sMode, True)
            If bln = False Then
                DralaNorBusiness.clsConnection.gf_RollbackTrans()
                Return False
            End If

            'execute store procedure
            DralaNorBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProcedure, _
                                        objCommFinCode, _
                                        objCommGroup, _
                                        objCommTemplatePlanCode, _
                                        objCommDesc, _
                                        objCommLogin, _
                                        IIf(sFinCode = "", objCommFinCodeReturn, Nothing))
            ' The output parameter was passed to the procedure only on insert (the IIf passes
            ' Nothing on update). So the new key is read from it only then, and an update reuses
            ' the existing key.
            If sFinCode = "" Then
                sSharedFinMainCode = objCommFinCodeReturn.Value
            Else
                sSharedFinMainCode = sFinCode
            End If

            ' Detail rows are written under the header key. An exception there returns False from
            ' the private overload, and the rollback happens here.
            If Not gf_SaveRecord(sSharedFinMainCode, dgvSelectTemplate) Then
                DralaNorBusiness.clsConnection.gf_RollbackTrans()
                Return False
            End If

            ' The commit is reached only after the header, the audit row and every detail insert
            ' have succeeded.
            DralaNorBusiness.clsConnection.gf_CommitTrans()

        Catch oExcept As Exception
            gclsError.gf_ErrorHandler(oExcept)
            DralaNorBusiness.clsConnection.gf_RollbackTrans()
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row for each grid row whose Select cell is True. The two parameter
    ''' objects are reused, and only the template key changes on each pass. This overload does not
    ''' roll back; its caller does.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgvSelectTemplate As DrateTix.FMerge_DataGridView) As Boolean
        Try
            gf_SaveRecord = True

            Dim objCommFinCode As SqlClient.SqlParameter
            Dim objCommSelectTemplate As SqlClient.SqlParameter
            Dim sSQL As String
            sSQL = "Finproc_M_NotesV2_TemplatePlan_DetailInsert"
            'create the parameter
            objCommFinCode = New SqlClient.SqlParameter("@Fin_Notes_TemplatePlan_Code", SqlDbType.Int)
            objCommSelectTemplate = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)

            ' The string key is assigned to an Int parameter, so it must hold a number: the
            ' returned key on insert, or the existing key on update.
            objCommFinCode.Value = sFinCode

            With dgvSelectTemplate
                For iCount As Integer = 0 To (.Rows.Count - 1)
                    ' Rows whose Select was never set (Nothing), such as untouched rows after an
                    ' "Initialize" fill, are skipped like unticked ones.
                    If .Rows(iCount).Cells("Select").Value IsNot Nothing Then
                        If .Rows(iCount).Cells("Select").Value = True Then
                            objCommSelectTemplate.Value = .Rows(iCount).Cells("Fin_Notes_Code").Value
                            'execute store procedure
                            DralaNorBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, _
                                                                   objCommFinCode, _
                                                                   objCommSelectTemplate)
                        End If
                    End If
                Next
            End With

        Catch oExcept As Exception
            gclsError.gf_ErrorHandler(oExcept)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads a plan's code and description into the text boxes for the current group, then rebuilds
    ''' the template grid in "Retrieve" mode so that only the plan's ticked templates stay visible.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                        ByRef txtTemplatePlanCode As DrateTix.FMerge_TextBox, _
                                        ByRef chkShowAll As CheckBox, _
                                        ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                        ByRef dgvSelectTemplate As DrateTix.FMerge_DataGridView) As Boolean

        Try
            Dim sSQL As String
            sSQL = "SELECT * FROM M_NotesV2_TemplatePlan_Main WITH (NOLOCK) " & _
                    "WHERE Fin_Notes_TemplatePlan_Code = '" & Replace(sFinCode, "'", "''") & _
                    "' AND GroupCode = '" & clsData.GroupId & "'"

            Dim dsSelect As DataSet
            dsSelect = DralaNorBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            With dsSelect
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' If no row matches, the text boxes keep whatever they held. The grid is
                        ' still rebuilt with the given key.
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtTemplatePlanCode.Text = .Item("Code")
                                txtDescription.Text = .Item("Description")
                            End With
                        End If
                    End With
                End If
            End With
            'Retrieve data for NTFS Grid
            gf_IntializeForm(dgvSelectTemplate, sFinCode, chkShowAll, "Retrieve")

        Catch oExcept As Exception
            gclsError.gf_ErrorHandler(oExcept, True)
        End Try
    End Function
    ''' <summary>
    ''' Blocks deletion of a plan that is still referenced anywhere. It checks batch transactions
    ''' and variance-post defaults flagged as template plans within the group, then report status
    ''' details. Any hit shows the "SubCatUsed" message and returns False.
    ''' </summary>
    Public Function gf_validateDeleteRecord(ByRef sFinTemplatePlanCode As String) As Boolean
        Try
            '-------------------Validation------------------------
            Dim iUsed As Integer = 0
            Dim sSQL As String = ""
            Dim dsSelect As New DataSet
            gf_validateDeleteRecord = True
            ' An empty code skips every check and returns True, because gf_validateDeleteRecord
            ' was set to True just above.
            If sFinTemplatePlanCode = "" Then Exit Function
            iUsed = 0
            ' ISNULL(...,0) turns a missing template code into 0, so only rows that actually carry
            ' this plan's key match.
            sSQL = "SELECT * FROM Trx_NotesV2_Tranx_Batch_Main WITH (NOLOCK)" & _
                  " WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                  "ISNULL(FinTemplateCode,0) = '" & Replace(sFinTemplatePlanCode, "'", "''") & "' AND " & _
                  "      blnTemplatePlan = 'True'"

            ' via NTFS Schedule
            dsSelect = DralaNorBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsSelect
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iUsed = iUsed + 1
                        End If
                    End With
                End If
            End With

            sSQL = "SELECT * FROM Trx_NotesV2_VariancePost_Default_Main WITH (NOLOCK)" & _
                  " WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                  "ISNULL(FinTemplateCode,0) = '" & Replace(sFinTemplatePlanCode, "'", "''") & "' AND " & _
                  "      blnTemplatePlan = 'True'"
            ' via Data Entry 
            dsSelect = DralaNorBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsSelect
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iUsed = iUsed + 1
                        End If
                    End With
                End If
            End With

            ' This check on the report table has no GroupCode filter, so a reference under any
            ' group counts.
            sSQL = "SELECT * FROM Rpt_BatchNTFS_RptStatus_Detail WITH (NOLOCK)" & _
                    " WHERE ISNULL(Fin_Notes_TemplatePlan_Code,0) = '" & Replace(sFinTemplatePlanCode, "'", "''") & "'"
            ' via NTFS Report 

            dsSelect = DralaNorBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsSelect
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iUsed = iUsed + 1
                        End If
                    End With
                End If
            End With

            ' iUsed counts how many of the three tables hold a reference, from 0 to 3. Any
            ' non-zero count blocks the delete.
            If iUsed <> 0 Then
                gclsError.gf_ErrorHandler("SubCatUsed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Return False
            End If
        Catch oExcept As Exception
            ' An exception returns False without a message, so a failed check also blocks the
            ' delete.
            gf_validateDeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored Code for a plan key within the current group, or "" when there is no such
    ''' row. Both the rename remark and the delete audit row use it.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        gf_RetrieveRecord = ""
        Dim dsData As New DataSet
        Dim sSQL As String
        sSQL = "SELECT Code FROM M_NotesV2_TemplatePlan_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
               "Fin_Notes_TemplatePlan_Code = '" & Replace(sFinCode, "'", "''") & "'"

        dsData = DralaNorBusiness.clsConnection.gf_ExecuteDataset(sSQL)
        With dsData
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        gf_RetrieveRecord = .Rows(0).Item("Code")
                    End If
                End With
            End If
        End With
    End Function

    ''' <summary>
    ''' Runs the delete procedure for a plan. With bAll True, the call is a standalone delete: it
    ''' opens its own transaction, writes a "Delete" audit row with the plan's code, and commits.
    ''' With bAll False, it relies on a transaction the caller has already opened, as gf_SaveRecord
    ''' does.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                    ByRef bAll As Boolean, _
                                    ByRef iFinNote As Integer, _
                                    ByRef sFormName As String) As Boolean
        Try
            ' An empty code exits at once and returns the Boolean default, False. A caller such as
            ' gf_SaveRecord would then roll back.
            If sFinCode = "" Then
                Exit Function
            End If
            Dim sRecordBeforeChange As String
            sRecordBeforeChange = ""

            ' A transaction is opened only for the standalone delete. Otherwise, the statements
            ' join the caller's open transaction.
            If bAll = True Then
                DralaNorBusiness.clsConnection.gf_BeginTrans()
            End If

            Dim sSQL As String
            sSQL = "Finproc_M_NotesV2_TemplatePlanDelete"

            Dim objCommGroup As SqlClient.SqlParameter
            Dim objCommFinCode As SqlClient.SqlParameter
            Dim objCommFinNote As SqlClient.SqlParameter
            Dim objCommAll As SqlClient.SqlParameter

            objCommGroup = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            objCommFinCode = New SqlClient.SqlParameter("@Fin_Notes_TemplatePlan_Code", SqlDbType.NVarChar, 20)
            objCommAll = New SqlClient.SqlParameter("@bAll", SqlDbType.Bit)
            objCommFinNote = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)

            objCommGroup.Value = clsData.GroupId
            objCommFinCode.Value = sFinCode
            ' Both branches end with a number, so @Fin_Notes_Code is never NULL. A zero iFinNote
            ' is sent as 0.
            If iFinNote <> 0 Then
                objCommFinNote.Value = iFinNote
            Else
                objCommFinNote.Value = 0
            End If
            objCommAll.Value = bAll
            ' The code is read for the audit row before the procedure runs, because afterwards the
            ' row may be gone.
            If bAll = True Then
                sRecordBeforeChange = gf_RetrieveRecord(sFinCode)
                If Not DralaNorBusiness.clsExtended.gf_AuditTrialInsert(sFormName, _
                                                       "", "", "", _
                                                       sRecordBeforeChange, _
                                                       "", "", "", "", "", "", "", "", "", _
                                                       "Delete", True) Then
                    DralaNorBusiness.clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            'execute store procedure
            DralaNorBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, _
                                    objCommGroup, _
                                    objCommFinCode, _
                                    objCommAll, _
                                    objCommFinNote)

            ' The commit, like the begin, happens only for the standalone delete. With bAll False,
            ' the caller commits.
            If bAll = True Then
                DralaNorBusiness.clsConnection.gf_CommitTrans()
            End If
            Return True

        Catch oExcept As Exception
            ' The rollback applies only to the transaction this method opened. With bAll False,
            ' the caller handles the rollback after seeing False.
            If bAll = True Then
                DralaNorBusiness.clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(oExcept)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether the current user group may save (blnIsSave True) or delete (False) on the
    ''' "NTFSSetup" form. If the check throws, the answer is False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = DralaNorBusiness.clsData.gf_ValidateAllowSaveForm("NTFSSetup", DralaNorBusiness.clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = DralaNorBusiness.clsData.gf_ValidateAllowDeleteForm("NTFSSetup", DralaNorBusiness.clsData.UserGroupId)
            End If

        Catch oExcept As Exception
            gclsError.gf_ErrorHandler(oExcept)
            gf_ValidateUserSecurities = False
        End Try
    End Function

#End Region

End Class
