' Backs an entry form for other-description records in Trx_OtherDescription. Each record is tied
' to a subcategory and scoped to the current group code. gf_IntializeForm fills the summary grid
' and sets up the subcategory lookup. gf_Validate runs before a save or delete, calling the
' three-argument gf_RetrieveRecord for duplicate checks or gf_DeleteChecking for the in-use check.
' gf_SaveRecord and gf_DeleteRecord write an audit trail entry first and only then run the insert,
' update or delete stored procedure. Throughout, an empty sFinOtherDescriptionCode means a new
' record: no self-exclusion in duplicate checks, insert rather than update, and no delete.
Imports System.Resources
Imports DrateTix
Imports FMergeBusiness

Public Class clsOCIDescription
    Inherits clsData

#Region " Functions Overriding "
    ''' <summary>
    ''' These parameterless overrides hold no logic: the Boolean ones return False by default and
    ''' gf_RetrieveRecord returns Nothing, so callers use the overloads further down.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region

#Region " Functions Overloading "
    ''' <summary>
    ''' Returns True only if every check passes; each failure puts a resource message on the
    ''' offending control and stops at the first one found. sType "save" runs the field and
    ''' duplicate checks in the order code, description, subcategory, while any other value runs
    ''' only the in-use check for deletion. The key is passed through to the lookups so an edited
    ''' record is not compared against itself.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef sType As String, ByRef cboSubCategory As DrateTix.FMerge_LookUp, Optional ByRef sFinOtherDescriptionCode As String = "") As Boolean
        Dim sMessage As String
        Dim sWordChar As String

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If sType = "save" Then
                If txtCode.Text.Trim = "" Then
                    ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidOtherCategoryCode"))
                    gf_Validate = False
                    Exit Function
                End If

                If txtDescription.Text.Trim = "" Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                    gf_Validate = False
                    Exit Function
                End If

                ' The raw, untrimmed text is tested, so a leading or trailing space in the code
                ' fails here as well as an inner one, e.g. "AB 1" and "AB1 " both fail.
                sMessage = txtCode.Text
                If sMessage.Contains(" ") = True Then
                    ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                    gf_Validate = False
                    Exit Function
                End If

                ' Only the plain space character counts: " Rent" fails the front check and "Rent "
                ' the back check, while a tab at either end passes. The outer test is already
                ' known true because an empty description returned above.
                If txtDescription.Text.Trim <> "" Then
                    'Check space in front of description
                    sWordChar = txtDescription.Text.Substring(0, 1)
                    If sWordChar = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                        gf_Validate = False
                        Exit Function
                    End If

                    'Check space at backend of description
                    sWordChar = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                    If sWordChar = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If


                ' The lookup returns False when a matching row exists in the group, so False here
                ' means the code is already taken; a failed query also returns False and is
                ' reported the same way.
                If Not gf_RetrieveRecord(sFinOtherDescriptionCode, "code", txtCode.Text) Then 'Check Code
                    ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("RedundantName"))
                    gf_Validate = False
                    Exit Function
                End If

                If Not gf_RetrieveRecord(sFinOtherDescriptionCode, "Description", txtDescription.Text) Then 'Check Description
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("RedundantDescription"))
                    gf_Validate = False
                    Exit Function
                End If

                ' Checked after the database lookups, so a blank subcategory is only reported once
                ' the code and description have passed the uniqueness checks.
                If cboSubCategory.Text.Trim = "" Then
                    ErrorProvider.SetError(cboSubCategory, clsError.resourcesError.GetString("InvalidSubCat"))
                    gf_Validate = False
                    Exit Function
                End If

            Else
                ' Deletion is refused when the check procedure reports the record in use or raises
                ' an error; the message goes through the error handler rather than onto a control.
                If Not gf_DeleteChecking(sFinOtherDescriptionCode) Then
                    gclsError.gf_ErrorHandler("MainCategoryUsed", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                    gf_Validate = False
                End If
            End If

            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' True when no row in the current group matches sText in the column chosen by sType ("code"
    ''' picks OtherDescriptionCode, anything else Description); False when one does or the query
    ''' fails. A non-empty key excludes that record's own row, e.g. editing record 5 with its
    ''' unchanged code "A1" finds no other row and returns True. Apostrophes are doubled so they
    ''' stay inside the quoted SQL literal.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinOtherDescriptionCode As String, ByRef sType As String, ByRef sText As String) As Boolean
        'true - retrieve data, false - no data
        Dim ds As DataSet
        Dim sqlstr As String
        Dim dt As DataTable

        Try
            gf_RetrieveRecord = True

            If sFinOtherDescriptionCode = "" Then
                If sType = "code" Then
                    sqlstr = "SELECT * FROM Trx_OtherDescription WITH (NOLOCK) WHERE GroupCode='" & intGroupId & "' AND OtherDescriptionCode='" & sText.Replace("'", "''") & "'" 'needed to replace apostrophe for SQL
                Else
                    sqlstr = "SELECT * FROM Trx_OtherDescription WITH (NOLOCK) WHERE GroupCode='" & intGroupId & "' AND Description ='" & sText.Replace("'", "''") & "'" 'needed to replace apostrophe for SQL
                End If
            Else
                If sType = "code" Then
                    sqlstr = "SELECT * FROM Trx_OtherDescription WITH (NOLOCK) WHERE GroupCode='" & intGroupId & "' AND OtherDescriptionCode='" & sText.Replace("'", "''") & "' AND       Fin_OtherDescriptionCode<>'" & Replace(sFinOtherDescriptionCode, "'", "''") & "'" 'needed to replace apostrophe for SQL
                Else
                    sqlstr = "SELECT * FROM Trx_OtherDescription WITH (NOLOCK) WHERE GroupCode='" & intGroupId & "' AND Description ='" & sText.Replace("'", "''") & "' AND       Fin_OtherDescriptionCode<>'" & Replace(sFinOtherDescriptionCode, "'", "''") & "'" 'needed to replace apostrophe for SQL
                End If
            End If

            ' A result with no tables leaves the True set above, the same as an empty table.
            ds = clsConnection.gf_ExecuteDataset(sqlstr)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        gf_RetrieveRecord = False
                    End If
                    dt = Nothing
                End If
            End With
            ds = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function
#End Region

#Region " Individual Functions "
    ''' <summary>
    ''' Binds the summary grid to all descriptions of the current group. Also prepares the
    ''' subcategory lookup to list subcategories of the same group, returning Description as its
    ''' text.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef cboSubCategory As DrateTix.FMerge_LookUp) As Boolean
        Dim dsSearch As DataSet
        Dim sqlstr As String

        Try
            'Open Summary(DataGrid)
            sqlstr = "SELECT Fin_OtherDescriptionCode,OtherDescriptionCode, Description, GroupCode FROM Trx_OtherDescription WITH (NOLOCK) WHERE GroupCode ='" & intGroupId & "'"

            dsSearch = clsConnection.gf_ExecuteDataset(sqlstr)

            With dgvSummary.dgvData
                .DataSource = dsSearch.Tables(0)
                .Refresh()
                ' Column settings come after DataSource is set because the columns are generated
                ' from the bound table. The two key columns stay in the data but are hidden from
                ' view.
                .Columns("Fin_OtherDescriptionCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("OtherDescriptionCode").HeaderText = "Code"
                .Columns("Description").HeaderText = "Description"
                .Columns("OtherDescriptionCode").Width = 50
                .Columns("Description").Width = 400
            End With

            'Sub Category
            With cboSubCategory
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_OtherSubCategoryCode,OtherSubCategoryCode,Description FROM Trx_OtherSubCategory WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & intGroupId & "' "
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Loads one record by key for editing: its code, its description and the subcategory
    ''' description aliased as Descr. The inner join means a record whose subcategory row is missing
    ''' comes back with no rows; on error the handler runs and Nothing is returned.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinOtherDescriptionCode As String) As DataSet
        Dim sqlstr As String
        Try
            sqlstr = "SELECT OtherDescriptionCode,Trx_OtherDescription.Description,(Trx_OtherSubCategory.Description) As Descr " & _
                     " FROM Trx_OtherDescription WITH (NOLOCK) INNER JOIN Trx_OtherSubCategory WITH (NOLOCK) ON Trx_OtherDescription.Fin_OtherSubCategoryCode =  " & _
                     "Trx_OtherSubCategory.Fin_OtherSubCategoryCode WHERE Trx_OtherDescription.Fin_OtherDescriptionCode = '" & Replace(sFinOtherDescriptionCode, "'", "''") & "' AND " & _
                     "Trx_OtherDescription.GroupCode = '" & intGroupId & "'"

            Return clsConnection.gf_ExecuteDataset(sqlstr)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' An empty key selects the insert procedure, with a zero key and an output parameter for the
    ''' new key; otherwise the update procedure runs with the existing key. The audit entry is
    ''' written before the procedure runs; if it fails, nothing is saved and False is returned.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinOtherDescriptionCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboSubCategory As DrateTix.FMerge_LookUp, ByRef sFormName As String) As Boolean
        Dim picode As SqlClient.SqlParameter
        Dim pigroupcode As SqlClient.SqlParameter
        Dim pivarcode As SqlClient.SqlParameter
        Dim pivardesc As SqlClient.SqlParameter
        Dim pisubcat As SqlClient.SqlParameter
        Dim Fin_OtherDescriptionReturn As SqlClient.SqlParameter
        Dim sproc As String
        Dim sAuditTrialRemark As String
        Dim sCurrentCode As String


        Dim sOperation As String

        Try
            sOperation = ""
            sAuditTrialRemark = ""
            sCurrentCode = ""


            picode = New SqlClient.SqlParameter("@Fin_OtherDescriptionCode", SqlDbType.Int)
            pigroupcode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            pivarcode = New SqlClient.SqlParameter("@OtherDescriptionCode", SqlDbType.NVarChar, 20)
            pivardesc = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar)
            pisubcat = New SqlClient.SqlParameter("@FinOtherSubCategoryCode", SqlDbType.Int)
            Fin_OtherDescriptionReturn = New SqlClient.SqlParameter("@Fin_OtherDescriptionReturn", SqlDbType.Int)


            If sFinOtherDescriptionCode = "" Then
                sproc = "Finproc_Trx_OtherDescriptionInsert"
                Fin_OtherDescriptionReturn.Direction = ParameterDirection.Output
                Fin_OtherDescriptionReturn.Value = ""
                picode.Value = 0
                sOperation = "Insert"
            Else
                sCurrentCode = gf_RetrieveCode(sFinOtherDescriptionCode)
                ' The stored code is fetched before the update so the remark can show the old
                ' value, e.g. "A1" changed to "A2" gives Code has been change from "A1" to "A2";
                ' an unchanged code leaves the remark empty.
                If sCurrentCode <> txtCode.Text Then
                    'for audit trial
                    sAuditTrialRemark = "Code has been change from """ & sCurrentCode & """ to """ & txtCode.Text & """"
                    'end audit trial
                End If
                sproc = "Finproc_Trx_OtherDescriptionUpdate"
                picode.Value = sFinOtherDescriptionCode
                sOperation = "Update"
            End If

            pigroupcode.Value = intGroupId
            pivarcode.Value = txtCode.Text
            pivardesc.Value = txtDescription.Text
            ' The subcategory parameter takes the Fin_OtherSubCategoryCode value from the lookup,
            ' not its displayed Description.
            pisubcat.Value = cboSubCategory.Text("Fin_OtherSubCategoryCode")

            If gf_AuditTrialInsert(sFormName, , , , pivarcode.Value,,,,,,,,,sAuditTrialRemark, sOperation) = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' The output parameter is passed only on insert; on update Nothing takes its place.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sproc, picode, pigroupcode, pivarcode, pivardesc, pisubcat, IIf(sFinOtherDescriptionCode = "", Fin_OtherDescriptionReturn, Nothing))
            gf_SaveRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored OtherDescriptionCode for a key within the group. Gives an empty string
    ''' when no row matches or the query throws, so callers never see an exception from it.
    ''' </summary>
    Private Function gf_RetrieveCode(ByRef sFinCode As String) As String
        Dim ds As DataSet
        Dim sqlstr As String
        Dim dt As DataTable

        Try

            gf_RetrieveCode = ""
            ds = New DataSet

            sqlstr = "SELECT OtherDescriptionCode FROM Trx_OtherDescription WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_OtherDescriptionCode = '" & Replace(sFinCode, "'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(sqlstr)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        gf_RetrieveCode = dt.Rows(0)("OtherDescriptionCode")
                    End If
                    dt = Nothing
                End If
            End With
            ds = Nothing
        Catch ex As Exception
            gf_RetrieveCode = ""
        End Try
    End Function

    ''' <summary>
    ''' Deletes one record by key; an empty key exits at once and returns False by default. The code
    ''' is read before deletion because the audit entry records it and the row is gone afterwards;
    ''' an audit failure stops the delete.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinOtherDescriptionCode As String, ByRef sFormName As String) As Boolean
        Dim pi_FinOtherDescriptionCode As SqlClient.SqlParameter
        Dim sproc As String
        Dim sAuditTrialRemark As String
        Dim sCurrentCode As String

        Try
            sAuditTrialRemark = ""

            If sFinOtherDescriptionCode = "" Then
                Exit Function
            End If

            pi_FinOtherDescriptionCode = New SqlClient.SqlParameter("@Fin_OtherDescriptionCode", SqlDbType.Int)
            sproc = "Finproc_Trx_OtherDescriptionDelete"

            pi_FinOtherDescriptionCode.Value = sFinOtherDescriptionCode
            sCurrentCode = gf_RetrieveCode(sFinOtherDescriptionCode)

            If gf_AuditTrialInsert(sFormName, , , , sCurrentCode,,,,,,,,,,"Delete") = False Then
                gf_DeleteRecord = False
                Exit Function
            End If

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sproc, pi_FinOtherDescriptionCode)
            Return True
        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Asks the delete-check procedure whether the record is referenced: an output value above
    ''' zero, e.g. 3, or any exception gives False, and zero gives True. No message is shown here;
    ''' gf_Validate reports it.
    ''' </summary>
    Public Function gf_DeleteChecking(ByRef sFinOtherDescriptionCode As String) As Boolean
        Dim sProcSecurity As String
        Dim pi_SecCompanyID As SqlClient.SqlParameter
        Dim pi_sIntProductgroupID As SqlClient.SqlParameter
        Dim po_sFinID As SqlClient.SqlParameter

        Try
            sProcSecurity = "Finproc_Trx_OtherDescription_Delete_Check"

            gf_DeleteChecking = True

            pi_SecCompanyID = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            pi_sIntProductgroupID = New SqlClient.SqlParameter("@Fin_OtherDescriptionCode", SqlDbType.Int)
            po_sFinID = New SqlClient.SqlParameter("@IntRtnValue", SqlDbType.Int)

            pi_SecCompanyID.Value = intGroupId
            pi_sIntProductgroupID.Value = sFinOtherDescriptionCode

            po_sFinID.Direction = ParameterDirection.Output
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcSecurity, pi_SecCompanyID, pi_sIntProductgroupID, po_sFinID)

            If po_sFinID.Value > 0 Then
                gf_DeleteChecking = False
            End If

        Catch ex As Exception
            gf_DeleteChecking = False

        End Try
    End Function

    ''' <summary>
    ''' blnIsSave True checks the save permission of the OCISetup form for the user's group, and
    ''' False checks the delete permission; an exception is reported and gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("OCISetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("OCISetup", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateUserSecurities = False
        End Try
    End Function

#End Region

End Class
