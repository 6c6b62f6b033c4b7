' Maintains industry groups for the current company: a header row in M_IndustryGroup_Main and
' detail rows in M_IndustryGroup_Details, one per industry placed in the group. Form setup fills a
' summary grid of the company's groups and a checkbox grid of industries that are still free.
' Loading a group rebuilds that grid for editing and returns its header or detail rows.
' gf_Validate checks the inputs before gf_SaveRecord writes an audit entry, inserts or updates the
' header and then rewrites every detail row. Every query is scoped by gCompanyCode, and validate
' and save depend on the "Select", "Fin_IndustriesCode" and "Description" columns that
' RetrieveIndustries builds; Option Strict Off lets untyped cell and parameter values be compared
' directly with True and 0.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports DrateTix

''' <summary>
''' The base overrides below have empty bodies, so they return their default value; the work is done
''' by the Overloads further down, which take the form's controls.
''' </summary>
Public Class clsIndustyGroup
    Inherits FMergeBusiness.clsData
#Region "Parent Function"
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
#End Region
    ''' <summary>
    ''' Prepares the form: it caps the code length, loads the company's groups through
    ''' Finproc_M_IndustryGroupSelect into the summary grid, and then builds the industry checkbox
    ''' grid in "New" mode. Errors go to the shared error handler, which is told to show them.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef dgvSelectIndustry As FMerge_DataGridView, ByRef txtIndustryGroupCode As FMerge_TextBox) As Boolean
        Try
            Dim dsDetail As System.Data.DataSet
            Dim SqlParam_GroupCode As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sSqlStatement As String

            txtIndustryGroupCode.MaxLength = MaxLenIndustryGrpCode

            sSqlStatement = "Finproc_M_IndustryGroupSelect"

            SqlParam_GroupCode.Value = gCompanyCode
            dsDetail = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                    sSqlStatement, _
                                                    SqlParam_GroupCode)
            dgvSummary.dgvData.DataSource = dsDetail.Tables(0)
            dgvSummary.dgvData.Refresh()
            ' The internal key column stays in the bound table but is hidden; only the user-facing
            ' code is shown, with a readable header and a fixed width.
            dgvSummary.dgvData.Columns("Fin_IndustryGroupCode").Visible = False
            dgvSummary.dgvData.Columns("IndustryGroupCode").HeaderText = "Industry Group Code"
            dgvSummary.dgvData.Columns("IndustryGroupCode").Width = 170
            RetrieveIndustries(dgvSelectIndustry, "New")
            dgvSelectIndustry.ReadOnly = False
            dgvSelectIndustry.Columns("Description").ReadOnly = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFormName As String) As Boolean

        Try
            Dim sSqlStatement As String

            gf_DeleteRecord = True
            ' An empty key means no record is selected; the function exits at once and still
            ' reports True.
            If sFinCode = "" Then Exit Function

            Dim sOldValue As String = ""
            Dim SqlParam_GroupCode As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim SqlParam_FinCode As New System.Data.SqlClient.SqlParameter("@Fin_IndustryGroupCode", SqlDbType.Int)
            Dim SqlParam_ResultReturn As New System.Data.SqlClient.SqlParameter("@ResultRtn", SqlDbType.Int)
            sSqlStatement = "Finproc_M_IndustryGroupDelete"
            SqlParam_GroupCode.Value = gCompanyCode
            SqlParam_FinCode.Value = sFinCode
            SqlParam_ResultReturn.Direction = ParameterDirection.Output

            ' The user-facing code must be read before the delete, because the row is gone
            ' afterward. The lookup gives an empty string if no row matches or the query fails.
            sOldValue = gf_RetrieveRecord(sFinCode)
            ' If the audit insert fails, the function returns False and the record is left
            ' untouched.
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sOldValue, "", "", "", "", "", "", "", "", "", "Delete", False, "") Then
                gf_DeleteRecord = False
                Exit Function
            End If

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                    sSqlStatement, _
                                                    SqlParam_GroupCode, SqlParam_FinCode, SqlParam_ResultReturn)

            ' A zero from the procedure counts as failure and any other value as success; for
            ' example 1 gives True.
            If SqlParam_ResultReturn.Value = 0 Then
                gf_DeleteRecord = False
            Else
                gf_DeleteRecord = True
            End If
        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
    ''' <summary>
    ''' Looks up the trimmed user-facing code for an internal key within the current company. It
    ''' returns an empty string when there is no match, and also on any exception, which is not
    ''' passed to the error handler.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String

        Try
            gf_RetrieveRecord = ""
            Dim dsState As New System.Data.DataSet
            Dim sSqlStatement As String
            Dim SqlParam_FinCode As New System.Data.SqlClient.SqlParameter("@Fin_IndustryGroupCode", SqlDbType.NVarChar)
            ' A Nothing key is turned into an empty string, so the parameter always carries a
            ' value.
            SqlParam_FinCode.Value = If(sFinCode, "")

            sSqlStatement = "SELECT IndustryGroupCode " & _
                            "FROM M_IndustryGroup_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' " & _
                            "AND Fin_IndustryGroupCode = @Fin_IndustryGroupCode"

            dsState = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSqlStatement, SqlParam_FinCode)

            With dsState
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = Trim(.Rows(0)("IndustryGroupCode"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function
    ''' <summary>
    ''' Saves a group. An empty sFinCode inserts a new header and any other key updates the existing
    ''' one; an audit entry is written before the header call. Afterward all detail rows for the key
    ''' are deleted and one is re-inserted for each ticked grid row. True is returned only after
    ''' every detail insert has run; on an exception the handler is called and the default False is
    ''' returned.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvSelectIndustry As FMerge_DataGridView, ByRef sFinCode As String, ByRef sCode As String, ByRef sDesc As String, _
                                    ByRef sFormName As String) As Boolean

        Try
            Dim sAutoSysGenFld As String = ""
            Dim sNewValue As String = ""
            Dim sOldValue As String = ""
            Dim SqlParam_GroupCode As New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim SqlParam_FinCode As New System.Data.SqlClient.SqlParameter("@Fin_IndustryGroupCode", SqlDbType.Int)
            Dim SqlParam_Code As New System.Data.SqlClient.SqlParameter("@IndustryGroupCode", SqlDbType.NVarChar, 20)
            Dim SqlParam_Desc As New System.Data.SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim SqlParam_LoginId As New System.Data.SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            Dim SqlParam_FinCodeReturn As New System.Data.SqlClient.SqlParameter("@Fin_IndustryGroupCodeReturn", SqlDbType.Int)
            Dim SqlParam_Fin_IndustriesCode As New System.Data.SqlClient.SqlParameter("@IndustriesCode", SqlDbType.Int)

            Dim sSqlStatement As String
            Dim sSQL As String
            Dim iCount As Integer

            If sFinCode = "" Then
                sSqlStatement = "Finproc_M_IndustryGroup_MainInsert"
                SqlParam_FinCodeReturn.Direction = ParameterDirection.Output
                ' For an insert, @Fin_IndustryGroupCode is sent as 0 and the new key is expected
                ' back through the output parameter.
                SqlParam_FinCodeReturn.Value = ""
                SqlParam_FinCode.Value = 0
                sAutoSysGenFld = "Insert"
            Else
                ' When the stored code differs from the new one, a change note is built: old "A1"
                ' and new "B2" gives Industry group code has been change from "A1" to "B2". An
                ' unchanged code leaves sNewValue empty.
                sOldValue = gf_RetrieveRecord(sFinCode)
                If sOldValue <> sCode Then
                    sNewValue = "Industry group code has been change from """ & sOldValue & """ to """ & sCode & """"
                End If
                sSqlStatement = "Finproc_M_IndustryGroup_MainUpdate"
                ' On an update, the key travels as an input through @Fin_IndustryGroupCodeReturn;
                ' @Fin_IndustryGroupCode gets no value on this path.
                SqlParam_FinCodeReturn.Value = sFinCode
                sAutoSysGenFld = "Update"
            End If


            SqlParam_GroupCode.Value = gCompanyCode
            SqlParam_Code.Value = sCode
            SqlParam_Desc.Value = sDesc
            SqlParam_LoginId.Value = gLoginId

            ' The audit row records the new code, the change note and whether this was an Insert
            ' or an Update. If it fails, nothing is written to the group tables.
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", SqlParam_Code.Value, "", "", "", "", "", "", "", "", sNewValue, sAutoSysGenFld, False, "") Then
                gf_SaveRecord = False
                Exit Function
            End If

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                    sSqlStatement, _
                                                    SqlParam_FinCode, _
                                                    SqlParam_GroupCode, _
                                                    SqlParam_Code, _
                                                    SqlParam_Desc, _
                                                    SqlParam_LoginId, _
                                                    SqlParam_FinCodeReturn)

            'Delete existing detail records of the industry group if any
            Dim SqlParam_DeleteFinCode As New System.Data.SqlClient.SqlParameter("@Fin_IndustryGroupCode", SqlDbType.NVarChar)
            ' The detail delete uses the key the insert returned, or the existing key on an
            ' update. Prefixing "" turns the value into a string for the NVarChar parameter.
            SqlParam_DeleteFinCode.Value = "" & IIf(sFinCode = "", SqlParam_FinCodeReturn.Value, sFinCode)
            sSQL = "DELETE FROM M_IndustryGroup_Details WHERE Fin_IndustryGroupCode=@Fin_IndustryGroupCode"
            ' Detail rows are replaced as a whole rather than compared, so an industry unticked in
            ' the grid drops out of the group.
            clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, SqlParam_DeleteFinCode)

            ' Picks the key for the detail inserts: the returned value when there is one,
            ' otherwise sFinCode. On an update both hold the same key.
            If Not SqlParam_FinCodeReturn.Value = Nothing Then
                SqlParam_FinCode.Value = SqlParam_FinCodeReturn.Value
            Else
                SqlParam_FinCode.Value = sFinCode
            End If
            sSqlStatement = "Finproc_M_IndustryGroup_DetailsInsert"
            ' One Finproc_M_IndustryGroup_DetailsInsert call is made per ticked row, reusing the
            ' same key parameter and overwriting the industry parameter each time.
            For iCount = 0 To dgvSelectIndustry.Rows.Count - 1
                ' A checkbox the user never touched holds Nothing, which does not equal True, so
                ' that row is skipped.
                If dgvSelectIndustry.Rows(iCount).Cells("Select").Value = True Then
                    SqlParam_Fin_IndustriesCode.Value = dgvSelectIndustry.Rows(iCount).Cells("Fin_IndustriesCode").Value

                    clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSqlStatement, SqlParam_FinCode, SqlParam_Fin_IndustriesCode)
                End If
            Next
            gf_SaveRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' With sType "Main" this returns the group's header row for the current company. Any other
    ''' value first rebuilds the checkbox grid in "Edit" mode and then returns the group's detail
    ''' rows, so the caller can tick the industries already in it; the ticking itself is not done
    ''' here. Nothing is returned on error.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvSelectIndustry As FMerge_DataGridView, ByRef sFinCode As String, ByRef sType As String) As System.Data.DataSet
        Dim sSqlStatement As String
        Try
            Dim SqlParam_FinCode As New System.Data.SqlClient.SqlParameter("@Fin_IndustryGroupCode", SqlDbType.NVarChar)
            SqlParam_FinCode.Value = If(sFinCode, "")
            If sType = "Main" Then
                sSqlStatement = "SELECT * " & _
                                "FROM M_IndustryGroup_Main WITH (NOLOCK) WHERE Fin_IndustryGroupCode = @Fin_IndustryGroupCode " & _
                                "AND GroupCode = '" & gCompanyCode & "'"

                gf_RetrieveRecord = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSqlStatement, SqlParam_FinCode)
            Else
                RetrieveIndustries(dgvSelectIndustry, "Edit", sFinCode)
                sSqlStatement = "SELECT * FROM M_IndustryGroup_Details WITH (NOLOCK) WHERE Fin_IndustryGroupCode = @Fin_IndustryGroupCode"
                gf_RetrieveRecord = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSqlStatement, SqlParam_FinCode)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Runs its checks in order and stops at the first failure, so only one error marker is set at
    ''' a time. The checks are: code present, description present, grid not empty, no leading or
    ''' trailing space in either field, code unique in the company, at least one industry ticked,
    ''' and, for a new group only, no ticked industry already in a group.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtIndustryGroupCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, _
                                    ByRef dgvSelectIndustry As FMerge_DataGridView, ByRef sFinCode As String) As Boolean
        Try
            Dim iCount As Integer
            Dim iFlag As Integer
            Dim dsDetail As System.Data.DataSet
            Dim sSqlStatement As String
            Dim sCheckStr As String
            ErrorProvider.Clear()
            gf_Validate = True

            If txtIndustryGroupCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtIndustryGroupCode, clsError.resourcesError.GetString("InvalidIndustryGroupCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            End If

            If dgvSelectIndustry.Rows.Count = 0 Then
                ErrorProvider.SetError(dgvSelectIndustry, clsError.resourcesError.GetString("InvalidDgvBlank"))
                gf_Validate = False
                Exit Function
            End If

            ' The blank checks above guarantee non-empty text, so Substring cannot go out of range
            ' here. Only a literal space is tested: " AB" fails as SpaceInFront and "AB " as
            ' SpaceAtBack.
            If Not txtIndustryGroupCode.Text.Trim = "" Then
                sCheckStr = txtIndustryGroupCode.Text.Substring(0, 1)
                If sCheckStr = " " Then
                    ErrorProvider.SetError(txtIndustryGroupCode, clsError.resourcesError.GetString("SpaceInFrontCode"))
                    gf_Validate = False
                    Exit Function
                Else
                    sCheckStr = txtIndustryGroupCode.Text.Substring(txtIndustryGroupCode.Text.Length - 1, 1)
                    If sCheckStr = " " Then
                        ErrorProvider.SetError(txtIndustryGroupCode, clsError.resourcesError.GetString("SpaceAtBackCode"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End If

            If Not txtDescription.Text.Trim = "" Then
                sCheckStr = txtDescription.Text.Substring(0, 1)
                If sCheckStr = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                Else
                    sCheckStr = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                    If sCheckStr = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End If

            Dim SqlParam_Code As New System.Data.SqlClient.SqlParameter("@IndustryGroupCode", SqlDbType.NVarChar)
            SqlParam_Code.Value = txtIndustryGroupCode.Text
            Dim SqlParam_FinCode As New System.Data.SqlClient.SqlParameter("@Fin_IndustryGroupCode", SqlDbType.NVarChar)
            SqlParam_FinCode.Value = If(sFinCode, "")
            ' Excluding the group's own key stops an edit that keeps its code from being flagged
            ' as a duplicate. For a new group the key is "", so every existing row with the same
            ' code counts.
            dsDetail = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                            "SELECT * FROM M_IndustryGroup_Main WITH (NOLOCK) " & _
                            "WHERE GroupCode='" & gCompanyCode & "' AND " & _
                            "IndustryGroupCode=@IndustryGroupCode AND " & _
                            "Fin_IndustryGroupCode<>@Fin_IndustryGroupCode ", _
                            SqlParam_Code, SqlParam_FinCode)

            If dsDetail.Tables(0).Rows.Count > 0 Then
                ErrorProvider.SetError(txtIndustryGroupCode, clsError.resourcesError.GetString("RedundantName"))
                gf_Validate = False
                Exit Function
            End If

            iFlag = 0
            ' Stops at the first ticked row; one is enough to pass this check.
            For iCount = 0 To dgvSelectIndustry.Rows.Count - 1
                If dgvSelectIndustry.Rows(iCount).Cells("Select").Value = True Then
                    iFlag = 1
                    Exit For
                End If
            Next
            If iFlag = 0 Then
                ErrorProvider.SetError(dgvSelectIndustry, clsError.resourcesError.GetString("InvalidSelectIndustry"))
                gf_Validate = False
                Exit Function
            End If

            ' Only new groups are checked here; each ticked industry is looked up in the details
            ' table by its key alone, and any existing row blocks the save.
            If sFinCode = "" Then
                For iCount = 0 To dgvSelectIndustry.Rows.Count - 1
                    If dgvSelectIndustry.Rows(iCount).Cells("Select").Value = True Then
                        Dim SqlParam_IndustriesCode As New System.Data.SqlClient.SqlParameter("@Fin_IndustriesCode", SqlDbType.NVarChar)
                        SqlParam_IndustriesCode.Value = "" & dgvSelectIndustry.Rows(iCount).Cells("Fin_IndustriesCode").Value
                        sSqlStatement = "SELECT * FROM M_IndustryGroup_Details WITH (NOLOCK) WHERE Fin_IndustriesCode=@Fin_IndustriesCode"
                        ' The previous result set is disposed before the variable is reassigned
                        ' for the next lookup.
                        dsDetail.Dispose()
                        dsDetail = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSqlStatement, SqlParam_IndustriesCode)
                        If dsDetail.Tables(0).Rows.Count > 0 Then
                            ErrorProvider.SetError(dgvSelectIndustry, clsError.resourcesError.GetString("IndustryExisting"))
                            gf_Validate = False
                            Exit Function
                        End If
                    End If
                Next
            End If
            ' Reaching this line means every check passed, so True is returned.
            Return gf_Validate
        Catch ex As Exception
            ' Any exception is reported with the error handler's flag set to False and counts as
            ' failed validation.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the selectable industry grid for the company, leaving out the four listed
    ''' IndustriesCode values. "New" leaves out industries found in M_IndustryGroup_Details; any
    ''' other type sets aside the detail rows of the group being edited, so its own industries
    ''' appear again. An unbound "Select" checkbox column is then appended, and the loaded DataSet
    ''' is returned, or Nothing on error.
    ''' </summary>
    Public Function RetrieveIndustries(ByRef dgvSelectIndustry As FMerge_DataGridView, ByRef sType As String, Optional ByRef sIndustryGroupCode As String = "") As System.Data.DataSet
        Dim dsIndustry As System.Data.DataSet
        Dim sSqlStatement As String
        Try

            ' Clearing the columns first removes the "Select" column from an earlier call, so it
            ' is not added twice when the grid is reloaded.
            dgvSelectIndustry.Columns.Clear()

            If sType = "New" Then
                ' The NOT EXISTS subquery leaves out industries that have a detail row, given a
                ' header row for this company; the outer filters keep the company's industries and
                ' sort them by description.
                sSqlStatement = "SELECT Fin_IndustriesCode,Description " & _
                                "FROM M_Industries WITH (NOLOCK) " & _
                                "WHERE NOT Exists (SELECT 1 FROM M_IndustryGroup_Details WITH (NOLOCK), M_IndustryGroup_Main WITH (NOLOCK) " & _
                                "WHERE M_IndustryGroup_Details.Fin_IndustriesCode=M_Industries.Fin_IndustriesCode " & _
                                "AND M_IndustryGroup_Main.GroupCode='" & gCompanyCode & "') " & _
                                "AND M_Industries.GroupCode='" & gCompanyCode & "' " & _
                                "AND M_Industries.IndustriesCode NOT IN ('DS','UNA','UNC','ADJ') order by Description"

                dsIndustry = clsConnection.gf_ExecuteDataset(sSqlStatement)
            Else
                ' This differs from "New" only by the Fin_IndustryGroupCode <> condition, which
                ' ignores detail rows that belong to the group being edited.
                sSqlStatement = "SELECT Fin_IndustriesCode,Description " & _
                                "FROM M_Industries WITH (NOLOCK) " & _
                                "WHERE NOT Exists (SELECT 1 FROM M_IndustryGroup_Details WITH (NOLOCK), M_IndustryGroup_Main WITH (NOLOCK) " & _
                                "WHERE M_IndustryGroup_Details.Fin_IndustriesCode=M_Industries.Fin_IndustriesCode " & _
                                "AND M_IndustryGroup_Main.GroupCode='" & gCompanyCode & "'" & _
                                "AND M_IndustryGroup_Details.Fin_IndustryGroupCode<>@Fin_IndustryGroupCode) " & _
                                "AND M_Industries.GroupCode='" & gCompanyCode & "' " & _
                                "AND M_Industries.IndustriesCode NOT IN ('DS','UNA','UNC','ADJ') order by Description"
                Dim SqlParam_FinCode As New System.Data.SqlClient.SqlParameter("@Fin_IndustryGroupCode", SqlDbType.NVarChar)
                SqlParam_FinCode.Value = If(sIndustryGroupCode, "")
                dsIndustry = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSqlStatement, SqlParam_FinCode)
            End If

            dgvSelectIndustry.DataSource = dsIndustry.Tables(0)
            dgvSelectIndustry.Refresh()

            dgvSelectIndustry.Columns("Fin_IndustriesCode").Visible = False
            dgvSelectIndustry.Columns("Description").HeaderText = "Industry Description"

            With dgvSelectIndustry
                ' A two-state checkbox, so a ticked cell holds True; save and validate compare
                ' against that value.
                Dim iCheckBoxCol As New DataGridViewCheckBoxColumn()
                iCheckBoxCol.HeaderText = "Select"
                iCheckBoxCol.Name = "Select"
                iCheckBoxCol.ThreeState = False
                iCheckBoxCol.ReadOnly = False
                .Columns.Add(iCheckBoxCol)
            End With

            dgvSelectIndustry.ReadOnly = False
            ' Only the description is read-only, so the checkbox stays the single editable cell in
            ' each row.
            dgvSelectIndustry.Columns("Description").ReadOnly = True
            dgvSelectIndustry.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect

            RetrieveIndustries = dsIndustry
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            RetrieveIndustries = Nothing
        End Try

    End Function

    ''' <summary>
    ''' A shared overload that returns the distinct industry keys linked to any entity of the
    ''' current company, by joining entity industries to entity headers on their key. It gives
    ''' Nothing after reporting an error.
    ''' </summary>
    Public Shared Function RetrieveIndustries() As System.Data.DataSet
        Dim dsIndustry As System.Data.DataSet
        Dim sSqlStatement As String
        Try
            sSqlStatement = "SELECT DISTINCT M_Entity_Details_Industries.Fin_IndustriesCode " & _
                            "FROM M_Entity_Details_Industries WITH (NOLOCK) " & _
                            "INNER JOIN M_Entity_Main WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code=M_Entity_Details_Industries.Fin_Entity_Main_Code " & _
                            "WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "'"

            dsIndustry = clsConnection.gf_ExecuteDataset(sSqlStatement)

            RetrieveIndustries = dsIndustry

        Catch ex As Exception
            RetrieveIndustries = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' A true flag checks the save permission and a false one checks the delete permission, both
    ''' for the "SegmentSetup" form and the current UserGroupId. Any exception yields False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try

            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("SegmentSetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("SegmentSetup", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
End Class
