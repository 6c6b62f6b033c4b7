' Maintains SOCIE transaction main records for the current group. It loads them into a summary
' grid, sets up a section lookup, validates edits, saves and deletes records, and reloads one
' record into edit controls. Reads are plain SQL against M_SOCIE_Tranx_Main, M_SOCIE_Tranx_Sub and
' M_SystemParameter, and writes go through the Finproc_M_SOCIE_Tranx_Main stored procedures.
' Throughout, an empty primary key string means a new record: save inserts, validation skips the
' self-exclusion and reference checks, and delete does nothing. Save and delete each write an
' audit trail entry before running their procedure, and a failed audit insert stops the write.
Imports FMergeBusiness
Imports RalviRel
Imports System.Data.SqlClient
Imports DrateTix

''' <summary>
''' Inherits clsData. The parameterless overrides have empty bodies, and the work is done by the
''' overloads that take the form's controls.
''' </summary>
Public Class clsMSOCIETranxMain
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
    ''' Initialize form objects
    ''' </summary>
    ''' <param name="dgvSummary">summary grid</param>
    ''' <param name="cboType">Section combobox</param>
    ''' <returns>function success or fail</returns>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext _
                                     , ByRef cboType As FMerge_LookUp) As Boolean
        Try
            ' Joins each main record to its section description, limited to the current group and
            ' to SOCIE_Tranx_Type parameters, and sorts by code. A record whose type code has no
            ' matching parameter row does not appear in the grid.
            Dim strSQL As String = "SELECT Fin_SOCIE_Tranx_Main_Code, Code, A.Description, B.Description AS TranxType " & _
                                    "FROM M_SOCIE_Tranx_Main A WITH (NOLOCK) " & _
                                    "INNER JOIN M_SystemParameter B WITH (NOLOCK) " & _
                                    "ON      A.Fin_SOCIE_TranxType_Code = B.ParameterID " & _
                                    "WHERE GroupCode = '" & GroupId & "' " & _
                                    "AND ParameterType = 'SOCIE_Tranx_Type'" & vbTab & _
                                    "ORDER BY Code"

            ' Only the first table of the returned DataSet is bound below.
            Dim ds As DataSet = clsConnection.gf_ExecuteDataset(strSQL)

            ' View
            With dgvSummary.dgvData
                .DataSource = ds.Tables(0)
                .Refresh()
                ' These column names must match the SELECT aliases above. The key column stays in
                ' the bound table, so each grid row still carries its primary key, but users do
                ' not see it.
                .Columns("Fin_SOCIE_Tranx_Main_Code").Visible = False
                .Columns("Code").HeaderText = "Transaction Main Code"
                .Columns("Code").Width = 130
                .Columns("Description").HeaderText = "Transaction Main"
                .Columns("Description").Width = 250
                .Columns("TranxType").HeaderText = "Section"
                .Columns("TranxType").Width = 180
            End With

            ' LookUp
            With cboType
                ' The lookup builds its own query from these pieces. It offers only the three
                ' listed parameter IDs, while the grid shows any SOCIE_Tranx_Type, so a stored
                ' record can show a section the lookup cannot offer.
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'SOCIE_Tranx_Type' AND ParameterID IN ('175', '236', '568')"
                .OrderBy = "ORDER BY ParameterID"
                ' Description is what the user sees. Save and validation read the key back through
                ' cboType.Text("ParameterID").
                .ReturnValue = "Description"
            End With

            ' If an exception reaches the handler, the function keeps its default False.
            gf_IntializeForm = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Validate input/selected values
    ''' </summary>
    ''' <param name="ErrorProvider">error provider</param>
    ''' <param name="txtMainCategoryCode">Main Category Code textbox</param>
    ''' <param name="txtDescription">Description textbox</param>
    ''' <param name="cboType">Section combobox</param>
    ''' <param name="sFinMainCategoryCode">Financial Main Category Code (PK)</param>
    ''' <returns>function success or fail</returns>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider _
                                , ByRef txtMainCategoryCode As FMerge_TextBox _
                                , ByRef txtDescription As FMerge_TextBox _
                                , ByRef cboType As FMerge_LookUp _
                                , ByRef sFinMainCategoryCode As String) As Boolean

        Try
            ' Clears earlier markers. Each check returns at its first failure, so the order of
            ' checks decides which single message the user sees.
            ErrorProvider.Clear()
            gf_Validate = True

            If txtMainCategoryCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtMainCategoryCode, clsError.resourcesError.GetString("InvalidMainTranxCode"))
                Return False
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                Return False
            End If

            If cboType.Text.Trim = "" Then
                ErrorProvider.SetError(cboType, clsError.resourcesError.GetString("InvSOCIETranxType"))
                Return False
            End If

            ' Tests the untrimmed text, so any space is rejected, including leading or trailing
            ' ones. For example, "A 01" and "A01 " both fail.
            If txtMainCategoryCode.Text.Contains(" ") = True Then
                ErrorProvider.SetError(txtMainCategoryCode, clsError.resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            If Not txtDescription.Text.Trim = "" Then
                ' The blank check above guarantees at least one character, so both Substring calls
                ' stay in range. " Cash" fails the leading-space test and "Cash " fails the
                ' trailing-space test.
                If txtDescription.Text.Substring(0, 1) = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If

                If txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1) = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If

            ' The uniqueness checks run only after the format checks pass. Type 0 checks the code
            ' and type 1 the description, and both exclude the record being edited.
            If gf_Validate(ErrorProvider, 0, txtMainCategoryCode, sFinMainCategoryCode) = False Then Return False
            If gf_Validate(ErrorProvider, 1, txtDescription, sFinMainCategoryCode) = False Then Return False

            ' Check if can change SOCIE tranx type
            Dim ds As New DataSet
            Dim iCount As Integer = 0
            ' The section chosen now, as a ParameterID, is compared below with the one stored for
            ' this record.
            Dim sType As String = cboType.Text("ParameterID")
            ' A new record has no key yet, so the section-change check applies only when editing.
            If Not sFinMainCategoryCode = "" Then
                Dim strSql As String = "SELECT COUNT(*) FROM M_SOCIE_Tranx_Sub WITH (NOLOCK) " & _
                                            "WHERE GroupCode = '" & GroupId & "' " & _
                                            "AND Fin_SOCIE_Tranx_Main_Code = '" & Replace(sFinMainCategoryCode, "'", "''") & "'"

                ds = clsConnection.gf_ExecuteDataset(strSql)

                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then iCount = CInt(.Rows(0)(0))
                        End With
                    End If
                End With

                ' Once any sub record references this main record, its section is locked. For
                ' example, if the stored section is X, two sub records exist and the user picks Y,
                ' the check fails with SOCIETranxTypeReference. If the stored row cannot be read,
                ' sCode stays empty and the check also fails.
                If iCount > 0 Then
                    Dim sCode As String = ""
                    strSql = "SELECT Fin_SOCIE_TranxType_Code FROM M_SOCIE_Tranx_Main WITH (NOLOCK) " & _
                                    "WHERE Fin_SOCIE_Tranx_Main_Code = '" & Replace(sFinMainCategoryCode, "'", "''") & "'"

                    ds = clsConnection.gf_ExecuteDataset(strSql)

                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then sCode = CStr(.Rows(0)("Fin_SOCIE_TranxType_Code"))
                            End With
                        End If
                    End With

                    If sCode <> sType Then
                        ErrorProvider.SetError(cboType, clsError.resourcesError.GetString("SOCIETranxTypeReference"))
                        Return False
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception is reported and counts as a failed validation.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Validate textbox
    ''' </summary>
    ''' <param name="ErrorProvider">error provider</param>
    ''' <param name="iType">Type of validation</param>
    ''' <param name="txtValidatedObj">textbox to be validated</param>
    ''' <param name="sFinCode">Financial Main Code (PK)</param>
    ''' <returns>function success or fail</returns>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider _
                                 , ByRef iType As Integer _
                                 , ByRef txtValidatedObj As FMerge_TextBox _
                                 , ByRef sFinCode As String) As Boolean

        Try
            ' The public overload reaches this call only after all its own checks passed, so
            ' clearing here removes no pending marker.
            ErrorProvider.Clear()
            gf_Validate = True

            Dim ds As New DataSet
            Dim StrSqlStatement As String
            ' The value is trimmed and its quotes are doubled before it goes into the SQL text, so
            ' O'Neil becomes O''Neil.
            Dim value As String = txtValidatedObj.Text.Trim
            value = value.Replace("'", "''")

            ' generate select statement
            StrSqlStatement = "SELECT * FROM M_SOCIE_Tranx_Main WITH (NOLOCK) WHERE GroupCode='" & GroupId & "' AND "
            ' iType 0 searches Code, and any other value searches Description.
            If iType = 0 Then
                StrSqlStatement += "Code = '" & value & "'"
            Else
                StrSqlStatement += "Description = '" & value & "'"
            End If
            ' When editing, the record's own row is excluded, so unchanged values are not seen as
            ' duplicates. For example, editing key 12 with code A01 fails only if another row in
            ' the group also has A01.
            If Not sFinCode = "" Then
                StrSqlStatement += " AND Fin_SOCIE_Tranx_Main_Code<> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            ds = clsConnection.gf_ExecuteDataset(StrSqlStatement)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any matching row means a duplicate. The resource key chosen depends on
                        ' iType.
                        If .Rows.Count > 0 Then
                            Dim sError As String = ""
                            If iType = 0 Then
                                sError = "RedundantName"
                            Else
                                sError = "redundantDescription"
                            End If
                            ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(sError))
                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Validate whether the category is referenced
    ''' </summary>
    ''' <param name="sFinMainCategoryCode">Financial Main Category code (PK)</param>
    ''' <returns>function success or fail</returns>
    Public Overloads Function gf_Validate(ByRef sFinMainCategoryCode As String) As Boolean
        Try
            gf_Validate = True
            Dim strSQL As String
            Dim ds As DataSet
            ' An empty key returns False without showing any message.
            If sFinMainCategoryCode = "" Then Return False

            ' Check if Main category is used at sub category
            ds = New DataSet
            ' Any sub record in this group that points at the main record makes the check fail and
            ' shows MainCategoryUsed.
            strSQL = "SELECT * FROM M_SOCIE_Tranx_Sub WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & GroupId & "' " & _
                    "AND Fin_SOCIE_Tranx_Main_Code = '" & Replace(sFinMainCategoryCode, "'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gclsError.gf_ErrorHandler("MainCategoryUsed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Save data into database
    ''' </summary>
    ''' <param name="sFinMainCategoryCode">Financial Main Category Code (PK)</param>
    ''' <param name="txtMainCategoryCode">Main Category Code textbox</param>
    ''' <param name="txtDescription">Description textbox</param>
    ''' <param name="cboType">Section combobox</param>
    ''' <param name="sFormName">form name</param>
    ''' <returns>function success or fail</returns>
    Public Overloads Function gf_SaveRecord(ByRef sFinMainCategoryCode As String _
                                  , ByRef txtMainCategoryCode As FMerge_TextBox _
                                  , ByRef txtDescription As FMerge_TextBox _
                                  , ByRef cboType As FMerge_LookUp _
                                  , ByRef sFormName As String) As Boolean
        Try
            Dim strAction As String = ""
            Dim strRecord As String = ""
            Dim sExistingCode As String = ""
            Dim procname As String

            ' All parameters are built up front. The insert or update branch below decides the key
            ' value and whether the output parameter is used.
            Dim pFinMainCategoryCode As New SqlParameter("@Fin_SOCIE_Tranx_Main_Code", SqlDbType.Int)
            Dim pGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pCode As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim pDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim pType As New SqlParameter("@Fin_SOCIE_TranxType_Code", SqlDbType.NVarChar, 20)
            Dim pLoginID As New SqlParameter("@LoginID", SqlDbType.Int)
            Dim pFinMainCategoryCodeReturn As New SqlParameter("@Fin_SOCIE_Tranx_Main_CodeReturn", SqlDbType.Int)

            ' An empty key means insert. The key is sent as 0, and the return parameter is marked
            ' as output.
            If sFinMainCategoryCode = "" Then
                procname = "Finproc_M_SOCIE_Tranx_MainInsert"

                pFinMainCategoryCodeReturn.Direction = ParameterDirection.Output
                pFinMainCategoryCodeReturn.Value = ""
                pFinMainCategoryCode.Value = 0

                strAction = "Insert"
            Else
                ' Save Update

                ' Retrieve existing code for audit trail purpose
                sExistingCode = gf_RetrieveExistingCode(sFinMainCategoryCode)

                ' determine whether Code is the same as existing values
                If Not sExistingCode = txtMainCategoryCode.Text Then
                    ' Builds the audit text only when the code changed. For example, existing
                    ' "A01" with "A02" typed gives: Code has been change from "A01" to "A02". The
                    ' comparison is exact and case-sensitive.
                    strRecord = "Code has been change from """ & sExistingCode & """ to """ & txtMainCategoryCode.Text & """"
                End If

                procname = "Finproc_M_SOCIE_Tranx_MainUpdate"
                pFinMainCategoryCode.Value = sFinMainCategoryCode

                strAction = "Update"
            End If

            pGroupCode.Value = GroupId
            pCode.Value = txtMainCategoryCode.Text
            pDescription.Value = txtDescription.Text
            ' Reads the section key the same way validation does, so the saved type matches what
            ' was checked.
            pType.Value = cboType.Text("ParameterID")
            pLoginID.Value = LoginId

            ' Insert audit trail
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", _
                                         pCode.Value, "", "", "", "", _
                                         "", "", "", "", _
                                         strRecord, strAction, False, "") Then
                ' The audit entry is written before the procedure runs. If it fails, nothing is
                ' saved and False is returned.
                Return False
            End If


            ' On insert, the output parameter fills the last array slot. On update, IIf puts
            ' Nothing in that slot instead.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                    procname, _
                                                    New SqlParameter() _
                                                    {pFinMainCategoryCode, pGroupCode, pCode, pDescription, _
                                                     pType, pLoginID, IIf(sFinMainCategoryCode = "", pFinMainCategoryCodeReturn, Nothing)})

            ' Reached only if the procedure did not throw. Otherwise the result stays False.
            gf_SaveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve existing main category code for audit trail purpose
    ''' </summary>
    ''' <param name="sFinCode">financial main category Code(PK)</param>
    ''' <returns>function success or fail</returns>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Try
            ' Returns an empty string when no row matches. Any exception is swallowed here without
            ' being reported and also gives an empty string.
            gf_RetrieveExistingCode = ""
            Dim strSQL As String
            Dim dsTemp As New DataSet

            strSQL = "SELECT Code " & _
                        "FROM M_SOCIE_Tranx_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' " & _
                        "AND Fin_SOCIE_Tranx_Main_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(strSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Return CStr(.Rows(0)("Code"))
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Delete main category record
    ''' </summary>
    ''' <param name="sFinMainCategoryCode">financial main category code (PK)</param>
    ''' <param name="sFormName">form name</param>
    ''' <returns>function success or fail</returns>
    Public Overloads Function gf_DeleteRecord(ByRef sFinMainCategoryCode As String _
                                    , ByRef sFormName As String) As Boolean
        Try
            Dim sExistingCode As String = ""
            gf_DeleteRecord = True
            ' An empty key is treated as nothing to delete and reported as success.
            If sFinMainCategoryCode = "" Then Return True

            Dim pFinMainCategoryCode As New SqlParameter("@Fin_SOCIE_Tranx_Main_Code", SqlDbType.Int)
            Dim procname As String

            procname = "Finproc_M_SOCIE_Tranx_MainDelete"
            ' The stored code is read before the delete so the audit entry can name the record. A
            ' failed read gives an empty code rather than stopping the delete.
            pFinMainCategoryCode.Value = sFinMainCategoryCode

            ' Retrieve existing code
            sExistingCode = gf_RetrieveExistingCode(sFinMainCategoryCode)

            ' Insert audit trail
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", _
                                       sExistingCode, "", "", "", "", "", "", "", "", "", _
                                       "Delete", False, "") Then
                Return False
            End If

            ' Runs only after the audit entry succeeded. Any exception sets the result to False
            ' and is reported.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, procname, New SqlParameter() {pFinMainCategoryCode})


        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Load data into textboxes/combobox
    ''' </summary>
    ''' <param name="sFinMainCategoryCode">Financial Main Category Code (PK)</param>
    ''' <param name="txtMainCategoryCode">Main Category Code textbox</param>
    ''' <param name="txtDescription">Description textbox</param>
    ''' <param name="cboType">Section combobox</param>
    ''' <returns>function success or fail</returns>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinMainCategoryCode As String _
                                      , ByRef txtMainCategoryCode As FMerge_TextBox _
                                      , ByRef txtDescription As FMerge_TextBox _
                                      , ByRef cboType As FMerge_LookUp) As Boolean
        Try
            gf_RetrieveRecord = True

            ' Declare variables
            Dim strSQL As String
            Dim ds As New DataSet

            ' Looks up the record by group and key. If no row is found, the controls keep their
            ' current values and the function still returns True.
            strSQL = "SELECT Code, Description, Fin_SOCIE_TranxType_Code FROM M_SOCIE_Tranx_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND Fin_SOCIE_Tranx_Main_Code = '" & Replace(sFinMainCategoryCode, "'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtMainCategoryCode.Text = clsExtended.IsDBStrNull(.Item("Code"))
                                txtDescription.Text = clsExtended.IsDBStrNull(.Item("Description"))
                                ' The lookup is positioned by passing the stored type code
                                ' together with the column name ParameterID to ReturnID.
                                cboType.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_SOCIE_TranxType_Code")), "ParameterID")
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
    ''' Validate user securities before saving/deleting
    ''' record
    ''' </summary>
    ''' <param name="blnIsSave">determine whether is save or delete</param>
    ''' <returns>function success or fail</returns>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            ' True checks the save right and False the delete right, both for the SOCIESetup form
            ' and the current user group. Any exception returns False.
            If blnIsSave Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("SOCIESetup", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("SOCIESetup", clsData.UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
End Class
