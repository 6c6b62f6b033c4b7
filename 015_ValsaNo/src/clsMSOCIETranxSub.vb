' Maintains sub-transaction rows in M_SOCIE_Tranx_Sub for the current group. It fills a summary
' grid and a main-category lookup, validates form input, saves through insert or update stored
' procedures, deletes, and loads one record back into the form controls. Every query and procedure
' call is scoped by clsData.GroupId. The control-based gf_Validate runs format checks first and
' then calls its private overload twice to look for duplicate Code and Description values. Save
' and delete first read the stored Code through gf_RetrieveExistingCode and write an audit-trail
' entry, and they call the stored procedure only if that audit insert succeeds.
Imports DralaNorBusiness
Imports System.Data.SqlClient
Imports RalviRel
Imports DrateTix

''' <summary>
''' Group, login and user-group ids are read from shared members of the base clsData rather than
''' passed in.
''' </summary>
Public Class clsMSOCIETranxSub
    Inherits clsData

    ' Which field the duplicate check compares: 0 the Code column, otherwise Description.
    Enum validationType
        ''' <summary>
        ''' typeCode has the value 0, which is the value the private gf_Validate tests with iType =
        ''' 0; typeDescription is 1 and takes its Else branch.
        ''' </summary>
        typeCode
        typeDescription
    End Enum

#Region " Overridable Functions "
    ''' <summary>
    ''' The parameterless overrides satisfy clsData; with no statements each returns its type's
    ''' default (False, or Nothing for the DataSet one), and the real work is in the overloads below
    ''' that take form controls.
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
#End Region

    ''' <summary>
    ''' intialize form
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                    ByRef cboMainCategory As FMerge_LookUp) As Boolean
        Try
            '----------------procerdure to retreive detail information-----------------
            Dim sSQL As String
            ' The inner join lets the grid show the main category's Description as MainDesc; a sub
            ' row whose main code has no matching main row is left out of the grid.
            sSQL = "SELECT Fin_SOCIE_Tranx_Sub_Code, A.Code, A.Description, A.Fin_SOCIE_Tranx_Main_Code, B.Description AS MainDesc" & _
                    " FROM M_SOCIE_Tranx_Sub A WITH (NOLOCK) INNER JOIN M_SOCIE_Tranx_Main B WITH (NOLOCK) ON " & _
                    "     A.Fin_SOCIE_Tranx_Main_Code = B.Fin_SOCIE_Tranx_Main_Code" & _
                    " WHERE A.GroupCode = '" & clsData.GroupId & "'" & _
                    " ORDER BY A.Code"
            Dim dsSOCIETranxSub As DataSet = clsConnection.gf_ExecuteDataset(sSQL)
            With dgvSummary.dgvData
                .DataSource = dsSOCIETranxSub.Tables(0)
                .Refresh()

                ' The key columns stay bound but hidden, so their values remain in each grid row.
                ' Every name used with Columns.Item must match a SELECT column or alias, otherwise
                ' the lookup throws and ends in the Catch.
                .Columns.Item("Fin_SOCIE_Tranx_Sub_Code").Visible = False
                .Columns.Item("Fin_SOCIE_Tranx_Main_Code").Visible = False

                .Columns.Item("Code").HeaderText = "Transaction Sub Code"
                .Columns.Item("Code").Width = 100
                .Columns.Item("Description").HeaderText = "Transaction Sub"
                .Columns.Item("Description").Width = 200
                .Columns.Item("MainDesc").HeaderText = "Main Category"
                .Columns.Item("MainDesc").Width = 200
            End With

            '--------------------intialize control--------------------------------
            With cboMainCategory
                .ConnectionString = clsConnection.strConnection
                ' gf_SaveRecord later reads Fin_SOCIE_Tranx_Main_Code from this lookup by name, so
                ' that column has to stay in this query.
                .SetQuerry = "SELECT Fin_SOCIE_Tranx_Main_Code, Code, Description, Fin_SOCIE_TranxType_Code" & _
                            " FROM M_SOCIE_Tranx_Main WITH (NOLOCK)"
                ' WhereClause and OrderBy carry their own WHERE and ORDER BY keywords, so only the
                ' condition text and the sort column should change here.
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Basic validation of the inputs
    ''' </summary>
    ''' <param name="ErrorProvider"></param>
    ''' <param name="txtSubCategoryCode"></param>
    ''' <param name="txtDescription"></param>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtSubCategoryCode As FMerge_TextBox, _
                                ByRef txtDescription As FMerge_TextBox, _
                                ByRef cboMainCategory As FMerge_LookUp, _
                                ByRef sFinSubCategoryCode As String) As Boolean
        Try
            ' The checks run in a fixed order and the first failure sets one error and returns, so
            ' at most one control shows an error after a call.
            ErrorProvider.Clear()
            ' Setting the function value up front means falling through every check returns True.
            gf_Validate = True

            If txtSubCategoryCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtSubCategoryCode, resourcesError.GetString("InvalidSubTranxCode"))
                Return False
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidDescription"))
                Return False
            End If

            If cboMainCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboMainCategory, resourcesError.GetString("InvalidMainTranxDesc"))
                Return False
            End If

            ' The Code is tested untrimmed, so inner, leading and trailing spaces are all
            ' rejected; for example "AB 1" and " AB1" both fail with CodeWithSpace.
            Dim sCheckCode As String = txtSubCategoryCode.Text
            If sCheckCode.Contains(" ") Then
                ErrorProvider.SetError(txtSubCategoryCode, resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            ' This guard always holds here, because an all-blank description already returned
            ' above; it keeps the Substring calls away from an empty string.
            If txtDescription.Text.Trim <> "" Then
                Dim sName As String = txtDescription.Text.Substring(0, 1)
                If sName = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If

                ' The last character sits at Length - 1; for "Cash " (length 5) index 4 is a
                ' space, so SpaceAtBackDesc is raised.
                sName = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sName = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If

            ' The duplicate checks run only after the format checks, Code first and then
            ' Description. An empty sFinSubCategoryCode (new record) compares against all rows in
            ' the group, while a filled one excludes the record being edited, so saving it
            ' unchanged is not reported as a duplicate.
            If Not Me.gf_Validate(ErrorProvider, validationType.typeCode, txtSubCategoryCode, sFinSubCategoryCode) Then
                Return False
            End If

            If Not Me.gf_Validate(ErrorProvider, validationType.typeDescription, txtDescription, sFinSubCategoryCode) Then
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Reports a duplicate when any row in the group has the same Code (iType 0) or Description
    ''' (any other value) as the trimmed text of the given control. It shows the matching resource
    ''' error on that control.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, _
                                 ByRef txtValidatedObj As FMerge_TextBox, _
                                 ByRef sFinCode As String) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            Dim dsBranch As New DataSet
            Dim sCheckText As String = txtValidatedObj.Text.Trim
            ' Single quotes are doubled so the value stays inside the SQL literal; the text A'B is
            ' sent as 'A''B'.
            sCheckText = sCheckText.Replace("'", "''")
            Dim sSQL As String = "SELECT * FROM M_SOCIE_Tranx_Sub WITH (NOLOCK) WHERE GroupCode='" & clsData.GroupId & "' AND "
            If iType = 0 Then
                sSQL += "Code = '" & sCheckText & "'"
            Else : sSQL += "Description = '" & sCheckText & "'"
            End If

            ' A non-empty sFinCode adds a condition that leaves out the row with that key, which
            ' is how an edited record avoids matching itself.
            If sFinCode <> "" Then
                sSQL += " AND Fin_SOCIE_Tranx_Sub_Code<> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dsBranch = clsConnection.gf_ExecuteDataset(sSQL)
            With dsBranch
                ' The table and row counts are checked before reading, so an empty result simply
                ' falls through and the function returns True.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim sErrorMesage As String = ""
                            If iType = 0 Then
                                sErrorMesage = "RedundantName"
                            Else : sErrorMesage = "redundantDescription"
                            End If
                            ErrorProvider.SetError(txtValidatedObj, resourcesError.GetString(sErrorMesage))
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
    ''' Returns False without a message when no key is given, and False when the count procedure
    ''' fails, since that error is already reported. It returns False with the LevelThreeFour
    ''' message when the procedure reports a positive count, and True otherwise.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinSubCategoryCode As String) As Boolean
        Try

            gf_Validate = True

            If sFinSubCategoryCode = "" Then
                Return False
            End If

            ' iCountValidated is passed ByRef so the private overload can fill it from the
            ' procedure's output parameter.
            Dim iCountValidated As Integer = 0
            If Not gf_Validate(sFinSubCategoryCode, iCountValidated) Then
                Return False
            End If

            If iCountValidated > 0 Then
                gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Return False
            End If

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    Private Overloads Function gf_Validate(ByRef sFinSubCategoryCode As String, ByRef iCountValidated As Integer) As Boolean
        Try

            gf_Validate = True

            Dim dsCheck As New DataSet
            Dim sSPName As String = "Finproc_M_SOCIE_Tranx_SubValidated"

            ' Both inputs are declared Int while the values assigned are a string and GroupId;
            ' conversion happens when the command executes, so a non-numeric key fails there and
            ' lands in the Catch.
            Dim sParam1 As New SqlParameter("@Fin_SOCIE_Tranx_Sub_Code", SqlDbType.Int)
            Dim sParam2 As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sParam3 As New SqlParameter("@iCountValidated", SqlDbType.Int)

            sParam1.Value = sFinSubCategoryCode
            sParam2.Value = clsData.GroupId

            sParam3.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, sParam1, sParam2, sParam3)

            ' The output value is read only after execution; if the procedure leaves it as DBNull,
            ' the conversion to Integer throws and the function returns False.
            iCountValidated = sParam3.Value

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <param name="sFinCode"></param>
    ''' <param name="txtSubCategoryCode"></param>
    ''' <param name="txtDescription"></param>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef txtSubCategoryCode As FMerge_TextBox, _
                                  ByRef txtDescription As FMerge_TextBox, _
                                  ByRef cboMainCategory As FMerge_LookUp, _
                                  ByRef chkRptBlankRow As CheckBox, _
                                  ByRef sFormName As String) As Boolean
        Try

            Dim sAuditTrail As String = ""
            Dim sAuditControl As String = ""
            Dim sExistingCode As String = ""
            gf_SaveRecord = True
            Dim sFinSubCategoryCode As SqlParameter = New SqlParameter("@Fin_SOCIE_Tranx_Sub_Code", SqlDbType.Int)
            Dim sCode As SqlParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sCode1 As SqlParameter = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim sDescription As SqlParameter = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim sMainCategoryCode As SqlParameter = New SqlParameter("@Fin_SOCIE_Tranx_Main_Code", SqlDbType.Int)
            Dim sRptBlankRow As SqlParameter = New SqlParameter("@RptBlankRow", SqlDbType.Bit)
            Dim sLoginID As SqlParameter = New SqlParameter("@LoginID", SqlDbType.Int)
            Dim sReturnSubCat As SqlParameter = New SqlParameter("@Fin_SOCIE_Tranx_SubReturn", SqlDbType.Int)
            Dim sStoreProcedureName As String
            ' An empty sFinCode means a new record. Insert passes 0 as the key and adds an output
            ' parameter for the new key, while update passes the existing key and compares the
            ' stored Code to build the audit text.
            If sFinCode = "" Then
                sStoreProcedureName = "Finproc_M_SOCIE_Tranx_SubInsert"
                sReturnSubCat.Direction = ParameterDirection.Output
                sReturnSubCat.Value = ""
                sFinSubCategoryCode.Value = 0
                sAuditControl = "Insert"
            Else
                sExistingCode = gf_RetrieveExistingCode(sFinCode)

                ' For example, a stored Code "A01" edited to "A02" gives: Code has been change
                ' from "A01" to "A02". An unchanged Code leaves the audit text empty.
                If sExistingCode <> txtSubCategoryCode.Text Then sAuditTrail = "Code has been change from """ & sExistingCode & """ to """ & txtSubCategoryCode.Text & """"

                sStoreProcedureName = "Finproc_M_SOCIE_Tranx_SubUpdate"
                sFinSubCategoryCode.Value = sFinCode
                sAuditControl = "Update"
            End If
            sCode.Value = clsData.GroupId
            sCode1.Value = txtSubCategoryCode.Text
            sDescription.Value = txtDescription.Text
            ' The lookup's Text is indexed by column name to get the key of the selected main
            ' category rather than its displayed Description.
            sMainCategoryCode.Value = cboMainCategory.Text("Fin_SOCIE_Tranx_Main_Code")
            sRptBlankRow.Value = chkRptBlankRow.Checked
            sLoginID.Value = clsData.LoginId
            '-------------------Audit Trial(insert)----------------------
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCode1.Value, "", "", "", "", "", "", "", "", sAuditTrail, sAuditControl, False, "") Then
                gf_SaveRecord = False
                Exit Function
            End If


            '-------------------procerdure to insert or update values into tables-----------------
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoreProcedureName, _
                                                    sFinSubCategoryCode, _
                                                    sCode, _
                                                    sCode1, _
                                                    sDescription, _
                                                    sMainCategoryCode, _
                                                    sRptBlankRow, _
                                                    sLoginID, _
                                                    IIf(sFinCode = "", sReturnSubCat, Nothing))
        Catch ex As Exception
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored Code for the given key in the current group. It returns an empty string
    ''' when no row matches or when anything throws, and shows no message in either case.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Try

            Dim dsCheck As New DataSet
            gf_RetrieveExistingCode = ""

            Dim sSQL As String = "SELECT Code FROM M_SOCIE_Tranx_Sub WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                    " AND Fin_SOCIE_Tranx_Sub_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dsCheck = clsConnection.gf_ExecuteDataset(sSQL)

            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveExistingCode = .Rows(0).Item("Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveExistingCode = ""
        End Try
    End Function

    ''' <summary>
    ''' An empty key returns True without auditing or deleting anything. Otherwise the Code is
    ''' looked up first, so the audit entry records the Code being removed rather than the numeric
    ''' key.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinSubCategoryCode As String, ByRef sFormName As String) As Boolean
        Try

            gf_DeleteRecord = True
            Dim sExistingCode As String = ""
            If sFinSubCategoryCode = "" Then
                Exit Function
            End If

            sExistingCode = gf_RetrieveExistingCode(sFinSubCategoryCode)

            '-------------------Audit Trial(insert)----------------------
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sExistingCode, "", "", "", "", "", "", "", "", "", "Delete", False, "") Then
                gf_DeleteRecord = False
                Exit Function
            End If

            Dim sFinSubCategoryCodeParam As SqlParameter = New SqlParameter("@Fin_SOCIE_Tranx_Sub_Code", SqlDbType.Int)
            sFinSubCategoryCodeParam.Value = sFinSubCategoryCode

            Dim sSPName As String = "Finproc_M_SOCIE_Tranx_SubDelete"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, sFinSubCategoryCodeParam)
        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <param name="sFinSubCategoryCode"></param>
    ''' <param name="txtSubCategoryCode"></param>
    ''' <param name="txtDescription"></param>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinSubCategoryCode As String, _
                                  ByRef txtSubCategoryCode As FMerge_TextBox, _
                                  ByRef txtDescription As FMerge_TextBox, _
                                  ByRef cboMainCategory As FMerge_LookUp, _
                                  ByRef chkRptBlankRow As CheckBox) As Boolean
        ' Loads the first matching row into the controls. When no row matches, the controls are
        ' left as they were and the function still returns True.
        Try
            gf_RetrieveRecord = True

            Dim dsCheck As New DataSet

            Dim sSQL As String = "SELECT Code, Description, Fin_SOCIE_Tranx_Main_Code, RptBlankRow, LoginID" & _
                                " FROM M_SOCIE_Tranx_Sub WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                " AND Fin_SOCIE_Tranx_Sub_Code = '" & Replace(sFinSubCategoryCode, "'", "''") & "'"
            dsCheck = clsConnection.gf_ExecuteDataset(sSQL)

            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtSubCategoryCode.Text = clsExtended.IsDBStrNull(.Item("Code"))
                                txtDescription.Text = clsExtended.IsDBStrNull(.Item("Description"))
                                ' ReturnID selects the lookup entry whose
                                ' Fin_SOCIE_Tranx_Main_Code equals the stored key, instead of
                                ' matching on displayed text.
                                cboMainCategory.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_SOCIE_Tranx_Main_Code")), "Fin_SOCIE_Tranx_Main_Code")
                                ' RptBlankRow is assigned without a DBNull check, so a null in
                                ' that column throws and the function returns False through the
                                ' Catch.
                                chkRptBlankRow.Checked = .Item("RptBlankRow")
                            End With
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Check whether has privilege to save or delete by the user
    ''' </summary>
    ''' <param name="blnIsSave"></param>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        ' A True argument checks the save right and a False argument checks the delete right, both
        ' for the SOCIESetup form key and the current user group; any exception yields False.
        Try
            gf_ValidateUserSecurities = True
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
