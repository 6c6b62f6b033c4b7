' Keeps a grid of journal lines in step with a DataTable for one chart-of-accounts code at a
' chosen level, and checks and saves those lines. The initialising overload fixes the eight grid
' columns; later methods read those columns both by name and by position, so the order matters.
' gf_RetrieveRecord copies the table rows that match the level and code into the grid. The lookup
' and description methods fill cells while the user edits, gf_Validate checks the lines, and
' gf_SaveRecord writes the grid back into the same table.
Option Explicit On

Imports RalviRel
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection

Public Class clsTrxCompareJr
    Inherits clsData

    ''' <summary>
    ''' Used only by gf_GetChartOfAccDesc, to fetch one account record by the Fin_COA_Code held in a
    ''' cell's Tag.
    ''' </summary>
    Dim pclsTrxCompareTool As New clsTrxCompareTool

    ''' <summary>
    ''' The base-class overrides return fixed results; the work is done in the overloads below that
    ''' take the grid and the table.
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean

        Return False

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

        Return False

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

        Return Nothing

    End Function

    Public Overrides Function gf_DeleteRecord() As Boolean

        Return False

    End Function

    Public Overrides Function gf_Validate() As Boolean

        Return False

    End Function

    ''' <summary>
    ''' Clears both rows and columns, so any earlier layout and data are lost. It then inserts
    ''' columns 0 to 7 in a fixed order, because gf_Validate and gf_GetChartOfAccDesc address
    ''' columns 0, 1, 4, 5, 6 and 7 by index. Each width is the header length times a factor: "Code"
    ''' gives 4*20=80 and "Description" gives 11*40=440. Any exception is swallowed here without
    ''' being reported.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try

            With dgvJournalEntry
                .Rows.Clear()
                .Columns.Clear()

                'Column 0 -->starts here
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Code"
                .Columns(0).Name = "Code"
                ' This Tag is passed as the first argument to AddLookupData when column 0 or 1 is
                ' clicked.
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Width = CInt(Len(.Columns(0).HeaderText) * 20)

                'Column 1 -->starts here
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Name = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = CInt(Len(.Columns(1).HeaderText) * 40)

                'Column 2 -->starts here
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' The forex columns are hidden, and gf_RetrieveRecord fills them with the same
                ' Debit and Credit values as columns 4 and 5.
                .Columns(2).HeaderText = "Forex Debit"
                .Columns(2).Name = "Forex_Debit"
                .Columns(2).Width = CInt(Len(.Columns(2).HeaderText) * 10)
                .Columns(2).Visible = False

                'Column 3 -->starts here
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Forex Credit"
                .Columns(3).Name = "Forex_Credit"
                .Columns(3).Width = CInt(Len(.Columns(3).HeaderText) * 10)
                .Columns(3).ReadOnly = True
                .Columns(3).Visible = False

                'Column 4 -->starts here
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Debit"
                .Columns(4).Name = "Debit"
                .Columns(4).Width = CInt(Len(.Columns(4).HeaderText) * 40)

                'Column 5 -->starts here
                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Credit"
                .Columns(5).Name = "Credit"
                .Columns(5).Width = CInt(Len(.Columns(5).HeaderText) * 25)

                'Column 6 -->starts here
                .Columns.Insert(6, New DataGridViewTextBoxColumn)
                ' Hidden columns 6 and 7 carry the level-three and level-two codes.
                ' gf_GetChartOfAccDesc writes them by index, and gf_SaveRecord reads them by name
                ' into the table.
                .Columns(6).Name = "Fin_COA_LevelThree_Code"
                .Columns(6).Visible = False

                'Column 7 -->starts here
                .Columns.Insert(7, New DataGridViewTextBoxColumn)
                .Columns(7).Name = "Fin_COA_LevelTwo_Code"
                .Columns(7).Visible = False

            End With


        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Maps iLevel to the table column to filter on: 2 uses Fin_COA_LevelTwo_Code, 3 uses
    ''' Fin_COA_LevelThree_Code and 4 uses Fin_COA_Code. For any other level the filter has no
    ''' column name, so DataTable.Select throws; the error is reported and the result is False.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef iLevel As Integer, ByRef sFinCode As String, _
            ByRef dtblJr As DataTable, ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Dim strFilter As String
        Dim drFound() As DataRow
   
        Try

            ' Assigning Nothing to a Boolean gives False. The result therefore stays False unless
            ' matching rows are copied, and on an empty table or no match the grid is left as it
            ' was, not cleared.
            gf_RetrieveRecord = Nothing

            strFilter = ""

            Select Case iLevel
                Case 2 'level 3
                    strFilter = "Fin_COA_LevelTwo_Code"
                Case 3 'level 4
                    strFilter = "Fin_COA_LevelThree_Code"
                Case 4 'level 5
                    strFilter = "Fin_COA_Code"
            End Select

            If dtblJr.Rows.Count > 0 Then

                ' Single quotes are doubled so a code such as O'B becomes 'O''B' inside the filter
                ' expression.
                drFound = dtblJr.Select(strFilter & " = '" & Replace(sFinCode, "'", "''") & "'")

               If drFound.Length > 0 Then

                    Try

                        With dgvJournalEntry
                            .Rows.Clear()
                        End With

                    Catch ex1 As Exception
                    End Try

                    With dgvJournalEntry
                        ' Adds all the rows in one call and then fills them by index from 0. This
                        ' works because the grid was just cleared, so rows 0 to Length-1 are the
                        ' new rows.
                        .Rows.Add(drFound.Length)
                    End With

                    With dgvJournalEntry
                        For intRow As Integer = 0 To drFound.Length - 1

                            With dgvJournalEntry
                                .Rows(intRow).Cells("Code").Value = drFound(intRow)("COA_Code")
                                .Rows(intRow).Cells("Code").Tag = drFound(intRow)("Fin_COA_Code")
                                ' The description comes from the table's Level4 column. Both
                                ' lookup cells are tagged with Fin_COA_Code, which gf_SaveRecord
                                ' later reads back from the Code cell.
                                .Rows(intRow).Cells("Description").Value = drFound(intRow)("Level4")
                                .Rows(intRow).Cells("Description").Tag = drFound(intRow)("Fin_COA_Code")
                                ' In FormatNumber, False converts to 0 digits after the decimal,
                                ' so amounts are shown rounded to whole numbers: 1234.56 appears
                                ' as "1,235" with the culture's group separator.
                                .Rows(intRow).Cells("Forex_Debit").Value = FormatNumber(IsDBNumberNull(drFound(intRow)("Debit")), False)
                                .Rows(intRow).Cells("Forex_Credit").Value = FormatNumber(IsDBNumberNull(drFound(intRow)("Credit")), False)
                                .Rows(intRow).Cells("Debit").Value = FormatNumber(IsDBNumberNull(drFound(intRow)("Debit")), False)
                                .Rows(intRow).Cells("Credit").Value = FormatNumber(IsDBNumberNull(drFound(intRow)("Credit")), False)
                                .Rows(intRow).Cells("Fin_COA_LevelThree_Code").Value = drFound(intRow)("Fin_COA_LevelThree_Code")
                                .Rows(intRow).Cells("Fin_COA_LevelTwo_Code").Value = drFound(intRow)("Fin_COA_LevelTwo_Code")
                            End With

                        Next

                        gf_RetrieveRecord = True

                    End With

                End If

            End If

        Catch ex As Exception
            gf_RetrieveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Chooses the editor from the clicked column. Columns 0 and 1 open the account lookup and
    ''' columns 2 to 5 get a number box. Any other column, such as the hidden 6 and 7, gets nothing.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef iLevel As Integer, ByRef sFinCode As String, _
        ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef intClickColumn As Integer)

        Try

            Select Case intClickColumn
                Case 0, 1
                    gf_DatagridLookupColumnDetail(iLevel, sFinCode, dgvDetail, intClickColumn)

                Case 2, 3, 4, 5
                    dgvDetail.AddNumberBox(False, 0, 0)

            End Select


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a lookup query over the four joined account levels. It is limited to the current
    ''' GroupId, to the where clause for the level, and to level-one codes other than '52' and '98',
    ''' sorted by COA_Code. For level 2 the filter is on table C, for level 3 on table B, and for
    ''' level 4 on the unqualified Fin_COA_Code.
    ''' </summary>
    Private Sub gf_DatagridLookupColumnDetail(ByRef iLevel As Integer, ByRef sFinCode As String, _
        ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef intClickColumn As Integer)

        Dim strColumnName As String
        Dim strParamString As String
        Dim strSQLQuery As String
        Dim strWhereClause As String

        Try

            strSQLQuery = ""
            strParamString = ""
            strWhereClause = ""

            Select Case iLevel
                Case 2 'level 3
                    strWhereClause = "C.Fin_COA_LevelTwo_Code = '" & Replace(sFinCode, "'", "''") & "'"

                Case 3 'level 4
                    strWhereClause = "B.Fin_COA_LevelThree_Code = '" & Replace(sFinCode, "'", "''") & "'"

                Case 4 'level 5
                    strWhereClause = "Fin_COA_Code = '" & Replace(sFinCode, "'", "''") & "'"

            End Select

            Select Case intClickColumn
                Case 0, 1

                    '''''' for column '''''''''''''''''''
                    strSQLQuery = "SELECT Fin_COA_Code, COA_Code AS Code, A.Description " & _
                                    "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                                    "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                                    "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                                    "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON " & _
                                    "     B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                                    "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON " & _
                                     "C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "

                    ' The WHERE and ORDER BY text is passed to AddLookupData separately from the
                    ' SELECT text, not joined to it here.
                    strParamString = "WHERE A.GroupCode='" & GroupId & "' AND " & _
                                    strWhereClause & " AND COA_LevelOne_Code NOT IN ('52', '98') ORDER BY COA_Code"

                    ' In this branch intClickColumn can only be 0 or 1, so column 0 looks up by
                    ' Code and column 1 by Description.
                    If (intClickColumn = 0) Or (intClickColumn = 2) Then
                        strColumnName = "Code"
                    Else
                        strColumnName = "Description"
                    End If


                    dgvDetail.AddLookupData(CStr(dgvDetail.Columns(intClickColumn).Tag), strConnection, strSQLQuery, _
                        strParamString, strColumnName, "", "ObreRix", "M_COA_LevelFour", True)

            End Select

        Catch ex1 As Exception
            gclsError.gf_ErrorHandler(ex1, True)
        End Try

    End Sub

    ''' <summary>
    ''' Runs after a Code or Description cell changes. It reads the cell's Tag, loads that account,
    ''' fills the sibling cell (0 fills 1 and 1 fills 0) with its value and Tag, then sets hidden
    ''' columns 6 and 7. For example, a change in row 3, column 0 writes the Description into row 3,
    ''' column 1. For other columns only 6 and 7 are updated. If the record has no tables or rows,
    ''' nothing changes.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByVal dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByVal iCol As Integer, _
            ByRef iRow As Integer)

        Dim dtsCoa As DataSet
        Dim intCol As Integer
        Dim dgvCell As DataGridViewCell

        Try

            dtsCoa = New DataSet

            ' Any non-empty string compares greater than "", so a missing or blank Tag takes the
            ' Else branch, which blanks the sibling cell and the hidden codes.
            If IsDBStrNull(dgvDetails.Rows(iRow).Cells(iCol).Tag) > "" Then

                dgvCell = dgvDetails.Rows(iRow).Cells(iCol)
                dtsCoa = pclsTrxCompareTool.gf_RetrieveCOARecord(dgvCell.Tag)

                With dtsCoa

                    If .Tables.Count > 0 Then

                        With .Tables(0)

                            If .Rows.Count > 0 Then

                                intCol = iCol
                                Select Case iCol

                                    Case 0
                                        intCol = intCol + 1
                                        dgvDetails.Item(intCol, iRow).Tag = .Rows(0)("Fin_COA_Code")
                                        dgvDetails.Item(intCol, iRow).Value = .Rows(0)("Description")

                                    Case 1
                                        intCol = intCol - 1
                                        dgvDetails.Item(intCol, iRow).Tag = .Rows(0)("Fin_COA_Code")
                                        dgvDetails.Item(intCol, iRow).Value = .Rows(0)("COA_Code")

                                End Select

                                dgvDetails.Item(6, iRow).Value = .Rows(0)("Fin_COA_LevelThree_Code")
                                dgvDetails.Item(7, iRow).Value = .Rows(0)("Fin_COA_LevelTwo_Code")

                            End If

                        End With

                    End If

                End With


            Else

                intCol = iCol
                Select Case iCol

                    Case 0
                        intCol = intCol + 1
                        dgvDetails.Item(intCol, iRow).Tag = ""
                        dgvDetails.Item(intCol, iRow).Value = ""

                    Case 1
                        intCol = intCol - 1
                        dgvDetails.Item(intCol, iRow).Tag = ""
                        dgvDetails.Item(intCol, iRow).Value = ""

                End Select

                dgvDetails.Item(6, iRow).Value = ""
                dgvDetails.Item(7, iRow).Value = ""

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Checks every row and counts errors instead of stopping at the first one, so each bad cell
    ''' gets its own ErrorText in one pass. Columns 0, 4 and 5 are Code, Debit and Credit, by the
    ''' layout set in gf_IntializeForm.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry, _
                ByRef ErrorProvider As ErrorProvider) As Boolean

        Dim intRow As Integer
        Dim intCount As Integer

        Try
            intCount = 0

            ErrorProvider.Clear()
            With dgvJournalEntry
                For intRow = 0 To .Rows.Count - 1

                    ' An amount in Debit or Credit needs an account code. A row with both amounts
                    ' and no code is counted twice, though it shows one message.
                    If Not .Rows(intRow).Cells(4).Value Is Nothing Then

                        If (.Rows(intRow).Cells(0).Value Is Nothing) Or _
                            (IsDBStrNull(.Rows(intRow).Cells(0).Value) = "") Then

                            .Rows(intRow).Cells(0).ErrorText = gclsError.resourcesError.GetString("TrxJournalAccCode")
                            intCount = intCount + 1

                        End If

                    End If

                    If Not .Rows(intRow).Cells(5).Value Is Nothing Then

                        If (.Rows(intRow).Cells(0).Value Is Nothing) Or _
                                           (IsDBStrNull(.Rows(intRow).Cells(0).Value) = "") Then

                            .Rows(intRow).Cells(0).ErrorText = gclsError.resourcesError.GetString("TrxJournalAccCode")
                            intCount = intCount + 1

                        End If

                    End If

                    ' When both amount cells hold values but both are blank strings, a single
                    ' error is placed on the Debit cell.
                    If Not .Rows(intRow).Cells(4).Value Is Nothing And _
                            Not .Rows(intRow).Cells(5).Value Is Nothing Then

                        If (IsDBStrNull(.Rows(intRow).Cells(4).Value) = "") And _
                                   (IsDBStrNull(.Rows(intRow).Cells(5).Value) = "") Then
                            .Rows(intRow).Cells(4).ErrorText = gclsError.resourcesError.GetString("TrxJournalAmount")
                            intCount = intCount + 1
                        End If

                    End If

                    ' Negative amounts are rejected in each column separately, so -5 in both Debit
                    ' and Credit adds 2 to the count.
                    If IsDBNumberNull(.Rows(intRow).Cells("Debit").Value) < 0.0 Then
                        .Rows(intRow).Cells("Debit").ErrorText = gclsError.resourcesError.GetString("PositiveAmtOnly")
                        intCount = intCount + 1
                    End If

                    If IsDBNumberNull(.Rows(intRow).Cells("Credit").Value) < 0.0 Then
                        .Rows(intRow).Cells("Credit").ErrorText = gclsError.resourcesError.GetString("PositiveAmtOnly")
                        intCount = intCount + 1
                    End If

                Next

            End With

            ' Any non-zero count fails validation and puts a summary error on the grid through the
            ' ErrorProvider.
            If Not intCount = 0 Then
                ErrorProvider.SetError(dgvJournalEntry, gclsError.resourcesError.GetString("FixErr"))
                Return False
            End If

            Return True


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Replaces the table's lines for this code. It deletes every row matching the level filter,
    ''' then appends one row for each grid row that has a Code tag. The filter mapping is the same
    ''' as in gf_RetrieveRecord.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef iLevel As Integer, ByRef sFinCode As String, _
            ByRef dtblJr As DataTable, ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Dim intRow As Integer
        Dim drNewRow As DataRow
        Dim dblAmount As Double
        Dim drFound() As DataRow
        Dim strFilter As String


        Try

            ' Starts as True, and only an exception turns it False. An empty grid still succeeds,
            ' with the matching rows removed.
            gf_SaveRecord = True


            strFilter = ""

            Select Case iLevel
                Case 2 'level 3
                    strFilter = "Fin_COA_LevelTwo_Code"
                Case 3 'level 4
                    strFilter = "Fin_COA_LevelThree_Code"
                Case 4 'level 5
                    strFilter = "Fin_COA_Code"
            End Select

            If dtblJr.Rows.Count > 0 Then

                drFound = dtblJr.Select(strFilter & " = '" & Replace(sFinCode, "'", "''") & "'")

                If drFound.Length > 0 Then
                    ' Select returns an array that is fixed at call time, so deleting through it
                    ' does not shift the rows still to be visited. Rows marked Deleted are left
                    ' out of later Select calls, so gf_RetrieveRecord no longer sees them.
                    For intRow = drFound.Length - 1 To 0 Step -1
                        drFound(intRow).Delete()
                    Next

                End If

            End If

            With dgvJournalEntry

                If .Rows.Count > 0 Then

                    For intRow = 0 To .Rows.Count - 1


                        ' Rows whose Code cell has no Tag are skipped, together with any amounts
                        ' they hold. A Tag is set when a record is retrieved and, for rows the
                        ' user adds, presumably by the lookup.
                        If Not IsDBStrNull(.Rows(intRow).Cells("Code").Tag) = "" Then

                            drNewRow = dtblJr.NewRow

                            drNewRow("Fin_COA_Code") = .Rows(intRow).Cells("Code").Tag
                            drNewRow("Fin_COA_LevelThree_Code") = .Rows(intRow).Cells("Fin_COA_LevelThree_Code").Value
                            drNewRow("Fin_COA_LevelTwo_Code") = .Rows(intRow).Cells("Fin_COA_LevelTwo_Code").Value
                            drNewRow("COA_Code") = .Rows(intRow).Cells("Code").Value
                            drNewRow("Level4") = .Rows(intRow).Cells("Description").Value


                            dblAmount = 0.0

                            ' Nets the two amounts onto one side. Debit 500 and Credit 200 give
                            ' 300, stored as Debit "300" and Credit "0". Debit 100 and Credit 250
                            ' give -150, stored as Debit "0" and Credit "150". As in retrieve,
                            ' FormatNumber with False rounds to whole numbers.
                            dblAmount = IsDBNumberNull(.Rows(intRow).Cells("Debit").Value) - _
                                            IsDBNumberNull(.Rows(intRow).Cells("Credit").Value)

                            If dblAmount >= 0.0 Then
                                drNewRow("Debit") = FormatNumber(dblAmount, False)
                                drNewRow("Credit") = "0"
                            Else
                                drNewRow("Debit") = "0"
                                drNewRow("Credit") = FormatNumber(dblAmount * -1, False)
                            End If

                            ' The level codes in the new row come from the hidden cells, not from
                            ' sFinCode. A row is found again by the same level and code only if
                            ' its own matching column equals sFinCode.
                            dtblJr.Rows.Add(drNewRow)

                        End If

                    Next

                End If

            End With

        Catch ex As Exception
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' blnIsSave chooses the check for the "CompareModuleTranx" form and the current UserGroupId:
    ''' True checks save permission and False checks delete permission. An exception is reported and
    ''' gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("CompareModuleTranx", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("CompareModuleTranx", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try

    End Function

End Class
