' Maintains journal rules for the current group, where each rule ties one notes template to a list
' of cell-to-account pairs. A cell is a template column code plus row code, and an account is a
' chart-of-accounts key. The gf_IntializeForm overloads fill the summary grid and lookups, build
' the six-column detail grid, and fill that grid from column and row ranges through a stored
' procedure. The gf_Validate overloads check header fields, check uniqueness against the database,
' check grid rows, and block deletion when transactions exist. gf_SaveRecord writes the header and
' then each complete detail row inside one transaction. In the detail grid each cell keeps its
' database key in Tag and its display text in Value. The last grid row is treated as the blank
' entry row, so loops stop at Rows.Count - 2.
Imports FMergeBusiness
Imports DrateTix

Public Class clsMNTAJournal
    Inherits clsData

#Region "Error Handling"
    ''' <summary>
    ''' Shared error reporter; every Catch block in the class passes its exception here instead of
    ''' rethrowing, so callers learn of failures only through the Boolean results.
    ''' </summary>
    Private gclsError As clsError = New clsError
#End Region

#Region "Data Access Layer"
    ''' <summary>
    ''' Used in gf_GetChartOfAccDesc to fetch an account's code and description by key once the user
    ''' has picked an account in the detail grid.
    ''' </summary>
    Private pclsCOALevelFour As clsCOA_LevelFour = New clsCOA_LevelFour
#End Region

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted T-SQL literal, e.g. O'Neil
    ''' becomes O''Neil; the caller still supplies the surrounding quotes.
    ''' </summary>
    Private Shared Function SqlLiteral(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' The parameterless overrides satisfy clsData; the working versions are the overloads of the
    ''' same names further down, which take the form's controls as arguments.
    ''' </summary>
    Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Overrides Function gf_IntializeForm() As Boolean

    End Function

    Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Overrides Function gf_SaveRecord() As Boolean

    End Function

    Overrides Function gf_Validate() As Boolean

    End Function

    Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                ByRef cboTemplate As FMerge_LookUp) As Boolean

        Dim dtstInitializeForm As DataSet
        Dim sSQLQuerry As String

        Try

            ' Inner join on Fin_Note, so a rule is listed only when its template header row
            ' exists; output is limited to the current group and sorted by rule code.
            sSQLQuerry = "SELECT Fin_NTFS_M_JournalCode, NTFS_M_JournalCode, NTFS_M_JournalDescription, " & _
                        "A.Fin_Note, Notes_Main_Code, " & _
                        "       Notes_Main_Description FROM M_Notes_Journal_Setup_Main A WITH (NOLOCK) " & _
                        "INNER JOIN M_Notes_Setup_Main B WITH (NOLOCK) ON " & _
                        "     A.Fin_Note = B.Fin_Note " & _
                        "WHERE A.GroupCode = '" & GroupId & "' ORDER BY NTFS_M_JournalCode"

            dtstInitializeForm = clsConnection.gf_ExecuteDataset(sSQLQuerry)

            With dgvSummary.dgvData

                ' Grid columns come from the SELECT's column names, so the Columns("...") lookups
                ' below depend on those names; renaming one in the query raises an exception that
                ' the Catch block reports.
                .DataSource = dtstInitializeForm.Tables(0)
                .Refresh()

                ' Surrogate keys stay in the bound table for row selection but are hidden from the
                ' user.
                .Columns("Fin_NTFS_M_JournalCode").Visible = False
                .Columns("Fin_Note").Visible = False
                .Columns("NTFS_M_JournalCode").HeaderText = "Journal Rule Code"
                .Columns("NTFS_M_JournalDescription").HeaderText = "Journal Rule Description"
                .Columns("Notes_Main_Code").HeaderText = "NTFS Template Code"
                .Columns("Notes_Main_Description").HeaderText = "NTFS Template Description"

            End With

            ' Only configures the lookup's query parts; nothing runs here. Fin_Note is selected so
            ' later code can read the chosen template's key through cboTemplate.Text("Fin_Note").
            With cboTemplate
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Note, Notes_Main_Code, Notes_Main_Description " & _
                                    "FROM M_Notes_Setup_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Notes_Main_Code"
                .ReturnValue = "Notes_Main_Description"
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the detail grid's columns in a fixed order. Indexes 0 to 5 are relied on by
    ''' gf_DatagridLookupColumnTB and gf_GetChartOfAccDesc, and the names are relied on by
    ''' validation, range fill, save and retrieve.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef dgvDetail As FMerge_DataGridViewEntry) As Boolean
        Try

            With dgvDetail
                ' Rows are cleared before columns so a rebuild, as in gf_RetrieveRecord, always
                ' starts from an empty grid.
                .Rows.Clear()
                .Columns.Clear()

                ' Hidden column; its Tag holds the template row code that gf_SaveRecord sends as
                ' @Row_Code.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Row_Code"
                .Columns(0).Name = "Row_Code"
                .Columns(0).Tag = "Row_Code"
                .Columns(0).Visible = False

                ' Hidden column; its Tag holds the template column code that gf_SaveRecord sends
                ' as @Column_Code.
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Column_Code"
                .Columns(1).Name = "Column_Code"
                .Columns(1).Tag = "Column_Code"
                .Columns(1).Visible = False

                ' Both cell columns carry the Tag "Fin_Code", the key field name passed to
                ' AddLookupData. Either column therefore yields the same "Column|Row" key in the
                ' cell Tag.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Cell"
                .Columns(2).Name = "Cell"
                .Columns(2).Tag = "Fin_Code"
                ' Widths scale with header length: "Cell" is 4 characters, giving 32; "Cell
                ' Description" is 16 × 35 = 560; "Account Code" is 12 × 20 = 240; "Description" is
                ' 11 × 28 = 308.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 8

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Cell Description"
                .Columns(3).Name = "CellDescription"
                .Columns(3).Tag = "Fin_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 35


                ' Both account columns carry the Tag "Fin_COA_Code", so either one stores the
                ' account key in the cell Tag and shows code or description in Value.
                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Account Code"
                .Columns(4).Name = "Code"
                .Columns(4).Tag = "Fin_COA_Code"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 20

                .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(5).HeaderText = "Description"
                .Columns(5).Name = "Description"
                .Columns(5).Tag = "Fin_COA_Code"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 28


            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    Overloads Function gf_IntializeForm(ByRef sFinNote As String, _
                              ByRef cboColumnFrom As FMerge_LookUp, _
                              ByRef cboColumnTo As FMerge_LookUp, _
                              ByRef cboRowFrom As FMerge_LookUp, _
                              ByRef cboRowTo As FMerge_LookUp, _
                              ByRef cboAccountRow As FMerge_LookUp) As Boolean
 
        Try

            ' Column range lookups go through the private overload with bIsColumn True and row
            ' range lookups with False, so both ends of a range offer the same filtered list.
            gf_IntializeForm(True, sFinNote, cboColumnFrom)
            gf_IntializeForm(True, sFinNote, cboColumnTo)

            gf_IntializeForm(False, sFinNote, cboRowFrom)
            gf_IntializeForm(False, sFinNote, cboRowTo)

            '---New Combo
            With cboAccountRow
                .ConnectionString = clsConnection.strConnection

                ' Lists distinct rows of the template that also have a matching Detail_Extra entry
                ' on note, column and row. The leading semicolon ends any earlier statement, as
                ' T-SQL requires before WITH. Row_Code is aliased as Fin_Code to give the lookup a
                ' key column.
                .SetQuerry = ";WITH tblTemp(Row_Code, Row_Description) AS " & _
                             " ( " & _
                             "   SELECT DISTINCT Row_Code, Row_Description " & _
                             "   FROM M_Notes_Setup_Detail_Rows A WITH (NOLOCK) INNER JOIN M_Notes_Setup_Detail_Extra B WITH (NOLOCK) ON " & _
                             "        A.Fin_Note = B.Fin_Note And A.Fin_Note_Column = B.Fin_Note_Column And A.Fin_Note_Rows = B.Fin_Note_Rows " & _
                             "   WHERE A.Fin_Note = '" & SqlLiteral(sFinNote) & "' " & _
                             "  ) " & _
                             "SELECT Row_Code AS Fin_Code, Row_Code, Row_Description " & _
                             "FROM tblTemp"

                ' The filter lives inside the CTE, so the separate WHERE part stays empty.
                .WhereClause = ""
                ' Sorted numerically so "10" follows "9" rather than "1"; any Row_Code that cannot
                ' be cast to a number makes the query fail.
                .OrderBy = "ORDER BY CAST(Row_Code AS NUMERIC(22,0))"
                .ReturnValue = "Row_Code"
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try


    End Function

    '--------------TEMPLATES INFO-------------------------
    Private Overloads Function gf_IntializeForm(ByRef bIsColumn As Boolean, _
                                  ByRef sFinNote As String, _
                                  ByRef cboObj As FMerge_LookUp) As Boolean
        ' Sets up one range lookup for a template, with columns or rows chosen by bIsColumn. Both
        ' branches use the same row and column filters as the cell lookup in
        ' gf_DatagridLookupColumnTB.
        Try
            '---New Combo
            With cboObj
                .ConnectionString = clsConnection.strConnection

                If bIsColumn = True Then
                    .SetQuerry = "SELECT Fin_Note_Column, Column_Code, Column_Description " & _
                                 "FROM M_Notes_Setup_Detail_Columns WITH (NOLOCK) "
                    ' Text comparison on the lower-cased code: "a" itself and anything sorting
                    ' before it are left out, while "b" or "c" are listed.
                    .WhereClause = "WHERE Fin_Note = '" & SqlLiteral(sFinNote) & "' AND LOWER(Column_Code) > 'a'"
                    .OrderBy = "ORDER BY Column_Code"

                    .ReturnValue = "Column_Code"
                Else
                    ' CAST(Row_Code) > '6' compares numerically after implicit conversion, so rows
                    ' 1 to 6 are left out and 7 onward are listed.
                    .SetQuerry = ";WITH tblTemp(Row_Code, Row_Description) AS " & _
                                 " ( " & _
                                 "   SELECT DISTINCT Row_Code, Row_Description FROM M_Notes_Setup_Detail_Rows WITH (NOLOCK) " & _
                                 "   WHERE Fin_Note = '" & SqlLiteral(sFinNote) & "' AND CAST(Row_Code AS NUMERIC(22,0)) > '6' " & _
                                 "  ) " & _
                                 "SELECT Row_Code AS Fin_Code, Row_Code, Row_Description " & _
                                 "FROM tblTemp"
                    .WhereClause = ""
                    .OrderBy = "ORDER BY CAST(Row_Code AS NUMERIC(22,0))"
                    .ReturnValue = "Row_Code"
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

#Region "Validation"

    ''' <summary>
    ''' Fills the detail grid from the chosen template and ranges. It validates first, then calls
    ''' the stored procedure, drops grid rows that repeat a returned cell/account pair, and writes
    ''' the returned rows after the existing ones. Returns True only when every step finished
    ''' without an exception.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                              ByRef cboTemplate As FMerge_LookUp, _
                                ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                ByRef cboColumnFrom As FMerge_LookUp, _
                                ByRef cboColumnTo As FMerge_LookUp, _
                                ByRef cboRowFrom As FMerge_LookUp, _
                                ByRef cboRowTo As FMerge_LookUp, _
                                ByRef cboAccountRow As FMerge_LookUp) As Boolean

        Dim dtblTemplateInfo As DataTable
        Dim ctr As Integer
        Dim dtstDetail As DataSet
        Dim adp As SqlClient.SqlParameter
        Dim adp2 As SqlClient.SqlParameter
        Dim adp3 As SqlClient.SqlParameter
        Dim adp4 As SqlClient.SqlParameter
        Dim adp5 As SqlClient.SqlParameter
        Dim adp6 As SqlClient.SqlParameter
        Dim adp7 As SqlClient.SqlParameter
        Dim sSPNameInitialize As Object
        Dim row As DataGridViewRow
        Dim ctr2 As Integer


        Try

            ' Set to False first so any early Exit Function below reports failure.
            gf_IntializeForm = False

            ' Each validator clears the ErrorProvider on entry, so only the message of the check
            ' that fails stays visible.
            If Not gf_Validate(ErrorProvider, cboTemplate) Then Exit Function
            If Not gf_Validate(ErrorProvider, cboColumnFrom, cboColumnTo, _
                                cboRowFrom, cboRowTo, cboAccountRow) Then Exit Function

            dtstDetail = New DataSet
            dtblTemplateInfo = New DataTable

            ' The procedure name is held in a variable and passed with the seven parameters below,
            ' whose names must match the procedure's parameter list.
            sSPNameInitialize = "Movement_MNTAJournal_InitializeResult"

            '==========================================================================
            'For Journal Template Section
            '==========================================================================
            '@GroupCode, @Fin_Note, @FromColumnCode, @ToColumnCode, @FromRowCode, @ToRowCode, @AccountRowCode

            adp = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            adp2 = New SqlClient.SqlParameter("@Fin_Note", SqlDbType.Int)
            adp3 = New SqlClient.SqlParameter("@FromColumnCode", SqlDbType.NVarChar, 20)
            adp4 = New SqlClient.SqlParameter("@ToColumnCode", SqlDbType.NVarChar, 20)
            adp5 = New SqlClient.SqlParameter("@FromRowCode", SqlDbType.NVarChar, 20)
            adp6 = New SqlClient.SqlParameter("@ToRowCode", SqlDbType.NVarChar, 20)
            adp7 = New SqlClient.SqlParameter("@AccountRowCode", SqlDbType.NVarChar, 20)

            adp.Value = GroupId
            ' Sends the template's hidden Fin_Note key, not its displayed description.
            adp2.Value = cboTemplate.Text("Fin_Note")
            ' Range bounds are trimmed text codes, the same values gf_Validate compared for order.
            adp3.Value = Trim(cboColumnFrom.Text)
            adp4.Value = Trim(cboColumnTo.Text)
            adp5.Value = Trim(cboRowFrom.Text)
            adp6.Value = Trim(cboRowTo.Text)
            adp7.Value = Trim(cboAccountRow.Text)

            dtstDetail = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPNameInitialize, adp, adp2, adp3, adp4, adp5, adp6, adp7)

            If dtstDetail.Tables.Count > 0 Then
                If dtstDetail.Tables(0).Rows.Count > 0 Then

                    ' ToTable(True, ...) keeps only distinct Cell / Fin_COA_Code pairs, so each
                    ' returned pair is matched against the grid once.
                    dtblTemplateInfo = dtstDetail.Tables(0).DefaultView.ToTable(True, "Cell", "Fin_COA_Code")

                    With dtblTemplateInfo
                        If .Rows.Count > 0 Then
                            For ctr = 0 To .Rows.Count - 1
                                If dgvDetails.Rows.Count > 0 Then
                                    ' Walks the grid backwards because RemoveAt shifts every later
                                    ' row up one. Removing row 3 of 5 leaves rows 0 to 2 still
                                    ' unvisited at their old indexes.
                                    For ctr2 = dgvDetails.Rows.Count - 1 To 0 Step -1
                                        ' Only rows that already have both a cell key and an
                                        ' account key are candidates, so the blank entry row and
                                        ' half-filled rows are kept.
                                        If clsExtended.IsDBStrNull(dgvDetails.Rows(ctr2).Cells("Cell").Tag) > "" And _
                                        clsExtended.IsDBStrNull(dgvDetails.Rows(ctr2).Cells("Code").Tag) > "" Then

                                            ' The cell is matched on displayed text, ignoring case
                                            ' ("B7" equals "b7"). The account is matched on the
                                            ' key in the Code Tag.
                                            If .Rows(ctr)("Cell").ToString.ToLower() = clsExtended.IsDBStrNull(dgvDetails.Rows(ctr2).Cells("Cell").Value).ToLower() And _
                                                .Rows(ctr)("Fin_COA_Code") = clsExtended.IsDBNumberNull(dgvDetails.Rows(ctr2).Cells("Code").Tag) Then

                                                dgvDetails.Rows.RemoveAt(ctr2)

                                            End If

                                        End If
                                    Next
                                End If
                            Next

                        End If
                    End With
                    ' Picks ctr, the index of the first row to overwrite. With only the entry row,
                    ' one row is added and writing starts at 0. Otherwise the last real row (Count
                    ' - 2) is reused when blank; when it has a cell or account key, a new row is
                    ' added and ctr moves to the new Count - 2.
                    With dgvDetails
                        If .Rows.Count = 1 Then

                            .Rows.Add()
                            ctr = 0
                        Else
                            ctr = .Rows.Count - 2

                            If clsExtended.IsDBStrNull(.Rows(ctr).Cells("Cell").Tag) > "" Then
                                .Rows.Add()
                                ctr = .Rows.Count - 2
                            ElseIf clsExtended.IsDBStrNull(.Rows(ctr).Cells("Code").Tag) > "" Then
                                .Rows.Add()
                                ctr = .Rows.Count - 2
                            End If

                        End If

                    End With
                End If
            End If

            '-----------------Assigning of Return of records from DB to  DataGridView

            With dtstDetail
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For i = 0 To .Rows.Count - 1

                                ' Writes returned row i into grid row ctr. For example, with 4
                                ' grid rows and ctr = 2, the first result goes to row 2; adding a
                                ' row makes 5 rows and ctr becomes 3.
                                row = dgvDetails.Rows(ctr)

                                ' Each pair of columns gets the key in Tag and display text in
                                ' Value, the same layout that gf_RetrieveRecord and
                                ' gf_GetChartOfAccDesc produce.
                                row.Cells("Row_Code").Tag = .Rows(i)("Row_Code")
                                row.Cells("Row_Code").Value = .Rows(i)("Row_Code")

                                row.Cells("Column_Code").Tag = .Rows(i)("Column_Code")
                                row.Cells("Column_Code").Value = .Rows(i)("Column_Code")

                                row.Cells("Cell").Tag = .Rows(i)("Fin_Code")
                                row.Cells("Cell").Value = .Rows(i)("Cell")

                                row.Cells("CellDescription").Tag = .Rows(i)("Fin_Code")
                                row.Cells("CellDescription").Value = .Rows(i)("CellDescription")

                                row.Cells("Code").Tag = .Rows(i)("Fin_COA_Code")
                                row.Cells("Code").Value = .Rows(i)("COA_Code")

                                row.Cells("Description").Tag = .Rows(i)("Fin_COA_Code")
                                row.Cells("Description").Value = .Rows(i)("Level4")

                                ' No row is added after the last result, so no blank row is left
                                ' above the entry row.
                                If i <> .Rows.Count - 1 Then
                                    dgvDetails.Rows.Add()
                                End If

                                ' Count - 2 is always the row just added, because the entry row
                                ' stays last.
                                ctr = dgvDetails.Rows.Count - 2

                            Next


                        End If
                    End With


                End If
            End With
            gf_IntializeForm = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_IntializeForm = False
        End Try
    End Function

    ''' <summary>
    ''' Requires a template choice; used alone by range fill and as the first step of full
    ''' validation.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                       ByRef cboTemplate As FMerge_LookUp) As Boolean


        Try

            ErrorProvider.Clear()

            '=======================================================================================
            'Template Code   -For Mapping Purpose
            '=======================================================================================

            If cboTemplate.Text.Trim() = "" Then
                ErrorProvider.SetError(cboTemplate, clsError.resourcesError.GetString("InvalidJournalTemplateCode"))

                Return False
            End If

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Checks that both ends of the column and row ranges are filled, that From does not exceed To,
    ''' and that an account row is chosen. It stops at the first failure with the error on that
    ''' control.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                  ByRef cboColumnFrom As FMerge_LookUp, _
                                    ByRef cboColumnTo As FMerge_LookUp, _
                                    ByRef cboRowFrom As FMerge_LookUp, _
                                    ByRef cboRowTo As FMerge_LookUp, _
                                   ByRef cboAccountRow As FMerge_LookUp) As Boolean
        Try

            ErrorProvider.Clear()

            If cboColumnFrom.Text.Trim() = "" Then
                ErrorProvider.SetError(cboColumnFrom, clsError.resourcesError.GetString("NoFromColumn"))

                Return False
            End If
            If cboColumnTo.Text.Trim() = "" Then
                ErrorProvider.SetError(cboColumnTo, clsError.resourcesError.GetString("NoToColumn"))

                Return False
            End If

            ' Column bounds are ordered as text through IsDBStrNull. From "C" with To "B" is
            ' rejected; with multi-letter codes "AA" sorts before "B".
            If clsExtended.IsDBStrNull(cboColumnFrom.Text) > clsExtended.IsDBStrNull(cboColumnTo.Text) Then
                ErrorProvider.SetError(cboColumnTo, clsError.resourcesError.GetString("InvalidToColumn"))

                Return False
            End If


            If cboRowFrom.Text.Trim() = "" Then
                ErrorProvider.SetError(cboRowFrom, clsError.resourcesError.GetString("NoFromRow"))

                Return False
            End If
            If cboRowTo.Text.Trim() = "" Then
                ErrorProvider.SetError(cboRowTo, clsError.resourcesError.GetString("NoToRow"))

                Return False
            End If


            ' Row bounds go through IsDBNumberNothing before comparing, unlike the column bounds
            ' above.
            If clsExtended.IsDBNumberNothing(cboRowFrom.Text) > clsExtended.IsDBNumberNothing(cboRowTo.Text) Then
                ErrorProvider.SetError(cboRowTo, clsError.resourcesError.GetString("InvalidToRow"))

                Return False
            End If


            If cboAccountRow.Text.Trim() = "" Then
                ErrorProvider.SetError(cboAccountRow, clsError.resourcesError.GetString("NoAccountCodeRow"))

                Return False
            End If


            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Full check before saving. Code and description must be filled, a template chosen, code and
    ''' description unused by other rules, and the template free. The grid must then hold at least
    ''' one row, no half-filled rows and no repeated cell/account pair.
    ''' </summary>
    Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                         ByRef txtNTAJournalRuleCode As FMerge_TextBox, _
                                ByRef txtDescription As FMerge_TextBox, _
                                ByRef cboTemplate As FMerge_LookUp, _
                                ByRef sFinCode As String, _
                                   ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                   ByRef TabControlDetail As TabControl) As Boolean

        Try
            ' Starts True, so reaching the end without a failed check reports success.
            gf_Validate = True

            ErrorProvider.Clear()


            '=======================================================================================
            'Journal Code  -For Mapping Purpose
            '=======================================================================================
            If txtNTAJournalRuleCode.Text.Trim() = "" Then

                ErrorProvider.SetError(txtNTAJournalRuleCode, clsError.resourcesError.GetString("InvalidCode"))

                Return False

            End If
            '=======================================================================================
            'Journal Description of mapping
            '=======================================================================================
            If txtDescription.Text.Trim() = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))

                Return False
            End If

            '=======================================================================================
            'Template Code   -For Mapping Purpose
            '=======================================================================================

            If Not gf_Validate(ErrorProvider, cboTemplate) Then
                gf_Validate = False
                Exit Function
            End If

            ' iType 0 checks the rule code and 1 the description. sFinCode is the record being
            ' edited, so it is excluded from the search.
            If Not gf_Validate(ErrorProvider, txtNTAJournalRuleCode, sFinCode, 0) Then
                gf_Validate = False
                Exit Function
            End If

            If Not gf_Validate(ErrorProvider, txtDescription, sFinCode, 1) Then
                gf_Validate = False
                Exit Function
            End If

            '=======================================================================================
            'NTFS Template Code
            '=======================================================================================
            If Not gf_Validate(ErrorProvider, cboTemplate, sFinCode) Then
                gf_Validate = False
                Exit Function
            End If

            '=======================================================================================
            'For Template Info
            '=======================================================================================
            With dgvDetails
                If .Rows.Count > 0 Then
                    ' A count of one means only the entry row exists, i.e. no rules were entered.
                    If .Rows.Count <= 1 Then
                        ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("NoNTFSJournalRule"))
                        TabControlDetail.SelectedTab = TabControlDetail.TabPages(1)
                        Return False
                    Else

                        Dim iError As Integer = 0
                        Dim ctr As Integer
                        Dim ctr2 As Integer


                        '---------Empty Account and Cell Validation-----------------

                        For ctr = 0 To .Rows.Count - 2

                            If clsExtended.IsDBStrNull(.Rows(ctr).Cells("Cell").Tag) > "" Then
                                If clsExtended.IsDBStrNull(.Rows(ctr).Cells("Code").Tag) = "" Then
                                    .Rows(ctr).Cells("Code").ErrorText = clsError.resourcesError.GetString("TrxJournalAccCode")
                                    iError = iError + 1
                                End If
                            End If

                            If clsExtended.IsDBStrNull(.Rows(ctr).Cells("Code").Tag) > "" Then
                                If clsExtended.IsDBStrNull(.Rows(ctr).Cells("Cell").Tag) = "" Then
                                    .Rows(ctr).Cells("Cell").ErrorText = clsError.resourcesError.GetString("TrxJournalCell")
                                    iError = iError + 1
                                End If
                            End If
                        Next

                        If iError > 0 Then
                            ' Tab index 1 is brought forward so the marked grid cells are visible.
                            TabControlDetail.SelectedTab = TabControlDetail.TabPages(1)
                            Return False
                        End If

                        '----------Duplicate NCOA Validation----------------
                        iError = 0

                        ' Compares every pair of real rows on cell key and account key, and only
                        ' the earlier row of a pair is marked. Rows with no cell key are not
                        ' compared, as saving skips them.
                        For ctr = 0 To .Rows.Count - 2
                            Try
                                For ctr2 = .Rows.Count - 2 To ctr + 1 Step -1

                                    ' Matches on Tag keys, not display text, so two rows naming
                                    ' the same cell and account are caught even when typed
                                    ' differently.
                                    If clsExtended.IsDBStrNull(.Rows(ctr).Cells("Cell").Tag) > "" And _
                                        clsExtended.IsDBStrNull(.Rows(ctr).Cells("Cell").Tag) = clsExtended.IsDBStrNull(.Rows(ctr2).Cells("Cell").Tag) And _
                                        clsExtended.IsDBStrNull(.Rows(ctr).Cells("Code").Tag) = clsExtended.IsDBStrNull(.Rows(ctr2).Cells("Code").Tag) Then

                                        .Rows(ctr).Cells("Cell").ErrorText = clsError.resourcesError.GetString("DuplicateCellNCOA")
                                        iError = iError + 1
                                    End If
                                Next
                            Catch ex As Exception

                            End Try
                        Next

                        If iError > 0 Then
                            TabControlDetail.SelectedTab = TabControlDetail.TabPages(1)
                            Return False
                        End If

                    End If
                Else
                    ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("NoNTFSJournalRule"))
                    TabControlDetail.SelectedTab = TabControlDetail.TabPages(1)
                    Return False

                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Searches the group's journal headers for the same code (iType 0) or description (any other
    ''' value). Any row found means the value is taken.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef txtCodeOrDescription As FMerge_TextBox, _
                                ByRef sFinCode As String, _
                                ByRef iType As Integer) As Boolean
        Dim dtstDetail As DataSet
        Dim sSQLQuerry As String
        Dim sCodeOrDescription As String

        Try
            gf_Validate = True

            ErrorProvider.Clear()
            '----------------------------------------------------------------------------------
            'Validation for   Multiple Entry
            '----------------------------------------------------------------------------------

            sCodeOrDescription = txtCodeOrDescription.Text

            ' Quotes are doubled by hand here, the same transformation SqlLiteral applies.
            sCodeOrDescription = sCodeOrDescription.Replace("'", "''")

            If iType = 0 Then
                sSQLQuerry = "SELECT * FROM M_Notes_Journal_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & intGroupId & "' AND " & _
                             "NTFS_M_JournalCode = '" & sCodeOrDescription & "'"
            Else
                sSQLQuerry = "SELECT * FROM M_Notes_Journal_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & intGroupId & "' AND " & _
                            "NTFS_M_JournalDescription = '" & sCodeOrDescription & "'"
            End If

            ' When editing, the current rule's own row is excluded. For a new rule sFinCode is
            ' empty, so every match counts.
            If sFinCode <> "" Then
                sSQLQuerry = sSQLQuerry & " AND Fin_NTFS_M_JournalCode <> '" & SqlLiteral(sFinCode) & "'"
            End If

            dtstDetail = clsConnection.gf_ExecuteDataset(sSQLQuerry)

            With dtstDetail
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                ErrorProvider.SetError(txtCodeOrDescription, clsError.resourcesError.GetString("InvalidCodeUsed"))
                            Else
                                ErrorProvider.SetError(txtCodeOrDescription, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                            End If

                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False

        End Try

    End Function

    ''' <summary>
    ''' Fails when any other rule of the group already points at the chosen template's Fin_Note.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                           ByRef cboTemplate As FMerge_LookUp, _
                            ByRef sFinCode As String) As Boolean
        Dim dtstDetail As DataSet
        Dim sSQLQuerry As String

        Try
            gf_Validate = True

            ErrorProvider.Clear()
            '----------------------------------------------------------------------------------
            'Validation for   Multiple Entry
            '----------------------------------------------------------------------------------

            sSQLQuerry = "SELECT * FROM M_Notes_Journal_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & intGroupId & "' AND " & _
                         "Fin_Note = '" & SqlLiteral(cboTemplate.Text("Fin_Note")) & "'"

            ' Same self-exclusion as the code and description check, so re-saving an existing rule
            ' with its own template passes.
            If sFinCode <> "" Then
                sSQLQuerry = sSQLQuerry & " AND Fin_NTFS_M_JournalCode <> '" & SqlLiteral(sFinCode) & "'"
            End If

            dtstDetail = clsConnection.gf_ExecuteDataset(sSQLQuerry)

            With dtstDetail
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(cboTemplate, clsError.resourcesError.GetString("InvalidNTFSTemplateUsed"))

                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False

        End Try

    End Function

    ''' <summary>
    ''' Deletion check: True when sFinCode is empty. False, after a message box, when any
    ''' Trx_Notes_JournalDetail row references this rule.
    ''' </summary>
    Overloads Function gf_Validate(ByRef sFinCode As String) As Boolean
        Dim dtstDetail As DataSet
        Dim sSQLQuerry As String
        Dim sError As String

        Try
            gf_Validate = True


            '----------------------------------------------------------------------------------
            'Validation for Deletion of Detail
            '----------------------------------------------------------------------------------
            If sFinCode = "" Then Exit Function

            dtstDetail = New DataSet

            sSQLQuerry = "SELECT * FROM Trx_Notes_JournalDetail WITH (NOLOCK) WHERE Fin_NTFS_M_JournalCode = '" & SqlLiteral(sFinCode) & "'"
            dtstDetail = clsConnection.gf_ExecuteDataset(sSQLQuerry)

            With dtstDetail
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            sError = "System detected that there are transaction records exists for this selected NTFS Journal setup rule. " & vbCrLf & _
                                     "You are not allowed to delete this selected NTFS Journal setup rule."

                            gclsError.gf_ErrorHandler(sError, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function
#End Region
#Region "Datagrid related function handlers"

    '--------------Datagridview---------------------------

    Sub gf_DatagridLookupColumnTB(ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                  ByRef iClickColumn As Integer, _
                                    ByRef sFinNote As String)

        ' gf_DatagridLookupColumnTB attaches a lookup list to the clicked detail column. Columns 2
        ' and 3 list template cells, columns 4 and 5 list group accounts, and other indexes do
        ' nothing. The column's Tag names the key field and sField the displayed field.
        Dim sField As String
        Dim sSQLQuerry As String
        Dim sWhere As String

        Try

            sWhere = ""

            Select Case iClickColumn

                Case 2, 3
                    ' Builds the cell key as "Column|Row" and the cell text by concatenation.
                    ' Column "B" with row "7" gives Fin_Code "B|7", Cell "B7" and CellDescription
                    ' "column text | row text".
                    sSQLQuerry = "SELECT CAST(B.Column_Code AS NVARCHAR(20)) + '|' + CAST(Row_Code AS NVARCHAR(20)) AS Fin_Code, " & _
                        "       Column_Code + Row_Code AS Cell, Column_Description + ' | ' + Row_Description AS CellDescription " & _
                        "FROM M_Notes_Setup_Detail_Rows A WITH (NOLOCK) INNER JOIN M_Notes_Setup_Detail_Columns B WITH (NOLOCK) ON " & _
                        "     A.Fin_Note = B.Fin_Note And A.Fin_Note_Column = B.Fin_Note_Column " & _
                        "WHERE A.Fin_Note = '" & SqlLiteral(sFinNote) & "' AND CAST(Row_Code AS NUMERIC(22,0)) > '6' AND LOWER(Column_Code) > 'a' " & _
                        "ORDER BY Column_Code, CAST(Row_Code AS NUMERIC(22,0))"

                    If iClickColumn = 2 Then
                        sField = "Cell"
                    Else
                        sField = "CellDescription"
                    End If

                    Call dgvDetails.AddLookupData(CStr(dgvDetails.Columns(iClickColumn).Tag), clsConnection.strConnection, sSQLQuerry, sWhere, sField, , "TortaLio", "W_NTA_TemplateSetup", True)

                Case 4, 5
                    ' Inner joins through all four chart levels, so a level-four account is listed
                    ' only when its full chain up to level one exists.
                    sSQLQuerry = "SELECT Fin_COA_Code, COA_Code As [Account], M_COA_LevelFour.Description  " & _
                                        "FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                                        "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                                        "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                                        "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                                        "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                                        "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code "

                    ' Limited to the current group and excludes the account whose key equals
                    ' clsData.gCurrentPL. ORDER BY rides at the end of the WHERE text, so any
                    ' added condition must go before it.
                    sWhere = "WHERE M_COA_LevelFour.GroupCode='" & clsData.GroupId & "' AND " & _
                              "      Fin_COA_Code<> " & clsData.gCurrentPL & _
                              " ORDER BY CAST(COA_Code AS NUMERIC) "

                    If iClickColumn = 4 Then
                        sField = "Account"
                    Else
                        sField = "Description"
                    End If

                    Call dgvDetails.AddLookupData(CStr(dgvDetails.Columns(iClickColumn).Tag), clsConnection.strConnection, sSQLQuerry, sWhere, sField, , "ObreRix", "M_COA_LevelFour", True)
            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Runs after the user edits a lookup cell in column iCol. It resolves the cell's key in Tag
    ''' and fills the partner column with the matching code or description. For cells it also fills
    ''' the hidden Row_Code and Column_Code that saving needs.
    ''' </summary>
    Sub gf_GetChartOfAccDesc(ByRef dgvDetails As FMerge_DataGridViewEntry, _
                             ByRef iCol As Integer, _
                            ByRef cboTemplate As FMerge_LookUp)

        Dim dtstDetail As DataSet
        Dim sSQLQuerry As String

        Try

            dtstDetail = New DataSet

            With dgvDetails

                ' A cleared value also clears the key, so the row counts as empty for validation
                ' and save.
                If clsExtended.IsDBStrNull(.SelectedCells(0).Value) = "" Then
                    .SelectedCells(0).Tag = ""
                Else

                    ' Only acts when a key is present, i.e. a value was picked from the lookup;
                    ' text typed without a pick leaves the row untouched.
                    If clsExtended.IsDBStrNull(.SelectedCells(0).Tag) > "" Then

                        Select Case iCol
                            Case 2, 3       '----- Entry Info- Cell
                                ' Looks the picked cell up again by its "Column|Row" key to
                                ' recover the separate column and row codes.
                                sSQLQuerry = "SELECT Column_Code, Row_Code, CAST(B.Column_Code AS NVARCHAR(20)) + '|' + CAST(Row_Code AS NVARCHAR(20)) AS Fin_Code, " & _
                                                "       Column_Code + Row_Code AS Cell, Column_Description + ' | ' + Row_Description AS CellDescription " & _
                                                "FROM M_Notes_Setup_Detail_Rows A WITH (NOLOCK) INNER JOIN M_Notes_Setup_Detail_Columns B WITH (NOLOCK) ON " & _
                                                "     A.Fin_Note = B.Fin_Note And A.Fin_Note_Column = B.Fin_Note_Column " & _
                                                "WHERE CAST(Row_Code AS NUMERIC(22,0)) > '6' AND LOWER(Column_Code) > 'a' AND " & _
                                                "      A.Fin_Note = '" & SqlLiteral(cboTemplate.Text("Fin_Note")) & "' AND " & _
                                                "      B.Fin_Note = '" & SqlLiteral(cboTemplate.Text("Fin_Note")) & "' AND " & _
                                                "      CAST(Column_Code AS NVARCHAR(20)) + '|' + " & _
                                                "      CAST(Row_Code AS NVARCHAR(20)) = '" & SqlLiteral(dgvDetails.Item(dgvDetails.SelectedCells(0).ColumnIndex, dgvDetails.SelectedCells(0).RowIndex).Tag) & "'"

                                dtstDetail = clsConnection.gf_ExecuteDataset(sSQLQuerry)

                                ' Row code goes to hidden column 0 and column code to hidden
                                ' column 1, the sources of @Row_Code and @Column_Code at save
                                ' time.
                                dgvDetails.Item(0, dgvDetails.SelectedCells(0).RowIndex).Tag = dtstDetail.Tables(0).Rows(0)("Row_Code").ToString
                                dgvDetails.Item(0, dgvDetails.SelectedCells(0).RowIndex).Value = dtstDetail.Tables(0).Rows(0)("Row_Code").ToString

                                dgvDetails.Item(1, dgvDetails.SelectedCells(0).RowIndex).Tag = dtstDetail.Tables(0).Rows(0)("Column_Code").ToString
                                dgvDetails.Item(1, dgvDetails.SelectedCells(0).RowIndex).Value = dtstDetail.Tables(0).Rows(0)("Column_Code").ToString

                                Select Case iCol
                                    Case 2      '---------------CellDescription
                                        dgvDetails.Item(3, dgvDetails.SelectedCells(0).RowIndex).Tag = dtstDetail.Tables(0).Rows(0)("Fin_Code").ToString
                                        dgvDetails.Item(3, dgvDetails.SelectedCells(0).RowIndex).Value = dtstDetail.Tables(0).Rows(0)("CellDescription").ToString

                                    Case 3      '---------------Cell
                                        dgvDetails.Item(2, dgvDetails.SelectedCells(0).RowIndex).Tag = dtstDetail.Tables(0).Rows(0)("Fin_Code").ToString
                                        dgvDetails.Item(2, dgvDetails.SelectedCells(0).RowIndex).Value = dtstDetail.Tables(0).Rows(0)("Cell").ToString

                                End Select

                            Case 4, 5       '----- Entry Info- Account
                                ' Uses the account key from the selected cell's Tag; only the
                                ' first returned row is read.
                                dtstDetail = pclsCOALevelFour.gf_RetrieveRecord(dgvDetails.Item(dgvDetails.SelectedCells(0).ColumnIndex, dgvDetails.SelectedCells(0).RowIndex).Tag, "All")

                                Select Case iCol
                                    Case 4      '---------------Description
                                        dgvDetails.Item(5, dgvDetails.SelectedCells(0).RowIndex).Tag = dtstDetail.Tables(0).Rows(0)("Fin_COA_Code").ToString
                                        dgvDetails.Item(5, dgvDetails.SelectedCells(0).RowIndex).Value = dtstDetail.Tables(0).Rows(0)("Description").ToString

                                    Case 5      '---------------Code
                                        dgvDetails.Item(4, dgvDetails.SelectedCells(0).RowIndex).Tag = dtstDetail.Tables(0).Rows(0)("Fin_COA_Code").ToString
                                        dgvDetails.Item(4, dgvDetails.SelectedCells(0).RowIndex).Value = dtstDetail.Tables(0).Rows(0)("COA_Code").ToString

                                End Select

                        End Select
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            ' Any failure, including no matching row, wipes the selected cell's key and text, so
            ' no stale key stays in the grid.
            If dgvDetails.SelectedCells.Count > 0 Then
                dgvDetails.SelectedCells(0).Tag = ""
                dgvDetails.SelectedCells(0).Value = ""
            End If
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Saves header and details in one transaction. An empty sFinCode inserts a new header and
    ''' reads its key back; otherwise the existing header is updated. The detail rows are then
    ''' inserted, and any failure rolls the whole save back.
    ''' </summary>
    Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                ByRef txtNTAJournalRuleCode As FMerge_TextBox, _
                                ByRef txtDescription As FMerge_TextBox, _
                                ByRef cboTemplate As FMerge_LookUp, _
                                ByRef dgvDetail As FMerge_DataGridViewEntry) As Boolean

        Dim adp As SqlClient.SqlParameter
        Dim adp2 As SqlClient.SqlParameter
        Dim adp3 As SqlClient.SqlParameter
        Dim adp4 As SqlClient.SqlParameter
        Dim adp5 As SqlClient.SqlParameter
        Dim adp6 As SqlClient.SqlParameter
        Dim sSPNameInsert As String
        Dim sFinNTFSJournalCode As String

        Try

            gf_SaveRecord = True
            adp = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            adp2 = New SqlClient.SqlParameter("@NTFS_M_JournalCode", SqlDbType.NVarChar, 20)
            adp3 = New SqlClient.SqlParameter("@NTFS_M_JournalDescription", SqlDbType.NVarChar, 100)
            adp4 = New SqlClient.SqlParameter("@Fin_Note", SqlDbType.Int)
            adp5 = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            adp6 = New SqlClient.SqlParameter("@Fin_NTFSMJournalCodeReturn", SqlDbType.Int)

            ' Opened before the branch so the delete call in the update path runs inside the same
            ' transaction.
            clsConnection.gf_BeginTrans()

            If sFinCode = "" Then
                sSPNameInsert = "Finproc_M_Notes_Journal_Setup_MainInsert"

                ' The insert procedure returns the new header key through this output parameter.
                adp6.Direction = ParameterDirection.Output
                adp6.Value = ""
                adp6.Value = 0

            Else
                sSPNameInsert = "Finproc_M_Notes_Journal_Setup_MainUpdate"

                ' For updates the parameter is replaced by an input carrying the existing key
                ' under the update procedure's parameter name.
                adp6 = New SqlClient.SqlParameter("@Fin_NTFSMJournalCode", SqlDbType.Int)
                adp6.Value = sFinCode

                ' Runs the delete procedure with bAll False and bDelete False, so it uses this
                ' transaction instead of opening and committing its own. A failure here rolls back
                ' before anything is written.
                If Not gf_DeleteRecord(sFinCode, 0, False, False) Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

            End If

            adp.Value = clsData.GroupId
            adp2.Value = Trim(txtNTAJournalRuleCode.Text)
            adp3.Value = Trim(txtDescription.Text)
            adp4.Value = cboTemplate.Text("Fin_Note")
            adp5.Value = clsData.intLoginId

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPNameInsert, _
                                                        adp, adp2, adp3, adp4, adp5, adp6)

            '------------Validation for Unsuccessful Execution of Store Procedure---------

            If sFinCode = "" Then
                ' Read only after execution, when the output value has been filled in.
                sFinNTFSJournalCode = adp6.Value
            Else
                sFinNTFSJournalCode = sFinCode
            End If

            ' Details use the new or existing header key. A detail failure also rolls back the
            ' header insert or update.
            If Not gf_SaveRecord(sFinNTFSJournalCode, dgvDetail) Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False

                Exit Function
            End If

            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            ' Rolls back on any exception after BeginTrans, including one from the insert or
            ' update procedure.
            clsConnection.gf_RollbackTrans()

            gf_SaveRecord = False

        End Try

    End Function

    ''' <summary>
    ''' Inserts one detail row per grid row that has both a cell key and an account key. Blank,
    ''' half-filled and entry rows are skipped. One parameter set is reused, with values overwritten
    ''' for each row.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                   ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean

        Dim adp As SqlClient.SqlParameter
        Dim adp2 As SqlClient.SqlParameter
        Dim adp3 As SqlClient.SqlParameter
        Dim adp4 As SqlClient.SqlParameter
        Dim sSPNameInsert As String

        Try
            gf_SaveRecord = True

            '------------------------------------------------------------------------------------
            'For Detail
            '------------------------------------------------------------------------------------
            sSPNameInsert = "Finproc_M_Notes_Journal_Setup_DetailInsert"
            '@Fin_NTFSMJournalCode, @Fin_COA_Code, @Column_Code, @Row_Code
            adp = New SqlClient.SqlParameter("@Fin_NTFSMJournalCode", SqlDbType.Int)
            adp2 = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            adp3 = New SqlClient.SqlParameter("@Column_Code", SqlDbType.NVarChar, 20)
            adp4 = New SqlClient.SqlParameter("@Row_Code", SqlDbType.NVarChar, 20)

            ' The header key is the same for every row, so it is set once outside the loop.
            adp.Value = sFinCode

            With dgvDetails
                For i = 0 To .Rows.Count - 1
                    If clsExtended.IsDBStrNull(.Rows(i).Cells("Cell").Tag) > "" And _
                        clsExtended.IsDBStrNull(.Rows(i).Cells("Code").Tag) > "" Then

                        ' The account key comes from the Code column's Tag, and the column and row
                        ' codes from the hidden columns' Tags.
                        adp2.Value = clsExtended.IsDBStrNull(.Rows(i).Cells("Code").Tag)
                        adp3.Value = clsExtended.IsDBStrNull(.Rows(i).Cells("Column_Code").Tag)
                        adp4.Value = clsExtended.IsDBStrNull(.Rows(i).Cells("Row_Code").Tag)

                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPNameInsert, _
                                                                adp, adp2, adp3, adp4)

                    End If
                Next

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_SaveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Loads one rule: header fields into the text boxes and template lookup, and detail pairs into
    ''' a freshly rebuilt grid. The grid gets the same Tag/Value layout as range fill and lookup
    ''' picks. The summary grid is reloaded as well.
    ''' </summary>
    Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                    ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                     ByRef txtNTAJournalRuleCode As FMerge_TextBox, _
                                     ByRef txtDescription As FMerge_TextBox, _
                                    ByRef cboTemplate As FMerge_LookUp, _
                                    ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean

        Dim dtstDetail As DataSet
        Dim sSQLQuerry As String
        Dim row As DataGridViewRow
        Dim ctr As Integer

        Try

            dtstDetail = New DataSet


            sSQLQuerry = "SELECT * FROM M_Notes_Journal_Setup_Main WITH (NOLOCK) WHERE Fin_NTFS_M_JournalCode = '" & SqlLiteral(sFinCode) & "'"
            dtstDetail = clsConnection.gf_ExecuteDataset(sSQLQuerry)
            ' Rebuilding clears the detail grid's rows and columns, so only the rows loaded below
            ' remain.
            gf_IntializeForm(dgvSummary, cboTemplate)
            gf_IntializeForm(dgvDetails)

            With dtstDetail
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)

                                txtNTAJournalRuleCode.Text = Trim(clsExtended.IsDBStrNull(.Item("NTFS_M_JournalCode")))
                                txtDescription.Text = Trim(clsExtended.IsDBStrNull(.Item("NTFS_M_JournalDescription")))
                                ' Selects the template in the lookup by its Fin_Note key rather
                                ' than by display text.
                                cboTemplate.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_Note")), "Fin_Note")

                            End With
                        End If
                    End With
                End If
            End With

            ' Inner joins to the template's columns, rows and ListCOA, so a detail row loads only
            ' while its cell and account still exist there. Rows are sorted by concatenated column
            ' and row text.
            sSQLQuerry = "SELECT A.Row_Code, A.Column_Code, CAST(A.Column_Code AS NVARCHAR(20)) + '|' + CAST(A.Row_Code AS NVARCHAR(20)) AS Fin_Code, " & _
                         "       C.Column_Code + D.Row_Code AS Cell, Column_Description + ' | ' + Row_Description AS CellDescription, " & _
                         "       ListCOA.Fin_COA_Code, COA_Code, Level4 " & _
                         "FROM M_Notes_Journal_Setup_Detail A WITH (NOLOCK) INNER JOIN M_Notes_Journal_Setup_Main B WITH (NOLOCK) ON " & _
                         "     A.Fin_NTFS_M_JournalCode = B.Fin_NTFS_M_JournalCode " & _
                         "     INNER JOIN M_Notes_Setup_Detail_Columns C WITH (NOLOCK) ON A.Column_Code = C.Column_Code AND B.Fin_Note = C.Fin_Note " & _
                         "     INNER JOIN M_Notes_Setup_Detail_Rows D WITH (NOLOCK) ON " & _
                         "     A.Row_Code = D.Row_Code And B.Fin_Note = D.Fin_Note And C.Fin_Note = D.Fin_Note And C.Fin_Note_Column = D.Fin_Note_Column " & _
                         "     INNER JOIN ListCOA WITH (NOLOCK) ON A.Fin_COA_Code = ListCOA.Fin_COA_Code " & _
                         "WHERE A.Fin_NTFS_M_JournalCode = '" & SqlLiteral(sFinCode) & "' " & _
                         "ORDER BY A.Column_Code + A.Row_Code"

            dtstDetail.Dispose()
            dtstDetail = clsConnection.gf_NewExecuteDataset(sSQLQuerry)

            With dtstDetail
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Adds as many rows as results; they take indexes 0 to n-1 ahead of
                            ' the entry row, so the loop can address them directly.
                            dgvDetails.Rows.Add(.Rows.Count)

                            For ctr = 0 To .Rows.Count - 1

                                row = dgvDetails.Rows(ctr)

                                row.Cells("Row_Code").Tag = .Rows(ctr)("Row_Code")
                                row.Cells("Row_Code").Value = .Rows(ctr)("Row_Code")

                                row.Cells("Column_Code").Tag = .Rows(ctr)("Column_Code")
                                row.Cells("Column_Code").Value = .Rows(ctr)("Column_Code")

                                row.Cells("Cell").Tag = .Rows(ctr)("Fin_Code")
                                row.Cells("Cell").Value = .Rows(ctr)("Cell")

                                row.Cells("CellDescription").Tag = .Rows(ctr)("Fin_Code")
                                row.Cells("CellDescription").Value = .Rows(ctr)("CellDescription")

                                row.Cells("Code").Tag = .Rows(ctr)("Fin_COA_Code")
                                row.Cells("Code").Value = .Rows(ctr)("COA_Code")

                                row.Cells("Description").Tag = .Rows(ctr)("Fin_COA_Code")
                                row.Cells("Description").Value = .Rows(ctr)("Level4")

                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the header delete procedure for sFinCode with the given note and bAll flag. With
    ''' bDelete True it owns its transaction; with False it runs inside the caller's, as
    ''' gf_SaveRecord does.
    ''' </summary>
    Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                ByRef sFinNote As String, _
                                ByRef bAll As Boolean, _
                                ByRef bDelete As Boolean) As Boolean

        Dim sErr As SqlClient.SqlParameter
        Dim sErr2 As SqlClient.SqlParameter
        Dim sErr3 As SqlClient.SqlParameter
        Dim sSPNameDelete As String

        Try

            ' With no key it returns the default False without touching the database.
            If sFinCode = "" Then Exit Function

            If bDelete = True Then
                clsConnection.gf_BeginTrans()
            End If


            '------------------------------------------------------------------------------------
            'For Detail
            '------------------------------------------------------------------------------------
            sSPNameDelete = "Finproc_M_Notes_Journal_Setup_MainDelete"

            '@Fin_NTFSMJournalCode, @Fin_Note, @bAll

            sErr = New SqlClient.SqlParameter("@Fin_NTFSMJournalCode", SqlDbType.Int)
            sErr2 = New SqlClient.SqlParameter("@Fin_Note", SqlDbType.Int)
            sErr3 = New SqlClient.SqlParameter("@bAll", SqlDbType.Bit)

            sErr.Value = sFinCode
            sErr2.Value = sFinNote
            sErr3.Value = bAll

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPNameDelete, _
                                                       sErr, sErr2, sErr3)

            If bDelete = True Then
                clsConnection.gf_CommitTrans()
            End If

            Return True

        Catch ex As Exception

            ' Rolls back only a transaction this call opened; otherwise the caller's transaction
            ' is left for the caller to roll back.
            If bDelete = True Then
                clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex)
            gf_DeleteRecord = False
        End Try
    End Function

End Class
