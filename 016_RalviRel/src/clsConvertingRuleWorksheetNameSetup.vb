' Maintains the worksheet-name lookup records of converting rules, scoped to the current GroupId,
' behind a grid-and-textbox setup form. The form fills its summary grid with gf_IntializeForm,
' loads one record into the text boxes with the public gf_RetrieveRecord, and checks permission
' with gf_ValidateUserSecurities before acting. Before saving it runs gf_Validate, and before
' deleting it runs gf_DeleteWorksheetValidation. gf_SaveRecord and gf_DeleteRecord both write an
' audit-trail entry first and call the stored procedure only if that entry succeeds. Both use the
' private gf_RetrieveRecord to read the code currently stored under a key.
Imports DrateTix
Imports FMergeBusiness
Imports System.Data.SqlClient

Public Class clsConvertingRuleWorksheetNameSetup
    Inherits clsData

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Set Up datagrid view
    ''' </summary>
    ''' <param name="dgvSummary"></param>
    ''' <returns>true if sucessful else false</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext) As Boolean
        Try

            Dim strSQL As String
            Dim dstData As DataSet

            ' Only rows of the current group flagged ShowOnSummary = 1 are listed, sorted by code.
            ' The column names set up below must match these selected names exactly, or the
            ' Columns lookups fail and the error handler runs.
            strSQL = "SELECT Fin_WorksheetNameCode, WorksheetNameCode, WorksheetDescription FROM M_ConvertingRule_WorksheetName WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND ShowOnSummary = 1 ORDER BY WorksheetNameCode"
            dstData = clsConnection.gf_ExecuteDataset(strSQL)
            With dgvSummary.dgvData
                .DataSource = dstData.Tables(0)
                .Refresh()

                ' The key column stays in the grid's data source but is hidden, so only the code
                ' and description are shown.
                .Columns("Fin_WorksheetNameCode").Visible = False
                .Columns("WorksheetNameCode").HeaderText = "Code"
                .Columns("WorksheetNameCode").Width = 170
                .Columns("WorksheetDescription").HeaderText = "Worksheet Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Save record into M_CovertingRule_WorksheetName
    ''' </summary>
    ''' <param name="sFinCode"></param>
    ''' <param name="sCode"></param>
    ''' <param name="sDesc"></param>
    ''' <param name="sFormName"></param>
    ''' <returns>true if save successful else false</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef sCode As String, ByRef sDesc As String, ByRef sFormName As String) As Boolean
        Dim strProcedureName As String
        Dim sqlCode As SqlParameter, sqlDesc As SqlParameter, sqlRegion As SqlParameter
        Dim sqlShowOnSummary As SqlParameter, sqlShowFlag As SqlParameter, sqlNewCode As SqlParameter
        Dim strMessage As String
        Dim strOldRegion As String
        Dim strAction As String


        Try
            strAction = ""
            strMessage = ""
            strOldRegion = ""


            ' Each parameter is created with a fixed SQL type and size. The code is NChar 20 and
            ' the description NVarChar 100, so longer input is not checked here before the call.
            sqlRegion = New SqlParameter("@GroupCode", SqlDbType.Int)

            sqlCode = New SqlParameter("@Fin_WorksheetNameCode", SqlDbType.Int)
            sqlDesc = New SqlParameter("@WorksheetNameCode", SqlDbType.NChar, 20)
            sqlShowOnSummary = New SqlParameter("@WorksheetDescription", SqlDbType.NVarChar, 100)
            sqlShowFlag = New SqlParameter("@ShowOnSummary", SqlDbType.Bit)
            sqlNewCode = New SqlParameter("@Fin_WorksheetNameCodeReturn", SqlDbType.Int)

            ' An empty key means a new record. The insert procedure is used with key 0 and an
            ' output parameter for the generated key. Any other key means an update of that
            ' record.
            If sFinCode = "" Then
                strProcedureName = "Finproc_M_ConvertingRule_WorksheetNameInsert"
                sqlNewCode.Direction = ParameterDirection.Output
                sqlNewCode.Value = ""

                sqlCode.Value = 0
                strAction = "Insert"
            Else
                'To get old description
                strOldRegion = gf_RetrieveRecord(sFinCode)
                If strOldRegion <> Trim(sCode) Then
                    strMessage = "Code has been change from """ & strOldRegion & """ to """ & Trim(sCode) & """"
                End If

                strProcedureName = "Finproc_M_ConvertingRule_WorksheetNameUpdate" 'Update existing record here
                sqlCode.Value = sFinCode 'Put the PK here
                strAction = "Update"
            End If


            sqlRegion.Value = GroupId 'Put your own value here
            sqlDesc.Value = Trim(sCode) 'Put your own value here
            sqlShowOnSummary.Value = Trim(sDesc) 'Put your own value here
            ' Every record saved through this method is flagged to show on the summary, so it
            ' appears in the grid that gf_IntializeForm fills.
            sqlShowFlag.Value = True
            ' The audit entry is written before the database change. If the audit insert reports
            ' failure, the method returns False and the stored procedure is not run.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sqlDesc.Value, "", "", "", "", "", "", "", "", strMessage, strAction, False, "") = False Then Return False


            'Here you will write code to execute the stored procedure
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedureName, _
            sqlCode, sqlRegion, sqlDesc, sqlShowOnSummary, sqlShowFlag, _
            IIf(sFinCode = "", sqlNewCode, Nothing))
            ' True is set only after the procedure call returns without an exception. On an
            ' exception the handler runs and the function keeps its default value of False.
            gf_SaveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns the trimmed code stored under sFinCode for the current group. It returns "" when no
    ''' row matches or when any exception occurs, so a missing record on update looks like a rename
    ''' from "".
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        'Purpose : Retrieve a record based on Primary Key
        Dim strSQL As String
        Dim dstData As New DataSet
        Dim dtRecord As DataTable

        Try

            gf_RetrieveRecord = ""

            ' Single quotes in the key are doubled so the value stays inside its SQL string
            ' literal.
            strSQL = "SELECT WorksheetNameCode FROM M_ConvertingRule_WorksheetName WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_WorksheetNameCode = '" & Replace(sFinCode, "'", "''") & "'"
            dstData = clsConnection.gf_ExecuteDataset(strSQL)
            With dstData
                If .Tables.Count > 0 Then
                    dtRecord = .Tables(0)
                    If dtRecord.Rows.Count > 0 Then
                        gf_RetrieveRecord = Trim(dtRecord.Rows(0)("WorksheetNameCode"))
                    End If 'No item found

                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function
    ''' <summary>
    ''' Delete single record
    ''' </summary>
    ''' <param name="sFinCode"></param>
    ''' <param name="sFormName"></param>
    ''' <returns>True if successful else false</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFormName As String) As Boolean

        Dim strProcedureName As String
        Dim sqlCode As SqlParameter
        Dim strCode As String

        Try
            ' The result starts as True, so an empty key exits at once and reports success without
            ' deleting anything.
            gf_DeleteRecord = True

            strCode = ""

            If sFinCode = "" Then Exit Function

            sqlCode = New SqlParameter("@Fin_WorksheetNameCode", SqlDbType.Int)

            strProcedureName = "Finproc_M_ConvertingRule_WorksheetNameDelete"
            sqlCode.Value = sFinCode

            ' The code is read before the delete so the audit entry can name the record. If the
            ' row is already gone, the entry gets "".
            strCode = gf_RetrieveRecord(sFinCode)
            ' As in save, a failed audit insert stops the method with False and leaves the record
            ' in place.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", strCode, "", "", "", "", "", "", "", "", "", "Delete", False, "") = False Then Return False

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedureName, sqlCode)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            ' Any exception from the audit insert or the procedure is reported and turns the
            ' result into False.
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Validate input data before saving into database
    ''' </summary>
    ''' <param name="ErrorProvider"></param>
    ''' <param name="txtCode"></param>
    ''' <param name="txtDescription"></param>
    ''' <param name="sFinCode"></param>
    ''' <returns>True if validate successful else false</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox _
                                , ByRef sFinCode As String) As Boolean
        Dim strSQL As String
        Dim dstRegion As DataSet
        Dim strOldName As String
        Dim strChar As String

        Try
            ' Earlier error marks are cleared first. The checks below run in order, and only the
            ' first failing check marks its control and returns False.
            ErrorProvider.Clear()
            gf_Validate = True

            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCode"))
                Return False
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                Return False
            End If

            ' A space anywhere in the code is rejected, including inside it. For example, "AB C"
            ' fails here even though it passed the empty check above.
            strOldName = txtCode.Text
            If strOldName.Contains(" ") Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            ' The description is already known to be non-blank here, so both Substring calls have
            ' at least one character to read. For example, " Sales" fails the leading-space check
            ' and "Sales " fails the trailing-space check.
            If txtDescription.Text.Trim <> "" Then
                strChar = txtDescription.Text.Substring(0, 1)
                If strChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                strChar = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If strChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' This looks for another record in the group with the same code. When editing
            ' (sFinCode not empty), the record's own key is excluded so that saving it unchanged
            ' does not count as a duplicate.
            strSQL = "SELECT * FROM M_ConvertingRule_WorksheetName WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND WorksheetNameCode = '" & txtCode.Text.Replace("'", "''") & "'"
            If sFinCode <> "" Then strSQL = strSQL & " AND Fin_WorksheetNameCode <> '" & Replace(sFinCode, "'", "''") & "'"

            dstRegion = clsConnection.gf_ExecuteDataset(strSQL)

            With dstRegion

                If .Tables.Count > 0 Then
                    Dim dtResult As DataTable = .Tables(0)

                    If dtResult.Rows.Count > 0 Then
                        ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("RedundantName"))
                        Return False
                    End If 'End dtResult.Rows.Count > 0

                End If

            End With


            ' The same duplicate test is applied to the description, again excluding the record
            ' being edited.
            strSQL = "SELECT * FROM M_ConvertingRule_WorksheetName WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND WorksheetDescription = '" & txtDescription.Text.Replace("'", "''") & "'"
            If sFinCode <> "" Then strSQL = strSQL & " AND Fin_WorksheetNameCode <> '" & Replace(sFinCode, "'", "''") & "'"

            dstRegion.Dispose()

            dstRegion = clsConnection.gf_ExecuteDataset(strSQL)
            With dstRegion

                If .Tables.Count > 0 Then
                    Dim dtResult As DataTable = .Tables(0)

                    If dtResult.Rows.Count > 0 Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                        Return False
                    Else
                        ' True is returned only when both duplicate queries find no match. If the
                        ' query returns no table, the function falls through with the True set at
                        ' the start.
                        Return True
                    End If

                End If
            End With
        Catch ex As Exception
            ' Errors during validation are passed to the handler with False as its second
            ' argument, and the function then reports that validation failed.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' To check if an worksheet is used in main setup table
    ''' </summary>
    ''' <param name="sFinCode"></param>
    ''' <returns> true if not used else false </returns>
    ''' <remarks></remarks>
    Public Function gf_DeleteWorksheetValidation(ByRef sFinCode As String) As Boolean
        Dim strSQL As String
        Dim dstWorksheet As DataSet

        Try
            ' The method answers True when the worksheet may be deleted. An empty key is treated
            ' as deletable without querying.
            gf_DeleteWorksheetValidation = True
            strSQL = ""
            dstWorksheet = New DataSet
            If sFinCode = "" Then Exit Function

            ' Any converting-rule detail row in the current group whose Fin_WorksheetCode equals
            ' this key blocks the delete. The group filter is applied through the joined main
            ' table.
            strSQL = "SELECT * FROM M_ConvertingRule_Setup_Detail A WITH (NOLOCK) INNER JOIN M_ConvertingRule_Setup_Main B WITH (NOLOCK) ON " & _
                     "     A.Fin_ConvertingRuleCode = B.Fin_ConvertingRuleCode WHERE GroupCode = '" & GroupId & "' AND Fin_WorksheetCode = '" & Replace(sFinCode, "'", "''") & "'"

            dstWorksheet = clsConnection.gf_ExecuteDataset(strSQL)

            With dstWorksheet
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        ' A blocking row produces a message box here, and the method returns
                        ' False.
                        gclsError.gf_ErrorHandler("MainCategoryUsed", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                        Return False
                    End If
                End If
            End With


        Catch ex As Exception
            ' On an exception the method returns False without showing a message, so the delete is
            ' blocked silently.
            gf_DeleteWorksheetValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Retrieve record from M_ConvertingRule_WorksheetName based on key
    ''' </summary>
    ''' <param name="sFinCode"></param>
    ''' <param name="txtCode"></param>
    ''' <param name="txtDescription"></param>
    ''' <returns>True if successful else false</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef txtCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox) As Boolean
        Dim strSQL As String
        Dim dstRegion As DataSet
        Dim dtRegion As DataTable

        Try
            ' The result starts as True. If no row matches, the text boxes keep their previous
            ' contents and the method still reports success.
            gf_RetrieveRecord = True
            dstRegion = New DataSet

            strSQL = "SELECT * FROM M_ConvertingRule_WorksheetName WITH (NOLOCK) WHERE Fin_WorksheetNameCode = '" & Replace(sFinCode, "'", "''") & "' AND GroupCode = '" & GroupId & "'"
            dstRegion = clsConnection.gf_ExecuteDataset(strSQL)

            With dstRegion
                If .Tables.Count > 0 Then
                    dtRegion = .Tables(0)
                    If dtRegion.Rows.Count > 0 Then
                        With dtRegion.Rows(0)
                            ' Each field is passed through clsExtended.IsDBStrNull and then
                            ' trimmed, so stored padding does not reach the text boxes or later
                            ' validation.
                            txtCode.Text = Trim(clsExtended.IsDBStrNull(.Item("WorksheetNameCode")))
                            txtDescription.Text = Trim(clsExtended.IsDBStrNull(.Item("WorksheetDescription")))
                        End With
                    End If 'No item found
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = False
        End Try
    End Function


    ''' <summary>
    ''' Validate user security for save and delete action
    ''' </summary>
    ''' <param name="blnIsSave">true is save form validation, false is delete action</param>
    ''' <returns>True is validate sucessful else false</returns>
    ''' <remarks></remarks>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            ' Save and delete rights are checked separately against the same "TBConverter" form
            ' entry for the user's group. The value from the chosen check becomes the result.
            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("TBConverter", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("TBConverter", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            ' Any exception during the permission check reports the error and denies the action.
            gf_ValidateUserSecurities = False
        End Try
    End Function
End Class
