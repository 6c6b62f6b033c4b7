#Region "  Document Management  "
' -----------------------------------------------------------------------------
' Module/Class/Type: clsInvTranAgrCodeSetup
' Responsibility: Take care the basic function related to
' MFRS Aggregation Code
' Create Date: 16/12/2010
' -----------------------------------------------------------------------------
#End Region
Imports FMergeBusiness
Imports DrateTix
Imports MelbeTor
Imports System.Data.SqlClient

''' <summary>
''' Maintains aggregation codes in M_InvTran_AgrCode_Setup: it lists them in a grid, checks a
''' description before saving, saves or deletes through stored procedures, and reads single
''' descriptions back. The base-class overrides do no work; the overloads that take controls and
''' codes carry it. Validation runs in two stages: the public overload checks for blank text and
''' edge spaces, then passes to a private overload that rejects a description another row already
''' uses. Saving and deleting each write an audit trail entry first and run the stored procedure
''' only if that entry succeeds. Lookups build SQL text with single quotes doubled, while the save
''' procedures take typed parameters.
''' </summary>
Public Class clsInvTranAgrCodeSetup
    Inherits clsData

#Region "  Overridable Objects  "
    ''' <summary>
    ''' Returns False, the default for a Boolean function with no assignment; the delete that does
    ''' work is the overload taking a code and form name.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    ''' <summary>
    ''' Always returns Nothing; descriptions are read through the overloads below, one by code and
    ''' one that fills a text box.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean
    End Function
#End Region

#Region "  Public Function  "
    ' -----------------------------------------------------------------------------
    ' Procedure: gf_IntializeForm
    ' Purpose: This function shall be used to perform form load.
    ' -----------------------------------------------------------------------------
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext) As Boolean
        Try
            Dim dsSearch As DataSet
            Dim strSQL As String

            ' Description is selected twice, and the DescriptionHide copy is hidden below, so
            ' Description is the only visible column; rows are filtered to GroupID and sorted by
            ' description.
            strSQL = "SELECT Fin_AggregateCode, GroupCode, Description, Description AS DescriptionHide " & _
                        "FROM M_InvTran_AgrCode_Setup WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupID & "' " & _
                        "ORDER BY Description"
            ' The first table is bound directly; if the dataset has no tables, Tables(0) throws
            ' and the Catch reports the error through gf_ErrorHandler.
            dsSearch = clsConnection.gf_ExecuteDataset(strSQL)

            With dgvSummary.dgvData
                .DataSource = dsSearch.Tables(0)
                .Refresh()

                ' Columns are hidden after binding because the grid creates them from the bound
                ' table; before binding, these names would find no column.
                .Columns("Fin_AggregateCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("DescriptionHide").Visible = False
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ' -----------------------------------------------------------------------------
    ' Procedure: gf_Validate
    ' Purpose: This function shall be used to validate the enter value is valid
    '          Empty = False; Valid = True
    ' Return: Boolean true mean success while false mean fail
    ' -----------------------------------------------------------------------------
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtDescription As FMerge_TextBox, _
                                ByRef sFinCode As String) As Boolean
        Dim strField As String
        Try
            ' Starts as True, so reaching the end means valid; each failed check sets False and
            ' exits, so only the first problem is shown.
            gf_Validate = True
            ErrorProvider.Clear()

            ' Whitespace-only text counts as empty, for example "   " trims to "" and gets the
            ' InvalidRegionDescription message.
            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            ElseIf txtDescription.Text.Trim <> "" Then
                ' The untrimmed text is checked here, so a leading or trailing space is reported
                ' instead of silently stripped; Trim has already proved at least one non-space
                ' character exists, so Substring stays in range.
                strField = txtDescription.Text.Substring(0, 1)
                If strField = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                ' Example: "Abc " has length 4, Substring(3, 1) is " ", so SpaceAtBackDesc is
                ' shown.
                strField = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If strField = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' The database duplicate check runs only after the format checks pass, so blank or
            ' badly spaced text never causes a query.
            If gf_Validate(ErrorProvider, txtDescription, sFinCode, 1) = False Then
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            ' Any exception counts as invalid, so a failed check blocks the save instead of
            ' letting it through.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Returns False when another row for intGroupId has exactly this description, comparing the
    ''' untrimmed text.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                 ByRef txtObjext As FMerge_TextBox, _
                                 ByRef sFinCode As String, _
                                 ByRef iType As Integer) As Boolean
        Dim dsSelect As DataSet
        Dim strSQL As String
        Dim strDesc As String

        Try
            gf_Validate = True
            ErrorProvider.Clear()

            strDesc = txtObjext.Text
            ' Doubling quotes keeps the literal intact, e.g. Bank's becomes Bank''s inside the SQL
            ' string.
            strDesc = strDesc.Replace("'", "''")

            strSQL = "SELECT * FROM M_InvTran_AgrCode_Setup WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & intGroupId & "' " & _
                            "AND Description = '" & strDesc & "' "
            ' An empty sFinCode means a new record, so every match counts; otherwise the row being
            ' edited is excluded, so saving it with its unchanged description passes.
            If sFinCode <> "" Then
                strSQL = strSQL & "AND Fin_AggregateCode <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dsSelect = clsConnection.gf_ExecuteDataset(strSQL)
            With dsSelect
                ' Any returned row means a clash; an empty result or no table leaves the result
                ' True.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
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

    ' -----------------------------------------------------------------------------
    ' Procedure: gf_SaveRecord
    ' Purpose: This function shall be used to save the record into database
    ' Return: Boolean true mean success while false mean fail
    ' -----------------------------------------------------------------------------
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                    ByRef sDescription As String, _
                                    Optional ByRef bFromBatch As Boolean = True, _
                                    Optional ByRef sFormName As String = "") As Boolean
        Dim dsData As New DataSet
        Dim paramFinCode As New Data.SqlClient.SqlParameter("@Fin_AggregateCode", SqlDbType.Int)
        Dim paramGroupCode As New Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
        Dim paramDesc As New Data.SqlClient.SqlParameter("@Description", SqlDbType.NVarChar)
        Dim strMode As String = ""
        Dim strDescChange As String = ""
        Dim strOldDesc As String = ""
        Dim strSPName As String = ""
        Dim strSQL As String = ""
        Dim strDesc As String

        Try
            ' Starts True, so the batch early exit for an existing description reports success
            ' without writing anything.
            gf_SaveRecord = True
            ' Outside batch mode this method owns the transaction and must commit or roll back on
            ' every path; in batch mode it never begins, commits or rolls back one.
            If bFromBatch = False Then clsConnection.gf_BeginTrans()

            'Check if it is imported from master data
            If bFromBatch = True Then
                ' For a batch import with no code, the description is looked up first; if it
                ' exists, sFinCode is set ByRef to the existing code and the method exits, so
                ' repeated imports do not insert duplicates and the caller gets the code back.
                If sFinCode = "" Then
                    strDesc = sDescription
                    strDesc = strDesc.Replace("'", "''")

                    strSQL = "SELECT * FROM M_InvTran_AgrCode_Setup WITH (NOLOCK) " & _
                                "WHERE GroupCode = '" & intGroupId & "' " & _
                                    "AND Description = '" & strDesc & "' "
                    dsData = clsConnection.gf_ExecuteDataset(strSQL)
                    With dsData
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then sFinCode = CStr(.Rows(0).Item("Fin_AggregateCode"))
                            End With
                        End If
                    End With

                    'Means record was exist
                    'Then shouldn't save using this function
                    If sFinCode <> "" Then Exit Function
                End If
            End If

            'Insert
            If sFinCode = "" Then
                ' An empty code means insert; the insert procedure gets no code parameter because
                ' the IIf below passes Nothing in its place.
                strMode = "Insert"
                strSPName = "Finproc_M_InvTran_AgrCode_SetupInsert"
            Else
                'Check if description change
                strOldDesc = gf_RetrieveRecord(sFinCode)
                ' The stored description is read before the update so the audit entry can show old
                ' and new text, e.g. "Cash" to "Cash at Bank"; if no row is found the old text is
                ' empty and the message still appears.
                If strOldDesc <> sDescription Then
                    strDescChange = "Description has been change from """ & strOldDesc & """ to """ & sDescription & """"
                End If

                'Update
                strMode = "Update"
                ' sFinCode must hold an integer here because the parameter is typed Int; the value
                ' is converted when the procedure runs.
                paramFinCode.Value = sFinCode
                strSPName = "Finproc_M_InvTran_AgrCode_SetupUpdate"
            End If

            ' GroupCode always comes from GroupID, for insert and update alike.
            paramGroupCode.Value = GroupID
            paramDesc.Value = sDescription

            ' The audit entry is written before the data change; if it fails nothing is saved and,
            ' outside batch mode, the transaction is rolled back.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", _
                                     paramDesc.Value, "", "", _
                                     "", "", "", "", "", _
                                     strDescChange, strMode, True, "") = False Then
                If bFromBatch = False Then clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' IIf evaluates both branches but picks paramFinCode only when a code exists, so the
            ' update receives the code and the insert does not.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, paramGroupCode, paramDesc, IIf(sFinCode <> "", paramFinCode, Nothing))
            If bFromBatch = False Then clsConnection.gf_CommitTrans()
        Catch ex As Exception
            ' In batch mode the exception is neither rolled back nor reported here; the caller
            ' only sees False and must handle its own transaction.
            If bFromBatch = False Then clsConnection.gf_RollbackTrans()
            If bFromBatch = False Then gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the description for a code within GroupID, or "" when no row matches or the query
    ''' throws; errors are not reported, so callers just get an empty old value.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Dim dsData As DataSet
        Dim strSQL As String

        Try
            gf_RetrieveRecord = ""
            dsData = New DataSet
            strSQL = "SELECT Description FROM M_InvTran_AgrCode_Setup WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupID & "' " & _
                            "AND Fin_AggregateCode = '" & Replace(sFinCode, "'", "''") & "'"
            dsData = clsConnection.gf_ExecuteDataset(strSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then gf_RetrieveRecord = CStr(.Rows(0).Item("Description"))
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function

    ' -----------------------------------------------------------------------------
    ' Procedure: gf_DeleteRecord
    ' Purpose: This function shall be used to delete the record from table
    ' Return: Boolean true mean success while false mean fail
    ' -----------------------------------------------------------------------------
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                    ByRef sFormName As String) As Boolean
        Dim strOldValue As String
        Dim strSPName As String
        Dim paramFinCode As SqlParameter

        Try
            ' An empty code returns the default False without touching the database.
            If sFinCode = "" Then Exit Function

            strOldValue = ""
            strSPName = "Finproc_M_InvTran_AgrCode_SetupDelete"

            'FinCode
            paramFinCode = New Data.SqlClient.SqlParameter("@Fin_AggregateCode", SqlDbType.NVarChar, 20)
            paramFinCode.Value = sFinCode

            ' The description is read before deletion so the audit entry still holds the value
            ' that is about to disappear.
            strOldValue = gf_RetrieveRecord(sFinCode)

            ' As in saving, the audit entry must succeed before the delete procedure runs; this
            ' method opens no transaction of its own.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", _
                                   strOldValue, "", "", _
                                     "", "", "", "", "", "", _
                                     "Delete", False, "") = False Then
                gf_DeleteRecord = False
                Exit Function
            End If

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSPName, paramFinCode)
            gf_DeleteRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                        ByRef txtDesc As FMerge_TextBox) As Boolean

        ' PURPOSE: Retrieve the description from database based on the aggregation code
        Dim dsData As DataSet
        Dim strSQL As String

        Try
            dsData = New DataSet
            ' Unlike the other lookups this query does not filter by group, so the first row with
            ' the code fills the text box; when nothing matches, the text box is left as it was.
            strSQL = "SELECT * FROM M_InvTran_AgrCode_Setup WITH (NOLOCK) " & _
                        "WHERE Fin_AggregateCode = '" & Replace(sFinCode, "'", "''") & "'"
            dsData = clsConnection.gf_ExecuteDataset(strSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            txtDesc.Text = CStr(.Rows(0).Item("Description"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ' -----------------------------------------------------------------------------
    ' Procedure: gf_ValidateUserSecurities
    ' Purpose: This function shall be used to validate the user securities
    ' Return: Boolean, True = Success, False = Fail
    ' -----------------------------------------------------------------------------
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            ' Save and delete rights are checked separately for the form key "AdvInterCoSetup"
            ' against clsData.UserGroupId; an exception returns False, which denies the action.
            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("AdvInterCoSetup", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("AdvInterCoSetup", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
#End Region

End Class
