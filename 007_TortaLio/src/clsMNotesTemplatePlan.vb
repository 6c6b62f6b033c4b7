''' <summary>
''' Maintains template plans: a main row in M_Notes_TemplatePlan_Main, plus detail rows that link
''' the plan to the notes ticked in a selection grid. Every query is limited to the current group
''' held on FMergeBusiness.clsData. The public gf_IntializeForm overloads fill either the summary
''' grid or the selection grid, and gf_RetrieveRecord loads one plan's texts and then rebuilds the
''' selection grid in "Retrieve" mode. gf_Validate must pass before gf_SaveRecord; it checks
''' required fields, checks code and description for duplicates through its private overload, and
''' requires at least one ticked note. gf_SaveRecord opens one transaction around the main insert or
''' update, the removal of old details through gf_DeleteRecord, and the detail inserts done by its
''' private overload.
''' </summary>
Public Class clsMNotesTemplatePlan
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Every method reports caught exceptions through this one handler; the Boolean passed as the
    ''' second argument differs from method to method.
    ''' </summary>
    Dim gclsError As FMergeBusiness.clsError = New FMergeBusiness.clsError

    ''' <summary>
    ''' These base-class overrides have empty bodies, so they return the type defaults: False for
    ''' the Boolean ones and Nothing for the DataSet one. The overloads below do the real work.
    ''' </summary>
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
    ''' Binds the summary grid straight to the query's first table, so grid rows follow the ORDER BY
    ''' on TemplatePlanCode.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext) As Boolean

        Dim dsTemp As DataSet
        Dim strSQL As String

        Try

            ' The group id is put into the SQL text as a quoted literal; no parameters are used
            ' here.
            strSQL = "SELECT Fin_TemplatePlanCode, TemplatePlanCode, Description " & _
                     "FROM M_Notes_TemplatePlan_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' " & _
                     "ORDER BY TemplatePlanCode"
            dsTemp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)

            With dgvSummary.dgvData
                .DataSource = dsTemp.Tables(0)
                .Refresh()

                ' The key column is hidden, but it stays in the bound table, so the row's
                ' Fin_TemplatePlanCode can still be read from the grid.
                .Columns("Fin_TemplatePlanCode").Visible = False
                .Columns("TemplatePlanCode").HeaderText = "Template Pack Code"

            End With

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Clears the selection grid and rebuilds its columns before filling it. The columns are the
    ''' hidden Fin_Note key, code, description, and a Select checkbox that is the only editable
    ''' column. sType "Retrieve" applies the plan's stored IncludeTemplate flags; any other value
    ''' leaves every Select cell unset.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSelectTemplate As DrateTix.FMerge_DataGridView, _
                                     ByRef sFinCode As String, _
                                     ByRef chkShowAll As CheckBox, Optional ByRef sType As String = "Initialize") As Boolean

        Dim sSQL As String
        Dim dsData As DataSet
        Dim ParamGroupCode As SqlClient.SqlParameter
        Dim ParamTemplateCode, ParamShowAll, ParamTransaction As SqlClient.SqlParameter
        Dim iIdx, iNbRowsInDataSet As Integer

        Try

            dsData = New DataSet
            ParamGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)

            With dgvSelectTemplate
                ' Adding rows stays enabled only while the grid is filled; it is switched off at
                ' the end, which removes the blank new-row placeholder.
                .ReadOnly = False
                .AllowUserToAddRows = True
                .AllowUserToResizeRows = False
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Fin_Note"
                .Columns(0).Name = "Fin_Note"
                .Columns(0).ReadOnly = True
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Code    "
                .Columns(1).Name = "Notes_Main_Code"
                ' The width comes from the header length: "Code    " has 8 characters, so 8 * 55 =
                ' 440.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 55
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "Description"
                .Columns(2).Name = "Notes_Main_Description"
                ' "Description" has 11 characters, so 11 * 30 = 330.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 30
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New DataGridViewCheckBoxColumn)
                .Columns(3).HeaderText = "Select"
                .Columns(3).Name = "SelectTemplate"
                ' "Select" has 6 characters, so 6 * 8 = 48.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 8
                .Columns(3).ReadOnly = False

            End With

            ParamGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ParamTemplateCode = New SqlClient.SqlParameter("@Fin_TemplateCode", SqlDbType.Int)
            ParamShowAll = New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit)
            ParamTransaction = New SqlClient.SqlParameter("@bTransaction", SqlDbType.Bit)

            ParamGroupCode.Value = FMergeBusiness.clsData.GroupId
            ParamTransaction.Value = False

            ' With no plan key, 0 is sent as @Fin_TemplateCode; otherwise the key string goes into
            ' an Int parameter.
            If sFinCode = "" Then
                ParamTemplateCode.Value = 0
            Else
                ParamTemplateCode.Value = sFinCode
            End If
            ' @ShowAll is always sent as True; chkShowAll is not read in this method.
            ParamShowAll.Value = True

            dsData = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                                   "Finproc_M_Notes_TemplatePlanSelect", _
                                                                                   ParamGroupCode, _
                                                                                   ParamTemplateCode, _
                                                                                   ParamShowAll, _
                                                                                   ParamTransaction)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The loop runs Rows.Count + 1 times, and the two guards skip the
                            ' final pass. Rows.Add places each new row before the placeholder row,
                            ' so grid row iIdx matches data row iIdx. For 3 data rows, iIdx runs
                            ' from 0 to 3, and only 0 to 2 add and fill rows.
                            For iIdx = 0 To .Rows.Count
                                If iIdx <> .Rows.Count Then
                                    dgvSelectTemplate.Rows.Add()
                                End If

                                If iIdx <> .Rows.Count Then

                                    dgvSelectTemplate.Rows(iIdx).Cells("Fin_Note").Value = .Rows(iIdx).Item("Fin_Note")
                                    dgvSelectTemplate.Rows(iIdx).Cells("Notes_Main_Code").Value = .Rows(iIdx).Item("Notes_Main_Code")
                                    dgvSelectTemplate.Rows(iIdx).Cells("Notes_Main_Description").Value = .Rows(iIdx).Item("Notes_Main_Description")

                                    ' In Retrieve mode, a True flag ticks the row. A False or NULL
                                    ' flag leaves it unticked and hides the row, so only the notes
                                    ' the plan includes stay visible.
                                    If sType = "Retrieve" Then
                                        If .Rows(iIdx).Item("IncludeTemplate") IsNot DBNull.Value Then
                                            If .Rows(iIdx).Item("IncludeTemplate") = True Then
                                                dgvSelectTemplate.Rows(iIdx).Cells("SelectTemplate").Value = True
                                            Else
                                                dgvSelectTemplate.Rows(iIdx).Cells("SelectTemplate").Value = False
                                                dgvSelectTemplate.Rows(iIdx).Visible = False
                                            End If
                                        Else
                                            dgvSelectTemplate.Rows(iIdx).Cells("SelectTemplate").Value = False
                                            dgvSelectTemplate.Rows(iIdx).Visible = False
                                        End If
                                    End If

                                End If

                            Next

                            ' The grid is enabled only when the procedure returned notes.
                            dgvSelectTemplate.Enabled = True
                        Else

                            ' With no rows returned, one blank row is added and the grid is
                            ' disabled, so nothing can be ticked.
                            dgvSelectTemplate.Rows.Add()
                            dgvSelectTemplate.Enabled = False

                        End If

                    End With
                End If
            End With

            dgvSelectTemplate.AllowUserToAddRows = False

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Checks run in order and stop at the first failure through GoTo ExitFunction, so at most one
    ''' error is shown. The order is: code present, description present, code unique, description
    ''' unique, at least one note ticked. If an exception is caught, it is reported and the method
    ''' returns True.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef txtTemplatePlanCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef dgvSelectTemplate As DrateTix.FMerge_DataGridView, _
                                ByRef sFinCode As String) As Boolean

        Dim iRow As Integer
        Dim iEmptyCount As Integer
        Dim i As Integer
        Dim dgvTemp As DrateTix.FMerge_DataGridView

        gf_Validate = True

        Try

            ' Clears earlier errors. The private overload also clears the provider itself, which
            ' is harmless here because any earlier failure has already exited.
            ErrorProvider.Clear()
            iEmptyCount = 0

            If txtTemplatePlanCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtTemplatePlanCode, FMergeBusiness.clsError.resourcesError.GetString("InvalidCode"))
                gf_Validate = False
                GoTo ExitFunction
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, FMergeBusiness.clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                GoTo ExitFunction
            End If

            ' iType 0 checks TemplatePlanCode and 1 checks Description. sFinCode keeps the record
            ' being edited from counting as its own duplicate.
            If Me.gf_Validate(ErrorProvider, txtTemplatePlanCode, sFinCode, 0) = False Then
                gf_Validate = False
                GoTo ExitFunction
            End If

            If Me.gf_Validate(ErrorProvider, txtDescription, sFinCode, 1) = False Then
                gf_Validate = False
                GoTo ExitFunction
            End If

            dgvTemp = dgvSelectTemplate
            With dgvTemp
                ' Counts rows whose Select cell is unset or False. Rows hidden in Retrieve mode
                ' hold False, so they count as empty.
                For i = 0 To .Rows.Count - 1
                    If .Rows(i).Cells("SelectTemplate").Value Is Nothing Then
                        iEmptyCount += 1
                    Else
                        If .Rows(i).Cells("SelectTemplate").Value = False Then
                            iEmptyCount += 1
                        End If
                    End If

                Next i

                ' Example: 3 rows with one ticked gives iEmptyCount 2, which is not 3, so the
                ' check passes. An empty grid gives 0 = 0 and fails.
                If iEmptyCount = .Rows.Count Then
                    ErrorProvider.SetError(dgvSelectTemplate, "Please select at least one Template")
                    gf_Validate = False
                    GoTo ExitFunction
                End If

            End With

ExitFunction:

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = True

        End Try

    End Function

    ''' <summary>
    ''' Returns False when another plan in the group already uses the text in txtObjext as its code
    ''' (iType 0) or description (any other iType). If an exception is caught, it is reported and
    ''' the method returns True.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                 ByRef txtObjext As DrateTix.FMerge_TextBox, _
                                 ByRef sFinCode As String, _
                                 ByRef iType As Int16) As Boolean

        Dim sSQL As String
        Dim dsTemp As DataSet
        Dim dtTable As DataTable
        Dim sValidate As String

        gf_Validate = True

        Try

            ErrorProvider.Clear()
            sValidate = txtObjext.Text
            ' Single quotes are doubled because the value is placed inside a quoted SQL literal;
            ' O'Neil becomes O''Neil.
            sValidate = sValidate.Replace("'", "''")

            If iType = 0 Then
                ' This query uses intGroupId, while the other queries in this class use GroupId.
                sSQL = "SELECT * FROM M_Notes_TemplatePlan_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.intGroupId & "' " & _
                       "AND TemplatePlanCode = '" & sValidate & "'"
            Else
                sSQL = "SELECT * FROM M_Notes_TemplatePlan_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.intGroupId & "' " & _
                       "AND Description = '" & sValidate & "'"

            End If

            ' When editing, the plan's own row is excluded, so keeping an unchanged code or
            ' description passes.
            If sFinCode <> "" Then

                sSQL &= " AND Fin_TemplatePlanCode <> '" & Replace(sFinCode, "'", "''") & "'"

            End If

            dsTemp = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any matching row means the value is taken; the error text is chosen by
                        ' iType.
                        If .Rows.Count > 0 Then

                            If iType = 0 Then
                                ErrorProvider.SetError(txtObjext, FMergeBusiness.clsError.resourcesError.GetString("InvalidCodeUsed"))
                            Else
                                ErrorProvider.SetError(txtObjext, FMergeBusiness.clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                            End If

                            gf_Validate = False
                            GoTo ExitFunction

                        End If
                    End With

                End If

            End With


ExitFunction:

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = True

        End Try

    End Function

    ''' <summary>
    ''' Returns True after a commit. It returns False after a rollback, or after a caught exception
    ''' that it reports and then rolls back. An empty sFinCode means a new plan; otherwise the
    ''' existing plan is updated and its details are rewritten.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef txtTemplatePlanCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                  ByRef dgvSelectTemplate As DrateTix.FMerge_DataGridView) As Boolean

        Dim sSQL, sNewFinCode As String
        Dim ParamFinCode, ParamSubGroupCode, ParamRatioCode, ParamDescription, ParamLoginId, ParamNewFinCode As SqlClient.SqlParameter

        Try

            gf_SaveRecord = True

            ParamFinCode = New SqlClient.SqlParameter("@Fin_TemplatePlanCode", SqlDbType.Int)
            ParamSubGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ParamRatioCode = New SqlClient.SqlParameter("@TemplatePlanCode", SqlDbType.NVarChar, 20)
            ParamDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar)
            ParamLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            ParamNewFinCode = New SqlClient.SqlParameter("@Fin_TemplatePlanCodeReturn", SqlDbType.Int)

            ' Everything below, including gf_DeleteRecord and the detail inserts, runs inside this
            ' one transaction.
            FMergeBusiness.clsConnection.gf_BeginTrans()

            If sFinCode = "" Then

                sSQL = "Finproc_M_Notes_TemplatePlan_MainInsert"
                ' For an insert, the procedure returns the new key through this output parameter.
                ParamNewFinCode.Direction = ParameterDirection.Output
                ParamNewFinCode.Value = ""
                ParamFinCode.Value = 0

            Else

                sSQL = "Finproc_M_Notes_TemplatePlan_MainUpdate"
                ParamFinCode.Value = sFinCode


                ' bDelete False makes gf_DeleteRecord use this transaction instead of opening and
                ' committing its own. On failure, the whole save is rolled back here.
                If gf_DeleteRecord(sFinCode, False, False, 0) = False Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    GoTo ExitFunction
                End If

            End If

            ParamSubGroupCode.Value = FMergeBusiness.clsData.GroupId
            ParamRatioCode.Value = txtTemplatePlanCode.Text
            ParamDescription.Value = txtDescription.Text
            ParamLoginId.Value = FMergeBusiness.clsData.intLoginId

            ' IIf passes Nothing in place of the output parameter when updating, so only inserts
            ' receive @Fin_TemplatePlanCodeReturn.
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, _
                                                                   CommandType.StoredProcedure, _
                                                                   sSQL, _
                                                                   ParamFinCode, _
                                                                   ParamSubGroupCode, _
                                                                   ParamRatioCode, _
                                                                   ParamDescription, _
                                                                   ParamLoginId, _
                                                                   IIf(sFinCode = "", ParamNewFinCode, Nothing))


            If sFinCode = "" Then
                ' The new key can only be read after the procedure has run; it then keys the
                ' detail rows.
                sNewFinCode = ParamNewFinCode.Value
            Else
                sNewFinCode = sFinCode
            End If

            ' The private overload catches its own errors and returns False, so the rollback here
            ' also covers an exception in a detail insert.
            If gf_SaveRecord(sNewFinCode, _
                             dgvSelectTemplate) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                GoTo ExitFunction
            End If

            FMergeBusiness.clsConnection.gf_CommitTrans()

ExitFunction:

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gf_SaveRecord = False

        End Try

    End Function

    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef dgvSelectTemplate As DrateTix.FMerge_DataGridView) As Boolean

        Dim sSQL As String
        Dim ParamFinCode, ParamFinNote, ParamSelectTemplate As SqlClient.SqlParameter
        Dim iIndex As Integer

        Try

            ' Returns True unless an exception is caught, in which case it is reported and False
            ' is returned so the caller can roll back.
            gf_SaveRecord = True

            sSQL = "Finproc_M_Notes_TemplatePlan_DetailInsert"

            ParamFinCode = New SqlClient.SqlParameter("@Fin_TemplatePlanCode", SqlDbType.Int)
            ParamFinNote = New SqlClient.SqlParameter("@Fin_Note", SqlDbType.Int)
            ParamSelectTemplate = New SqlClient.SqlParameter("@IncludeTemplate", SqlDbType.Bit)

            ParamFinCode.Value = sFinCode
            With dgvSelectTemplate
                For iIndex = 0 To .Rows.Count - 1

                    If .Rows(iIndex).Cells("SelectTemplate").Value IsNot Nothing Then
                        If .Rows(iIndex).Cells("SelectTemplate").Value = True Then

                            ParamFinNote.Value = .Rows(iIndex).Cells("Fin_Note").Value
                            ParamSelectTemplate.Value = .Rows(iIndex).Cells("SelectTemplate").Value

                            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, _
                                                                                   CommandType.StoredProcedure, _
                                                                                    sSQL, _
                                                                                    ParamFinCode, _
                                                                                    ParamFinNote, _
                                                                                    ParamSelectTemplate)
                        End If
                    End If

                Next
            End With

ExitFunction:

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False

        End Try

    End Function

    ''' <summary>
    ''' If no matching plan is found, the text boxes keep their current text, but the selection grid
    ''' is still rebuilt for sFinCode.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef txtTemplatePlanCode As DrateTix.FMerge_TextBox, _
                                      ByRef chkShowAll As System.Windows.Forms.CheckBox, _
                                      ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                      ByRef dgvSelectTemplate As DrateTix.FMerge_DataGridView) As Boolean

        Dim sSQL As String
        Dim dsData As DataSet
        Dim dtTable As DataTable
        Dim drRow As DataRow

        Try

            sSQL = "SELECT * FROM M_Notes_TemplatePlan_Main WITH (NOLOCK) WHERE Fin_TemplatePlanCode = '" & Replace(sFinCode, "'", "''") & "' AND GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"

            dsData = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)

                                txtTemplatePlanCode.Text = .Item("TemplatePlanCode")
                                txtDescription.Text = .Item("Description")

                            End With
                        End If
                    End With
                End If
            End With


            ' The "Retrieve" mode ticks the plan's included notes and hides the rest.
            gf_IntializeForm(dgvSelectTemplate, sFinCode, chkShowAll, "Retrieve")

ExitFunction:

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Returns True when the plan can be deleted. An empty key returns True without querying. Any
    ''' exception returns False without calling the error handler.
    ''' </summary>
    Public Function gf_validateDeleteRecord(ByRef sFinTemplatePlanCode As String) As Boolean

        Dim ireturn As Integer
        Dim dstemp As DataSet
        Dim strSQL As String

        Try
            gf_validateDeleteRecord = True

            strSQL = ""
            dstemp = New DataSet
            ireturn = 0

            If sFinTemplatePlanCode = "" Then Exit Function

            ' Looks for setup batches that reference this plan as a template plan; a NULL
            ' FinTemplateCode is compared as 0.
            strSQL = "SELECT * FROM Trx_Notes_Setup_Batch WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND ISNULL(FinTemplateCode,0) = '" & Replace(sFinTemplatePlanCode, "'", "''") & "' AND " & _
                      "      blnTemplatePlan = 'True'"
            dstemp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)

            With dstemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ireturn += 1
                        End If
                    End With
                End If
            End With

            ' The same test runs against variance-post defaults; either table holding rows blocks
            ' the delete.
            strSQL = "SELECT * FROM Trx_Notes_VariancePost_Default_Main WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND ISNULL(FinTemplateCode,0) = '" & Replace(sFinTemplatePlanCode, "'", "''") & "' AND " & _
                      "      blnTemplatePlan = 'True'"
            dstemp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)

            With dstemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ireturn += 1
                        End If
                    End With
                End If
            End With

            ' The "SubCatUsed" message is shown once, even when both tables hold references.
            If ireturn <> 0 Then
                gclsError.gf_ErrorHandler("SubCatUsed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_validateDeleteRecord = False
            End If
ExitFunction:
        Catch ex As Exception
            gf_validateDeleteRecord = False
        End Try

    End Function

    ''' <summary>
    ''' bDelete True runs the delete in its own transaction. bDelete False joins a transaction that
    ''' the caller has already opened, which is how gf_SaveRecord calls it. An empty sFinCode exits
    ''' before any database call, returning the Boolean default False.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByVal bAll As Boolean, ByVal bDelete As Boolean, ByRef iFinNote As Integer) As Boolean

        Dim sSQL As String
        Dim ParamSubGroupCode, ParamFinCode, ParamAll, ParamFinNote As SqlClient.SqlParameter

        Try

            If sFinCode = "" Then Exit Function

            If bDelete = True Then
                FMergeBusiness.clsConnection.gf_BeginTrans()
            End If

            sSQL = "Finproc_M_Notes_TemplatePlanDelete"

            ParamSubGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' Here the plan key is sent as NVarChar(20), while the other methods in this class
            ' send it as Int.
            ParamFinCode = New SqlClient.SqlParameter("@Fin_TemplatePlanCode", SqlDbType.NVarChar, 20)
            ParamAll = New SqlClient.SqlParameter("@bAll", SqlDbType.Bit)
            ParamFinNote = New SqlClient.SqlParameter("@Fin_Note", SqlDbType.Int)

            ParamSubGroupCode.Value = FMergeBusiness.clsData.GroupId
            ParamFinCode.Value = sFinCode

            ' A zero iFinNote is sent as 0 rather than left unset.
            If iFinNote <> 0 Then
                ParamFinNote.Value = iFinNote
            Else
                ParamFinNote.Value = 0
            End If


            ' @bAll only gets a value when bAll is True; otherwise its Value is left unset.
            If bAll = True Then
                ParamAll.Value = True
            End If

            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, _
                                                                   CommandType.StoredProcedure, _
                                                                   sSQL, _
                                                                   ParamSubGroupCode, _
                                                                   ParamFinCode, _
                                                                   ParamAll, _
                                                                   ParamFinNote)

            If bDelete = True Then
                FMergeBusiness.clsConnection.gf_CommitTrans()
            End If

            ' True is set only after the procedure and any commit have succeeded.
            gf_DeleteRecord = True

ExitFunction:

        Catch ex As Exception

            ' The rollback happens only when this method owns the transaction. In a joined
            ' transaction, the caller rolls back when False is returned.
            If bDelete = True Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
            End If

            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False

        End Try

    End Function

End Class
