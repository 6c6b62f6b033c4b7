' Runs a group journal entry screen for NTFS lines. It lists the current year's journals in a
' summary grid and builds a five-column detail grid whose template, sub category and sub
' transaction lookups cascade. It also validates the entry, then saves or deletes a journal as one
' master row plus detail rows. Data flows from the database into controls the form passes in
' ByRef, and back out through stored procedures inside one transaction. The detail grid layout set
' by gf_Initializeform is shared by the lookup, formatting, validation, save and retrieve methods,
' which address cells by index or by name. Values such as GroupId, CurrentYear, CurrentPeriod,
' LoginId and UserGroupId are read from outside this class.
Imports DralaNorBusiness.clsConnection
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DralaNorBusiness.clsError
Imports DralaNorBusiness
Imports DrateTix
Imports DralaNorBusiness.clsData
Imports DralaNorBusiness.clsExtended
Imports System.ComponentModel

''' <summary>
''' Keeps no per-record state of its own beyond pgTransactionYearType; each journal is identified by
''' the Fin_NotesV2_GrpJrCode string the form passes in as sFinCode, and an empty sFinCode stands
''' for a journal not yet saved.
''' </summary>
Public Class clsTrxNTFSV2GrpJrEntry
    Inherits DralaNorBusiness.clsData

    ''' <summary>
    ''' Copied from TransactionYearType each time the private gf_IntializeForm overload runs and
    ''' shown in the period label, so it stays empty until that overload has run once.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' These parameterless overrides have no statements, so each returns its type's default value
    ''' (False, or Nothing for the DataSet); callers use the overloads further down that take the
    ''' form's controls.
    ''' </summary>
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

    ''' <summary>
    ''' Prepares the whole screen for a fresh entry, in a fixed order: the detail grid is rebuilt,
    ''' the summary grid is bound and filtered, the group and period lookups are configured, and
    ''' last the journal number box is cleared and refilled with an auto number. Errors at any step
    ''' go to the shared error handler with True.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                     ByRef cboGroup As FMerge_LookUp, ByRef txtJournalNo As FMerge_TextBox, ByRef lblPeriod As Label, ByRef cboPeriod As FMerge_LookUp) As Boolean

        Dim sSQLMonthlyAccount As String
        Dim dsMonthlyAccount As DataSet
        Dim dtMonthlyAccount As DataTable

        Try
            dsMonthlyAccount = New DataSet

            ' ===================================================
            ' Comment  : To show the monthly account
            ' ===================================================
            gf_Initializeform(dgvDetails)
            ' Lists every journal of the current group in the current fiscal year, with the sub
            ' group's description ('-' when that description is NULL) and the fiscal period number
            ' of the journal's period. Because all joins are inner joins, a journal whose period,
            ' year or entity row is missing from the master tables does not appear at all.
            sSQLMonthlyAccount = "SELECT Fin_NotesV2_GrpJrCode, " _
                               & "B.GroupCode, " _
                               & "B.SubGroupCode, " _
                               & "ISNULL(E.Description, '-') AS Description, " _
                               & "       JournalNo, " _
                               & "Remarks, " _
                               & "FiscalPeriod " _
                               & "FROM Trx_NotesV2_GrpJrMain B WITH (NOLOCK) " _
                               & "INNER JOIN M_Period C WITH (NOLOCK) " _
                               & "ON B.Fin_Period_Code = C.Fin_Period_Code " _
                               & "     INNER JOIN M_Year D WITH (NOLOCK) " _
                               & "ON C.Fin_Year_Code = D.Fin_Year_Code " _
                               & "     INNER JOIN M_Entity_Details E WITH (NOLOCK) " _
                               & "ON B.SubGroupCode = E.Fin_Entity_Main_Code " _
                               & "WHERE B.GroupCode = '" & GroupId & "' " _
                               & "AND FiscalYear = '" & CurrentYear & "' " _
                               & "ORDER BY JournalNo, " _
                               & "FiscalPeriod"

            dsMonthlyAccount = gf_ExecuteDataset(sSQLMonthlyAccount)
            With dgvSummary.dgvData
                .DataSource = dsMonthlyAccount.Tables(0)
                .Refresh()

                ' Hiding the three code columns keeps them in the bound table, so their values
                ' remain readable from each summary row.
                .Columns("Fin_NotesV2_GrpJrCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("SubGroupCode").Visible = False

                .Columns("Description").HeaderText = "Group"
                .Columns("JournalNo").HeaderText = "Journal No"
                ' Widths scale with header length: 'Journal No' has 10 characters, giving 150
                ' pixels; Remarks keeps its column name as header, 7 characters times 32 giving
                ' 224; 'Period' gives 6 times 14, 84 pixels.
                .Columns("JournalNo").Width = Len(.Columns("JournalNo").HeaderText) * 15
                .Columns("Remarks").Width = Len(.Columns("Remarks").HeaderText) * 32
                .Columns("FiscalPeriod").HeaderText = "Period"
                .Columns("FiscalPeriod").Width = Len(.Columns("FiscalPeriod").HeaderText) * 14
            End With

            ' The filter box is ticked and the table's default view is limited to the current
            ' period. With CurrentPeriod 3 the filter reads 'FiscalPeriod = 3', and journals of
            ' the year's other periods stay in the table but are hidden. CurrentPeriod is inserted
            ' without quotes, so FiscalPeriod is compared as a number.
            dgvSummary.chkFilterBy.Checked = True
            ' Reading DataSource back returns the same DataTable bound above, so filtering its
            ' DefaultView changes what the grid shows, and assigning it again re-binds the grid.
            dtMonthlyAccount = dgvSummary.dgvData.DataSource
            dtMonthlyAccount.DefaultView.RowFilter = "FiscalPeriod = " & CurrentPeriod & ""
            dgvSummary.dgvData.DataSource = dtMonthlyAccount


            ' ===================================================
            ' Comment  : To initialize the combobox lookup and textbox 
            ' ===================================================
            gf_IntializeForm(cboGroup, lblPeriod, cboPeriod)

            txtJournalNo.Text = ""

            ' ===================================================
            ' Comment  : For Auto Number
            ' ===================================================
            gf_AutoNumber("JournalNTFSGrpJrV2", txtJournalNo, "", "", False)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the detail grid from nothing, removing all rows and columns, then inserting five
    ''' columns at fixed positions. gf_DatagridLookupColumn and gf_DatagridAmtFormat switch on
    ''' indexes 0, 1, 2 and 4, and gf_GetChartOfAccDesc writes into indexes 1 to 3. Validation, save
    ''' and retrieve read cells by the names set here, so moving or renaming a column means changing
    ''' all of them.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try

            ' ===================================================
            ' Comment  : To initialize the columns
            ' ===================================================
            With dgvDetails
                ' Clearing rows leaves the grid with no data rows, which gs_RetrieveRecordDetail
                ' relies on because it writes its rows from index 0.
                .Rows.Clear()
                .Columns.Clear()

                ' Column 0 holds the chosen template: the cell Value is the description shown,
                ' while the code sits in the cell Tag, which is what validation and save read. The
                ' column Tag, equal to its name, is the key passed to AddLookupData. Width is 13
                ' header characters times 38, 494 pixels.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(0).HeaderText = "NTFS Template"
                .Columns(0).Name = "Fin_Notes_Code"
                .Columns(0).Tag = "Fin_Notes_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 38

                ' Sub category and sub transaction columns start read-only and beige;
                ' gs_RetrieveRecordDetail makes loaded cells white and editable row by row. Widths
                ' work out to 17 times 32, 544 pixels, and 20 times 15, 300 pixels.
                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(1).HeaderText = "NTFS Sub Category"
                .Columns(1).Name = "Fin_Notes_SubCategory_Code"
                .Columns(1).Tag = "Fin_Notes_SubCategory_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 32
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(2).HeaderText = "NTFS Sub Transaction"
                .Columns(2).Name = "Fin_Notes_SubTranx_Code"
                .Columns(2).Tag = "Fin_Notes_SubTranx_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 15
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige

                ' Hidden column 3 carries the Row_Values marker of the chosen sub transaction,
                ' written by gf_GetChartOfAccDesc or by loading a record. It chooses the settings
                ' table for amount formatting and drives the marker checks in gf_Validate.
                .Columns.Insert(3, New DataGridViewTextBoxColumn())
                .Columns(3).HeaderText = "Row_Values"
                .Columns(3).Name = "Row_Values"
                .Columns(3).Tag = "Row_Values"
                .Columns(3).Visible = False

                ' Column 4 shows 'Amount' as header but is named Total, and all code reads it as
                ' 'Total'. Its width is 6 header characters times 16, 96 pixels.
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(4).HeaderText = "Amount"
                .Columns(4).Name = "Total"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 16
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige

            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Configures the group and period lookups. It is called both when preparing a new entry and
    ''' before a saved journal is shown, so the lookups have their queries before ReturnID selects
    ''' stored codes in them.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboPeriod As FMerge_LookUp) As Boolean

        Try
            pgTransactionYearType = TransactionYearType

            ' ========================================================================
            ' Comment  : To initialize combobox client level entity
            ' ========================================================================
            With cboGroup
                .ConnectionString = strConnection
                ' The lookup receives its query in parts: the select with the join, a where clause
                ' limited to entities of the current group flagged IsGroup, and an ordering by
                ' description. ReturnValue is set to Description, while gf_SaveRecord reads the
                ' code through cboGroup.Text("Fin_Entity_Main_Code").
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, " _
                                   & "M_Entity_Details.Description " _
                                   & "FROM M_Entity_Main WITH (NOLOCK)  " _
                                   & "INNER JOIN M_Entity_Details WITH (NOLOCK) " _
                                   & "ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "

                .WhereClause = "WHERE Group_Code = '" & GroupId & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            ' ===================================================
            ' Comment  : To retrieve the period of the year for lookup only
            ' ===================================================
            gf_retrieveLookUpPeriod(cboPeriod, "")

            lblPeriod.Text = pgTransactionYearType


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Prepares the editor for a clicked detail cell. For columns 0 to 2 it loads a lookup whose
    ''' list depends on the earlier columns of the same row: template, then sub category within that
    ''' template, then sub transaction within both. For column 4 it adds a number box whose decimals
    ''' come from the settings of the chosen triple. Any other index, including hidden column 3,
    ''' does nothing. Quotes in the passed codes are doubled before they enter the SQL text.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef sFin_Notes_Code As String, _
                                        ByRef sFin_Notes_SubCategory_Code As String, ByRef sFinCode As String, ByRef sFin_Notes_SubTranx_Code As String, _
                                        ByRef sRow_Values As String)

        Dim sFieldName As String = ""
        Dim sDisplayMember As String
        Dim sTable As String
        Dim dsValues As DataSet
        Dim sSql As String

        Try
            dsValues = New DataSet

            Select Case iClickColumn
                Case 0

                    ' ===================================================================================
                    ' Comment  : Fin_Notes_Code LookUp
                    ' ===================================================================================
                    sSql = "SELECT Fin_Notes_Code, Notes_Main_Code AS Code, Notes_Main_Description AS Description " _
                            & "FROM M_NotesV2_Setup_Main WITH (NOLOCK) "
                    ' The where and order parts go to AddLookupData separately from the select, as
                    ' sFieldName; templates are limited to the current group and ordered by their
                    ' main code.
                    sFieldName = "WHERE GroupCode = '" & GroupId & "' ORDER BY Notes_Main_Code"
                    sDisplayMember = "Description"
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, sSql, sFieldName, sDisplayMember, "", "TortaLio", _
                                                "W_NTFS_TemplateSetup", True)
                Case 1
                    ' ================================================================================================================================
                    ' Comment  : Fin_Notes_SubCategory_Code LookUp
                    ' ================================================================================================================================
                    sSql = "SELECT C.Fin_Notes_SubCategory_Code, C.Code, C.Description " _
                            & "FROM M_NotesV2_Setup_Main A WITH (NOLOCK) " _
                            & "INNER JOIN M_NotesV2_Setup_SubCategory B WITH (NOLOCK) ON " _
                            & "     A.Fin_Notes_Code = B.Fin_Notes_Code " _
                            & "     INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) " _
                            & "ON B.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code "

                    ' Only sub categories linked to the template already chosen in column 0 of the
                    ' row, within the current group, are listed, ordered by sub category code.
                    sFieldName = "WHERE A.GroupCode = '" & GroupId & "' " _
                                & "AND A.Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "' " _
                                & "ORDER BY C.Code"

                    sDisplayMember = "Description"
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, sSql, sFieldName, sDisplayMember, "", "TortaLio", _
                                                "W_NTFS_TemplateSetup", True)

                Case 2
                    ' ================================================================================================================================
                    ' Comment  : Fin_Notes_SubTranx_Code LookUp
                    ' ================================================================================================================================
                    sSql = ";WITH tmpSubTranx(Fin_Notes_SubTranx_Code, Code, Description) " _
                            & "AS " _
                            & "    ( " _
                            & "         SELECT A.Fin_Notes_SubTranx_Code, B.Code, B.Description " _
                            & "        FROM M_NotesV2_Setup_CellType A WITH (NOLOCK) INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON " _
                            & "             A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " _
                            & "        WHERE Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "' AND " _
                            & "              Fin_Notes_SubCategory_Code = '" & Replace(sFin_Notes_SubCategory_Code, "'", "''") & "' AND " _
                            & "              Row_Values IN ('Values1', 'Values2', 'Values3', 'Values4') "

                    ' When an existing journal is open (sFinCode not empty), the sub transaction
                    ' already on the row is added with UNION ALL even when its Row_Values lies
                    ' outside Values1 to Values4, so the current choice still appears in the list.
                    ' The NOT IN keeps the two branches from matching the same cell-type row. A
                    ' new journal gets only the four accepted kinds.
                    If sFinCode <> "" Then
                        sSql = sSql & "UNION ALL " _
                        & "SELECT A.Fin_Notes_SubTranx_Code, B.Code, B.Description " _
                        & "FROM M_NotesV2_Setup_CellType A WITH (NOLOCK) INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON " _
                        & "     A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " _
                        & "WHERE Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "' AND " _
                        & "      Fin_Notes_SubCategory_Code = '" & Replace(sFin_Notes_SubCategory_Code, "'", "''") & "' AND " _
                        & "      A.Fin_Notes_SubTranx_Code = '" & Replace(sFin_Notes_SubTranx_Code, "'", "''") & "' AND " _
                        & "      Row_Values NOT IN ('Values1', 'Values2', 'Values3', 'Values4')"
                    End If

                    ' Closes the expression and sorts the combined list by sub transaction code.
                    sSql = sSql & "    )  " _
                        & "SELECT * FROM tmpSubTranx " _
                        & "ORDER BY Code"

                    sFieldName = ""
                    sDisplayMember = "Description"
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, sSql, sFieldName, sDisplayMember, "", "TortaLio", _
                                                "W_NTFS_TemplateSetup", True)
                Case 4
                    ' ================================================================================================================================
                    ' Comment  : Amount Format
                    ' ================================================================================================================================
                    sTable = ""
                    ' Values2 and Values4 rows read their setting from M_NotesV2_Setup_ValuesTwo,
                    ' and every other marker, including an empty one, from M_NotesV2_Setup_Values.
                    ' gf_DatagridAmtFormat makes the same choice, so both must change together.
                    If sRow_Values = "Values2" Or sRow_Values = "Values4" Then
                        sTable = "M_NotesV2_Setup_ValuesTwo"
                    Else
                        sTable = "M_NotesV2_Setup_Values"
                    End If

                    sSql = "SELECT ValuesSetting FROM " & sTable & " WITH (NOLOCK) WHERE Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "' AND " _
                                            & "      Fin_Notes_SubCategory_Code = '" & Replace(sFin_Notes_SubCategory_Code, "'", "''") & "' AND " _
                                            & "      Fin_Notes_SubTranx_Code = '" & Replace(sFin_Notes_SubTranx_Code, "'", "''") & "'"

                    dsValues = gf_ExecuteDataset(sSql)

                    ' Decimals follow ValuesSetting: NoDecimalPoint gives 0, DecimalPoint 2,
                    ' DecimalPoint4 4, and a missing row or table gives 2. A setting that matches
                    ' none of the three adds no number box. The first argument is False for
                    ' Values2 and Values4 rows and True for all others; those same rows may not
                    ' hold a negative Total in gf_Validate.
                    With dsValues
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    If .Rows(0)("ValuesSetting") = "NoDecimalPoint" Then
                                        dgvDetails.AddNumberBox(IIf(sRow_Values = "Values2" Or sRow_Values = "Values4", False, True), 0, 0)
                                    End If
                                    If .Rows(0)("ValuesSetting") = "DecimalPoint" Then
                                        dgvDetails.AddNumberBox(IIf(sRow_Values = "Values2" Or sRow_Values = "Values4", False, True), 2, 0)
                                    End If
                                    If .Rows(0)("ValuesSetting") = "DecimalPoint4" Then
                                        dgvDetails.AddNumberBox(IIf(sRow_Values = "Values2" Or sRow_Values = "Values4", False, True), 4, 0)
                                    End If
                                Else
                                    dgvDetails.AddNumberBox(IIf(sRow_Values = "Values2" Or sRow_Values = "Values4", False, True), 2, 0)
                                End If
                            End With
                        Else
                            dgvDetails.AddNumberBox(IIf(sRow_Values = "Values2" Or sRow_Values = "Values4", False, True), 2, 0)
                        End If
                    End With

            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Reformats the amount typed in column 4 of one row to the decimals set for its template, sub
    ''' category and sub transaction. It uses the same table choice and settings as the number box
    ''' in gf_DatagridLookupColumn, and any other column index does nothing.
    ''' </summary>
    Public Sub gf_DatagridAmtFormat(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef iRowIndex As Integer, ByRef sFin_Notes_Code As String, _
                                        ByRef sFin_Notes_SubCategory_Code As String, ByRef sFinCode As String, ByRef sFin_Notes_SubTranx_Code As String, _
                                        ByRef sRow_Values As String)

        Dim dsValues As DataSet
        Dim sSql As String
        Dim sTable As String
        Dim iShowDecimals As Integer

        Try

            dsValues = New DataSet
            ' Starting at 0 means a ValuesSetting that is none of the three known names formats
            ' with no decimals, while a missing settings row or table formats with 2.
            iShowDecimals = 0


            Select Case iClickColumn
                Case 4
                    ' ===================================================
                    ' Comment  : Amount Format
                    ' ===================================================
                    sTable = ""
                    If sRow_Values = "Values2" Or sRow_Values = "Values4" Then
                        sTable = "M_NotesV2_Setup_ValuesTwo"
                    Else
                        sTable = "M_NotesV2_Setup_Values"
                    End If

                    sSql = "SELECT ValuesSetting FROM " & sTable & " WITH (NOLOCK) WHERE Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "' AND " _
                                            & "      Fin_Notes_SubCategory_Code = '" & Replace(sFin_Notes_SubCategory_Code, "'", "''") & "' AND " _
                                            & "      Fin_Notes_SubTranx_Code = '" & Replace(sFin_Notes_SubTranx_Code, "'", "''") & "'"

                    dsValues = gf_ExecuteDataset(sSql)

                    With dsValues
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    If .Rows(0)("ValuesSetting") = "NoDecimalPoint" Then
                                        iShowDecimals = 0
                                    End If
                                    If .Rows(0)("ValuesSetting") = "DecimalPoint" Then
                                        iShowDecimals = 2
                                    End If
                                    If .Rows(0)("ValuesSetting") = "DecimalPoint4" Then
                                        iShowDecimals = 4
                                    End If
                                Else
                                    iShowDecimals = 2
                                End If
                            End With
                        Else
                            iShowDecimals = 2
                        End If
                    End With

                    With dgvDetails
                        ' The cell value is read through IsDBNumberNull, giving a number the 'N'
                        ' format can round and group. With DecimalPoint, 1234.567 becomes
                        ' '1,234.57' under an English (United States) culture; with DecimalPoint4,
                        ' 1234.5 becomes '1,234.5000'. The text then passes through
                        ' clsExtend.gf_NumBoxFormatNumber before it is written back to the same
                        ' cell.
                        .Rows(iRowIndex).Cells(iClickColumn).Value = clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(iRowIndex).Cells(iClickColumn).Value).ToString("N" & iShowDecimals))
                    End With

            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs for a changed detail cell and keeps the row's dependent cells consistent. An emptied
    ''' cell loses its Tag, which validation and save treat as not chosen. A chosen template wipes
    ''' sub category, sub transaction and Row_Values; a chosen sub category wipes sub transaction
    ''' and Row_Values; a chosen sub transaction fetches its Row_Values marker into hidden column 3.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iCol As Integer, ByRef iRow As Integer)

        Dim sSql As String
        Dim iLoop As Integer
        Dim dsCheckData As DataSet

        Try
            dsCheckData = New DataSet

            With dgvDetails
                If IsDBStrNull(.Rows(iRow).Cells(iCol).Value) = "" Then
                    .Rows(iRow).Cells(iCol).Tag = ""
                    Exit Sub
                End If

                ' Only a cell whose Tag holds text, the code left by a lookup choice, leads to the
                ' clearing or lookup below; a typed value without a Tag changes nothing else in
                ' the row.
                If IsDBStrNull(.Rows(iRow).Cells(iCol).Tag) > "" Then
                    Select Case iCol
                        Case 0
                            For iLoop = 1 To 3
                                .Item(iLoop, iRow).Tag = ""
                                .Item(iLoop, iRow).Value = ""
                            Next

                        Case 1
                            For iLoop = 2 To 3
                                .Item(iLoop, iRow).Tag = ""
                                .Item(iLoop, iRow).Value = ""
                            Next

                        Case 2

                            ' Reads the Row_Values of the cell-type row for the three Tags on this
                            ' row and writes it to both Tag and Value of column 3. The first row
                            ' returned is used. If none exists, indexing Rows(0) throws, and the
                            ' empty Catch leaves column 3 as it was, with no message.
                            sSql = "SELECT Row_Values " _
                          & "FROM M_NotesV2_Setup_CellType WITH (NOLOCK) " _
                          & "WHERE Fin_Notes_Code = '" & .Item(0, iRow).Tag & "' AND " _
                          & "      Fin_Notes_SubCategory_Code = '" & .Item(1, iRow).Tag & "' AND " _
                          & "      Fin_Notes_SubTranx_Code = '" & .Item(2, iRow).Tag & "'"

                            dsCheckData = gf_ExecuteDataset(sSql)
                            .Item(3, iRow).Tag = dsCheckData.Tables(0).Rows(0)("Row_Values").ToString
                            .Item(3, iRow).Value = dsCheckData.Tables(0).Rows(0)("Row_Values").ToString

                    End Select

                End If

            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checks the header fields in a fixed order and stops at the first failure, with its message
    ''' on that control. The journal number must be present, free of spaces and not used by another
    ''' journal of the group, then a group and a period must be chosen. Only after that are all
    ''' detail rows checked, every bad cell being marked before returning False. Last come the year
    ''' lock on the chosen period and the lock on the saved journal's stored period.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtJournalNo As FMerge_TextBox, ByRef sFinCode As String, ByRef cboGroup As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean

        Dim iErrCount As Integer
        Dim iRow As Integer
        Dim sSql As String
        Dim dsCheck As DataSet

        Try

            ErrorProvider.Clear()

            dsCheck = New DataSet

            If txtJournalNo.Text.Trim = "" Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNo"))
                Return False
                Exit Function
            End If

            ' Contains looks at the untrimmed text, so 'JR 001' is refused and so is ' JR001',
            ' whose leading space passed the trimmed emptiness check above.
            If txtJournalNo.Text.Contains(" ") Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("JournalNoBlankSpace"))
                Return False
                Exit Function
            End If

            ' The journal number must be unique within the group. When an existing journal is
            ' being edited, its own row is excluded, so saving it again under an unchanged number
            ' passes. The number compared is trimmed with quotes doubled, matching the trimmed
            ' value gf_SaveRecord stores.
            sSql = "SELECT JournalNo FROM Trx_NotesV2_GrpJrMain WITH (NOLOCK) WHERE GroupCode='" & GroupId & "' AND JournalNo = '" & Trim(txtJournalNo.Text).Replace("'", "''") & "' "
            If sFinCode <> "" Then
                sSql = sSql & "AND Fin_NotesV2_GrpJrCode <> '" & Replace(sFinCode, "'", "''") & "'"
            End If
            dsCheck = gf_ExecuteDataset(sSql)
            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNoExist"))
                            Return False
                            Exit Function
                        End If
                    End With
                End If
            End With

            ' ===================================================
            ' Comment  : Group combobox must not be blank
            ' ===================================================
            If cboGroup.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, resourcesError.GetString("TrxJournalEntity"))
                Return False
                Exit Function
            End If


            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, (resourcesError.GetString("InvalidPeriod")))
                Return False
                Exit Function
            End If

            ' Row rules, each adding to iErrCount and setting ErrorText on the cell concerned: a
            ' non-zero Total needs all three codes, a chosen template needs sub category and sub
            ' transaction, and a chosen sub category needs a sub transaction. Presence is judged
            ' by Tag, not displayed text. One gap can be counted twice, which does not matter
            ' since only iErrCount > 0 is tested. A row with Total 500 and only a template counts
            ' 4.
            With dgvDetails
                iErrCount = 0
                For iRow = 0 To .Rows.Count - 1
                    With .Rows(iRow)
                        If IsDBNumberNull(.Cells("Total").Value) <> 0.0 Then
                            If IsDBStrNull(.Cells("Fin_Notes_Code").Tag) = "" Then
                                .Cells("Fin_Notes_Code").ErrorText = resourcesError.GetString("TrxNotesJournalTemplate")
                                iErrCount = iErrCount + 1
                            End If

                            If IsDBStrNull(.Cells("Fin_Notes_SubCategory_Code").Tag) = "" Then
                                .Cells("Fin_Notes_SubCategory_Code").ErrorText = resourcesError.GetString("TrxNotesJournalTempSubCat")
                                iErrCount = iErrCount + 1
                            End If

                            If IsDBStrNull(.Cells("Fin_Notes_SubTranx_Code").Tag) = "" Then
                                .Cells("Fin_Notes_SubTranx_Code").ErrorText = resourcesError.GetString("TrxNotesJournalTempSubTranx")
                                iErrCount = iErrCount + 1
                            End If
                        End If

                        If IsDBStrNull(.Cells("Fin_Notes_Code").Tag) <> "" Then
                            If IsDBStrNull(.Cells("Fin_Notes_SubCategory_Code").Tag) = "" Then
                                .Cells("Fin_Notes_SubCategory_Code").ErrorText = resourcesError.GetString("TrxNotesJournalTempSubCat")
                                iErrCount = iErrCount + 1
                            End If

                            If IsDBStrNull(.Cells("Fin_Notes_SubTranx_Code").Tag) = "" Then
                                .Cells("Fin_Notes_SubTranx_Code").ErrorText = resourcesError.GetString("TrxNotesJournalTempSubTranx")
                                iErrCount = iErrCount + 1
                            End If
                        End If

                        If IsDBStrNull(.Cells("Fin_Notes_SubCategory_Code").Tag) <> "" Then
                            If IsDBStrNull(.Cells("Fin_Notes_SubTranx_Code").Tag) = "" Then
                                .Cells("Fin_Notes_SubTranx_Code").ErrorText = resourcesError.GetString("TrxNotesJournalTempSubTranx")
                                iErrCount = iErrCount + 1
                            End If
                        End If

                        ' With all three codes chosen and a marker present, Values2 and Values4
                        ' rows may not have a negative Total; zero and positive amounts pass, and
                        ' the error is shown on the Total cell.
                        If IsDBStrNull(.Cells("Fin_Notes_Code").Tag) <> "" Then
                            If IsDBStrNull(.Cells("Fin_Notes_SubCategory_Code").Tag) <> "" Then
                                If IsDBStrNull(.Cells("Fin_Notes_SubTranx_Code").Tag) <> "" Then
                                    If IsDBStrNull(.Cells("Row_Values").Value) <> "" Then
                                        If IsDBStrNull(.Cells("Row_Values").Value) = "Values2" Or IsDBStrNull(.Cells("Row_Values").Value) = "Values4" Then
                                            If IsDBNumberNull(.Cells("Total").Value) < 0.0 Then
                                                .Cells("Total").ErrorText = resourcesError.GetString("PositiveAmtOnly")
                                                iErrCount = iErrCount + 1
                                            End If

                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' A marker outside Values1 to Values4 is refused on the sub transaction
                        ' cell, matching the lookup, which offers such markers only for a sub
                        ' transaction already saved on an existing journal. An empty Row_Values
                        ' skips both marker checks.
                        If IsDBStrNull(.Cells("Fin_Notes_Code").Tag) <> "" Then
                            If IsDBStrNull(.Cells("Fin_Notes_SubCategory_Code").Tag) <> "" Then
                                If IsDBStrNull(.Cells("Fin_Notes_SubTranx_Code").Tag) <> "" Then
                                    If IsDBStrNull(.Cells("Row_Values").Value) <> "" Then

                                        If IsDBStrNull(.Cells("Row_Values").Value) = "Values1" Or IsDBStrNull(.Cells("Row_Values").Value) = "Values2" Or IsDBStrNull(.Cells("Row_Values").Value) = "Values3" Or IsDBStrNull(.Cells("Row_Values").Value) = "Values4" Then

                                        Else
                                            .Cells("Fin_Notes_SubTranx_Code").ErrorText = resourcesError.GetString("TrxNotesJournalTempSubTranxUI")
                                            iErrCount = iErrCount + 1

                                        End If

                                    End If
                                End If
                            End If
                        End If

                    End With

                Next
            End With

            If iErrCount > 0 Then
                Return False
                Exit Function
            End If

            ' Reached only when every row passed. The year lock is checked against the period
            ' control, then gf_ValidateRecord checks the lock for the period the saved journal
            ' already has.
            If gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                Return False
                Exit Function
            End If

            ' ==========================================================================================================
            ' Comment  : Manually validation due to date range control was suspended
            ' ==========================================================================================================
            If gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) = False Then
                Return False
                Exit Function
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The result is set to True at the start, so a new journal (empty sFinCode) and any path that
    ''' does not fail the lock check return True. For a saved journal the stored Fin_Period_Code is
    ''' read back, keeping '0' if no row matches. gf_ValidateYearLockRecord then decides with
    ''' bIsDelete passed through, and a refusal puts its message on the period control.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef cboPeriod As FMerge_LookUp) As Boolean

        Dim sPeriodCode As String
        Dim dsCheck As DataSet
        Dim sSql As String

        Try
            gf_ValidateRecord = True

            ' ==========================================================================================================
            ' Comment  : check for the record in db cause the form used the child group business class
            ' ==========================================================================================================
            If sFinCode = "" Then
                Exit Function
            End If

            sPeriodCode = "0"

            dsCheck = New DataSet

            sSql = "SELECT Fin_Period_Code FROM Trx_NotesV2_GrpJrMain WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_NotesV2_GrpJrCode = '" & Replace(sFinCode, "'", "''") & "'"
            dsCheck = gf_ExecuteDataset(sSql)

            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sPeriodCode = .Rows(0)("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

            ' ===============================================
            ' Comment  : Prevent updating on lock year record
            ' ===============================================
            Dim strMsg As String = ""
            If gf_ValidateYearLockRecord(sPeriodCode, bIsDelete, False, strMsg) = False Then
                ErrorProvider.SetError(cboPeriod, strMsg)
                Return False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves one journal inside a single transaction: begin, write the audit entry, insert or
    ''' update the master through a stored procedure, write the detail rows, advance the auto number
    ''' for a new journal, commit. A failed step or an exception rolls everything back, including
    ''' the old detail rows removed at the start of an update. No validation is done here;
    ''' gf_Validate is a separate call.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef cboGroup As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                 ByRef txtRemarks As FMerge_TextBox, ByRef txtJournalNo As FMerge_TextBox, _
                                 ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean


        Dim cmdGrpAccGrpInsert As SqlParameter
        Dim cmdGrpAccSubGroupInsert As SqlParameter
        Dim cmdJournalTypeInsert As SqlParameter
        Dim cmdGrpAccJournalNoInsert As SqlParameter
        Dim cmdGrpAccRemarksInsert As SqlParameter
        Dim cmdPeriodInsert As SqlParameter
        Dim cmdLoginInsert As SqlParameter
        Dim cmdFin_NotesV2_GrpJrCodeReturn As SqlParameter

        Dim sActivity As String
        Dim sExistingJournalNo As String
        Dim strCurrentYear As String
        Dim strCurrentPeriod As String
        Dim sSPName As String = ""
        Dim sCurrentJournalNo As String = ""

        Try
            sExistingJournalNo = ""

            strCurrentYear = ""
            strCurrentPeriod = ""

            sActivity = ""

            ' ======================================================================
            ' Comment  : Insert Into Parameter
            ' ======================================================================
            cmdGrpAccGrpInsert = New SqlParameter("@GroupCode", SqlDbType.Int)
            cmdGrpAccSubGroupInsert = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            cmdJournalTypeInsert = New SqlParameter("@JournalType", SqlDbType.NVarChar)
            cmdGrpAccJournalNoInsert = New SqlParameter("@JournalNo", SqlDbType.NVarChar)
            cmdGrpAccRemarksInsert = New SqlParameter("@Remarks", SqlDbType.NVarChar)
            cmdPeriodInsert = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            cmdLoginInsert = New SqlParameter("@LoginId", SqlDbType.Int)
            cmdFin_NotesV2_GrpJrCodeReturn = New SqlParameter("@Fin_NotesV2_GrpJrCodeReturn", SqlDbType.Int)

            ' ======================================================================
            ' Comment  : Begin Transaction
            ' ======================================================================
            gf_BeginTrans()

            ' An empty sFinCode means a new journal. The output parameter is given 0 before
            ' execution; after the insert procedure runs, its Value holds the new code that
            ' pf_SaveDetail attaches to every detail row.
            If sFinCode = "" Then
                sSPName = "Finproc_Trx_NotesV2_GrpJrMainInsert"

                cmdFin_NotesV2_GrpJrCodeReturn.Direction = ParameterDirection.Output
                cmdFin_NotesV2_GrpJrCodeReturn.Value = ""
                cmdFin_NotesV2_GrpJrCodeReturn.Value = 0

                sActivity = "Insert"

            Else
                ' On update the stored journal number is read first so the audit entry can note a
                ' change, for example from "JR001" to "JR002"; an unchanged number leaves
                ' sCurrentJournalNo empty.
                gf_RetrieveExistingRecord(sFinCode, sExistingJournalNo, strCurrentYear, strCurrentPeriod)
                If sExistingJournalNo <> Trim(txtJournalNo.Text) Then
                    sCurrentJournalNo = "Journal no has been change from " & Chr(34) & sExistingJournalNo _
                                        & Chr(34) & " to " & Chr(34) & Trim(txtJournalNo.Text) & Chr(34)
                End If

                sSPName = "Finproc_Trx_NotesV2_GrpJrMainUpdate"

                ' Replacing the parameter object drops the output direction and uses the update
                ' procedure's key name; its Value, the existing code, is what pf_SaveDetail
                ' receives later.
                cmdFin_NotesV2_GrpJrCodeReturn = New SqlParameter("@Fin_NotesV2_GrpJrCode", SqlDbType.Int)
                cmdFin_NotesV2_GrpJrCodeReturn.Value = sFinCode

                ' Remove all records in detail table for this document no
                If gf_DeleteRecord(sFinCode, 0, False, False, False, sFormName) = False Then
                    gf_RollbackTrans()
                    Return False
                    Exit Function
                End If

                sActivity = "Update"

            End If

            ' ======================================================================
            ' Comment  : Insert Master Information
            ' ======================================================================
            cmdGrpAccGrpInsert.Value = GroupId
            ' The sub group code comes from the selected entity's Fin_Entity_Main_Code column and
            ' the period code from the period lookup's Fin_Period_Code column. Journal number and
            ' remarks are stored trimmed, and the journal type is always 'J'.
            cmdGrpAccSubGroupInsert.Value = IsDBNumberNull(cboGroup.Text("Fin_Entity_Main_Code"))
            cmdJournalTypeInsert.Value = "J"
            cmdGrpAccJournalNoInsert.Value = Trim(txtJournalNo.Text)
            cmdGrpAccRemarksInsert.Value = Trim(txtRemarks.Text)

            cmdPeriodInsert.Value = cboPeriod.Text("Fin_Period_Code")

            cmdLoginInsert.Value = LoginId

            ' ======================================================================
            ' Comment  : Retrieve the year and period
            ' ======================================================================
            Dim strYear As String
            Dim strMonth As String

            strYear = ""
            strMonth = ""
            ' The audit entry uses the fiscal year and month of the period chosen on screen,
            ' looked up from its Fin_Period_Code, not the period the journal had before an edit.
            Dim strPeriod As String = cboPeriod.Text("Fin_Period_Code")

            gs_RetrieveFinancialYearNPeriod(strPeriod, strYear, strMonth)

            ' ======================================================================
            ' Comment  : Insert Audit Trail
            ' ======================================================================
            If gf_AuditTrialInsert(sFormName, "", "", "", "", "", cmdGrpAccJournalNoInsert.Value, "", "", "", _
                                   "", strYear, strMonth, sCurrentJournalNo, sActivity, True, "") = False Then
                gf_RollbackTrans()
                Return False
                Exit Function
            End If

            ' ======================================================================
            ' Comment  : Execute the Stored Procedure
            ' ======================================================================
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, cmdGrpAccGrpInsert, cmdGrpAccSubGroupInsert, cmdJournalTypeInsert, cmdGrpAccJournalNoInsert, _
                                      cmdGrpAccRemarksInsert, cmdPeriodInsert, cmdLoginInsert, cmdFin_NotesV2_GrpJrCodeReturn)

            ' The parameter's Value now holds the new code on insert or the existing code on
            ' update, so the detail rows attach to the right master row in both cases.
            If pf_SaveDetail(cmdFin_NotesV2_GrpJrCodeReturn.Value, dgvDetails) = False Then
                ' Rollback the transaction so that all records insert is removed
                gf_RollbackTrans()
                Return False
                Exit Function
            End If

            ' Only a new journal advances the auto number with True, after its master and details
            ' are written; a False result rolls the whole save back.
            If sFinCode = "" Then
                If gf_AutoNumber("JournalNTFSGrpJrV2", txtJournalNo, "", "", True) = False Then
                    gf_RollbackTrans()
                    Return False
                    Exit Function
                End If
            End If

            ' Commit comes only after every step succeeded, and this is the only path that returns
            ' True.
            gf_CommitTrans()
            Return True

        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Writes one detail row per grid row whose template Tag is set. Rows without a template are
    ''' skipped whatever their Total, and gf_Validate refuses a non-zero Total on such rows. The
    ''' same parameter objects are reused for every row with new values. An exception is reported
    ''' and makes the result False, which leads gf_SaveRecord to roll back.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean

        Dim cmdFin_NotesV2_GrpJrCodeInsert As SqlParameter
        Dim cmdFin_Notes_CodeInsert As SqlParameter
        Dim cmdSubCategory_CodeInsert As SqlParameter
        Dim cmdTransaction_CodeInsert As SqlParameter
        Dim cmdForex_DebitInsert As SqlParameter
        Dim cmdForex_CreditInsert As SqlParameter
        Dim sSPName As String
        Dim iLoop As Integer

        Try
            pf_SaveDetail = True
            sSPName = "Finproc_Trx_NotesV2_GrpJrDetailInsert"

            ' ============================================================================
            ' Comment  : Insert Into Parameter
            ' ============================================================================
            cmdFin_NotesV2_GrpJrCodeInsert = New SqlParameter("@Fin_NotesV2_GrpJrCode", SqlDbType.Int)
            cmdFin_Notes_CodeInsert = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            cmdSubCategory_CodeInsert = New SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            cmdTransaction_CodeInsert = New SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            cmdForex_DebitInsert = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            cmdForex_CreditInsert = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)

            With dgvDetails
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        With .Rows(iLoop)
                            If IsDBStrNull(.Cells("Fin_Notes_Code").Tag) <> "" Then
                                cmdFin_NotesV2_GrpJrCodeInsert.Value = sFinCode
                                cmdFin_Notes_CodeInsert.Value = IsDBNumberNothing(.Cells("Fin_Notes_Code").Tag)
                                cmdSubCategory_CodeInsert.Value = IsDBStrNull(.Cells("Fin_Notes_SubCategory_Code").Tag)
                                cmdTransaction_CodeInsert.Value = IsDBStrNull(.Cells("Fin_Notes_SubTranx_Code").Tag)

                                ' The signed Total is split into debit and credit: 250 becomes
                                ' debit 250 and credit 0, -75 becomes debit 0 and credit 75, and a
                                ' zero Total takes the Else branch and stores 0 and 0.
                                If IsDBNumberNull(.Cells("Total").Value) > 0.0 Then
                                    cmdForex_DebitInsert.Value = IsDBNumberNull(.Cells("Total").Value)
                                    cmdForex_CreditInsert.Value = 0
                                Else
                                    cmdForex_DebitInsert.Value = 0
                                    cmdForex_CreditInsert.Value = (IsDBNumberNull(.Cells("Total").Value) * -1)
                                End If

                                ' ================================================
                                ' Execute Stored Procedure
                                ' ================================================
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, cmdFin_NotesV2_GrpJrCodeInsert, _
                                                                cmdFin_Notes_CodeInsert, cmdSubCategory_CodeInsert, _
                                                                cmdTransaction_CodeInsert, _
                                                                cmdForex_DebitInsert, cmdForex_CreditInsert)
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_SaveDetail = False
        End Try
    End Function

    ''' <summary>
    ''' Reads the stored journal number, fiscal year and fiscal period of a saved journal in the
    ''' current group into the three ByRef strings. If no row matches, or any error occurs in the
    ''' empty Catch, the strings keep what the caller passed in; both callers pass empty strings.
    ''' </summary>
    Private Sub gf_RetrieveExistingRecord(ByRef sFinCode As String, ByRef sExistingJournalNo As String, ByRef sExistingYear As String, ByRef sExistingPeriod As String)

        Dim dsRecord As DataSet
        Dim sSQL As String

        Try
            dsRecord = New DataSet

            ' ===================================================
            ' Comment   : for Audit Trail usage
            ' ===================================================
            sSQL = "SELECT JournalNo, " _
                   & "FiscalYear, " _
                   & "FiscalPeriod " _
                   & "FROM Trx_NotesV2_GrpJrMain A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) " _
                   & "ON A.Fin_Period_Code = B.Fin_Period_Code " _
                   & "     INNER JOIN M_Year C WITH (NOLOCK) " _
                   & "ON B.Fin_Year_Code = C.Fin_Year_Code " _
                   & "WHERE A.GroupCode = '" & GroupId & "' " _
                   & "AND Fin_NotesV2_GrpJrCode = '" & Replace(sFinCode, "'", "''") & "'"

            dsRecord = gf_ExecuteDataset(sSQL)

            With dsRecord

                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            sExistingJournalNo = .Rows(0)("JournalNo")
                            sExistingYear = .Rows(0)("FiscalYear")
                            sExistingPeriod = .Rows(0)("FiscalPeriod")
                        End If

                    End With
                End If

            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Deletes a journal's detail rows. With bAll it also writes a 'Delete' audit entry and deletes
    ''' the master row. bDelete says whether this call owns a transaction: True begins it here and
    ''' commits or rolls back, while False runs inside the caller's, as gf_SaveRecord does. With
    ''' blnDeleteFromTemplateSetup only the detail procedure runs, without audit or master delete.
    ''' An empty sFinCode returns False at once.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFinNote As String, ByRef bAll As Boolean, ByRef bDelete As Boolean, ByRef blnDeleteFromTemplateSetup As Boolean, ByRef sFormName As String) As Boolean

        Dim cmdFin_NotesV2_GrpJrCode As SqlParameter
        Dim cmdFin_Notes_Code As SqlParameter

        Dim sExistingJournalNo As String
        Dim strFiscalYear As String
        Dim strFiscalPeriod As String
        Dim sSQLDelete As String

        Try
            sExistingJournalNo = ""
            strFiscalYear = ""
            strFiscalPeriod = ""

            If sFinCode = "" Then
                Exit Function
            End If

            If bDelete = True Then
                gf_BeginTrans()
            End If

            cmdFin_NotesV2_GrpJrCode = New SqlParameter("@Fin_NotesV2_GrpJrCode", SqlDbType.Int)
            cmdFin_Notes_Code = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)

            ' Both detail-delete paths pass sFinNote as @Fin_Notes_Code; gf_SaveRecord passes 0.
            cmdFin_NotesV2_GrpJrCode.Value = sFinCode
            cmdFin_Notes_Code.Value = sFinNote
            If blnDeleteFromTemplateSetup = False Then

                sSQLDelete = "Finproc_Trx_NotesV2_GrpJrDetail_Delete"
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLDelete, cmdFin_NotesV2_GrpJrCode, cmdFin_Notes_Code)

                If bAll = True Then
                    ' The journal number, year and period are read after the details are gone but
                    ' before the master delete, while the master row still exists to supply them
                    ' for the audit entry.
                    gf_RetrieveExistingRecord(sFinCode, sExistingJournalNo, strFiscalYear, strFiscalPeriod)
                    If gf_AuditTrialInsert(sFormName, "", "", "", "", "", sExistingJournalNo, "", "", "", _
                                           "", strFiscalYear, strFiscalPeriod, "", "Delete", True, "") = False Then
                        gf_RollbackTrans()
                        Return False
                        Exit Function

                    End If

                    sSQLDelete = "Finproc_Trx_NotesV2_GrpJrMain_Delete"
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLDelete, cmdFin_NotesV2_GrpJrCode)

                End If
            Else

                sSQLDelete = "Finproc_Trx_NotesV2_GrpJrDetail_Delete"
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLDelete, cmdFin_NotesV2_GrpJrCode, cmdFin_Notes_Code)

            End If

            If bDelete = True Then
                gf_CommitTrans()
            End If

            Return True

        Catch ex As Exception
            If bDelete = True Then
                gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Shows a saved journal. The master row fills the group and period lookups, journal number and
    ''' remarks, after the private gf_IntializeForm has configured the lookups so ReturnID can
    ''' select the stored Fin_Entity_Main_Code and Fin_Period_Code. The detail grid is then rebuilt
    ''' and filled from the detail procedure. If no master row matches, the header controls keep
    ''' their contents, the grid is still rebuilt, and True is returned.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef cboGroup As FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboPeriod As FMerge_LookUp, _
                                        ByRef txtRemarks As FMerge_TextBox, ByRef txtJournalNo As FMerge_TextBox, _
                                        ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean


        Dim cmdFin_GrpJrCode As SqlParameter

        Dim dsMasterRetrieve As DataSet
        Dim sSQLMaster As String
        Dim drRecord As DataRow
        Dim dtMasterRecord As DataTable

        Try
            dsMasterRetrieve = New DataSet

            sSQLMaster = "SELECT * FROM Trx_NotesV2_GrpJrMain WITH (NOLOCK) WHERE Fin_NotesV2_GrpJrCode = '" & Replace(sFinCode, "'", "''") & "'"
            dsMasterRetrieve = gf_ExecuteDataset(sSQLMaster)

            With dsMasterRetrieve
                If .Tables.Count > 0 Then

                    ' ===================================================
                    ' Comment     :  Retrieve the master record
                    ' ===================================================
                    gf_IntializeForm(cboGroup, lblPeriod, cboPeriod)

                    dtMasterRecord = .Tables(0)
                    If dtMasterRecord.Rows.Count > 0 Then
                        drRecord = dtMasterRecord.Rows(0)
                        ' ===================================================
                        ' Comment     :  Company
                        ' ===================================================
                        cboGroup.ReturnID(Trim(IsDBStrNull(drRecord.Item("SubGroupCode"))), "Fin_Entity_Main_Code")
                        cboPeriod.ReturnID(Trim(IsDBStrNull(drRecord.Item("Fin_Period_Code"))), "Fin_Period_Code")

                        ' ===================================================
                        ' Comment     :  Retrieve and assign the textbox
                        ' ===================================================
                        txtJournalNo.Text = Trim(IsDBStrNull(drRecord.Item("JournalNo")))
                        txtRemarks.Text = Trim(IsDBStrNull(drRecord.Item("Remarks")))

                        drRecord = Nothing
                    End If
                    dtMasterRecord = Nothing
                End If
            End With

            ' ===================================================
            ' Retrieve and assign the detail
            ' ===================================================
            Call gf_Initializeform(dgvDetails)

            cmdFin_GrpJrCode = New SqlParameter("@Fin_NotesV2_GrpJrCode", SqlDbType.Int)

            cmdFin_GrpJrCode.Value = sFinCode

            dsMasterRetrieve.Dispose()

            ' Runs after the grid reset above, which gs_RetrieveRecordDetail needs because it
            ' fills rows from index 0; the master DataSet is disposed and its variable reused for
            ' the detail result.
            dsMasterRetrieve = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Trx_NotesV2_GrpJrDetail_Retrieve", cmdFin_GrpJrCode)
            Call gs_RetrieveRecordDetail(dsMasterRetrieve, dgvDetails)
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Fills the detail grid from the first table of a detail result. It adds all rows in one call
    ''' and writes them by index from 0, so it expects the columns made by gf_Initializeform and a
    ''' grid with no data rows. The result must supply Notes_Main_Description, Fin_Notes_Code,
    ''' SubCat, Fin_Notes_SubCategory_Code, SubTranx, Fin_Notes_SubTranx_Code, Row_Values and Amt.
    ''' Descriptions go to cell Values and codes to Tags, where validation and save read them. An
    ''' empty result leaves the grid untouched, and errors end in the empty Catch.
    ''' </summary>
    Public Sub gs_RetrieveRecordDetail(ByRef lDataSet As DataSet, ByRef dgvDetails As FMerge_DataGridViewEntry)
        Dim drDetails As DataRow

        Dim drDGVRow As DataGridViewRow
        Dim iRow As Integer
        Dim dAmount As Double

        Try
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            dgvDetails.Rows.Add(.Rows.Count)

                            For iRow = 0 To .Rows.Count - 1

                                drDGVRow = dgvDetails.Rows(iRow)
                                drDetails = .Rows(iRow)


                                drDGVRow.Cells("Fin_Notes_Code").Value = drDetails.Item("Notes_Main_Description")
                                drDGVRow.Cells("Fin_Notes_Code").Tag = drDetails.Item("Fin_Notes_Code")

                                drDGVRow.Cells("Fin_Notes_SubCategory_Code").Value = drDetails.Item("SubCat")
                                drDGVRow.Cells("Fin_Notes_SubCategory_Code").Tag = drDetails.Item("Fin_Notes_SubCategory_Code")
                                ' Loaded rows get white, editable sub category, sub transaction
                                ' and amount cells, overriding the read-only beige the columns
                                ' were given, so a saved line can be changed in place.
                                drDGVRow.Cells("Fin_Notes_SubCategory_Code").Style.BackColor = Color.White
                                drDGVRow.Cells("Fin_Notes_SubCategory_Code").ReadOnly = False

                                drDGVRow.Cells("Fin_Notes_SubTranx_Code").Value = drDetails.Item("SubTranx")
                                drDGVRow.Cells("Fin_Notes_SubTranx_Code").Tag = drDetails.Item("Fin_Notes_SubTranx_Code")
                                drDGVRow.Cells("Fin_Notes_SubTranx_Code").Style.BackColor = Color.White
                                drDGVRow.Cells("Fin_Notes_SubTranx_Code").ReadOnly = False

                                drDGVRow.Cells("Row_Values").Value = drDetails.Item("Row_Values")
                                drDGVRow.Cells("Row_Values").Tag = drDetails.Item("Row_Values")

                                dAmount = IsDBNumberNull(drDetails.Item("Amt"))
                                ' The amount passes through clsExtend.gf_NumBoxFormatNumber only,
                                ' without the per-setting decimals gf_DatagridAmtFormat applies
                                ' after a user edit.
                                drDGVRow.Cells("Total").Value = clsExtend.gf_NumBoxFormatNumber(dAmount)
                                drDGVRow.Cells("Total").Style.BackColor = Color.White
                                drDGVRow.Cells("Total").ReadOnly = False

                                drDetails = Nothing
                            Next

                            dgvDetails.ClearSelection()
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads a saved template into the entry screen: the entity lookup and remarks come from the
    ''' template's master row, and its detail rows are added through gs_RetrieveRecordDetail. This
    ''' overload returns False when the template table or master row is missing. It leaves the
    ''' journal number, the period and the lookup configuration as they are. The grid is not reset
    ''' here, so it must already hold no data rows.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinTemplateCode As String, ByRef cboInvestingCo As FMerge_LookUp, ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
                                        ByRef txtRemarks As FMerge_TextBox) As Boolean
        Dim cmdFin_Template_Code As SqlParameter

        Dim dsMasterRetrieve As DataSet
        Dim sSQLMaster As String
        Dim drRecord As DataRow
        Dim dtMasterRecord As DataTable

        Try
            dsMasterRetrieve = New DataSet

            ' Template master rows come from their own table, keyed by
            ' Fin_NotesV2_GrpJrTemplate_Code, and this query does not filter them by group.
            sSQLMaster = "SELECT * FROM Trx_NotesV2_GrpJrTemplate_Main WITH (NOLOCK) WHERE Fin_NotesV2_GrpJrTemplate_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            dsMasterRetrieve = gf_ExecuteDataset(sSQLMaster)

            With dsMasterRetrieve
                If .Tables.Count > 0 Then
                    dtMasterRecord = .Tables(0)
                    If dtMasterRecord.Rows.Count > 0 Then
                        drRecord = dtMasterRecord.Rows(0)
                        ' ===================================================
                        ' Comment     :  Company
                        ' ===================================================
                        cboInvestingCo.ReturnID(IsDBStrNull(drRecord.Item("SubGroupCode")), "FIn_Entity_Main_Code")
                        txtRemarks.Text = Trim(IsDBStrNull(drRecord.Item("Remarks")))

                        drRecord = Nothing
                    Else
                        Return False
                    End If
                    dtMasterRecord = Nothing
                Else
                    Return False
                End If
            End With

            ' ===================================================
            ' Retrieve and assign the detail
            ' ===================================================
            cmdFin_Template_Code = New SqlParameter("@Fin_NotesV2_GrpJrTemplate_Code", SqlDbType.Int)

            cmdFin_Template_Code.Value = sFinTemplateCode

            dsMasterRetrieve.Dispose()

            ' Template details come from their own procedure but are filled by the same
            ' gs_RetrieveRecordDetail, so the result must supply the same columns as a journal's
            ' detail result.
            dsMasterRetrieve = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Trx_NotesV2_GrpJrTemplate_Detail_Retrieve", cmdFin_Template_Code)
            Call gs_RetrieveRecordDetail(dsMasterRetrieve, dgDetailEntry)
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' True checks the save right and False the delete right, both for the 'NTFSTrans' key and the
    ''' current user group. An exception returns False, so a failed check denies the action.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("NTFSTrans", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("NTFSTrans", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Checks the process right for the same 'NTFSTrans' key and user group; an exception returns
    ''' False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("NTFSTrans", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

End Class
