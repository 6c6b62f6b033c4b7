' Manages the transaction-description master table M_DCF_TranxDesc: it fills a grid, validates
' code and description input, saves, retrieves, deletes and checks the user's form permissions.
' Before saving, the caller runs the public validator, which checks field format and then calls
' the private overload twice to look for duplicates. Saving and deleting write an audit-trail
' entry first and run the stored procedure only if that succeeds. The delete is guarded by
' gf_Validate(sFinCode), which asks a stored procedure how often the record is in use. The
' listing, retrieval and save filter on gCompanyCode, while the duplicate and usage checks use
' GroupId.
Imports System.Windows.Forms

Public Class clsMDCFTranxDesc
    Inherits clsData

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
    ''' Loads every description row for the current company, ordered by Code, into the grid. The key
    ''' column Fin_DCF_TranxDesc_Code stays in the bound table but is hidden, and the visible
    ''' columns get a caption and fixed widths.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext) As Boolean
        'j**********************************************************
        'j* Name       : gf_IntializeForm
        'j* Function     : Initialize Transaction Description List
        'j**********************************************************
        Dim dsData As DataSet
        Dim sSQL As String

        Try
            'jSet SQL Statement
            sSQL = "SELECT Fin_DCF_TranxDesc_Code, Code, Description " & _
                   "FROM M_DCF_TranxDesc WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' ORDER BY Code"

            dsData = clsConnection.gf_ExecuteDataset(sSQL)

            With dgvSummary.dgvData
                ' Only the first table of the result is bound, and the column names used below
                ' must match the aliases in the SELECT.
                .DataSource = dsData.Tables(0)
                .Refresh()
                .Columns("Fin_DCF_TranxDesc_Code").Visible = False

                .Columns("Description").HeaderText = "Transaction Description"

                .Columns("Code").Width = 80
                .Columns("Description").Width = 400

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks in a fixed order and stops at the first failure, so at most one error icon is shown:
    ''' empty code, empty description, a space in the code, a leading or trailing space in the
    ''' description, then a duplicate code and a duplicate description. An empty sFinCode means a
    ''' new record; otherwise it is the key of the record being edited. For example, code "AB C"
    ''' fails with CodeWithSpace and description " Rent" fails with SpaceInFrontDesc.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                      ByRef txtCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                      ByRef sFinCode As String) As Boolean


        Dim sCode As String
        Dim strChar As String
        Try


            ' Removes any icons left over from the previous attempt before the checks start.
            ErrorProvider.Clear()
            gf_Validate = True


            'j Validation For Empty field
            If txtCode.Text.Trim() = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCode"))
                gf_Validate = False
                Exit Function
            ElseIf txtDescription.Text.Trim() = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            'j Validation For Code
            sCode = txtCode.Text
            ' The untrimmed text is tested here, so a code such as " AB" passes the emptiness
            ' check but is rejected because of its leading space.
            If sCode.Contains(" ") Then
                'j This indicates that there is a whitespace in the code
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            'j Validate Description
            If txtDescription.Text.Trim <> "" Then
                ' The description is known to be non-empty at this point, so taking the first
                ' character and the character at Length - 1 cannot go out of range.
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

            'j Check Redundancy
            If Not gf_Validate(ErrorProvider, 0, txtCode, sFinCode) Then
                gf_Validate = False
                Exit Function
            End If
            If Not gf_Validate(ErrorProvider, 1, txtDescription, sFinCode) Then
                gf_Validate = False
                Exit Function
            End If


        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Looks for another row in the group with the same value. iType 0 compares the Code column and
    ''' any other value compares Description. The text is trimmed and its quotes are doubled first.
    ''' If sFinCode is given, that row is excluded, so editing record 12 while keeping its own code
    ''' "AB" does not count as a duplicate. Any returned row sets the RedundantName or
    ''' redundantDescription message and gives False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                 ByRef iType As Integer, _
                                 ByRef txtValidatedObj As DrateTix.FMerge_TextBox, _
                                 ByRef sFinCode As String) As Boolean

        Dim dsData As DataSet
        Dim sSQL As String
        Dim sMessage As String
        Dim sDesc As String

        Try

            ErrorProvider.Clear()
            gf_Validate = True

            dsData = New DataSet

            'j Validate On the detail table
            sDesc = txtValidatedObj.Text.Trim
            sDesc = sDesc.Replace("'", "''")

            sSQL = "SELECT * FROM M_DCF_TranxDesc WITH (NOLOCK) WHERE GroupCode='" & GroupId & "' AND "

            If iType = 0 Then
                sSQL += "Code = '" & sDesc & "'"
            Else
                sSQL += "Description = '" & sDesc & "'"
            End If

            ' Without this exclusion, an update that leaves the code or description unchanged
            ' would always match its own row.
            If sFinCode <> "" Then
                sSQL += " AND Fin_DCF_TranxDesc_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            'j Execute SQL and Retrieve Data
            dsData = clsConnection.gf_ExecuteDataset(sSQL)

            With dsData
                'j When Data Is Returned
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sMessage = ""
                            If iType = 0 Then
                                sMessage = "RedundantName"
                            Else
                                sMessage = "redundantDescription"
                            End If
                            ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(sMessage))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Pre-delete check. An empty key returns False without a message. If the usage count from the
    ''' stored procedure is above zero, the LevelThreeFour message is shown and False is returned. A
    ''' failed procedure call also gives False, through the overload's own error handling.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinCode As String) As Boolean

        Dim iCountValidated As Integer

        Try
            gf_Validate = True

            'j Condition for FinCode
            If (sFinCode = "") Then Return False

            'j Set Initiall Count into Zero
            iCountValidated = 0

            If Not gf_Validate(sFinCode, iCountValidated) Then Return False

            'j If the record is in use then it can not be deleted
            If (iCountValidated > 0) Then
                gclsError.gf_ErrorHandler("LevelThreeFour", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, False)
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Runs Finproc_M_DCF_TranxDesc_DeleteValidated with the key and GroupId, and returns the
    ''' procedure's output count through the ByRef iCountValidated.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef sFinCode As String, _
                                 ByRef iCountValidated As Integer) As Boolean
        Dim dsData As DataSet
        Dim prmFinCode As SqlClient.SqlParameter
        Dim prmGroup As SqlClient.SqlParameter
        Dim prmCountValidated As SqlClient.SqlParameter
        Dim sSQL As String

        Try

            gf_Validate = True
            dsData = New DataSet

            'j Set SQL
            sSQL = "Finproc_M_DCF_TranxDesc_DeleteValidated"


            prmFinCode = New SqlClient.SqlParameter("@Fin_DCF_TranxDesc_Code", SqlDbType.Int)
            prmGroup = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmCountValidated = New SqlClient.SqlParameter("@iCountValidated", SqlDbType.Int)

            'j Parameter Value
            prmFinCode.Value = sFinCode
            prmGroup.Value = GroupId

            'j Out parameter and the value will be retrieved
            prmCountValidated.Direction = ParameterDirection.Output
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, prmFinCode, prmGroup, prmCountValidated)

            ' If the procedure leaves the output as DBNull, CInt throws, and the Catch block then
            ' turns the result into False.
            iCountValidated = CInt(prmCountValidated.Value)


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
            Exit Function

        End Try
    End Function

    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                 ByRef txtCode As DrateTix.FMerge_TextBox, _
                                 ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                 ByRef sFormName As String) As Boolean
        Dim prmGroup As SqlClient.SqlParameter
        Dim prmCode As SqlClient.SqlParameter
        Dim prmDescription As SqlClient.SqlParameter
        Dim prmRetCode As SqlClient.SqlParameter
        Dim sSQL As String
        Dim strStatus As String
        Dim strInfo As String
        Dim strOldCode As String

        Try
            strStatus = ""
            strInfo = ""
            strOldCode = ""
            gf_SaveRecord = True

            prmGroup = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmRetCode = New SqlClient.SqlParameter("@Fin_DCF_TranxDesc_ReturnCode", SqlDbType.Int)

            'j Setting Stored Procedure Parameter 
            If sFinCode = "" Then
                sSQL = "Finproc_M_DCF_TranxDesc_Insert"
                prmRetCode.Value = 0
                prmRetCode.Direction = ParameterDirection.Output
                strStatus = "Insert"
            Else
                ' The stored code is read before the update so the audit entry can record a
                ' rename. For example, changing "AB" to "AC" gives the text: Code has been change
                ' from "AB" to "AC". If the code is unchanged, strInfo stays empty.
                strOldCode = gf_RetrieveCode(sFinCode)
                If strOldCode <> txtCode.Text Then strInfo = "Code has been change from " & Chr(34) & strOldCode & Chr(34) & " to " & Chr(34) & txtCode.Text & Chr(34)

                sSQL = "Finproc_M_DCF_TranxDesc_Update"
                prmRetCode = New SqlClient.SqlParameter("@Fin_DCF_TranxDesc_Code", SqlDbType.Int)
                prmRetCode.Value = sFinCode
                strStatus = "Update"

            End If

            prmGroup.Value = gCompanyCode
            prmCode.Value = txtCode.Text
            prmDescription.Value = txtDescription.Text
            ' The new code goes into the audit record together with the status Insert or Update
            ' and any rename note.
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", prmCode.Value, "", "", "", "", _
                                      "", "", "", "", strInfo, strStatus, False, "") Then
                gf_SaveRecord = False
                Exit Function
            End If

            'j Excuting the Stored Procedure (Insert / Update)
            Call clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, prmGroup, prmCode, prmDescription, prmRetCode)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Returns the Code and Description of one record in the current company, or Nothing after the
    ''' error has been reported.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As DataSet
        Dim sSQL As String
        Try

            sSQL = "SELECT Code, Description FROM M_DCF_TranxDesc WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_DCF_TranxDesc_Code = '" & Replace(sFinCode, "'", "''") & "'"

            gf_RetrieveRecord = clsConnection.gf_ExecuteDataset(sSQL)



        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the stored Code for the key. It returns an empty string when no row matches or when
    ''' any error occurs, and such an error is swallowed without calling the error handler.
    ''' </summary>
    Public Function gf_RetrieveCode(ByRef sFinCode As String) As String
        Dim dsData As DataSet
        Dim sSQL As String
        Try

            gf_RetrieveCode = ""
            dsData = New DataSet

            sSQL = "SELECT Code FROM M_DCF_TranxDesc WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_DCF_TranxDesc_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveCode = CStr(.Rows(0)("Code"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveCode = ""
        End Try
    End Function

    ''' <summary>
    ''' Deletes one record after writing a Delete audit entry. An empty key returns True without
    ''' doing anything, so callers should run gf_Validate(sFinCode) beforehand.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                    ByRef sFormName As String) As Boolean

        Dim prmFinCode As SqlClient.SqlParameter
        Dim sSQL As String
        Dim sFinDesc As String

        Try
            gf_DeleteRecord = True
            sFinDesc = ""

            If (sFinCode = "") Then Exit Function

            'j Set SQL
            sSQL = "Finproc_M_DCF_TranxDesc_Delete"

            prmFinCode = New SqlClient.SqlParameter("@Fin_DCF_TranxDesc_Code", SqlDbType.Int)

            prmFinCode.Value = sFinCode
            ' The code must be read before the delete procedure runs, because the row no longer
            ' exists afterwards.
            sFinDesc = gf_RetrieveCode(sFinCode)
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sFinDesc, "", "", "", "", _
                                      "", "", "", "", "", "Delete", False, "") Then
                gf_DeleteRecord = False
                Exit Function
            End If

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, prmFinCode)

        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
    ''' <summary>
    ''' True checks the save permission and False checks the delete permission, both for the
    ''' CashFlowSetup form and the current UserGroupId. Any error gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                'j Check if the user can save on this form
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("CashFlowSetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("CashFlowSetup", UserGroupId)

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False

        End Try
    End Function
End Class
