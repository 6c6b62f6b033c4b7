' Maintains note sub-category records for the current group. It fills a summary grid and a
' main-category lookup, checks form input, and loads, saves and deletes single records. Listing
' and duplicate checks run SQL strings through gf_ExecuteDataset, and every such SELECT filters on
' the shared GroupId. The delete reference check, insert, update and delete run stored procedures
' through gf_ExecuteStoredProcedure. The record key travels as a string, where empty means a new
' record, and save and delete both write an audit entry before running their procedure.
Option Explicit On

Imports DralaNorBusiness.clsExtended
Imports DralaNorBusiness.clsError
Imports DralaNorBusiness.clsData
Imports DralaNorBusiness.clsConnection
Imports System.Data.SqlClient

''' <summary>
''' The form-facing work is in the Overloads versions below, which take the form's controls ByRef
''' and read or write them directly.
''' </summary>
Public Class clsMNotesSubCategory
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

    ''' <summary>
    ''' Fills the summary grid and sets up the main-category lookup for the current GroupId,
    ''' returning True only when every step completes.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboMainCategory As DrateTix.FMerge_LookUp) As Boolean
        Dim dstSourceData As DataSet
        Dim strQuerry As String

        Try
            ' The inner join shows each sub-category with its main-category description, so a
            ' sub-category whose main category row is missing does not appear in the grid.
            strQuerry = "SELECT Fin_Notes_SubCategory_Code, A.Code, A.Description, A.Fin_Notes_MainCategory_Code, " & _
                              "B.Description AS MainDesc " & _
                              "FROM M_Notes_SubCategory A WITH (NOLOCK) INNER JOIN M_Notes_MainCategory B WITH (NOLOCK) ON " & _
                              "     A.Fin_Notes_MainCategory_Code = B.Fin_Notes_MainCategory_Code " & _
                              "WHERE A.GroupCode = '" & GroupId & "' " & _
                              "ORDER BY A.Code"

            dstSourceData = gf_ExecuteDataset(strQuerry)

            With dgvSummary.dgvData

                ' The grid binds straight to the first result table, so the column names used
                ' below must match the selected names and aliases, such as MainDesc.
                .DataSource = dstSourceData.Tables(0)
                .Refresh()

                ' The key columns stay in the bound table while hidden, so a selected row's key
                ' can still be read from the grid.
                .Columns("Fin_Notes_SubCategory_Code").Visible = False
                .Columns("Fin_Notes_MainCategory_Code").Visible = False

                .Columns("Code").HeaderText = "Sub Category Code"
                .Columns("Code").Width = 100

                .Columns("Description").HeaderText = "Sub Category"
                .Columns("Description").Width = 200

                .Columns("MainDesc").HeaderText = "Main Category"
                .Columns("MainDesc").Width = 200

            End With

            ' The lookup gets the same main-category table as the join above, filtered by the same
            ' GroupId and sorted by Code.
            With cboMainCategory
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Notes_MainCategory_Code, Code, Description FROM M_Notes_MainCategory WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

            ' On an exception this line is skipped and the function returns its default False
            ' after the error handler runs.
            gf_IntializeForm = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Checks the form in a fixed order and stops at the first failure, marking that one control on
    ''' the ErrorProvider: blank fields, spaces, the optional alternate text, then database
    ''' duplicates.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
                                 ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef chkEdit As CheckBox, _
                                 ByRef txtAlternateText As DrateTix.FMerge_TextBox, _
                                 ByRef cboMainCategory As DrateTix.FMerge_LookUp, _
                                 ByRef sFinSubCategoryCode As String) As Boolean
        Dim strText, strFirstChar, strLastChar As String

        Try

            ' Earlier marks are cleared so that only the failure found in this call stays shown.
            ErrorProvider.Clear()
            gf_Validate = True

            If txtSubCategoryCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtSubCategoryCode, resourcesError.GetString("InvalidSubCatCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            If cboMainCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboMainCategory, resourcesError.GetString("InvalidMainCatDesc"))
                gf_Validate = False
                Exit Function
            End If

            strText = txtSubCategoryCode.Text
            ' The blank test has already passed, so any space at all is rejected, including one
            ' inside the code such as "AB 1".
            If strText.Contains(" ") Then
                ErrorProvider.SetError(txtSubCategoryCode, resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            ' Blank descriptions have already exited, so this block always runs and rejects
            ' untrimmed text: " Cash" fails on its first character and "Cash " on its last.
            If txtDescription.Text.Trim <> "" Then
                strFirstChar = txtDescription.Text.Substring(0, 1)
                If strFirstChar = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                strLastChar = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If strLastChar = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Alternate text is only checked when chkEdit is ticked; otherwise its content is not
            ' checked, although gf_SaveRecord still sends it.
            If chkEdit.Checked = True Then
                If txtAlternateText.Text.Trim = "" Then
                    ErrorProvider.SetError(txtAlternateText, resourcesError.GetString("InvalidAlternateText"))
                    gf_Validate = False
                    Exit Function
                End If

                If txtAlternateText.Text.Trim <> "" Then
                    strFirstChar = txtAlternateText.Text.Substring(0, 1)
                    If strFirstChar = " " Then
                        ErrorProvider.SetError(txtAlternateText, resourcesError.GetString("SpaceInFrontDesc"))
                        gf_Validate = False
                        Exit Function
                    End If

                    strLastChar = txtAlternateText.Text.Substring(txtAlternateText.Text.Length - 1, 1)
                    If strLastChar = " " Then
                        ErrorProvider.SetError(txtAlternateText, resourcesError.GetString("SpaceAtBackDesc"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End If

            ' Database duplicate checks run only after all local checks pass, code first (type 0)
            ' and then description (type 1), passing the current key so an edited record does not
            ' clash with itself.
            If Not gf_Validate(ErrorProvider, 0, txtSubCategoryCode, sFinSubCategoryCode) Then
                gf_Validate = False
                Exit Function
            End If

            If Not gf_Validate(ErrorProvider, 1, txtDescription, sFinSubCategoryCode) Then
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' Any exception counts as a failed validation.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Looks for another row in the group with the same trimmed value: type 0 compares Code and any
    ''' other type compares Description.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, _
                             ByRef txtValidatedObj As DrateTix.FMerge_TextBox, _
                             ByRef sFinCode As String) As Boolean
        Dim sSql As String
        Dim dstValidate As DataSet
        Dim objValidate As New DataSet
        Dim dtTableControl As DataTable
        Dim strChecking As String
        Dim sChecking As String

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            ' Single quotes are doubled for the SQL literal, so a value such as A'B is sent as
            ' A''B.
            strChecking = txtValidatedObj.Text.Trim
            strChecking = strChecking.Replace("'", "''")

            sSql = "SELECT * FROM M_Notes_SubCategory WITH (NOLOCK) WHERE GroupCode='" & clsData.GroupId & "' AND "
            If iType = 0 Then
                sSql = sSql & "Code = '" & strChecking & "'"
            Else
                sSql = sSql & "Description = '" & strChecking & "'"
            End If

            ' The current key is excluded: editing key 7 that keeps its own code "C1" finds no
            ' other row and passes, while a new record with an empty key is compared against every
            ' row in the group.
            If sFinCode <> "" Then
                sSql = sSql & " AND Fin_Notes_SubCategory_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            objValidate = gf_ExecuteDataset(sSql)

            With objValidate
                If .Tables.Count > 0 Then
                    dtTableControl = .Tables(0)
                    ' Any matching row makes the value a duplicate, and iType picks the message
                    ' key.
                    If dtTableControl.Rows.Count > 0 Then
                        sChecking = ""
                        If iType = 0 Then
                            sChecking = "RedundantName"
                        Else
                            sChecking = "redundantDescription"
                        End If
                        ErrorProvider.SetError(txtValidatedObj, resourcesError.GetString(sChecking))
                        gf_Validate = False
                        Exit Function
                    End If
                    dtTableControl = Nothing
                End If
            End With
            objValidate = Nothing

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks before a delete: it returns True only when a key is given, the procedure call
    ''' succeeds and the procedure reports a count of zero.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinSubCategoryCode As String) As Boolean
        Dim iCountValidated As Integer

        Try
            gf_Validate = True
            ' An empty key returns False with no message shown.
            If sFinSubCategoryCode = "" Then
                gf_Validate = False
                Exit Function
            End If

            iCountValidated = 0

            If Not gf_Validate(sFinSubCategoryCode, iCountValidated) Then
                gf_Validate = False
                Exit Function
            End If
            ' A positive count blocks the delete and shows the LevelThreeFour message.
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

    ''' <summary>
    ''' Runs the delete-check procedure for the key and group and returns its output count through
    ''' iCountValidated.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef sFinSubCategoryCode As String, ByRef iCountValidated As Integer) As Boolean
        Dim dstData As New DataSet
        Dim sqlParam_FinSubCategoryCode As SqlParameter
        Dim sqlParam_GroupCode As SqlParameter
        Dim sqlParam_CountValidated As SqlParameter
        Dim sSPName As String

        Try
            gf_Validate = True

            sSPName = "Finproc_M_Notes_SubCategoryDeleteValidated"

            sqlParam_FinSubCategoryCode = New SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            sqlParam_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlParam_CountValidated = New SqlParameter("@iCountValidated", SqlDbType.Int)

            ' The string key is assigned to an Int parameter, so it must hold a whole number.
            sqlParam_FinSubCategoryCode.Value = sFinSubCategoryCode
            sqlParam_GroupCode.Value = GroupId
            sqlParam_CountValidated.Direction = ParameterDirection.Output

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, sqlParam_FinSubCategoryCode, sqlParam_GroupCode, sqlParam_CountValidated)
            ' The output value is read only after execution; a DBNull result makes CInt throw,
            ' which reaches the Catch and returns False.
            iCountValidated = CInt(sqlParam_CountValidated.Value)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts when sFinCode is empty and updates otherwise, sending the form's values to the
    ''' matching procedure after writing an audit entry.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef chkEdit As CheckBox, _
                                  ByRef txtAlternateText As DrateTix.FMerge_TextBox, _
                                  ByRef cboMainCategory As DrateTix.FMerge_LookUp, _
                                  ByRef chkHideRptColumn As CheckBox, ByRef sFormName As String) As Boolean
        Dim sqlParam_Fin_SubCategoryCode As SqlParameter
        Dim sqlParam_GroupCode As SqlParameter
        Dim sqlParam_Code As SqlParameter
        Dim sqlParam_Description As SqlParameter
        Dim sqlParam_IsAlternateText As SqlParameter
        Dim sqlParam_AlternateText As SqlParameter
        Dim sqlParam_Fin_MainCategoryCode As SqlParameter
        Dim sqlParam_HideRptColumn As SqlParameter
        Dim sqlParam_LoginID As SqlParameter
        Dim sqlParam_NTFS_SubCategoryReturn As SqlParameter
        Dim strAuditTrialStatus As String
        Dim strSPName As String
        Dim strExistingCode, strModifyDesc As String

        Try
            gf_SaveRecord = True

            strAuditTrialStatus = ""
            strModifyDesc = ""
            strExistingCode = ""

            sqlParam_Fin_SubCategoryCode = New SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            sqlParam_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlParam_Code = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            sqlParam_Description = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            sqlParam_IsAlternateText = New SqlParameter("@IsAlternateText", SqlDbType.Bit)
            sqlParam_AlternateText = New SqlParameter("@AlternateText", SqlDbType.NVarChar, 100)
            sqlParam_Fin_MainCategoryCode = New SqlParameter("@Fin_Notes_MainCategory_Code", SqlDbType.NVarChar, 20)
            sqlParam_HideRptColumn = New SqlParameter("@HideRptColumn", SqlDbType.Bit)
            sqlParam_LoginID = New SqlParameter("@LoginID", SqlDbType.Int)
            sqlParam_NTFS_SubCategoryReturn = New SqlParameter("@Fin_NTFS_SubCategoryReturn", SqlDbType.Int)

            ' For an insert the procedure gets key 0 and an extra output parameter for the new
            ' record.
            If sFinCode = "" Then
                strSPName = "Finproc_M_Notes_SubCategoryInsert"

                sqlParam_NTFS_SubCategoryReturn.Direction = ParameterDirection.Output
                sqlParam_NTFS_SubCategoryReturn.Value = ""

                'Set Code
                sqlParam_Fin_SubCategoryCode.Value = 0

                strAuditTrialStatus = "Insert"
            Else
                ' The stored code is read before the update so that the audit can record a rename:
                ' changing "A1" to "A2" gives the text Code has been change from "A1" to "A2",
                ' while an unchanged code leaves the text empty.
                strExistingCode = gf_RetrieveExistingCode(sFinCode)
                If strExistingCode <> txtSubCategoryCode.Text Then
                    strModifyDesc = "Code has been change from " & """" & strExistingCode & """" & " to " & """" & txtSubCategoryCode.Text & """"
                End If

                strSPName = "Finproc_M_Notes_SubCategoryUpdate"

                sqlParam_Fin_SubCategoryCode.Value = sFinCode

                strAuditTrialStatus = "Update"
            End If

            sqlParam_GroupCode.Value = GroupId
            sqlParam_Code.Value = txtSubCategoryCode.Text
            sqlParam_Description.Value = txtDescription.Text
            sqlParam_IsAlternateText.Value = chkEdit.Checked
            sqlParam_AlternateText.Value = txtAlternateText.Text
            ' The main-category key is read from the lookup's Fin_Notes_MainCategory_Code column,
            ' not from its displayed description.
            sqlParam_Fin_MainCategoryCode.Value = cboMainCategory.Text("Fin_Notes_MainCategory_Code")
            sqlParam_HideRptColumn.Value = chkHideRptColumn.Checked
            sqlParam_LoginID.Value = LoginId

            'AuditTrialInsert
            If Not gf_AuditTrialInsert(sFormName, "", "", "", _
                                       sqlParam_Code.Value, "", "", "", "", _
                                       "", "", "", "", _
                                       strModifyDesc, strAuditTrialStatus, False, "") Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' This runs only after gf_AuditTrialInsert returns True. The last argument is the
            ' output parameter for an insert and Nothing for an update, chosen by the same
            ' empty-key test.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSPName, _
                                      sqlParam_Fin_SubCategoryCode, sqlParam_GroupCode, sqlParam_Code, sqlParam_Description, _
                                      sqlParam_IsAlternateText, sqlParam_AlternateText, sqlParam_Fin_MainCategoryCode, _
                                      sqlParam_HideRptColumn, sqlParam_LoginID, _
                                      IIf(sFinCode = "", sqlParam_NTFS_SubCategoryReturn, Nothing))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored Code for a key, or "" when there is no row. An error is passed on to the caller.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        ' Save and delete call this before their procedures run, so it reads the code as stored at
        ' that moment.
        Dim sqlCommand As String
        Dim dstRetrieve As New DataSet
        Dim dtTableControl As DataTable

        gf_RetrieveExistingCode = ""

        sqlCommand = "SELECT Code " & _
                     "FROM M_Notes_SubCategory WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_Notes_SubCategory_Code = '" & Replace(sFinCode, "'", "''") & "'"

        dstRetrieve = gf_ExecuteDataset(sqlCommand)

        With dstRetrieve
            If .Tables.Count > 0 Then
                dtTableControl = .Tables(0)
                ' If several rows match, only the first row's Code is used.
                If dtTableControl.Rows.Count > 0 Then gf_RetrieveExistingCode = CStr(dtTableControl.Rows(0).Item("Code"))
                dtTableControl = Nothing
            End If
        End With
        dstRetrieve = Nothing
    End Function

    ''' <summary>
    ''' Deletes by key after an audit entry. An empty key returns True without doing anything.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinSubCategoryCode As String, ByRef sFormName As String) As Boolean
        Dim sqlParamFinSubCategory As SqlParameter
        Dim sSPName, strExistingCode As String

        Try
            strExistingCode = ""
            gf_DeleteRecord = True
            If sFinSubCategoryCode = "" Then Exit Function

            sqlParamFinSubCategory = New SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)

            sSPName = "Finproc_M_Notes_SubCategoryDelete"
            sqlParamFinSubCategory.Value = sFinSubCategoryCode

            'AuditTrialInsert
            strExistingCode = gf_RetrieveExistingCode(sFinSubCategoryCode)
            ' The code is fetched before the delete because afterwards the row is gone and the
            ' lookup would give an empty string. The audit entry must succeed before the procedure
            ' runs.
            If Not gf_AuditTrialInsert(sFormName, "", "", "", _
                                       strExistingCode, "", "", "", "", _
                                       "", "", "", "", _
                                       "", "Delete", False, "") Then
                gf_DeleteRecord = False
                Exit Function
            End If

            ' Only the key is passed; the count check in the single-argument gf_Validate is not
            ' run here.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, sqlParamFinSubCategory)
        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Loads one record by key and group into the form controls.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinSubCategoryCode As String, _
                                      ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                      ByRef chkEdit As CheckBox, _
                                      ByRef txtAlternateText As DrateTix.FMerge_TextBox, _
                                      ByRef cboMainCategory As DrateTix.FMerge_LookUp, _
                                      ByRef chkHideRptColumn As CheckBox) As Boolean
        Dim sqlCommand As String
        Dim dstRetrieve As New DataSet
        Dim dtTableControl As DataTable

        Try
            gf_RetrieveRecord = True

            sqlCommand = "SELECT Code, Description, IsAlternateText, AlternateText, " & _
                         "Fin_Notes_MainCategory_Code, HideRptColumn " & _
                         "FROM M_Notes_SubCategory WITH (NOLOCK) " & _
                         "WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_Notes_SubCategory_Code = '" & Replace(sFinSubCategoryCode, "'", "''") & "'"

            dstRetrieve = gf_ExecuteDataset(sqlCommand)
            With dstRetrieve
                If .Tables.Count > 0 Then
                    dtTableControl = .Tables(0)

                    ' When no row matches, the controls are left as they were and the function
                    ' still returns True.
                    If dtTableControl.Rows.Count > 0 Then
                        With dtTableControl.Rows(0)
                            txtSubCategoryCode.Text = IsDBStrNull(.Item("Code"))
                            txtDescription.Text = IsDBStrNull(.Item("Description"))
                            ' CBool throws on a DBNull flag, so the Catch returns False with the
                            ' earlier controls already filled.
                            chkEdit.Checked = CBool(.Item("IsAlternateText"))
                            txtAlternateText.Text = IsDBStrNull(.Item("AlternateText"))
                            ' The lookup is positioned by the stored main-category key in the same
                            ' column that gf_SaveRecord later reads back.
                            cboMainCategory.ReturnID(IsDBStrNull(.Item("Fin_Notes_MainCategory_Code")), "Fin_Notes_MainCategory_Code")
                            chkHideRptColumn.Checked = CBool(.Item("HideRptColumn"))
                        End With
                    End If

                    dtTableControl = Nothing
                End If
            End With
            dstRetrieve = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Asks whether the current user group may save (True) or delete (False) on the NTFSSetup form
    ''' and returns that answer.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Dim sForm, sUserGroupId As String

        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                sForm = "NTFSSetup"
                sUserGroupId = UserGroupId
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(sForm, sUserGroupId)
                ' UserGroupId is passed as a ByRef string and converted back with CInt, so any
                ' change made by the check is written to the shared value; a non-numeric result
                ' throws and returns False.
                UserGroupId = CInt(sUserGroupId)
                Exit Function
            Else
                sUserGroupId = UserGroupId
                sForm = "NTFSSetup"
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(sForm, sUserGroupId)
                UserGroupId = CInt(sUserGroupId)
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

End Class
