' Maintains other sub category records for the current company group, each holding a code, a
' description, a parent main category and a list of chart of account entries kept in a detail
' table. The form setup overload fills the summary grid, resets the account grid and configures
' the main category lookup. The retrieve overloads load a record's header and detail rows and copy
' the detail into the account grid, keeping each account's Fin_COA_Code in the cell Tag.
' gf_Validate with sType "Save" checks mandatory fields, spacing and duplicates, and any other
' sType runs the in-use check before a delete. gf_SaveRecord writes the audit entry, the header
' and the rebuilt detail rows in one transaction, while gf_DeleteRecord writes an audit entry and
' then calls the delete procedure.
Imports DrateTix
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class clsOtherSubCategory
    Inherits clsData

#Region " Precedure "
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

#Region " Function "

    ' ******************************************************************************************************************************
    ' Function Name     : gf_Validate()
    ' Purpose of Program: This Function uses to validate the Other Sub Category Data.
    ' Special Logic     : 
    ' Messages          : Error Message will be displayed if validation does not success
    ' ******************************************************************************************************************************
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtDescription As FMerge_TextBox, _
                                    ByRef cboMainCategory As FMerge_LookUp, _
                                    ByRef sType As String, ByRef sFinOtherSubCategoryCode As String, _
                                      ByRef txtCode As FMerge_TextBox) As Boolean

        Dim ds As System.Data.DataSet
        Dim strCode As String
        Dim strTempName As String

        Try
            ' Clearing first means only the single error found by this run stays on screen; each
            ' check below exits at its first failure, so the user sees one error at a time.
            ErrorProvider.Clear()
            gf_Validate = True

            ds = New DataSet
            ' Only the exact string "Save" runs the entry checks; any other value, whatever its
            ' text, falls through to the delete in-use check.
            If sType = "Save" Then
                ' Check Mandatory fields
                If cboMainCategory.Text.Trim() = "" Then
                    ' Mandatory fields are checked in order: main category, then code, then
                    ' description, so an empty main category hides the other two errors.
                    ErrorProvider.SetError(cboMainCategory, clsError.resourcesError.GetString("InvalidMainCat"))
                    gf_Validate = False
                    Exit Function
                End If
                If txtCode.Text.Trim() = "" Then
                    ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidOtherSubCatCode"))
                    gf_Validate = False
                    Exit Function
                End If
                If txtDescription.Text.Trim() = "" Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                    gf_Validate = False
                    Exit Function
                End If


                ' The raw text is used here, not the trimmed text, so a space anywhere in the code
                ' fails, including a leading or trailing one such as "RENT ".
                strCode = txtCode.Text
                If strCode.Contains(" ") Then
                    ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                    gf_Validate = False
                    Exit Function
                End If

                ' The description is already known to be non-blank at this point, so the text has
                ' at least one character and both Substring calls are in range.
                If txtDescription.Text.Trim <> "" Then
                    ' Leading and trailing spaces are rejected rather than trimmed; for example "
                    ' Rent" fails on the first character and "Rent " on the last.
                    strTempName = txtDescription.Text.Substring(0, 1)
                    If strTempName = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                        gf_Validate = False
                        Exit Function
                    End If
                    strTempName = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                    If strTempName = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If

                'Check Code duplication
                If gf_RetrieveRecord(sFinOtherSubCategoryCode, "code", Trim(txtCode.Text)) = False Then
                    ' The duplicate query returns False when a matching row exists, or when it
                    ' failed, so either case is reported to the user as a code already in use.
                    ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCodeUsed"))
                    gf_Validate = False
                    Exit Function
                End If
                ' The description must be unique within the group as well as the code, and the
                ' current record is again excluded from the match.
                If gf_RetrieveRecord(sFinOtherSubCategoryCode, "Description", Trim(txtDescription.Text)) = False Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("RedundantDescription"))
                    gf_Validate = False
                    Exit Function
                End If

            Else ' Delete checking
                ' gf_DeleteChecking returns False both when the record is in use and when the
                ' check itself throws, so either case blocks the delete here.
                If Not gf_DeleteChecking(sFinOtherSubCategoryCode) Then
                    gclsError.gf_ErrorHandler("MainCategoryUsed", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                    gf_Validate = False
                    Exit Function
                End If
            End If
            ' On success this returns the True set at the start; each failed check has already
            ' exited with False.
            Return gf_Validate

        Catch exp As Exception
            gclsError.gf_ErrorHandler(exp, False)
        End Try

    End Function

    ' ******************************************************************************************************************************
    ' Function Name     : gf_RetrieveRecord()
    ' Purpose of Program: This Function uses to check whether the code or description is already used.
    ' Special Logic     : 
    ' Messages          : Error Message will be displayed if extraction does not success
    ' ******************************************************************************************************************************
    Private Overloads Function gf_RetrieveRecord(ByRef sFinOtherSubCategoryCode As String, _
                                   ByRef sType As String, ByRef sText As String) As Boolean
        'sType = code or Description
        Dim ds As System.Data.DataSet
        ' Returns True when the value is free and False when another record already has it; the
        ' meaning is the inverse of a found flag.
        Dim strSQL As String

        Try
            gf_RetrieveRecord = True

            ' Only the exact text "code" searches the code column; any other sType searches
            ' Description.
            If sType = "code" Then
                ' Single quotes in the value are doubled so that a code such as O'Neil stays
                ' inside the SQL string literal.
                strSQL = "SELECT * FROM Trx_OtherSubCategory WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND OtherSubCategoryCode='" & sText.Replace("'", "''") & "'"

            Else
                strSQL = "SELECT * FROM Trx_OtherSubCategory WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND Description='" & sText.Replace("'", "''") & "'"

            End If

            'Exclude the current record
            If sFinOtherSubCategoryCode <> "" Then strSQL = strSQL & " AND Fin_OtherSubCategoryCode<>'" & Replace(sFinOtherSubCategoryCode, "'", "''") & "'"

            ' When sFinOtherSubCategoryCode is filled, that record is excluded, so editing record
            ' 12 and keeping its own code finds no clash; only another record using the same value
            ' gives a row.
            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Any returned row, even one, marks the value as taken.
                            gf_RetrieveRecord = False
                        End If
                    End With
                End If
            End With

        Catch exp As Exception
            ' A failed query shows its error and returns False, which the caller then reports as a
            ' duplicate.
            gclsError.gf_ErrorHandler(exp, True)
            gf_RetrieveRecord = False
        End Try

    End Function

    ' ******************************************************************************************************************************
    ' Function Name     : gf_IntializeForm()
    ' Purpose of Program: This Function uses to Intialize Other Sub Category form.
    ' Special Logic     : 
    ' Messages          : Error Message will be displayed if extraction does not success
    ' ******************************************************************************************************************************
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                                ByRef dgvSubCategory As FMerge_DataGridViewEntry, _
                                                ByRef cboMainCategory As FMerge_LookUp _
                                                ) As Boolean

        Dim ds As DataSet
        Dim strSQL As String

        Try
            ' For Other Sub Category Data 

            strSQL = "SELECT " & _
                     "A.Fin_OtherSubCategoryCode, OtherSubCategoryCode," & _
                     "A.Description, A.Fin_OtherCategoryCode, " & _
                     "       OtherCategoryCode, B.Description AS MainCat " & _
                    "FROM Trx_OtherSubCategory A WITH (NOLOCK) " & _
                       "INNER JOIN Trx_OtherCategory B WITH (NOLOCK) ON " & _
                     "     A.Fin_OtherCategoryCode = B.Fin_OtherCategoryCode " & _
                    "WHERE A.GroupCode='" & gCompanyCode & "' ORDER BY OtherSubCategoryCode"

            ' The inner join lists only sub categories whose main category row exists in
            ' Trx_OtherCategory.
            ds = gf_ExecuteDataset(strSQL)

            With dgvSummary.dgvData

                ' The column names set below must match the aliases in the query above;
                ' B.Description is aliased MainCat so it does not collide with A.Description.
                .DataSource = ds.Tables(0)
                .Refresh()

                ' The internal Fin_ keys stay in the grid's data so a selected row can be mapped
                ' back to its record, but they are hidden from the user.
                .Columns("Fin_OtherSubCategoryCode").Visible = False
                .Columns("Fin_OtherCategoryCode").Visible = False

                .Columns("OtherSubCategoryCode").HeaderText = "Code"
                .Columns("OtherSubCategoryCode").Width = 130

                .Columns("Description").HeaderText = "Description"
                .Columns("Description").Width = 200

                .Columns("OtherCategoryCode").HeaderText = "Main Tranx Code"
                .Columns("OtherCategoryCode").Width = 130

                .Columns("MainCat").HeaderText = "Main Transaction"
                .Columns("MainCat").Width = 200

            End With

            With dgvSubCategory
                ' Rows are cleared before columns so the grid is rebuilt empty with exactly one
                ' column each time the form is set up.
                .Rows.Clear()
                .Columns.Clear()
                ' The single lookup column is the only column that gf_DatagridLookupColumn handles
                ' (index 0) and that gf_SaveRecord reads.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Chart of Account"
                ' This Tag is passed as the first argument to AddLookupData when the lookup opens,
                ' tying the column to Fin_COA_Code.
                .Columns(0).Tag = "Fin_COA_Code"
                ' The column fills the grid less the row header and a 20 pixel margin; for example
                ' a 400 wide grid with a 41 wide row header gives 339.
                .Columns(0).Width = .Width - .RowHeadersWidth - 20

            End With

            With cboMainCategory
                ' The lookup is given its query in separate parts, the select, the group filter
                ' and the ordering, and shows Description as its value.
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_OtherCategoryCode, OtherCategoryCode, Description FROM Trx_OtherCategory WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "'"
                .OrderBy = "ORDER BY OtherCategoryCode"
                .ReturnValue = "Description"
            End With

            ' On an exception the handler shows the error and the function returns its default of
            ' False.
            Return True

        Catch exp As Exception
            gclsError.gf_ErrorHandler(exp, True)
        End Try

    End Function

    ' ******************************************************************************************************************************
    ' Function Name     : gf_RetrieveRecord()
    ' Purpose of Program: This Function uses to Retrieve Other SubCategory Data Based on its Code ID.
    ' Special Logic     : 
    ' Messages          : Error Message will be displayed if extraction does not success
    ' ******************************************************************************************************************************
    Public Overloads Function gf_RetrieveRecord(ByRef sFinOtherSubCategoryCode As String, _
                                  ByRef sType As String) As System.Data.DataSet

        Dim strSQL As String

        Try

            ' Only the exact text "Main" returns the header row; any other sType returns the chart
            ' of account detail rows.
            If sType = "Main" Then
                ' Retrieve Main Data Based On sFinOtherSubCategoryCode
                strSQL = "SELECT Fin_OtherSubCategoryCode,GroupCode,OtherSubCategoryCode,Description,Fin_OtherCategoryCode " & _
                            "FROM Trx_OtherSubCategory WITH (NOLOCK) WHERE Fin_OtherSubCategoryCode = '" & Replace(sFinOtherSubCategoryCode, "'", "''") & "' " & _
                            "AND GroupCode = '" & gCompanyCode & "'"
            Else
                ' Retrieve Detail Data Based On sFinOtherSubCategoryCode
                strSQL = "SELECT Trx_OtherSubCategoryDetail.Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM Trx_OtherSubCategoryDetail WITH (NOLOCK) " & _
                        "INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON " & _
                        "     Trx_OtherSubCategoryDetail.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code" & _
                        " WHERE Fin_OtherSubCategoryCode = '" & Replace(sFinOtherSubCategoryCode, "'", "''") & "' "
            End If

            ' The detail query yields Fin_COA_Code, COA_Code and Description, the columns that the
            ' DataTable overload of gf_RetrieveRecord reads into the grid.
            Return gf_ExecuteDataset(strSQL)
        Catch exp As Exception
            gclsError.gf_ErrorHandler(exp, True)
            ' Callers get Nothing on failure, after the error has been shown.
            Return Nothing
        End Try


    End Function

    ' ******************************************************************************************************************************
    ' Function Name     : gf_RetrieveRecord()
    ' Purpose of Program: This Function uses to Retrieve Chart of Account into Datagridview.
    ' Special Logic     : 
    ' Messages          : Error Message will be displayed if extraction does not success
    ' ******************************************************************************************************************************
    Public Overloads Function gf_RetrieveRecord(ByRef dtblRetrieveRecord As DataTable, _
                                    ByRef dgvSubCategory As FMerge_DataGridViewEntry) As Boolean

        Dim i As Integer
        Dim row As DataGridViewRow
        Dim dtRow As DataRow

        Try
            With dgvSubCategory
                ' Existing rows are removed first so the grid mirrors the table exactly; an empty
                ' table leaves the grid with no rows.
                .Rows.Clear()

                ' Populate Chart of Account into Datagrid
                If dtblRetrieveRecord.Rows.Count > 0 Then
                    ' All rows are added in one call, so grid row i lines up with table row i in
                    ' the loop below.
                    .Rows.Add(dtblRetrieveRecord.Rows.Count)
                End If

            End With

            With dtblRetrieveRecord
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1

                        row = dgvSubCategory.Rows(i)
                        dtRow = .Rows(i)

                        ' The cell shows the account description, while the Tag holds the
                        ' Fin_COA_Code key that gf_SaveRecord later writes and uses for its
                        ' duplicate check.
                        row.Cells(0).Value = dtRow("Description") ' Description
                        row.Cells(0).Tag = dtRow("Fin_COA_Code") ' Fin_COA_Code

                    Next
                End If
            End With

            Return True

        Catch exp As Exception
            gclsError.gf_ErrorHandler(exp, True)
            ' Returns False after showing the error, and the grid may be left partly filled.
            Return False
        End Try

    End Function

    ' ******************************************************************************************************************************
    ' Function Name     : gf_SaveRecord()
    ' Purpose of Program: This Function uses to save Other SubCategory Data into database.
    ' Special Logic     : 
    ' Messages          : Error Message will be displayed if saving does not success
    ' ******************************************************************************************************************************
    Public Overloads Function gf_SaveRecord(ByRef ErrorProvider As ErrorProvider, _
                                    ByRef sFinOtherSubCategoryCode As String, _
                                        ByRef txtDescription As FMerge_TextBox, _
                                        ByRef cboMainCategory As FMerge_LookUp, _
                                        ByRef dgvSubCategory As FMerge_DataGridViewEntry, _
                                        ByRef txtCode As FMerge_TextBox, ByRef sFormName As String) As Boolean

        Dim prmFinOtherSubCategoryCode As SqlParameter
        Dim prmCompanyCode As SqlParameter
        Dim prmOtherSubCategoryCode As SqlParameter
        Dim prmDesc As SqlParameter
        Dim prmFinOtherCategoryCode As SqlParameter
        Dim prmFinOtherSubCategoryCodeReturn As SqlParameter
        Dim prmFin_COA_Code As SqlParameter
        Dim strStoredProcedure As String
        Dim strValue As String
        Dim strReason As String
        Dim strOldName As String
        Dim strSQL As String
        Dim intIndex As Integer
        Dim intIndex2 As Integer

        Try

            ' The audit values start empty; strReason stays empty unless an update changes the
            ' code.
            ErrorProvider.Clear()
            strValue = ""
            strReason = ""
            strOldName = ""
            gf_SaveRecord = True

            ' Other Sub Category
            prmFinOtherSubCategoryCode = New SqlParameter("@Fin_OtherSubCategoryCode", SqlDbType.Int)

            ' Company Code
            prmCompanyCode = New SqlParameter("@CompanyCode", SqlDbType.Int)

            ' Other Sub Category Code
            prmOtherSubCategoryCode = New SqlParameter("@OtherSubCategoryCode", SqlDbType.NVarChar, 20)

            ' Other Sub Category Desc
            prmDesc = New SqlParameter("@Description", SqlDbType.NVarChar)

            ' Other Category
            prmFinOtherCategoryCode = New SqlParameter("@Fin_OtherCategoryCode", SqlDbType.Int)

            ' Return Value
            prmFinOtherSubCategoryCodeReturn = New SqlParameter("@FinOtherSubCategoryCodeReturn", SqlDbType.Int)

            ' Sub Category Detail
            prmFin_COA_Code = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            ' Insert or Update
            If sFinOtherSubCategoryCode = "" Then
                ' An empty sFinOtherSubCategoryCode means a new record; the insert procedure hands
                ' back the new key through the output parameter.
                strStoredProcedure = "Finproc_Trx_OtherSubCategoryInsert"
                prmFinOtherSubCategoryCodeReturn.Direction = ParameterDirection.Output
                prmFinOtherSubCategoryCodeReturn.Value = ""
                ' The key parameter is sent as 0 on insert because the record does not exist yet.
                prmFinOtherSubCategoryCode.Value = 0

                'Capture Audit Trial
                strValue = "Insert"

            Else
                ' The stored code is read before saving so the audit can record a code change; the
                ' string overload returns "" if the record is not found.
                strOldName = gf_RetrieveRecord(sFinOtherSubCategoryCode)
                ' The comparison uses the untrimmed text, while the message uses the trimmed text;
                ' for example RENT changed to RENT2 gives Code has been change from "RENT" to
                ' "RENT2".
                If strOldName <> txtCode.Text Then
                    strReason = "Code has been change from " & ChrW(34) & strOldName & ChrW(34) & " to " & ChrW(34) & Trim(txtCode.Text) & ChrW(34)
                End If

                strStoredProcedure = "Finproc_Trx_OtherSubCategoryUpdate"
                prmFinOtherSubCategoryCode.Value = sFinOtherSubCategoryCode

                'Capture Audit Trial
                strValue = "Update"
            End If

            ' Assign Variables With Values
            prmCompanyCode.Value = gCompanyCode
            ' Code and description are saved trimmed, matching the trimmed values used in the
            ' duplicate checks.
            prmOtherSubCategoryCode.Value = Trim(txtCode.Text)
            prmDesc.Value = Trim(txtDescription.Text)
            prmFinOtherCategoryCode.Value = cboMainCategory.Text("Fin_OtherCategoryCode")

            ' Everything from the audit entry to the last detail row runs in this one transaction,
            ' so any exit below rolls back the audit, the header and the detail together.
            Call gf_BeginTrans()

            'Audit Trial
            If Not gf_AuditTrialInsert(sFormName, "", "", "", prmOtherSubCategoryCode.Value, "", "", "", "", "", _
                                       "", "", "", strReason, strValue, True, "") Then
                'Rollback the transaction
                Call gf_RollbackTrans()
                ' A failed audit write rolls back the transaction before any header row is
                ' written.
                gf_SaveRecord = False
                Exit Function
            End If

            ' Insert/ Update Other Sub Category
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                    prmFinOtherSubCategoryCode, _
                                   prmCompanyCode, _
                                   prmOtherSubCategoryCode, _
                                   prmDesc, _
                                   prmFinOtherCategoryCode, _
                                    IIf(sFinOtherSubCategoryCode = "", prmFinOtherSubCategoryCodeReturn, Nothing))


            ' Delete existing Other Sub Category Detail
            strSQL = "DELETE FROM " & _
                     "Trx_OtherSubCategoryDetail WHERE Fin_OtherSubCategoryCode = '" & IIf(sFinOtherSubCategoryCode = "", prmFinOtherSubCategoryCodeReturn.Value, Replace(sFinOtherSubCategoryCode, "'", "''")) & "'"

            ' The old detail rows are deleted and rebuilt from the grid, so detail rows removed in
            ' the grid disappear from the table; for a new record the key is the one just
            ' returned, and no rows exist to delete.
            gf_ExecuteDataset(strSQL)


            ' On update the output parameter is never assigned and stays Nothing, so the existing
            ' key passed in is used for the detail rows.
            If Not prmFinOtherSubCategoryCodeReturn.Value = Nothing Then
                prmFinOtherSubCategoryCode.Value = prmFinOtherSubCategoryCodeReturn.Value
            Else
                prmFinOtherSubCategoryCode.Value = sFinOtherSubCategoryCode
            End If

            ' Stored Procedure for Other Sub Category Detail
            strStoredProcedure = "Finproc_Trx_OtherSubCategoryDetailInsert"

            ' Insert into Other Sub Category Detail 
            For intIndex = 0 To dgvSubCategory.Rows.Count - 1

                ' Select row which not null
                If dgvSubCategory.Rows(intIndex).Cells(0).Value IsNot Nothing And IsDBStrNull(dgvSubCategory.Rows(intIndex).Cells(0).Value) <> "" Then

                    ' Check whether any redundant Chart of Account
                    For intIndex2 = 0 To dgvSubCategory.Rows.Count - 1
                        If dgvSubCategory.Rows(intIndex2).Cells(0).Value IsNot Nothing And IsDBStrNull(dgvSubCategory.Rows(intIndex2).Cells(0).Value) <> "" Then

                            ' If Row Redundant
                            If dgvSubCategory.Rows(intIndex2).Cells(0).Tag = dgvSubCategory.Rows(intIndex).Cells(0).Tag And _
                               dgvSubCategory.Rows(intIndex2).Index <> dgvSubCategory.Rows(intIndex).Index Then

                                ' A chart of account used in two rows cancels the whole save,
                                ' including the header and audit already written, and flags the
                                ' grid.
                                ErrorProvider.SetError(dgvSubCategory, clsError.resourcesError.GetString("InvalidRedundantSubCat"))

                                ' For example, if rows 0 and 2 both carry Tag 105, the check fails
                                ' when intIndex is 0 and intIndex2 is 2, before any detail row is
                                ' inserted.
                                Call gf_RollbackTrans()
                                gf_SaveRecord = False
                                Exit Function
                            End If
                        End If
                    Next

                    ' Assign Sub Category Detail Paramater
                    prmFin_COA_Code.Value = dgvSubCategory.Rows(intIndex).Cells(0).Tag

                    ' The same parameter objects are reused for each row; only prmFin_COA_Code
                    ' changes, and rows whose cell is empty are skipped.
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                              prmFinOtherSubCategoryCode, _
                                              prmFin_COA_Code)

                End If

            Next

            ' The commit comes only after every detail row has been inserted.
            Call gf_CommitTrans()
            Return True

        Catch exp As Exception
            ' Any exception, including one from a detail insert, rolls back the whole save and
            ' returns False.
            gf_SaveRecord = False
            'Rollback the transaction
            Call gf_RollbackTrans()
            gclsError.gf_ErrorHandler(exp, True)
        End Try

    End Function

    ' ******************************************************************************************************************************
    ' Function Name     : gf_RetrieveRecord()
    ' Purpose of Program: This Function uses to retrieve the Other Sub Category Code from the database.
    ' Special Logic     : 
    ' Messages          : 
    ' ******************************************************************************************************************************
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String

        Dim ds As System.Data.DataSet
        Dim strSQL As String

        Try

            ' Returns "" when no row matches or when the query fails; no error is shown in either
            ' case.
            gf_RetrieveRecord = ""
            ds = New DataSet

            ' This lookup filters by GroupId, whereas the other queries in this class filter by
            ' gCompanyCode.
            strSQL = "SELECT " & _
                            "OtherSubCategoryCode " & _
                     "FROM " & _
                            "Trx_OtherSubCategory WITH (NOLOCK) " & _
                     "WHERE " & _
                            "GroupCode = '" & GroupId & "' " & _
                     "AND " & _
                            "Fin_OtherSubCategoryCode = '" & Replace(sFinCode, "'", "''") & "'"
            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is used.
                            gf_RetrieveRecord = .Rows(0)("OtherSubCategoryCode")
                        End If
                    End With
                End If
            End With

        Catch exp As Exception
            gf_RetrieveRecord = ""
        End Try

    End Function

    ' ******************************************************************************************************************************
    ' Function Name     : gf_DatagridLookupColumn()
    ' Purpose of Program: This procedure uses to show the popup form to look for other data if the data not exist.
    ' Special Logic     : 
    ' Messages          : Error Message will be displayed if extraction does not success
    ' ******************************************************************************************************************************
    Public Sub gf_DatagridLookupColumn(ByRef dgvSubCategory As FMerge_DataGridViewEntry, ByRef intClickColumn As Integer)

        Dim strFill As String
        Dim strSQL As String
        Dim strWhere As String

        Try

            ' Only column 0, the chart of account column, opens a lookup; a click on any other
            ' column leaves at once.
            Select Case intClickColumn
                Case 0
                    ' The aliases rename the columns shown in the popup; ChartOfAccount is also
                    ' the column named by strFill below.
                    strSQL = "SELECT Fin_COA_Code, COA_Code AS [COA Code], " & _
                            "Description AS [ChartOfAccount]" & _
                            "FROM M_COA_LevelFour WITH (NOLOCK) "
                    ' The ORDER BY is part of the where text, so the popup lists the group's
                    ' accounts sorted by COA_Code.
                    strWhere = "WHERE GroupCode = '" & gCompanyCode & "' ORDER BY COA_Code"
                    strFill = "ChartOfAccount"

                    ' The column Tag set during form setup ("Fin_COA_Code") is passed as the first
                    ' argument, along with the query parts and the fill column.
                    dgvSubCategory.AddLookupData(dgvSubCategory.Columns(intClickColumn).Tag, strConnection, strSQL, strWhere, strFill, "", "ObreRix", "M_COA_LevelFour", True)
                Case Else
                    Exit Sub
            End Select

        Catch exp As Exception
            gclsError.gf_ErrorHandler(exp, True)
        End Try

    End Sub

    ' ******************************************************************************************************************************
    ' Function Name     : gf_DeleteChecking()
    ' Purpose of Program: This Function uses to check whether this Other Sub Category is in use before delete it.
    ' Special Logic     : 
    ' Messages          : 
    ' ******************************************************************************************************************************
    Private Function gf_DeleteChecking(ByRef sFinOtherSubCategoryCode As String) As Boolean

        Dim strStoredProcedure As String

        Dim prmGroupCode As SqlParameter
        Dim prmFinOtherSubCategoryCode As SqlParameter
        Dim prmReturnValue As SqlParameter

        Try
            ' The check procedure reports usage through the @IntRtnValue output parameter.
            strStoredProcedure = "Finproc_Trx_OtherSubCategory_Delete_Check"
            gf_DeleteChecking = True

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmFinOtherSubCategoryCode = New SqlParameter("@Fin_OtherSubCategoryCode", SqlDbType.Int)
            prmReturnValue = New SqlParameter("@IntRtnValue", SqlDbType.Int)

            prmGroupCode.Value = gCompanyCode
            ' The key is sent as an Int parameter, so sFinOtherSubCategoryCode must hold a number.
            prmFinOtherSubCategoryCode.Value = sFinOtherSubCategoryCode
            prmReturnValue.Direction = ParameterDirection.Output

            ' This call uses the overload without the leading True argument that gf_SaveRecord
            ' passes.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProcedure, prmGroupCode, prmFinOtherSubCategoryCode, prmReturnValue)

            ' Check whether Other Sub Category is in use
            If prmReturnValue.Value > 0 Then
                ' Any count above zero means the record is still referenced, so the delete must
                ' not go ahead.
                gf_DeleteChecking = False
            End If

        Catch exp As Exception
            ' An exception also returns False, so a failed check blocks the delete instead of
            ' allowing it.
            gf_DeleteChecking = False
        End Try

    End Function

    ' ******************************************************************************************************************************
    ' Function Name     : gf_DeleteRecord()
    ' Purpose of Program: This Function to delete the Other SubCategory Data from the database.
    ' Special Logic     : 
    ' Messages          : Error Message will be displayed if deletion does not success
    ' ******************************************************************************************************************************
    Public Overloads Function gf_DeleteRecord(ByRef sFinOtherSubCategoryCode As String, ByRef sFormName As String) As Boolean

        Dim prmFinOtherSubCategoryCode As SqlParameter
        Dim strStoredProcedure As String
        Dim strOtherSubCategoryCode As String

        Try

            ' Returns False, the default, when the key is empty or an exception occurs, and True
            ' only after the delete procedure has run.
            strOtherSubCategoryCode = ""

            If sFinOtherSubCategoryCode = "" Then
                Exit Function
            Else
                prmFinOtherSubCategoryCode = New SqlParameter("@Fin_OtherSubCategoryCode", SqlDbType.Int)
                strStoredProcedure = "Finproc_Trx_OtherSubCategoryDelete"
                prmFinOtherSubCategoryCode.Value = sFinOtherSubCategoryCode
                ' The code is read before deleting because the audit entry records the code, and
                ' the row is gone once the delete has run.
                strOtherSubCategoryCode = gf_RetrieveRecord(sFinOtherSubCategoryCode)

                'Audit Trial
                If Not gf_AuditTrialInsert(sFormName, "", "", "", strOtherSubCategoryCode, "", "", "", "", "", _
                                           "", "", "", "", "Delete", False, "") Then
                    ' A failed audit write stops the delete, so no record is removed without an
                    ' audit entry.
                    gf_DeleteRecord = False
                    Exit Function
                End If
                ' No in-use check is made here; that check is done by gf_Validate when sType is
                ' not "Save".
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProcedure, prmFinOtherSubCategoryCode)
                gf_DeleteRecord = True
            End If

        Catch exp As Exception
            gclsError.gf_ErrorHandler(exp, True)
        End Try

    End Function

    ' ******************************************************************************************************************************
    ' Function Name     : gf_ValidateUserSecurities()
    ' Purpose of Program: This Function uses to validate save and delete user sercurities
    ' Special Logic     : 
    ' Messages          : Error Message will be displayed if validation does not success
    ' ******************************************************************************************************************************
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            ' The save or delete permission result for form key "OCISetup" replaces this default.
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                ' blnIsSave True checks the save right for UserGroupId; False checks the delete
                ' right.
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("OCISetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("OCISetup", UserGroupId)
            End If
        Catch exp As Exception
            gclsError.gf_ErrorHandler(exp, False)
            ' Any error shows the message and denies the action.
            Return False
        End Try

    End Function

#End Region

End Class
