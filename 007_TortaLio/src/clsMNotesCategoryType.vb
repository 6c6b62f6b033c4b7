' Manages the note category types of the current group, which live in M_Notes_CategoryType. It
' loads them into a summary grid, validates and fills the edit textboxes, saves through insert and
' update stored procedures, and deletes through a delete procedure. GroupId, LoginId and
' UserGroupId come from the inherited clsData state and scope every query. The public gf_Validate
' overload runs local format checks first and then two duplicate lookups through its private
' overload. Before any save or delete procedure runs, an audit-trail entry is written, and a
' failed audit stops the write.
Imports DrateTix
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports FMergeBusiness

Public Class clsMNotesCategoryType
    Inherits clsData

    ''' <summary>
    ''' The parameterless overrides have empty bodies, so each returns the type's default (False, or
    ''' Nothing for the DataSet). The overloads below do the actual work.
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
    ''' Binds every category type of the group, ordered by Code, to the inner grid, then hides the
    ''' key column and relabels the other two. The result is True only if every step runs. On an
    ''' error the handler is called with True and the result stays False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext) As Boolean

        Dim sSQLstring As String
        Dim dstResult As DataSet

        Try

            sSQLstring = "SELECT Fin_Notes_CategoryType_Code, Code, Description FROM M_Notes_CategoryType WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' ORDER BY Code"

            dstResult = clsConnection.gf_ExecuteDataset(sSQLstring)

            With dgvSummary.dgvData
                ' The Columns(...) lookups below rely on the names in the SELECT list. If a column
                ' is renamed in the query, the lookup fails and control drops into the Catch.
                .DataSource = dstResult.Tables(0)

                ' Force to redraw
                .Refresh()

                ' Hide 1 column
                .Columns("Fin_Notes_CategoryType_Code").Visible = False

                ' Set the position and size of each column.
                .Columns("Code").HeaderText = "Category Type Code"
                .Columns("Code").Width = 130


                .Columns("Description").HeaderText = "Category Type"
                .Columns("Description").Width = 250

            End With

            gf_IntializeForm = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' sFinCategoryTypeCode is empty for a new record and holds the key when editing. It is passed
    ''' on so the duplicate checks skip the record itself. Checks run in order and stop at the first
    ''' failure, so at most one error is shown.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtMainCategoryCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef sFinCategoryTypeCode As String) As Boolean

        Dim sCode As String
        Dim sLastChar As String

        Try
            'Clear the error provider
            ErrorProvider.Clear()

            gf_Validate = True

            'Code is a mandatory field
            If txtMainCategoryCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtMainCategoryCode, clsError.resourcesError.GetString("InvalidCatTypeCode"))
                gf_Validate = False
                Exit Function
            End If

            'Description is a mandatory field
            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            'Code: no space allowed
            sCode = txtMainCategoryCode.Text
            ' Only the space character is rejected here, anywhere in the code, so "AB C" fails
            ' while "ABC" passes.
            If sCode.Contains(" ") Then
                ErrorProvider.SetError(txtMainCategoryCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            'Description: No space allow at front and at back
            If txtDescription.Text.Trim <> "" Then
                sLastChar = txtDescription.Text.Substring(0, 1)
                If sLastChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                sLastChar = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sLastChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Validate on existing Main Category Code
            If gf_Validate(ErrorProvider, 0, txtMainCategoryCode, sFinCategoryTypeCode) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, 1, txtDescription, sFinCategoryTypeCode) = False Then
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Looks for another row in the group whose Code (iType 0) or Description (any other iType)
    ''' equals the trimmed text. When sFinCode is given, that row is excluded. A match puts
    ''' RedundantName or redundantDescription on the textbox and returns False. Example: editing key
    ''' 7 with Code "ABC" fails only if some other row already has Code "ABC".
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef iType As Integer, ByRef txtValidatedObj As DrateTix.FMerge_TextBox, ByRef sFinCode As String) As Boolean

        Dim dtsResults As DataSet
        Dim sSQLstring As String
        Dim dtbResults As DataTable
        Dim sValidatedString As String   'Code Or Description
        Dim sErrMsg As String

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            dtsResults = New DataSet

            sValidatedString = txtValidatedObj.Text.Trim
            ' Doubling single quotes keeps the value inside the SQL string literal, so O'Neil is
            ' sent as O''Neil.
            sValidatedString = sValidatedString.Replace("'", "''")

            ' Check any duplicate mainCategoryCode in the group
            sSQLstring = "SELECT * FROM M_Notes_CategoryType WITH (NOLOCK) WHERE GroupCode='" & GroupId & "' AND "

            If iType = 0 Then
                sSQLstring = sSQLstring & "Code = '" & sValidatedString & "'"
            Else
                sSQLstring = sSQLstring & "Description = '" & sValidatedString & "'"
            End If

            ' For a new record every existing row counts, but an edited record skips its own row.
            ' That way saving unchanged text is not reported as a duplicate.
            If Not sFinCode = "" Then
                sSQLstring = sSQLstring & " AND Fin_Notes_CategoryType_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dtsResults = clsConnection.gf_ExecuteDataset(sSQLstring)

            With dtsResults
                If .Tables.Count > 0 Then
                    dtbResults = dtsResults.Tables(0)

                    If dtbResults.Rows.Count > 0 Then
                        sErrMsg = ""
                        If iType = 0 Then
                            sErrMsg = "RedundantName"
                        Else
                            sErrMsg = "redundantDescription"
                        End If
                        ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(sErrMsg))
                        gf_Validate = False
                        Exit Function
                    End If

                    dtbResults = Nothing
                End If
            End With

            dtsResults = Nothing

            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Returns False when the key is empty, and does so without a message. It also returns False,
    ''' showing "MainCategoryUsed", when any M_Notes_MainCategory row in the group refers to this
    ''' category type. It returns True only when no such row exists.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinCategoryTypeCode As String) As Boolean

        Dim dtsResult As DataSet
        Dim sSQLstring As String
        Dim dtaResult As DataTable

        Try

            gf_Validate = True

            If sFinCategoryTypeCode = "" Then
                gf_Validate = False
                Exit Function
            End If

            dtsResult = New DataSet
            sSQLstring = "SELECT * FROM M_Notes_MainCategory WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Notes_CategoryType_Code = '" & Replace(sFinCategoryTypeCode, "'", "''") & "'"
            dtsResult = clsConnection.gf_ExecuteDataset(sSQLstring)

            With dtsResult
                If .Tables.Count > 0 Then
                    dtaResult = .Tables(0)

                    If dtaResult.Rows.Count > 0 Then
                        gclsError.gf_ErrorHandler("MainCategoryUsed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        gf_Validate = False
                        Exit Function
                    End If
                    dtaResult = Nothing
                End If
            End With

            dtsResult = Nothing

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' An empty key means insert and a non-empty key means update. The audit entry is written
    ''' first, and the stored procedure runs only if the audit succeeds. The result is True after
    ''' the procedure call. On an exception the handler runs and the result stays False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCategoryTypeCode As String, ByRef txtMainCategoryCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef sFormName As String) As Boolean

        Dim paramFinCatTypeCode, paramGroupCode, paramCode, paramDescription, paramLoginId, paramNewCode As SqlParameter
        Dim sHistoryMessage As String
        Dim sSPName As String
        Dim sOldCode As String
        Dim sChangesDetails As String

        Try
            sHistoryMessage = ""
            sChangesDetails = ""
            sOldCode = ""

            paramFinCatTypeCode = New SqlParameter("@Fin_Notes_CategoryType_Code", SqlDbType.Int)
            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            paramDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            paramLoginId = New SqlParameter("@LoginID", SqlDbType.Int)
            paramNewCode = New SqlParameter("@Fin_Notes_CategoryCodeReturn", SqlDbType.Int)

            If sFinCategoryTypeCode = "" Then
                sSPName = "Finproc_M_Notes_CategoryTypeInsert"

                ' Only the insert procedure receives this output parameter. The update path passes
                ' Nothing in its place, as the procedure call below shows.
                paramNewCode.Direction = ParameterDirection.Output
                paramNewCode.Value = ""
                paramFinCatTypeCode.Value = 0
                sHistoryMessage = "Insert"
            Else
                ' Find Out OLD Code to compare with the new one, if it changed
                sOldCode = gf_RetrieveExistingCode(sFinCategoryTypeCode)
                ' Example: old code "ABC" and new text "ABD" produce the change text Code has been
                ' change from "ABC" to "ABD". An unchanged code leaves the details empty.
                If sOldCode <> txtMainCategoryCode.Text Then
                    sChangesDetails = "Code has been change from """ & sOldCode & """ to """ & txtMainCategoryCode.Text & """"
                End If

                sSPName = "Finproc_M_Notes_CategoryTypeUpdate"
                ' The key goes into an Int parameter, so it must hold an integer value.
                paramFinCatTypeCode.Value = sFinCategoryTypeCode
                sHistoryMessage = "Update"
            End If

            paramGroupCode.Value = GroupId
            paramCode.Value = txtMainCategoryCode.Text
            paramDescription.Value = txtDescription.Text
            paramLoginId.Value = LoginId

            'Summary Mode Delete Batch Update Enhancement
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", paramCode.Value, "", "", "", "", "", "", "", "", sChangesDetails, sHistoryMessage) = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' IIf picks the output parameter only for an insert. Otherwise Nothing takes its place
            ' in the argument list.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, paramFinCatTypeCode, paramGroupCode, paramCode, paramDescription, paramLoginId, IIf(sFinCategoryTypeCode = "", paramNewCode, Nothing))

            gf_SaveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the current Code for the key within the group. It returns an empty string when there
    ''' is no row; an error is passed on to the caller.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String

        Dim dtsResults As DataSet
        Dim dtbResults As DataTable
        Dim sSQLstring As String

        gf_RetrieveExistingCode = ""

        dtsResults = New DataSet
        sSQLstring = "SELECT Code FROM M_Notes_CategoryType WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Notes_CategoryType_Code = '" & Replace(sFinCode, "'", "''") & "'"
        dtsResults = clsConnection.gf_ExecuteDataset(sSQLstring)

        With dtsResults
            If .Tables.Count > 0 Then
                dtbResults = .Tables(0)

                If dtbResults.Rows.Count > 0 Then
                    ' If several rows matched, only the first row's Code is returned.
                    gf_RetrieveExistingCode = dtbResults.Rows(0)("Code")
                End If

                dtbResults = Nothing
            End If
        End With

        dtsResults = Nothing
    End Function

    ''' <summary>
    ''' An empty key returns True without touching the database. Otherwise the old code is read, the
    ''' delete is audited, and the delete procedure runs. The result is False only if the audit
    ''' fails or an exception occurs. This method does not check whether main categories still refer
    ''' to the type; that check is in gf_Validate(String).
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCategoryTypeCode As String, ByRef sFormName As String) As Boolean

        Dim paramFinCode As SqlParameter
        Dim sSPName As String
        Dim sOldCode As String

        Try
            sOldCode = ""

            gf_DeleteRecord = True

            If sFinCategoryTypeCode = "" Then
                Exit Function
            End If

            paramFinCode = New SqlParameter("@Fin_Notes_CategoryType_Code", SqlDbType.Int)
            sSPName = "Finproc_M_Notes_CategoryTypeDelete"
            ' The key is assigned to an Int parameter, so it must hold an integer value.
            paramFinCode.Value = sFinCategoryTypeCode

            ' The code has to be read before the delete procedure runs. Afterwards the row is gone
            ' and the audit would record an empty code.
            sOldCode = gf_RetrieveExistingCode(sFinCategoryTypeCode)

            'Summary Mode Delete Batch Update Enhancement
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sOldCode, "", "", "", "", "", "", "", "", "", "Delete") = False Then
                gf_DeleteRecord = False
                Exit Function
            End If

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, paramFinCode)

        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills the two textboxes from the group's row for the key. When no row matches, the boxes
    ''' keep their current text and the result stays True. Only an exception makes the result False.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCategoryTypeCode As String, ByRef txtMainCategoryCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox) As Boolean

        Dim sSQLstring As String
        Dim dtsResults As DataSet
        Dim dtbResults As DataTable
        Dim drowRow As DataRow

        Try
            gf_RetrieveRecord = True

            dtsResults = New DataSet
            sSQLstring = "SELECT Code, Description FROM M_Notes_CategoryType WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Notes_CategoryType_Code = '" & Replace(sFinCategoryTypeCode, "'", "''") & "'"
            dtsResults = clsConnection.gf_ExecuteDataset(sSQLstring)

            With dtsResults
                If .Tables.Count > 0 Then
                    dtbResults = .Tables(0)

                    If dtbResults.Rows.Count > 0 Then
                        drowRow = dtbResults.Rows(0)

                        txtMainCategoryCode.Text = clsExtended.IsDBStrNull(drowRow("Code"))
                        txtDescription.Text = clsExtended.IsDBStrNull(drowRow("Description"))

                        drowRow = Nothing
                    End If

                    dtbResults = Nothing
                End If
            End With

            dtsResults = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' blnIsSave True checks save rights and False checks delete rights, both for the "NTFSSetup"
    ''' form against UserGroupId. Any exception gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try

            Dim strFormName As String

            gf_ValidateUserSecurities = True

            'Check rights to save if true, otherwise check rights to delete
            If blnIsSave Then
                strFormName = "NTFSSetup"

                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(strFormName, UserGroupId)
            Else
                strFormName = "NTFSSetup"

                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(strFormName, UserGroupId)
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateUserSecurities = False
        End Try

    End Function

End Class
