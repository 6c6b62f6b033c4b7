' Maintains the industry list of the current company group. Each industry has an internal
' Fin_IndustriesCode, a user-facing IndustriesCode and a description. gf_IntializeForm fills a
' summary grid from a stored procedure. gf_Validate checks blanks, edge spaces and duplicate
' codes. gf_SaveRecord inserts when no Fin code is given and updates otherwise. gf_DeleteRecord
' removes by Fin code. Both save and delete write an audit entry before calling their stored
' procedure and give up without changing data if that audit insert fails. Delete uses
' gf_RetrieveCode to turn a Fin code into the readable code that it logs.
' gf_ValidateUserSecurities checks save or delete permission for the "SegmentSetup" form.
Imports DrateTix
Public Class clsIndustries
    Inherits clsData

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

    ''' <summary>
    ''' Binds the first returned table directly to the grid. If the procedure returns no table,
    ''' Tables(0) throws and the handler below receives it.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                    ByRef txtIndustryCode As DrateTix.FMerge_TextBox) As Boolean
        Dim sSQLLookUp As String
        Dim DSresult As DataSet
        Dim sParamGroupCode As SqlClient.SqlParameter

        Try
            sParamGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            With txtIndustryCode
                ' Limits typing to MaxLenIndustriesCode characters. The save procedure receives
                ' the code as NChar(20).
                .MaxLength = MaxLenIndustriesCode
            End With

            sSQLLookUp = "Finproc_M_IndustrySelect"
            sParamGroupCode.Value = gCompanyCode
            DSresult = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                           sSQLLookUp, _
                                                           sParamGroupCode)
            dgvSummary.dgvData.DataSource = DSresult.Tables(0)
            dgvSummary.dgvData.Refresh()
            ' Fin_IndustriesCode stays in the bound table but is hidden; only the readable code
            ' and other columns are shown.
            dgvSummary.dgvData.Columns("Fin_IndustriesCode").Visible = False
            dgvSummary.dgvData.Columns("IndustriesCode").HeaderText = "Industries Code"
            dgvSummary.dgvData.Columns("IndustriesCode").Width = 170
            ' Set only after binding and column setup all succeed; an exception leaves the result
            ' False.
            gf_IntializeForm = True


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when nothing was selected, so an empty sFinCode is treated as a no-op rather
    ''' than a failure.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFormName As String) As Boolean
        Try
            gf_DeleteRecord = True
            If sFinCode = "" Then Exit Function
            Dim sSQLDesc, strProcedureName As String
            Dim ParamGroupCode, ParamFin_IndustryCode, ParamResultReturn As System.Data.SqlClient.SqlParameter

            Dim sIndustryCode As String
            sSQLDesc = ""
            ParamGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ParamFin_IndustryCode = New SqlClient.SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            ParamResultReturn = New SqlClient.SqlParameter("@ResultRtn", SqlDbType.Int)

            strProcedureName = "Finproc_M_IndustryDelete"
            ParamGroupCode.Value = gCompanyCode
            ParamFin_IndustryCode.Value = sFinCode
            ' The delete procedure reports its outcome through @ResultRtn, which is read back
            ' after execution.
            ParamResultReturn.Direction = ParameterDirection.Output
            ' The readable code is fetched ahead of the delete so that the audit entry records it
            ' while the row can still be read.
            sIndustryCode = gf_RetrieveCode(sFinCode)
            If gf_AuditTrialInsert(sFormName, "", "", "", sIndustryCode, _
            "", "", "", "", "", "", "", "", "", "Delete", False, "") = False Then
                ' Audit failure aborts before the delete runs. No transaction is opened here, so
                ' nothing needs rolling back.
                Return False
            End If
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                      strProcedureName, ParamGroupCode, ParamFin_IndustryCode, ParamResultReturn)
            ' A result of 0 means the delete reported failure; any other value, for example 1,
            ' returns True.
            If ParamResultReturn.Value = 0 Then
                gf_DeleteRecord = False
            Else
                gf_DeleteRecord = True
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_DeleteRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Returns the trimmed IndustriesCode for a Fin code in the current group. It returns an empty
    ''' string when no row matches or any error occurs, and errors are swallowed rather than
    ''' reported. For example, a stored value "AGR   " comes back as "AGR".
    ''' </summary>
    Private Function gf_RetrieveCode(ByRef sFinCode As String) As String
        Dim sSQL As String
        Dim DsResult As DataSet
        gf_RetrieveCode = ""
        Try
            DsResult = New DataSet

            sSQL = "SELECT IndustriesCode FROM M_Industries WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_IndustriesCode = @FinIndustriesCode"
            Dim ParamGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.NVarChar, 50)
            Dim ParamFinCode As New SqlClient.SqlParameter("@FinIndustriesCode", SqlDbType.NVarChar, 50)
            ' If() replaces a Nothing value with an empty string so neither parameter is sent as
            ' null.
            ParamGroupCode.Value = If(gCompanyCode, "")
            ParamFinCode.Value = If(sFinCode, "")

            DsResult = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, ParamGroupCode, ParamFinCode)

            With DsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveCode = Trim(.Rows(0).Item("IndustriesCode"))
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveCode = ""
        End Try
    End Function

    ''' <summary>
    ''' An empty sFinCode selects the insert procedure; any other value selects update of that
    ''' record. The audit is written before the procedure, and failure to audit returns False with
    ''' nothing saved.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef sCode As String, ByRef sDesc As String, ByRef sFormName As String) As Boolean

        Try
            Dim sCodeOld As String = ""

            ' Save Procedure create parameter
            Dim ParamGroupCode, ParamFin_IndustriesCode, ParamCode, ParamDesc, ParamLoginId, ParamResultReturn As System.Data.SqlClient.SqlParameter

            ParamGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ParamFin_IndustriesCode = New SqlClient.SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            ParamCode = New SqlClient.SqlParameter("@IndustriesCode", SqlDbType.NChar, 20)
            ParamDesc = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            ParamLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            ParamResultReturn = New SqlClient.SqlParameter("@FinIndustriesCodeReturn", SqlDbType.Int)

            Dim sFinIndustriesCode, sIndustryCode, sActionType As String
            If sFinCode = "" Then
                sFinIndustriesCode = "Finproc_M_IndustryInsert"
                ParamResultReturn.Direction = ParameterDirection.Output
                ' On insert the new id is delivered through this output parameter, and the Fin
                ' code input is fixed at 0.
                ParamResultReturn.Value = ""
                ParamFin_IndustriesCode.Value = 0
                sActionType = "Insert"
            Else
                sIndustryCode = gf_RetrieveCode(sFinCode)
                ' Records a rename for the audit trail. For example, stored "AGR" saved as "AGRI"
                ' gives: Industry code has been change from "AGR" to "AGRI". An unchanged code
                ' leaves sCodeOld empty.
                If sIndustryCode <> sCode Then
                    sCodeOld = "Industry code has been change from """ & sIndustryCode & """ to """ & sCode & """"
                End If

                sFinIndustriesCode = "Finproc_M_IndustryUpdate"
                ParamFin_IndustriesCode.Value = sFinCode
                sActionType = "Update"
            End If
            ParamGroupCode.Value = gCompanyCode
            ParamCode.Value = sCode
            ParamDesc.Value = sDesc
            ParamLoginId.Value = gLoginId

            ' The audit entry is keyed on the new code, with sActionType "Insert" or "Update" and
            ' the rename note if any.
            If gf_AuditTrialInsert(sFormName, "", "", "", ParamCode.Value, "", "", _
                                   "", "", "", "", _
                                   "", "", sCodeOld, sActionType, False, "") = False Then
                Return False
            End If

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                              sFinIndustriesCode, _
                                              ParamGroupCode, _
                                              ParamFin_IndustriesCode, _
                                              ParamCode, _
                                              ParamDesc, _
                                              ParamLoginId, IIf(sFinCode = "", ParamResultReturn, Nothing))
            gf_SaveRecord = True

        Catch ex As Exception
            ' The result was never set to True, so an exception makes the method return False.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the full M_Industries row for the Fin code within the current group, or Nothing
    ''' after reporting an error.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As System.Data.DataSet
        Try
            Dim sSQL As String
            sSQL = "SELECT * FROM M_Industries WITH (NOLOCK) WHERE Fin_IndustriesCode = @FinIndustriesCode AND GroupCode = @GroupCode"
            Dim ParamFinCode As New SqlClient.SqlParameter("@FinIndustriesCode", SqlDbType.NVarChar, 50)
            Dim ParamGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.NVarChar, 50)
            ParamFinCode.Value = If(sFinCode, "")
            ParamGroupCode.Value = If(gCompanyCode, "")

            gf_RetrieveRecord = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, ParamFinCode, ParamGroupCode)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks run in order and stop at the first failure, so only one control is flagged at a time.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                 ByRef txtIndustryCode As DrateTix.FMerge_TextBox, _
                                 ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                 ByRef sFinCode As String) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If txtIndustryCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtIndustryCode, resourcesError.GetString("InvalidIndustriesCode"))
                Return False
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidRegionDescription"))
                Return False
            End If
            ' The earlier trimmed-empty checks guarantee at least one character, so both Substring
            ' calls are in range. For example, " AGR" fails the front check and "AGR " fails the
            ' back check.
            Dim s, ss As String
            If txtIndustryCode.Text.Trim <> "" Then
                s = txtIndustryCode.Text.Substring(0, 1)
                If s = " " Then
                    ErrorProvider.SetError(txtIndustryCode, resourcesError.GetString("SpaceInFrontCode"))
                    Return False
                End If
                s = txtIndustryCode.Text.Substring(txtIndustryCode.Text.Length - 1, 1)
                If s = " " Then
                    ErrorProvider.SetError(txtIndustryCode, resourcesError.GetString("SpaceAtBackCode"))
                    Return False
                End If
            End If
            If txtDescription.Text.Trim <> "" Then
                ss = txtDescription.Text.Substring(0, 1)
                If ss = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If
                ss = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If ss = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If

            Dim sSQL As String
            Dim DsResult As DataSet
            ' Looks for another record in the same group with the same code. On update the
            ' record's own Fin code is excluded, so saving without renaming is not reported as a
            ' duplicate.
            sSQL = "SELECT * FROM M_Industries WITH (NOLOCK) WHERE GroupCode=@GroupCode AND IndustriesCode=@IndustriesCode" _
                         & " AND Fin_IndustriesCode<>@FinIndustriesCode "
            Dim ParamGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.NVarChar, 50)
            Dim ParamIndustriesCode As New SqlClient.SqlParameter("@IndustriesCode", SqlDbType.NVarChar, 100)
            Dim ParamFinCode As New SqlClient.SqlParameter("@FinIndustriesCode", SqlDbType.NVarChar, 50)
            ParamGroupCode.Value = If(gCompanyCode, "")
            ParamIndustriesCode.Value = txtIndustryCode.Text
            ParamFinCode.Value = If(sFinCode, "")
            DsResult = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, ParamGroupCode, ParamIndustriesCode, ParamFinCode)
            ' Any matching row means the code is already taken by a different industry.
            If DsResult.Tables(0).Rows.Count > 0 Then
                ErrorProvider.SetError(txtIndustryCode, resourcesError.GetString("RedundantName"))
                Return False
            End If
            gf_Validate = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Both branches call with "SegmentSetup" first and UserGroupId second. In the delete branch
    ''' the local names are swapped relative to the save branch, but the argument values are in the
    ''' same order. UserGroupId is then assigned back from the local that held it.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Dim sFormName As String
        Dim sGroupID As String
        Try
            ' Starts as True, but each branch replaces it with the permission call's result; an
            ' exception returns False.
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                sFormName = "SegmentSetup"
                sGroupID = UserGroupId
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(sFormName, sGroupID)
                UserGroupId = sGroupID
            Else
                sGroupID = "SegmentSetup"
                sFormName = UserGroupId
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(sGroupID, sFormName)
                UserGroupId = sFormName
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

End Class
