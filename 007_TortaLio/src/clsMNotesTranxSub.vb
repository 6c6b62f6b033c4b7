' Manages the sub-transaction rows of M_Notes_SubTranx for the current GroupId, moving data
' between the database and the Windows Forms controls that callers pass in. gf_IntializeForm fills
' the summary grid and sets up the main-transaction lookup. gf_RetrieveRecord copies one row into
' the edit controls. The gf_Validate overloads check the input and its uniqueness. gf_SaveRecord
' and gf_DeleteRecord write an audit entry and then call the insert, update or delete stored
' procedures. Every query is scoped by GroupId from the base class. gf_SaveRecord runs none of the
' validators itself, so callers must run gf_Validate first.
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports ValsaNo
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class clsMNotesTranxSub
    Inherits FMergeBusiness.clsData


#Region " Class Variable Declaration "

#End Region

#Region " Properties "
#End Region

#Region " Constructors "
#End Region

#Region " General Functions "

#Region " Public Function "

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Binds the grid to every sub transaction of the group, joined to its main transaction for the
    ''' MainDesc column and ordered by Code. Because the join is INNER, a sub row whose
    ''' Fin_Notes_MainTranx_Code has no matching main row is left out of the grid. The lookup gets
    ''' its query in separate parts (select, where, order by) and shows the Description column.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboMainCategory As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dtFinCustomer As DataSet
            Dim strSQL As String

            strSQL = "SELECT Fin_Notes_SubTranx_Code, A.Code, A.Description, A.Fin_Notes_MainTranx_Code, B.Description AS MainDesc " & _
            "FROM M_Notes_SubTranx A WITH (NOLOCK) INNER JOIN M_Notes_MainTranx B WITH (NOLOCK) ON " & _
            "     A.Fin_Notes_MainTranx_Code = B.Fin_Notes_MainTranx_Code " & _
            "WHERE A.GroupCode = '" & GroupId & "' ORDER BY A.Code"

            dtFinCustomer = gf_ExecuteDataset(strSQL)

            With dgvSummary.dgvData
                .DataSource = dtFinCustomer.Tables(0)
                .Refresh()
                ' These column names must match the SELECT aliases above. A missing name makes
                ' Columns(...) return Nothing, and the resulting exception goes to the error
                ' handler. The two id columns are only hidden, so they stay in the bound table.
                .Columns("Fin_Notes_SubTranx_Code").Visible = False
                .Columns("Fin_Notes_MainTranx_Code").Visible = False

                .Columns("Code").HeaderText = "Sub Transaction Code"
                .Columns("Code").Width = 100
                .Columns("Description").HeaderText = "Sub Transaction Description"
                .Columns("Description").Width = 200
                .Columns("MainDesc").HeaderText = "Main Transaction"
                .Columns("MainDesc").Width = 200
            End With

            With cboMainCategory
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Notes_MainTranx_Code, Code, Description FROM M_Notes_MainTranx WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
       End Try

    End Function

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, which is marked on its control.
    ''' The order is required fields, then spacing rules, then alternate text (only when chkEdit is
    ''' ticked), then database uniqueness of Code and then Description. Pass an empty
    ''' sFinSubCategoryCode for a new record; pass the record id when editing so the record is not
    ''' compared with itself.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef chkEdit As CheckBox, ByRef txtAlternateText As DrateTix.FMerge_TextBox, ByRef cboMainCategory As DrateTix.FMerge_LookUp, ByRef sFinSubCategoryCode As String) As Boolean
        Try
            Dim sStr As String
            Dim sStr1 As String

            ErrorProvider.Clear()
            gf_Validate = True

            ' Trim is used here, so a field holding only spaces counts as empty.
            If txtSubCategoryCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtSubCategoryCode, resourcesError.GetString("InvalidSubTranxCode"))
                Return False
            End If
            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidDescription"))
                Return False
            End If

            If cboMainCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboMainCategory, resourcesError.GetString("InvalidNTFSMainTranxDesc"))
                Return False
            End If

            ' The untrimmed text is tested, so a space anywhere is rejected. "AB C", " ABC" and
            ' "ABC " all fail with CodeWithSpace.
            sStr = txtSubCategoryCode.Text
            If sStr.Contains(" ") = True Then
                ErrorProvider.SetError(txtSubCategoryCode, resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            ' The trimmed text is known to be non-empty, so Text has at least one character and
            ' both Substring calls stay in range. " Rent" fails SpaceInFrontDesc and "Rent " fails
            ' SpaceAtBackDesc.
            If txtDescription.Text.Trim <> "" Then
                sStr1 = txtDescription.Text.Substring(0, 1)
                If sStr1 = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If
                sStr1 = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sStr1 = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If


            ' Alternate text is only required and checked when chkEdit is ticked. It gets the same
            ' leading and trailing space checks, with the same messages, as the description.
            If chkEdit.Checked = True Then
                If txtAlternateText.Text.Trim = "" Then
                    ErrorProvider.SetError(txtAlternateText, resourcesError.GetString("InvalidAlternateText"))
                    Return False
                End If
                If txtAlternateText.Text.Trim <> "" Then
                    sStr1 = txtAlternateText.Text.Substring(0, 1)
                    If sStr1 = " " Then
                        ErrorProvider.SetError(txtAlternateText, resourcesError.GetString("SpaceInFrontDesc"))
                        Return False
                    End If
                    sStr1 = txtAlternateText.Text.Substring(txtAlternateText.Text.Length - 1, 1)
                    If sStr1 = " " Then
                        ErrorProvider.SetError(txtAlternateText, resourcesError.GetString("SpaceAtBackDesc"))
                        Return False
                    End If
                End If
            End If

            ' The database checks come last, so a query only runs once every local check has
            ' passed. Mode 0 checks Code and mode 1 checks Description.
            If gf_Validate(ErrorProvider, 0, txtSubCategoryCode, sFinSubCategoryCode) = False Then
                gf_Validate = False
                Return False
            End If
            If gf_Validate(ErrorProvider, 1, txtDescription, sFinSubCategoryCode) = False Then
                gf_Validate = False
                Return False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Finds whether another row in the same group already has this Code (iType 0) or Description
    ''' (any other iType). Any returned row counts as a duplicate. The text is trimmed and single
    ''' quotes are doubled before being placed in the SQL literal, so O'Neil becomes O''Neil.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, ByRef txtValidatedObj As DrateTix.FMerge_TextBox, ByRef sFinCode As String) As Boolean
        Try
            Dim sStr As String
            Dim dsCheck As DataSet
            Dim sBuffer As String
            Dim sErrCode As String

            ErrorProvider.Clear()
            gf_Validate = True

            dsCheck = New DataSet
            sBuffer = txtValidatedObj.Text.Trim
            sBuffer = sBuffer.Replace("'", "''")
            sStr = "SELECT * FROM M_Notes_SubTranx WITH (NOLOCK) WHERE GroupCode='" & GroupId & "' AND "
            If iType = 0 Then
                sStr = sStr & "Code = '" & sBuffer & "'"
            Else
                sStr = sStr & "Description = '" & sBuffer & "'"
            End If
            'Exclude the record itself when comparing Code/ Description
            If sFinCode <> "" Then
                ' When editing, the record's own id is excluded. Re-saving "RENT" on record 12
                ' therefore does not clash with record 12 itself.
                sStr = sStr & " AND Fin_Notes_SubTranx_Code <> '" & sFinCode.Replace("'", "''") & "'"
            End If
            dsCheck = gf_ExecuteDataset(sStr)

            ' Only the row count is used. The error key depends on the mode: RedundantName for
            ' Code and redundantDescription for Description.
            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sErrCode = ""
                            If iType = 0 Then
                                sErrCode = "RedundantName"
                            Else
                                sErrCode = "redundantDescription"
                            End If
                            ErrorProvider.SetError(txtValidatedObj, resourcesError.GetString(sErrCode))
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
    ''' Returns False at once for an empty id. Otherwise it asks the stored procedure for a count.
    ''' Any count above zero shows the LevelThreeFour message and returns False. A failing procedure
    ''' call also returns False, through the private overload.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinSubCategoryCode As String) As Boolean
        Try
            Dim iCountValidated As Integer

            gf_Validate = True
            If sFinSubCategoryCode = "" Then
                Return False
            End If

            ' iCountValidated starts at 0 and is only set by the call below, so the count check is
            ' reached only after the procedure has run.
            If gf_Validate(sFinSubCategoryCode, iCountValidated) = False Then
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
            Dim sStoreProcedure As String
            Dim prmFinancialSubCategory As System.Data.SqlClient.SqlParameter
            Dim prmGroupId As System.Data.SqlClient.SqlParameter
            Dim prmCount As System.Data.SqlClient.SqlParameter
            Dim dsFinFreight As DataSet

            gf_Validate = True

            dsFinFreight = New DataSet

            sStoreProcedure = "Finproc_M_Notes_SubTranxValidated"

            prmFinancialSubCategory = New SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            prmGroupId = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmCount = New SqlParameter("@iCountValidated", SqlDbType.Int)

            prmFinancialSubCategory.Value = sFinSubCategoryCode
            prmGroupId.Value = GroupId
            prmCount.Direction = ParameterDirection.Output

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoreProcedure, prmFinancialSubCategory, prmGroupId, prmCount)
            iCountValidated = CInt(prmCount.Value)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function
#End Region

#Region " Private Function "

#End Region

#End Region

#Region " Business Functions "

#Region " Public Functions "
    ''' <summary>
    ''' An empty sFinCode means insert; any other value is the id of the row to update. The values
    ''' come straight from the controls, untrimmed, so they should already have passed the public
    ''' gf_Validate. Returns False when the audit insert fails or an exception occurs.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
        ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef chkEdit As CheckBox, ByRef txtAlternateText As DrateTix.FMerge_TextBox, _
        ByRef cboMainCategory As DrateTix.FMerge_LookUp, ByRef chkHideRptRow As CheckBox, ByRef chkHideDesc As CheckBox, ByRef sFormName As String) As Boolean
        'Audit
        Dim sActionBuffer As String
        Dim sReason As String
        Dim sCodeExistingBuffer As String

        'Database
        Dim sStoreProcedure As String
        Dim prmFinancial As System.Data.SqlClient.SqlParameter
        Dim prmGroupCode As System.Data.SqlClient.SqlParameter
        Dim prmCode As System.Data.SqlClient.SqlParameter
        Dim prmDescription As System.Data.SqlClient.SqlParameter
        Dim prmIsAlternate As System.Data.SqlClient.SqlParameter
        Dim prmAlternateText As System.Data.SqlClient.SqlParameter
        Dim prmMainCategory As System.Data.SqlClient.SqlParameter
        Dim prmHideRptRow As System.Data.SqlClient.SqlParameter
        Dim prmHideRptRowDesc As System.Data.SqlClient.SqlParameter
        Dim prmLoginId As System.Data.SqlClient.SqlParameter
        Dim prmFinancialCodeBuffer As System.Data.SqlClient.SqlParameter

        Try
            sActionBuffer = ""
            sReason = ""
            sCodeExistingBuffer = ""
            gf_SaveRecord = True

            prmFinancial = New SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 200)
            prmIsAlternate = New SqlParameter("@IsAlternateText", SqlDbType.Bit)
            prmAlternateText = New SqlParameter("@AlternateText", SqlDbType.NVarChar, 200)
            prmMainCategory = New SqlParameter("@Fin_Notes_MainTranx_Code", SqlDbType.Int)
            prmHideRptRow = New SqlParameter("@HideRptRow", SqlDbType.Bit)
            prmHideRptRowDesc = New SqlParameter("@HideRptRowDesc", SqlDbType.Bit)
            prmLoginId = New SqlParameter("@LoginID", SqlDbType.Int)
            prmFinancialCodeBuffer = New SqlParameter("@Fin_Notes_Tranx_Sub_CodeReturn", SqlDbType.Int)

            ' For an insert, the id parameter is 0 and the extra return parameter is marked as
            ' output. Only the insert call passes that extra parameter.
            If sFinCode = "" Then
                sStoreProcedure = "Finproc_M_Notes_SubTranxInsert"
                prmFinancialCodeBuffer.Direction = ParameterDirection.Output
                prmFinancialCodeBuffer.Value = ""
                prmFinancial.Value = 0

                sActionBuffer = "Insert"
            Else
                ' Reads the stored Code before the update overwrites it, so the audit reason can
                ' record the rename. If the stored code is "RENT" and the textbox has "RENT2",
                ' sReason becomes: Code has been change from "RENT" to "RENT2". When the code is
                ' unchanged, sReason stays empty.
                sCodeExistingBuffer = gf_RetrieveExistingCode(sFinCode)
                If sCodeExistingBuffer <> txtSubCategoryCode.Text Then
                    sReason = "Code has been change from """ & sCodeExistingBuffer & """ to """ & txtSubCategoryCode.Text & """"
                End If
                sStoreProcedure = "Finproc_M_Notes_SubTranxUpdate"
                prmFinancial.Value = sFinCode

                sActionBuffer = "Update"
            End If

            prmGroupCode.Value = GroupId
            prmCode.Value = txtSubCategoryCode.Text
            prmDescription.Value = txtDescription.Text
            prmIsAlternate.Value = chkEdit.Checked
            prmAlternateText.Value = txtAlternateText.Text
            ' Asks the lookup for its Fin_Notes_MainTranx_Code column, not the Description it
            ' displays. The procedure therefore receives the main transaction id.
            prmMainCategory.Value = cboMainCategory.Text("Fin_Notes_MainTranx_Code")
            prmHideRptRow.Value = chkHideRptRow.Checked
            prmHideRptRowDesc.Value = chkHideDesc.Checked
            prmLoginId.Value = LoginId

            ' The audit row is written before the stored procedure runs. If the audit insert
            ' reports failure, the save is skipped and False is returned.
            If gf_AuditTrialInsert(sFormName, , , , prmCode.Value, , , , , , , , , sReason, sActionBuffer) = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' Both branches of IIf are plain variables, so it only picks which argument is passed.
            ' The update call gets Nothing in place of the return parameter.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoreProcedure, prmFinancial, prmGroupCode, prmCode, _
            prmDescription, prmIsAlternate, prmAlternateText, prmMainCategory, prmHideRptRow, prmHideRptRowDesc, prmLoginId, IIf(sFinCode = "", prmFinancialCodeBuffer, Nothing))
        Catch ex As Exception
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored Code for the given id. It returns "" when no row matches; when the
    ''' query throws, the error is passed on to the caller.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Dim dsExistingCode As DataSet
        Dim sStrSQL As String

        gf_RetrieveExistingCode = ""

        dsExistingCode = New DataSet

        ' GroupCode is part of the filter. An id that belongs to another group returns no row and
        ' so gives "".
        sStrSQL = "SELECT Code FROM M_Notes_SubTranx WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Notes_SubTranx_Code = '" & sFinCode.Replace("'", "''") & "'"

        dsExistingCode = gf_ExecuteDataset(sStrSQL)

        With dsExistingCode
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        gf_RetrieveExistingCode = CStr(.Rows(0).Item("Code"))
                    End If
                End With
            End If
        End With
    End Function

    ''' <summary>
    ''' An empty id exits at once with True, with no audit entry and no delete. Otherwise the Code
    ''' is read before deleting, because the audit entry needs it and the row is gone afterwards. If
    ''' the audit insert fails, nothing is deleted and False is returned.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinSubCategoryCode As String, ByRef sFormName As String) As Boolean
        Dim prmFinancialCustomer As System.Data.SqlClient.SqlParameter
        Dim sStoreProcedure As String
        Dim sCodeBuffer As String
        Try
            gf_DeleteRecord = True
            sCodeBuffer = ""

            If sFinSubCategoryCode = "" Then
                Exit Function
            End If

            sCodeBuffer = gf_RetrieveExistingCode(sFinSubCategoryCode)
            If gf_AuditTrialInsert(sFormName, , , , sCodeBuffer, , , , , , , , , , "Delete") = False Then
                gf_DeleteRecord = False
                Exit Function
            End If

            prmFinancialCustomer = New SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            ' The id string is sent as an Int parameter, so it must hold a whole number for the
            ' procedure call to succeed.
            prmFinancialCustomer.Value = sFinSubCategoryCode
            sStoreProcedure = "Finproc_M_Notes_SubTranxDelete"

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
            sStoreProcedure, prmFinancialCustomer)
        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Copies one group-scoped row into the edit controls. If no row matches, the controls keep
    ''' their current values and the function still returns True.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinSubCategoryCode As String, ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
        ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef chkEdit As CheckBox, ByRef txtAlternateText As DrateTix.FMerge_TextBox, _
        ByRef cboMainCategory As DrateTix.FMerge_LookUp, ByRef chkHideRptRow As CheckBox, ByRef chkHideDesc As CheckBox) As Boolean
        Dim dsFinancialSubCategory As DataSet
        Dim sStrSQL As String

        Try
            gf_RetrieveRecord = True

            dsFinancialSubCategory = New DataSet

            sStrSQL = "SELECT Code, Description, IsAlternateText, AlternateText, Fin_Notes_MainTranx_Code, HideRptRow, HideRptRowDesc FROM M_Notes_SubTranx WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Notes_SubTranx_Code = '" & sFinSubCategoryCode.Replace("'", "''") & "'"

            dsFinancialSubCategory = gf_ExecuteDataset(sStrSQL)

            With dsFinancialSubCategory
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' Text columns go through IsDBStrNull, but the three bit columns
                                ' use CBool directly. A NULL in IsAlternateText, HideRptRow or
                                ' HideRptRowDesc makes CBool throw, so the function reports the
                                ' error and returns False. In that case only the controls set
                                ' before the failing column are updated.
                                txtSubCategoryCode.Text = IsDBStrNull(.Item("Code"))
                                txtDescription.Text = IsDBStrNull(.Item("Description"))
                                chkEdit.Checked = CBool(.Item("IsAlternateText"))
                                txtAlternateText.Text = IsDBStrNull(.Item("AlternateText"))
                                ' Gives the lookup the stored main transaction id along with the
                                ' name of the column to match it against.
                                cboMainCategory.ReturnID(IsDBStrNull(.Item("Fin_Notes_MainTranx_Code")), "Fin_Notes_MainTranx_Code")
                                chkHideRptRow.Checked = CBool(.Item("HideRptRow"))
                                chkHideDesc.Checked = CBool(.Item("HideRptRowDesc"))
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
    ''' blnIsSave picks which permission is checked for the NTFSSetup form and UserGroupId: True
    ''' checks save rights and False checks delete rights. Any exception is handled and returns
    ''' False, so the action is refused.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("NTFSSetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("NTFSSetup", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function


#End Region
#End Region

End Class
