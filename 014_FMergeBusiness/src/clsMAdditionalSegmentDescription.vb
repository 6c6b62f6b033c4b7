' Maintains the additional segment descriptions in M_SegmentInfo_TranDesc for the current company
' group. The form path runs from gf_IntializeForm, which fills the summary grid and sets up the
' header and account-type lookups, to gf_Validate, and then to gf_SaveRecord or gf_DeleteRecord.
' gf_Validate uses the three-argument gf_RetrieveRecord to reject duplicate codes or descriptions
' on save, and the two-argument overload to refuse records still referenced by
' Trx_SegmentInfo_Details. Save and delete do no checking of their own, so callers must validate
' first. Both write an audit entry before running their stored procedure, and every query is
' scoped by the shared gCompanyCode.
Option Strict Off
Option Explicit On

Imports DrateTix
Imports System.Data.SqlClient
Imports System.Windows

''' <summary>
''' Inherits clsData and overrides its abstract members with empty bodies; the working logic lives
''' in the Overloads below, which take the form's controls and record key as arguments.
''' </summary>
Public Class clsMAdditionalSegmentDescription
    Inherits clsData

#Region "Function"
    ''' <summary>
    ''' Overrides a abstract class in clsData
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function


    ''' <summary>
    ''' Overrides a abstract class in clsData
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    ''' <summary>
    ''' Overrides a abstract class in clsData
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_RetrieveRecord() As DataSet
        ' The parameterless retrieve always yields Nothing; record queries go through the
        ' overloads that take a key.
        Return Nothing
    End Function

    ''' <summary>
    ''' Overrides a abstract class in clsData
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    ''' <summary>
    ''' Overrides a abstract class in clsData
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' IntializeForm()
    ''' Load data to controls in the form
    ''' </summary>
    ''' <param name="dgvSummary"></param>
    ''' <param name="cboTypeOfAccount"></param>
    ''' <param name="cboHeader"></param>
    ''' <returns>True - If Load data successfully</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                     ByRef cboHeader As FMerge_LookUp, _
                                     ByRef cboTypeOfAccount As FMerge_LookUp) As Boolean
        ' Returns True only when the grid and both lookups are set up; on any exception the result
        ' keeps the Boolean default of False.
        Try
            Dim sSQL As String = ""
            Dim rstTemp As DataSet

            ' The inner join adds the header's description to each row, so a row whose header key
            ' has no matching M_SegmentInfo_Header row does not appear in the grid.
            sSQL = "SELECT Fin_SegmentInfoTranDescCode, M_SegmentInfo_Header.Fin_SegmentInfoHeaderCode, " & _
                   "       M_SegmentInfo_Header.Description AS Header, TranDescCode, M_SegmentInfo_TranDesc.Description" & _
                   " FROM M_SegmentInfo_TranDesc WITH (NOLOCK) INNER JOIN M_SegmentInfo_Header WITH (NOLOCK) ON " & _
                   "     M_SegmentInfo_TranDesc.Fin_SegmentInfoHeaderCode = M_SegmentInfo_Header.Fin_SegmentInfoHeaderCode" & _
                   " WHERE M_SegmentInfo_TranDesc.GroupCode = '" & gCompanyCode & "'"

            rstTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dgvSummary.dgvData
                ' Column lookups below use the names and aliases from the SELECT above, so
                ' renaming a column in the query makes Columns(...) throw and sends control to the
                ' Catch.
                .DataSource = rstTemp.Tables(0)
                .Refresh()
                ' The two internal keys stay in the bound table but are hidden from the user.
                .Columns("Fin_SegmentInfoTranDescCode").Visible = False
                .Columns("Fin_SegmentInfoHeaderCode").Visible = False
                .Columns("Header").HeaderText = "Header Description"
                .Columns("TranDescCode").HeaderText = "Code"
                .Columns("Description").HeaderText = "Item Description"
                .Columns("Header").Width = 200
                .Columns("TranDescCode").Width = 80
                .Columns("Description").Width = 300
            End With

            ' Load data to combobox
            With cboHeader
                ' The lookup receives its query and filter as separate strings, and the WHERE
                ' keyword is part of WhereClause itself, not of SetQuerry.
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_SegmentInfoHeaderCode, HeaderCode, Description FROM M_SegmentInfo_Header WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "'"
                .ReturnValue = "Description"
            End With

            ' The account-type lookup is set up the same way as the header lookup, but its rows
            ' come from M_AccountType.
            With cboTypeOfAccount
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_AccountTypeCode,AccountTypeCode,Description FROM M_AccountType WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "'"
                .ReturnValue = "Description"
            End With
            gf_IntializeForm = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Validate()
    ''' </summary>
    ''' <param name="ErrorProvider"></param>
    ''' <param name="txtCode"></param>
    ''' <param name="txtDescription"></param>
    ''' <param name="cboHeader"></param>
    ''' <param name="cboTypeOfAccount"></param>
    ''' <param name="sType"></param>
    ''' <param name="sFinSegmentInfoTranDescCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                       ByRef txtCode As FMerge_TextBox, _
                       ByRef txtDescription As FMerge_TextBox, _
                       ByRef cboHeader As FMerge_LookUp, _
                       ByRef cboTypeOfAccount As FMerge_LookUp, _
                       ByRef sType As String, _
                       ByRef sFinSegmentInfoTranDescCode As String) As Boolean
        ' With sType "Save", the field checks run in a fixed order and stop at the first failure,
        ' so only one error marker shows at a time; any other sType value skips them and runs only
        ' the reference check.
        Try
            Dim sCode As String
            Dim sTemp As String

            ' Clears markers left by an earlier attempt so that only the current failure is
            ' flagged.
            ErrorProvider.Clear()
            ' Starts as True; each failing check sets False and exits at once.
            gf_Validate = True
            If sType = "Save" Then
                ' Check if code is empty
                If txtCode.Text.Trim = "" Then
                    ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidSegmentAdditionalDescriptionCode"))
                    gf_Validate = False
                    Exit Function
                End If

                ' Check if description is empty
                If txtDescription.Text.Trim = "" Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                    gf_Validate = False
                    Exit Function
                End If

                ' Check if Header is empty
                If cboHeader.Text.Trim = "" Then
                    ErrorProvider.SetError(cboHeader, clsError.resourcesError.GetString("InvalidAdditionalHeaderDescription"))
                    gf_Validate = False
                    Exit Function
                End If

                ' The untrimmed text is tested, so a space anywhere, including at either end, is
                ' rejected; for example "AB 1" fails with CodeWithSpace.
                sCode = txtCode.Text
                If sCode.Contains(" ") = True Then
                    ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                    gf_Validate = False
                    Exit Function
                End If

                ' Check if space before or after description name
                If Not txtDescription.Text.Trim = "" Then
                    sTemp = txtDescription.Text.Substring(0, 1)
                    If sTemp = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                        gf_Validate = False
                        Exit Function
                    End If
                    sTemp = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                    If sTemp = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If

                ' Check if name is redundant
                If gf_RetrieveRecord(sFinSegmentInfoTranDescCode, "Code", txtCode.Text) = False Then
                    ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("RedundantName"))
                    gf_Validate = False
                    Exit Function
                End If
                ' The same duplicate test is run on the description column; any sType other than
                ' "code" selects it.
                If gf_RetrieveRecord(sFinSegmentInfoTranDescCode, "Description", txtDescription.Text) = False Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("redundantDescription"))
                    gf_Validate = False
                    Exit Function
                End If
            Else
                ' For non-save actions, the reference count decides: if record key 12 has 3 rows
                ' in Trx_SegmentInfo_Details, this returns False and the "InvalidUsed" message is
                ' shown.
                If gf_RetrieveRecord(sFinSegmentInfoTranDescCode, sType) = False Then
                    gclsError.gf_ErrorHandler("InvalidUsed", Forms.MessageBoxButtons.OK, Forms.MessageBoxIcon.Error, False)
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' SaveRecord()
    ''' Save a record
    ''' </summary>
    ''' <param name="txtCode"></param>
    ''' <param name="txtDescription"></param>
    ''' <param name="cboHeader"></param>
    ''' <param name="cboTypeOfAccount"></param>
    ''' <param name="sFinSegmentInfoTranDescCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_SaveRecord(ByRef sFinSegmentInfoTranDescCode As String, _
                                  ByRef txtCode As FMerge_TextBox, _
                                  ByRef txtDescription As FMerge_TextBox, _
                                  ByRef cboHeader As FMerge_LookUp, _
                                  ByRef cboTypeOfAccount As FMerge_LookUp, _
                                  ByRef sFormName As String) As Boolean
        ' An empty key means a new record (insert procedure, key parameter 0), and any other key
        ' means an update. The audit entry is written before the procedure runs, and a failed
        ' audit stops the save.
        Try
            Dim sAction As String = ""
            Dim sOldCode As String = ""
            Dim sChanges As String = ""
            Dim sStoredProc As String
            Dim udtFinSegmentInfoTranDescCode As SqlParameter
            Dim udtGroupCode As SqlParameter
            Dim udtFinSegmentInfoHeaderCode As SqlParameter
            Dim udtTranDescCode As SqlParameter
            Dim udtDescription As SqlParameter
            Dim udtFinAccountTypeCode As SqlParameter
            Dim udtLoginID As SqlParameter

            ' Initialize data
            gf_SaveRecord = True
            ' Keys and the group code are sent as Int, the code as NVarChar(20) and the
            ' description as NVarChar(100).
            udtFinSegmentInfoTranDescCode = New SqlParameter("@FinSegmentInfoTranDescCode", SqlDbType.Int)
            udtGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            udtFinSegmentInfoHeaderCode = New SqlParameter("@FinSegmentInfoHeaderCode", SqlDbType.Int)
            ' The parameter is named @TransDescCode although the column is TranDescCode; the name
            ' must match the stored procedure's parameter, not the column.
            udtTranDescCode = New SqlParameter("@TransDescCode", SqlDbType.NVarChar, 20)
            udtDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            udtFinAccountTypeCode = New SqlParameter("@FinAccountTypeCode", SqlDbType.Int)
            udtLoginID = New SqlParameter("@LoginId", SqlDbType.Int)

            ' IsNew
            If sFinSegmentInfoTranDescCode = "" Then
                sStoredProc = "Finproc_M_SegmentInfo_TranDescInsert"
                ' Both procedures take the same parameter set, so an insert still passes the key
                ' parameter, with 0 as its value.
                udtFinSegmentInfoTranDescCode.Value = 0
                sAction = "Insert"

            Else
                ' The stored code is read before the update so that a rename can be logged. For
                ' example, old "A01" and new "A02" produce: Code has been change from "A01" to
                ' "A02". A description-only change leaves sChanges empty.
                sOldCode = gf_RetrieveCode(sFinSegmentInfoTranDescCode)
                If Not sOldCode = txtCode.Text Then
                    sChanges = "Code has been change from " & """" & sOldCode & """" & " to " & """" & txtCode.Text & """"
                End If
                sStoredProc = "Finproc_M_SegmentInfo_TranDescUpdate"
                ' A string key is assigned to an Int parameter; it is converted when the command
                ' runs, and a non-numeric key would throw there and end in the Catch.
                udtFinSegmentInfoTranDescCode.Value = sFinSegmentInfoTranDescCode
                sAction = "Update"
            End If

            udtGroupCode.Value = gCompanyCode
            ' The lookup's Text is indexed by a column from its query to get the header's internal
            ' key rather than its displayed Description.
            udtFinSegmentInfoHeaderCode.Value = cboHeader.Text("Fin_SegmentInfoHeaderCode")
            udtTranDescCode.Value = txtCode.Text
            udtDescription.Value = txtDescription.Text
            ' Unlike the header key, the account-type key goes through
            ' clsExtended.IsDBNumberNothing, which fits validation not requiring an account type.
            udtFinAccountTypeCode.Value = clsExtended.IsDBNumberNothing(cboTypeOfAccount.Text("Fin_AccountTypeCode"))
            ' The save is recorded against the logged-in user from the shared gLoginId.
            udtLoginID.Value = gLoginId

            'Add user activity in usertrail table
            If clsExtended.gf_AuditTrialInsert(sFormName, _
                                  "", _
                                  "", _
                                   "", _
                                  udtTranDescCode.Value, _
                                  "", _
                                  "", _
                                  "", _
                                  "", _
                                  "", _
                                  "", _
                                  "", _
                                  "", _
                                  sChanges, _
                                  sAction, _
                                  False, _
                                  "") = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' Execute storedprocedure
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                      sStoredProc, _
                                      udtFinSegmentInfoTranDescCode, _
                                      udtGroupCode, _
                                      udtFinSegmentInfoHeaderCode, _
                                      udtTranDescCode, _
                                      udtDescription, _
                                      udtFinAccountTypeCode, _
                                      udtLoginID)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' RetrieveRecord()
    ''' Retrieve a record by Fin_Code
    ''' </summary>
    ''' <param name="sFinSegmentInfoTranDescCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinSegmentInfoTranDescCode As String) As DataSet
        ' Returns the key, header key, code, description and account-type key for one record in
        ' the current group. On an error it returns Nothing, so callers must test for Nothing
        ' before reading tables.
        Try
            Dim sSQL As String
            ' Single quotes in the key are doubled so the value stays inside its SQL literal; for
            ' example, O'X becomes O''X.
            sSQL = "SELECT Fin_SegmentInfoTranDescCode, M_SegmentInfo_Header.Fin_SegmentInfoHeaderCode, " & _
                   "       TranDescCode, M_SegmentInfo_TranDesc.Description, Fin_AccountTypeCode" & _
                   " FROM M_SegmentInfo_TranDesc WITH (NOLOCK) INNER JOIN M_SegmentInfo_Header WITH (NOLOCK) ON " & _
                   "     M_SegmentInfo_TranDesc.Fin_SegmentInfoHeaderCode = M_SegmentInfo_Header.Fin_SegmentInfoHeaderCode" & _
                   " WHERE M_SegmentInfo_TranDesc.GroupCode = '" & gCompanyCode & "' AND " & _
                   "      Fin_SegmentInfoTranDescCode = '" & Replace(sFinSegmentInfoTranDescCode, "'", "''") & "'"

            Return clsConnection.gf_ExecuteDataset(sSQL)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = Nothing
        End Try
    End Function

    ''' <summary>
    ''' RetrieveRecord()
    ''' Retrieve a record by sFinSegmentInfoTranDescCode, sType, sText
    ''' </summary>
    ''' <param name="sFinSegmentInfoTranDescCode"></param>
    ''' <param name="sType"></param>
    ''' <param name="sText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinSegmentInfoTranDescCode As String, _
                                      ByRef sType As String, _
                                      ByRef sText As String) As Boolean
        ' Returns True when no other row in the group has the same code or description, and False
        ' when a match exists or the query fails. sType is compared to "code" without regard to
        ' case, and any other value checks Description.
        Try
            Dim sSQL As String
            Dim rsTemp As DataSet

            gf_RetrieveRecord = True
            ' An empty key means a record not yet saved, so every row in the group is a possible
            ' duplicate; otherwise the record's own row is excluded by its key.
            If sFinSegmentInfoTranDescCode = "" Then
                If String.Equals(sType, "code", StringComparison.OrdinalIgnoreCase) Then
                    sSQL = "SELECT * FROM M_SegmentInfo_TranDesc WITH (NOLOCK)" & _
                           " WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                           "TranDescCode = '" & Replace(sText, "'", "''") & "'"
                Else
                    sSQL = "SELECT * FROM M_SegmentInfo_TranDesc WITH (NOLOCK)" & _
                           " WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                           "Description = '" & Replace(sText, "'", "''") & "'"
                End If
            Else
                If String.Equals(sType, "code", StringComparison.OrdinalIgnoreCase) Then
                    sSQL = "SELECT * FROM M_SegmentInfo_TranDesc WITH (NOLOCK)" & _
                           " WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                           "Fin_SegmentInfoTranDescCode <> '" & Replace(sFinSegmentInfoTranDescCode, "'", "''") & "' AND " & _
                           "TranDescCode = '" & Replace(sText, "'", "''") & "'"
                Else
                    sSQL = "SELECT * FROM M_SegmentInfo_TranDesc WITH (NOLOCK)" & _
                           " WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                           "Fin_SegmentInfoTranDescCode <> '" & Replace(sFinSegmentInfoTranDescCode, "'", "''") & "' AND " & _
                           "Description = '" & Replace(sText, "'", "''") & "'"
                End If
            End If

            rsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With rsTemp
                ' A DataSet with no tables or no rows counts as no duplicate.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then gf_RetrieveRecord = False
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' A failed query is treated like a duplicate, which blocks the save.
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' RetrieveRecord
    ''' Check references of the segmentadditonal code before deleting it
    ''' </summary>
    ''' <param name="sFinSegmentInfoTranDescCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinSegmentInfoTranDescCode As String, ByRef sType As String) As Boolean
        ' Returns False when any Trx_SegmentInfo_Details row references the key or when the query
        ' fails. The count has no group filter, and sType is not used in this overload.
        Try
            Dim sSQL As String
            Dim rsTemp As DataSet

            gf_RetrieveRecord = True
            sSQL = "SELECT COUNT(*) FROM Trx_SegmentInfo_Details WITH (NOLOCK) WHERE Fin_SegmentInfoTranDescCode = '" & Replace(sFinSegmentInfoTranDescCode, "'", "''") & "'"

            rsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With rsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' COUNT(*) without GROUP BY always returns exactly one row, so
                                ' Rows(0) exists and Item(0) holds the count.
                                If CInt(.Item(0)) > 0 Then gf_RetrieveRecord = False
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
    ''' RetrieveCode()
    ''' </summary>
    ''' <param name="sFinCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function gf_RetrieveCode(ByRef sFinCode As String) As String
        ' Returns the stored TranDescCode for a key, or "" when no row matches or any error
        ' occurs. Errors are swallowed without the error handler, so "" cannot tell the two cases
        ' apart.
        Try
            Dim sSQL As String
            Dim rsTemp As New DataSet

            gf_RetrieveCode = ""
            sSQL = "SELECT TranDescCode FROM M_SegmentInfo_TranDesc WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                   "Fin_SegmentInfoTranDescCode = '" & Replace(sFinCode, "'", "''") & "'"
            rsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With rsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Option Strict Off allows the implicit Object-to-String conversion; a
                            ' DBNull value would throw here and end up as "".
                            gf_RetrieveCode = .Rows(0).Item("TranDescCode")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveCode = ""
        End Try
    End Function

    ''' <summary>
    ''' DeleteRecord()
    ''' </summary>
    ''' <param name="sFinSegmentInfoTranDescCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_DeleteRecord(ByRef sFinSegmentInfoTranDescCode As String, _
                                    ByRef sFormName As String) As Boolean
        ' An empty key returns True without deleting or auditing anything, so the caller sees
        ' success. Otherwise the audit entry is written before the delete procedure runs.
        Try
            Dim sCode As String = ""
            Dim sStoredProc As String
            Dim udtFinSegmentInfoTranDescCode As SqlParameter

            gf_DeleteRecord = True

            ' Check if Cannot Delete
            If sFinSegmentInfoTranDescCode = "" Then Exit Function

            'Initialize stored procedure
            sStoredProc = "Finproc_M_SegmentInfo_TranDescDelete"
            ' The key is assigned as a string to an Int parameter and converted when the procedure
            ' runs.
            udtFinSegmentInfoTranDescCode = New SqlParameter("@FinSegmentInfoTranDescCode", SqlDbType.Int)
            udtFinSegmentInfoTranDescCode.Value = sFinSegmentInfoTranDescCode
            ' The code is read before the delete because the row no longer exists afterwards; the
            ' audit entry needs it.
            sCode = gf_RetrieveCode(sFinSegmentInfoTranDescCode)

            'Add user activity in usertrail table
            If clsExtended.gf_AuditTrialInsert(sFormName, _
                                   "", _
                                   "", _
                                   "", _
                                   sCode, _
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
                                   "") = False Then
                ' A failed audit insert stops the delete before the stored procedure is called.
                gf_DeleteRecord = False
                Exit Function
            End If

            ' Execute storedprocedure
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                      sStoredProc, _
                                      udtFinSegmentInfoTranDescCode)
        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' gf_ValidateUserSecurities()
    ''' </summary>
    ''' <param name="blnIsSave"></param>
    ''' <returns>True - If validation successful</returns>
    ''' <remarks></remarks>
    Public Function gf_ValidateUserSecurities(Optional ByRef blnIsSave As Boolean = False) As Boolean
        ' Checks the user group's permission for the "SegmentSetup" form: save permission when
        ' blnIsSave is True, delete permission otherwise, which includes the default call with no
        ' argument. Any exception yields False, which denies the action.
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("SegmentSetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("SegmentSetup", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function
#End Region

End Class
