' Maintains group-scoped records in M_SOPLInvtAdj, each pairing a code and description with an
' opening-inventory and a closing-inventory level-four chart-of-accounts entry. gf_IntializeForm
' fills a summary grid and sets up two account lookups, gf_RetrieveRecord loads one record into
' the controls, gf_Validate checks the controls, and gf_SaveRecord and gf_DeleteRecord write
' through stored procedures. The record key travels between these methods as the string sFinCode,
' where an empty string means a new record; the validation and save calls for one edit should get
' the same key so the duplicate checks skip the record itself. Every query and procedure is
' restricted to the inherited GroupId, and save and delete write an audit trail row before their
' stored procedure runs.
Imports System.Windows.Forms
Imports FMergeBusiness
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports DrateTix.FMerge_LookUp
Imports System.Data.SqlClient
Public Class clsMSOPLInvtAdj
    Inherits clsData
#Region "Form Routines"

    ''' <summary>
    ''' The parameterless overrides have empty bodies, so each returns its type's default (False or
    ''' Nothing); the working logic is in the overloads below that take the form's controls.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region
#Region "Form Functions"
    ''' <summary>
    ''' Binds every record of the current group to the summary grid, then sets up both account
    ''' lookups through the private overload with identical settings.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboOpenInv As DrateTix.FMerge_LookUp, ByRef cboCloseInv As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sQuerry As String
            Dim DS As DataSet
            ' M_COA_LevelFour is joined twice, as B for the opening account and C for the closing
            ' account, so each row carries both account codes and descriptions; because both joins
            ' are inner, a record whose either account has no M_COA_LevelFour row is not listed.
            sQuerry = "SELECT Fin_SOPLInvtAdj_Code, A.Code, A.Description, " & _
                        "A.Fin_OpenInv_COA_Code, B.COA_Code AS OpenCOACode,        " & _
                        "B.Description AS OpenCOA, A.Fin_CloseInv_COA_Code, C.COA_Code AS CloseCOACode, " & _
                        "C.Description AS CloseCOA FROM M_SOPLInvtAdj A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                        "     A.Fin_OpenInv_COA_Code = B.Fin_COA_Code  " & _
                        "    INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON A.Fin_CloseInv_COA_Code = C.Fin_COA_Code WHERE A.GroupCode = '" & GroupId & "' ORDER BY A.Code"

            DS = gf_ExecuteDataset(sQuerry)
            With dgvSummary.dgvData
                .DataSource = DS.Tables(0)
                .Refresh()
                ' The key columns stay in the bound table but are hidden. Every column name used
                ' here must match an alias in the query above, or Columns(...) returns Nothing and
                ' the property set raises into the catch.
                .Columns("Fin_SOPLInvtAdj_Code").Visible = False
                .Columns("Fin_OpenInv_COA_Code").Visible = False
                .Columns("Fin_CloseInv_COA_Code").Visible = False
                .Columns("Code").HeaderText = "Code"
                .Columns("Code").Width = 70
                .Columns("Description").HeaderText = "Description"
                .Columns("Description").Width = 205
                .Columns("OpenCOACode").HeaderText = "Opening Invt Code"
                .Columns("OpenCOACode").Width = 100
                .Columns("OpenCOA").HeaderText = "Opening Invt Description"
                .Columns("OpenCOA").Width = 205
                .Columns("CloseCOACode").HeaderText = "Closing Invt Code"
                .Columns("CloseCOACode").Width = 100
                .Columns("CloseCOA").HeaderText = "Closing Invt Description"
                .Columns("CloseCOA").Width = 205
            End With
            ' Both lookups get the same account source, so the opening and closing lists always
            ' offer the same accounts.
            gf_IntializeForm(cboOpenInv)
            gf_IntializeForm(cboCloseInv)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Sets the query pieces, connection and add-form details on a lookup; any exception here is
    ''' discarded by the empty catch, leaving the lookup partly configured.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboAccountCode As FMerge_LookUp) As Boolean
        Try
            With cboAccountCode
                .ConnectionString = strConnection
                .SetQuerry = _
                                "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK)"
                ' Only accounts whose COA_LevelOne_Code lies between 60 and 91, both ends
                ' included, are offered.
                .WhereClause = "WHERE GroupCode='" & clsData.GroupId & "' AND " & _
                                "COA_LevelOne_Code BETWEEN 60 AND 91"
                ' Sorting by the numeric value puts "9" before "10", where a text sort would put
                ' "10" first; this requires every returned COA_Code to convert to a number, or the
                ' lookup's query fails.
                .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC)"
                ' "Description" is the alias given to Level4 in SetQuerry above.
                .ReturnValue = "Description"
                .AddFormDescription = "COA Level Four"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"

            End With
        Catch ex As Exception

        End Try
    End Function
#Region "Validation Functions"
    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, leaving one error on the
    ''' control at fault: required text, spacing rules, duplicate code and description, required
    ''' accounts, distinct accounts, and finally account reuse across other records.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, _
                             ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboOpenInv As DrateTix.FMerge_LookUp, _
                             ByRef cboCloseInv As DrateTix.FMerge_LookUp, ByRef sFinCode As String) As Boolean
        Dim strCode As String
        Dim strSpace As String
        Try
            ErrorProvider.Clear()
            ' The function-name variable starts True and is only set False by a failing check, so
            ' passing every check returns True.
            gf_Validate = True
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("InvalidSubTranxCode"))
                Return False
            End If
            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidDescription"))
                Return False
            End If
            strCode = txtCode.Text
            ' Any space inside the code fails, not just leading or trailing ones, so "INV 01" is
            ' rejected; this also means the trimmed code saved later equals the raw text.
            If (strCode.Contains(" ")) Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("CodeWithSpace"))
                Return False
            End If
            ' This test always passes here because a blank description already returned above; it
            ' guarantees Substring has at least one character to read.
            If txtDescription.Text.Trim <> "" Then
                strSpace = txtDescription.Text.Substring(0, 1)
                If strSpace = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If
                ' Reads the last character: " Stock" fails the front test above, and "Stock "
                ' fails this one.
                strSpace = txtDescription.Text.Substring(txtDescription.Text.Length() - 1, 1)
                If strSpace = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If


            ' iType 0 compares against existing codes and 1 against existing descriptions;
            ' sFinCode is passed so an edited record is not reported as a duplicate of itself.
            If gf_Validate(ErrorProvider, 0, txtCode, sFinCode) = False Then
                gf_Validate = False
                Exit Function
            End If
            If gf_Validate(ErrorProvider, 1, txtDescription, sFinCode) = False Then
                gf_Validate = False
                Exit Function
            End If

            If cboOpenInv.Text.Trim = "" Then
                ErrorProvider.SetError(cboOpenInv, resourcesError.GetString("InvalidLevel4AccCodeDesc"))
                Return False
            End If
            If cboCloseInv.Text.Trim = "" Then
                ErrorProvider.SetError(cboCloseInv, resourcesError.GetString("InvalidLevel4AccCodeDesc"))
                Return False
            End If
            ' Text("Fin_COA_Code") reads the key column of each lookup's selection, the same value
            ' the save sends; when both match, the error is shown on both lookups.
            If cboOpenInv.Text("Fin_COA_Code") = cboCloseInv.Text("Fin_COA_Code") Then
                ErrorProvider.SetError(cboOpenInv, resourcesError.GetString("OpenSameCloseInv"))
                ErrorProvider.SetError(cboCloseInv, resourcesError.GetString("OpenSameCloseInv"))
                Return False
            End If
            ' Cross-checks reuse: the opening account is compared against other records' closing
            ' accounts (iType 0), and the closing account against other records' opening accounts
            ' (iType 1).
            If gf_Validate(ErrorProvider, 0, cboOpenInv, sFinCode) = False Then
                gf_Validate = False
                Exit Function
            End If
            If gf_Validate(ErrorProvider, 1, cboCloseInv, sFinCode) = False Then
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reports a duplicate when another row in the group has the same code (iType 0) or description
    ''' (iType 1); the trimmed text is compared, matching what gf_SaveRecord stores.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, _
                                ByRef txtValidatedObj As DrateTix.FMerge_TextBox, ByRef sFinCode As String) As Boolean
        Try
            Dim DS As DataSet
            Dim sQuerry As String
            Dim strValidatedObj As String
            Dim strError As String
            ' Clear removes the errors on every control, not just this one; the public gf_Validate
            ' returns at its first failure, so only one error is on screen at a time.
            ErrorProvider.Clear()
            gf_Validate = True
            DS = New DataSet
            strValidatedObj = txtValidatedObj.Text.Trim
            ' Doubling single quotes keeps the value inside the SQL literal: O'Neil becomes
            ' O''Neil.
            strValidatedObj = strValidatedObj.Replace("'", "''")
            sQuerry = "SELECT * FROM M_SOPLInvtAdj WITH (NOLOCK) WHERE GroupCode='" & clsData.GroupId & "' AND "
            If iType = 0 Then
                sQuerry = sQuerry & "Code = '" & strValidatedObj & "'"
            Else
                sQuerry = sQuerry & "Description = '" & strValidatedObj & "'"
            End If
            ' On insert sFinCode is empty, so every row in the group counts; on update the row
            ' being edited is excluded.
            If sFinCode <> "" Then
                sQuerry = sQuerry & " AND Fin_SOPLInvtAdj_Code <> '" & lf_EscapeLiteral(sFinCode) & "'"
            End If
            DS = gf_ExecuteDataset(sQuerry)
            With DS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any returned row means a clash, whatever its content.
                        If .Rows.Count > 0 Then
                            strError = ""
                            If iType = 0 Then
                                strError = "RedundantName"
                            Else
                                strError = "redundantDescription"
                            End If
                            ErrorProvider.SetError(txtValidatedObj, resourcesError.GetString(strError))
                            Return False
                        End If
                    End With
                End If
            End With
            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as the text overload, but compares the lookup's selected Fin_COA_Code with the
    ''' opposite account column of other records: iType 0 looks in Fin_CloseInv_COA_Code, iType 1 in
    ''' Fin_OpenInv_COA_Code.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, _
                                ByRef cboValidatedObj As DrateTix.FMerge_LookUp, ByRef sFinCode As String) As Boolean
        Try
            Dim DS As DataSet
            Dim sQuerry As String
            Dim strValidatedObj As String
            Dim strError As String
            ErrorProvider.Clear()
            gf_Validate = True
            DS = New DataSet
            strValidatedObj = cboValidatedObj.Text("Fin_COA_Code")
            strValidatedObj = lf_EscapeLiteral(strValidatedObj)
            sQuerry = "SELECT * FROM M_SOPLInvtAdj WITH (NOLOCK) WHERE GroupCode='" & clsData.GroupId & "' AND "
            If iType = 0 Then
                sQuerry = sQuerry & "Fin_CloseInv_COA_Code = '" & strValidatedObj & "'"
            Else
                sQuerry = sQuerry & "Fin_OpenInv_COA_Code = '" & strValidatedObj & "'"
            End If
            If sFinCode <> "" Then
                sQuerry = sQuerry & " AND Fin_SOPLInvtAdj_Code <> '" & lf_EscapeLiteral(sFinCode) & "'"
            End If
            DS = gf_ExecuteDataset(sQuerry)
            With DS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strError = ""
                            If iType = 0 Then
                                strError = "openInvCOAErr"
                            Else
                                strError = "closeInvCOAErr"
                            End If
                            ErrorProvider.SetError(cboValidatedObj, resourcesError.GetString(strError))
                            Return False
                        End If
                    End With
                End If
            End With
            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns False without a message for an empty key, False with the "LevelThreeFour" message
    ''' when the stored procedure reports a positive count, and True when the count is zero.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinSubCategoryCode As String) As Boolean
        Try
            Dim iCountValidated As Integer
            gf_Validate = True
            If sFinSubCategoryCode = "" Then
                Return False
            End If
            iCountValidated = 0
            If gf_Validate(sFinSubCategoryCode, iCountValidated) = False Then
                Return False
            End If
            If iCountValidated > 0 Then
                gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                Return False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Calls Finproc_M_SOPLInvtAdjValidated with the record key and group and hands the procedure's
    ''' output count back through iCountValidated.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef sFinSubCategoryCode As String, ByRef iCountValidated As Integer) As Boolean
        Try
            Dim sStoreProcedure As String
            Dim Parameter(2) As SqlClient.SqlParameter
            Dim DS As DataSet
            gf_Validate = True
            DS = New DataSet
            sStoreProcedure = "Finproc_M_SOPLInvtAdjValidated"
            Parameter(0) = New SqlClient.SqlParameter("@Fin_SOPLInvtAdj_Code", SqlDbType.Int)
            Parameter(1) = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Parameter(2) = New SqlClient.SqlParameter("@iCountValidated", SqlDbType.Int)
            ' The key arrives as a string but the parameter is Int; the conversion happens when
            ' the command runs, so a non-numeric key raises into the catch.
            Parameter(0).Value = sFinSubCategoryCode
            Parameter(1).Value = GroupId
            Parameter(2).Direction = ParameterDirection.Output
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoreProcedure, Parameter)
            ' If the procedure leaves the output as DBNull, CInt raises and the catch returns
            ' False, which the public overload treats as a failure.
            iCountValidated = CInt(Parameter(2).Value)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Inserts when sFinCode is empty and updates otherwise, logging to the audit trail first;
    ''' callers are expected to have run gf_Validate with the same controls and key.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                 ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboOpenInv As DrateTix.FMerge_LookUp, _
                                 ByRef cboCloseInv As DrateTix.FMerge_LookUp, ByRef sFormName As String) As Boolean
        Try
            Dim Parameter(7) As SqlClient.SqlParameter
            Dim sStoreProcedure As String
            Dim sLogDescription As String
            Dim sAudit As String
            Dim sExistingCode As String

            sLogDescription = ""
            sAudit = ""
            sExistingCode = ""
            gf_SaveRecord = True

            ' Array slots do not follow call order: GroupCode sits in slot 7 but is passed second
            ' when the procedure is called below.
            Parameter(0) = New SqlClient.SqlParameter("@Fin_SOPLInvtAdj_Code", SqlDbType.Int)
            Parameter(7) = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Parameter(1) = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Parameter(2) = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Parameter(3) = New SqlClient.SqlParameter("@Fin_OpenInv_COA_Code", SqlDbType.Int)
            Parameter(4) = New SqlClient.SqlParameter("@Fin_CloseInv_COA_Code", SqlDbType.Int)
            Parameter(5) = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            Parameter(6) = New SqlClient.SqlParameter("@Fin_SOPLInvtAdj_ReturnCode", SqlDbType.Int)
            ' Insert path: the key is sent as 0 and slot 6 becomes an output for the new key,
            ' which this method does not read back.
            If sFinCode = "" Then
                sStoreProcedure = "Finproc_M_SOPLInvtAdjInsert"
                Parameter(6).Direction = ParameterDirection.Output
                Parameter(6).Value = ""
                Parameter(0).Value = 0
                sLogDescription = "Insert"
            Else
                ' Update path: when the stored code differs from the entered one, the audit text
                ' records the change, e.g. existing ADJ1 and entered ADJ2 give: Code has been
                ' change from "ADJ1" to "ADJ2".
                sExistingCode = gf_RetrieveExistingCode(sFinCode)
                If sExistingCode <> txtCode.Text Then
                    sAudit = "Code has been change from " & Chr(34) & sExistingCode & Chr(34) & " to " & Chr(34) & txtCode.Text & Chr(34)
                End If
                sStoreProcedure = "Finproc_M_SOPLInvtAdjUpdate"
                Parameter(0).Value = sFinCode
                sLogDescription = "Update"
            End If

            Parameter(7).Value = GroupId
            Parameter(1).Value = Trim(txtCode.Text)
            Parameter(2).Value = Trim(txtDescription.Text)
            Parameter(3).Value = cboOpenInv.Text("Fin_COA_Code")
            Parameter(4).Value = cboCloseInv.Text("Fin_COA_Code")
            Parameter(5).Value = clsData.LoginId
            ' insert into audittrail
            If gf_AuditTrialInsert(sFormName, "", "", "", CStr(Parameter(1).Value), "", _
                                "", "", "", "", "", "", "", sAudit, sLogDescription, False, "") = False Then
                gf_SaveRecord = False
                Exit Function
            End If
            ' The audit row is written before the procedure, so a failed audit returns False with
            ' nothing saved, while a failing procedure still leaves its audit row. The output
            ' parameter is only passed on insert; on update the last array element is Nothing.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoreProcedure, New SqlClient.SqlParameter() { _
                                Parameter(0), Parameter(7), Parameter(1), Parameter(2), Parameter(3), Parameter(4), Parameter(5), _
                                IIf(sFinCode = "", Parameter(6), Nothing)})
        Catch ex As Exception
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Returns the stored Code for the key within the current group, or an empty string when no row
    ''' matches or the query raises.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Try
            Dim DS As DataSet
            Dim sQuerry As String
            gf_RetrieveExistingCode = ""
            DS = New DataSet
            sQuerry = "SELECT Code FROM M_SOPLInvtAdj WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_SOPLInvtAdj_Code = '" & lf_EscapeLiteral(sFinCode) & "'"
            DS = gf_ExecuteDataset(sQuerry)
            With DS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveExistingCode = .Rows(0)("Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveExistingCode = ""
        End Try
    End Function

    ''' <summary>
    ''' Nothing becomes an empty string, so the key filters built with this helper never see a null.
    ''' </summary>
    Private Function lf_EscapeLiteral(ByVal sValue As String) As String
        If sValue Is Nothing Then
            Return ""
        End If
        Return sValue.Replace("'", "''")
    End Function


    ''' <summary>
    ''' Deletes one record by key after logging its current code to the audit trail.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFormName As String) As Boolean
        Try
            Dim Parameter As SqlClient.SqlParameter
            Dim sStoreProcedure As String
            gf_DeleteRecord = True
            Dim sExistingCode As String
            sExistingCode = ""
            ' An empty key returns True without deleting or logging anything.
            If sFinCode = "" Then Exit Function
            ' The code is fetched before deletion so the audit row can name the record.
            sExistingCode = gf_RetrieveExistingCode(sFinCode)
            If gf_AuditTrialInsert(sFormName, "", "", "", sExistingCode, "", _
               "", "", "", "", "", "", "", "", "Delete", False, "") = False Then
                gf_DeleteRecord = False
                Exit Function
            End If
            Parameter = New SqlClient.SqlParameter("@Fin_SOPLInvtAdj_Code", SqlDbType.Int)
            Parameter.Value = sFinCode
            sStoreProcedure = "Finproc_M_SOPLInvtAdjDelete"
            ' Unlike the save path, this uses the overload of gf_ExecuteStoredProcedure that takes
            ' a leading Boolean.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProcedure, New SqlClient.SqlParameter() {Parameter})
        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Loads one record into the controls; when no row matches the key, the controls are left
    ''' unchanged and True is still returned.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                     ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboOpenInv As DrateTix.FMerge_LookUp, _
                                     ByRef cboCloseInv As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim DS As DataSet
            Dim sQuerry As String

            gf_RetrieveRecord = True
            DS = New DataSet
            sQuerry = "SELECT Code, Description, Fin_OpenInv_COA_Code, " & _
                "Fin_CloseInv_COA_Code FROM M_SOPLInvtAdj WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & _
                                "' AND Fin_SOPLInvtAdj_Code = '" & lf_EscapeLiteral(sFinCode) & "'"
            DS = gf_ExecuteDataset(sQuerry)
            With DS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCode.Text = IsDBStrNull(.Item("Code"))
                                txtDescription.Text = IsDBStrNull(.Item("Description"))
                                ' The stored account keys are passed with the column name
                                ' Fin_COA_Code, the same column the save reads back through
                                ' Text("Fin_COA_Code").
                                cboOpenInv.ReturnID(IsDBStrNull(.Item("Fin_OpenInv_COA_Code")), "Fin_COA_Code")
                                cboCloseInv.ReturnID(IsDBStrNull(.Item("Fin_CloseInv_COA_Code")), "Fin_COA_Code")
                            End With
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region


    ''' <summary>
    ''' True checks the save permission and False the delete permission, both for the form key
    ''' "SOPLInvAdjSetup" and the current user group; any exception returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("SOPLInvAdjSetup", CStr(UserGroupId))
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("SOPLInvAdjSetup", CStr(UserGroupId))
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

End Class
