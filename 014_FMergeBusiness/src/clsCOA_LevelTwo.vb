' Maintains second-level chart-of-accounts records in M_COA_LevelTwo for the current gCompanyCode.
' It fills a summary grid and a level-one lookup, saves through insert or update stored procedures
' after writing an audit entry, and validates form input, including duplicate-code and
' duplicate-description checks. A batch screen first fills a table-type lookup, then loads level
' two, three or four rows into a grid with Progress, Status and Select columns. Deleting one of
' those rows removes dependents bottom-up: level four, then level three, then level two. The
' deletes run inside one transaction, and the helper instances pclsCOA_LevelThree and
' pclsCOA_LevelFour handle the child levels.
Imports FMergeControl
Public Class clsCOA_LevelTwo
    Inherits clsData
#Region "Class Variables"
    ''' <summary>
    ''' Created with this object and reused for every level-three delete in the batch path, so each
    ''' level-three row is removed through the same instance.
    ''' </summary>
    Private pclsCOA_LevelThree As New clsCOA_LevelThree
    ''' <summary>
    ''' Shared by the batch delete and the dataset-driven delete overload; every level-four row
    ''' removed by this class goes through this instance.
    ''' </summary>
    Private pclsCOA_LevelFour As New clsCOA_LevelFour


#End Region

#Region "Enumerations"


#End Region

#Region "View Function"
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
    ''' Sets up the maintenance form. It caps the code length, loads every level-two row for
    ''' gCompanyCode into the summary grid through the select stored procedure, and points the
    ''' level-one lookup at the company's level-one rows.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboCOALevel1 As DrateTix.FMerge_LookUp, ByRef txtAccountCode As DrateTix.FMerge_TextBox) As Boolean

        Dim lDataset As DataSet
        Dim lParamGroup As SqlClient.SqlParameter
        Dim sStoredName As String

        Try
            sStoredName = "Finproc_M_COA_LevelTwoSelect"

            ' The company code is sent as an Int parameter, so the stored procedure filters on the
            ' same value the other queries in this class concatenate as text.
            lParamGroup = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' The length cap is applied before any data loads, so the text box is limited even
            ' when the query below fails.
            txtAccountCode.MaxLength = MaxLenCOALevelTwoCode
            lParamGroup.Value = gCompanyCode

            lDataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoredName, New SqlClient.SqlParameter() {lParamGroup})

            ' Display Data on DataGridView
            With dgvSummary.dgvData
                ' Clearing the columns first forces them to be regenerated from the new table;
                ' otherwise columns from an earlier binding would remain beside the new ones.
                .Columns.Clear()
                .DataSource = lDataset.Tables(0)
                .Refresh()

                ' These columns are addressed by name, so they must all exist in the stored
                ' procedure's result. If one is missing, an exception goes to the handler and the
                ' grid stays bound but unformatted.
                .Columns("Fin_COA_LevelTwo_Code").Visible = False
                .Columns("COA_LevelOne_Code").Visible = False
                .Columns("Type").Visible = False
                .Columns("COA_LevelTwo_Code").HeaderText = "Accounts Code"
                .Columns("LevelOne").HeaderText = "Level 1 Account Description"

                .Columns("COA_LevelTwo_Code").Width = 70
                .Columns("LevelOne").Width = 170
            End With

            With cboCOALevel1
                .ConnectionString = strConnection
                ' COA_Level_Code is cast to NVARCHAR for display, while the WHERE clause sorts by
                ' the same value cast to INT. That gives numeric order: 2, 9, 10 rather than the
                ' text order 10, 2, 9.
                .SetQuerry = "SELECT Fin_COA_LevelOne_Code, CAST(COA_Level_Code AS NVARCHAR) AS COA_Level_Code, Description, Type FROM M_COA_LevelOne WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "' ORDER BY CAST(COA_Level_Code as INT) "
                .ReturnValue = "Description"

            End With
        Catch ex As Exception
            ' On any error the handler is called and the function returns its default value.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function
#End Region

#Region "Transaction Function"
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sStatus As String, ByRef sFormName As String) As Object
        Dim lParamNCCode As SqlClient.SqlParameter
        Dim lParamNCMName As SqlClient.SqlParameter
        Dim lParamResultRtn As SqlClient.SqlParameter
        Dim blnInsertAudit As Boolean
        Dim sSPName As String
        Dim tmpCode As String

        Try
            gf_DeleteRecord = True

            ' An empty key is reported as success without touching the database.
            If sFinCode = "" Then GoTo ExitHere

            tmpCode = ""
            sSPName = "Finproc_M_COA_LevelTwoDelete"

            ' Prepare parameter
            lParamNCCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lParamNCMName = New SqlClient.SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.Int)
            lParamResultRtn = New SqlClient.SqlParameter("@ResultRtn", SqlDbType.Int)
            lParamNCCode.Value = gCompanyCode
            lParamResultRtn.Direction = ParameterDirection.Output
            ' The key arrives as text but the parameter is typed Int. A non-numeric key fails when
            ' the command runs, and the Catch then returns False.
            lParamNCMName.Value = sFinCode

            ' The display code is read before the delete because the row is gone afterwards, and
            ' the audit entry needs it.
            tmpCode = gf_RetrieveExistingCode(sFinCode)

            ' The audit flag is True exactly when sStatus has text, so batch deletes and single
            ' deletes are audited differently.
            If sStatus = "" Then
                blnInsertAudit = False
            Else
                blnInsertAudit = True
            End If

            ' Execute To Stored Procedure without audit trailing
            If sStatus = "" Then
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, _
                New SqlClient.SqlParameter() {lParamNCCode, lParamNCMName, lParamResultRtn})
            Else
                ' The leading True selects a different overload of gf_ExecuteStoredProcedure. It
                ' is used whenever sStatus is non-empty, such as during a batch delete inside the
                ' open transaction.
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                    New SqlClient.SqlParameter() {lParamNCCode, lParamNCMName, lParamResultRtn})
            End If
            ' An output of 0 means the stored procedure did not delete the row. Any other value
            ' counts as deleted.
            If lParamResultRtn.Value = 0 Then
                gf_DeleteRecord = False
            Else
                gf_DeleteRecord = True
            End If
            ' The audit entry is written only after a successful delete. If the audit write fails
            ' the result becomes False even though the delete already ran, and the batch caller
            ' then rolls back.
            If gf_DeleteRecord = True Then
                If gf_AuditTrialInsert(sFormName, "", "", "", tmpCode, "", "", "", "", "", "", "", "", "", "Delete", blnInsertAudit, "") = False Then
                    gf_DeleteRecord = False
                    GoTo ExitHere
                End If
            End If


        Catch ex As Exception
            ' Any exception makes the delete report False.
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex)
        End Try
ExitHere:
    End Function
    ''' <summary>
    ''' Returns the user-facing COA_LevelTwo_Code for an internal key within the current company. It
    ''' returns "" when no row matches or any error occurs, so callers never see an exception from
    ''' here.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Dim lDataset As DataSet
        Dim sSql As String
        Dim lParamFinCode As SqlClient.SqlParameter

        Try
            gf_RetrieveExistingCode = ""
            lDataset = New DataSet

            sSql = "SELECT COA_LevelTwo_Code FROM M_COA_LevelTwo WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_COA_LevelTwo_Code = @FinCode"
            lParamFinCode = New SqlClient.SqlParameter("@FinCode", SqlDbType.NVarChar)
            lParamFinCode.Value = sFinCode
            lDataset = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, New SqlClient.SqlParameter() {lParamFinCode})
            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is read, because the key is expected to identify
                            ' at most one row.
                            gf_RetrieveExistingCode = .Rows(0)("COA_LevelTwo_Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveExistingCode = ""
        End Try
    End Function

    ''' <summary>
    ''' Inserts when sFinCode is empty and updates otherwise. The audit entry is written before the
    ''' stored procedure runs, so a failed audit write stops the save before any data changes. The
    ''' function returns True once the stored procedure call completes without an exception.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef sDescription As String, _
    ByRef sFinCOALevelOneCode As String, ByRef sCOALevelTwoCode As String, ByRef sFormName As String) As Boolean
        Dim lParamGroupCode As SqlClient.SqlParameter
        Dim lParamLevelTwoCode As SqlClient.SqlParameter
        Dim lParamDescription As SqlClient.SqlParameter
        Dim lParamLevelOneCode As SqlClient.SqlParameter
        Dim lParamLoginID As SqlClient.SqlParameter
        Dim lParamReturnCode As SqlClient.SqlParameter
        Dim lParamGroupSerID As SqlClient.SqlParameter
        Dim sType As String
        Dim sStoredProcedure As String
        Dim sMessage As String
        Dim sPrevCode As String
        Try
            sType = ""
            sMessage = ""
            sPrevCode = ""
            lParamGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lParamGroupSerID = New SqlClient.SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.Int)
            lParamLevelTwoCode = New SqlClient.SqlParameter("@COA_LevelTwo_Code", SqlDbType.NVarChar, 20)
            lParamDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar)
            lParamLevelOneCode = New SqlClient.SqlParameter("@Fin_COA_LevelOne_Code", SqlDbType.NVarChar)
            lParamLoginID = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            lParamReturnCode = New SqlClient.SqlParameter("@Fin_COA_LevelTwo_CodeReturn", SqlDbType.Int)

            ' Insert path: the key parameter is sent as 0, and an output parameter is added to
            ' receive the new key.
            If sFinCode = "" Then
                sStoredProcedure = "Finproc_M_COA_LevelTwoInsert"
                lParamReturnCode.Direction = ParameterDirection.Output
                lParamReturnCode.Value = ""
                lParamGroupSerID.Value = 0
                sType = "Insert"
            Else
                ' On update the stored code is fetched first so a change of code can be recorded
                ' in the audit message.
                sPrevCode = gf_RetrieveExistingCode(sFinCode)
                ' A message is built only when the code changes. For example, "10" edited to "12"
                ' records: COA level two code has been change from "10" to "12". An unchanged code
                ' leaves the message empty.
                If sPrevCode <> sCOALevelTwoCode Then
                    sMessage = "COA level two code has been change from " & Chr(34) & sPrevCode & Chr(34) & " to " & Chr(34) & sCOALevelTwoCode & Chr(34)
                End If
                sStoredProcedure = "Finproc_M_COA_LevelTwoUpdate"
                lParamGroupSerID.Value = sFinCode
                sType = "Update"
            End If


            lParamGroupCode.Value = gCompanyCode
            lParamDescription.Value = sDescription
            lParamLevelOneCode.Value = sFinCOALevelOneCode
            lParamLevelTwoCode.Value = sCOALevelTwoCode
            lParamLoginID.Value = gLoginId

            ' The audit entry receives the new code, the change message and the operation type
            ' ("Insert" or "Update"). A False result ends the save before the stored procedure is
            ' called.
            If gf_AuditTrialInsert(sFormName, "", "", "", lParamLevelTwoCode.Value, "", "", "", "", "", "", "", "", sMessage, sType, False, "") = False Then
                gf_SaveRecord = False
                GoTo ExitHere
            End If

            ' IIf puts the output parameter last in the array for an insert and Nothing for an
            ' update. The new key stays in lParamReturnCode and is not handed back to the caller.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, _
                New SqlClient.SqlParameter() {lParamGroupSerID, lParamGroupCode, lParamLevelTwoCode, _
                lParamDescription, lParamLevelOneCode, lParamLoginID, IIf(sFinCode = "", lParamReturnCode, Nothing)})
            gf_SaveRecord = True

        Catch ex As Exception
            ' If an exception occurs, the result stays at its default of False.
            gclsError.gf_ErrorHandler(ex)
        End Try
ExitHere:
    End Function
    ''' <summary>
    ''' Returns every column of one level-two row by internal key, limited to the current company.
    ''' It returns Nothing after reporting an error.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As DataSet
        Dim sSql As String
        Dim lParamFinCode As SqlClient.SqlParameter

        Try
            sSql = "SELECT * FROM M_COA_LevelTwo WITH (NOLOCK) WHERE Fin_COA_LevelTwo_Code = @FinCode AND GroupCode = '" & gCompanyCode & "'"
            lParamFinCode = New SqlClient.SqlParameter("@FinCode", SqlDbType.NVarChar)
            lParamFinCode.Value = sFinCode
            gf_RetrieveRecord = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, New SqlClient.SqlParameter() {lParamFinCode})

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks the entry form in a fixed order and stops at the first failure, so only one error
    ''' marker shows at a time. The order is: code, description and level one present; level one
    ''' valid; code numeric and at least two characters; no leading or trailing space in the
    ''' description; then duplicate code and duplicate description against the database.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtDisableAccountCode As DrateTix.FMerge_TextBox, _
    ByRef txtAccountCode As DrateTix.FMerge_TextBox, _
    ByRef txtDescription As DrateTix.FMerge_TextBox, _
    ByRef cboLevel1AccountCode As DrateTix.FMerge_LookUp, _
    ByRef sFinCode As String) As Boolean
        Try
            Dim sCode As String
            Dim iType As Integer
            Dim sValidated As String
            Dim sSpace As String

            ' Removes markers left by an earlier validation before new ones are set.
            ErrorProvider.Clear()
            gf_Validate = True

            If txtAccountCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtAccountCode, resourcesError.GetString("InvalidAccountCode"))
                gf_Validate = False
                GoTo ExitHere
            End If
            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                GoTo ExitHere
            End If
            If cboLevel1AccountCode.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel1AccountCode, resourcesError.GetString("InvalidLevel1AccCodeDesc"))
                gf_Validate = False
                GoTo ExitHere
            End If

            ' Reads the COA_Level_Code column of the lookup's selected row, and a value of 0 is
            ' rejected. Both messages go on the same control, and the second SetError replaces the
            ' first, so InvalidLevel1AccCodeDesc is what appears.
            If cboLevel1AccountCode.Text("COA_Level_Code") = 0 Then
                ErrorProvider.SetError(cboLevel1AccountCode, resourcesError.GetString("LevelOneNotFound"))
                ErrorProvider.SetError(cboLevel1AccountCode, resourcesError.GetString("InvalidLevel1AccCodeDesc"))
                gf_Validate = False
                GoTo ExitHere
            End If

            ' The numeric check comes before the length check. For example, "7" passes as numeric
            ' but then fails the length rule.
            If Not IsNumeric(txtAccountCode.Text) Then
                ErrorProvider.SetError(txtAccountCode, resourcesError.GetString("MustNumeric"))
                gf_Validate = False
                GoTo ExitHere
            End If
            ' The raw text length is tested, so "05" passes while "5" fails.
            If txtAccountCode.Text.Length < 2 Then
                ErrorProvider.SetError(txtAccountCode, resourcesError.GetString("ErrAccountCodeLenght2"))
                gf_Validate = False
                GoTo ExitHere
            End If
            ' The blank check earlier already ensures text here, so these space checks always run.
            ' The earlier Trim test lets " Cash" through; this block rejects it.
            If txtDescription.Text.Trim <> "" Then
                sSpace = txtDescription.Text.Substring(0, 1)
                If sSpace = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    GoTo ExitHere
                End If
                ' Looks at the last character, so "Cash " is rejected with the trailing-space
                ' message.
                sSpace = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sSpace = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    GoTo ExitHere
                End If
            End If


            ' The duplicate check uses the full code: the disabled prefix box followed by the
            ' entered digits. For example, prefix "1" and entry "05" check "105". Any error is
            ' marked on the editable box.
            sCode = txtDisableAccountCode.Text & txtAccountCode.Text
            ' Type 0 makes the private overload compare against COA_LevelTwo_Code.
            If gf_Validate(ErrorProvider, 0, sCode, sFinCode, txtAccountCode) = False Then
                gf_Validate = False
                GoTo ExitHere
            End If

            ' Type 1 compares the trimmed description against the Description column.
            iType = 1
            sValidated = txtDescription.Text.Trim
            If gf_Validate(ErrorProvider, iType, sValidated, sFinCode, txtDescription) = False Then
                gf_Validate = False
                GoTo ExitHere
            End If
            gf_Validate = gf_Validate

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
            Exit Function
        End Try

ExitHere:
    End Function

    ''' <summary>
    ''' Duplicate check. It looks in M_COA_LevelTwo for the company for a row whose code (type 0) or
    ''' description (any other type) equals the value. When editing, it skips the record itself via
    ''' its key. Any hit marks the given control and returns False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, ByRef sValidated As String, ByRef sFinCode As String, _
    ByRef txtValidatedObj As DrateTix.FMerge_TextBox) As Boolean

        Dim lDataset As DataSet
        Dim sSql As String
        Dim sLongDesc As String
        Dim sReplaceSQuete As String
        Dim lParamValidated As SqlClient.SqlParameter
        Dim lParamFinCode As SqlClient.SqlParameter
        Dim lParams As SqlClient.SqlParameter()
        Try
            ' Clears the markers again, so only this check's result is shown when it fails.
            ErrorProvider.Clear()
            gf_Validate = True
            lDataset = New DataSet

            sReplaceSQuete = sValidated

            lParamValidated = New SqlClient.SqlParameter("@Validated", SqlDbType.NVarChar)
            lParamValidated.Value = sReplaceSQuete

            sSql = "SELECT * FROM M_COA_LevelTwo WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND "
            If iType = 0 Then
                sSql = sSql & "COA_LevelTwo_Code = @Validated"
            Else
                sSql = sSql & "Description = @Validated"
            End If

            ' When a key is given, that row is excluded, so saving an unchanged record does not
            ' count as a duplicate of itself. A new record (empty key) is compared against every
            ' row.
            If sFinCode <> "" Then
                sSql = sSql & " AND Fin_COA_LevelTwo_Code<> @FinCode"
                lParamFinCode = New SqlClient.SqlParameter("@FinCode", SqlDbType.NVarChar)
                lParamFinCode.Value = sFinCode
                lParams = New SqlClient.SqlParameter() {lParamValidated, lParamFinCode}
            Else
                lParams = New SqlClient.SqlParameter() {lParamValidated}
            End If

            lDataset = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, lParams)
            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any matching row is a duplicate. The message key depends on whether a
                        ' code or a description was checked.
                        If .Rows.Count > 0 Then
                            sLongDesc = ""
                            If iType = 0 Then
                                sLongDesc = "RedundantName"
                            Else
                                sLongDesc = "redundantDescription"
                            End If

                            ErrorProvider.SetError(txtValidatedObj, resourcesError.GetString(sLongDesc))
                            gf_Validate = False
                            GoTo ExitHere
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
ExitHere:
    End Function

    ''' <summary>
    ''' Finds the parent level-one COA_Level_Code for a level-two key through the join and writes
    ''' it, trimmed, into sCode. sCode keeps its incoming value when no row matches. Errors are
    ''' caught without reporting.
    ''' </summary>
    Public Function gf_RetrieveLevelOne(ByRef sFinCode As String, ByRef sCode As String) As Boolean
        Dim ds As DataSet
        Dim sSql As String
        Dim lParamFinCode As SqlClient.SqlParameter

        Try
            sSql = "SELECT M_COA_LevelOne.COA_Level_Code FROM M_COA_LevelOne WITH (NOLOCK) " & _
            "INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON M_COA_LevelOne.Fin_COA_LevelOne_Code = M_COA_LevelTwo.Fin_COA_LevelOne_Code " & _
            "WHERE M_COA_LevelTwo.Fin_COA_LevelTwo_Code = @FinCode "
            lParamFinCode = New SqlClient.SqlParameter("@FinCode", SqlDbType.NVarChar)
            lParamFinCode.Value = sFinCode
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, New SqlClient.SqlParameter() {lParamFinCode})
            With ds
                ' Tables(0) is read without checking the table count. If no table comes back, the
                ' exception is caught silently and sCode is left as it was.
                If .Tables(0).Rows.Count > 0 Then
                    With .Tables(0)
                        sCode = Trim(.Rows(0)("COA_Level_Code"))
                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Looks up level-one rows by their user-facing COA_LevelOne_Code rather than the internal key,
    ''' filtered on GroupId instead of gCompanyCode. It returns Nothing on error without reporting.
    ''' </summary>
    Public Function gf_RetrieveLevelOne(ByRef sFinCode As String) As DataSet
        Dim sSql As String
        Dim lParamFinCode As SqlClient.SqlParameter

        Try

            sSql = "SELECT * FROM M_COA_LevelOne WITH (NOLOCK) WHERE COA_LevelOne_Code = @FinCode AND  GroupCode = " & GroupId & ""
            lParamFinCode = New SqlClient.SqlParameter("@FinCode", SqlDbType.NVarChar)
            lParamFinCode.Value = sFinCode
            gf_RetrieveLevelOne = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, New SqlClient.SqlParameter() {lParamFinCode})

        Catch ex As Exception
            gf_RetrieveLevelOne = Nothing
        End Try
    End Function
#End Region

#Region "Audit Trail Function"
    ''' <summary>
    ''' Fills the batch-screen table lookup. Each of the three union parts yields a row only if that
    ''' table exists in sys.tables. SortSeq orders the rows Two, Three, Four. The Name column holds
    ''' the table name, which the overloads below read through Text("Name").
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFilterType As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboFilterType
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Name, 'COA Level Two' AS Description, 1 AS SortSeq FROM sys.tables WITH (NOLOCK) WHERE Name = 'M_COA_LevelTwo'" & _
                " UNION SELECT Name, 'COA Level Three' AS Description, 2 AS SortSeq FROM sys.tables WITH (NOLOCK) WHERE Name = 'M_COA_LevelThree'" & _
                " UNION SELECT Name, 'COA Level Four' AS Description, 3 AS SortSeq FROM sys.tables WITH (NOLOCK) WHERE Name = 'M_COA_LevelFour'"
                .OrderBy = "ORDER BY SortSeq"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Loads the batch grid for the level chosen in the lookup. The selected row's Name and its
    ''' displayed description must both match a branch. Each query returns five columns in the same
    ''' order (internal key, code, description, parent code, parent description), which is why the
    ''' formatting below addresses columns by position.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFilterType As DrateTix.FMerge_LookUp, _
    ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim lDataset As DataSet
        Dim sSql As String

        Try
            sSql = ""
            lDataset = New DataSet

            ' If no branch matches, sSql stays empty and that empty string is passed on for
            ' execution.
            If cboFilterType.Text("Name") = "M_COA_LevelTwo" And _
            cboFilterType.Text = "COA Level Two" Then
                sSql = "SELECT Fin_COA_LevelTwo_Code, COA_LevelTwo_Code, M_COA_LevelTwo.Description AS Level2, " & _
                "       COA_Level_Code, M_COA_LevelOne.Description AS Level1 FROM M_COA_LevelTwo WITH (NOLOCK) " & _
                "INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code " & _
                "WHERE M_COA_LevelTwo.GroupCode = '" & gCompanyCode & "' ORDER BY CAST(COA_LevelTwo_Code AS NUMERIC)"

            ElseIf cboFilterType.Text("Name") = "M_COA_LevelThree" And _
            cboFilterType.Text = "COA Level Three" Then
                sSql = "SELECT Fin_COA_LevelThree_Code, COA_LevelThree_Code, " & _
                "       M_COA_LevelThree.Description AS Level3, COA_LevelTwo_Code, M_COA_LevelTwo.Description AS Level2 " & _
                "FROM M_COA_LevelThree WITH (NOLOCK) INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                "WHERE M_COA_LevelThree.GroupCode = '" & gCompanyCode & "' ORDER BY CAST(COA_LevelThree_Code AS NUMERIC)"

            ElseIf cboFilterType.Text("Name") = "M_COA_LevelFour" And _
            cboFilterType.Text = "COA Level Four" Then
                sSql = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description AS Level4, COA_LevelThree_Code, " & _
                "       M_COA_LevelThree.Description AS Level3 FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' ORDER BY CAST(COA_Code AS NUMERIC)"

            End If

            lDataset = gf_ExecuteDataset(sSql)
            ' Columns are cleared before every load so the three inserted columns are not
            ' duplicated on reload.
            dgvDetails.Columns.Clear()
            If Not lDataset Is Nothing Then
                If lDataset.Tables.Count > 0 Then

                    With dgvDetails
                        .DataSource = lDataset.Tables(0)
                        .Refresh()

                        ' The internal key is hidden but kept, because the batch delete reads it
                        ' by column name from the row.
                        .Columns(0).Visible = False
                        .Columns(1).HeaderText = "Code"
                        ' Widths scale with header length. "Code" is 4 × 28 = 112 and
                        ' "Description" is 11 × 22 = 242.
                        .Columns(1).Width = Len(.Columns(1).HeaderText) * 28
                        .Columns(1).ReadOnly = True

                        .Columns(2).HeaderText = "Description"
                        .Columns(2).Width = Len(.Columns(2).HeaderText) * 22
                        .Columns(2).ReadOnly = True

                        ' The Else branch labels the parent columns for level four, and also for
                        ' any other table name.
                        If cboFilterType.Text("Name") = "M_COA_LevelTwo" Then
                            .Columns(3).HeaderText = "Level One Code"
                            .Columns(4).HeaderText = "Level One Description"

                        ElseIf cboFilterType.Text("Name") = "M_COA_LevelThree" Then
                            .Columns(3).HeaderText = "Level Two Code"
                            .Columns(4).HeaderText = "Level Two Description"

                        Else
                            .Columns(3).HeaderText = "Level Three Code"
                            .Columns(4).HeaderText = "Level Three Description"

                        End If

                        .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' For example, "Level One Code" gives 14 × 9 = 126, and "Level One
                        ' Description" below gives 21 × 12 = 252.
                        .Columns(3).Width = Len(.Columns(3).HeaderText) * 9

                        .Columns(4).Width = Len(.Columns(4).HeaderText) * 12

                        .Columns(3).ReadOnly = True
                        .Columns(4).ReadOnly = True

                        ' Progress
                        .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                        ' Progress sits at index 5, right after the five data columns. The batch
                        ' delete finds it by the name "Progress" and adds 25 at each stage. Its
                        ' width is 8 × 10 = 80.
                        .Columns(5).HeaderText = "Progress"
                        .Columns(5).Name = "Progress"
                        .Columns(5).Width = Len(.Columns(5).HeaderText) * 10
                        .Columns(5).ReadOnly = True

                        ' Status
                        .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                        .Columns(6).HeaderText = "Status"
                        ' The batch delete writes every stage and error message into the cell
                        ' named "Status".
                        .Columns(6).Name = "Status"
                        .Columns(6).Width = Len(.Columns(6).HeaderText) * 16
                        .Columns(6).ReadOnly = True

                        ' Select
                        .Columns.Insert(7, New DataGridViewCheckBoxColumn)
                        ' Select is the only editable column, with a width of 6 × 8 = 48.
                        .Columns(7).HeaderText = "Select"
                        .Columns(7).Width = .Columns(7).HeaderText.Length * 8
                        .Columns(7).Name = "Select"
                        .Columns(7).ReadOnly = False

                    End With
                Else
                    ' When the result has no tables, the grid is left empty.
                    dgvDetails.Columns.Clear()
                    dgvDetails.Refresh()
                End If

            Else
                dgvDetails.Columns.Clear()
                dgvDetails.Refresh()

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function


    ''' <summary>
    ''' Deletes the grid row at iRowIndex together with everything beneath it. For level two: all
    ''' level-four rows under its level threes, then those level threes, then itself. For level
    ''' three: its level-four rows, then itself. For level four: itself. The lookups run before the
    ''' transaction opens. Any failure writes a reason into Status, colours it yellow and rolls
    ''' back; success commits and shows Completed with Progress at 100.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef cboFilterType As DrateTix.FMerge_LookUp, _
    ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iRowIndex As Integer) As Boolean

        Dim lDsForLevelFour, lDSForLevelThree As New DataSet
        Dim sSql, sFinCodeThree, sFinCodeTwo, sFinCodeFour As String
        Dim sStatus As String
        Dim iThreeCount As Integer
        Dim objCell As DataGridViewCell

        Try

            If cboFilterType.Text("Name") = "M_COA_LevelTwo" Then
                ' The level-two key comes from the hidden first column of the grid row. The query
                ' reaches level four through level three.
                sSql = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                "WHERE M_COA_LevelTwo.Fin_COA_LevelTwo_Code = '" & dgvDetails.Rows(iRowIndex).Cells("Fin_COA_LevelTwo_Code").Value & "'"

                ' Both child lists are read before the transaction opens, so they reflect the data
                ' as it was before any delete.
                lDsForLevelFour = gf_ExecuteDataset(sSql)

                sSql = "SELECT Fin_COA_LevelThree_Code, COA_LevelThree_Code, M_COA_LevelThree.Description FROM M_COA_LevelThree WITH (NOLOCK) INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                "WHERE M_COA_LevelTwo.Fin_COA_LevelTwo_Code = '" & dgvDetails.Rows(iRowIndex).Cells("Fin_COA_LevelTwo_Code").Value & "'"

                lDSForLevelThree = gf_ExecuteDataset(sSql)

                ' Begin Transaction
                gf_BeginTrans()

                dgvDetails.Rows(iRowIndex).Cells("Status").Value = "Delete Chart of Accounts - Level Four"
                ' DoEvents lets the grid repaint the status text while the deletes run.
                Application.DoEvents()

                ' sStatus is passed by reference to each child delete. While it still reads
                ' "Batch" after a failure, a generic LevelThreeFour message is shown; if a callee
                ' changes it, that text is shown instead.
                sStatus = "Batch"
                ' The helper has already written the failure into Status. Here the whole
                ' transaction is undone.
                If gf_DeleteRecord(lDsForLevelFour, sStatus, dgvDetails, iRowIndex) = False Then
                    gf_RollbackTrans()
                    gf_DeleteRecord = False
                    GoTo ExitHere
                End If

                objCell = dgvDetails.Rows(iRowIndex).Cells("Progress")
                ' Progress is cumulative. In this path it reaches 25 after the level-four stage
                ' and then jumps to 100 on commit.
                objCell.Value = objCell.Value + 25

                dgvDetails.Rows(iRowIndex).Cells("Status").Value = "Delete Chart of Accounts - Level Three"
                Application.DoEvents()

                With lDSForLevelThree
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then

                                ' Level-three rows are deleted one at a time. The first failure
                                ' stops the loop and rolls back everything, including level-four
                                ' rows already removed.
                                For iThreeCount = 0 To .Rows.Count - 1
                                    sFinCodeThree = .Rows(iThreeCount)("Fin_COA_LevelThree_Code")

                                    ' The table name is passed as the form name, so audit entries
                                    ' identify the level that was deleted.
                                    If pclsCOA_LevelThree.gf_DeleteRecord(sFinCodeThree, sStatus, "M_COA_LevelThree") = False Then
                                        If sStatus = "Batch" Then
                                            dgvDetails.Rows(iRowIndex).Cells("Status").Value = resourcesError.GetString("LevelThreeFour") & " on " & _
                                            vbCrLf & "Chart of Accounts – Level Three item " & .Rows(iThreeCount)("Description") & " with " & "Account Code " & .Rows(iThreeCount)("COA_LevelThree_Code")
                                        Else
                                            dgvDetails.Rows(iRowIndex).Cells("Status").Value = sStatus
                                        End If

                                        dgvDetails.Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                        Application.DoEvents()
                                        gf_RollbackTrans()
                                        GoTo ExitHere
                                    End If
                                Next iThreeCount
                            End If
                        End With
                    End If
                End With

                ' The level-two row itself is deleted last, after all of its children are gone.
                sFinCodeTwo = dgvDetails.Rows(iRowIndex).Cells("Fin_COA_LevelTwo_Code").Value

                ' This class's single-row delete is used. Because sStatus is "Batch", it takes the
                ' audited execution overload inside the open transaction.
                If Me.gf_DeleteRecord(sFinCodeTwo, sStatus, "M_COA_LevelTwo") = False Then
                    If sStatus = "Batch" Then
                        dgvDetails.Rows(iRowIndex).Cells("Status").Value = resourcesError.GetString("LevelThreeFour")
                    Else
                        dgvDetails.Rows(iRowIndex).Cells("Status").Value = sStatus
                    End If
                    dgvDetails.Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    gf_RollbackTrans()
                    Application.DoEvents()
                    GoTo ExitHere
                End If

            ElseIf cboFilterType.Text("Name") = "M_COA_LevelThree" Then
                sSql = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
               "WHERE M_COA_LevelThree.Fin_COA_LevelThree_Code = '" & dgvDetails.Rows(iRowIndex).Cells("Fin_COA_LevelThree_Code").Value & "'"

                ' In the level-three path, Progress shows 25 after this lookup, 50 after the
                ' level-four stage, and 100 on commit.
                lDsForLevelFour = gf_ExecuteDataset(sSql)

                objCell = dgvDetails.Rows(iRowIndex).Cells("Progress")
                objCell.Value = objCell.Value + 25

                ' Begin Transaction
                gf_BeginTrans()

                dgvDetails.Rows(iRowIndex).Cells("Status").Value = "Delete Chart of Accounts - Level Four"
                Application.DoEvents()

                sStatus = "Batch"
                If gf_DeleteRecord(lDsForLevelFour, sStatus, dgvDetails, iRowIndex) = False Then
                    gf_RollbackTrans()
                    gf_DeleteRecord = False
                    GoTo ExitHere
                End If

                objCell = dgvDetails.Rows(iRowIndex).Cells("Progress")
                objCell.Value = objCell.Value + 25

                dgvDetails.Rows(iRowIndex).Cells("Status").Value = "Delete Chart of Accounts - Level Three"
                Application.DoEvents()

                ' The row's own level-three key is read from its hidden column once its level-four
                ' children are removed.
                sFinCodeThree = dgvDetails.Rows(iRowIndex).Cells("Fin_COA_LevelThree_Code").Value
                If pclsCOA_LevelThree.gf_DeleteRecord(sFinCodeThree, sStatus, "M_COA_LevelThree") = False Then
                    If sStatus = "Batch" Then
                        dgvDetails.Rows(iRowIndex).Cells("Status").Value = resourcesError.GetString("LevelThreeFour")
                    Else
                        dgvDetails.Rows(iRowIndex).Cells("Status").Value = sStatus
                    End If

                    dgvDetails.Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    gf_RollbackTrans()
                    Application.DoEvents()
                    GoTo ExitHere
                End If

            ElseIf cboFilterType.Text("Name") = "M_COA_LevelFour" Then

                ' Level four has no children, so this path deletes one row: 25 before the delete,
                ' 100 on commit.
                objCell = dgvDetails.Rows(iRowIndex).Cells("Progress")
                objCell.Value = objCell.Value + 25

                ' Begin Transaction
                gf_BeginTrans()

                dgvDetails.Rows(iRowIndex).Cells("Status").Value = "Delete Chart of Accounts - Level Four"

                sStatus = "Batch"
                ' Level-four rows carry their key in the Fin_COA_Code column.
                sFinCodeFour = dgvDetails.Rows(iRowIndex).Cells("Fin_COA_Code").Value
                If pclsCOA_LevelFour.gf_DeleteRecord(sFinCodeFour, sStatus, "M_COA_LevelFour") = False Then
                    If sStatus = "Batch" Then
                        dgvDetails.Rows(iRowIndex).Cells("Status").Value = resourcesError.GetString("LevelThreeFour")
                    Else
                        dgvDetails.Rows(iRowIndex).Cells("Status").Value = sStatus
                    End If
                    dgvDetails.Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    gf_RollbackTrans()
                    Application.DoEvents()
                    GoTo ExitHere
                End If
            End If

            ' Commit Transaction
            gf_CommitTrans()
            ' Reached only when no branch jumped to ExitHere after a failure.
            gf_DeleteRecord = True

            ' Final row state after a successful commit: Completed in green with Progress at 100.
            With dgvDetails.Rows(iRowIndex)
                .Cells("Status").Value = "Completed"
                .Cells("Status").Style.BackColor = Color.LimeGreen
                .Cells("Progress").Value = 100
                Application.DoEvents()
            End With

        Catch ex As Exception
            ' An unexpected exception rolls back whatever was deleted so far and reports False.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            gf_DeleteRecord = False
        End Try
ExitHere:
    End Function

    ''' <summary>
    ''' Deletes each level-four row listed in the dataset through pclsCOA_LevelFour. An empty
    ''' dataset or one with no tables returns True. At the first failure it writes a detailed
    ''' message into Status and returns False. It does not roll back; the caller does that.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef lDataset As DataSet, ByRef sStatus As String, _
    ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iRowIndex As Integer) As Boolean

        Dim iRowLineCount As Integer
        Dim sFinCodeFour As String

        Try
            gf_DeleteRecord = True
            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRowLineCount = 0 To .Rows.Count - 1
                                sFinCodeFour = .Rows(iRowLineCount)("Fin_COA_Code")


                                ' Delete Level Four
                                If pclsCOA_LevelFour.gf_DeleteRecord(sFinCodeFour, sStatus, "M_COA_LevelFour") = False Then
                                    If sStatus = "Batch" Then
                                        ' The message names the failing row's Description and
                                        ' COA_Code from the dataset read before the transaction,
                                        ' so the user can see which account blocked the delete.
                                        dgvDetails.Rows(iRowIndex).Cells("Status").Value = resourcesError.GetString("LevelThreeFour") & " on " & _
                                        vbCrLf & "Chart of Accounts – Level Four item " & .Rows(iRowLineCount)("Description") & " with " & "Account Code " & .Rows(iRowLineCount)("COA_Code")
                                    Else
                                        dgvDetails.Rows(iRowIndex).Cells("Status").Value = sStatus
                                    End If

                                    dgvDetails.Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                    Application.DoEvents()
                                    gf_DeleteRecord = False
                                    GoTo ExitHere
                                End If
                            Next iRowLineCount
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' On an exception, the exception text is shown in Status and the caller is left to
            ' roll back.
            dgvDetails.Rows(iRowIndex).Cells("Status").Value = ex.Message
            dgvDetails.Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
            Application.DoEvents()

            gf_DeleteRecord = False
            Exit Function
        End Try

ExitHere:
    End Function

    ''' <summary>
    ''' Checks the current UserGroupId's right to save (blnIsSave True) or to delete, both on the
    ''' "COAMapping" form. Any error reports False, which denies the action.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True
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

#End Region



End Class
