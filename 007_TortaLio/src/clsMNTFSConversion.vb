' Maintains the notes conversion rules held in M_Notes_Conversion, always limited to the group in
' clsData.GroupId. A screen fills its grid with the grid overload of gf_IntializeForm and loads
' one rule into its text boxes with gf_RetrieveRecord. Before saving, the text-box gf_Validate
' checks the typed values and then asks the database whether the code or description is already
' taken. gf_SaveRecord and gf_DeleteRecord first write an audit trail entry and then call an
' insert, update or delete stored procedure, and a blank key means insert. The single-string
' gf_Validate asks a stored procedure for a usage count for a key, and gf_ValidateUserSecurities
' checks the save or delete permission of the user group.
Imports DralaNorBusiness

Public Class clsMNTFSConversion
    Inherits clsData

    Public Overloads Overrides Function gf_IntializeForm() As Boolean
        'This function is not in use
    End Function

    Public Overloads Overrides Function gf_DeleteRecord() As Boolean
        'This function is not in use
    End Function

    Public Overloads Overrides Function gf_RetrieveRecord() As DataSet
        'This function is not in use
    End Function

    Public Overloads Overrides Function gf_SaveRecord() As Boolean
        'This function is not in use
    End Function

    Public Overloads Overrides Function gf_Validate() As Boolean
        'This function is not in use
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Fix column width at default width
    ''' </summary>
    ''' <returns> </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext) As Boolean
        Try
            Dim dsData As DataSet
            Dim sSql As String

            ' The surrogate key column stays in the bound table but is hidden, so the grid shows
            ' only the code and description, sorted by code.
            sSql = "SELECT Fin_Notes_Conversion_Code, Code, Description " &
                    "FROM M_Notes_Conversion WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' " &
                    "ORDER BY Code"
            dsData = clsConnection.gf_ExecuteDataset(sSql)

            With dgvSummary.dgvData
                ' Only the first table of the returned DataSet is bound.
                .DataSource = dsData.Tables(0)
                .Refresh()
                ' These column names must match the names in the SELECT; if one is renamed in the
                ' query, this indexer throws and the Catch below reports it.
                .Columns("Fin_Notes_Conversion_Code").Visible = False
                .Columns("Code").HeaderText = "Conversion Rule Code"
                .Columns("Code").Width = 150
                .Columns("Description").HeaderText = "Conversion Rule Description"
                .Columns("Description").Width = 300
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure: blank code, blank description, a
    ''' space anywhere in the code, a leading or trailing space in the description, then a duplicate
    ''' code and a duplicate description in the database. sFinSubCategoryCode is the key of the
    ''' record being edited, or blank for a new one, and it is passed on so that the record is not
    ''' counted as its own duplicate.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider,
                                ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox,
                                ByRef txtDescription As DrateTix.FMerge_TextBox,
                                ByRef sFinSubCategoryCode As String) As Boolean
        Try
            Dim sSubCategoryCode, sLetter As String
            ' Clearing first leaves at most one error icon on the form, always on the field that
            ' failed.
            ErrorProvider.Clear()
            gf_Validate = True

            If txtSubCategoryCode.Text.Trim() = "" Then
                ErrorProvider.SetError(txtSubCategoryCode, clsError.resourcesError.GetString("InvalidNTFSConversionRuleCode"))
                gf_Validate = False
                Exit Function

            ElseIf txtDescription.Text.Trim() = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            Else
                sSubCategoryCode = txtSubCategoryCode.Text
                ' The untrimmed text is tested, so "AB C" and " ABC" are both rejected here with
                ' CodeWithSpace, while a blank entry was already rejected above.
                If sSubCategoryCode.Contains(" ") Then
                    ErrorProvider.SetError(txtSubCategoryCode, clsError.resourcesError.GetString("CodeWithSpace"))
                    gf_Validate = False
                    Exit Function
                End If
                If Not (txtDescription.Text.Trim() = "") Then
                    ' The trimmed description is known to be non-blank, so the text has at least
                    ' one character and both Substring reads stay in range. For example, " Rule"
                    ' fails with SpaceInFrontDesc and "Rule " fails with SpaceAtBackDesc. Only the
                    ' space character is tested.
                    sLetter = txtDescription.Text.Substring(0, 1)
                    If sLetter = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                        gf_Validate = False
                        Exit Function
                    End If
                    sLetter = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                    If sLetter = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End If

            ' The literals 0 and 1 select a code lookup or a description lookup in the private
            ' overload. VB passes them to the ByRef parameter as temporaries. That overload clears
            ' the ErrorProvider again, which does no harm here because every earlier check has
            ' already passed.
            If Me.gf_Validate(ErrorProvider, 0, txtSubCategoryCode, sFinSubCategoryCode) = False Then
                gf_Validate = False
                Exit Function
            ElseIf Me.gf_Validate(ErrorProvider, 1, txtDescription, sFinSubCategoryCode) = False Then
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' Any exception is sent to the handler with False, unlike the grid and save paths
            ' which pass True, and the field is treated as invalid.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <param name="iType">0 = Validate Code, 1 = Validate Description</param>
    ''' <summary>
    ''' To validate code. 
    ''' </summary>
    ''' <returns>
    ''' True - successfully being validate
    ''' False - cannot validate
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider,
                                 ByRef iType As Integer,
                                 ByRef txtValidatedObj As DrateTix.FMerge_TextBox,
                                 ByRef sFinCode As String) As Boolean
        ' Finds rows in the current group whose Code (when iType is 0) or Description (for any
        ' other iType) equals the trimmed text, leaving out the row whose key is sFinCode. Any
        ' match marks the text box and returns False. For example, editing key 5 with its code
        ' "A1" unchanged excludes row 5, so no row is found and the check passes.
        Try
            Dim sSql As String
            Dim sTxt As String
            Dim sErrorMsg As String
            Dim dsValidate As DataSet

            ErrorProvider.Clear()
            gf_Validate = True
            dsValidate = New DataSet
            ' The comparison uses the trimmed text, so "A1 " would be looked up as "A1".
            sTxt = txtValidatedObj.Text.Trim

            ' Each single quote is doubled so it stays inside the SQL string literal, for example
            ' O'Neil becomes O''Neil.
            sTxt = sTxt.Replace("'", "''")
            sSql = "SELECT * FROM M_Notes_Conversion " &
                    "WITH (NOLOCK) WHERE GroupCode='" & clsData.GroupId & "' AND "

            If iType = 0 Then ' Validate code
                sSql = sSql & "Code = '" & sTxt & "'"
            Else
                sSql = sSql & "Description = '" & sTxt & "'"
            End If

            ' A blank key means a new record, so no row is excluded and any existing match counts
            ' as a duplicate.
            If sFinCode <> "" Then
                sSql = sSql & " AND Fin_Notes_Conversion_Code <> '" & sFinCode.Replace("'", "''") & "'"
            End If

            dsValidate = clsConnection.gf_ExecuteDataset(sSql)
            With dsValidate
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sErrorMsg = ""
                            If iType = 0 Then
                                ' The two resource keys are looked up exactly as written,
                                ' including their letter case.
                                sErrorMsg = "RedundantName"
                            Else
                                sErrorMsg = "redundantDescription"
                            End If
                            ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(sErrorMsg))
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

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' To validate financial code
    ''' </summary>
    ''' <param name="sFinSubCategoryCode">IN: To set packaging level one code </param>
    ''' <returns>
    ''' True - No record being matched
    ''' False - Record being found matched
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overloads Function gf_Validate(ByRef sFinSubCategoryCode As String) As Boolean
        ' A blank key returns False at once and shows no message. Otherwise the private overload
        ' fetches a count from a stored procedure, and any count above zero shows the
        ' LevelThreeFour message and returns False. A count of 2, for example, blocks the caller
        ' and a count of 0 returns True.
        Try
            Dim iCountValidated As Integer

            gf_Validate = True

            If sFinSubCategoryCode = "" Then
                gf_Validate = False
                Exit Function
            Else
                iCountValidated = 0
                ' Overload resolution on (String, Integer) picks the private stored procedure
                ' version. If that call fails it has already reported the error, so this method
                ' only returns False.
                If gf_Validate(sFinSubCategoryCode, iCountValidated) = False Then
                    gf_Validate = False
                    Exit Function
                End If
                If iCountValidated > 0 Then
                    gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' To validate Whether the code being used or not on other screen.
    ''' </summary>
    ''' <param name="sFinSubCategoryCode">IN: To set packaging level one code </param>
    ''' <param name="iCountValidated">OUT: To retrieve the number of matching records</param>
    ''' <returns>
    ''' True - successfully being validate
    ''' False - cannot validate
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Overloads Function gf_Validate(ByRef sFinSubCategoryCode As String,
                                 ByRef iCountValidated As Integer) As Boolean
        ' Passes the key and the group to Finproc_M_Notes_ConversionValidated and copies its
        ' output parameter into iCountValidated. The key arrives as a string but is declared Int,
        ' so the provider converts it when the command runs.
        Try
            Dim dsValidate As DataSet
            Dim parmFinCode As SqlClient.SqlParameter
            Dim parmGroupCode As SqlClient.SqlParameter
            Dim parmCountValidate As SqlClient.SqlParameter
            Dim sStoredProcedure As String
            gf_Validate = True

            dsValidate = New DataSet
            sStoredProcedure = "Finproc_M_Notes_ConversionValidated"
            parmFinCode = New SqlClient.SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)
            parmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            parmCountValidate = New SqlClient.SqlParameter("@iCountValidated", SqlDbType.Int)

            parmFinCode.Value = sFinSubCategoryCode
            parmGroupCode.Value = clsData.GroupId
            ' Only the count parameter is output. Its Value is readable only after the procedure
            ' has run.
            parmCountValidate.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, parmFinCode, parmGroupCode, parmCountValidate)
            ' If the procedure leaves the output as DBNull, CInt throws and the Catch returns
            ' False with iCountValidated unchanged.
            iCountValidated = CInt(parmCountValidate.Value)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' A blank sFinCode inserts a new rule with key 0 and an output return-code parameter. Any
    ''' other value updates that key, and if the code text changed an audit comment records the old
    ''' and new codes. The audit entry has to be written successfully before the stored procedure is
    ''' called, so a failed audit insert leaves the table untouched.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String,
                                  ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox,
                                  ByRef txtDescription As DrateTix.FMerge_TextBox,
                                  ByRef sFormName As String) As Boolean
        Try
            Dim sStoredProcedure, sModuleStatus, sCurrentExistingCode, sComment As String
            Dim parmFinNotesCode As SqlClient.SqlParameter
            Dim parmReturnCode As SqlClient.SqlParameter
            Dim parmCode As SqlClient.SqlParameter
            Dim parmDescription As SqlClient.SqlParameter
            Dim parmLoginId As SqlClient.SqlParameter
            Dim parmGroupCode As SqlClient.SqlParameter

            sModuleStatus = ""
            sComment = ""
            sCurrentExistingCode = ""
            gf_SaveRecord = True
            parmFinNotesCode = New SqlClient.SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)
            parmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            parmCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            parmDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            parmLoginId = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            parmReturnCode = New SqlClient.SqlParameter("@Fin_Notes_Conversion_ReturnCode", SqlDbType.Int)

            If sFinCode = "" Then

                sStoredProcedure = "Finproc_M_Notes_ConversionInsert"
                parmReturnCode.Direction = ParameterDirection.Output
                parmReturnCode.Value = ""
                parmFinNotesCode.Value = 0
                sModuleStatus = "Insert"
            Else
                ' The stored code is read before the update runs, because afterwards only the new
                ' value would exist.
                sCurrentExistingCode = gf_RetrieveExistingCode(sFinCode)
                If Not (sCurrentExistingCode = txtSubCategoryCode.Text) Then
                    ' For example, a stored "A1" edited to "A2" gives the comment: Code has been
                    ' change from "A1" to "A2". Chr(34) supplies the double quotes. The comparison
                    ' is exact, so a change in letter case alone also produces a comment.
                    sComment = "Code has been change from " & Chr(34) & sCurrentExistingCode & Chr(34) & " to " & Chr(34) & txtSubCategoryCode.Text & Chr(34)
                End If

                sStoredProcedure = "Finproc_M_Notes_ConversionUpdate"
                parmFinNotesCode.Value = sFinCode
                sModuleStatus = "Update"
            End If

            parmGroupCode.Value = clsData.GroupId
            parmCode.Value = txtSubCategoryCode.Text
            parmDescription.Value = txtDescription.Text
            parmLoginId.Value = clsData.LoginId

            ' The audit receives the new code from parmCode, the change comment (blank for inserts
            ' and unchanged codes) and "Insert" or "Update" as the module status.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", parmCode.Value, "", "", "", "", "", "", "", "", sComment, sModuleStatus, False, "") = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' IIf passes the return-code parameter only for inserts, and for updates it passes
            ' Nothing as the last argument.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, _
                                                    parmFinNotesCode, parmGroupCode, parmCode, parmDescription, _
                                                    parmLoginId, IIf(sFinCode = "", parmReturnCode, Nothing))


        Catch ex As Exception
            ' Any exception, including one thrown by gf_RetrieveExistingCode, makes the save
            ' report False.
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' To retrieve conversion rule code record to compare with after update
    ''' </summary>
    ''' <param name="sFinCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        ' Returns the stored Code for a key in the current group, or "" when no row matches. It
        ' has no Try of its own, so its exceptions reach the Catch of the save or delete method
        ' that called it.
        Dim sSql As String
        Dim dsData As DataSet

        gf_RetrieveExistingCode = ""
        dsData = New DataSet

        sSql = "SELECT Code FROM M_Notes_Conversion " &
                "WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND " &
                "Fin_Notes_Conversion_Code = '" & sFinCode.Replace("'", "''") & "'"
        dsData = clsConnection.gf_ExecuteDataset(sSql)

        With dsData
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        gf_RetrieveExistingCode = CStr(.Rows(0)("Code"))
                    End If
                End With
            End If
        End With
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' To delete the record
    ''' </summary>
    ''' <param name="sFinSubCategoryCode">IN: To set packaging level one code </param>
    ''' <returns>
    ''' True - successfully being deleted
    ''' False - cannot delete
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overloads Function gf_DeleteRecord(ByRef sFinSubCategoryCode As String, ByRef sFormName As String) As Boolean
        ' A blank key returns True and does nothing else. Otherwise the code text is read while
        ' the row still exists, the audit entry is written with status "Delete", and only if that
        ' succeeds is the delete procedure called with the key.
        Try
            Dim sStoredProcedure As String
            Dim parmFinCode As SqlClient.SqlParameter
            Dim sCurrentExistingCode As String

            gf_DeleteRecord = True
            sCurrentExistingCode = ""

            If sFinSubCategoryCode = "" Then
                Exit Function
            Else

                ' This lookup must come before the delete, because afterwards no row would remain
                ' and the audit would record "".
                sCurrentExistingCode = gf_RetrieveExistingCode(sFinSubCategoryCode)

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCurrentExistingCode, "", "", "", "", "", "", "", "", "", "Delete", False, "") = False Then
                    gf_DeleteRecord = False
                    Exit Function
                End If

                parmFinCode = New SqlClient.SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)
                parmFinCode.Value = sFinSubCategoryCode
                sStoredProcedure = "Finproc_M_Notes_ConversionDelete"

                ' This call uses the overload with a leading Boolean argument, which differs from
                ' the call in gf_SaveRecord.
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                        sStoredProcedure, parmFinCode)
            End If

        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' To retrieve conversion rule record for update purposes
    ''' </summary>
    ''' <param name="sFinSubCategoryCode">OUT: To set conversion rule code</param>
    ''' <param name="txtSubCategoryCode">IN: To retrieve the value of conversion rule code </param>
    ''' <param name="txtDescription">IN: To retrieve the value of description </param>
    ''' <returns>True - successfully being retrieved record </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overloads Function gf_RetrieveRecord(ByRef sFinSubCategoryCode As String,
                                      ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox,
                                      ByRef txtDescription As DrateTix.FMerge_TextBox) As Boolean

        ' Copies Code and Description of the matching row into the two text boxes through
        ' clsExtended.IsDBStrNull. If no row matches, the boxes keep their current text and the
        ' method still returns True, and it returns False only when an exception occurs.
        Try
            Dim sSql As String
            Dim dsData As DataSet

            gf_RetrieveRecord = True
            dsData = New DataSet

            sSql = "SELECT Code, Description FROM M_Notes_Conversion " &
                    "WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND " &
                    "Fin_Notes_Conversion_Code = '" & sFinSubCategoryCode.Replace("'", "''") & "'"
            dsData = clsConnection.gf_ExecuteDataset(sSql)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtSubCategoryCode.Text = clsExtended.IsDBStrNull(.Item("Code"))
                                txtDescription.Text = clsExtended.IsDBStrNull(.Item("Description"))
                            End With
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' blnIsSave chooses between the save and delete permission checks for the "NTFSSetup" form
    ''' under the current user group. Any exception is reported and denies the action by returning
    ''' False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("NTFSSetup", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("NTFSSetup", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
End Class
