' Maintains journal-type group templates, each a header row in Trx_NotesV2_GrpJrTemplate_Main plus
' detail rows. The data moves between those tables and a form's controls: a summary grid, a detail
' entry grid, code, description and remarks text boxes, and a group lookup. Initialization lists
' the current group's templates and prepares the lookup and the detail grid, and retrieval loads
' one template into the controls. gf_SaveRecord does no validation itself, so both public
' gf_Validate overloads must pass first. The save writes an audit entry, the header and the detail
' rows inside one transaction opened through clsConnection, and on edit it deletes the old detail
' rows first.
Imports System.Data.SqlClient
Imports FMergeBusiness

''' <summary>
''' The parameterless overrides required by clsData only return their type's default (False or
''' Nothing). The overloads that take form controls do the real work.
''' </summary>
Public Class clsTrxNTFSV2GrpJrTemplate

#Region " Main Form "

    
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Helper that builds the detail grid's layout and fills it with retrieved detail rows. It is
    ''' used both when the form opens and when a record is loaded.
    ''' </summary>
    Dim pclsTrxNTFSV2GrpJrEntry As New clsTrxNTFSV2GrpJrEntry

    Public Overrides Function gf_DeleteRecord() As Boolean


    End Function

    Public Overrides Function gf_IntializeForm() As Boolean


    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

        Return Nothing

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean


    End Function

    Public Overrides Function gf_Validate() As Boolean


    End Function

    ''' <summary>
    ''' Sets up the whole form. It binds the summary grid, prepares the group lookup, then resets
    ''' the detail entry grid. Errors are reported through gclsError, and the Boolean result is
    ''' never assigned, so it comes back False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboInvestingCo As DrateTix.FMerge_LookUp) As Boolean

        Dim strSQLCmd As String
        Dim dsTemplate As DataSet

        Try

            ' Lists only journal templates (TemplateType J) of the current GroupId, sorted by
            ' template code. Because of the inner join, a template whose SubGroupCode has no
            ' M_Entity_Details row is left out, so the ISNULL fallback of '-' only applies when
            ' the joined Description itself is null.
            strSQLCmd = "SELECT Fin_NotesV2_GrpJrTemplate_Code, Journal_Template_Code, SubGroupCode, " & _
            "       ISNULL(M_Entity_Details.Description,'-') AS SubGroup, A.Description " & _
            "FROM Trx_NotesV2_GrpJrTemplate_Main A WITH (NOLOCK) " & _
            "INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
            "     A.SubGroupCode = M_Entity_Details.Fin_Entity_Main_Code " & _
            "WHERE A.GroupCode = '" & GroupId & "' AND TemplateType = 'J' " & _
            "ORDER BY Journal_Template_Code"

            dsTemplate = clsConnection.gf_ExecuteDataset(strSQLCmd)

            With dgvSummary.dgvData
                .DataSource = dsTemplate.Tables(0)
                .Refresh()
                ' The key and the subgroup code stay in the grid's data source so the caller can
                ' still read them from the selected row, but the user does not see them.
                .Columns("Fin_NotesV2_GrpJrTemplate_Code").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("Journal_Template_Code").HeaderText = "Template Code"
                ' Width is the header length times a factor. For example, "Template Code" has 13
                ' characters, so 13 * 9 = 117 pixels.
                .Columns("Journal_Template_Code").Width = Len(.Columns("Journal_Template_Code").HeaderText) * 9
                .Columns("SubGroup").HeaderText = "Group"
                ' "Group" has 5 characters, so 5 * 38 = 190 pixels.
                .Columns("SubGroup").Width = Len(.Columns("SubGroup").HeaderText) * 38
                ' This header was not renamed, so it keeps the column name. "Description" has 11
                ' characters, so 11 * 38 = 418 pixels.
                .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 38
            End With
            ' The lookup must be configured before gf_RetrieveRecord calls ReturnID on it, which
            ' is why that method also calls this overload.
            gf_IntializeForm(cboInvestingCo)
            pclsTrxNTFSV2GrpJrEntry.gf_Initializeform(dgDetailEntry)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Sets the group lookup's connection and query pieces. The lookup only offers entities of the
    ''' current GroupId flagged IsGroup, sorted by description, and shows the Description column.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboInvestingCo As DrateTix.FMerge_LookUp) As Boolean
        Try

            With cboInvestingCo
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description " & _
                             "From M_Entity_Main WITH (NOLOCK)  INNER JOIN M_Entity_Details WITH (NOLOCK) ON" & _
                             " M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Header validation. Code and description must not be blank, and neither may already belong to
    ''' another journal template of this group. It stops at the first failure, so only one error
    ''' icon is shown at a time.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef sFinJournalTemplateCode As String) As Boolean

        'Purpose       :   Validation of all info before saving in database

        Try

            ErrorProvider.Clear()
            ' Assigned True first so that a run passing every check returns True without an
            ' explicit Return.
            gf_Validate = True

            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidJournalTemplateCode"))
                Return False
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                Return False
            End If

            'Check Duplicate                        
            If Not gf_Validate(ErrorProvider, txtCode, 0, sFinJournalTemplateCode) Then Return False
            If Not gf_Validate(ErrorProvider, txtDescription, 1, sFinJournalTemplateCode) Then Return False

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Duplicate check for one field. iType 0 compares Journal_Template_Code, and any other value
    ''' compares Description. It returns False and sets the matching error text when another row of
    ''' the same group and type J holds the same trimmed value.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef txtObj As DrateTix.FMerge_TextBox, _
                                ByRef iType As Integer, _
                                ByRef sFinJournalTemplateCode As String) As Boolean

        'Purpose       :   Validation of all info before saving in database: Duplicate

        Dim dsValidate As DataSet
        Dim strSQLCmd As String
        Dim sValue As String
        Dim sWhereClause As String
        Dim sTemplateType As String
        Dim sErrMsg As String

        Try

            ' The ErrorProvider is cleared again here. This is harmless because the caller only
            ' gets this far after its own checks passed.
            ErrorProvider.Clear()
            gf_Validate = True
            sValue = txtObj.Text.Trim
            sWhereClause = ""
            ' Single quotes are doubled because the value is concatenated into the SQL text. For
            ' example, O'Neil becomes O''Neil.
            sValue = sValue.Replace("'", "''")
            sTemplateType = "J"

            dsValidate = New DataSet

            If iType = 0 Then
                sWhereClause = "Journal_Template_Code"
            Else
                sWhereClause = "Description"
            End If

            strSQLCmd = "SELECT * FROM Trx_NotesV2_GrpJrTemplate_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND TemplateType = '" & _
                        sTemplateType & "' AND " & _
                        "      " & sWhereClause & " = '" & sValue & "'"
            'Modify 20100312
            If sFinJournalTemplateCode <> "" Then
                strSQLCmd = strSQLCmd & " AND Fin_NotesV2_GrpJrTemplate_Code <> '" & Replace(sFinJournalTemplateCode, "'", "''") & "'"
            End If

            dsValidate = clsConnection.gf_ExecuteDataset(strSQLCmd)

            With dsValidate
                If .Tables.Count > 0 Then
                    ' Any returned row counts as a clash; the number of rows does not matter.
                    If .Tables(0).Rows.Count > 0 Then
                        'Modify 20100216
                        sErrMsg = ""
                        If iType = 0 Then
                            sErrMsg = clsError.resourcesError.GetString("InvalidJournalTemplateCodeUsed")
                        Else
                            sErrMsg = clsError.resourcesError.GetString("InvalidDescriptionUsed")
                        End If
                        ErrorProvider.SetError(txtObj, sErrMsg)
                        Return False
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Detail validation. A group must be selected. Then every row of the entry grid is checked,
    ''' and the failing cells are marked with ErrorText instead of stopping at the first problem.
    ''' The result is False when at least one mark was counted.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        'Purpose       :   Validation of the grid

        Dim iCount As Integer
        Dim i As Integer

        Try

            ErrorProvider.Clear()

            ' Returns before the grid is scanned, so when no group is chosen no cell error marks
            ' are set on this call.
            If cboGroup.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            ' Counts every failed rule, not every failed row. One row can add several counts.
            iCount = 0
            With dgvDetails
                For i = 0 To .Rows.Count - 1
                    With .Rows(i)
                        ' A row with a non-zero Total must carry all three codes in the cells' Tag
                        ' values. For example, Total 500 with no sub-transaction code adds 1 here
                        ' and adds 1 again in each of the next two blocks.
                        If IsDBNumberNull(.Cells("Total").Value) <> 0 Then
                            If IsDBStrNull(.Cells("Fin_Notes_Code").Tag) = "" Then
                                .Cells("Fin_Notes_Code").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalTemplate")
                                iCount = iCount + 1
                            End If
                            If IsDBStrNull(.Cells("Fin_Notes_SubCategory_Code").Tag) = "" Then
                                .Cells("Fin_Notes_SubCategory_Code").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalTempSubCat")
                                iCount = iCount + 1
                            End If
                            If IsDBStrNull(.Cells("Fin_Notes_SubTranx_Code").Tag) = "" Then
                                .Cells("Fin_Notes_SubTranx_Code").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalTempSubTranx")
                                iCount = iCount + 1
                            End If
                        End If

                        ' Once a note code is picked, both lower levels are required even when the
                        ' Total is zero.
                        If IsDBStrNull(.Cells("Fin_Notes_Code").Tag) <> "" Then
                            If IsDBStrNull(.Cells("Fin_Notes_SubCategory_Code").Tag) = "" Then
                                .Cells("Fin_Notes_SubCategory_Code").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalTempSubCat")
                                iCount = iCount + 1
                            End If
                            If IsDBStrNull(.Cells("Fin_Notes_SubTranx_Code").Tag) = "" Then
                                .Cells("Fin_Notes_SubTranx_Code").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalTempSubTranx")
                                iCount = iCount + 1
                            End If
                        End If

                        ' A sub-category without a sub-transaction is flagged. The same cell can
                        ' be flagged by up to three blocks, each adding to iCount.
                        If IsDBStrNull(.Cells("Fin_Notes_SubCategory_Code").Tag) <> "" Then
                            If IsDBStrNull(.Cells("Fin_Notes_SubTranx_Code").Tag) = "" Then
                                .Cells("Fin_Notes_SubTranx_Code").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalTempSubTranx")
                                iCount = iCount + 1
                            End If
                        End If

                        ' For fully coded rows whose Row_Values is Values2 or Values4, the Total
                        ' must not be negative. For example, -100 is flagged while 0 and 100 pass.
                        If (IsDBStrNull(.Cells("Fin_Notes_Code").Tag) <> "") And (IsDBStrNull(.Cells("Fin_Notes_SubCategory_Code").Tag) <> "") And (IsDBStrNull(.Cells("Fin_Notes_SubTranx_Code").Tag) <> "") Then
                            If (IsDBStrNull(.Cells("Row_Values").Value) = "Values2") Or (IsDBStrNull(.Cells("Row_Values").Value) = "Values4") Then
                                If IsDBNumberNull(.Cells("Total").Value) < 0 Then
                                    .Cells("Total").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                    iCount = iCount + 1
                                End If
                            End If
                        End If

                        ' A fully coded row with a non-empty Row_Values must use one of Values1 to
                        ' Values4. Any other value is flagged on the sub-transaction cell, and an
                        ' empty Row_Values is not checked.
                        If (IsDBStrNull(.Cells("Fin_Notes_Code").Tag) <> "") And (IsDBStrNull(.Cells("Fin_Notes_SubCategory_Code").Tag) <> "") And (IsDBStrNull(.Cells("Fin_Notes_SubTranx_Code").Tag) <> "") And (IsDBStrNull(.Cells("Row_Values").Value) <> "") Then
                            If (IsDBStrNull(.Cells("Row_Values").Value) = "Values1") Or (IsDBStrNull(.Cells("Row_Values").Value) = "Values2") Or (IsDBStrNull(.Cells("Row_Values").Value) = "Values3") Or (IsDBStrNull(.Cells("Row_Values").Value) = "Values4") Then
                            Else
                                .Cells("Fin_Notes_SubTranx_Code").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalTempSubTranxUI")
                                iCount = iCount + 1
                            End If
                        End If

                    End With
                Next
            End With

            ' Because every row is scanned before this test, all failing cells carry error text
            ' when the method returns False.
            If iCount > 0 Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves the header and its details in one transaction. An empty sFinCode inserts a new
    ''' template, and any other value updates that template. The audit entry is written before the
    ''' header, and each failure rolls back and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef txtCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                  ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                  ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                  ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String) As Boolean


        Dim prmCode As SqlParameter
        Dim prmDescription As SqlParameter
        Dim prmTemplateType As SqlParameter
        Dim prmGroup As SqlParameter
        Dim prmSubGroup As SqlParameter
        Dim prmRemarks As SqlParameter
        Dim prmLoginId As SqlParameter

        Dim strAction As String
        Dim strStoredProcedure As String
        Dim strRemarks As String
        Dim strFromCodeBeforeEdit As String
        Dim prmFromCode As SqlParameter

        Try

            strAction = ""
            strRemarks = ""
            strFromCodeBeforeEdit = ""

            'Insert into Trx_NotesV2_GrpJrTemplate_Main
            prmCode = New SqlParameter("@Journal_Template_Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmTemplateType = New SqlParameter("@TemplateType", SqlDbType.NVarChar, 100)
            prmGroup = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmSubGroup = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            ' This parameter carries the header key to pf_SaveDetail. On insert it is an output
            ' parameter filled by the insert procedure. On edit it is replaced below by an input
            ' parameter holding sFinCode.
            prmFromCode = New SqlParameter("@Fin_NotesV2_GrpJrTemplate_CodeReturn", SqlDbType.Int)

            ' The transaction covers the audit entry, the header, the detail delete and all detail
            ' inserts, so a failure in any step undoes them all.
            clsConnection.gf_BeginTrans()

            If sFinCode = "" Then
                strStoredProcedure = "Finproc_Trx_NotesV2_GrpJrTemplate_MainInsert"
                prmFromCode.Direction = ParameterDirection.Output
                prmFromCode.Value = ""
                prmFromCode.Value = 0
                strAction = "Insert"
            Else
                ' Reads the stored code before the edit is saved, so the audit remark can record a
                ' rename. For example, "A01" changed to "A02" gives the remark Template code has
                ' been change from "A01" to "A02".
                strFromCodeBeforeEdit = gf_RetrieveTemplateCode(sFinCode)

                If strFromCodeBeforeEdit <> txtCode.Text Then
                    strRemarks = "Template code has been change from """ & strFromCodeBeforeEdit & _
                    """ to """ & txtCode.Text & """"
                End If

                strStoredProcedure = "Finproc_Trx_NotesV2_GrpJrTemplate_MainUpdate"
                ' A new parameter object is created for the update procedure, so the
                ' output-direction setup from the insert branch does not apply here.
                prmFromCode = New SqlParameter("@Fin_NotesV2_GrpJrTemplate_Code", SqlDbType.Int)
                prmFromCode.Value = sFinCode

                'Delete detail
                If gf_DeleteRecord(sFinCode, 0, False, False, False, sFormName) = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                strAction = "Update"
            End If

            prmCode.Value = txtCode.Text.Trim
            prmDescription.Value = txtDescription.Text.Trim
            prmTemplateType.Value = "J"
            prmGroup.Value = GroupId
            ' The subgroup is the selected lookup entry's Fin_Entity_Main_Code, not its displayed
            ' description.
            prmSubGroup.Value = IsDBNumberNull(cboGroup.Text("Fin_Entity_Main_Code"))
            prmRemarks.Value = Trim(txtRemarks.Text)
            prmLoginId.Value = LoginId

            ' The audit entry uses the trimmed code and the action Insert or Update. On edit it
            ' also carries the rename remark, which stays empty when the code did not change.
            If gf_AuditTrialInsert(sFormName, "", "", "", prmCode.Value, _
                                    "", "", "", "", "", "", "", "", strRemarks, strAction, True, "") = False Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                                    prmCode, prmDescription, prmTemplateType, prmGroup, prmSubGroup, prmRemarks, prmLoginId, prmFromCode)

            ' On insert, the output value is read only after the procedure above has run, so the
            ' details get the new header key. On update, the value is the existing key.
            If pf_SaveDetail(prmFromCode.Value, dgvDetails) = False Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            clsConnection.gf_CommitTrans()
            Return True

        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one detail row for each grid row that has a note code. Rows without one are skipped
    ''' silently. Exceptions are reported and turned into False, which makes gf_SaveRecord roll
    ''' back.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinCode As String, _
                                        ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry _
                                        ) As Boolean

        'Insert into Trx_NotesV2_GrpJrTemplate_Detail
        Dim prmFinTemplateCode As SqlParameter
        Dim prmFinNoteCode As SqlParameter
        Dim prmSubCategoryCode As SqlParameter
        Dim prmSubTranxCode As SqlParameter
        Dim prmForexDebit As SqlParameter
        Dim prmForexCredit As SqlParameter

        Dim i As Integer

        Dim strStoredProcedure As String

        Try

            ' Starts as True, so a grid with no rows, or no coded rows, still counts as success.
            pf_SaveDetail = True

            strStoredProcedure = "Finproc_Trx_NotesV2_GrpJrTemplate_DetailInsert"
            ' The parameter objects are created once and reused for every row. Each iteration
            ' overwrites all six values before the procedure runs.
            prmFinTemplateCode = New SqlParameter("@Fin_NotesV2_GrpJrTemplate_Code", SqlDbType.Int)
            prmFinNoteCode = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            prmSubCategoryCode = New SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            prmSubTranxCode = New SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            prmForexDebit = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            prmForexCredit = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)

            With dgvDetails
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If IsDBStrNull(.Cells("Fin_Notes_Code").Tag) <> "" Then
                                prmFinTemplateCode.Value = sFinCode
                                prmFinNoteCode.Value = IsDBNumberNothing(.Cells("Fin_Notes_Code").Tag)
                                prmSubCategoryCode.Value = IsDBStrNull(.Cells("Fin_Notes_SubCategory_Code").Tag)
                                prmSubTranxCode.Value = IsDBStrNull(.Cells("Fin_Notes_SubTranx_Code").Tag)

                                ' The signed Total is split into debit and credit. For example,
                                ' 250 gives debit 250 and credit 0, while -250 gives debit 0 and
                                ' credit 250. A Total of 0 falls into the else branch and stores 0
                                ' and 0.
                                If IsDBNumberNull(.Cells("Total").Value) > 0 Then
                                    prmForexDebit.Value = IsDBNumberNull(.Cells("Total").Value)
                                    prmForexCredit.Value = 0
                                Else
                                    prmForexDebit.Value = 0
                                    prmForexCredit.Value = (IsDBNumberNull(.Cells("Total").Value) * -1)
                                End If

                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                prmFinTemplateCode, prmFinNoteCode, prmSubCategoryCode, prmSubTranxCode, prmForexDebit, prmForexCredit)

                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the journal template code stored for a key within the current GroupId. It returns an
    ''' empty string when no row matches or the query fails. It is used for the rename remark on
    ''' save and for the delete audit entry.
    ''' </summary>
    Public Function gf_RetrieveTemplateCode(ByRef sFinCode As String) As String

        Dim dsList As DataSet
        Dim strSQLCmd As String

        Try

            gf_RetrieveTemplateCode = ""
            dsList = New DataSet

            strSQLCmd = "SELECT Journal_Template_Code FROM Trx_NotesV2_GrpJrTemplate_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                        "Fin_NotesV2_GrpJrTemplate_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dsList = clsConnection.gf_ExecuteDataset(strSQLCmd)

            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveTemplateCode = .Rows(0).Item("Journal_Template_Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Errors are swallowed here instead of reported, so callers only ever see an empty
            ' string.
            gf_RetrieveTemplateCode = ""
        End Try

    End Function

    ''' <summary>
    ''' Deletes detail rows, and optionally the whole template. bDelete decides whether this call
    ''' owns its own transaction or runs inside the caller's. bAll, when blnDeleteFromTemplateSetup
    ''' is False, also writes a Delete audit entry and removes the header.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                    ByRef sFinNote As String, _
                                    ByRef bAll As Boolean, _
                                    ByRef bDelete As Boolean, _
                                    ByRef blnDeleteFromTemplateSetup As Boolean, _
                                    ByRef sFormName As String) As Boolean

        Dim sCode As String
        Dim prmFinTemplateCode As SqlParameter
        Dim prmFinNoteCode As SqlParameter
        Dim strSql As String

        Try

            sCode = "" 'Modify 20100401

            ' An empty key leaves the function before any database call, returning the default
            ' False.
            If sFinCode = "" Then Exit Function
            If bDelete = True Then clsConnection.gf_BeginTrans()

            prmFinTemplateCode = New SqlParameter("@Fin_NotesV2_GrpJrTemplate_Code", SqlDbType.Int)
            prmFinNoteCode = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            prmFinTemplateCode.Value = sFinCode
            prmFinNoteCode.Value = sFinNote

            ' Both branches run the same detail delete. Only this branch can go on to remove the
            ' header.
            If blnDeleteFromTemplateSetup = False Then
                strSql = "Finproc_Trx_NotesV2_GrpJrTemplate_Detail_Delete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSql, _
                                                        prmFinTemplateCode, prmFinNoteCode)

                If bAll = True Then
                    ' The code is read before anything else is removed for this template, so the
                    ' audit entry can still name it.
                    sCode = gf_RetrieveTemplateCode(sFinCode) 'Modify 20100401

                    'Modify 20100401
                    If gf_AuditTrialInsert(sFormName, "", "", "", sCode, _
                                    "", "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                        clsConnection.gf_RollbackTrans()
                        Return False
                    End If

                    ' The header is deleted after its detail rows and after the audit entry.
                    strSql = "Finproc_Trx_NotesV2_GrpJrTemplate_Main_Delete"
                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSql, _
                                                        prmFinTemplateCode)
                End If
            Else
                strSql = "Finproc_Trx_NotesV2_GrpJrTemplate_Detail_Delete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSql, _
                                                    prmFinTemplateCode, prmFinNoteCode)
            End If

            ' Commits only a transaction this call opened. When called from gf_SaveRecord, the
            ' outer method commits.
            If bDelete = True Then clsConnection.gf_CommitTrans()
            Return True

        Catch ex As Exception
            If bDelete = True Then clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Loads one template by key into the form: the header fields first, then the detail grid
    ''' through the helper class. A key with no header row leaves the text controls unchanged but
    ''' still rebuilds the grid.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef txtCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                      ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                      ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                      ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Dim dsSavedRecord As DataSet
        Dim strSQLCmd As String
        Dim prmCode As SqlParameter

        Try

            dsSavedRecord = New DataSet
            ' Filters on the key alone, without GroupId or template type.
            strSQLCmd = "SELECT * FROM Trx_NotesV2_GrpJrTemplate_Main WITH (NOLOCK) WHERE Fin_NotesV2_GrpJrTemplate_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dsSavedRecord = clsConnection.gf_ExecuteDataset(strSQLCmd)

            With dsSavedRecord
                If .Tables.Count > 0 Then
                    ' The lookup query is configured before ReturnID runs, so the selection can be
                    ' resolved against the lookup's entries.
                    gf_IntializeForm(cboGroup)
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCode.Text = Trim(IsDBStrNull(.Item("Journal_Template_Code")))
                                txtDescription.Text = Trim(IsDBStrNull(.Item("Description")))
                                ' Selects the lookup entry whose Fin_Entity_Main_Code equals the
                                ' stored SubGroupCode.
                                cboGroup.ReturnID(Trim(IsDBStrNull(.Item("SubGroupCode"))), "Fin_Entity_Main_Code")
                                txtRemarks.Text = Trim(IsDBStrNull(.Item("Remarks")))
                            End With
                        End If
                    End With
                End If
            End With

            ' The grid is reinitialized before the detail rows are loaded into it.
            pclsTrxNTFSV2GrpJrEntry.gf_Initializeform(dgvDetails)
            prmCode = New SqlParameter("@Fin_NotesV2_GrpJrTemplate_Code", SqlDbType.Int)
            prmCode.Value = sFinCode
            ' The header DataSet is released before its variable is reused for the detail result.
            dsSavedRecord.Dispose()
            dsSavedRecord = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Trx_NotesV2_GrpJrTemplate_Detail_Retrieve", prmCode)
            pclsTrxNTFSV2GrpJrEntry.gs_RetrieveRecordDetail(dsSavedRecord, dgvDetails)

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Checks the current UserGroupId's right to save when blnIsSave is True and to delete
    ''' otherwise. It returns False if the check throws.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef sCode As String, ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(sCode, UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(sCode, UserGroupId)
            End If

        Catch ex As Exception
            ' The False argument is passed here, while every other handler in this class passes
            ' True.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

#End Region

End Class
