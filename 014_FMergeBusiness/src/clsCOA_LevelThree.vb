' Maintains level-three chart-of-accounts records for the current company (gCompanyCode): it fills
' a summary grid and a level-two lookup, checks form input, inserts or updates records, deletes
' them, and finds a record's level-two code. Reads use a stored procedure or inline SELECT
' statements through clsConnection, and most of them are filtered by gCompanyCode. Saves and
' deletes are each paired with a call to clsExtended.gf_AuditTrialInsert. Before a save or delete,
' gf_RetrieveExistingCode reads the stored account code so the audit entry can record it. The
' public gf_Validate runs the field checks first and then the private overload's duplicate
' lookups.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix

Public Class clsCOA_LevelThree
    Inherits clsData

    ''' <summary>
    ''' The parameterless override has an empty body, so it returns False; forms call the overload
    ''' below, which takes the controls to fill.
    ''' </summary>
    Public Overloads Overrides Function gf_IntializeForm() As Boolean

    End Function

    'Intialize Form
    Public Overloads Function gf_IntializeForm( _
    ByRef dgvSummary As FMerge_DataGridView_Ext, _
    ByRef cboCOALevel2 As FMerge_LookUp, _
    ByRef txtAccountCode As FMerge_TextBox _
    ) As Boolean

        Dim ds As DataSet
        Dim sqlparamGroupCode As SqlParameter
        Dim sStoredProcedure As String
        Try
            sStoredProcedure = "Finproc_M_COA_LevelThreeSelect"
            ' The typed account code is limited to MaxLenCOALevelThreeCode characters; any prefix
            ' shown in a separate box is not counted here.
            txtAccountCode.MaxLength = MaxLenCOALevelThreeCode

            'Set Parameters Values
            sqlparamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlparamGroupCode.Value = gCompanyCode

            'Execute Stored Procedure
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoredProcedure, sqlparamGroupCode)

            ' Columns are cleared before rebinding so that columns from an earlier binding are not
            ' kept, and auto-sizing is turned off so the fixed widths set below are used.
            With dgvSummary.dgvData
                .Columns.Clear()

                .AutoSize = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                ' Only the first table of the procedure's result is bound. The column names used
                ' below must exist in that result; a missing name makes Columns(...) return
                ' Nothing, and setting a property on it throws into the Catch.
                .DataSource = ds.Tables(0)
                .Refresh()

                ' This internal key column is the value the other methods receive as sFinCode, so
                ' it is hidden rather than removed.
                .Columns("Fin_COA_LevelThree_Code").Visible = False
                .Columns("COA_LevelThree_Code").HeaderText = "Accounts Code"

                .Columns("COA_LevelTwo_Code").HeaderText = "Lvl 2 Acc Code"
                .Columns("LevelTwo").HeaderText = "Level 2 Account Description"

                .Columns("COA_LevelThree_Code").Width = 65
                .Columns("COA_LevelTwo_Code").Width = 60
                .Columns("LevelTwo").Width = 170

            End With

            ' The lookup runs its own query through the connection string; ReturnValue makes it
            ' give back the Description column.
            With cboCOALevel2
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_LevelTwo_Code, COA_LevelTwo_Code, Description FROM M_COA_LevelTwo WITH (NOLOCK)"
                ' The CAST orders codes as numbers, so "10" comes after "9" instead of between "1"
                ' and "2".
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "' Order By CAST(COA_LevelTwo_Code as INT)"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelTwo"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    Public Overloads Overrides Function gf_DeleteRecord() As Boolean

    End Function
    ''' <summary>
    ''' sStatus controls the mode. When it is empty, the plain execute overload is used and errors
    ''' go to gclsError. Otherwise the array overload with a leading True is used, and any error
    ''' message is written back into sStatus by reference. An empty sFinCode returns True without
    ''' touching the database.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, Optional ByRef sStatus As String = "", Optional ByRef sFormName As String = "") As Boolean
        Dim sqlparamFinCode As SqlParameter
        Dim sqlparamGroupCode As SqlParameter
        Dim sqlparamResult As SqlParameter
        Dim sStoredProcedure As String
        Dim sql As SqlParameter()
        Dim sCOACode As String
        Dim bIsConfirm As Boolean
        Dim bOKToProceed As Boolean

        Try
            '-----------------------------------------
            ' Intialised value
            '-----------------------------------------
            gf_DeleteRecord = True

            '---------------------------------------------------------------------
            ' 1) Checking if the record have find or not.
            '---------------------------------------------------------------------
            If sFinCode = "" Then Exit Function

            '---------------------------------------------------------------------
            ' 2) Prepare valid date for delete record
            '---------------------------------------------------------------------
            sCOACode = ""
            sStoredProcedure = "Finproc_M_COA_LevelThreeDelete"

            sqlparamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            ' The key is sent as Int, so a non-numeric sFinCode fails when the command runs and
            ' ends in the Catch.
            sqlparamFinCode = New SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.Int)
            sqlparamResult = New SqlParameter("@ResultRtn", SqlDbType.Int)

            sqlparamGroupCode.Value = gCompanyCode
            sqlparamFinCode.Value = sFinCode
            sqlparamResult.Direction = ParameterDirection.Output
            ' The code is read before the delete runs, because afterwards the row no longer exists
            ' and the audit entry would get "".
            sCOACode = gf_RetrieveExistingCode(sFinCode)

            ' bIsConfirm is passed to the audit insert: False for the empty-status path and True
            ' when a status string was supplied.
            If sStatus = "" Then ' 2a) If sStatus="" then admin trying to delete
                bIsConfirm = False
            Else
                bIsConfirm = True
            End If

            If sStatus = "" Then
                clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, sqlparamFinCode, sqlparamGroupCode, sqlparamResult)
            Else
                ' The same three parameters are packed into an array for the overload that takes a
                ' leading True.
                sql = {sqlparamFinCode, sqlparamGroupCode, sqlparamResult}
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, sql)
            End If

            '---------------------------------------------------------------------
            ' 4) Audit trail insert for state deleted.
            '---------------------------------------------------------------------
            If sqlparamResult.Value = 0 Then
                ' 4a) If value of iResult is 0, mean no rows of record and delete is unsucessful, return false
                gf_DeleteRecord = False
            Else
                ' Any nonzero value returned by @ResultRtn counts as a successful delete; zero
                ' means the procedure found no row to delete.
                gf_DeleteRecord = True
            End If

            ' An audit entry is written only after a successful delete. If that insert fails, the
            ' method returns False, but the row stays deleted.
            If gf_DeleteRecord = True Then
                ' 4b) If delete is sucess and iResult is >0 ,insert into audit trial with state is deleted.
                bOKToProceed = clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCOACode, "", "", "", "", "", "", "", "", "", _
                 "Delete", bIsConfirm, "")
                If bOKToProceed = False Then
                    gf_DeleteRecord = False : Exit Function
                End If
            End If
            '---------------------------------------------------------------------
            ' 5) Delete error and and abort deleting record.
            '-----------------------------------------------------------------------
        Catch ex As Exception
            ' This branch matches the mode chosen at the start: with no sStatus the error is
            ' shown, and with sStatus set the message is returned through it. In both cases the
            ' result is False.
            If sStatus = "" Then
                gclsError.gf_ErrorHandler(ex, True)
            Else
                sStatus = ex.Message
            End If
            gf_DeleteRecord = False

        End Try

    End Function

    '---------------------------------------------------------
    ' Function to retrieve exisit record
    '---------------------------------------------------------
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String

        Dim ds As New DataSet
        Dim sSqlStmt As String

        Try
            ' Returns "" when there is no table, no row, or an exception. Single quotes in
            ' sFinCode are doubled so that the value stays inside the SQL string literal.
            gf_RetrieveExistingCode = ""
            ds = New DataSet
            sSqlStmt = "SELECT COA_LevelThree_Code FROM M_COA_LevelThree WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' " & _
            " AND Fin_COA_LevelThree_Code = '" & Replace(sFinCode, "'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(sSqlStmt)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveExistingCode = CType(.Rows(0).Item("COA_LevelThree_Code"), String)
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveExistingCode = ""
        End Try
        '-------------------------------------
        ' end of function.
        '-------------------------------------
    End Function

    Public Overloads Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' <summary>
    ''' An empty sFinCode means insert, using the insert procedure with key 0 and an output
    ''' parameter for the new key. Any other value means update of that key. The audit entry is
    ''' written before the procedure runs, so a failed audit insert stops the save and nothing is
    ''' written.
    ''' </summary>
    Public Overloads Function gf_SaveRecord( _
    ByRef sFinCode As String, ByRef sDescription As String, ByRef sFinCOALevelTwoCode As String, ByRef sCOALevelThreeCode As String, _
    ByRef sFormName As String _
    ) As Boolean

        Dim sqlparamGroupCode As SqlParameter
        Dim sqlparamCOALevelThreeCode As SqlParameter
        Dim sqlparamFinCode As SqlParameter
        Dim sqlparamDescription As SqlParameter
        Dim sqlparamFinCOALevelTwoCode As SqlParameter
        Dim sqlparamLoginId As SqlParameter
        Dim sqlParamResult As SqlParameter

        Dim sStoredProcedure As String
        Dim sExistingCOALevelThreeCode As String = ""
        Dim sAuditAction As String = ""
        Dim sAuditComments As String = ""

        Try
            sqlparamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlparamFinCode = New SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.Int)
            sqlparamCOALevelThreeCode = New SqlParameter("@COA_LevelThree_Code", SqlDbType.NVarChar, 20)
            sqlparamDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            sqlparamFinCOALevelTwoCode = New SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.NVarChar)
            sqlparamLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            sqlParamResult = New SqlParameter("@Fin_COA_LevelThree_CodeReturn", SqlDbType.Int)

            If sFinCode = "" Then

                sStoredProcedure = "Finproc_M_COA_LevelThreeInsert"

                sqlParamResult.Direction = ParameterDirection.Output
                sqlParamResult.Value = ""
                sqlparamFinCode.Value = 0

                sAuditAction = "Insert"
            Else
                ' The code stored before the edit is compared with the new one. For example, a
                ' change from "101" to "105" produces the comment: COA level three code has been
                ' change from "101" to "105". An unchanged code leaves the comment empty.
                sExistingCOALevelThreeCode = gf_RetrieveExistingCode(sFinCode)

                If sExistingCOALevelThreeCode <> sCOALevelThreeCode Then
                    sAuditComments = "COA level three code has been change from " & """" & sExistingCOALevelThreeCode & """" & " to " & """" & sCOALevelThreeCode & """"
                End If

                'Procedure is to update
                sStoredProcedure = "Finproc_M_COA_LevelThreeUpdate"

                'Set Parameters Values
                sqlparamFinCode.Value = sFinCode
                sAuditAction = "Update"
            End If

            'Set Parameters Values
            sqlparamGroupCode.Value = gCompanyCode
            sqlparamDescription.Value = sDescription
            sqlparamFinCOALevelTwoCode.Value = sFinCOALevelTwoCode
            sqlparamCOALevelThreeCode.Value = sCOALevelThreeCode
            ' gLoginId is sent with both inserts and updates.
            sqlparamLoginId.Value = gLoginId

            '---------------------------------------------------------------------
            ' check 2: AuditTrialinsert
            '---------------------------------------------------------------------
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sqlparamCOALevelThreeCode.Value, "", "", "", "", "", "", "", "", sAuditComments, sAuditAction, False, "") = False Then
                ' The audit insert receives the code value taken from the parameter, and the
                ' action is either Insert or Update.
                gf_SaveRecord = False : Exit Function
            End If

            '---------------------------------------------------------------------
            ' 3) Execute insert or update command.
            '---------------------------------------------------------------------
            'Execute Stored Procedure
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, sqlparamFinCode, sqlparamGroupCode, _
     sqlparamCOALevelThreeCode, sqlparamDescription, sqlparamFinCOALevelTwoCode, sqlparamLoginId, _
     IIf(sFinCode = "", sqlParamResult, Nothing))
            '--------------------------------------------------------------------------
        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)

        End Try
        '-------------------------------------------
    End Function

    Public Overloads Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns every column of the single record that matches both the key and the current company,
    ''' or Nothing after the error has been shown.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord( _
     ByRef sFinCode As String _
     ) As DataSet

        Dim sSqlStmt As String

        Try

            sSqlStmt = "SELECT * " & _
                     "FROM M_COA_LevelThree WITH (NOLOCK) " & _
                     "WHERE Fin_COA_LevelThree_Code = '" & Replace(sFinCode, "'", "''") & "' " & _
                     "AND GroupCode = '" & gCompanyCode & "'"

            gf_RetrieveRecord = clsConnection.gf_ExecuteDataset(sSqlStmt)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' The checks run in a fixed order. The first failure sets its message on the control and
    ''' exits, so only one error is shown at a time. Required fields come first, then the numeric
    ''' check, the length check, the space checks, and finally the duplicate lookups against the
    ''' database.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtDisableAccountCode As FMerge_TextBox, _
                                ByRef txtAccountCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, _
                                ByRef cboLevel2AccountCode As FMerge_LookUp, ByRef sFinCode As String) As Boolean

        Dim sFullCOACode As String
        Dim sOneCharacter As String
        Try

            ErrorProvider.Clear()
            gf_Validate = True

            If txtAccountCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtAccountCode, clsError.resourcesError.GetString("InvalidAccountCode"))
                gf_Validate = False : Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False : Exit Function
            End If

            If cboLevel2AccountCode.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel2AccountCode, clsError.resourcesError.GetString("InvalidLevel2AccCodeDesc"))
                gf_Validate = False : Exit Function
            End If

            If Not IsNumeric(txtAccountCode.Text) Then
                ErrorProvider.SetError(txtAccountCode, clsError.resourcesError.GetString("MustNumeric"))
                gf_Validate = False : Exit Function
            End If

            ' The length is taken from the untrimmed text. For example, "12" fails and "012"
            ' passes.
            If txtAccountCode.Text.Length < 3 Then
                ErrorProvider.SetError(txtAccountCode, clsError.resourcesError.GetString("ErrAccountCodeLenght3"))
                gf_Validate = False : Exit Function
            End If

            ' The earlier empty-description check means this block always runs. The untrimmed text
            ' is tested, so " Cash" fails the front check and "Cash " fails the back check.
            If Not txtDescription.Text.Trim = "" Then
                sOneCharacter = txtDescription.Text.Substring(0, 1)
                If sOneCharacter = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False : Exit Function
                End If

                sOneCharacter = txtDescription.Text.Substring((txtDescription.Text.Length - 1), 1)
                If sOneCharacter = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False : Exit Function
                End If
            End If

            ' The duplicate check on the code uses the prefix box joined to the typed digits. For
            ' example, "12" and "345" are compared as "12345" against COA_LevelThree_Code.
            sFullCOACode = txtDisableAccountCode.Text & txtAccountCode.Text

            ' The second argument picks the column to check: 0 for the account code and 1 for the
            ' trimmed description. The private overload clears the ErrorProvider again, which is
            ' harmless because any earlier error has already caused an exit.
            If Not gf_Validate(ErrorProvider, 0, sFullCOACode, sFinCode, txtAccountCode) = True Then gf_Validate = False : Exit Function
            If Not gf_Validate(ErrorProvider, 1, txtDescription.Text.Trim, sFinCode, txtDescription) = True Then gf_Validate = False : Exit Function

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Exit Function
        End Try

    End Function
    Public Overloads Overrides Function gf_Validate() As Boolean
        Return Nothing
    End Function

    ''' <summary>
    ''' Looks for another record of the same company with the same code (iType 0) or the same
    ''' description (any other iType). If a row is found, the RedundantName or redundantDescription
    ''' message is set on the given control and the method returns False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, _
                                  ByRef sValidated As String, ByRef sFinCode As String, _
                                  ByRef txtValidatedObj As FMerge_TextBox) As Boolean

        Dim ds As DataSet
        Dim sSql As String
        Dim dtData As DataTable
        Dim sString As String
        Dim sErrorFieldName As String
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            ds = New DataSet

            sString = sValidated
            ' Single quotes are doubled so that the value stays inside the SQL string literal.
            sString = sString.Replace("'", "''")

            sSql = "SELECT * FROM M_COA_LevelThree WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND "

            If iType = 0 Then
                sSql = sSql & "COA_LevelThree_Code='" & sString & "'"
            Else
                sSql = sSql & "Description='" & sString & "'"
            End If

            ' When an existing record is being edited, its own key is excluded. Without this,
            ' saving a record with an unchanged code or description would match itself and be
            ' reported as a duplicate.
            If Not sFinCode = "" Then
                sSql = sSql & " AND Fin_COA_LevelThree_Code<> '" & Replace(sFinCode, "'", "''") & "' "
            End If
            ds = clsConnection.gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    dtData = .Tables.Item(0)
                    If dtData.Rows.Count > 0 Then
                        sErrorFieldName = ""
                        If iType = 0 Then
                            sErrorFieldName = "RedundantName"
                        Else
                            sErrorFieldName = "redundantDescription"
                        End If
                        ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(sErrorFieldName))
                        gf_Validate = False : Exit Function
                    End If
                    dtData = Nothing
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Exit Function
        End Try
        '-----------------------------------
        'End of function
        '-----------------------------------
    End Function
    ''' <summary>
    ''' Finds the level-two code of the record's parent by joining on Fin_COA_LevelTwo_Code and
    ''' writes the trimmed code into sCode by reference. When no row is found, or an exception is
    ''' swallowed, sCode keeps whatever value it had. The query filters only by the level-three key,
    ''' not by GroupCode.
    ''' </summary>
    Public Function gf_RetrieveLevelTwo(ByRef sFinCode As String, ByRef sCode As String) As Boolean
        Dim ds As DataSet
        Dim sSql As String
        Try
            sSql = "SELECT M_COA_LevelTwo.COA_LevelTwo_Code FROM M_COA_LevelTwo WITH (NOLOCK) " & _
                    "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON M_COA_LevelTwo.Fin_COA_LevelTwo_Code = M_COA_LevelThree.Fin_COA_LevelTwo_Code " & _
                    " WHERE M_COA_LevelThree.Fin_COA_LevelThree_Code ='" & Replace(sFinCode, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(sSql)
            If ds.Tables(0).Rows.Count > 0 Then
                With ds.Tables(0)
                    sCode = Trim(CType(.Rows(0).Item("COA_LevelTwo_Code"), String))
                End With
            End If
        Catch ex As Exception
        End Try
    End Function

    'Check User Security
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True
            ' True checks the save permission and False checks the delete permission. Both checks
            ' use the "COAMapping" form name and UserGroupId. Any exception is reported without
            ' being raised further, and the result is False.
            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("COAMapping", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("COAMapping", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
End Class
