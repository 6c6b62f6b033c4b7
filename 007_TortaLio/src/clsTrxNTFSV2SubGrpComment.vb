' Stores and edits one comment record per entity, notes template and period in
' Trx_NotesV2_SubGrComment for the current group, and drives the form's grids and lookups. The
' form is set up first: the summary grid is filled for the current year and filtered to the
' current period, the detail grid gets its columns, and the group, template and period lookups get
' their queries. Saving runs gf_Validate first, whose duplicate and year-lock checks read the same
' lookups. Save and delete write an audit-trail entry before they call their stored procedure.
' Reads go through a private helper that sends every value as a varchar parameter.
Option Explicit On

Imports System.Data.SqlClient
Imports DrateTix
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended


''' <summary>
''' Form-side data class. Most methods take the form's controls by reference and read keys from the
''' lookups through Text(columnName). GroupId is used as the owning group in every query.
''' </summary>
Public Class clsTrxNTFSV2SubGrpComment
    Inherits clsData

    ''' <summary>
    ''' Holds the value of TransactionYearType captured during form setup. The same value is shown
    ''' on the period label.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' The parameterless overrides from clsData have empty bodies and return their defaults. The
    ''' work is done by the overloads further down that take controls.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Public setup. It rebuilds the detail grid's columns and loads the current year's comment
    ''' rows into the summary grid, showing only the current period. It then hands the lookups to
    ''' the private overload. An exception goes to the error handler instead of reaching the form.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                     ByRef cboGroup As FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboPeriod As FMerge_LookUp, _
                                     ByRef cboTemplate As FMerge_LookUp) As Boolean
        Try
            Dim strSQL As String
            Dim dtSearch As DataTable
            Dim dsSearch As New DataSet

            ' "Initializeform" is spelled differently from "IntializeForm", so this calls the
            ' one-grid method below and not an overload. The detail grid is emptied and its
            ' columns rebuilt before anything else is loaded.
            gf_Initializeform(dgvDetails)

            ' The inner joins drop any comment whose period, year, entity detail or template row
            ' is missing. ISNULL only covers a missing entity description. Rows come ordered by
            ' period and then by template code, which gives the grid order.
            strSQL = "SELECT Fin_NotesV2_GrCommentCode, B.GroupCode, B.EntityCode, ISNULL(E.Description, '-') AS Description, " & _
                     "       B.Fin_Notes_Code, Notes_Main_Code, Notes_Main_Description, FiscalPeriod " & _
                     "FROM Trx_NotesV2_SubGrComment B WITH (NOLOCK) " & _
                     "INNER JOIN M_Period C WITH (NOLOCK) ON B.Fin_Period_Code = C.Fin_Period_Code " & _
                     "     INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code " & _
                     "     INNER JOIN M_Entity_Details E WITH (NOLOCK) ON B.EntityCode = E.Fin_Entity_Main_Code " & _
                     "     INNER JOIN M_NotesV2_Setup_Main F WITH (NOLOCK) ON B.Fin_Notes_Code = F.Fin_Notes_Code " & _
                     "WHERE B.GroupCode = '" & GroupId & "' AND FiscalYear = '" & CurrentYear & "' " & _
                     "ORDER BY FiscalPeriod, Notes_Main_Code "
            dsSearch = gf_ExecuteDataset(strSQL)

            With dgvSummary.dgvData
                .DataSource = dsSearch.Tables(0)
                .Refresh()

                ' The key columns are hidden but stay in the bound DataTable, so their values are
                ' still there for each row.
                .Columns("Fin_NotesV2_GrCommentCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("Fin_Notes_Code").Visible = False

                .Columns("Description").HeaderText = "Group"
                .Columns("Notes_Main_Code").HeaderText = "NTFS Template Code"
                .Columns("Notes_Main_Description").HeaderText = "NTFS Template Description"
                .Columns("FiscalPeriod").HeaderText = "Period"


                ' The width follows the header length. For example, "Period" has 6 characters, and
                ' 6 * 14 gives 84 pixels.
                .Columns("FiscalPeriod").Width = Len(.Columns("FiscalPeriod").HeaderText) * 14
            End With

            dgvSummary.chkFilterBy.Checked = True
            dtSearch = CType(dgvSummary.dgvData.DataSource, DataTable)
            ' The filter goes on the table's DefaultView, which is what a grid bound to a
            ' DataTable shows, so rows from other periods stay loaded but hidden. The value is not
            ' quoted, so it compares as a number. For example, CurrentPeriod 3 gives "FiscalPeriod
            ' = 3".
            dtSearch.DefaultView.RowFilter = "FiscalPeriod = " & CurrentPeriod & ""

            dgvSummary.dgvData.DataSource = dtSearch

            ' The lookups are configured last, after both grids are ready.
            gf_IntializeForm(cboGroup, lblPeriod, cboPeriod, cboTemplate)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the detail grid with six columns in a fixed order. The order is Entity, CommentOne,
    ''' Post button "One", CommentTwo, Post button "Two" and TranxType. Cells are later addressed by
    ''' these names, and the column settings here use the indexes 0 to 5.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dgvColumn As DataGridViewButtonColumn
            With dgvDetails
                ' Rows are cleared before columns. Any error from clearing the columns is
                ' swallowed, so the columns are still inserted afterwards.
                .Rows.Clear()
                Try
                    .Columns.Clear()
                Catch ex As Exception

                End Try

                ' Each column is inserted at an explicit index and then set up through that same
                ' index. Changing the insert order would apply the settings to the wrong column.
                .Columns.Insert(0, New DataGridViewTextBoxColumn())
                .Columns(0).HeaderText = "Entity"
                .Columns(0).Name = "Entity"
                ' The column Tag holds the key column name as text. Each cell's Tag later gets the
                ' row's EntityID.
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New DataGridViewTextBoxColumn())
                .Columns(1).HeaderText = "Comment One"
                .Columns(1).Name = "CommentOne"
                ' "Comment One" has 11 characters, and 11 * 30 gives 330 pixels. The Comment Two
                ' column below uses a factor of 20: 11 * 20 gives 220 pixels.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 30
                .Columns(1).ReadOnly = True

                dgvColumn = New DataGridViewButtonColumn
                With dgvColumn
                    .HeaderText = "Post"
                    .Text = "Post"
                    .Name = "One"
                    ' With this setting every row's button shows "Post" no matter what the cell
                    ' holds. The Name ("One" or "Two") is what tells the two button columns apart.
                    .UseColumnTextForButtonValue = True
                    .DataPropertyName = ""

                End With
                .Columns.Insert(2, dgvColumn)
                .Columns(2).Width = 80

                .Columns.Insert(3, New DataGridViewTextBoxColumn())
                .Columns(3).HeaderText = "Comment Two"
                .Columns(3).Name = "CommentTwo"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 20
                .Columns(3).ReadOnly = True

                dgvColumn = New DataGridViewButtonColumn
                With dgvColumn
                    .HeaderText = "Post"
                    .Text = "Post"
                    .Name = "Two"
                    .UseColumnTextForButtonValue = True
                    .DataPropertyName = ""

                End With
                .Columns.Insert(4, dgvColumn)
                .Columns(4).Width = 80

                .Columns.Insert(5, New DataGridViewTextBoxColumn())
                .Columns(5).HeaderText = "Type"
                .Columns(5).Name = "TranxType"
                ' "Type" has 4 characters, and 4 * 20 gives 80 pixels.
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 20
                .Columns(5).ReadOnly = True

                ' The Entity width is set last: "Entity" has 6 characters, and 6 * 30 gives 180
                ' pixels.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 30

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Gives each lookup its query in three parts: select, where and order by. Entities are limited
    ''' to rows of GroupId flagged IsGroup, and templates to those of GroupId. ReturnValue names the
    ''' displayed column. The key columns selected with it are what other methods read through
    ''' Text("Fin_Entity_Main_Code") and Text("Fin_Notes_Code").
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, ByRef lblPeriod As Label, _
                                      ByRef cboPeriod As FMerge_LookUp, ByRef cboTemplate As FMerge_LookUp) As Boolean
        Try
            pgTransactionYearType = TransactionYearType

            With cboGroup
                .ConnectionString = strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description " & _
                             "FROM M_Entity_Main WITH (NOLOCK)  " & _
                             "INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With


            With cboTemplate
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Notes_Code, Notes_Main_Code, Notes_Main_Description " & _
                             "FROM M_NotesV2_Setup_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Notes_Main_Code"
                .ReturnValue = "Notes_Main_Description"
            End With

            ' The period lookup is filled by a shared routine with an empty second argument. The
            ' label then shows the captured year type.
            gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Fills the detail grid from Finproc_Trx_NotesV2_SubGrComment_RetrieveEntity for the chosen
    ''' entity, period and template. It returns False at once when no template is chosen. Otherwise
    ''' it returns True after the rows are added, even if the procedure returned none.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef ErrorProvider As ErrorProvider, _
                                     ByRef cboGroup As FMerge_LookUp, _
                                     ByRef cboPeriod As FMerge_LookUp, _
                                     ByRef cboTemplate As FMerge_LookUp, _
                                     ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                     ByRef sFinCode As String) As Boolean
        Try
            Dim dsSearch As DataSet
            Dim iCtr As Integer

            gf_IntializeForm = False

            If cboTemplate.Text.Trim = "" Then
                Exit Function
            End If

            dsSearch = New DataSet

            Dim sp As String = "Finproc_Trx_NotesV2_SubGrComment_RetrieveEntity"
            Dim prmGroupCode As SqlParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmEntityCode As SqlParameter = New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmFin_Period_Code As SqlParameter = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim prmFin_Notes_Code As SqlParameter = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            Dim prmFin_NotesV2_GrCommentCode As SqlParameter = New SqlParameter("@Fin_NotesV2_GrCommentCode", SqlDbType.Int)

            prmGroupCode.Value = GroupId
            prmEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            prmFin_Period_Code.Value = cboPeriod.Text("Fin_Period_Code")
            prmFin_Notes_Code.Value = cboTemplate.Text("Fin_Notes_Code")
            ' A new record has no code yet, so 0 is sent in its place.
            If sFinCode = "" Then
                prmFin_NotesV2_GrCommentCode.Value = 0
            Else
                prmFin_NotesV2_GrCommentCode.Value = sFinCode
            End If

            dsSearch = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sp, prmGroupCode, prmEntityCode, prmFin_Period_Code, prmFin_Notes_Code, prmFin_NotesV2_GrCommentCode)
            With dsSearch
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim dgvRow As DataGridViewRow
                            ' Rows(iCtr) picks the row just added only if the grid was empty
                            ' before the loop. gf_Initializeform is what clears it.
                            For iCtr = 0 To .Rows.Count - 1
                                dgvDetails.Rows.Add()
                                dgvRow = dgvDetails.Rows(iCtr)

                                ' The entity key goes into the cell Tag and the readable name into
                                ' the cell Value. The grid therefore keeps the key without showing
                                ' it.
                                dgvRow.Cells("Entity").Tag = .Rows(iCtr)("EntityID")
                                dgvRow.Cells("Entity").Value = .Rows(iCtr)("Entity")
                                dgvRow.Cells("CommentOne").Value = .Rows(iCtr)("CommentONE")
                                dgvRow.Cells("CommentTwo").Value = .Rows(iCtr)("CommentTwo")
                                dgvRow.Cells("TranxType").Value = .Rows(iCtr)("TranxType")

                            Next
                        End If

                    End With
                End If
            End With
            gf_IntializeForm = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_IntializeForm = False
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Checks in a fixed order and stops at the first failure, which puts an error icon on the
    ''' control concerned. The order is: required lookups, duplicate record, year lock on the chosen
    ''' period, then gf_ValidateRecord for the period already stored on the record. ErrorProvider is
    ''' cleared first, so only the current failure is shown.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef sFinCode As String, _
                                ByRef cboGroup As FMerge_LookUp, _
                                ByRef cboPeriod As FMerge_LookUp, _
                                ByRef cboTemplate As FMerge_LookUp) As Boolean
        Try
            gf_Validate = True

            Dim strSQL As String
            Dim dsSearch As DataSet
            Dim dtSearch As DataTable

            ErrorProvider.Clear()

            dsSearch = New DataSet

            If cboGroup.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, resourcesError.GetString("TrxJournalEntity"))
                gf_Validate = False
                Exit Function
            End If

            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            If cboTemplate.Text.Trim = "" Then
                ErrorProvider.SetError(cboTemplate, resourcesError.GetString("InvalidJournalTemplateCode"))
                gf_Validate = False
                Exit Function
            End If

            ' A duplicate is another row with the same group, entity, template and period. When
            ' editing, the record's own code is excluded. For example, re-saving record 15
            ' unchanged finds only row 15, which is excluded, so no duplicate is reported.
            strSQL = "SELECT * FROM Trx_NotesV2_SubGrComment WITH (NOLOCK) WHERE GroupCode = @GroupCode AND " & _
                     "EntityCode = @EntityCode AND " & _
                     "      Fin_Notes_Code = @Fin_Notes_Code AND " & _
                     "      Fin_Period_Code = @Fin_Period_Code "
            If sFinCode <> "" Then
                strSQL = strSQL & "AND Fin_NotesV2_GrCommentCode <> @Fin_NotesV2_GrCommentCode"
            End If

            ' @Fin_NotesV2_GrCommentCode is always added, even for a new record, where the SQL
            ' never refers to it.
            dsSearch = lf_ExecuteDataset(strSQL, _
                                         lf_TextParameter("@GroupCode", GroupId), _
                                         lf_TextParameter("@EntityCode", cboGroup.Text("Fin_Entity_Main_Code")), _
                                         lf_TextParameter("@Fin_Notes_Code", cboTemplate.Text("Fin_Notes_Code")), _
                                         lf_TextParameter("@Fin_Period_Code", cboPeriod.Text("Fin_Period_Code")), _
                                         lf_TextParameter("@Fin_NotesV2_GrCommentCode", sFinCode))
            With dsSearch
                If .Tables.Count > 0 Then
                    dtSearch = .Tables(0)
                    If dtSearch.Rows.Count > 0 Then
                        ' A duplicate is flagged on all three lookups because it comes from their
                        ' combination.
                        ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidDuplicateRecords"))
                        ErrorProvider.SetError(cboTemplate, resourcesError.GetString("InvalidDuplicateRecords"))
                        ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidDuplicateRecords"))
                        gf_Validate = False
                        Exit Function

                    End If
                    dtSearch = Nothing
                End If
            End With

            ' Called through the class name. It receives the period lookup, so it works from the
            ' newly chosen period.
            If clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' Passes False for bIsDelete. This checks the period the saved record is stored under,
            ' which can differ from the one now chosen.
            If gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) = False Then
                gf_Validate = False
                Exit Function
            End If


            gf_Validate = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        Finally

        End Try

    End Function
    ''' <summary>
    ''' New records (empty code) pass without any query. Otherwise it reads the stored
    ''' Fin_Period_Code for this group and code. It passes that period and bIsDelete to
    ''' gf_ValidateYearLockRecord and shows the message it returns on the period lookup.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, _
                                      ByRef sFinCode As String, _
                                      ByRef bIsDelete As Boolean, _
                                      ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            Dim strSQL As String
            Dim dsSearch As DataSet
            Dim dtSearch As DataTable
            Dim sPeriod As String
            Dim sMessage As String
            gf_ValidateRecord = True


            If sFinCode = "" Then
                Exit Function
            End If

            ' If no stored row is found, the period sent on is "0".
            sPeriod = "0"
            dsSearch = New DataSet
            strSQL = "SELECT Fin_Period_Code FROM Trx_NotesV2_SubGrComment WITH (NOLOCK) WHERE GroupCode = @GroupCode " & _
                     "AND Fin_NotesV2_GrCommentCode = @Fin_NotesV2_GrCommentCode"
            dsSearch = lf_ExecuteDataset(strSQL, _
                                         lf_TextParameter("@GroupCode", GroupId), _
                                         lf_TextParameter("@Fin_NotesV2_GrCommentCode", sFinCode))
            With dsSearch
                If .Tables.Count > 0 Then
                    dtSearch = .Tables(0)
                    If dtSearch.Rows.Count > 0 Then
                        sPeriod = CStr(dtSearch.Rows(0)("Fin_Period_Code"))
                    End If
                    dtSearch = Nothing
                End If
            End With

            sMessage = ""
            If clsData.gf_ValidateYearLockRecord(sPeriod, bIsDelete, False, sMessage) = False Then
                ErrorProvider.SetError(cboPeriod, sMessage)
                gf_ValidateRecord = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Inserts when sFinCode is empty and updates otherwise. For updates it compares the stored
    ''' record with the chosen values to build the audit message. It writes the audit entry before
    ''' calling the stored procedure, so a failed audit stops the save.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef cboGroup As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                  ByRef cboTemplate As FMerge_LookUp, ByRef txtCommentOne As FMerge_TextBox, _
                                  ByRef txtCommentTwo As FMerge_TextBox, ByRef sFormName As String) As Boolean
        Try

            Dim strType As String = ""
            Dim sMessage As String = ""
            Dim sSubGroupCode As String = ""
            Dim sSubGroup As String = ""
            Dim sFin_Notes_CodeOld As String = ""
            Dim sNotes_Main_CodeOld As String = ""
            Dim sNotes_Main_Description As String = ""
            Dim sFin_Period_CodeOld As String = ""
            Dim sFiscalPeriodOld As String = ""
            Dim sNotes_Main_Code As String
            Dim sSp As String

            ' The template code is read once and used both for the change comparison and for the
            ' audit entry.
            sNotes_Main_Code = cboTemplate.Text("Notes_Main_Code")

            Dim prmGroupCode As SqlParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmEntityCode As SqlParameter = New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmFin_Notes_Code As SqlParameter = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            Dim prmFin_Period_Code As SqlParameter = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim prmCommentOne As SqlParameter = New SqlParameter("@CommentOne", SqlDbType.NVarChar, 2500)
            Dim prmCommentTwo As SqlParameter = New SqlParameter("@CommentTwo", SqlDbType.NVarChar, 2500)

            Dim prmLoginId As SqlParameter = New SqlParameter("@LoginId", SqlDbType.Int)
            Dim prmFin_NotesV2_GrCommentCode As SqlParameter = New SqlParameter("@Fin_NotesV2_GrCommentCode", SqlDbType.Int)

            prmGroupCode.Value = GroupId
            prmEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            prmFin_Notes_Code.Value = cboTemplate.Text("Fin_Notes_Code")

            If sFinCode = "" Then
                sSp = "Finproc_Trx_NotesV2_SubGrComment_Insert"
                prmFin_NotesV2_GrCommentCode.Value = 0
                strType = "Insert"
            Else
                ' The stored values are read before the parameters change. If that read raises an
                ' error, nothing is saved.
                If gf_RetrieveRecord(sFinCode, sSubGroupCode, sSubGroup, sFin_Notes_CodeOld, sNotes_Main_CodeOld, sNotes_Main_Description, sFin_Period_CodeOld, sFiscalPeriodOld) = False Then
                    gf_SaveRecord = False
                    Exit Function
                End If

                ' Each difference adds one line, joined by vbNewLine. For example, a changed
                ' period and template give two lines, and a record with no differences gives an
                ' empty message.
                If sFin_Period_CodeOld <> cboPeriod.Text("Fin_Period_Code") Then
                    sMessage = "Transaction period has been change from """ & sFiscalPeriodOld & """ to """ & cboPeriod.Text & """"
                End If

                If sNotes_Main_CodeOld <> sNotes_Main_Code Then
                    If sMessage <> "" Then
                        sMessage = sMessage & vbNewLine
                    End If
                    sMessage = sMessage & "NTFS template has been change from """ & sNotes_Main_CodeOld & """ to """ & sNotes_Main_Code & """"
                End If

                ' Compares the entity key chosen now with the stored EntityCode. If the stored row
                ' was not found, the old values stay "" and all three differences are reported.
                If prmEntityCode.Value <> sSubGroupCode Then
                    If sMessage <> "" Then
                        sMessage = sMessage & vbNewLine
                    End If
                    sMessage = sMessage & "Sub group """ & sSubGroup & """ has change to sub group """ & cboGroup.Text.Trim & """"
                End If

                sSp = "Finproc_Trx_NotesV2_SubGrComment_Update"
                prmFin_NotesV2_GrCommentCode.Value = sFinCode
                strType = "Update"
            End If

            prmFin_Period_Code.Value = cboPeriod.Text("Fin_Period_Code")
            ' Both comments are trimmed. The NVarChar parameters have a size of 2500, and
            ' SqlParameter cuts longer strings to that size when sending them.
            prmCommentOne.Value = Trim(clsExtended.IsDBStrNull(txtCommentOne.Text))
            prmCommentTwo.Value = Trim(clsExtended.IsDBStrNull(txtCommentTwo.Text))


            prmLoginId.Value = LoginId

            Dim sFin_Year_Code As String = ""
            Dim sFiscalYear As String = ""
            ' Turns the period code into the year code and fiscal year recorded with the audit
            ' entry.
            Call gs_RetrieveFinancialYearNPeriod(prmFin_Period_Code.Value, sFin_Year_Code, sFiscalYear)

            If gf_AuditTrialInsert(sFormName, "", "", "", sNotes_Main_Code, cboTemplate.Text.Trim, "", cboGroup.Text.Trim, "", "", "", sFin_Year_Code, sFiscalYear, sMessage, strType, False, "") = False Then
                ' A failed audit insert calls gf_RollbackTrans, and the procedure is not run.
                Call gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' The record-code parameter is passed only for updates; an insert passes Nothing in
            ' its place. The method returns True once this call finishes without raising an
            ' exception.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                      sSp, _
                                      prmGroupCode, _
                                      prmEntityCode, _
                                      prmFin_Notes_Code, _
                                      prmFin_Period_Code, _
                                      prmCommentOne, _
                                      prmCommentTwo, _
                                      prmLoginId, _
                                      IIf(sFinCode <> "", prmFin_NotesV2_GrCommentCode, Nothing))

            gf_SaveRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Loads one record by its code alone, without a group filter, into the edit controls. The
    ''' lookups are positioned through ReturnID using their key columns. If no row is found, every
    ''' control keeps its current value.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef cboGroup As FMerge_LookUp, _
                                      ByRef cboPeriod As FMerge_LookUp, ByRef cboTemplate As FMerge_LookUp, _
                                      ByRef txtCommentOne As FMerge_TextBox, ByRef txtCommentTwo As FMerge_TextBox) As Boolean
        Try
            Dim strSQL As String
            Dim dsSearch As New DataSet

            strSQL = "SELECT * FROM Trx_NotesV2_SubGrComment WITH (NOLOCK) WHERE Fin_NotesV2_GrCommentCode = @Fin_NotesV2_GrCommentCode"

            dsSearch = lf_ExecuteDataset(strSQL, lf_TextParameter("@Fin_NotesV2_GrCommentCode", sFinCode))
            With dsSearch
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                cboGroup.ReturnID(Trim(clsExtended.IsDBStrNull(.Item("EntityCode"))), "Fin_Entity_Main_Code")

                                cboPeriod.ReturnID(Trim(clsExtended.IsDBStrNull(.Item("Fin_Period_Code"))), "Fin_Period_Code")

                                cboTemplate.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_Notes_Code")), "Fin_Notes_Code")

                                txtCommentOne.Text = Trim(clsExtended.IsDBStrNull(.Item("CommentOne")))
                                txtCommentTwo.Text = Trim(clsExtended.IsDBStrNull(.Item("CommentTwo")))
                            End With
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Returns the stored entity, template and period of one record in the ByRef strings; the save
    ''' and delete paths use them. It returns True even when no row matches, and then the strings
    ''' keep what the caller passed in. The inner joins mean a record with a missing entity,
    ''' template or period row is treated as not found.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef sSubGroupCode As String, _
                                      ByRef sSubGroup As String, _
                                      ByRef sFin_Notes_Code As String, _
                                      ByRef sNotes_Main_Code As String, _
                                      ByRef sNotes_Main_Description As String, _
                                      ByRef sFin_Period_Code As String, _
                                      ByRef sFiscalPeriod As String) As Boolean
        Try
            Dim strSQL As String
            Dim dsSearch As New DataSet

            strSQL = "SELECT A.EntityCode, B.Description AS SubGroup, A.Fin_Notes_Code, Notes_Main_Code, Notes_Main_Description, A.Fin_Period_Code, " & _
                     "       FiscalPeriod FROM Trx_NotesV2_SubGrComment A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                     "     A.EntityCode = B.Fin_Entity_Main_Code " & _
                     "     INNER JOIN M_NotesV2_Setup_Main C WITH (NOLOCK) ON A.Fin_Notes_Code = C.Fin_Notes_Code " & _
                     "     INNER JOIN M_Period D WITH (NOLOCK) ON A.Fin_Period_Code = D.Fin_Period_Code " & _
                     "WHERE A.GroupCode = @GroupCode AND Fin_NotesV2_GrCommentCode = @Fin_NotesV2_GrCommentCode"

            dsSearch = lf_ExecuteDataset(strSQL, _
                                         lf_TextParameter("@GroupCode", GroupId), _
                                         lf_TextParameter("@Fin_NotesV2_GrCommentCode", sFinCode))
            With dsSearch
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The DataRow values are converted to strings implicitly. A DBNull
                            ' value raises an error here, and the method then returns False.
                            sSubGroupCode = .Rows(0)("EntityCode")
                            sSubGroup = .Rows(0)("SubGroup")
                            sFin_Notes_Code = .Rows(0)("Fin_Notes_Code")
                            sNotes_Main_Code = .Rows(0)("Notes_Main_Code")
                            sNotes_Main_Description = .Rows(0)("Notes_Main_Description")
                            sFin_Period_Code = .Rows(0)("Fin_Period_Code")
                            sFiscalPeriod = .Rows(0)("FiscalPeriod")

                        End If
                    End With
                End If
            End With

            gf_RetrieveRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function
    ''' <summary>
    ''' When called from this form (bFromOther False), it re-reads the record, logs a "Delete" audit
    ''' entry and then runs the delete procedure. When bFromOther is True, it calls the other
    ''' gf_ExecuteStoredProcedure overload with a leading True and writes no audit entry. An empty
    ''' code returns False without doing anything.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFinNote As String, ByRef bFromOther As Boolean, ByRef sFormName As String) As Boolean
        Try
            Dim prmFin_NotesV2_GrCommentCode As SqlParameter = New SqlParameter("@Fin_NotesV2_GrCommentCode", SqlDbType.Int)
            Dim prmFin_Notes_Code As SqlParameter = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)

            Dim sEntityCode As String = ""
            Dim sGroup As String = ""
            Dim sFin_Notes_Code As String = ""
            Dim sNotes_Main_Code As String = ""
            Dim sNotes_Main_Description As String = ""
            Dim sFin_Period_Code As String = ""
            Dim sFiscalPeriod As String = ""

            Dim sFin_Year_Code As String = ""
            Dim sFiscalYear As String = ""
            Dim sSp As String

            If sFinCode = "" Then
                Exit Function
            End If

            sSp = "Finproc_Trx_NotesV2_SubGrComment_Delete"

            prmFin_NotesV2_GrCommentCode.Value = sFinCode
            ' The notes code comes from the caller's sFinNote, not from the record read below.
            prmFin_Notes_Code.Value = sFinNote

            If bFromOther = False Then
                If gf_RetrieveRecord(sFinCode, sEntityCode, sGroup, sFin_Notes_Code, sNotes_Main_Code, sNotes_Main_Description, sFin_Period_Code, sFiscalPeriod) = False Then
                    gf_DeleteRecord = False
                    Exit Function
                End If
                ' The period stored on the record is turned into the year data for the audit
                ' entry.
                Call gs_RetrieveFinancialYearNPeriod(sFin_Period_Code, sFin_Year_Code, sFiscalYear)
                If gf_AuditTrialInsert(sFormName, "", "", "", sNotes_Main_Code, sNotes_Main_Description, "", sGroup, "", "", "", sFin_Year_Code, sFiscalYear, "", "Delete", False, "") = False Then
                    gf_DeleteRecord = False
                    Exit Function
                End If
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSp, prmFin_NotesV2_GrCommentCode, prmFin_Notes_Code)

            Else
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSp, prmFin_NotesV2_GrCommentCode, prmFin_Notes_Code)
            End If

            gf_DeleteRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Checks save or delete permission on the "NTFSTrans" form for the current user group. The
    ''' group id goes out as a string by reference and comes back through CInt. Any error, including
    ''' a non-numeric group value, is reported without stopping the caller, and the method returns
    ''' False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            Dim sFormName As String
            Dim sUserGroup As String
            If blnIsSave = True Then
                sFormName = "NTFSTrans"
                sUserGroup = UserGroupId
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(sFormName, sUserGroup)
                UserGroupId = CInt(sUserGroup)
            Else
                sUserGroup = UserGroupId
                sFormName = "NTFSTrans"
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(sFormName, sUserGroup)
                UserGroupId = CInt(sUserGroup)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Runs one text query on a new connection built from strConnection. Every Using block disposes
    ''' its object, even when an error is raised. The adapter's Fill opens and closes the connection
    ''' itself.
    ''' </summary>
    Private Function lf_ExecuteDataset(ByVal strSQL As String, ByVal ParamArray prmList() As SqlParameter) As DataSet
        Dim dsResult As New DataSet
        Using cnn As New SqlConnection(strConnection)
            Using cmd As New SqlCommand(strSQL, cnn)
                cmd.CommandType = CommandType.Text
                ' The parameters are created fresh by lf_TextParameter for each call, so none of
                ' them already belongs to another command's collection.
                cmd.Parameters.AddRange(prmList)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dsResult)
                End Using
            End Using
        End Using
        Return dsResult
    End Function

    ''' <summary>
    ''' Sends every value as VarChar text, and SQL Server converts it to the column's type when
    ''' comparing. Convert.ToString turns Nothing into "". For example, a GroupId of 12 is sent as
    ''' "12".
    ''' </summary>
    Private Function lf_TextParameter(ByVal sName As String, ByVal oValue As Object) As SqlParameter
        Dim prm As New SqlParameter(sName, SqlDbType.VarChar)
        prm.Value = Convert.ToString(oValue)
        Return prm
    End Function

End Class
