''' <summary>
''' Maintains fourth-level chart-of-accounts records for the company held in gCompanyCode. It fills
''' the summary grid, sets up lookup controls, validates form input, and saves or deletes records
''' through stored procedures, writing an audit-trail entry for each change. Initialization loads
''' the grid and then sets up the level-one lookup. The level-one selection drives both the
''' level-three lookup and the account-type filter. The chosen level-three record decides which
''' cash-flow main categories are offered, and the main category in turn scopes the sub-category
''' lookup. Lookups are configured only by setting a connection string, base query, where clause and
''' return column; the controls run the queries themselves. Save and delete first read the current
''' COA_Code through gf_RetrieveExistingCode so the audit entry can record it.
''' </summary>
Public Class clsCOA_LevelFour
    '20110221 - 4.7.2.4 - COA 5 level structure linking
    Inherits clsData
    ''' <summary>
    ''' Copy of the global company code, taken each time the single-argument gf_IntializeForm runs.
    ''' </summary>
    Public pCompanyCode As String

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
    ''' Loads every level-four account of the company through the summary stored procedure into the
    ''' grid, limits the code box length, and then delegates the level-one lookup setup to the other
    ''' overload so both entry points share it.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef txtAccountCode As DrateTix.FMerge_TextBox, ByRef cboLevelOne As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim ds As DataSet
            Dim stPrameter As String = "Finproc_M_COA_LevelFourSelect"

            Dim TotalParam(0) As System.Data.SqlClient.SqlParameter
            ' The only parameter is the company as an Int @GroupCode; the procedure's first result
            ' table is the one bound below.
            TotalParam(0) = New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' The code box length comes from MaxLenCOALevelFourCode, so the user cannot type more
            ' characters than that constant allows.
            txtAccountCode.MaxLength = MaxLenCOALevelFourCode
            TotalParam(0).Value = gCompanyCode

            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, stPrameter, TotalParam)
            With dgvSummary.dgvData
                ' Columns are cleared before rebinding so no columns from an earlier load remain,
                ' and autosizing is switched off so the fixed widths set below are kept.
                .Columns.Clear()
                .AutoSize = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                ' Binding auto-generates the grid columns from the table. The name lookups that
                ' follow need Fin_COA_Code, Fin_COA_LevelThree_Code, COA_Code,
                ' LevelThreeDescription and COA_LevelThree_Code in the result, or they throw into
                ' the handler.
                .DataSource = ds.Tables(0)
                .Refresh()
                ' The internal keys stay in the row data for later retrieval but are hidden, so
                ' only the readable codes and descriptions are shown.
                .Columns("Fin_COA_Code").Visible = False
                .Columns("Fin_COA_LevelThree_Code").Visible = False

                .Columns("COA_Code").HeaderText = "Accounts Code"
                .Columns("LevelThreeDescription").HeaderText = "Level 3 Account Description"
                .Columns("COA_LevelThree_Code").HeaderText = "Lvl 3 Acc Code"

                .Columns("COA_Code").Width = 70
                .Columns("COA_LevelThree_Code").Width = 70
                .Columns("LevelThreeDescription").Width = 200
            End With


            ' The level-one lookup is configured after the grid, so a grid failure skips it,
            ' because the exception jumps to the handler.
            gf_IntializeForm(cboLevelOne)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Points the level-one lookup at M_COA_LevelOne for the current company. Sorting casts the
    ''' code to INT, so '10' comes after '9' instead of before it as in a text sort.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboLevelOne As DrateTix.FMerge_LookUp) As Boolean
        Try
            pCompanyCode = gCompanyCode
            With cboLevelOne
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_LevelOne_Code, CAST(COA_Level_Code AS NVARCHAR) AS COA_Level_Code, Description, Type FROM M_COA_LevelOne WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "' Order By CAST(COA_LevelOne_Code as INT) "
                ' Description is the return column. pg_RetrieveLevelThree and gf_FilterAccountType
                ' later match cboLevelOne.Text against M_COA_LevelOne.Description, so the two must
                ' agree.
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Deletes one level-four record by its key and writes an audit entry. An empty sStatus means
    ''' errors go to the shared handler; a non-empty sStatus picks the other executor overload and,
    ''' on an exception, receives the message text instead. An empty sFinCode returns True without
    ''' touching the database.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sStatus As String, ByRef sFormName As String) As Boolean

        Dim TotalParam(2) As System.Data.SqlClient.SqlParameter
        Dim stProcedureName As String
        Dim result As Boolean
        Dim sCOACode As String

        Try
            ' The default is success, so the early exit for an empty key reports True.
            gf_DeleteRecord = True

            '20111006 - 4.8.0.1, add audit trail
            If sFinCode = "" Then Exit Function
            sCOACode = ""

            stProcedureName = "Finproc_M_COA_LevelFourDelete"

            TotalParam(0) = New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            TotalParam(1) = New System.Data.SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            ' @ResultRtn is an output parameter that carries the procedure's status code, whose
            ' values are listed below.
            TotalParam(2) = New System.Data.SqlClient.SqlParameter("@ResultRtn", SqlDbType.Int)

            TotalParam(0).Value = gCompanyCode
            ' The string key goes into an Int parameter. A non-numeric key fails when the command
            ' runs and ends in the catch block with False.
            TotalParam(1).Value = sFinCode
            ' The old display code is read after this line but before the delete runs, because
            ' once the row is gone the lookup would return "".
            TotalParam(2).Direction = ParameterDirection.Output
            '20111005 - 4.8.0.1, add Audit Trail
            sCOACode = gf_RetrieveExistingCode(sFinCode)

            'Check where the record comes from
            If sStatus = "" Then
                ' result is True only when sStatus was supplied, and it is passed unchanged to the
                ' audit insert.
                result = False
            Else
                result = True
            End If

            If sStatus = "" Then
                ' The executor overload depends on sStatus. The version with a leading True is
                ' used whenever the caller passed a status string.
                clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, stProcedureName, TotalParam)
            Else
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, stProcedureName, TotalParam)
            End If

            '20130620 - Revamp Audit Trail Process
            'Return Value
            '0       Record exists before delete operation.
            '1       Record not exists before delete operation.
            '2       Delete completed.
            If TotalParam(2).Value = 0 Then
                ' Only status 0 counts as failure. For example, status 1 (record absent) or 2
                ' (deleted) both give True and go on to the audit insert.
                gf_DeleteRecord = False
            Else
                gf_DeleteRecord = True
            End If

            If gf_DeleteRecord Then
                ' The audit entry records the pre-delete COA_Code. If the audit insert fails, the
                ' method returns False even though the delete has already executed.
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCOACode, "", "", "", "", "", "", "", "", "", _
                    "Delete", result, "") = False Then gf_DeleteRecord = False : Exit Function

            End If
        Catch ex As Exception
            ' sStatus works as both input and output: callers that supplied it get the exception
            ' message back instead of a handler dialog.
            If sStatus = "" Then
                gclsError.gf_ErrorHandler(ex)
            Else
                sStatus = ex.Message
            End If
            gf_DeleteRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Looks up the display COA_Code for a key within the current company. It returns "" when no
    ''' table or row comes back, and also on any exception.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Dim strCode As String = ""
        Dim strSQL As String
        Dim ds As New DataSet
        Try
            strSQL = "SELECT COA_Code FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' " & _
                    "AND Fin_COA_Code = '" & Replace(sFinCode, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is read; the key is quote-doubled above so that a
                            ' quote inside it stays part of the literal.
                            strCode = .Rows(0).Item("COA_Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Return ""
        End Try

        Return strCode
    End Function

    ''' <summary>
    ''' Inserts a new record when sFinCode is empty and updates that key otherwise. The audit entry
    ''' is written before the stored procedure runs: if the audit insert fails, nothing is saved and
    ''' False is returned. An exception leaves the default False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef sCode As String, ByRef sDesc As String, ByRef sLevelThreeCOACode As String, ByRef sSubCategoryCode As String, ByRef bScheduleNine As Boolean, ByRef sAccountTypeCode As String, ByRef sRemark As String, ByRef sFormName As String) As Boolean

        ' Twelve slots, one for each parameter built below. The last slot holds the insert's
        ' output parameter, or Nothing on update.
        Dim TotalParam(11) As System.Data.SqlClient.SqlParameter

        Dim pCOA_LevelFourCode As System.Data.SqlClient.SqlParameter
        Dim pGroupCode As System.Data.SqlClient.SqlParameter
        Dim pCOACode As System.Data.SqlClient.SqlParameter
        Dim pDescription As System.Data.SqlClient.SqlParameter
        Dim pCOA_LevelThreeCode As System.Data.SqlClient.SqlParameter
        Dim pSubCategoryCode As System.Data.SqlClient.SqlParameter
        Dim pCashflowCode As System.Data.SqlClient.SqlParameter
        Dim pScheduleNine As System.Data.SqlClient.SqlParameter
        Dim pAccountTypeCode As System.Data.SqlClient.SqlParameter
        Dim pRemark As System.Data.SqlClient.SqlParameter
        Dim pLogInId As System.Data.SqlClient.SqlParameter
        Dim pCOA_LevelFourCodeReturn As System.Data.SqlClient.SqlParameter
        Dim sFuncType As String
        Dim stProcedureName As String

        '20111005 - 4.8.0.0. add Audit Trail
        Dim sOldCode As String
        Dim sAuditKey, sOldValue, sNewValue As String

        Try
            sAuditKey = "" : sNewValue = "" : sOldValue = ""

            pGroupCode = New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            pCOA_LevelFourCode = New System.Data.SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            ' The code, description and remark are sent as NVarChar(100).
            pCOACode = New System.Data.SqlClient.SqlParameter("@COA_Code", SqlDbType.NVarChar, 100)
            pDescription = New System.Data.SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)

            pCOA_LevelThreeCode = New System.Data.SqlClient.SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.Int)
            pSubCategoryCode = New System.Data.SqlClient.SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            pCashflowCode = New System.Data.SqlClient.SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)

            pScheduleNine = New System.Data.SqlClient.SqlParameter("@Schedule_Nine", SqlDbType.Bit)
            pAccountTypeCode = New System.Data.SqlClient.SqlParameter("@Fin_AccountTypeCode", SqlDbType.Int)
            pRemark = New System.Data.SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar, 100)

            pLogInId = New System.Data.SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            pCOA_LevelFourCodeReturn = New System.Data.SqlClient.SqlParameter("@Fin_COA_CodeReturn", SqlDbType.Int)


            ' On insert the key parameter is sent as 0 and the new key comes back through
            ' @Fin_COA_CodeReturn.
            If sFinCode = "" Then
                '20111005 - 4.8.0.0. add Audit Trail
                stProcedureName = "Finproc_M_COA_LevelFourInsert"
                ' The output parameter is given "" as its starting value before execution.
                pCOA_LevelFourCodeReturn.Direction = ParameterDirection.Output
                pCOA_LevelFourCodeReturn.Value = ""
                pCOA_LevelFourCode.Value = 0
                sFuncType = "Insert"

            Else
                '20111005 - 4.8.0.0. add Audit Trail
                sOldCode = gf_RetrieveExistingCode(sFinCode)
                ' On update, a change of display code is described for the audit trail. For
                ' example, old "101" and new "105" give: COA level four code has been change from
                ' "101" to "105". An unchanged code leaves sNewValue as "".
                If sOldCode <> sCode Then
                    sNewValue = "COA level four code has been change from """ & sOldCode & """ to """ & sCode & """"
                End If
                stProcedureName = "Finproc_M_COA_LevelFourUpdate"
                ' The string key is converted to Int when the command runs.
                pCOA_LevelFourCode.Value = sFinCode
                sFuncType = "Update"
            End If

            pGroupCode.Value = gCompanyCode
            pCOACode.Value = sCode
            pDescription.Value = sDesc
            pCOA_LevelThreeCode.Value = sLevelThreeCOACode
            pSubCategoryCode.Value = sSubCategoryCode
            ' The cash-flow code is always sent as 0 from here; no caller value reaches it.
            pCashflowCode.Value = 0
            pScheduleNine.Value = bScheduleNine
            pAccountTypeCode.Value = sAccountTypeCode
            pRemark.Value = sRemark
            ' The login id comes from the global gLoginId, so it must be set before any save.
            pLogInId.Value = gLoginId

            '20111005 - 4.8.0.0. add Audit Trail
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", pCOACode.Value, "", "", "", "", "", "", "", "", sNewValue, _
               sFuncType, False, "") = False Then gf_SaveRecord = False : Exit Function

            TotalParam(0) = pCOA_LevelFourCode
            TotalParam(1) = pGroupCode
            TotalParam(2) = pCOACode
            TotalParam(3) = pDescription
            TotalParam(4) = pCOA_LevelThreeCode
            TotalParam(5) = pSubCategoryCode
            TotalParam(6) = pCashflowCode
            TotalParam(7) = pScheduleNine
            TotalParam(8) = pAccountTypeCode
            TotalParam(9) = pRemark
            TotalParam(10) = pLogInId
            ' On update this slot is Nothing, so only an insert passes the output parameter to the
            ' executor.
            TotalParam(11) = IIf(sFinCode = "", pCOA_LevelFourCodeReturn, Nothing)


            'start of save user information to database

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, stProcedureName, TotalParam)
            ' True is set only after the executor returns without throwing.
            gf_SaveRecord = True

            'end save user information to database

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a query result for the key, and sType decides how the key is read. "All" and
    ''' "LevelOne" take a level-four key. "LevelOneTwo" takes a level-two key. "LevelThree" takes a
    ''' level-three key. "LevelFour" matches the display COA_Code instead of the key. Any other
    ''' sType leaves strSQL as "".
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sType As String) As DataSet
        Dim strSQL As String
        Try
            strSQL = ""
            If sType = "All" Then
                ' The LEFT JOIN keeps accounts that have no cash-flow sub-category, with a null
                ' main category. The INNER JOIN drops accounts whose level-three row is not in the
                ' same company.
                strSQL = "SELECT A.*, B.Fin_MainCategoryCode, COA_LevelThree_Code As Level3, C.Fin_COA_LevelTwo_Code " & _
                        "FROM M_COA_LevelFour A WITH (NOLOCK) LEFT JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                        "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                        "     INNER JOIN M_COA_LevelThree C WITH (NOLOCK) ON A.Fin_COA_LevelThree_Code = C.Fin_COA_LevelThree_Code " & _
                        "WHERE A.Fin_COA_Code ='" & Replace(sFinCode, "'", "''") & "' AND A.GroupCode = '" & gCompanyCode & "' AND " & _
                        "      C.GroupCode = '" & gCompanyCode & "'"
            ElseIf sType = "LevelOneTwo" Then
                ' Returns the level-two and level-one display codes for a level-two key, with both
                ' tables limited to the current company.
                strSQL = "SELECT COA_LevelTwo_Code As Level2, COA_LevelOne_Code As Level1 FROM M_COA_LevelTwo A WITH (NOLOCK) INNER JOIN M_COA_LevelOne B WITH (NOLOCK) ON " & _
                     "     A.Fin_Coa_levelOne_Code = B.Fin_Coa_levelOne_Code " & _
                     "WHERE A.Fin_COA_LevelTwo_Code='" & Replace(sFinCode, "'", "''") & "' AND A.GroupCode = '" & gCompanyCode & "' AND " & _
                     "      B.GroupCode = '" & gCompanyCode & "'"

            ElseIf sType = "LevelThree" Then
                strSQL = "SELECT Fin_COA_LevelTwo_Code, COA_LevelThree_Code FROM M_COA_LevelThree WITH (NOLOCK) WHERE Fin_COA_LevelThree_Code='" & Replace(sFinCode, "'", "''") & "' " & _
                         "AND GroupCode = '" & gCompanyCode & "'"

            ElseIf sType = "LevelOne" Then

                ' Walks level four up to level one and returns all level-one columns (E.*)
                ' together with the sub-category's main category and the level-two key.
                strSQL = "SELECT E.*,B.Fin_MainCategoryCode, COA_LevelThree_Code As Level3, C.Fin_COA_LevelTwo_Code " & _
                    "FROM M_COA_LevelFour A WITH (NOLOCK) LEFT JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                    "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                    "     INNER JOIN M_COA_LevelThree C WITH (NOLOCK) ON A.Fin_COA_LevelThree_Code=C.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo D WITH (NOLOCK) ON C.Fin_COA_LevelTwo_Code=D.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne E WITH (NOLOCK) ON D.Fin_COA_LevelOne_Code=E.Fin_COA_LevelOne_Code " & _
                    "WHERE A.Fin_COA_Code ='" & Replace(sFinCode, "'", "''") & "' AND A.GroupCode = '" & gCompanyCode & "' AND " & _
                    "      C.GroupCode = '" & gCompanyCode & "'"

            ElseIf sType = "LevelFour" Then
                ' This branch compares the argument with COA_Code, so a caller passes the visible
                ' account code here rather than the internal key.
                strSQL = "SELECT * FROM M_COA_LevelFour WITH (NOLOCK) WHERE COA_Code ='" & Replace(sFinCode, "'", "''") & "' AND GroupCode = '" & gCompanyCode & "'"
            End If
            gf_RetrieveRecord = clsConnection.gf_ExecuteDataset(strSQL)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            ' Returns Nothing on error, so callers must check for it before reading Tables.
            gf_RetrieveRecord = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks the form in a fixed order and stops at the first failure, so the ErrorProvider shows
    ''' one message at a time. The order is: required fields, a numeric code of at least three
    ''' characters, no leading or trailing space in the description, then duplicate checks for code
    ''' and description within the company, excluding the record being edited.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As Windows.Forms.ErrorProvider, ByRef txtDisableAccountCode As DrateTix.FMerge_TextBox, ByRef txtAccountCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef txtHierarchy As DrateTix.FMerge_TextBox, ByRef cboTypeOfAccount As DrateTix.FMerge_LookUp, ByRef cboLevel3AccountCode As DrateTix.FMerge_LookUp, ByRef cboMainCategory As DrateTix.FMerge_LookUp, ByRef cboSubCategory As DrateTix.FMerge_LookUp, ByRef txtRemarks As DrateTix.FMerge_TextBox, ByRef sFinCode As String) As Boolean
        Dim sAccCodeText As String
        Dim sChar As String
        Dim iType As Integer
        Dim sValidated As String
        Try

            'clear error controls
            ErrorProvider.Clear()
            gf_Validate = True


            ' Blank checks use trimmed text, so a field holding only spaces counts as empty.
            If txtAccountCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtAccountCode, clsError.resourcesError.GetString("InvalidAccountCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            End If
            If cboTypeOfAccount.Text.Trim = "" Then
                ErrorProvider.SetError(cboTypeOfAccount, clsError.resourcesError.GetString("InvalidcboTypeOfAccount"))
                gf_Validate = False
                Exit Function
            End If
            If cboLevel3AccountCode.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel3AccountCode, clsError.resourcesError.GetString("InvalidcboLevel3AccountCode"))
                gf_Validate = False
                Exit Function
            End If
            If cboMainCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboMainCategory, clsError.resourcesError.GetString("InvalidcboMainCategory"))
                gf_Validate = False
                Exit Function
            End If
            If cboSubCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboSubCategory, clsError.resourcesError.GetString("InvalidcboSubCategory"))
                gf_Validate = False
                Exit Function
            End If

            'Extra Check for Account code and Description
            If IsNumeric(txtAccountCode.Text) = False Then
                ErrorProvider.SetError(txtAccountCode, clsError.resourcesError.GetString("MustNumeric"))
                gf_Validate = False
                Exit Function
            Else
                ' Length is counted on the untrimmed text after IsNumeric succeeds. For example,
                ' "12" fails and "012" passes.
                If txtAccountCode.Text.Length < 3 Then
                    ErrorProvider.SetError(txtAccountCode, clsError.resourcesError.GetString("ErrAccountCodeLenght3"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' The description is already known to be non-blank. The first and last characters are
            ' read from the untrimmed text, so " Cash" and "Cash " are both rejected.
            If Not txtDescription.Text.Trim = "" Then
                sChar = txtDescription.Text.Substring(0, 1)
                If sChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If
                sChar = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If


            ' The full code is the disabled prefix box followed by the entered part. For example,
            ' a prefix "1101" and an entry "005" give "1101005", which is compared with COA_Code.
            sAccCodeText = txtDisableAccountCode.Text & txtAccountCode.Text

            ' Type 0 checks the code. sFinCode lets the duplicate query skip the record's own row.
            If Not gf_Validate(ErrorProvider, 0, sAccCodeText, sFinCode, txtAccountCode) Then
                gf_Validate = False
                Exit Function
            End If

            sValidated = txtDescription.Text.Trim
            ' Type 1 checks the trimmed description against existing descriptions.
            If Not gf_Validate(ErrorProvider, 1, sValidated, sFinCode, txtDescription) Then
                gf_Validate = False
                Exit Function
            End If

            gf_Validate = gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Duplicate check. It queries M_COA_LevelFour for the company, matching COA_Code when iType is
    ''' 0 and Description otherwise. Any row found puts the matching error on the given control and
    ''' returns False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As Windows.Forms.ErrorProvider, ByRef iType As Integer, ByRef sValidated As String, ByRef sFinCode As String, ByRef txtValidatedObj As DrateTix.FMerge_TextBox) As Boolean
        Dim ds As New DataSet
        Dim sSQL As String
        Dim dt As DataTable
        Dim temp As String
        Dim errormsg As String

        Try
            'clear error controls
            ErrorProvider.Clear()
            ' Clearing the ErrorProvider again is harmless here, because it is only reached after
            ' the caller's earlier checks have passed.
            gf_Validate = True

            temp = sValidated
            ' Single quotes are doubled so the value stays one SQL string literal; for example,
            ' O'Brien becomes O''Brien.
            temp = temp.Replace("'", "''")

            sSQL = "SELECT * FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND "
            If iType = 0 Then
                sSQL = sSQL & "COA_Code = '" & temp & "'"
            Else
                sSQL = sSQL & "Description = '" & temp & "'"
            End If
            ' When editing, the record's own row is excluded, so saving an unchanged code or
            ' description does not flag itself as a duplicate.
            If sFinCode <> "" Then
                sSQL = sSQL & " AND Fin_COA_Code<> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With ds

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            errormsg = ""
                            If iType = 0 Then
                                ' The error text is taken from the resource keys RedundantName or
                                ' redundantDescription, depending on the check type.
                                errormsg = "RedundantName"
                            Else
                                errormsg = "redundantDescription"
                            End If
                            ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(errormsg))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            gf_Validate = gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Limits the main-category lookup according to the level-one COA_Level_Code reached from the
    ''' chosen level-three record. The query goes from level three through level two to level one.
    ''' If no row is found, the lookup is left as it was.
    ''' </summary>
    Public Sub gf_InitializeMainCatLookup(ByRef sCOAThreeCode As String, _
                                          ByRef cboMainCategory As DrateTix.FMerge_LookUp)
        Try
            Dim sSQL As String = ""
            Dim ds As New DataSet
            Dim dt As DataTable
            Dim dr As DataRow
            Dim iLevelThreeTypeCode As Object

            Dim sWhere As String = ""
            sSQL = "SELECT M_COA_LevelOne.Fin_COA_LevelOne_Code," & _
                  " ISNULL(M_COA_LevelOne.COA_LevelOne_Code,0) AS COA_LevelOne_Code," & _
                  "        M_COA_LevelOne.Description, ISNULL(COA_Level_Code,0) AS COA_Level_Code" & _
                  " FROM M_COA_LevelThree WITH (NOLOCK) INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON" & _
                  "      M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code" & _
                  "      INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON" & _
                  "      M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code" & _
                  " WHERE M_COA_LevelThree.GroupCode = '" & gCompanyCode & "' AND" & _
                  "       M_COA_LevelThree.Fin_COA_LevelThree_Code='" & Replace(sCOAThreeCode, "'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(sSQL)
            ' The first table is read directly here, without the Tables.Count guard used
            ' elsewhere.
            dt = ds.Tables(0)
            If dt.Rows.Count > 0 Then
                sWhere = "WHERE GroupCode='" & gCompanyCode & "' AND "
                dr = dt.Rows(0)
                ' The value is held as Object so it can be compared with the numeric cases below.
                ' ISNULL turns a missing level code into 0, which falls through to the final
                ' branch.
                iLevelThreeTypeCode = dr("COA_Level_Code")
                If iLevelThreeTypeCode = 10 Then
                    ' Worked example: a level code of 52 matches the third branch and gives "WHERE
                    ' GroupCode='x' AND MainCategoryCode IN ('4')".
                    Call pf_RetrieveMainCategory(cboMainCategory, sWhere & "MainCategoryCode IN ('2','3')")
                ElseIf iLevelThreeTypeCode = 20 OrElse iLevelThreeTypeCode = 25 OrElse iLevelThreeTypeCode = 30 OrElse _
                            iLevelThreeTypeCode = 36 OrElse iLevelThreeTypeCode = 40 Then
                    Call pf_RetrieveMainCategory(cboMainCategory, sWhere & "MainCategoryCode IN ('1','2','3')")
                ElseIf iLevelThreeTypeCode = 50 OrElse iLevelThreeTypeCode = 52 OrElse iLevelThreeTypeCode = 53 OrElse _
                            iLevelThreeTypeCode = 55 OrElse iLevelThreeTypeCode = 56 OrElse iLevelThreeTypeCode = 57 Then
                    Call pf_RetrieveMainCategory(cboMainCategory, sWhere & "MainCategoryCode IN ('4')")
                ElseIf iLevelThreeTypeCode = 59 Then
                    Call pf_RetrieveMainCategory(cboMainCategory, sWhere & "MainCategoryCode IN ('5')")
                ElseIf iLevelThreeTypeCode = 60 OrElse iLevelThreeTypeCode = 70 OrElse iLevelThreeTypeCode = 80 OrElse _
                            iLevelThreeTypeCode = 90 OrElse iLevelThreeTypeCode = 91 Then
                    Call pf_RetrieveMainCategory(cboMainCategory, sWhere & "MainCategoryCode IN ('6', '7', '8')")
                ElseIf iLevelThreeTypeCode = 93 Then
                    Call pf_RetrieveMainCategory(cboMainCategory, sWhere & "MainCategoryCode IN ('6', '7')")
                ElseIf iLevelThreeTypeCode = 95 Then
                    Call pf_RetrieveMainCategory(cboMainCategory, sWhere & "MainCategoryCode IN ('9')")
                ElseIf iLevelThreeTypeCode = 96 Then
                    Call pf_RetrieveMainCategory(cboMainCategory, sWhere & "MainCategoryCode IN ('6', '7', '8', '9')")
                ElseIf iLevelThreeTypeCode = 97 Then
                    Call pf_RetrieveMainCategory(cboMainCategory, sWhere & "MainCategoryCode IN ('10')")
                ElseIf iLevelThreeTypeCode = 98 Then
                    Call pf_RetrieveMainCategory(cboMainCategory, sWhere & "MainCategoryCode IN ('11')")
                Else
                    ' Any code not listed, including 0, shows every main category of the company.
                    Call pf_RetrieveMainCategory(cboMainCategory, "WHERE GroupCode='" & gCompanyCode & "'")
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only sets the lookup's connection, base query, where clause and return column. The clause
    ''' passed in must already begin with WHERE.
    ''' </summary>
    Private Sub pf_RetrieveMainCategory(ByRef cboMainCategory As DrateTix.FMerge_LookUp, ByRef sWhereClause As String)
        Try
            With cboMainCategory
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_MainCategoryCode,MainCategoryCode,Description FROM M_CashFlow_MainCategory WITH (NOLOCK)"
                .WhereClause = sWhereClause
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Fills the level-three lookup with the level-three accounts whose level one has the
    ''' Description currently shown in cboLevelOne, sorted numerically by code. This routine has no
    ''' error handler, so exceptions reach the caller.
    ''' </summary>
    Public Sub pg_RetrieveLevelThree(ByRef cboLevelOne As DrateTix.FMerge_LookUp, ByRef cboLevel3AccountCode As DrateTix.FMerge_LookUp)

        With cboLevel3AccountCode
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT Fin_COA_LevelThree_Code,COA_LevelThree_Code,M_COA_LevelThree.Description " & _
                         "FROM M_COA_LevelThree WITH (NOLOCK) INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                         "M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                         "INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                         "M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
            ' Only the level-three table is filtered by company; the level-one match is by
            ' description text.
            .WhereClause = "WHERE M_COA_LevelThree.GroupCode='" & gCompanyCode & "' AND M_COA_LevelOne.Description = '" & Replace(cboLevelOne.Text, "'", "''") & "'"
            .OrderBy = "ORDER BY CAST(COA_LevelThree_Code as INT)"
            .ReturnValue = "Description"
            .assemblyName = "ObreRix"
            .AddFormName = "M_COA_LevelThree"
        End With

    End Sub

    ''' <summary>
    ''' Limits the sub-category lookup to the main category currently selected, reading its
    ''' Fin_MainCategoryCode column through the lookup's indexed Text. It must therefore run after a
    ''' main category is chosen, and the list is sorted by SubCategoryCode.
    ''' </summary>
    Public Sub gf_SubCat(ByRef cboSubCategory As DrateTix.FMerge_LookUp, ByRef cboMainCategory As DrateTix.FMerge_LookUp)
        With cboSubCategory
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT Fin_SubCategoryCode,SubCategoryCode,Description FROM M_CashFlow_SubCategory WITH (NOLOCK)"
            .WhereClause = "WHERE GroupCode='" & gCompanyCode & "' AND  Fin_MainCategoryCode='" & cboMainCategory.Text("Fin_MainCategoryCode") & "'"

            .ReturnValue = "Description"
            .OrderBy = "ORDER BY SubCategoryCode"
        End With
    End Sub

    ''' <summary>
    ''' Finds the level-one row above a level-four key and sets the level-one lookup's text to the
    ''' entry whose COA_Level_Code matches, through ReturnID. If no row is found or an exception
    ''' occurs, the lookup is left unchanged.
    ''' </summary>
    Public Function gf_RetrieveLevelOne(ByRef sFinCode As String, ByRef cboLevelOne As DrateTix.FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Dim sSQL As String
        Try
            sSQL = "SELECT M_COA_LevelOne.* FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                   "M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code INNER JOIN " & _
                   "M_COA_LevelTwo WITH (NOLOCK) ON M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                   "INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON M_COA_LevelTwo.Fin_COA_LevelOne_Code = " & _
                   "M_COA_LevelOne.Fin_COA_LevelOne_Code WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND Fin_COA_Code = '" & Replace(sFinCode, "'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            cboLevelOne.Text = cboLevelOne.ReturnID(.Rows(0).Item("COA_Level_Code"), "COA_Level_Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Writes the trimmed level-three display code of a level-four key into the ByRef sCode. If no
    ''' row is found, sCode keeps its incoming value, and exceptions are swallowed.
    ''' </summary>
    Public Function gf_RetrieveLevelThree(ByRef sFinCode As String, ByRef sCode As String) As Boolean
        Dim ds As DataSet
        Dim sSQL As String
        Try

            ' The join and filter use only the level-four key, without a company condition.
            sSQL = "SELECT M_COA_LevelThree.COA_LevelThree_Code FROM M_COA_LevelThree WITH (NOLOCK) INNER JOIN " & _
                                "M_COA_LevelFour WITH (NOLOCK) ON M_COA_LevelThree.Fin_COA_LevelThree_Code = M_COA_LevelFour.Fin_COA_LevelThree_Code " & _
                                "WHERE M_COA_LevelFour.Fin_COA_Code ='" & Replace(sFinCode, "'", "''") & "' "


            ds = clsConnection.gf_ExecuteDataset(sSQL)

            If ds.Tables(0).Rows.Count > 0 Then
                With ds.Tables(0)
                    sCode = Trim(.Rows(0).Item("COA_LevelThree_Code"))
                End With
            End If
        Catch ex As Exception

        End Try
    End Function
    '20110223 - 4.7.2.4, filter account type based on level 1
    Public Sub gf_FilterAccountType(ByRef cboLevelOne As DrateTix.FMerge_LookUp, ByRef cboTypeOfAccount As DrateTix.FMerge_LookUp)
        Dim ds As DataSet
        ' Stays 0 when no level-one description matches. No Case covers 0, so every account type
        ' of the company is then offered.
        Dim iLevelOneType As Integer
        Dim sSQL As String

        Try
            ' Matching by description can return several rows; the numeric sort puts the lowest
            ' COA_Level_Code first, and that row is the one used.
            sSQL = "SELECT COA_Level_Code FROM M_COA_LevelOne WITH (NOLOCK)" & _
                "WHERE GroupCode='" & gCompanyCode & "' AND Description= '" & Replace(cboLevelOne.Text, "'", "''") & "' " & _
                "ORDER BY CAST(COA_Level_Code AS INT) "
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            If ds.Tables(0).Rows.Count > 0 Then
                iLevelOneType = ds.Tables(0).Rows(0)("COA_Level_Code")
            End If
            With cboTypeOfAccount
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_AccountTypeCode, AccountTypeCode, Description FROM M_AccountType WITH (NOLOCK)"
                ' This base clause limits the lookup to the company, and most cases below append
                ' an AccountTypeCode list to it.
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "' "

                ' Account type codes are compared as text literals, so entries such as '62.3' must
                ' match the stored text exactly. For example, level code 36 appends "AND
                ' AccountTypeCode IN ('70.3')".
                Select Case iLevelOneType
                    Case 10
                        .WhereClause = .WhereClause & "AND AccountTypeCode IN ('60','61','62','62.3','63')"
                    Case 20
                        .WhereClause = .WhereClause & "AND AccountTypeCode IN ('60','61','62','62.3','63')"
                    Case 25
                        .WhereClause = .WhereClause & "AND AccountTypeCode IN ('62.3')"
                    Case 30, 40
                        .WhereClause = .WhereClause & "AND AccountTypeCode IN ('70','70.3','71')"
                    Case 36
                        .WhereClause = .WhereClause & "AND AccountTypeCode IN ('70.3')"
                    Case 50, 51, 52, 55, 56, 57, 59
                        .WhereClause = .WhereClause & "AND AccountTypeCode IN ('80')"
                    Case 60
                        .WhereClause = .WhereClause & "AND AccountTypeCode IN ('10', '34')"
                    Case 70, 80
                        .WhereClause = .WhereClause & "AND AccountTypeCode IN ('20','21','22','23','27','28','29','30','31','32','34','36','39.1','39.2')"
                    Case 90
                        .WhereClause = .WhereClause & "AND AccountTypeCode IN ('22','23','28','31','32','34','35','37','39.1','39.2')"
                    Case 91
                        .WhereClause = .WhereClause & "AND AccountTypeCode IN ('22','23','27','28','31','32','34','36','39.2')" ' Issue add 2, remove 33 (8.0.1)
                    Case 93
                        .WhereClause = .WhereClause & "AND AccountTypeCode IN ('38.1','38.2')"
                    Case 95
                        .WhereClause = .WhereClause & "AND AccountTypeCode IN ('40')"
                    Case 96
                        ' Case 96 rebuilds the full clause instead of appending, which gives the
                        ' same company filter followed by its own longer list.
                        .WhereClause = "WHERE GroupCode='" & gCompanyCode & "' AND AccountTypeCode IN ('10', '20', '21', '22', '23', '28', '29', '30', '31', '32', '34'," & _
                        "                         '35', '36', '37', '38.1', '38.2', '39.1', '39.2', '40')"
                    Case 97
                        .WhereClause = .WhereClause & "AND AccountTypeCode IN ('50')"
                    Case 98
                        .WhereClause = .WhereClause & "AND AccountTypeCode IN ('55', '80')"
                End Select
                .OrderBy = "ORDER BY AccountTypeCode"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Checks whether the current user group may save (blnIsSave True) or delete records on the
    ''' form key "COAMapping". Any exception yields False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("COAMapping", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("COAMapping", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
End Class
