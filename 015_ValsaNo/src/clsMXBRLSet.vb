' Backs a maintenance screen for XBRL sets. It fills a summary grid and three lookups, validates
' what the user typed, loads one record into the controls, and saves or deletes it through stored
' procedures. Every query and procedure call is limited to clsData.GroupId. An empty sFinCode
' means a new, unsaved record in every method that takes it. gf_SaveRecord and gf_DeleteRecord do
' no checking of their own, so callers run the control-taking gf_Validate before saving and
' gf_Validate(sFinCode) before deleting.
Option Explicit On

Imports FMergeBusiness
Imports DrateTix
Imports System.Windows.Forms

Public Class clsMXBRLSet
    Inherits clsData


#Region " Properties "

#End Region

#Region " Method / Function "

    ''' <summary>
    ''' Has no body, so it returns False, the default for a Boolean function; the overload taking
    ''' sFinCode and sFormName does the deletion.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    ''' <summary>
    ''' Returns False by default; the overload taking the grid and lookups does the setup.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Returns Nothing by default; the overload taking sFinCode and the controls loads data.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    ''' <summary>
    ''' Returns False by default; the overload taking sFinCode and the controls does the save.
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' <summary>
    ''' Returns False by default; the public overloads below do the checking.
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Binds the summary grid, then sets the connection and query parts on each lookup. Returns
    ''' True on success. On an exception the handler is called with True and the result stays at the
    ''' default False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                     ByRef cboCurrency As FMerge_LookUp, _
                                     ByRef cboMethodBS As FMerge_LookUp, _
                                     ByRef cboMethodPL As FMerge_LookUp) As Boolean
        Try
            Dim dsList As DataSet
            Dim sSQL As String
            ' Fin_XBRL_Set_Code is the row key passed around as sFinCode everywhere else; the list
            ' is sorted by the user-visible Code.
            sSQL = "SELECT Fin_XBRL_Set_Code, Code, Description " & _
                   "FROM M_XBRL_Set A WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                   "ORDER BY Code"
            dsList = clsConnection.gf_ExecuteDataset(sSQL)
            With dgvSummary.dgvData
                .DataSource = dsList.Tables(0)
                .Refresh()
                ' The key column stays in the bound table, so each grid row still carries it; it
                ' is only hidden from view.
                .Columns("Fin_XBRL_Set_Code").Visible = False
                .Columns("Code").HeaderText = "XBRL Set Code"
                .Columns("Code").Width = 150
                .Columns("Description").HeaderText = "XBRL Set Description"
                .Columns("Description").Width = 320
            End With

            With cboCurrency
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_CurrencyCode, CurrencyCode, Description " & _
                             "FROM M_Currency WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
                ' Calls ReturnID with MYR against the CurrencyCode column, the same pattern
                ' gf_RetrieveRecord uses to point a lookup at a stored value.
                .ReturnID("MYR", "CurrencyCode")
            End With

            ' The balance sheet and profit or loss lookups differ only in ParameterType; both are
            ' keyed by ParameterID, which gf_SaveRecord reads back.
            With cboMethodBS
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description " & _
                             "FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'XBRLMethodBS'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With

            With cboMethodPL
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description " & _
                             "FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'XBRLMethodPL'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With

            gf_IntializeForm = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs the checks in a fixed order and exits at the first failure, so at most one error icon
    ''' shows. The order is: code and description blank, spacing, database uniqueness, then the
    ''' three lookups. Pass an empty sFinCode for a new record, or the record's key when editing, so
    ''' the record is not counted as its own duplicate.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtCode As FMerge_TextBox, _
                                ByRef txtDescription As FMerge_TextBox, _
                                ByRef cboCurrency As FMerge_LookUp, _
                                ByRef cboMethodBS As FMerge_LookUp, _
                                ByRef cboMethodPL As FMerge_LookUp, _
                                ByRef sFinCode As String) As Boolean
        Dim sTemp As String
        Dim sTempLast As String

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            'Check if Code is blank
            If txtCode.Text.Trim() = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidXBRLSetCode"))
                gf_Validate = False
                Exit Function
            End If

            'Check if Description is blank
            If txtDescription.Text.Trim() = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            'Check if Code has space
            sTemp = txtCode.Text
            ' Only the space character is tested; for example AB CD fails here while ABCD passes.
            If sTemp.Contains(" ") = True Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            'Check if space in front/back of Description
            If txtDescription.Text.Trim() <> "" Then
                sTemp = txtDescription.Text.Substring(0, 1)
                ' For example, " Sales" fails here and "Sales " fails at the next check; inner
                ' spaces such as "Net Sales" are allowed.
                If sTemp = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If
                sTempLast = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sTempLast = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'Check if Code already exist
            If Not gf_Validate(ErrorProvider, 0, txtCode, sFinCode) Then
                gf_Validate = False
                Exit Function
            End If

            'Check if Description already exist
            If Not gf_Validate(ErrorProvider, 1, txtDescription, sFinCode) Then
                gf_Validate = False
                Exit Function
            End If

            'Check Currency is blank
            If cboCurrency.Text.Trim() = "" Then
                ErrorProvider.SetError(cboCurrency, clsError.resourcesError.GetString("CurBlank"))
                gf_Validate = False
                Exit Function
            End If

            'Check Method for Balance Sheet Accounts is blank
            If cboMethodBS.Text.Trim() = "" Then
                ErrorProvider.SetError(cboMethodBS, clsError.resourcesError.GetString("InvalidXBRLMethodBS"))
                gf_Validate = False
                Exit Function
            End If

            'Check Method for Profit or Loss Accounts is blank
            If cboMethodPL.Text.Trim() = "" Then
                ErrorProvider.SetError(cboMethodPL, clsError.resourcesError.GetString("InvalidXBRLMethodPL"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether the trimmed text already exists in the group. iType 0 compares against Code,
    ''' and any other value compares against Description. Returns False and marks the control when a
    ''' matching row exists, and also on an exception.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                 ByRef iType As Integer, _
                                 ByRef txtValidatedObj As FMerge_TextBox, _
                                 ByRef sFinCode As String) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            Dim dsUnique As New DataSet
            Dim sTemp As String
            Dim sSQL As String
            Dim sCtrlDesc As String

            sTemp = txtValidatedObj.Text.Trim()
            ' Doubles single quotes so the value stays one SQL literal; for example A'B becomes
            ' A''B.
            sTemp = sTemp.Replace("'", "''")
            sSQL = "SELECT * FROM M_XBRL_Set WITH (NOLOCK) " & _
                   "WHERE GroupCode='" & GroupId & "' AND "

            'Check if the Code/Description that user input already exists
            If iType = 0 Then
                sSQL = sSQL & "Code = '" & sTemp & "'"
            Else
                sSQL = sSQL & "Description = '" & sTemp & "'"
            End If

            'Recheck Code/Description between other rows
            If Not sFinCode = "" Then
                sSQL = sSQL & " AND Fin_XBRL_Set_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If
            dsUnique = clsConnection.gf_ExecuteDataset(sSQL)
            With dsUnique
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any returned row counts as a duplicate; the message key depends on
                        ' whether Code or Description was checked.
                        If .Rows.Count > 0 Then
                            sCtrlDesc = ""
                            If iType = 0 Then
                                sCtrlDesc = "RedundantName"
                            Else
                                sCtrlDesc = "redundantDescription"
                            End If
                            ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(sCtrlDesc))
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
    ''' Checks whether a record may be deleted. An empty key returns False with no message. A failed
    ''' count lookup returns False. A usage count above zero shows the LevelThreeFour message and
    ''' returns False. Only a count of zero returns True.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinCode As String) As Boolean
        'Check If Code or Description record is used by other module
        Dim iCountValidated As Integer

        Try
            gf_Validate = True

            If sFinCode = "" Then
                gf_Validate = False
                Exit Function
            End If

            iCountValidated = 0
            ' The private overload fills iCountValidated by reference; its False result means the
            ' count could not be obtained.
            If Not gf_Validate(sFinCode, iCountValidated) Then
                gf_Validate = False
                Exit Function
            End If
            If iCountValidated > 0 Then
                gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs Finproc_M_XBRL_SetDeleteValidated with the key and group, then reads the count from the
    ''' output parameter once the call returns.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef sFinCode As String, ByRef iCountValidated As Integer) As Boolean
        Dim dsCount As DataSet
        Dim ParaCode As SqlClient.SqlParameter
        Dim ParaGroupCode As SqlClient.SqlParameter
        Dim ParaCounter As SqlClient.SqlParameter
        Dim sSPName As String

        Try
            gf_Validate = True
            dsCount = New DataSet
            sSPName = "Finproc_M_XBRL_SetDeleteValidated"

            ParaCode = New SqlClient.SqlParameter("@Fin_XBRL_Set_Code", SqlDbType.Int)
            ParaGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ParaCounter = New SqlClient.SqlParameter("@iCountValidated", SqlDbType.Int)

            ' The string key goes into an Int parameter and is converted when the command runs, so
            ' it must be numeric text.
            ParaCode.Value = sFinCode
            ParaGroupCode.Value = clsData.GroupId
            ParaCounter.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, ParaCode, ParaGroupCode, ParaCounter)
            ' CInt throws if the output comes back as DBNull; the catch then reports the error and
            ' returns False.
            iCountValidated = CInt(ParaCounter.Value)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts when sFinCode is empty and updates otherwise. Writes the audit trail first, and a
    ''' failed audit write aborts the save before the procedure runs. Returns True after the
    ''' procedure call; on an exception the handler is called with True and the result stays False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef txtCode As FMerge_TextBox, _
                                  ByRef txtDescription As FMerge_TextBox, _
                                  ByRef cboCurrency As FMerge_LookUp, _
                                  ByRef cboMethodBS As FMerge_LookUp, _
                                  ByRef cboMethodPL As FMerge_LookUp, _
                                  ByRef sFormName As String) As Boolean
        Dim ParaGroupCode As SqlClient.SqlParameter
        Dim ParaCode As SqlClient.SqlParameter
        Dim ParaDision As SqlClient.SqlParameter
        Dim ParaDescription As SqlClient.SqlParameter
        Dim ParaCurrency As SqlClient.SqlParameter
        Dim ParaMethodBS As SqlClient.SqlParameter
        Dim ParaMethodPL As SqlClient.SqlParameter
        Dim ParaCodeReturn As SqlClient.SqlParameter
        Dim sAction As String
        Dim sDescription As String
        Dim sSPName As String
        Dim sCodeBefChange As String

        Try
            sAction = ""
            sDescription = ""
            sCodeBefChange = ""

            ParaCode = New SqlClient.SqlParameter("@Fin_XBRL_Set_Code", SqlDbType.Int)
            ParaGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' The code is sent as NVarChar(20) and the description as NVarChar(100).
            ParaDision = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            ParaDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            ParaCurrency = New SqlClient.SqlParameter("@Fin_CurrencyCode", SqlDbType.Int)
            ParaMethodBS = New SqlClient.SqlParameter("@MethodBS", SqlDbType.Int)
            ParaMethodPL = New SqlClient.SqlParameter("@MethodPL", SqlDbType.Int)
            ParaCodeReturn = New SqlClient.SqlParameter("@Fin_XBRL_Set_CodeReturn", SqlDbType.Int)

            If sFinCode = "" Then 'New 
                sSPName = "Finproc_M_XBRL_SetInsert"
                ParaCodeReturn.Direction = ParameterDirection.Output
                ParaCodeReturn.Value = ""
                ParaCode.Value = 0
                sAction = "Insert"
            Else
                sCodeBefChange = gf_RetrieveExistingCode(sFinCode)
                ' The comparison is exact and untrimmed. For example, BS01 changed to BS02 gives
                ' the audit text: Code has been change from "BS01" to "BS02". If the code is
                ' unchanged, the audit text stays empty.
                If sCodeBefChange <> txtCode.Text Then
                    sDescription = "Code has been change from " & """" & sCodeBefChange & """" & " to " & """" & txtCode.Text & """"
                End If

                sSPName = "Finproc_M_XBRL_SetUpdate"
                ParaCode.Value = sFinCode
                sAction = "Update"
            End If

            ParaGroupCode.Value = clsData.GroupId
            ParaDision.Value = txtCode.Text
            ParaDescription.Value = txtDescription.Text
            ' Takes the key columns named in gf_IntializeForm from the lookups, not the
            ' Description they display.
            ParaCurrency.Value = cboCurrency.Text("Fin_CurrencyCode")
            ParaMethodBS.Value = cboMethodBS.Text("ParameterID")
            ParaMethodPL.Value = cboMethodPL.Text("ParameterID")

            'AuditTrial
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", _
                                                   ParaDision.Value, _
                                                   "", "", "", "", "", _
                                                   "", "", "", _
                                                   sDescription, sAction, False, "") Then
                gf_SaveRecord = False
                Exit Function
            End If

            Call clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, ParaCode, ParaGroupCode, ParaDision, ParaDescription, ParaCurrency, ParaMethodBS, ParaMethodPL, IIf(sFinCode = "", ParaCodeReturn, Nothing))
            gf_SaveRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored Code for a key in the current group. Returns an empty string when no row
    ''' matches or when the query throws, since the exception is absorbed without a message.
    ''' gf_SaveRecord uses it for the change note and gf_DeleteRecord for the audit entry.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Dim ds As DataSet
        Dim sSQL As String

        Try
            gf_RetrieveExistingCode = ""
            ds = New DataSet

            sSQL = "SELECT Code " & _
                    "FROM M_XBRL_Set WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                    "AND Fin_XBRL_Set_Code = '" & Replace(sFinCode, "'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveExistingCode = CStr(.Rows(0)("Code"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveExistingCode = ""
        End Try
    End Function

    ''' <summary>
    ''' An empty key returns True without touching the database. Otherwise it reads the code first,
    ''' because the row is gone after the procedure, writes the Delete audit entry, and only then
    ''' deletes. A failed audit write returns False and nothing is deleted.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                    ByRef sFormName As String) As Boolean
        Dim ParaCode As SqlClient.SqlParameter
        Dim sSPName As String
        Dim sCode As String

        Try
            sCode = ""
            gf_DeleteRecord = True
            If sFinCode = "" Then
                Exit Function
            End If
            ParaCode = New SqlClient.SqlParameter("@Fin_XBRL_Set_Code", SqlDbType.Int)

            sSPName = "Finproc_M_XBRL_SetDelete"
            ParaCode.Value = sFinCode
            sCode = gf_RetrieveExistingCode(sFinCode)

            'AuditTrial
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", _
                                                   sCode, _
                                                   "", "", "", "", "", _
                                                   "", "", "", _
                                                   "", "Delete", False, "") Then
                gf_DeleteRecord = False
                Exit Function
            End If

            Call clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, ParaCode)
        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Loads one record into the controls by key. When no row matches, the controls keep their
    ''' current contents and the result is still True. On an exception the result is False.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef txtCode As FMerge_TextBox, _
                                      ByRef txtDescription As FMerge_TextBox, _
                                      ByRef cboCurrency As FMerge_LookUp, _
                                      ByRef cboMethodBS As FMerge_LookUp, _
                                      ByRef cboMethodPL As FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Dim sSQL As String

        Try
            gf_RetrieveRecord = True
            ds = New DataSet
            sSQL = "SELECT * " & _
                    "FROM M_XBRL_Set A WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                    "AND Fin_XBRL_Set_Code = '" & Replace(sFinCode, "'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' Each column passes through clsExtended.IsDBStrNull before
                                ' reaching a control. The lookups are pointed at the stored keys
                                ' with ReturnID, using the same key columns gf_SaveRecord writes.
                                txtCode.Text = clsExtended.IsDBStrNull(.Item("Code"))
                                txtDescription.Text = clsExtended.IsDBStrNull(.Item("Description"))
                                cboCurrency.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_CurrencyCode")), "Fin_CurrencyCode")
                                cboMethodBS.ReturnID(clsExtended.IsDBStrNull(.Item("MethodBS")), "ParameterID")
                                cboMethodPL.ReturnID(clsExtended.IsDBStrNull(.Item("MethodPL")), "ParameterID")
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
    ''' Checks the save right for the XBRLSetup form when blnIsSave is True, and the delete right
    ''' otherwise. Both branches pass the form name first and the group id second. Each branch then
    ''' assigns its group-id variable back to clsData.UserGroupId. An exception gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Dim sFormName As String
        Dim sUserGroupID As String

        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                sFormName = "XBRLSetup"
                sUserGroupID = clsData.UserGroupId
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm(sFormName, sUserGroupID)
                clsData.UserGroupId = sUserGroupID
            Else
                sUserGroupID = "XBRLSetup"
                sFormName = clsData.UserGroupId
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm(sUserGroupID, sFormName)
                clsData.UserGroupId = sFormName
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

#End Region


End Class
