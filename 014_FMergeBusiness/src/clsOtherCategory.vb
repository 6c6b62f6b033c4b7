' Manages "other category" rows in Trx_OtherCategory for the current company (gCompanyCode): it
' fills a summary grid and a type lookup, validates form input, saves through insert or update
' stored procedures, and deletes. A form is expected to check permissions with
' gf_ValidateUserSecurities and call gf_Validate before gf_SaveRecord or gf_DeleteRecord.
' Validation uses the private string-based gf_RetrieveRecord for duplicate checks and
' gf_DeleteChecking for usage checks. An empty sFinOtherCategoryCode means a new record and a
' non-empty one means an existing record. Save and delete both write an audit trail entry first
' and stop if that write fails.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Public Class clsOtherCategory
    Inherits clsData

    ''' <summary>
    ''' The parameterless overrides have empty bodies, so each returns its type's default (False, or
    ''' Nothing for the dataset); the record logic is in the parameterised overloads below.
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

    ''' <summary>
    ''' When sType is "save", the field checks run in a fixed order and return at the first failure,
    ''' so at most one ErrorProvider marker shows. Any other sType is treated as a delete and runs
    ''' only the usage check. Pass an empty sFinOtherCategoryCode for a new record so the duplicate
    ''' checks cover every row.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef sType As String, _
                              ByRef cboType As DrateTix.FMerge_LookUp, Optional ByRef sFinOtherCategoryCode As String = "") As Boolean

        Try
            ' Clearing first removes markers from an earlier attempt, so a field the user has
            ' corrected no longer shows an error.
            ErrorProvider.Clear()
            ' Starts as True; every failing check returns False directly, so reaching the end
            ' means all checks passed.
            gf_Validate = True
            If sType = "save" Then 'checking for save purposes
                'check all necessary field in header
                If txtCode.Text.Trim = "" Then
                    ErrorProvider.SetError(txtCode, gclsError.resourcesError.GetString("InvalidOtherCategoryCode"))
                    Return False
                End If
                If txtDescription.Text.Trim = "" Then
                    ErrorProvider.SetError(txtDescription, gclsError.resourcesError.GetString("InvalidDescription"))
                    Return False
                End If

                ' Uses the untrimmed text, so "A B" and "AB " both fail here even though they
                ' passed the blank check above.
                If txtCode.Text.Contains(" ") Then
                    ErrorProvider.SetError(txtCode, gclsError.resourcesError.GetString("CodeWithSpace"))
                    Return False
                End If
                If txtDescription.Text.Trim <> "" Then
                    ' Leading and trailing spaces are checked on the raw text: " Fees" fails the
                    ' first test and "Fees " fails the second.
                    If txtDescription.Text.Substring(0, 1) = " " Then
                        ErrorProvider.SetError(txtDescription, gclsError.resourcesError.GetString("SpaceInFrontDesc"))
                        Return False
                    End If
                    If txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1) = " " Then
                        ErrorProvider.SetError(txtDescription, gclsError.resourcesError.GetString("SpaceAtBackDesc"))
                        Return False
                    End If
                End If
                ' The type lookup must have a value because its ParameterID is saved as TransType.
                If cboType.Text.Trim = "" Then
                    ErrorProvider.SetError(cboType, gclsError.resourcesError.GetString("DefineData"))
                    Return False
                End If

                ' The helper returns False when a matching row exists. Passing the record's own
                ' key excludes that row, so re-saving an unchanged code is not seen as a
                ' duplicate. The code is checked before the description.
                If gf_RetrieveRecord(sFinOtherCategoryCode, "code", txtCode.Text) = False Then
                    ErrorProvider.SetError(txtCode, gclsError.resourcesError.GetString("RedundantName"))
                    Return False
                End If
                If gf_RetrieveRecord(sFinOtherCategoryCode, "Description", txtDescription.Text) = False Then
                    ErrorProvider.SetError(txtDescription, gclsError.resourcesError.GetString("redundantDescription"))
                    Return False
                End If
            Else
                ' Delete path: gf_DeleteChecking returns False when the category is referenced
                ' elsewhere or when the check itself failed.
                If gf_DeleteChecking(sFinOtherCategoryCode) = False Then
                    gclsError.gf_ErrorHandler("MainCategoryUsed", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                    Return False
                End If
            End If

            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when no row in the company matches, meaning the value is free, and False when
    ''' any row matches or the query throws. An sType of "code" compares OtherCategoryCode; any
    ''' other value compares Description. A non-empty key adds a condition that skips that record.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinOtherCategoryCode As String, ByRef sType As String, ByRef sText As String) As Boolean
        Try
            'set the connection of the database and retrieve data from database
            Dim dsData As DataSet
            Dim sSQL As String
            gf_RetrieveRecord = True
            'for check purposes
            If sFinOtherCategoryCode = "" Then
                If sType = "code" Then
                    ' Single quotes in the text are doubled so they stay inside the SQL literal,
                    ' e.g. O'Neil becomes O''Neil.
                    sSQL = "SELECT * FROM Trx_OtherCategory WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND OtherCategoryCode='" & sText.Replace("'", "''") & "'"
                Else
                    sSQL = "SELECT * FROM Trx_OtherCategory WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND Description ='" & sText.Replace("'", "''") & "'"
                End If
            Else
                If sType = "code" Then
                    sSQL = "SELECT * FROM Trx_OtherCategory WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND OtherCategoryCode='" & sText.Replace("'", "''") & "' AND" & _
                           "       Fin_OtherCategoryCode<>'" & sFinOtherCategoryCode.Replace("'", "''") & "'"
                Else
                    sSQL = "SELECT * FROM Trx_OtherCategory WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND Description ='" & sText.Replace("'", "''") & "' AND" & _
                           "       Fin_OtherCategoryCode<>'" & sFinOtherCategoryCode.Replace("'", "''") & "'"
                End If
            End If
            ' Only the first table's row count is examined; if the dataset has no table, the
            ' result stays True.
            dsData = gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Return False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' The error path returns False, which gf_Validate reports as a duplicate.
            gclsError.gf_ErrorHandler(ex, True)  'handle error null 
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Binds the grid to all of the company's categories sorted by code, hides the key and group
    ''' columns, and sets the headers and widths. It also sets up the lookup to list system
    ''' parameters of type 'OCISubType'. The column names used here must match the SELECT list.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboType As DrateTix.FMerge_LookUp) As Boolean

        Try
            Dim sSQL As String
            Dim dsData As DataSet

            sSQL = "SELECT Fin_OtherCategoryCode,OtherCategoryCode, Description, GroupCode FROM Trx_OtherCategory WITH (NOLOCK) WHERE GroupCode ='" & gCompanyCode & "' ORDER BY OtherCategoryCode"
            dsData = gf_ExecuteDataset(sSQL)

            With dgvSummary.dgvData
                ' The column settings come after the binding and index columns by the selected
                ' field names.
                .DataSource = dsData.Tables(0)
                .Refresh()
                .Columns("Fin_OtherCategoryCode").Visible = False
                .Columns("GroupCode").Visible = False

                .Columns("OtherCategoryCode").HeaderText = "Code"
                .Columns("Description").HeaderText = "Description"

                .Columns("OtherCategoryCode").Width = 50
                .Columns("Description").Width = 400
            End With

            With cboType
                .ConnectionString = strConnection
                ' The lookup lists ParameterID and Description; gf_SaveRecord later reads the
                ' ParameterID column of the selected row.
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType = 'OCISubType'"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Loads the code, description and TransType for one key within the company. On error it
    ''' returns Nothing, so callers must check for that before using the result.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinOtherCategoryCode As String) As DataSet
        'this function is used to retrieve OtherCategory record
        Try
            'set the connection of the database and retrieve data from database
            ' get other category code
            Dim sSQL As String

            sSQL = "SELECT OtherCategoryCode,Description, TransType FROM Trx_OtherCategory WITH (NOLOCK) WHERE Fin_OtherCategoryCode = '" & sFinOtherCategoryCode.Replace("'", "''") & "' AND " & _
                   "       GroupCode = '" & gCompanyCode & "'"

            Return gf_ExecuteDataset(sSQL)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)   'handle error null 
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' An empty key calls the insert procedure, with an output parameter for the new key. Otherwise
    ''' it calls the update procedure and compares the stored code with the textbox to build change
    ''' text for the audit log. The audit entry is written before the procedure runs, so nothing is
    ''' saved if the audit fails. It returns True only when the procedure call completes without an
    ''' exception.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinOtherCategoryCode As String, _
                                  ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                  ByRef cboType As DrateTix.FMerge_LookUp, ByRef sFormName As String) As Boolean

        Try
            Dim prmFinOtherCategoryCode, prmGroupCode, prmOtherCategoryCode, prmDescription, prmTransType, prmFin_OtherCategoryCodeReturn As SqlParameter
            'initialize parameter
            Dim sSPName, sLogDescription, sChangedCodeText, sOtherCategoryCode As String

            sLogDescription = "" : sChangedCodeText = "" : sOtherCategoryCode = ""
            prmFinOtherCategoryCode = New SqlParameter("@Fin_OtherCategoryCode", SqlDbType.Int)
            prmGroupCode = New SqlParameter("@CompanyCode", SqlDbType.Int)
            prmOtherCategoryCode = New SqlParameter("@OtherCategoryCode", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            prmTransType = New SqlParameter("@TransType", SqlDbType.NVarChar, 20)
            prmFin_OtherCategoryCodeReturn = New SqlParameter("@Fin_OtherCategoryCodeReturn", SqlDbType.Int)

            If sFinOtherCategoryCode = "" Then
                sSPName = "Finproc_Trx_OtherCategoryInsert"
                prmFin_OtherCategoryCodeReturn.Direction = ParameterDirection.Output
                prmFin_OtherCategoryCodeReturn.Value = ""
                ' Inserts pass 0 as the key; the stored procedure supplies the new key through
                ' @Fin_OtherCategoryCodeReturn.
                prmFinOtherCategoryCode.Value = 0
                sLogDescription = "Insert"
            Else
                ' The old code is read before updating so the log can record, e.g., Code has been
                ' change from "A1" to "A2"; no text is built when the code is unchanged.
                sOtherCategoryCode = gf_RetrieveOtherCode(sFinOtherCategoryCode)
                If sOtherCategoryCode <> txtCode.Text Then
                    sChangedCodeText = "Code has been change from """ & sOtherCategoryCode & """ to """ & txtCode.Text & """"
                End If

                sSPName = "Finproc_Trx_OtherCategoryUpdate"
                prmFinOtherCategoryCode.Value = sFinOtherCategoryCode
                sLogDescription = "Update"
            End If

            prmGroupCode.Value = gCompanyCode
            prmOtherCategoryCode.Value = txtCode.Text
            prmDescription.Value = txtDescription.Text
            ' TransType stores the selected parameter's ID, not the Description shown in the
            ' lookup.
            prmTransType.Value = cboType.Text("ParameterID")

            ' The audit entry records the code, any code-change text and the Insert/Update label.
            If gf_AuditTrialInsert(sFormName, "", "", "", prmOtherCategoryCode.Value, "", "", "", "", "", "", "", "", sChangedCodeText, sLogDescription, False, "") = False Then
                Return False
            End If

            ' IIf passes the output parameter only for inserts; updates pass Nothing in that last
            ' position. The returned key is not read back here.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, prmFinOtherCategoryCode, prmGroupCode, prmOtherCategoryCode, prmDescription, prmTransType, _
                                    IIf(sFinOtherCategoryCode = "", prmFin_OtherCategoryCodeReturn, Nothing))
            gf_SaveRecord = True


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)   'handle error null
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns the code for a key within the company, or "" when no row matches or any error
    ''' occurs. Save and delete use it to build their audit text.
    ''' </summary>
    Public Function gf_RetrieveOtherCode(ByRef sFinCode As String) As String
        Dim sSQL As String
        Dim dsData As DataSet
        Try

            gf_RetrieveOtherCode = ""
            dsData = New DataSet
            sSQL = "SELECT OtherCategoryCode FROM Trx_OtherCategory WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_OtherCategoryCode = '" & sFinCode.Replace("'", "''") & "'"
            dsData = gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is used.
                            gf_RetrieveOtherCode = .Rows(0)("OtherCategoryCode")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveOtherCode = ""
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' An empty key exits at once and returns False without touching the database. Otherwise it
    ''' writes the audit entry and then runs the delete procedure.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinOtherCategoryCode As String, ByRef sFormName As String) As Boolean
        'this function is used to delete other category record
        Try
            Dim sSPName, sOtherCatCode As String
            Dim prmFinOtherCategoryCode As SqlParameter
            sOtherCatCode = ""
            'check for delete purposes
            If sFinOtherCategoryCode = "" Then Exit Function
            'set the parameter for sp
            prmFinOtherCategoryCode = New SqlParameter("@Fin_OtherCategoryCode", SqlDbType.Int)
            sSPName = "Finproc_Trx_OtherCategoryDelete"

            prmFinOtherCategoryCode.Value = sFinOtherCategoryCode
            ' The code must be read before the delete procedure runs, because the row is gone
            ' afterwards.
            sOtherCatCode = gf_RetrieveOtherCode(sFinOtherCategoryCode)

            If gf_AuditTrialInsert(sFormName, "", "", "", sOtherCatCode, "", "", "", "", "", "", "", "", "", "Delete", False, "") = False Then
                Return False
            End If

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, prmFinOtherCategoryCode)
            gf_DeleteRecord = True

        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
        Return gf_DeleteRecord
    End Function

    Private Function gf_DeleteChecking(ByRef sFinOtherCategoryCode As String) As Boolean
        'this function is used to check for delete user purposes
        'this function check where the constraint element where user use the data that want to be delete
        'if no rows fetch at the trx table mean user can delete

        Try
            Dim prmGroupCode, prmFinOtherCategoryCode, prmRtnValue As SqlParameter
            Dim sSPName As String
            sSPName = "Finproc_Trx_OtherCategory_Delete_Check"
            gf_DeleteChecking = True
            'set all the parameter before checking purposes
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmFinOtherCategoryCode = New SqlParameter("@Fin_OtherCategoryCode", SqlDbType.Int)
            prmRtnValue = New SqlParameter("@IntRtnValue", SqlDbType.Int)
            prmGroupCode.Value = gCompanyCode
            prmFinOtherCategoryCode.Value = sFinOtherCategoryCode
            prmRtnValue.Direction = ParameterDirection.Output
            ' The output value can be read only after the procedure has run.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, prmGroupCode, prmFinOtherCategoryCode, prmRtnValue)
            'prmrtnvalue is either 0 or 1 .if 0 can delete if 1 cant delete because it has been used somewhere
            'delete checking finish

            'if the prmrtnvalue = 0 mean can continue to delete if 1 mean cant delete the data

            If prmRtnValue.Value > 0 Then gf_DeleteChecking = False ' check is greater than 0

        Catch ex As Exception
            ' An exception also returns False, so the delete is blocked when the check cannot run.
            gf_DeleteChecking = False
        End Try
    End Function

    ''' <summary>
    ''' When blnIsSave is True it checks save permission for the "OCISetup" form for the current
    ''' UserGroupId; when False it checks delete permission. Any exception denies access by
    ''' returning False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        'Validation has been done for Save and Delete
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("OCISetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("OCISetup", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
End Class
