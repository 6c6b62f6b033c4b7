' Manages the main-transaction records of the notes setup (table M_Notes_MainTranx), always
' limited to the current GroupId: it fills a summary grid and a section lookup, checks form input,
' saves through insert or update stored procedures, deletes, and loads one record back into the
' form's controls. The form passes its own controls in, and each method reads or writes them
' directly. The public gf_Validate that takes controls is meant to run before gf_SaveRecord, and
' the one-argument gf_Validate, which checks that no sub-transaction uses the record, before
' gf_DeleteRecord. Save and delete each write an audit trail entry first and stop if that fails.
' gf_ValidateUserSecurities checks save or delete rights for the form.
Imports FMergeBusiness

''' <summary>
''' Inherits clsData, which supplies GroupId, LoginId, UserGroupId and the save/delete access checks
''' used in this class.
''' </summary>
Public Class clsMNotesTranxMain
    Inherits FMergeBusiness.clsData

#Region " Initialize "

    ''' <summary>
    ''' Function to delete record (base override)
    ''' </summary>
    ''' <returns>boolean</returns>
    Public Overloads Overrides Function gf_DeleteRecord() As Boolean

    End Function

    ''' <summary>
    ''' Function to initialize form
    ''' </summary>
    ''' <returns>boolean</returns>
    Public Overloads Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Function to retrieve record (base override)
    ''' </summary>
    ''' <returns>dataset</returns>
    Public Overloads Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    ''' <summary>
    ''' Function to save record (base override)
    ''' </summary>
    ''' <returns>boolean</returns>
    Public Overloads Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' <summary>
    ''' Function to validate (base override)
    ''' </summary>
    ''' <returns>boolean</returns>
    Public Overloads Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region " Overridden Functions "

    ''' <summary>
    ''' Function to initialize data grid view
    ''' </summary>
    ''' <returns>boolean</returns>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                               ByRef cboType As DrateTix.FMerge_LookUp) As Boolean
        Dim dtsData As DataSet
        Dim strSelect As String

        Try

            ' Joins each main transaction to its section so the grid can show the section
            ' description as TranxType. Because it is an inner join, a main transaction whose
            ' section code has no matching M_Notes_Section row is left out of the grid. Only rows
            ' of the current group are shown, sorted by Code.
            strSelect = "SELECT Fin_Notes_MainTranx_Code, A.Code, A.Description, " & _
                        "B.Description AS TranxType " & _
                        "FROM M_Notes_MainTranx A WITH (NOLOCK) " & _
                        "INNER JOIN M_Notes_Section B WITH (NOLOCK) ON " & _
                        "     A.Fin_Notes_Section_Code = B.Fin_Notes_Section_Code " & _
                        "WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                        "ORDER BY A.Code"

            ' Only the first table of the result is bound, so the query must stay a single SELECT.
            dtsData = clsConnection.gf_ExecuteDataset(strSelect)
            With dgvSummary.dgvData
                .DataSource = dtsData.Tables(0)
                .Refresh()
                ' The column names used here must match the SELECT aliases above; renaming a
                ' column in the query makes these lookups fail. The key column is hidden but stays
                ' in the bound table.
                .Columns("Fin_Notes_MainTranx_Code").Visible = False
                .Columns("Code").HeaderText = "Main Transaction Code"
                .Columns("Code").Width = 130
                .Columns("Description").HeaderText = "Main Transaction Description"
                .Columns("Description").Width = 250
                .Columns("TranxType").HeaderText = "Section"
                .Columns("TranxType").Width = 180
            End With
            ' The lookup receives query parts, not data. Its SELECT must keep
            ' Fin_Notes_Section_Code, because gf_SaveRecord reads that column from the selected
            ' entry and gf_RetrieveRecord picks an entry by it. Description is what the lookup
            ' shows as its text.
            With cboType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Notes_Section_Code, Code, Description " & _
                             "FROM M_Notes_Section WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            ' Any failure while querying or setting up the columns is reported here, and the grid
            ' keeps whatever it had before.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Function to validate all user input
    ''' </summary>
    ''' <returns>boolean</returns>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                          ByRef txtMainCategoryCode As DrateTix.FMerge_TextBox, _
                                          ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                          ByRef chkEdit As CheckBox, _
                                          ByRef txtAlternateText As DrateTix.FMerge_TextBox, _
                                          ByRef cboType As DrateTix.FMerge_LookUp, _
                                          ByRef sFinMainCategoryCode As String) As Boolean
        Dim strText As String
        Dim strChar As String
        Dim strAltText As String

        Try
            ' Clearing first means only the current failure is marked. The checks run in a fixed
            ' order and stop at the first failure: empty code, empty description, spaces in the
            ' code, description edges, alternate text, section, then duplicate code and duplicate
            ' description against the database.
            ErrorProvider.Clear()
            gf_Validate = True

            If txtMainCategoryCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtMainCategoryCode, clsError.resourcesError.GetString("InvalidMainTranxCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            ' The raw, untrimmed text is checked, so any space anywhere fails. "AB C" and "ABC "
            ' are both rejected, even though the empty check above trimmed.
            strText = txtMainCategoryCode.Text
            If strText.Contains(" ") Then
                ErrorProvider.SetError(txtMainCategoryCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            ' Check for space input in description field
            If txtDescription.Text.Trim <> "" Then
                ' Reached only when the trimmed description is not empty, so the text has at least
                ' one character and Substring cannot go out of range. For example, "  Cash" fails
                ' here.
                strChar = txtDescription.Text.Substring(0, 1)
                If strChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                ' Checks the last character. For example, "Cash " passes the front check and fails
                ' here.
                strChar = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If strChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If

            End If

            ' The alternate text is checked only when chkEdit is ticked. When it is not ticked,
            ' the text box content is not checked here, yet gf_SaveRecord still sends it.
            If chkEdit.Checked Then
                If txtAlternateText.Text.Trim = "" Then
                    ErrorProvider.SetError(txtAlternateText, clsError.resourcesError.GetString("InvalidAlternateText"))
                    gf_Validate = False
                    Exit Function
                End If

                ' This is always true once the empty check above has passed. It reuses the
                ' description's leading and trailing space messages for the alternate text.
                If txtAlternateText.Text.Trim <> "" Then
                    strAltText = txtAlternateText.Text.Substring(0, 1)
                    If strAltText = " " Then
                        ErrorProvider.SetError(txtAlternateText, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                        gf_Validate = False
                        Exit Function
                    End If

                    strAltText = txtAlternateText.Text.Substring(txtAlternateText.Text.Length - 1, 1)
                    If strAltText = " " Then
                        ErrorProvider.SetError(txtAlternateText, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                        gf_Validate = False
                        Exit Function
                    End If

                End If


            End If

            ' This only requires that some section text is shown. Which entry the text matches is
            ' not checked here.
            If cboType.Text.Trim = "" Then
                ErrorProvider.SetError(cboType, clsError.resourcesError.GetString("InvNTFSTranxType"))
                gf_Validate = False
                Exit Function
            End If

            ' Duplicate checks: type 0 compares Code and type 1 compares Description. An empty
            ' sFinMainCategoryCode, meaning a new record, makes any match in the group a
            ' duplicate. When editing, the record's own row is excluded. The overload clears the
            ' ErrorProvider again, which loses nothing, since every earlier check passed.
            If Not gf_Validate(ErrorProvider, 0, txtMainCategoryCode, sFinMainCategoryCode) Then
                gf_Validate = False
                Exit Function
            End If

            If Not gf_Validate(ErrorProvider, 1, txtDescription, sFinMainCategoryCode) Then
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' An unexpected error counts as failed validation, so the caller does not go on to
            ' save.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Function to validate for redundancy entry
    ''' </summary>
    ''' <returns>boolean</returns>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                           ByRef iType As Integer, _
                                           ByRef txtValidatedObj As DrateTix.FMerge_TextBox, _
                                           ByRef sFinCode As String) As Boolean

        Dim dtsData As New DataSet
        Dim strSelect As String
        Dim strText As String
        Dim strCode As String

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            ' The value is trimmed and single quotes are doubled so it can sit inside the SQL
            ' literal. For example, O'Neil becomes O''Neil.
            strText = txtValidatedObj.Text.Trim
            strText = strText.Replace("'", "''")

            strSelect = "SELECT * FROM M_Notes_MainTranx WITH (NOLOCK) " & _
                        "WHERE GroupCode='" & GroupId & "' AND "

            ' Any iType other than 0 compares Description.
            If iType = 0 Then ' it is code
                strSelect = strSelect & "Code = '" & strText & "'"
            Else ' it is description
                strSelect = strSelect & "Description = '" & strText & "'"
            End If

            ' When a key is given, that row is left out, so saving an unchanged record does not
            ' find itself as a duplicate.
            If sFinCode <> "" Then ' this only applicable for edit mode
                strSelect = strSelect & " AND Fin_Notes_MainTranx_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dtsData = clsConnection.gf_ExecuteDataset(strSelect)
            With dtsData
                ' Any returned row counts as a duplicate. The resource key for the message depends
                ' on which field was checked.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strCode = ""
                            If iType = 0 Then ' its code
                                strCode = "RedundantName"
                            Else
                                strCode = "redundantDescription"
                            End If
                            ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(strCode))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            ' Returns True only when the query gave no table or no matching row.
            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Function to validate main category 
    ''' to be use in delete level and validation on pressing save near the field (exist on parent form)
    ''' </summary>
    ''' <returns>boolean</returns>
    Public Overloads Function gf_Validate(ByRef sFinMainCategoryCode As String) As Boolean
        Dim strSelect As String
        Dim dtsData As DataSet
        Dim dtbData As DataTable


        Try
            gf_Validate = True
            ' An empty key returns False with no message. Nothing is marked on screen.
            If sFinMainCategoryCode = "" Then
                gf_Validate = False
                Exit Function
            End If

            dtsData = New DataSet
            ' Looks for sub-transactions in the same group that point at this main transaction.
            ' Any such row blocks the record, for example from deletion.
            strSelect = "SELECT * FROM M_Notes_SubTranx WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND " & _
                        "Fin_Notes_MainTranx_Code = '" & Replace(sFinMainCategoryCode, "'", "''") & "'"

            dtsData = clsConnection.gf_ExecuteDataset(strSelect)
            With dtsData
                If .Tables.Count > 0 Then
                    dtbData = .Tables(0)
                    If dtbData.Rows.Count > 0 Then
                        ' Shows the "MainCategoryUsed" message and returns False when at least one
                        ' sub-transaction refers to this record.
                        gclsError.gf_ErrorHandler("MainCategoryUsed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Function to save new/modified record
    ''' </summary>
    ''' <returns>boolean</returns>
    Public Overloads Function gf_SaveRecord(ByRef sFinMainCategoryCode As String, _
                                            ByRef txtMainCategoryCode As DrateTix.FMerge_TextBox, _
                                            ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                            ByRef chkEdit As CheckBox, _
                                            ByRef txtAlternateText As DrateTix.FMerge_TextBox, _
                                            ByRef cboType As DrateTix.FMerge_LookUp, _
                                            ByRef chkHideRptRow As CheckBox, _
                                            ByRef chkHideDesc As CheckBox, _
                                            ByRef sFormName As String) As Boolean
        ' The numbering does not follow the order they are sent: pParam9 (HideRptRowDesc) goes
        ' before pParam8 (LoginID) in the array below.
        Dim pParam0 As SqlClient.SqlParameter
        Dim pParam1 As SqlClient.SqlParameter 'GroupCode
        Dim pParam2 As SqlClient.SqlParameter 'Code
        Dim pParam3 As SqlClient.SqlParameter 'Descrition
        Dim pParam4 As SqlClient.SqlParameter 'IsAlternateText
        Dim pParam5 As SqlClient.SqlParameter 'AlternateText
        Dim pParam6 As SqlClient.SqlParameter 'Fin_Notes_Section_Code
        Dim pParam7 As SqlClient.SqlParameter 'HideRptRow
        Dim pParam9 As SqlClient.SqlParameter 'HideRptRowDesc
        Dim pParam8 As SqlClient.SqlParameter 'LoginID
        Dim pParam10 As SqlClient.SqlParameter 'Return new code
        Dim strSelect As String
        Dim strAuditAction As String
        Dim strOldCode As String
        Dim strExistingCode As String

        Try
            strAuditAction = ""
            strOldCode = ""
            strExistingCode = ""

            ' The key parameters are Int while the key arrives as a String. The string is
            ' converted when the command runs, so a non-numeric key fails there and ends in the
            ' Catch.
            pParam0 = New SqlClient.SqlParameter("@Fin_Notes_MainTranx_Code", SqlDbType.Int)
            pParam1 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            pParam2 = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            pParam3 = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 200)
            pParam4 = New SqlClient.SqlParameter("@IsAlternateText", SqlDbType.Bit)
            pParam5 = New SqlClient.SqlParameter("@AlternateText", SqlDbType.NVarChar, 200)
            pParam6 = New SqlClient.SqlParameter("@Fin_Notes_Section_Code", SqlDbType.NVarChar, 20)
            pParam7 = New SqlClient.SqlParameter("@HideRptRow", SqlDbType.Bit)
            pParam9 = New SqlClient.SqlParameter("@HideRptRowDesc", SqlDbType.Bit)
            pParam8 = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            pParam10 = New SqlClient.SqlParameter("@Fin_NTFS_Tranx_Main_CodeReturn", SqlDbType.Int)

            ' An empty key means insert. Only the insert gets the output parameter for the new
            ' code, and the key is sent as 0. The output value is not read back after the call.
            If sFinMainCategoryCode = "" Then
                strSelect = "Finproc_M_Notes_MainTranxInsert"
                pParam10.Direction = ParameterDirection.Output
                pParam10.Value = ""
                pParam0.Value = 0
                strAuditAction = "Insert"
            Else

                ' Get the existing code for audit trial reference
                strExistingCode = gf_RetrieveExistingCode(sFinMainCategoryCode)
                ' This only matters on update. For example, stored "CASH" and typed "CASH1" gives:
                ' Code has been change from "CASH" to "CASH1". If they are equal, strOldCode stays
                ' empty.
                If strExistingCode <> txtMainCategoryCode.Text Then
                    strOldCode = "Code has been change from " & Chr(34) & strExistingCode & Chr(34) & _
                                 " to " & Chr(34) & txtMainCategoryCode.Text & Chr(34)
                End If

                strSelect = "Finproc_M_Notes_MainTranxUpdate"
                pParam0.Value = sFinMainCategoryCode
                strAuditAction = "Update"
            End If

            pParam1.Value = GroupId
            pParam2.Value = txtMainCategoryCode.Text
            pParam3.Value = txtDescription.Text
            pParam4.Value = chkEdit.Checked
            pParam5.Value = txtAlternateText.Text
            ' Sends the section key from the lookup's selected entry, not the description it
            ' displays.
            pParam6.Value = cboType.Text("Fin_Notes_Section_Code")
            pParam7.Value = chkHideRptRow.Checked
            pParam9.Value = chkHideDesc.Checked
            pParam8.Value = clsData.LoginId

            ' Audit Trial insert
            If Not clsExtended.gf_AuditTrialInsert(sFormName, _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   pParam2.Value, _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   strOldCode, _
                                                   strAuditAction, _
                                                   False, _
                                                   "") Then
                ' The audit entry is written before the stored procedure. If the audit insert
                ' fails, nothing is saved and the method returns False. If the procedure throws
                ' afterwards, the audit entry is already written.
                gf_SaveRecord = False
                Exit Function
            End If

            ' IIf returns Object, so on update the last array element is Nothing in place of the
            ' output parameter.
            clsConnection.gf_ExecuteStoredProcedure(4, strSelect, _
                                                     New SqlClient.SqlParameter() {pParam0, _
                                                     pParam1, pParam2, pParam3, pParam4, pParam5, _
                                                     pParam6, pParam7, pParam9, pParam8, _
                                                     IIf(sFinMainCategoryCode = "", pParam10, Nothing)})
            ' True is set only once the procedure call returns. An exception skips this line, and
            ' the function keeps the default Boolean value, False.
            gf_SaveRecord = True


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Function to obtain existing fin code
    ''' </summary>
    ''' <returns>string</returns>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        ' Returns "" when no row matches. A failed query is passed on to the caller.
        Dim dtsData As DataSet
        Dim dtbData As DataTable
        Dim strSelect As String

        gf_RetrieveExistingCode = ""
        dtsData = New DataSet
        strSelect = "SELECT Code FROM M_Notes_MainTranx WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                    "Fin_Notes_MainTranx_Code = '" & Replace(sFinCode, "'", "''") & "'"
        dtsData = clsConnection.gf_ExecuteDataset(strSelect)
        With dtsData
            If .Tables.Count > 0 Then
                ' Only the first row's Code is used. The key is quoted with quotes doubled, and it
                ' is matched within the current group only.
                dtbData = .Tables(0)
                If dtbData.Rows.Count > 0 Then
                    gf_RetrieveExistingCode = dtbData.Rows(0).Item("Code")
                End If
            End If
        End With

    End Function

    ''' <summary>
    ''' Function to delete record
    ''' </summary>
    ''' <returns>boolean</returns>
    Public Overloads Function gf_DeleteRecord(ByRef sFinMainCategoryCode As String, _
                                              ByRef sFormName As String) As Boolean
        Dim pParam0 As SqlClient.SqlParameter
        Dim strStoredProcedure As String
        Dim strExistingCode As String

        Try
            strExistingCode = ""
            ' The result starts as True, so an empty key returns True without deleting anything or
            ' writing an audit entry.
            gf_DeleteRecord = True

            If sFinMainCategoryCode = "" Then
                Exit Function
            End If

            pParam0 = New SqlClient.SqlParameter("@Fin_Notes_MainTranx_Code", SqlDbType.Int)
            strStoredProcedure = "Finproc_M_Notes_MainTranxDelete"

            ' The existing code is read before the delete so the audit entry can still record it;
            ' once the row is deleted it could not be read. This method does not check
            ' M_Notes_SubTranx itself; the one-argument gf_Validate does.
            pParam0.Value = sFinMainCategoryCode

            ' Retrieve existing code first
            strExistingCode = gf_RetrieveExistingCode(sFinMainCategoryCode)

            ' Audit Trial insert
            If Not clsExtended.gf_AuditTrialInsert(sFormName, _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   strExistingCode, _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "Delete", _
                                                   False, _
                                                   "") Then
                ' If the audit insert fails, the record is not deleted.
                gf_DeleteRecord = False
                Exit Function
            End If

            ' Only the key is sent, and the result stays True unless this call throws.
            clsConnection.gf_ExecuteStoredProcedure(4, strStoredProcedure, _
                                                     New SqlClient.SqlParameter() {pParam0})

        Catch ex As Exception
            ' A failure anywhere, including the code lookup or the delete procedure, returns
            ' False.
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Function to retrieve record
    ''' </summary>
    ''' <returns>boolean</returns>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinMainCategoryCode As String, _
                                                ByRef txtMainCategoryCode As DrateTix.FMerge_TextBox, _
                                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                                ByRef chkEdit As CheckBox, _
                                                ByRef txtAlternateText As DrateTix.FMerge_TextBox, _
                                                ByRef cboType As DrateTix.FMerge_LookUp, _
                                                ByRef chkHideRptRow As CheckBox, _
                                                ByRef chkHideDesc As CheckBox) As Boolean
        Dim strSelect As String
        Dim dtsData As DataSet
        Dim dtbData As DataTable
        Dim dtrRow As DataRow

        Try

            ' The result starts as True. If no row matches the key, the method still returns True
            ' and leaves the controls unchanged.
            gf_RetrieveRecord = True

            dtsData = New DataSet
            strSelect = "SELECT Code, Description, IsAlternateText, AlternateText, " & _
                        "Fin_Notes_Section_Code, HideRptRow, HideRptRowDesc FROM M_Notes_MainTranx WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND " & _
                        "Fin_Notes_MainTranx_Code = '" & Replace(sFinMainCategoryCode, "'", "''") & "'"
            dtsData = clsConnection.gf_ExecuteDataset(strSelect)
            With dtsData
                If .Tables.Count > 0 Then
                    dtbData = .Tables(0)
                    If dtbData.Rows.Count > 0 Then
                        dtrRow = dtbData.Rows(0)
                        ' The text columns go through IsDBStrNull. The bit columns below are
                        ' assigned directly, so a DBNull in IsAlternateText, HideRptRow or
                        ' HideRptRowDesc throws and ends in the Catch with False.
                        txtMainCategoryCode.Text = clsExtended.IsDBStrNull(dtrRow.Item("Code"))
                        txtDescription.Text = clsExtended.IsDBStrNull(dtrRow.Item("Description"))
                        chkEdit.Checked = dtrRow.Item("IsAlternateText")
                        txtAlternateText.Text = clsExtended.IsDBStrNull(dtrRow.Item("AlternateText"))
                        ' Selects the lookup entry by section key, which mirrors how gf_SaveRecord
                        ' reads Fin_Notes_Section_Code from the selected entry.
                        cboType.ReturnID(clsExtended.IsDBStrNull(dtrRow.Item("Fin_Notes_Section_Code")), "Fin_Notes_Section_Code")
                        chkHideRptRow.Checked = dtrRow.Item("HideRptRow")
                        chkHideDesc.Checked = dtrRow.Item("HideRptRowDesc")
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Function to validate user access related rights
    ''' </summary>
    ''' <returns>boolean</returns>
    Public Overloads Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Dim FormName As String
        Dim strId As String

        Try
            ' True selects the save check, False the delete check. Both check the same form name,
            ' "NTFSSetup".
            gf_ValidateUserSecurities = True
            If blnIsSave Then ' save
                FormName = "NTFSSetup"
                ' UserGroupId is copied into strId, passed to the access check, and then written
                ' back, so whatever strId holds after the call becomes the shared UserGroupId.
                strId = clsData.UserGroupId
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm(FormName, strId)
                clsData.UserGroupId = strId
            Else ' delete
                FormName = "NTFSSetup"
                strId = clsData.UserGroupId
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm(FormName, strId)
                clsData.UserGroupId = strId
            End If
        Catch ex As Exception
            ' An error in the access check counts as no permission.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

#End Region

End Class
