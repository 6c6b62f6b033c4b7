' Maintains compare-version master records in the M_Compare_Version table, always filtered by the
' shared FMergeBusiness.clsData.GroupId. The form passes in its text boxes and the record key
' sFinCode, and an empty key means a new record. Validation runs the field checks first and then
' the duplicate queries, stopping at the first failure. Deletion is guarded by a separate check
' that counts through a stored procedure. Save and delete both write an audit-trail entry first,
' and they run their stored procedure only if that entry succeeds.
Imports System.Data.SqlClient
Imports DrateTix

''' <summary>
''' The parameterless overrides have empty bodies, so they return the Boolean default False or
''' Nothing; the form-facing work is done by the overloads that take controls and keys.
''' </summary>
Public Class clsMCompareVer
    Inherits FMergeBusiness.clsData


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
    ''' Binds every compare version of the current group, ordered by Code, to the wrapped grid, then
    ''' hides the key column and the duplicate description column.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext) As Boolean
        Try
            Dim sSQL As String
            Dim ds1 As DataSet
            sSQL = "SELECT Fin_CompareVer_Code, Code, Description, Description AS Des " & _
                        "FROM M_Compare_Version A WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' ORDER BY Code"

            ds1 = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            With dgvSummary.dgvData
                ' The column names used below must match the aliases in the query; a missing name
                ' throws, and the exception goes to the error handler.
                .DataSource = ds1.Tables(0)

                .Refresh()

                .Columns("Fin_CompareVer_Code").Visible = False

                .Columns("Des").Visible = False

                .Columns("Code").HeaderText = "Code"
                .Columns("Code").Width = 200

                .Columns("Description").HeaderText = "Description"
                .Columns("Description").Width = 320

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Validates the form before a save and returns False at the first failure, so only one
    ''' ErrorProvider message shows at a time. The order is: empty code, empty description, spaces
    ''' in the code, a leading or trailing space in the description, then duplicate code, then
    ''' duplicate description. sFinCode is empty for a new record and holds the key when editing.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                            ByRef txtCode As DrateTix.FMerge_TextBox, _
                            ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef sFinCode As String) As Boolean
        Dim sCode As String
        Dim checkFirstLast As String
        Try
            ' Clears messages from an earlier attempt so a field that is now valid no longer shows
            ' an error.
            ErrorProvider.Clear()

            gf_Validate = True

            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, FMergeBusiness.clsError.resourcesError.GetString("InvalidXBRLSetCode"))
                Return False
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, FMergeBusiness.clsError.resourcesError.GetString("InvalidDescription"))
                Return False
            End If

            sCode = txtCode.Text
            ' Any space anywhere in the code is rejected, so "V 1" fails, while the description
            ' may contain inner spaces.
            If sCode.Contains(" ") Then
                ErrorProvider.SetError(txtCode, FMergeBusiness.clsError.resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            'Check for first and last char of description to see if there are spaces
            If txtDescription.Text.Trim <> "" Then
                checkFirstLast = txtDescription.Text.Substring(0, 1)
                If checkFirstLast = " " Then
                    ErrorProvider.SetError(txtDescription, FMergeBusiness.clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If
                ' Same idea for the end: "Budget " fails with SpaceAtBackDesc.
                checkFirstLast = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If checkFirstLast = " " Then
                    ErrorProvider.SetError(txtDescription, FMergeBusiness.clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If

            ' iType 0 checks Code and iType 1 checks Description; the description query runs only
            ' when the code is unique.
            If Not gf_Validate(ErrorProvider, 0, txtCode, sFinCode) Then gf_Validate = False : Exit Function
            If Not gf_Validate(ErrorProvider, 1, txtDescription, sFinCode) Then gf_Validate = False : Exit Function

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Looks for another row in the group whose Code (iType 0) or Description (iType 1) equals the
    ''' trimmed text. Any row found sets the RedundantName or redundantDescription error on that box
    ''' and returns False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, ByRef txtValidatedObj As DrateTix.FMerge_TextBox, ByRef sFinCode As String) As Boolean
        Try
            Dim ds As DataSet
            Dim sSql As String
            ErrorProvider.Clear()
            gf_Validate = True
            ds = New DataSet
            Dim newval As String = txtValidatedObj.Text.Trim
            ' Apostrophes are doubled so the value stays inside the SQL string literal; for
            ' example, O'Brien is sent as O''Brien.
            If newval.Contains("'") Then newval = newval.Replace("'", "''")
            sSql = "SELECT * FROM M_Compare_Version WITH (NOLOCK) WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND "
            If iType = 0 Then
                sSql = sSql & "Code = '" & newval & "'"
            Else
                sSql = sSql & "Description = '" & newval & "'"
            End If

            ' When editing, the record's own row is excluded so that saving it unchanged is not
            ' reported as a duplicate; for an insert the whole group is searched.
            If sFinCode <> "" Then
                sSql = sSql & " AND Fin_CompareVer_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSql)
            With ds

                If .Tables.Count > 0 Then
                    With .Tables(0)

                        'Check For Redundant Code
                        If .Rows.Count > 0 Then
                            Dim sErrorMessageProperty As String = ""
                            If iType = 0 Then
                                sErrorMessageProperty = "RedundantName"
                            Else
                                sErrorMessageProperty = "redundantDescription"
                            End If
                            ErrorProvider.SetError(txtValidatedObj, FMergeBusiness.clsError.resourcesError.GetString(sErrorMessageProperty))
                            gf_Validate = False
                            Exit Function
                        End If

                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function


    ''' <summary>
    ''' Decides whether the record with key sFinCode may be deleted. An empty key returns False with
    ''' no message. A stored-procedure failure also returns False. A count above zero shows the
    ''' LevelThreeFour message and returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinCode As String) As Boolean
        Try
            Dim iCountValidated As Integer
            gf_Validate = True

            If sFinCode = "" Then gf_Validate = False : Exit Function

            iCountValidated = 0
            ' iCountValidated is reset to 0 and filled by reference by the private overload.
            If Not gf_Validate(sFinCode, iCountValidated) Then gf_Validate = False : Exit Function

            If iCountValidated > 0 Then
                gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    Private Overloads Function gf_Validate(ByRef sFinCode As String, ByRef iCountValidated As Integer) As Boolean
        Try
            Dim ds As DataSet
            Dim paramFinCompareVerCode As SqlClient.SqlParameter
            Dim paramGroupCode As SqlClient.SqlParameter
            Dim paramCountValidated As SqlClient.SqlParameter
            Dim sStoredProcedure As String

            gf_Validate = True
            ds = New DataSet

            'Initialize the Stored Procedure
            sStoredProcedure = "Finproc_M_Compare_VersionDeleteValidated"

            'Pass the user inputted values into paramaters
            paramFinCompareVerCode = New  _
                SqlClient.SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
            paramGroupCode = New  _
                SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            paramCountValidated = New  _
                SqlClient.SqlParameter("@iCountValidated", SqlDbType.Int)

            ' The string key goes into an Int parameter; a key that does not convert to an integer
            ' fails when the command runs, and the method then returns False through the Catch.
            paramFinCompareVerCode.Value = sFinCode
            paramGroupCode.Value = FMergeBusiness.clsData.GroupId

            paramCountValidated.Direction = ParameterDirection.Output

            'Execute Stored Procedure
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, paramFinCompareVerCode, _
                                                    paramGroupCode, paramCountValidated)

            ' If the procedure leaves the output as DBNull, this CType throws, and the Catch turns
            ' that into a False result.
            iCountValidated = CType(paramCountValidated.Value, Integer)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function


    ''' <summary>
    ''' Inserts when sFinCode is empty (key 0, insert procedure) and otherwise updates the existing
    ''' key. The audit entry is written before the procedure, so a failed audit insert leaves the
    ''' data unchanged. True is returned only after the procedure call returns without an exception.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef sFormName As String) As Boolean
        Try
            'Declare DB Parameters
            Dim paramCode As SqlClient.SqlParameter
            Dim paramDesc As SqlClient.SqlParameter
            Dim paramGroupCode As SqlClient.SqlParameter
            Dim paramFinCompareVerCode As SqlClient.SqlParameter
            Dim paramReturnCode As SqlClient.SqlParameter
            Dim sErrorMessage As String = ""
            Dim sActionType As String = ""
            Dim sStoredProcedure As String
            Dim sCurrentState As String

            'Pass the user inputted values into paramaters
            paramFinCompareVerCode = New SqlClient.SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)

            paramGroupCode = New  _
                SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)

            paramCode = New  _
               SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            paramDesc = New  _
                SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)

            paramReturnCode = New SqlClient.SqlParameter("@Fin_CompareVer_ReturnCode", SqlDbType.Int)

            If sFinCode = "" Then
                sStoredProcedure = "Finproc_M_Compare_VersionInsert"

                paramReturnCode.Direction = ParameterDirection.Output
                paramReturnCode.Value = ""

                paramFinCompareVerCode.Value = 0
                sActionType = "Insert"
            Else
                ' Reads the stored code so the audit entry can record a rename.
                Dim sCode As String = gf_RetrieveExistingCode(sFinCode)
                ' For example, a stored "V1" saved as "V2" gives: Code has been change from "V1"
                ' to "V2". An unchanged code leaves the message empty.
                If sCode <> txtCode.Text Then sErrorMessage = "Code has been change from """ & sCode & """ to """ & txtCode.Text & """"
                sStoredProcedure = "Finproc_M_Compare_VersionUpdate"

                paramFinCompareVerCode.Value = sFinCode
                sActionType = "Update"
            End If

            paramGroupCode.Value = FMergeBusiness.clsData.GroupId
            paramCode.Value = txtCode.Text
            paramDesc.Value = txtDescription.Text

            ' Records the form name, the new code, any rename message, and the action type Insert
            ' or Update.
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", _
                              paramCode.Value, "", "", "", "", "", "", "", "", _
                              sErrorMessage, _
                              sActionType, False, "") = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            'Execute Stored Procedure
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, paramFinCompareVerCode, _
                                                    paramGroupCode, paramCode, paramDesc, _
                                                    IIf(sFinCode = "", paramReturnCode, vbNullString))
            gf_SaveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored Code for sFinCode within the current group. It returns an empty string
    ''' when no row matches or when any exception occurs, and no error message is shown.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Dim sSQL As String
        Dim ds As DataSet
        Try
            gf_RetrieveExistingCode = ""
            ds = New DataSet

            sSQL = "SELECT Code FROM M_Compare_Version WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Fin_CompareVer_Code = '" & Replace(sFinCode, "'", "''") & "'"
            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is used.
                            gf_RetrieveExistingCode = .Rows(0).Item("Code")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveExistingCode = ""
        End Try
    End Function

    ''' <summary>
    ''' Audits and then deletes the record. An empty key returns True without touching the database.
    ''' This method does not run the count check in gf_Validate(sFinCode), so callers that need that
    ''' guard call it first.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFormName As String) As Boolean
        Try
            'Declare DB Parameters
            Dim paramCompareVerCode As SqlClient.SqlParameter
            Dim sStoredProcedure As String
            Dim sCode As String = ""

            gf_DeleteRecord = True

            If sFinCode = "" Then Exit Function

            'Pass the user inputted values into paramaters
            paramCompareVerCode = New SqlClient.SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)

            sStoredProcedure = "Finproc_M_Compare_VersionDelete"
            paramCompareVerCode.Value = sFinCode

            ' The code is read before the delete so the audit entry can still name the removed
            ' record.
            sCode = gf_RetrieveExistingCode(sFinCode)

            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCode, "", "", "", "", "", _
                                            "", "", "", "", "Delete", False, "") = False Then
                gf_DeleteRecord = False
                Exit Function
            End If

            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, paramCompareVerCode)

        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills the code and description boxes from the record with key sFinCode in the current group.
    ''' If no row matches, the boxes keep their current text and the result is still True.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_RetrieveRecord = True
            Dim ds As DataSet
            Dim sSQL As String

            ds = New DataSet

            sSQL = "SELECT * FROM M_Compare_Version A WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & _
                   "' AND Fin_CompareVer_Code = '" & Replace(sFinCode, "'", "''") & "'"

            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' Both values pass through IsDBStrNull before they are assigned to
                                ' the Text properties.
                                txtCode.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("Code"))
                                txtDescription.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("Description"))
                            End With
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = False
        End Try
    End Function


    ''' <summary>
    ''' Checks whether the current user group may save (blnIsSave True) or delete (blnIsSave False)
    ''' on the CompareModuleSetup form. Any exception gives False, so the action is refused.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowSaveForm("CompareModuleSetup", FMergeBusiness.clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowDeleteForm("CompareModuleSetup", FMergeBusiness.clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

End Class
