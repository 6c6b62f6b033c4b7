' Maintains the notes main category master records for the current group (clsData.GroupId),
' binding a list to a grid and moving one record between form controls and the database.
' gf_IntializeForm fills the summary grid and sets up the type lookup. gf_RetrieveRecord loads one
' row into the controls. gf_Validate checks the entries, and gf_SaveRecord or gf_DeleteRecord
' writes them back. Each write first records an audit trail entry and then runs a stored
' procedure, with gf_RetrieveExistingCode supplying the stored Code for the audit text. An empty
' main category key means a new record throughout.
Imports FMergeBusiness
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix


''' <summary>
''' Adds control-taking overloads beside the base overrides. Every query and procedure call is
''' scoped by clsData.GroupId, and the record key travels as a string that is either empty or an
''' existing Fin_Notes_MainCategory_Code.
''' </summary>
Public Class clsMNotesMainCategory
    Inherits clsData

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function


    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    'Default procedure to retrieve data from system tables
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    'Default procedure to save any changes into system tables
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    'Validation to be done here.
    Public Overrides Function gf_Validate() As Boolean

    End Function

#Region "Intialization Function"

    ''' <summary>
    ''' To intialize this form
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef cboType As FMerge_LookUp) As Boolean
        ' Any failure goes to gclsError with True and leaves the Boolean result at its default of
        ' False, so the caller only sees True once both the grid and the lookup are set up.
        Try
            Dim dsTemp As DataSet
            Dim strTemp As String

            ' Retrieves the list of main categories
            strTemp = "SELECT Fin_Notes_MainCategory_Code, A.Code, A.Description, B.Description AS CatType " _
                    & "FROM M_Notes_MainCategory A WITH (NOLOCK) " _
                    & "INNER JOIN M_Notes_CategoryType B WITH (NOLOCK) ON " _
                    & "     A.Fin_Notes_CategoryType_Code = B.Fin_Notes_CategoryType_Code " _
                    & "WHERE A.GroupCode = '" & clsData.GroupId & "' " _
                    & "ORDER BY A.Code"

            dsTemp = clsConnection.gf_ExecuteDataset(strTemp)
            With dgvSummary.dgvData
                ' The grid is bound to the first table of the returned DataSet, and the column
                ' settings below look up its columns by the names and aliases in the SELECT above.
                .DataSource = dsTemp.Tables(0)
                .Refresh()

                ' The surrogate key stays in the bound table while hidden. Renaming any aliased
                ' column in the query without changing these lookups raises an exception that
                ' lands in the Catch.
                .Columns("Fin_Notes_MainCategory_Code").Visible = False
                .Columns("Code").HeaderText = "Main Category Code"
                .Columns("Code").Width = 130
                .Columns("Description").HeaderText = "Main Category"
                .Columns("Description").Width = 250
                .Columns("CatType").HeaderText = "Type"
                .Columns("CatType").Width = 180
            End With

            ' Sets the refence for fmerge look up
            With cboType
                ' The lookup runs its own query from these pieces, restricted to the current group
                ' and ordered by Code. Setting ReturnValue to Description makes its Text the
                ' description, which gf_Validate tests for emptiness. gf_SaveRecord reads the type
                ' code through cboType.Text("Fin_Notes_CategoryType_Code"), and gf_RetrieveRecord
                ' selects an entry through ReturnID.
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Notes_CategoryType_Code, Code, Description FROM M_Notes_CategoryType WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

            gf_IntializeForm = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "Validation"

    ''' <summary>
    ''' To validate all entries in this form
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtMainCategoryCode As FMerge_TextBox, _
                                ByRef txtDescription As FMerge_TextBox, ByRef chkEdit As CheckBox, _
                                ByRef txtAlternateText As FMerge_TextBox, ByRef cboType As FMerge_LookUp, _
                                ByRef sFinMainCategoryCode As String) As Boolean

        Try
            Dim strCode As String
            Dim strFirstChar As String
            Dim strLastChar As String

            ' Clears markers left by an earlier attempt. Checks then run in a fixed order, and the
            ' first failure marks one control and returns False, so at most one error shows at a
            ' time.
            ErrorProvider.Clear()
            gf_Validate = True

            ' Validate Code
            If txtMainCategoryCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtMainCategoryCode, clsError.resourcesError.GetString("InvalidMainCatCode"))
                gf_Validate = False
                Exit Function
            End If

            ' Validate Description
            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            ' The code is tested untrimmed, so any space at all fails, including leading and
            ' trailing ones. For example, "MC 01" or " MC01" both get CodeWithSpace.
            strCode = txtMainCategoryCode.Text
            If strCode.Contains(" ") Then
                ErrorProvider.SetError(txtMainCategoryCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            ' Check whether the description is containing space before or at the end of the sentence
            If txtDescription.Text.Trim <> "" Then
                strFirstChar = txtDescription.Text.Substring(0, 1)
                If strFirstChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                strLastChar = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If strLastChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If


            ' Alternate text is only required and checked when chkEdit is ticked. It reuses the
            ' description's resource keys for the leading and trailing space messages.
            If chkEdit.Checked = True Then
                ' Validate Alternate Text 
                If txtAlternateText.Text.Trim = "" Then
                    ErrorProvider.SetError(txtAlternateText, clsError.resourcesError.GetString("InvalidAlternateText"))
                    gf_Validate = False
                    Exit Function
                End If

                ' Check whether the alternate text is containing space before or at the end of the sentence
                If txtAlternateText.Text.Trim <> "" Then
                    strFirstChar = txtAlternateText.Text.Substring(0, 1)
                    If strFirstChar = " " Then
                        ErrorProvider.SetError(txtAlternateText, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                        gf_Validate = False
                        Exit Function
                    End If

                    strLastChar = txtAlternateText.Text.Substring(txtAlternateText.Text.Length - 1, 1)
                    If strLastChar = " " Then
                        ErrorProvider.SetError(txtAlternateText, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End If

            ' Validate Type
            If cboType.Text.Trim = "" Then
                ErrorProvider.SetError(cboType, clsError.resourcesError.GetString("InvNTFSCatType"))
                gf_Validate = False
                Exit Function
            End If

            ' Validate Duplicate Main Category Code
            If Not gf_Validate(ErrorProvider, 0, txtMainCategoryCode, sFinMainCategoryCode) Then
                gf_Validate = False
                Exit Function
            End If

            ' Validate Duplicate Description
            If Not gf_Validate(ErrorProvider, 1, txtDescription, sFinMainCategoryCode) Then
                gf_Validate = False
                Exit Function
            End If


        Catch ex As Exception
            ' Unlike the initialisation and save paths, errors here are reported with False and
            ' the result is forced to False, so a failed check never lets a save continue.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False

        End Try
    End Function

    ''' <summary>
    ''' To validate duplication based on code and description value
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, _
                               ByRef txtValidatedObj As FMerge_TextBox, ByRef sFinCode As String) As Boolean
        ' Returns False when another row of the group already has the same trimmed Code or
        ' Description, and marks the checked control. Clearing the provider is harmless here
        ' because every earlier check has passed by the time this runs.
        Try
            Dim strFinancialSQL As String
            Dim dsTemp As New DataSet
            Dim strTemp As String

            ErrorProvider.Clear()
            gf_Validate = True

            ' Check Existing Code
            Dim strText As String
            strText = txtValidatedObj.Text.Trim
            ' Single quotes are doubled because the value is embedded in a quoted SQL literal. For
            ' example, O'Neil becomes O''Neil.
            strText = strText.Replace("'", "''")

            strFinancialSQL = "SELECT * FROM M_Notes_MainCategory WITH (NOLOCK) WHERE GroupCode='" & _
                       clsData.GroupId & "' AND "
            If iType = 0 Then
                strFinancialSQL = strFinancialSQL + "Code = '" & strText & "'"
            Else
                strFinancialSQL = strFinancialSQL + "Description = '" & strText & "'"
            End If

            ' With a key present, the record being edited is left out. This lets a record be saved
            ' unchanged, but still catches a second row that uses the same value.
            If sFinCode <> "" Then
                strFinancialSQL = strFinancialSQL & " AND Fin_Notes_MainCategory_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dsTemp = clsConnection.gf_ExecuteDataset(strFinancialSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strTemp = ""
                            ' Resource keys are looked up exactly as written, so their casing must
                            ' match the entries in the error resources.
                            If iType = 0 Then
                                strTemp = "RedundantName"
                            Else
                                strTemp = "redundantDescription"
                            End If

                            ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(strTemp))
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
    ''' To validate whether the given main category code is being used in sub category
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinMainCategoryCode As String) As Boolean
        ' Returns True only when the key is non-empty and no sub category row of the group refers
        ' to it. An empty key returns False without any message. A key in use shows the
        ' MainCategoryUsed message and returns False.
        Try
            Dim strFinancialSQL As String
            Dim dsTemp As New DataSet

            gf_Validate = True
            ' Validate Whether the main category code is being used in sub category
            If sFinMainCategoryCode = "" Then
                gf_Validate = False
                Exit Function
            End If

            strFinancialSQL = "SELECT * FROM M_Notes_SubCategory WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & _
                              "' AND Fin_Notes_MainCategory_Code = '" & Replace(sFinMainCategoryCode, "'", "''") & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(strFinancialSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gclsError.gf_ErrorHandler("MainCategoryUsed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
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

#End Region

#Region "Record Privileges"

    ''' <summary>
    ''' To save the new/updated record into the system
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinMainCategoryCode As String, ByRef txtMainCategoryCode As FMerge_TextBox, _
                                    ByRef txtDescription As FMerge_TextBox, ByRef chkEdit As CheckBox, _
                                    ByRef txtAlternateText As FMerge_TextBox, ByRef cboType As FMerge_LookUp, _
                                    ByRef chkHideRptColumn As CheckBox, ByRef sFormName As String) As Boolean
        ' An empty key inserts a new row and any other key updates that row. The audit entry is
        ' written first, so a failed audit insert returns False and the stored procedure never
        ' runs.
        Try
            Dim strStoredProcName As String
            Dim strAction As String = ""
            Dim strOldValue As String = ""
            Dim strOldCode As String = ""

            Dim spRetrieveRecID As New SqlParameter("@Fin_Notes_MainCategory_Code", SqlDbType.Int)
            Dim spGroupID As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim spCode As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim spDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim spIsAlternateText As New SqlParameter("@IsAlternateText", SqlDbType.Bit)
            Dim spAlternateText As New SqlParameter("@AlternateText", SqlDbType.NVarChar, 100)
            Dim spTypeCode As New SqlParameter("@Fin_Notes_CategoryType_Code", SqlDbType.NVarChar, 20)
            Dim spHideRptColumn As New SqlParameter("@HideRptColumn", SqlDbType.Bit)
            Dim spLoginID As New SqlParameter("@LoginID", SqlDbType.Int)
            Dim spFinancialCode As New SqlParameter("@Fin_Notes_MainCategoryCodeReturn", SqlDbType.Int)
            ' Only the insert path marks the return parameter as output, and the record ID is sent
            ' as 0 because no row exists yet.
            If sFinMainCategoryCode = "" Then
                strStoredProcName = "Finproc_M_Notes_MainCategoryInsert"
                spFinancialCode.Direction = ParameterDirection.Output
                spFinancialCode.Value = ""
                spRetrieveRecID.Value = 0
                strAction = "Insert"
            Else
                ' The stored Code is read before the update overwrites it. For example, changing
                ' MC01 to MC02 gives the audit text: Code has been change from "MC01" to "MC02".
                ' An unchanged code leaves strOldValue empty.
                strOldCode = gf_RetrieveExistingCode(sFinMainCategoryCode)
                If strOldCode <> txtMainCategoryCode.Text Then
                    strOldValue = "Code has been change from """ & strOldCode & """ to """ & txtMainCategoryCode.Text & """"
                End If
                strStoredProcName = "Finproc_M_Notes_MainCategoryUpdate"
                spRetrieveRecID.Value = sFinMainCategoryCode
                strAction = "Update"
            End If
            spGroupID.Value = clsData.GroupId
            spCode.Value = txtMainCategoryCode.Text
            spDescription.Value = txtDescription.Text
            ' The checkbox state is stored as IsAlternateText, and the alternate text is sent
            ' whether or not the box is ticked.
            spIsAlternateText.Value = chkEdit.Checked
            spAlternateText.Value = txtAlternateText.Text
            ' The type is saved as the lookup's Fin_Notes_CategoryType_Code column, not the
            ' description it displays.
            spTypeCode.Value = cboType.Text("Fin_Notes_CategoryType_Code")
            spHideRptColumn.Value = chkHideRptColumn.Checked
            spLoginID.Value = clsData.LoginId

            ' insert value inside audit trial table
            If Not clsExtended.gf_AuditTrialInsert(sFormName, _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   spCode.Value, _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   strOldValue, _
                                                   strAction, _
                                                   False, _
                                                   "") Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' The final array slot holds the output parameter for an insert and Nothing for an
            ' update. The returned key in spFinancialCode is not read back here.
            clsConnection.gf_ExecuteStoredProcedure( _
                                                   CommandType.StoredProcedure, _
                                                   strStoredProcName, _
                                                   New SqlParameter() {spRetrieveRecID, _
                                                                       spGroupID, _
                                                                       spCode, _
                                                                       spDescription, _
                                                                       spIsAlternateText, _
                                                                       spAlternateText, _
                                                                       spTypeCode, _
                                                                       spHideRptColumn, _
                                                                       spLoginID, _
                                                                       IIf(sFinMainCategoryCode = "", spFinancialCode, Nothing) _
                                                                       })
            ' True is set only after the procedure returns without an exception. The Catch path
            ' leaves the default False.
            gf_SaveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Retrieve existing main category code used in audit trial purpose
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Try
            Dim strFinancialSQL As String
            Dim dsTemp As New DataSet
            Dim strCode As String = ""

            ' Both the group and the key must match, so a key from another group produces an empty
            ' string.
            strFinancialSQL = "SELECT Code FROM M_Notes_MainCategory WITH (NOLOCK) WHERE GroupCode = '" & _
                                clsData.GroupId & "' AND Fin_Notes_MainCategory_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(strFinancialSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Stays empty when no row matches. The Catch below passes a failed
                            ' query on to the caller.
                            strCode = .Rows(0).Item("Code")
                        End If
                    End With
                End If
            End With
            Return strCode
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' To delete the existing record from the system based on given main category code
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinMainCategoryCode As String, ByRef sFormName As String) As Boolean
        ' An empty key returns True and does nothing, so deleting while no record is selected is
        ' not reported as a failure.
        Try
            Dim spMainCategoryCode As SqlParameter
            Dim strStoredProcName As String
            Dim strCode As String = ""


            gf_DeleteRecord = True
            If sFinMainCategoryCode = "" Then
                Exit Function
            End If

            spMainCategoryCode = New SqlParameter("@Fin_Notes_MainCategory_Code", SqlDbType.Int)
            strStoredProcName = "Finproc_M_Notes_MainCategoryDelete"
            spMainCategoryCode.Value = sFinMainCategoryCode
            ' The code must be read before the delete procedure runs, because afterwards the row
            ' is gone and the audit entry could not name it.
            strCode = gf_RetrieveExistingCode(sFinMainCategoryCode)

            ' insert value inside audit trial table
            If Not clsExtended.gf_AuditTrialInsert(sFormName, _
                                                   Nothing, _
                                                  Nothing, _
                                                  Nothing, _
                                                  strCode, _
                                                  Nothing, _
                                                  Nothing, _
                                                  Nothing, _
                                                  Nothing, _
                                                  Nothing, _
                                                  Nothing, _
                                                  Nothing, _
                                                  Nothing, _
                                                  Nothing, _
                                                  "Delete") Then
                gf_DeleteRecord = False
                Exit Function
            End If

            ' Only the key is passed to the delete procedure, with no group or login. A failure
            ' here, or in the lookup above, is caught below.
            clsConnection.gf_ExecuteStoredProcedure( _
                                                   CommandType.StoredProcedure, _
                                                   strStoredProcName, _
                                                   New SqlParameter() {spMainCategoryCode} _
                                                   )

        Catch ex As Exception
            ' The result is set to False before the handler runs, so the caller gets False even
            ' though True was assigned at the start.
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve row data based on main category code
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinMainCategoryCode As String, ByRef txtMainCategoryCode As FMerge_TextBox, _
                                ByRef txtDescription As FMerge_TextBox, ByRef chkEdit As CheckBox, _
                                ByRef txtAlternateText As FMerge_TextBox, ByRef cboType As FMerge_LookUp, _
                                ByRef chkHideRptColumn As CheckBox) As Boolean

        Try
            Dim strFinancialSQL As String
            Dim dsTemp As New DataSet

            ' True stays set when no row matches, and the controls then keep whatever they held
            ' before.
            gf_RetrieveRecord = True

            strFinancialSQL = "SELECT Code, Description, IsAlternateText, AlternateText, Fin_Notes_CategoryType_Code, " _
                                  & "HideRptColumn " _
                                  & "FROM M_Notes_MainCategory WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId _
                                  & "' AND Fin_Notes_MainCategory_Code = '" & Replace(sFinMainCategoryCode, "'", "''") & "'"

            dsTemp = clsConnection.gf_ExecuteDataset(strFinancialSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' String columns pass through clsExtended.IsDBStrNull, while the
                                ' two bit columns IsAlternateText and HideRptColumn are assigned
                                ' straight to the checkboxes.
                                txtMainCategoryCode.Text = clsExtended.IsDBStrNull(.Item("Code"))
                                txtDescription.Text = clsExtended.IsDBStrNull(.Item("Description"))
                                chkEdit.Checked = .Item("IsAlternateText")
                                txtAlternateText.Text = clsExtended.IsDBStrNull(.Item("AlternateText"))
                                ' Selects the lookup entry by its type code, matching the column
                                ' that gf_SaveRecord reads back.
                                cboType.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_Notes_CategoryType_Code")), _
                                                     "Fin_Notes_CategoryType_Code")
                                chkHideRptColumn.Checked = .Item("HideRptColumn")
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

#End Region

#Region "Other Functions"

    ''' <summary>
    ''' To get the security options for this form
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        ' A True argument checks the save right and False checks the delete right, both for the
        ' NTFSSetup form key and the current user group. Any exception yields False.
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("NTFSSetup", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("NTFSSetup", clsData.UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateUserSecurities = False
        End Try
    End Function

#End Region

End Class
