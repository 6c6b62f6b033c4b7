' Keeps a per-company TB format profile for the current group in a Windows Forms grid. Each
' company row holds a sheet name, a start row and one-letter entries for account code, account
' description, debit and credit. gf_IntializeForm binds the group's companies and adds named entry
' columns. gf_RetrieveRecord then fills those columns from M_Entity_TBFormatProfile by matching
' Fin_Entity_Main_Code, so it must run after the grid is built. On save, the grid overload of
' gf_Validate marks bad cells, and gf_SaveRecord then runs the audit, delete and per-row insert
' calls inside one transaction.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended

''' <summary>
''' Inherits clsData and overrides its standard functions. The work for this form is done by the
''' overloads in the Factory Code region, which take the form's controls as arguments.
''' </summary>
Public Class clsMTBRawDataProfile
    Inherits FMergeBusiness.clsData


#Region "FMerge Standard Functions"

    ''' <summary>
    ''' Start of standard factory method - deletes current record selected from the database
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
        ' Nothing converted to Boolean is False, so this override and the other Boolean overrides
        ' in this region return False without any database work. The DataSet override returns a
        ' null reference.
        Return Nothing
    End Function

    ''' <summary>
    ''' Start of standard factory method - perform form initialisation with starting values
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean
        Return Nothing
    End Function

    ''' <summary>
    ''' Start of standard factory method - retrieves the record information from the database
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    ''' <summary>
    ''' Start of standard factory method - saves the record information into the database
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean
        Return Nothing
    End Function

    ''' <summary>
    ''' Start of standard factory method - validates the values entered by the user
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean
        Return Nothing
    End Function


#End Region


#Region "Factory Code"

    ''' <summary>
    ''' Form initialization
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim dtbDataGridView As DataGridViewButtonColumn
        Try

            Dim dsTBFormat As DataSet
            ' Lists the group's companies with entity types 1, 2 or 5, in EntityFrontCode order.
            ' Each company is matched to its latest history row by TrxDate and to its open history
            ' row (EndDate IS NULL). The inner join to M_EntityType and the WHERE conditions on B
            ' drop companies with no history. With several open rows the highest code is used.
            Dim strSQL As String = "SELECT A.Fin_Entity_Main_Code, A.Description, A.Short_Description " & _
            "FROM M_Entity_Main A WITH (NOLOCK) " & _
            "LEFT JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
            "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
            "     LEFT JOIN M_Entity_Details C WITH (NOLOCK) ON A.Fin_Entity_Main_Code = C.Fin_Entity_Main_Code " & _
            "     INNER JOIN M_EntityType D WITH (NOLOCK) ON D.EntityTypeCode = B.EntityTypeCode" & _
            " WHERE A.Group_Code = '" & GroupId & "' AND " & _
            "      B.TrxDate=(SELECT Max(TrxDate) FROM Trx_Entity_History WITH (NOLOCK)  " & _
            "                 WHERE Trx_Entity_History.Fin_Entity_Main_Code= A.Fin_Entity_Main_Code) AND " & _
            "      B.EntityHistoryCode= (SELECT MAX(EntityHistoryCode) FROM Trx_Entity_History WITH (NOLOCK) " & _
            "                            WHERE Trx_Entity_History.Fin_Entity_Main_Code= A.Fin_Entity_Main_Code AND EndDate IS NULL) AND " & _
            "      D.EntityTypeCode IN (1,2,5) ORDER BY EntityFrontCode"
            dsTBFormat = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
            With dgDetailEntry

                ' Clearing first removes both the bound columns and the columns inserted by an
                ' earlier call, so calling this again rebuilds the grid instead of adding a second
                ' set of entry columns.
                .Columns.Clear()

                'Create new button column
                dtbDataGridView = New DataGridViewButtonColumn
                With dtbDataGridView
                    .HeaderText = "TB Format"
                    .Text = "Insert"
                    ' UseColumnTextForButtonValue makes the button in every row show the column's
                    ' Text, "Insert", instead of a cell value. The empty DataPropertyName keeps
                    ' the column unbound from the query.
                    .UseColumnTextForButtonValue = True
                    .DataPropertyName = ""
                End With

                'Populate entity list into Datagrid
                With dgDetailEntry
                    ' The code below relies on binding to create Fin_Entity_Main_Code, Description
                    ' and Short_Description at indexes 0 to 2, so the inserts can start at index 3
                    ' and the name lookups can find the query columns.
                    .DataSource = dsTBFormat.Tables(0)

                    'Refresh Grid
                    .Refresh()

                    'Formatting
                    .Columns("Fin_Entity_Main_Code").Visible = False

                    ' The two name columns are read-only, beige and not sortable, so users type
                    ' only into the entry columns and the rows keep the EntityFrontCode order from
                    ' the query.
                    .Columns("Description").HeaderText = "Company"
                    .Columns("Description").ReadOnly = True
                    .Columns("Description").DefaultCellStyle.BackColor = Color.Beige
                    .Columns("Description").SortMode = DataGridViewColumnSortMode.NotSortable

                    .Columns("Short_Description").HeaderText = "Short Name"
                    .Columns("Short_Description").ReadOnly = True
                    .Columns("Short_Description").DefaultCellStyle.BackColor = Color.Beige
                    .Columns("Short_Description").SortMode = DataGridViewColumnSortMode.NotSortable

                    ' Each entry column is inserted by index and then named. The names SheetName,
                    ' StartRow, AccCode, AccDesc, Debit and Credit are the keys that gf_Validate,
                    ' gf_SaveRecord and gf_RetrieveRecord use to read cells, so renaming one means
                    ' changing all four methods.
                    .Columns.Insert(3, New DataGridViewTextBoxColumn)
                    .Columns(3).HeaderText = "Custom TB Sheet Name"
                    .Columns(3).Name = "SheetName"

                    ' StartRow uses the numeric column type from the grid's own library, unlike
                    ' the plain text columns on either side of it.
                    .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                    .Columns(4).HeaderText = "Start Row"
                    .Columns(4).Name = "StartRow"

                    .Columns.Insert(5, New DataGridViewTextBoxColumn)
                    .Columns(5).HeaderText = "Acc Code"
                    .Columns(5).Name = "AccCode"

                    .Columns.Insert(6, New DataGridViewTextBoxColumn)
                    .Columns(6).HeaderText = "Acc Desc"
                    .Columns(6).Name = "AccDesc"

                    .Columns.Insert(7, New DataGridViewTextBoxColumn)
                    .Columns(7).HeaderText = "Debit"
                    .Columns(7).Name = "Debit"

                    .Columns.Insert(8, New DataGridViewTextBoxColumn)
                    .Columns(8).HeaderText = "Credit"
                    .Columns(8).Name = "Credit"

                    ' The button column built above goes last, at index 9. Its header text was set
                    ' when it was created, so only its Name is given here.
                    .Columns.Insert(9, dtbDataGridView)
                    .Columns(9).Name = "Insert"


                    ' Widths are set by name after all the inserts, so they do not depend on the
                    ' final column indexes.
                    .Columns("Description").Width = 200
                    .Columns("Short_Description").Width = 90
                    .Columns("SheetName").Width = 100
                    .Columns("StartRow").Width = 80
                    .Columns("AccCode").Width = 80
                    .Columns("AccDesc").Width = 80
                    .Columns("Debit").Width = 80
                    .Columns("Credit").Width = 80
                    .Columns("Insert").Width = 60
                End With

                .RowHeadersVisible = False

            End With


        Catch ex As Exception
            ' Any failure goes to the shared error handler instead of reaching the form. This
            ' includes a query result with no table or a column name that binding did not create.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Validate all values before save
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
ByRef txtStartRow As DrateTix.FMerge_NumberBox, _
ByRef txtAccCode As DrateTix.FMerge_TextBox, _
ByRef txtDesc As DrateTix.FMerge_TextBox, _
ByRef txtDr As DrateTix.FMerge_TextBox, ByRef txtCr As DrateTix.FMerge_TextBox) As Boolean

        Try
            ' Starts as True. Each check sets False and exits at once, so only the first failing
            ' control gets a message, in this order: start row, account code, description, debit,
            ' credit.
            gf_Validate = True
            ' Clears messages left on the controls by an earlier call before new ones are set.
            ErrorProvider.Clear()

            'Validate Start Row Value
            If FMergeBusiness.clsExtended.IsDBNumberNull(txtStartRow.Text) = 0 Then
                ' A start row that IsDBNumberNull turns into 0 is refused, and the message comes
                ' from the shared error resources.
                ErrorProvider.SetError(txtStartRow, FMergeBusiness.clsError.resourcesError.GetString("StartRowZero"))
                gf_Validate = False
                Exit Function
            End If

            'Validate for Blank field
            If txtAccCode.Text = "" Then
                ' The blank tests here and below compare the text exactly with an empty string, so
                ' a field that holds only spaces passes.
                ErrorProvider.SetError(txtAccCode, FMergeBusiness.clsError.resourcesError.GetString("InvalidAccCode"))
                gf_Validate = False
                Exit Function
            End If

            'Validate for Blank field
            If txtDesc.Text = "" Then
                ErrorProvider.SetError(txtDesc, FMergeBusiness.clsError.resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            'Validate for Blank field
            If txtDr.Text = "" Then
                ErrorProvider.SetError(txtDr, FMergeBusiness.clsError.resourcesError.GetString("InvalidDr"))
                gf_Validate = False
                Exit Function
            End If

            'Validate for Blank field
            If txtCr.Text = "" Then
                ErrorProvider.SetError(txtCr, FMergeBusiness.clsError.resourcesError.GetString("InvalidCr"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Forcing False after the handler runs means an exception is reported to the caller as
            ' a failed validation.
            gf_Validate = False
        End Try

    End Function


    ''' <summary>
    ''' Validates values of the Datagridview before saving
    ''' </summary>
    ''' <param name="ErrorProvider">The Error Provider to be used for the form</param>
    ''' <param name="dgDetailEntry">The Datagrid view (Detail Entry)</param>
    ''' <returns>Boolean</returns>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try

            Dim i As Integer
            Dim lRow As Integer
            Dim iErrorCount As Integer
            Dim sTxt As String

            ' Assumed valid until one of the two final checks fails. The per-cell messages are
            ' kept separate from the grid-level message set at the end.
            gf_Validate = True
            ErrorProvider.Clear()

            ' lRow counts rows that hold any entry, and iErrorCount counts every failed check
            ' across all rows. The two are compared with zero at the end to choose the message.
            lRow = 0
            iErrorCount = 0
            sTxt = ""

            'Detail Entry Tab
            With dgDetailEntry
                ' An empty grid skips the loop and leaves lRow at 0, which then leads to the
                ' NoData error.
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1


                        ' Messages from an earlier run are cleared on every row, including rows
                        ' that are now empty and are not checked again.
                        .Rows(i).Cells("SheetName").ErrorText = ""
                        .Rows(i).Cells("StartRow").ErrorText = ""
                        .Rows(i).Cells("AccCode").ErrorText = ""
                        .Rows(i).Cells("AccDesc").ErrorText = ""
                        .Rows(i).Cells("Debit").ErrorText = ""
                        .Rows(i).Cells("Credit").ErrorText = ""

                        ' A row is checked only when at least one of the six entry cells holds
                        ' something. Untouched rows are treated as not in use, so a company can be
                        ' left without a profile. For StartRow, a value that IsDBNumberNull turns
                        ' into 0 counts as empty.
                        If Not IsDBStrNull(.Rows(i).Cells("SheetName").Value) = "" Or _
                                Not IsDBNumberNull(.Rows(i).Cells("StartRow").Value) = 0 Or _
                        Not IsDBStrNull(.Rows(i).Cells("AccCode").Value) = "" Or _
                        Not IsDBStrNull(.Rows(i).Cells("AccDesc").Value) = "" Or _
                        Not IsDBStrNull(.Rows(i).Cells("Debit").Value) = "" Or _
                        Not IsDBStrNull(.Rows(i).Cells("Credit").Value) = "" Then

                            ' For example, a row with only SheetName "TB" is counted here. It then
                            ' fails the StartRow, AccCode, AccDesc, Debit and Credit checks, which
                            ' adds 5 to iErrorCount.
                            lRow = lRow + 1

                            If IsDBStrNull(.Rows(i).Cells("SheetName").Value) = "" Then
                                .Rows(i).Cells("SheetName").ErrorText = clsError.resourcesError.GetString("InvalidCustomTBName")
                                iErrorCount = iErrorCount + 1
                            Else
                                ' 31 characters and the characters : \ / ? * [ ] are the limits
                                ' Excel places on worksheet names. % and ' are refused as well.
                                If Len(.Rows(i).Cells("SheetName").Value) > 31 Then
                                    .Rows(i).Cells("SheetName").ErrorText = "The maximum length for this field is 31"
                                    iErrorCount = iErrorCount + 1
                                End If
                                'get the string value
                                sTxt = .Rows(i).Cells("SheetName").Value
                                ' The length check and this character check write the same cell's
                                ' ErrorText. If both fail, the cell shows only the character
                                ' message, but iErrorCount still grows by 2.
                                If sTxt.Contains(":") Or sTxt.Contains("?") Or sTxt.Contains("\") _
                                    Or sTxt.Contains("/") Or sTxt.Contains("*") Or sTxt.Contains("]") _
                                    Or sTxt.Contains("[") Or sTxt.Contains("%") Or sTxt.Contains("'") Then
                                    .Rows(i).Cells("SheetName").ErrorText = clsError.resourcesError.GetString("ErrCustomTBName")
                                    iErrorCount = iErrorCount + 1
                                End If
                            End If

                            ' Uses the same zero test as the text-box overload, so 0 and anything
                            ' IsDBNumberNull turns into 0 are refused.
                            If IsDBNumberNull(.Rows(i).Cells("StartRow").Value) = 0 Then
                                .Rows(i).Cells("StartRow").ErrorText = clsError.resourcesError.GetString("StartRowZero")
                                iErrorCount = iErrorCount + 1
                            End If

                            If IsDBStrNull(.Rows(i).Cells("AccCode").Value) = "" Then
                                .Rows(i).Cells("AccCode").ErrorText = clsError.resourcesError.GetString("InvalidAccCode")
                                iErrorCount = iErrorCount + 1
                            Else
                                ' AccCode must be exactly one character, and
                                ' CheckForAlphaCharacters must find a letter in it. "A" passes,
                                ' "AB" fails on length only, and "1" fails as not a letter.
                                If Len(.Rows(i).Cells("AccCode").Value) > 1 Then
                                    .Rows(i).Cells("AccCode").ErrorText = "The maximum length for this field is 1"
                                    iErrorCount = iErrorCount + 1
                                End If
                                If Not CheckForAlphaCharacters(.Rows(i).Cells("AccCode").Value) Then
                                    .Rows(i).Cells("AccCode").ErrorText = "This field must be letters only"
                                    iErrorCount = iErrorCount + 1
                                End If
                            End If

                            ' AccDesc, Debit and Credit follow the same one-letter rule as
                            ' AccCode, each with its own message when missing. A later failing
                            ' check on the same cell replaces the earlier text.
                            If IsDBStrNull(.Rows(i).Cells("AccDesc").Value) = "" Then
                                .Rows(i).Cells("AccDesc").ErrorText = clsError.resourcesError.GetString("InvalidDescription")
                                iErrorCount = iErrorCount + 1
                            Else
                                If Len(.Rows(i).Cells("AccDesc").Value) > 1 Then
                                    .Rows(i).Cells("AccDesc").ErrorText = "The maximum length for this field is 1"
                                    iErrorCount = iErrorCount + 1
                                End If
                                If Not CheckForAlphaCharacters(.Rows(i).Cells("AccDesc").Value) Then
                                    .Rows(i).Cells("AccDesc").ErrorText = "This field must be letters only"
                                    iErrorCount = iErrorCount + 1
                                End If
                            End If

                            If IsDBStrNull(.Rows(i).Cells("Debit").Value) = "" Then
                                .Rows(i).Cells("Debit").ErrorText = clsError.resourcesError.GetString("InvalidDr")
                                iErrorCount = iErrorCount + 1
                            Else
                                If Len(.Rows(i).Cells("Debit").Value) > 1 Then
                                    .Rows(i).Cells("Debit").ErrorText = "The maximum length for this field is 1"
                                    iErrorCount = iErrorCount + 1
                                End If
                                If Not CheckForAlphaCharacters(.Rows(i).Cells("Debit").Value) Then
                                    .Rows(i).Cells("Debit").ErrorText = "This field must be letters only"
                                    iErrorCount = iErrorCount + 1
                                End If
                            End If


                            If IsDBStrNull(.Rows(i).Cells("Credit").Value) = "" Then
                                .Rows(i).Cells("Credit").ErrorText = clsError.resourcesError.GetString("InvalidCr")
                                iErrorCount = iErrorCount + 1
                            Else
                                If Len(.Rows(i).Cells("Credit").Value) > 1 Then
                                    .Rows(i).Cells("Credit").ErrorText = "The maximum length for this field is 1"
                                    iErrorCount = iErrorCount + 1
                                End If
                                If Not CheckForAlphaCharacters(.Rows(i).Cells("Credit").Value) Then
                                    .Rows(i).Cells("Credit").ErrorText = "This field must be letters only"
                                    iErrorCount = iErrorCount + 1
                                End If
                            End If

                        End If
                    Next
                End If
            End With


            ' A grid with no rows in use gets NoData. Otherwise any counted error gets FixErr on
            ' the grid control, while the detailed messages stay on the cells.
            If lRow = 0 Then
                ErrorProvider.SetError(dgDetailEntry, clsError.resourcesError.GetString("NoData"))
                gf_Validate = False
                Exit Function
            Else
                If Not iErrorCount = 0 Then
                    ErrorProvider.SetError(dgDetailEntry, clsError.resourcesError.GetString("FixErr"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' An exception ends validation as failed, even if some cells were already marked.
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Returns True as soon as any character is a letter: "1A" gives True, "12" gives False, and an
    ''' empty string skips the loop and gives False. Char.IsLetter accepts any Unicode letter, not
    ''' only A to Z. For the one-character values the grid requires, this means the character itself
    ''' is a letter.
    ''' </summary>
    Function CheckForAlphaCharacters(ByRef StringToCheck As String) As Boolean
        Dim iLoop As Integer
        For iLoop = 0 To StringToCheck.Length - 1
            If Char.IsLetter(StringToCheck.Chars(iLoop)) Then
                Return True
            End If
        Next iLoop
        Return False
    End Function
    ''' <summary>
    ''' Saves the Data Grid View (Detail Entry) into database
    ''' </summary>
    ''' <param name="dgvDetail">The Detail Entry Datagrid view to be saved</param>
    ''' <param name="sFormName">The form name used for audit trail</param>
    ''' <returns>Boolean</returns>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean
        Try

            ' The parameter objects are built once. The group code stays the same, and the other
            ' values are overwritten for each row before its insert call.
            Dim mParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim mParamEntityCode As New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
            Dim mParamStartRow As New SqlParameter("@StartRow", SqlDbType.Int)
            Dim mParamAccCode As New SqlParameter("@AccCode", SqlDbType.NVarChar, 20)
            Dim mParamAccDesc As New SqlParameter("@AccDesc", SqlDbType.NVarChar, 20)
            Dim mParamDebit As New SqlParameter("@Debit", SqlDbType.NVarChar, 20)
            Dim mParamCredit As New SqlParameter("@Credit", SqlDbType.NVarChar, 20)
            Dim mParamSheetName As New SqlParameter("@SheetName", SqlDbType.NVarChar, 100)
            ' strSP names the delete procedure first and is reassigned to the insert procedure
            ' once the delete call has run.
            Dim strSP As String = "Finproc_M_Entity_TBFormatProfile_Delete"

            ' Every database call below sits between gf_BeginTrans and gf_commitTrans. An
            ' exception from any of them reaches the Catch, which rolls back.
            clsConnection.gf_BeginTrans()

            mParamGroupCode.Value = GroupId

            'Audit Trail (Delete) when records exist
            If gf_RetrieveDeleteRecord() = 1 Then
                If gf_AuditTrialInsert(sFormName, _
                                    "", "", "", "", "", "", "", "", "", _
                                    "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_rollbackTrans()
                    Return False
                End If
            End If

            ' The delete procedure receives only the group code and runs before any insert call in
            ' the same transaction.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, _
            mParamGroupCode)

            'Audit Trail (Insert)
            If gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                ' A failed insert audit also rolls back the delete. Exit Function leaves the
                ' result at its default, False.
                clsConnection.gf_rollbackTrans()
                Exit Function
            End If

            strSP = "Finproc_M_Entity_TBFormatProfile_Insert"

            'Detail Entry Tab
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1

                        ' A row is sent when any of StartRow, AccCode, AccDesc, Debit or Credit
                        ' holds a value. Unlike the row test in gf_Validate, SheetName is not part
                        ' of this test.
                        If Not IsDBNumberNull(.Rows(i).Cells("StartRow").Value) = 0 Or _
                            Not IsDBStrNull(.Rows(i).Cells("AccCode").Value) = "" Or _
                                    Not IsDBStrNull(.Rows(i).Cells("AccDesc").Value) = "" Or _
                                        Not IsDBStrNull(.Rows(i).Cells("Debit").Value) = "" Or _
                                            Not IsDBStrNull(.Rows(i).Cells("Credit").Value) = "" Then


                            ' The hidden Fin_Entity_Main_Code bound at initialisation identifies
                            ' the company. The NVarChar parameters are sized 20 for the four
                            ' one-letter fields and 100 for the sheet name.
                            mParamEntityCode.Value = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                            mParamStartRow.Value = .Rows(i).Cells("StartRow").Value
                            mParamAccCode.Value = .Rows(i).Cells("AccCode").Value
                            mParamAccDesc.Value = .Rows(i).Cells("AccDesc").Value
                            mParamDebit.Value = .Rows(i).Cells("Debit").Value
                            mParamCredit.Value = .Rows(i).Cells("Credit").Value
                            mParamSheetName.Value = .Rows(i).Cells("SheetName").Value

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, _
                                mParamGroupCode, _
                                mParamEntityCode, _
                                mParamStartRow, _
                                mParamAccCode, _
                                mParamAccDesc, _
                                mParamDebit, _
                                mParamCredit, mParamSheetName _
                                )

                        End If

                    Next
                End If
            End With

            ' Commits only after every qualifying row has been sent, so an exception from any
            ' row's insert call rolls back the delete and the earlier inserts with it.
            clsConnection.gf_commitTrans()
            gf_SaveRecord = True

        Catch ex As Exception
            ' Rolls back before the error is reported, so the delete and any inserts already sent
            ' are not committed.
            clsConnection.gf_rollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Returns 1 when the group has at least one saved profile, and 0 otherwise. An exception is
    ''' passed on to the caller.
    ''' </summary>
    Function gf_RetrieveDeleteRecord() As Integer

        Dim dsBatch As New DataSet
        ' The result is set to 0 up front, so a result with no table or no rows returns 0.
        gf_RetrieveDeleteRecord = 0
        Dim iNoOfBatch As Integer
        Dim sSQL As String

        Try
            sSQL = "SELECT COUNT(*) as NoOfBatch FROM M_Entity_TBFormatProfile WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & GroupId & "'"

            dsBatch = clsConnection.gf_ExecuteDataset(sSQL)

            With dsBatch
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' COUNT(*) returns one row for the query, so the first row holds the
                            ' count, and any count above 0 gives 1.
                            iNoOfBatch = .Rows(0)("NoOfBatch")
                            If iNoOfBatch > 0 Then
                                gf_RetrieveDeleteRecord = 1
                            Else
                                gf_RetrieveDeleteRecord = 0
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Rethrowing lets gf_SaveRecord's Catch roll back the transaction it has open when
            ' this is called.
            Throw
        End Try

    End Function

    Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try

            Dim dsTB As New DataSet
            Dim strEntityCode As String = ""

            ' Starts as True and becomes False when the group has no saved profile rows. In that
            ' case the grid is not changed and the caller gets False.
            gf_RetrieveRecord = True

            ' All of the group's profile rows are fetched once, then searched in memory for each
            ' grid row.
            Dim strSQL As String = "SELECT * FROM M_Entity_TBFormatProfile WITH (NOLOCK) " & _
        "WHERE GroupCode = '" & GroupId & "'"

            dsTB = clsConnection.gf_ExecuteDataset(strSQL)

            With dsTB
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            gf_RetrieveRecord = False
                        End If
                    End With
                End If
            End With

            If gf_RetrieveRecord Then

                'Detail Entry Tab
                With dgvDetail
                    If Not .Rows.Count - 1 = 0 Then

                        Dim lLoop As Integer
                        Dim lLoopStart As Integer
                        Dim lLoopEnd As Integer
                        Dim rowSensSet() As DataRow

                        lLoopStart = 0
                        lLoopEnd = .Rows.Count - 1

                        For lLoop = lLoopStart To lLoopEnd

                            ' Reads the hidden company code bound by gf_IntializeForm, so that
                            ' method must have built the grid first.
                            strEntityCode = .Rows(lLoop).Cells("Fin_Entity_Main_Code").Value

                            ' DataTable.Select filters the fetched rows in memory. When several
                            ' rows match, only the first fills the grid row, and a company with no
                            ' saved row keeps its blank cells.
                            rowSensSet = dsTB.Tables(0).Select("Fin_Entity_Main_Code = '" & strEntityCode & "'")

                            If rowSensSet.Length > 0 Then
                                .Rows(lLoop).Cells("SheetName").Value = IsDBStrNull(rowSensSet(0)("SheetName"))
                                ' StartRow is passed through IsDBNumberNull and then
                                ' clsExtended.FormatNumber before display, while the text fields
                                ' pass through IsDBStrNull only.
                                .Rows(lLoop).Cells("StartRow").Value = clsExtended.FormatNumber(IsDBNumberNull(rowSensSet(0)("StartRow")), False)
                                .Rows(lLoop).Cells("AccCode").Value = IsDBStrNull(rowSensSet(0)("AccCode"))
                                .Rows(lLoop).Cells("AccDesc").Value = IsDBStrNull(rowSensSet(0)("AccDesc"))
                                .Rows(lLoop).Cells("Debit").Value = IsDBStrNull(rowSensSet(0)("Debit"))
                                .Rows(lLoop).Cells("Credit").Value = IsDBStrNull(rowSensSet(0)("Credit"))
                            End If

                        Next

                    End If
                End With
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' A failure part way through can leave some rows filled while the result is False.
            gf_RetrieveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' When the clicked column is StartRow, calls AddNumberBox on the grid; clicks on other columns
    ''' do nothing here.
    ''' </summary>
    Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer)
        Try
            With dgDetailEntry
                If .Columns(iClickColumn).Name = "StartRow" Then
                    Call dgDetailEntry.AddNumberBox(False, 0, 2)
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Validates if the user is allowed to delete/save on the form
    ''' </summary>
    ''' <param name="blnIsSave">True if user is trying to save. False if otherwise.</param>
    ''' <param name="sCode">The security code to be used in the validation</param>
    ''' <returns>Boolean</returns>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean, ByRef sCode As String) As Boolean
        Try
            ' Save requests check the save permission and all other requests check the delete
            ' permission, both for the current UserGroupId and the given code.
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(sCode, UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(sCode, UserGroupId)
            End If


        Catch ex As Exception
            ' This handler call passes False, unlike the other methods in this class, and the
            ' result is set to False so the action is not allowed.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

#End Region

End Class
