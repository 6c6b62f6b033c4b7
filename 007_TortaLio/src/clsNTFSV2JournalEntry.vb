' Maintains notes journal entries for the current group. It lists existing entries for the current
' fiscal year, and it builds a detail grid whose lookup cells are narrowed step by step: rule,
' then journal number, then account, then note cell. It checks the input, and it saves the header
' and its detail rows inside one transaction. It also deletes entries and reloads them. Each
' detail cell keeps its key in Tag and its display text in Value, and the checks and the save read
' only the Tags. Column positions 0 to 9 are fixed by gf_Initializeform and are relied on by index
' in the lookup, cascade and save methods.
Imports DrateTix
Imports FMergeBusiness
Imports FMergeBusiness.CLSExtended
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError
Imports ValsaNo.clsExtension
Imports System.Data.SqlClient

''' <summary>
''' Inherits connection, transaction, audit and lookup helpers from clsData, and replaces its
''' parameterless overrides with the form-specific overloads below.
''' </summary>
Public Class clsNTFSV2JournalEntry
    Inherits clsData
    ''' <summary>
    ''' Used only by gf_GetChartOfAccDesc. When an account code or description is picked, it fetches
    ''' that account's row by key so the other of the two columns can be filled.
    ''' </summary>
    Dim pclsCOA_LevelFour As New clsCOA_LevelFour
    ''' <summary>
    ''' Used only by gf_RetrieveRecord. After the group is set, it narrows the entity lookup to that
    ''' group and before the stored entity is selected.
    ''' </summary>
    Dim pclsJournalEntry As New clsJournalEntry
    ''' <summary>
    ''' Copied from clsData.TransactionYearType each time the private gf_IntializeForm runs, and
    ''' then shown in the period label.
    ''' </summary>
    Public pgTransactionYearType As String

#Region "Function Not to be use"
    ''' <summary>
    ''' The parameterless overrides exist only to satisfy the base class and return fixed values.
    ''' The form calls the overloads that take controls instead.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
        Return True
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        Return True
    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        Return True
    End Function

    Public Overrides Function gf_Validate() As Boolean
        Return True
    End Function
#End Region

#Region "Intialization"
    ''' <summary>
    ''' Prepares the whole form. It empties and rebuilds the detail grid, loads the summary grid
    ''' filtered to the current period, sets up the entity, group and period lookups, and fetches
    ''' the next journal number into the journal number box.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                     ByRef txtJournalNo As DrateTix.FMerge_TextBox, _
                                     ByRef lblPeriod As System.Windows.Forms.Label, _
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim strSQL As String
            Dim dsSummary As DataSet
            Dim tblSummary As DataTable

            dsSummary = New DataSet
            Call gf_Initializeform(dgvDetails)

            ' The header table is joined to period and year so that it can be filtered by
            ' CurrentYear, to M_Entity_Main for the entity name, and to M_Entity_Details on
            ' SubGroupCode for the group name. The right outer join keeps every header row of the
            ' group even with no matching entity, and ISNULL then shows '-' instead of a blank.
            strSQL = "SELECT B.Fin_NotesV2_JournalCode, B.GroupCode, B.SubGroupCode, B.EntityCode, " & _
                "       ISNULL(E.Description, '-') AS Description, " & _
                "       ISNULL(A.Description, '-') AS Entity, JournalNo, Remarks, FiscalPeriod " & _
                "FROM M_Entity_Main A WITH (NOLOCK) " & _
                "     RIGHT OUTER JOIN Trx_NotesV2_JournalMain B WITH (NOLOCK) " & _
                "     LEFT OUTER JOIN      M_Period C WITH (NOLOCK) " & _
                "     INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code ON      B.Fin_Period_Code = C.Fin_Period_Code " & _
                "And B.GroupCode = D.GroupCode      LEFT OUTER JOIN M_Entity_Details E WITH (NOLOCK) ON      B.SubGroupCode = E.Fin_Entity_Main_Code ON " & _
                "A.Fin_Entity_Main_Code = B.EntityCode WHERE B.GroupCode = '" & GroupId & "' AND FiscalYear = '" & CurrentYear & _
                "' ORDER BY JournalNo, FiscalPeriod"


            dsSummary = gf_ExecuteDataset(strSQL)
            With dgvSummary
                .dgvData.DataSource = dsSummary.Tables(0)
                .dgvData.Refresh()

                ' These names must match the query's column names. A missing name makes Columns()
                ' throw, and the outer Catch then stops the rest of the setup, including the
                ' lookups and the auto number.
                .dgvData.Columns("Fin_NotesV2_JournalCode").Visible = False
                .dgvData.Columns("GroupCode").Visible = False
                .dgvData.Columns("SubGroupCode").Visible = False
                .dgvData.Columns("EntityCode").Visible = False

                .dgvData.Columns("Description").HeaderText = "Group"
                .dgvData.Columns("Entity").HeaderText = "Entity"
                .dgvData.Columns("JournalNo").HeaderText = "Journal No"
                ' Widths scale with the header text length. "Journal No" has 10 characters, so 10
                ' × 11 = 110. "Period" has 6, so 6 × 4 = 24. Remarks keeps its column name as its
                ' header, so 7 × 27 = 189.
                .dgvData.Columns("JournalNo").Width = Len(.dgvData.Columns("JournalNo").HeaderText) * 11
                .dgvData.Columns("FiscalPeriod").HeaderText = "Period"
                .dgvData.Columns("FiscalPeriod").Width = Len(.dgvData.Columns("FiscalPeriod").HeaderText) * 4
                .dgvData.Columns("Remarks").Width = Len(.dgvData.Columns("Remarks").HeaderText) * 27

            End With

            ' The DataSource was just set to Tables(0), so reading it back as a DataTable works.
            ' With CurrentPeriod = 3 the filter becomes "FiscalPeriod = 3", an unquoted numeric
            ' comparison, so only that period's entries are listed until the user changes the
            ' filter.
            dgvSummary.chkFilterBy.Checked = True
            tblSummary = dgvSummary.dgvData.DataSource
            tblSummary.DefaultView.RowFilter = "FiscalPeriod = " & CurrentPeriod & ""
            dgvSummary.dgvData.DataSource = tblSummary


            ' Resolves to the private four-argument overload that sets up the entity, group and
            ' period lookups.
            gf_IntializeForm(cboEntity, cboGroup, lblPeriod, cboPeriod)
            txtJournalNo.Text = ""
            ' The box is emptied first so that gf_AutoNumber fills it fresh. The final False
            ' differs from the True passed in gf_SaveRecord, where the same call runs inside the
            ' save transaction.
            gf_AutoNumber("JounalNTFSV2", txtJournalNo, "", "", False)


        Catch ex As System.Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the detail grid from nothing. Rows are cleared before columns, so any earlier entry
    ''' is lost. The index of each inserted column is what the other methods use, and each column
    ''' Tag is passed to AddLookupData as the key field name for that lookup.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            ' Added last at index 9. UseColumnTextForButtonValue shows "Update" on every row
            ' without binding any data.
            Dim btnEditButtonColumnButton As New DataGridViewButtonColumn
            With btnEditButtonColumnButton
                .HeaderText = "Update"
                .Text = "Update"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            With dgvDetails
                .Rows.Clear()
                .Columns.Clear()

                ' Only the rule column starts editable. Columns 1, 2, 3, 6, 7 and 8 start
                ' read-only with a beige background, and gf_RetrieveRecord unlocks them cell by
                ' cell for loaded rows.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "NTFS Journal Rule"
                .Columns(0).Name = "JournalRule"
                .Columns(0).Tag = "Fin_Notes_MJournalCode"
                ' "NTFS Journal Rule" has 17 characters, so the width is 17 × 24 = 408.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 24

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Journal No"
                .Columns(1).Name = "JournalNo"
                ' The Tag "Fin_Code" matches the alias given to JournalNo in the lookup query for
                ' this column, so the stored key is the journal number text itself.
                .Columns(1).Tag = "Fin_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige


                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Account Code"
                .Columns(2).Name = "COA_Code"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 26
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Account Description"
                .Columns(3).Name = "Description"
                ' Columns 2 and 3 share the Tag Fin_COA_Code, so picking either the code or the
                ' description stores the same account key. gf_GetChartOfAccDesc then fills the
                ' other column.
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 20
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

                ' Columns 4 and 5 are hidden. They hold the subcategory and sub-transaction codes
                ' split out of the chosen cell, and pf_SaveDetail reads them from their Tags.
                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                .Columns(4).HeaderText = "Fin_Notes_SubCategory_Code"
                .Columns(4).Name = "Fin_Notes_SubCategory_Code"
                .Columns(4).Tag = "Fin_Notes_SubCategory_Code"
                .Columns(4).Visible = False

                .Columns.Insert(5, New DataGridViewTextBoxColumn)
                .Columns(5).HeaderText = "Fin_Notes_SubTranx_Code"
                .Columns(5).Name = "Fin_Notes_SubTranx_Code"
                .Columns(5).Tag = "Fin_Notes_SubTranx_Code"
                .Columns(5).Visible = False

                .Columns.Insert(6, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "Cell Description"
                .Columns(6).Name = "CellDescription"
                .Columns(6).Tag = "Fin_Code"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 13
                .Columns(6).ReadOnly = True
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige

                ' Holds one signed amount, which pf_SaveDetail splits into debit and credit: a
                ' positive value is a debit and a negative value is a credit.
                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Debit/(Credit)"
                .Columns(7).Name = "Total"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 8
                .Columns(7).ReadOnly = True
                .Columns(7).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(8, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(8).HeaderText = "Nature"
                .Columns(8).Name = "Nature"
                .Columns(8).Tag = "Nature"
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 8
                .Columns(8).ReadOnly = True
                .Columns(8).DefaultCellStyle.BackColor = Color.Beige

                ' Inserted at index 9, after the Nature column at 8, so the data columns keep
                ' indexes 0 to 8.
                .Columns.Insert(9, btnEditButtonColumnButton)
                .Columns(9).Width = 70

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Sets up the queries behind the entity and group lookups and fills the period lookup. It runs
    ''' on form start and again on every reload by gf_RetrieveRecord.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                      ByRef lblPeriod As System.Windows.Forms.Label, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            pgTransactionYearType = clsData.TransactionYearType

            With cboEntity
                .ConnectionString = strConnection
                ' Lists only entities that have history rows. The GROUP BY in the where clause
                ' removes the duplicates that several history rows per entity would produce.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, " & _
                "IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
                "FROM Trx_Entity_History WITH (NOLOCK) " & _
                "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON      " & _
                "Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' " & _
                "Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"

                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            With cboGroup
                .ConnectionString = strConnection
                ' Lists entities of the current group that are flagged IsGroup, named from
                ' M_Entity_Details. A chosen group later filters by SubGroupCode instead of
                ' EntityCode.
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description " & _
                             "FROM M_Entity_Main WITH (NOLOCK)  " & _
                              "INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                              "ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "

                .WhereClause = "WHERE Group_Code = '" & GroupId & "' " & _
                "AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            ' The period lookup is filled with an empty filter, and the label shows the year type
            ' read above.
            gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function
#End Region

#Region "Datagrid Maintenance"
    ''' <summary>
    ''' Called when a lookup cell is clicked. It attaches the query for the clicked column through
    ''' AddLookupData. Each query is narrowed by the values already chosen to its left: the rule
    ''' limits the journal numbers, the journal number limits the accounts, and the account limits
    ''' the note cells. A column with no Case gets no lookup.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef iClickColumn As Integer, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                  ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                  ByRef sFin_Notes_MJournalCode As String, _
                                  ByRef sJournalNo As String, _
                                  ByRef sFinCOACode As String)
        Try
            Dim strSql As String
            Dim strWhere As String
            Dim strReturn As String
            Dim strEntityCodes As String = ""


            strWhere = ""
            ' A chosen group takes priority. The filter then uses SubGroupCode, and otherwise
            ' EntityCode from the entity lookup. The trailing " AND " lets this fragment sit
            ' directly before the period condition in the queries below.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                strEntityCodes = "EntityCode = '" & pf_SqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "' AND "
            Else
                strEntityCodes = "SubGroupCode = '" & pf_SqlText(cboGroup.Text("Fin_Entity_Main_Code")) & "' AND "
            End If

            Select Case iClickColumn
                Case 0 'NTFS Journal Rule
                    ' Lists every rule of the group, ordered by its code. The key column
                    ' Fin_Notes_MJournalCode matches the rule column's Tag.
                    strSql = "SELECT Fin_Notes_MJournalCode, NTFS_M_JournalCode AS Code, NTFS_M_JournalDescription AS Description FROM M_NotesV2_Journal_Setup_Main WITH (NOLOCK)"
                    strWhere = "WHERE GroupCode = '" & GroupId & "' ORDER BY NTFS_M_JournalCode"
                    strReturn = "Description"
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, strSql, strWhere, strReturn, "", "TortaLio", "M_NTFS_Journal", True)
                Case 1 'JournalNo
                    ' Finds journal numbers of type 'J' whose journal date falls inside a period
                    ' of the group and that post to at least one account configured under the
                    ' selected rule. DISTINCT is needed because the joins to the detail lines and
                    ' the setup repeat each journal once per matching line.
                    strSql = "SELECT DISTINCT JournalNo AS Fin_Code, JournalNo " & _
                             "FROM Trx_Journal_Main A WITH (NOLOCK) " & _
                             "INNER JOIN M_Period B WITH (NOLOCK) ON      " & _
                             "A.GroupCode = B.GroupCode And JournalDate >= StartDate And JournalDate <= EndDate " & _
                             "     INNER JOIN Trx_Journal_Details C WITH (NOLOCK) ON " & _
                             "A.Fin_JournalCode = C.Fin_JournalCode " & _
                             "     INNER JOIN M_NotesV2_Journal_Setup_Detail D WITH (NOLOCK) ON " & _
                             "C.Fin_COA_Code = D.Fin_COA_Code      INNER JOIN M_NotesV2_Journal_Setup_Main E WITH (NOLOCK) ON " & _
                             "D.Fin_Notes_MJournalCode = E.Fin_Notes_MJournalCode "
                    ' A blank entity or period key gives an empty quoted value, so the lookup
                    ' simply returns no rows rather than failing.
                    strWhere = "WHERE A.GroupCode = '" & GroupId & "' " & _
                                "AND JournalType = 'J' AND " & strEntityCodes & _
                               "       Fin_Period_Code = '" & pf_SqlText(cboPeriod.Text("Fin_Period_Code")) & "' " & _
                               "AND       E.Fin_Notes_MJournalCode = '" & pf_SqlText(sFin_Notes_MJournalCode) & "' " & _
                               "ORDER BY JournalNo"
                    strReturn = "Fin_Code"
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, strSql, strWhere, strReturn, "", "ObreRix", "Trx_JournalEntry", True)
                Case 2, 3 'AccountCode 
                    ' Lists the accounts that the chosen journal number posted to and that the
                    ' rule's setup covers, leaving out the account held in gCurrentPL. The CTE
                    ' removes duplicates first, and the outer order casts COA_Code to a number, so
                    ' "20" sorts before "100". Because of that cast, a code that is not numeric
                    ' would make the query fail.
                    strSql = ";WITH tblTemp(Fin_COA_Code, COA_Code, Description) AS " & _
                             "    ( " & _
                             "        SELECT DISTINCT F.Fin_COA_Code, COA_Code, F.Description " & _
                             "        FROM Trx_Journal_Main A WITH (NOLOCK) " & _
                             "             INNER JOIN M_Period B WITH (NOLOCK) ON  " & _
                             "             A.GroupCode = B.GroupCode And JournalDate >= StartDate And JournalDate <= EndDate  " & _
                             "             INNER JOIN Trx_Journal_Details C WITH (NOLOCK) ON  " & _
                             "             A.Fin_JournalCode = C.Fin_JournalCode " & _
                             "             INNER JOIN M_NotesV2_Journal_Setup_Detail D WITH (NOLOCK) ON  " & _
                             "             C.Fin_COA_Code = D.Fin_COA_Code  " & _
                             "             INNER JOIN M_NotesV2_Journal_Setup_Main E WITH (NOLOCK) ON  " & _
                             "             D.Fin_Notes_MJournalCode = E.Fin_Notes_MJournalCode  " & _
                             "             INNER JOIN M_COA_LevelFour F WITH (NOLOCK) ON  " & _
                             "             C.Fin_COA_Code = F.Fin_COA_Code " & _
                             "        WHERE A.GroupCode = '" & GroupId & "' " & _
                             "        AND JournalType = 'J' AND " & strEntityCodes & _
                             "               Fin_Period_Code = '" & pf_SqlText(cboPeriod.Text("Fin_Period_Code")) & "' " & _
                             "        AND               E.Fin_Notes_MJournalCode = '" & pf_SqlText(IsDBStrNull(sFin_Notes_MJournalCode)) & "' " & _
                             "        AND               C.Fin_COA_Code <> '" & pf_SqlText(gCurrentPL) & "' " & _
                             "        AND JournalNo = '" & Replace(sJournalNo, "'", "''") & "' " & _
                             "    ) " & _
                             "    SELECT Fin_COA_Code, COA_Code As [Account], Description	" & _
                             "    FROM tblTemp ORDER BY CAST(COA_Code AS NUMERIC)"


                    ' The whole statement already carries its WHERE, so no separate clause is
                    ' passed. Only the returned column differs: Account for the code column and
                    ' Description for the description column.
                    strWhere = ""
                    If iClickColumn = 2 Then
                        strReturn = "Account"
                    Else
                        strReturn = "Description"
                    End If

                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, strSql, strWhere, strReturn, "", "ObreRix", "Trx_JournalEntry", True)
                Case 6  'Cell Description

                    strSql = ";WITH tblTemp(Fin_Code, CellDescription, ColumnSeq, RowNo) AS " & _
                             "    ( " & _
                             "        SELECT DISTINCT CAST(G.Fin_Notes_SubCategory_Code AS NVARCHAR(20)) + '|' +  " & _
                             "                        CAST(G.Fin_Notes_SubTranx_Code AS NVARCHAR(20)), SubCat + ' | ' + SubTranx, ColumnSeq, RowNo " & _
                             "        FROM Trx_Journal_Main A WITH (NOLOCK) " & _
                             "             INNER JOIN M_Period B WITH (NOLOCK) ON  " & _
                             "             A.GroupCode = B.GroupCode And JournalDate >= StartDate And JournalDate <= EndDate  " & _
                             "             INNER JOIN Trx_Journal_Details C WITH (NOLOCK) ON  " & _
                             "             A.Fin_JournalCode = C.Fin_JournalCode  " & _
                             "             INNER JOIN M_NotesV2_Journal_Setup_Detail D WITH (NOLOCK) ON  " & _
                             "             C.Fin_COA_Code = D.Fin_COA_Code  " & _
                             "             INNER JOIN M_NotesV2_Journal_Setup_Main E WITH (NOLOCK) ON  " & _
                             "             D.Fin_Notes_MJournalCode = E.Fin_Notes_MJournalCode  " & _
                             "             INNER JOIN M_NotesV2_Setup_Main F WITH (NOLOCK) ON  " & _
                             "             E.Fin_Notes_Code = F.Fin_Notes_Code   " & _
                             "             INNER JOIN M_NotesV2_Setup_CellType G WITH (NOLOCK) ON  " & _
                             "             F.Fin_Notes_Code = G.Fin_Notes_Code   " & _
                             "             INNER JOIN  " & _
                             "             (SELECT B.Fin_Notes_SubCategory_Code, B.Code AS SubCatCode, B.Description AS SubCat,  " & _
                             "                     ROW_NUMBER() OVER (ORDER BY D.Code, C.Code, B.Code) AS ColumnSeq  " & _
                             "              FROM M_NotesV2_Setup_SubCategory A WITH (NOLOCK) INNER JOIN M_Notes_SubCategory B WITH (NOLOCK) ON   " & _
                             "                   A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code  " & _
                             "                   INNER JOIN M_Notes_MainCategory C WITH (NOLOCK) ON  " & _
                             "                   B.Fin_Notes_MainCategory_Code = C.Fin_Notes_MainCategory_Code  " & _
                             "                   INNER JOIN M_Notes_CategoryType D WITH (NOLOCK) ON   " & _
                             "                   C.Fin_Notes_CategoryType_Code = D.Fin_Notes_CategoryType_Code " & _
                             "              WHERE Fin_Notes_Code IN (SELECT Fin_Notes_Code FROM M_NotesV2_Journal_Setup_Main WITH (NOLOCK) " & _
                             "                                       WHERE Fin_Notes_MJournalCode = '" & pf_SqlText(sFin_Notes_MJournalCode) & "')) H ON   " & _
                             "             G.Fin_Notes_SubCategory_Code = H.Fin_Notes_SubCategory_Code AND  " & _
                             "             D.Fin_Notes_SubCategory_Code = H.Fin_Notes_SubCategory_Code   " & _
                             "             INNER JOIN  " & _
                             "             (SELECT B.Fin_Notes_SubTranx_Code, B.Code AS SubTranxCode, B.Description AS SubTranx,  " & _
                             "                     ROW_NUMBER() OVER (ORDER BY D.Code, C.Code, B.Code) + 6 AS RowNo  " & _
                             "              FROM M_NotesV2_Setup_SubTranx A WITH (NOLOCK) INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON  " & _
                             "                   A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code  " & _
                             "                   INNER JOIN M_Notes_MainTranx C WITH (NOLOCK) ON B.Fin_Notes_MainTranx_Code = C.Fin_Notes_MainTranx_Code  " & _
                             "                   INNER JOIN M_Notes_Section D WITH (NOLOCK) ON C.Fin_Notes_Section_Code = D.Fin_Notes_Section_Code  " & _
                             "              WHERE Fin_Notes_Code IN (SELECT Fin_Notes_Code FROM M_NotesV2_Journal_Setup_Main WITH (NOLOCK) " & _
                             "                                       WHERE Fin_Notes_MJournalCode = '" & pf_SqlText(sFin_Notes_MJournalCode) & "')) I ON  " & _
                             "             G.Fin_Notes_SubTranx_Code = I.Fin_Notes_SubTranx_Code AND  " & _
                             "             D.Fin_Notes_SubTranx_Code = I.Fin_Notes_SubTranx_Code  " & _
                             "        WHERE A.GroupCode = '" & GroupId & "' AND JournalType = 'J' AND " & strEntityCodes & _
                             "               Fin_Period_Code = '" & pf_SqlText(cboPeriod.Text("Fin_Period_Code")) & "' AND " & _
                             "               E.Fin_Notes_MJournalCode = '" & pf_SqlText(sFin_Notes_MJournalCode) & "' AND " & _
                             "               D.Fin_COA_Code = '" & pf_SqlText(sFinCOACode) & "'" & _
                             "    )" & _
                             " SELECT Fin_Code, CellDescription FROM tblTemp ORDER BY ColumnSeq, RowNo"

                    strWhere = ""
                    strReturn = "CellDescription"
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, strSql, strWhere, strReturn, "", "TortaLio", "M_NTFS_Journal", True)

                Case 7 'Debit/(Credit)
                    ' The amount column gets a number box instead of a lookup.
                    dgvDetails.AddNumberBox(True, 0, 0)
                Case 8 'Nature
                    ' Nature choices come from system parameters of type Report_Custom_Nature. The
                    ' ParameterID is aliased to Nature to match the column Tag, and that key is
                    ' what pf_SaveDetail checks for "-".
                    strSql = "SELECT ParameterID AS Nature, Description FROM M_SystemParameter WITH (NOLOCK) "
                    strWhere = "WHERE ParameterType = 'Report_Custom_Nature'"
                    strReturn = "Description"
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, strSql, strWhere, strReturn, "", "", "", True)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Sub
#End Region

#Region "Validation"
    ''' <summary>
    ''' Recomputes the footer total from every row that has something in its rule cell, so blank
    ''' rows add nothing.
    ''' </summary>
    Public Sub gf_TotalDebitCredit(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                   ByRef txtTotal As DrateTix.FMerge_TextBox)
        Try
            ' The running sum is kept as text and converted with CDbl at each step, so the box
            ' must hold a number throughout the loop.
            txtTotal.Text = 0

            With dgvDetails
                For iRow As Integer = 0 To .Rows.Count - 1
                    ' A row whose rule cell is Nothing compares equal to "" under string
                    ' comparison and is skipped, as a fully blank row should be.
                    If .Rows(iRow).Cells(0).Value > "" Then
                        If .Rows(iRow).Cells("Total").Value IsNot Nothing And Not .Rows(iRow).Cells("Total").Value Is DBNull.Value Then
                            ' Adding rows of 1,500.4 and -200 gives 1300.4, which FormatNumber
                            ' then shows with no decimals as 1,300.
                            txtTotal.Text = CDbl(txtTotal.Text) + IsDBNumberNull(.Rows(iRow).Cells("Total").Value)
                        End If

                    End If

                Next iRow
            End With

            With txtTotal
                .Text = FormatNumber(.Text, 0)
            End With


        Catch ex As System.Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Called after a detail cell changes. A cleared cell also loses its Tag. A cell picked from a
    ''' lookup, which has a Tag, clears the dependent cells to its right and fills any companion
    ''' column. Every branch ends by clearing Nature.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef iCol As Integer, _
                                    ByRef iRow As Integer)
        Try

            Dim iColumn As Integer
            Dim strSQL As String
            Dim ds As New DataSet

            With dgvDetails
                If IsDBStrNull(.Rows(iRow).Cells(iCol).Value) = "" Then
                    .Rows(iRow).Cells(iCol).Tag = ""
                    Exit Sub
                End If

                ' Typed text leaves the Tag empty, so only real lookup picks start the cascade.
                If IsDBStrNull(.Rows(iRow).Cells(iCol).Tag) > "" Then
                    Select Case iCol
                        ' Changing the rule invalidates columns 1 to 6: the journal number, both
                        ' account columns, the two hidden codes and the cell. The amount in column
                        ' 7 is kept.
                        Case 0
                            For iColumn = 1 To 6
                                .Item(iColumn, iRow).Tag = ""
                                .Item(iColumn, iRow).Value = ""
                            Next iColumn
                            gf_GetChartOfAccDescDetails(dgvDetails, iRow)

                        Case 1
                            ' Changing the journal number keeps the rule and clears columns 2 to
                            ' 6, because the account and cell lists depend on it.
                            For iColumn = 2 To 6
                                .Item(iColumn, iRow).Tag = ""
                                .Item(iColumn, iRow).Value = ""
                            Next iColumn
                            gf_GetChartOfAccDescDetails(dgvDetails, iRow)

                        Case 2, 3
                            ' Fetches the account row by the shared Fin_COA_Code key, so a pick in
                            ' either column fills the other with the same account. Rows(0) needs
                            ' the account to exist. Otherwise the exception is caught by the empty
                            ' Catch below and the method ends.
                            ds = pclsCOA_LevelFour.gf_RetrieveRecord(.Item(iCol, iRow).Tag, "All")

                            If iCol = 2 Then
                                .Item(3, iRow).Tag = ds.Tables(0).Rows(0)("Fin_COA_Code").ToString()
                                .Item(3, iRow).Value = ds.Tables(0).Rows(0)("Description").ToString()

                            Else
                                .Item(2, iRow).Tag = ds.Tables(0).Rows(0)("Fin_COA_Code").ToString()
                                .Item(2, iRow).Value = ds.Tables(0).Rows(0)("COA_Code").ToString()
                            End If

                            ' Columns 4 to 6 are cleared after an account change, because the cell
                            ' list depends on the account.
                            For iColumn = 4 To 6
                                .Item(iColumn, iRow).Tag = ""
                                .Item(iColumn, iRow).Value = ""
                            Next iColumn
                            gf_GetChartOfAccDescDetails(dgvDetails, iRow)

                        Case 6
                            ' Splits the chosen "sub|tranx" key back into its two codes. It only
                            ' accepts a pair that the row's rule maps to both its note cell types
                            ' and its setup detail. Both Tag and Value of columns 4 and 5 are set,
                            ' because pf_SaveDetail reads the Tags.
                            strSQL = "SELECT DISTINCT C.Fin_Notes_SubCategory_Code, C.Fin_Notes_SubTranx_Code " & _
                                     "FROM M_NotesV2_Journal_Setup_Main A WITH (NOLOCK) INNER JOIN M_NotesV2_Journal_Setup_Detail B ON  " & _
                                     "    A.Fin_Notes_MJournalCode = B.Fin_Notes_MJournalCode  " & _
                                     "    INNER JOIN M_NotesV2_Setup_CellType C WITH (NOLOCK) ON A.Fin_Notes_Code = C.Fin_Notes_Code  " & _
                                     "    INNER JOIN M_Notes_SubCategory D WITH (NOLOCK) ON  " & _
                                     "    C.Fin_Notes_SubCategory_Code = D.Fin_Notes_SubCategory_Code AND  " & _
                                     "    B.Fin_Notes_SubCategory_Code = D.Fin_Notes_SubCategory_Code  " & _
                                     "    INNER JOIN M_Notes_SubTranx E WITH (NOLOCK) ON  " & _
                                     "    C.Fin_Notes_SubTranx_Code = E.Fin_Notes_SubTranx_Code AND  " & _
                                     "    B.Fin_Notes_SubTranx_Code = E.Fin_Notes_SubTranx_Code " & _
                                     "WHERE A.Fin_Notes_MJournalCode = '" & pf_SqlText(.Item(0, iRow).Tag) & "' AND " & _
                                     "      CAST(C.Fin_Notes_SubCategory_Code AS NVARCHAR(20)) + '|' + " & _
                                     "      CAST(C.Fin_Notes_SubTranx_Code AS NVARCHAR(20)) = '" & pf_SqlText(.Item(iCol, iRow).Tag) & "'"

                            ds = gf_ExecuteDataset(strSQL)

                            .Item(4, iRow).Tag = ds.Tables(0).Rows(0)("Fin_Notes_SubCategory_Code").ToString
                            .Item(4, iRow).Value = ds.Tables(0).Rows(0)("Fin_Notes_SubCategory_Code").ToString
                            .Item(5, iRow).Tag = ds.Tables(0).Rows(0)("Fin_Notes_SubTranx_Code").ToString
                            .Item(5, iRow).Value = ds.Tables(0).Rows(0)("Fin_Notes_SubTranx_Code").ToString

                            gf_GetChartOfAccDescDetails(dgvDetails, iRow)
                    End Select
                End If
            End With


        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Clears Nature after any cascade change, so Nature must be picked again. If it is not,
    ''' pf_SaveDetail stores "+".
    ''' </summary>
    Private Sub gf_GetChartOfAccDescDetails(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef iRow As Integer)
        Try
            With dgvDetails
                .Item(8, iRow).Tag = ""
                .Item(8, iRow).Value = ""
            End With

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Doubles each single quote so that a value fits inside a quoted SQL literal: O'Neil becomes
    ''' O''Neil.
    ''' </summary>
    Private Shared Function pf_SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Returns the net forex amount that journal number posted to the account within the chosen
    ''' group or entity, as total debit minus total credit. Debits of 1,000 and credits of 250 give
    ''' 750. ISNULL turns a match with no rows into 0, and any exception also returns 0.
    ''' </summary>
    Public Function gf_RetrieveTransAmt(ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef sJournalNo As String, _
                                        ByRef sFinCOACode As String) As Double
        Try
            Dim dblTransAmt As Double = 0
            Dim strWhere As String = ""
            Dim ds As DataSet
            Dim tbl As DataTable

            ds = New DataSet
            ' Chooses the entity or group filter by the same rule as gf_DatagridLookupColumn. This
            ' fragment has no trailing AND because it ends the WHERE clause.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                strWhere = "EntityCode = '" & pf_SqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "'"
            Else
                strWhere = "SubGroupCode = '" & pf_SqlText(cboGroup.Text("Fin_Entity_Main_Code")) & "'"
            End If

            Dim strSql As String = "SELECT ISNULL(SUM(ISNULL(Forex_Debit,0)),0) - ISNULL(SUM(ISNULL(Forex_Credit,0)),0) " & _
                                   "FROM Trx_Journal_Main A WITH (NOLOCK) INNER JOIN Trx_Journal_Details B WITH (NOLOCK) ON  " & _
                                   "      A.Fin_JournalCode = B.Fin_JournalCode  " & _
                                   "      INNER JOIN M_Period C WITH (NOLOCK) ON  " & _
                                   "      C.GroupCode = A.GroupCode AND JournalDate >= StartDate And JournalDate <= EndDate" & _
                                   " WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                                   "AND JournalType = 'J' AND JournalNo = '" & Replace(sJournalNo, "'", "''") & "' AND  " & _
                                   "      Fin_COA_Code = '" & pf_SqlText(sFinCOACode) & "' AND " & strWhere

            ds = gf_ExecuteDataset(strSql)
            tbl = ds.Tables(0)
            ' The aggregate always yields one row, so this check only guards an empty result
            ' table.
            If tbl.Rows.Count > 0 Then
                dblTransAmt = IsDBNumberNull(tbl.Rows(0).Item(0))

            End If
            ds = Nothing
            tbl = Nothing

            Return dblTransAmt

        Catch ex As Exception
            Return 0
        End Try

    End Function

#End Region

#Region "Save Records"
    ''' <summary>
    ''' Runs the checks in order and stops at the first header error: journal number present, no
    ''' spaces, unique within the group, a group or entity chosen, and a period chosen. It then
    ''' marks every row error in the grid at once, and finally checks the year lock and the record's
    ''' own lock. It returns True only when all of them pass.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef txtJournalNo As DrateTix.FMerge_TextBox, _
                                ByRef sFinCode As String, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef txtTotal As DrateTix.FMerge_TextBox, _
                                ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dsInfo As DataSet
            Dim strSQL As String
            Dim tblInfo As DataTable

            Dim iCounter As Integer
            Dim iError As Integer = 0

            ErrorProvider.Clear()
            dsInfo = New DataSet

            If txtJournalNo.Text.Trim = "" Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNo"))
                Return False
            End If

            ' Only the space is checked here. Leading and trailing spaces were already ruled out
            ' by the Trim test above only when the whole text is blank.
            If txtJournalNo.Text.Contains(" ") Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("JournalNoBlankSpace"))
                Return False
            End If

            strSQL = "SELECT JournalNo " & _
                     "FROM Trx_NotesV2_JournalMain WITH (NOLOCK) " & _
                     "WHERE GroupCode='" & clsData.GroupId & "' AND JournalNo = '" & Trim(txtJournalNo.Text).Replace("'", "''") & "' "

            ' When editing, the record's own key is excluded, so keeping an unchanged journal
            ' number does not count as a duplicate.
            If sFinCode <> "" Then
                strSQL = strSQL & "AND Fin_NotesV2_JournalCode <> '" & pf_SqlText(sFinCode) & "'"
            End If

            dsInfo = gf_ExecuteDataset(strSQL)

            'set error message if journal no is duplicated
            With dsInfo
                If .Tables.Count > 0 Then
                    tblInfo = dsInfo.Tables(0)

                    If tblInfo.Rows.Count > 0 Then
                        ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNoExist"))
                        Return False
                    End If
                    tblInfo = Nothing
                End If
            End With
            dsInfo = Nothing

            ' Either a group or an entity is enough. Both are flagged only when both are blank.
            If cboGroup.Text.Trim() = "" And cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, resourcesError.GetString("TrxJournalEntity"))
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("TrxJournalEntity"))

                Return False
            End If

            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            ' The row rules cascade. A nonzero amount needs all four keys. A set rule needs the
            ' journal number, account and cell. A set journal number needs the account and cell,
            ' and a set account needs the cell. One row with only a rule and an amount of 500
            ' fails three checks in each of the first two blocks, so iCounter grows by 6.
            iCounter = 0
            With dgvDetails
                For i As Integer = 0 To .Rows.Count - 1
                    With .Rows(i)
                        If IsDBNumberNull(.Cells("Total").Value) <> 0 Then
                            If IsDBStrNull(.Cells("JournalRule").Tag) = "" Then
                                .Cells("JournalRule").ErrorText = resourcesError.GetString("TrxNotesJournalJournalRule")
                                iCounter = iCounter + 1
                            End If
                            If IsDBStrNull(.Cells("JournalNo").Tag) = "" Then
                                .Cells("JournalNo").ErrorText = resourcesError.GetString("TrxNotesJournalJournalNo")
                                iCounter = iCounter + 1
                            End If
                            If IsDBStrNull(.Cells("COA_Code").Tag) = "" Then
                                .Cells("COA_Code").ErrorText = resourcesError.GetString("TrxJournalAccCode")
                                iCounter = iCounter + 1
                            End If
                            If IsDBStrNull(.Cells("CellDescription").Tag) = "" Then
                                .Cells("CellDescription").ErrorText = resourcesError.GetString("TrxNotesJournalCell")
                                iCounter = iCounter + 1
                            End If
                        End If

                        If IsDBStrNull(.Cells("JournalRule").Tag) <> "" Then
                            If IsDBStrNull(.Cells("JournalNo").Tag) = "" Then
                                .Cells("JournalNo").ErrorText = resourcesError.GetString("TrxNotesJournalJournalNo")
                                iCounter = iCounter + 1
                            End If
                            If IsDBStrNull(.Cells("COA_Code").Tag) = "" Then
                                .Cells("COA_Code").ErrorText = resourcesError.GetString("TrxJournalAccCode")
                                iCounter = iCounter + 1
                            End If
                            If IsDBStrNull(.Cells("CellDescription").Tag) = "" Then
                                .Cells("CellDescription").ErrorText = resourcesError.GetString("TrxNotesJournalCell")
                                iCounter = iCounter + 1
                            End If
                        End If

                        If IsDBStrNull(.Cells("JournalNo").Tag) <> "" Then
                            If IsDBStrNull(.Cells("COA_Code").Tag) = "" Then
                                .Cells("COA_Code").ErrorText = resourcesError.GetString("TrxJournalAccCode")
                                iCounter = iCounter + 1
                            End If
                            If IsDBStrNull(.Cells("CellDescription").Tag) = "" Then
                                .Cells("CellDescription").ErrorText = resourcesError.GetString("TrxNotesJournalCell")
                                iCounter = iCounter + 1
                            End If
                        End If

                        If IsDBStrNull(.Cells("COA_Code").Tag) <> "" Then
                            If IsDBStrNull(.Cells("CellDescription").Tag) = "" Then
                                .Cells("CellDescription").ErrorText = resourcesError.GetString("TrxNotesJournalCell")
                                iCounter = iCounter + 1
                            End If
                        End If
                    End With
                Next i
            End With


            If iCounter > 0 Then
                Return False
            End If

            ' Exit Function returns the default False, so a failed year lock or record lock ends
            ' validation without reaching Return True.
            If gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then Exit Function
            If gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) = False Then Exit Function
            Return True

        Catch ex As System.Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        Finally

        End Try
    End Function

    ''' <summary>
    ''' A new record, with an empty code, always passes. For an existing one it reads the stored
    ''' period of the record, not the period now chosen, and asks gf_ValidateYearLockRecord whether
    ''' that period may still be changed, or deleted when bIsDelete is True. On failure its message
    ''' is shown on the period lookup.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                          ByRef sFinCode As String, _
                                          ByRef bIsDelete As Boolean, _
                                          ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim strPeriodCode As String
            Dim strSQL As String

            Dim ds As DataSet
            Dim tbl As DataTable

            Dim sMessage As String

            gf_ValidateRecord = True

            If sFinCode = "" Then
                Exit Function
            End If

            ' Stays "0" when the record is not found, so the lock check then runs against period
            ' code "0".
            strPeriodCode = "0"
            ds = New DataSet

            strSQL = "SELECT Fin_Period_Code " & _
                     "FROM Trx_NotesV2_JournalMain WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                     "AND Fin_NotesV2_JournalCode = '" & pf_SqlText(sFinCode) & "'"

            ds = gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    tbl = ds.Tables(0)

                    If tbl.Rows.Count > 0 Then
                        strPeriodCode = tbl.Rows(0)("Fin_Period_Code")
                    End If

                    tbl = Nothing
                End If
            End With

            sMessage = ""
            If gf_ValidateYearLockRecord(strPeriodCode, bIsDelete, False, sMessage) = False Then
                ErrorProvider.SetError(cboPeriod, sMessage)
                gf_ValidateRecord = False
                Exit Function
            End If


        Catch ex As System.Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Saves inside one transaction. A new record calls the insert procedure and gets its key back.
    ''' An existing one logs any change of journal number, deletes its detail rows and calls the
    ''' update procedure. After that it writes the audit row, the header, the details and, for new
    ''' records, the next journal number, and then commits. A failure at any step rolls back.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                  ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                  ByRef txtJournalNo As DrateTix.FMerge_TextBox, _
                                  ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String) As Boolean
        Try
            Dim strMode As String
            Dim strSQL As String

            Dim sExistingJournalNo As String
            Dim sExistingYear As String
            Dim sExistingPeriod As String
            Dim sForYear As String = ""
            Dim sForPeriod As String = ""
            Dim sRemarks As String

            sRemarks = ""
            sExistingJournalNo = ""
            sExistingYear = ""
            sExistingPeriod = ""

            Dim sParamGroup As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sParamSubGroup As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim sParamEntity As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim sParamJournalType As New SqlParameter("@JournalType", SqlDbType.NVarChar)
            Dim sParamJournalNo As New SqlParameter("@JournalNo", SqlDbType.NVarChar)
            Dim sParamRemarks As New SqlParameter("@Remarks", SqlDbType.NVarChar)
            Dim sParamPeriodCode As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim sParamLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim sParamFinCode As New SqlParameter("@Fin_NotesV2_JournalCodeReturn", SqlDbType.Int)

            gf_BeginTrans()

            If sFinCode = "" Then
                strSQL = "Finproc_Trx_NotesV2_JournalMainInsert"

                ' An output parameter that receives the new header key, which is then passed to
                ' pf_SaveDetail. Setting Value to 0 last replaces the earlier empty string.
                sParamFinCode.Direction = ParameterDirection.Output
                sParamFinCode.Value = ""
                sParamFinCode.Value = 0

                strMode = "Insert"
            Else
                Call gf_RetrieveExistingRecord(sFinCode, sExistingJournalNo, sExistingYear, sExistingPeriod)

                If sExistingJournalNo <> Trim(txtJournalNo.Text) Then
                    ' A change from "J001" to "J002" gives the audit remark: Journal no has been
                    ' change from "J001" to "J002".
                    sRemarks = "Journal no has been change from """ & sExistingJournalNo & """ to """ & Trim(txtJournalNo.Text) & """"
                End If

                strSQL = "Finproc_Trx_NotesV2_JournalMainUpdate"

                ' For an update the output parameter is replaced by an input one holding the
                ' existing key. The same variable therefore carries the right key to pf_SaveDetail
                ' in both modes.
                sParamFinCode = New SqlParameter("@Fin_NotesV2_JournalCode", SqlDbType.Int)
                sParamFinCode.Value = sFinCode

                'delete all existing data first
                If gf_DeleteRecord(sFinCode, 0, False, False, False, sFormName) = False Then
                    gf_RollbackTrans()
                    Exit Function
                End If

                strMode = "Update"
            End If


            sParamGroup.Value = GroupId
            sParamSubGroup.Value = IsDBNumberNull(cboGroup.Text("Fin_Entity_Main_Code"))
            sParamEntity.Value = IsDBNumberNull(cboEntity.Text("Fin_Entity_Main_Code"))
            sParamJournalType.Value = "J"
            sParamJournalNo.Value = Trim(txtJournalNo.Text)
            sParamRemarks.Value = Trim(txtRemarks.Text)
            sParamPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            sParamLoginId.Value = LoginId

            ' Looks up the fiscal year and period text of the chosen period for the audit row.
            Call gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sForYear, sForPeriod)
            '-----------------------------------------------------------------------------------------------------------------------------------------
            If gf_AuditTrialInsert(sFormName, "", "", "", "", "", sParamJournalNo.Value, "", "", "", "", sForYear, sForPeriod, sRemarks, strMode, True, "") = False Then
                gf_RollbackTrans()
                Return False
            End If

            ' Its result is not read here, so only an exception from it reaches the rollback in
            ' Catch.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, sParamGroup, sParamSubGroup, sParamEntity, sParamJournalType, sParamJournalNo, sParamRemarks, sParamPeriodCode, sParamLoginId, sParamFinCode)


            'insert detail table
            If pf_SaveDetail(sParamFinCode.Value, dgvDetails) = False Then
                gf_RollbackTrans()
                Return False
            End If

            'call gf_AutoNumber using transaction 
            If sFinCode = "" Then
                ' Only new records take the next number. It is done last, inside the transaction,
                ' so a rollback also undoes the number.
                If gf_AutoNumber("JounalNTFSV2", txtJournalNo, "", "", True) = False Then
                    gf_RollbackTrans()
                    Exit Function
                End If
            End If


            gf_CommitTrans()

            Return True

        Catch ex As System.Exception

            ' After rolling back and reporting, the function falls through and returns its default
            ' False.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)


        Finally

        End Try
    End Function


    ''' <summary>
    ''' Inserts one detail row for each grid row that has a rule. The same parameter objects are
    ''' reused, and their values are overwritten on every row before each call. Returns False only
    ''' if an exception occurs, and rows already inserted are left to the caller's rollback.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinCode As String, _
                                   ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strSQL As String

            Dim sParamFinCode As SqlParameter
            Dim sParamJournalRule As SqlParameter
            Dim sParamJournalNo As SqlParameter
            Dim sParamAccCode As SqlParameter
            Dim sParamDebit As SqlParameter
            Dim sParamCredit As SqlParameter
            Dim sParamForexRate As SqlParameter
            Dim sParamForexDebit As SqlParameter
            Dim sParamForexCredit As SqlParameter
            Dim sParamSubCategoryCode As SqlParameter
            Dim sParamSubTranxCode As SqlParameter
            Dim sParamNature As SqlParameter

            pf_SaveDetail = True

            strSQL = "Finproc_Trx_NotesV2_JournalDetailInsert"

            sParamFinCode = New SqlParameter("@Fin_NotesV2_JournalCode", SqlDbType.Int)
            sParamJournalRule = New SqlParameter("@Fin_Notes_MJournalCode", SqlDbType.Int)
            sParamJournalNo = New SqlParameter("@JournalNo", SqlDbType.NVarChar, 20)
            sParamAccCode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            sParamDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            sParamCredit = New SqlParameter("@Credit", SqlDbType.Decimal)
            sParamForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            sParamForexDebit = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            sParamForexCredit = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            sParamSubCategoryCode = New SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            sParamSubTranxCode = New SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            sParamNature = New SqlParameter("@Nature", SqlDbType.NVarChar, 20)

            With dgvDetails
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1
                        With .Rows(iRow)
                            ' Rows without a rule key are skipped, which covers the blank new row.
                            ' Validation has already made sure that rows with a rule carry the
                            ' other keys.
                            If IsDBStrNull(.Cells("JournalRule").Tag) <> "" Then
                                sParamFinCode.Value = sFinCode
                                sParamJournalRule.Value = IsDBNumberNothing(.Cells("JournalRule").Tag)
                                sParamJournalNo.Value = IsDBStrNull(.Cells("JournalNo").Tag)
                                sParamAccCode.Value = IsDBNumberNothing(.Cells("COA_Code").Tag)

                                ' The signed amount is split into two fields. 750 gives debit 750
                                ' and credit 0. -300 gives debit 0 and credit 300. 0 takes the
                                ' Else path and gives debit 0 and credit 0, because 0 × -1 is 0.
                                If IsDBNumberNull(.Cells("Total").Value) > 0 Then
                                    sParamDebit.Value = IsDBNumberNull(.Cells("Total").Value)
                                    sParamCredit.Value = 0
                                Else
                                    sParamDebit.Value = 0
                                    sParamCredit.Value = IsDBNumberNull(.Cells("Total").Value) * -1
                                End If
                                ' The forex rate is fixed at 1, so the forex debit and credit
                                ' always equal the base amounts.
                                sParamForexRate.Value = 1
                                sParamForexDebit.Value = sParamDebit.Value * sParamForexRate.Value
                                sParamForexCredit.Value = sParamCredit.Value * sParamForexRate.Value

                                ' These Tags are filled by gf_GetChartOfAccDesc when a cell is
                                ' picked, or by gf_RetrieveRecord when a record is loaded.
                                sParamSubCategoryCode.Value = IsDBStrNull(.Cells("Fin_Notes_SubCategory_Code").Tag)
                                sParamSubTranxCode.Value = IsDBStrNull(.Cells("Fin_Notes_SubTranx_Code").Tag)

                                ' Only an explicit "-" is kept. A blank value or any other value
                                ' is stored as "+".
                                If IsDBStrNull(.Cells("Nature").Tag) = "" Then
                                    sParamNature.Value = "+"
                                ElseIf .Cells("Nature").Tag = "-" Then
                                    sParamNature.Value = .Cells("Nature").Tag
                                Else
                                    sParamNature.Value = "+"
                                End If

                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, sParamFinCode, _
                                                          sParamJournalRule, sParamJournalNo, sParamAccCode, sParamDebit, _
                                                          sParamCredit, sParamForexRate, sParamForexDebit, sParamForexCredit, _
                                                          sParamSubCategoryCode, sParamSubTranxCode, sParamNature)

                            End If
                        End With
                    Next iRow
                End If
            End With

        Catch ex As System.Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Returns the stored journal number, fiscal year and fiscal period of a header through its
    ''' ByRef arguments. When no row matches, the outputs keep whatever the caller passed, which the
    ''' callers set to empty strings. Exceptions are swallowed.
    ''' </summary>
    Private Sub gf_RetrieveExistingRecord(ByRef sFinCode As String, _
                                          ByRef sExistingJournalNo As String, _
                                          ByRef sExistingYear As String, _
                                          ByRef sExistingPeriod As String)
        Try
            Dim dsInfo As New DataSet
            Dim strSQL As String

            strSQL = "SELECT JournalNo, FiscalYear, FiscalPeriod " & _
                     "FROM Trx_NotesV2_JournalMain A WITH (NOLOCK) " & _
                     "INNER JOIN M_Period B WITH (NOLOCK) " & _
                     "ON A.Fin_Period_Code = B.Fin_Period_Code " & _
                     "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code " & _
                     "WHERE A.GroupCode = '" & GroupId & "' AND Fin_NotesV2_JournalCode = '" & pf_SqlText(sFinCode) & "'"

            dsInfo = gf_ExecuteDataset(strSQL)

            With dsInfo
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

        Catch
        End Try
    End Sub

#End Region

#Region "Delete Records"
    ''' <summary>
    ''' Removes a record's details, and with bAll also its header. The audit row is written before
    ''' the header is deleted. An empty code exits at once with the default False. bDelete decides
    ''' whether this method opens and commits its own transaction, so gf_SaveRecord passes False to
    ''' stay inside its own. The template-setup path only calls the main delete procedure and writes
    ''' no audit row.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                    ByRef sFinNote As String, _
                                    ByRef bAll As Boolean, _
                                    ByRef bDelete As Boolean, _
                                    ByRef blnDeleteFromTemplateSetup As Boolean, _
                                    ByRef sFormName As String) As Boolean
        Try
            Dim strSql As String

            Dim sExistingJournalNo As String
            Dim sExistingYear As String
            Dim sExistingPeriod As String
            Dim sRemarks As String

            sRemarks = ""
            sExistingJournalNo = ""
            sExistingYear = ""
            sExistingPeriod = ""

            If sFinCode = "" Then
                Exit Function
            End If

            If bDelete Then
                gf_BeginTrans()
            End If

            Dim sParamFinCode As New SqlParameter("@Fin_NotesV2_JournalCode", SqlDbType.Int)
            Dim sParamNote As New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)

            sParamFinCode.Value = sFinCode
            ' sFinNote is passed to @Fin_Notes_Code. gf_SaveRecord sends 0 here, and only the main
            ' delete procedure receives it.
            sParamNote.Value = sFinNote

            If blnDeleteFromTemplateSetup = False Then
                strSql = "Finproc_Trx_NotesV2_JournalDetailDelete"
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSql, sParamFinCode)


                If bAll Then
                    ' The header is read before it is deleted, so the audit row can record its
                    ' journal number, year and period.
                    Call gf_RetrieveExistingRecord(sFinCode, sExistingJournalNo, sExistingYear, sExistingPeriod)

                    If gf_AuditTrialInsert(sFormName, "", "", "", "", "", sExistingJournalNo, "", "", "", "", sExistingYear, sExistingPeriod, sRemarks, "Delete", True, "") = False Then
                        gf_RollbackTrans()
                        Return False
                    End If

                    strSql = "Finproc_Trx_NotesV2_Journal_MainDelete"
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSql, sParamFinCode, sParamNote)
                End If

            Else
                strSql = "Finproc_Trx_NotesV2_Journal_MainDelete"
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSql, sParamFinCode, sParamNote)

            End If

            If bDelete Then
                gf_CommitTrans()
            End If

            Return True

        Catch ex As Exception
            If bDelete Then
                gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)

            Return False
        End Try

    End Function

#End Region

#Region "Retrieve Records"
    ''' <summary>
    ''' Loads a saved record into the form. It sets up the lookups again, fills the header controls,
    ''' rebuilds the detail grid and adds one grid row for each detail row returned by the
    ''' procedure. Loaded cells are unlocked one by one, while new rows keep the column defaults.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef lblPeriod As System.Windows.Forms.Label, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                      ByRef txtJournalNo As DrateTix.FMerge_TextBox, _
                                      ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dsInfo As New DataSet
            Dim strSQL As String

            Dim sParamGroupCode As SqlParameter
            Dim sParamFinCode As SqlParameter
            Dim dgvRow As DataGridViewRow

            strSQL = "SELECT * FROM Trx_NotesV2_JournalMain WITH (NOLOCK) WHERE Fin_NotesV2_JournalCode = '" & pf_SqlText(sFinCode) & "'"
            dsInfo = gf_ExecuteDataset(strSQL)
            With dsInfo
                If .Tables.Count > 0 Then
                    Call gf_IntializeForm(cboEntity, cboGroup, lblPeriod, cboPeriod)
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' The group must be set before the entity. gf_FilterEntity narrows
                                ' the entity list by the group, and only then can the stored
                                ' entity be found in it.
                                cboGroup.ReturnID(Trim(IsDBStrNull(.Item("SubGroupCode"))), "Fin_Entity_Main_Code")
                                pclsJournalEntry.gf_FilterEntity(cboEntity, cboGroup)
                                cboEntity.ReturnID(Trim(IsDBStrNull(.Item("EntityCode"))), "Fin_Entity_Main_Code")

                                cboPeriod.ReturnID(Trim(IsDBStrNull(.Item("Fin_Period_Code"))), "Fin_Period_Code")
                                txtJournalNo.Text = Trim(IsDBStrNull(.Item("JournalNo")))
                                txtRemarks.Text = Trim(IsDBStrNull(.Item("Remarks")))
                            End With
                        End If
                    End With
                End If
            End With

            'for detail
            gf_Initializeform(dgvDetails)

            strSQL = "Finproc_Trx_NotesV2_JournalDetail_Retrieve"

            sParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sParamFinCode = New SqlParameter("@Fin_NotesV2_JournalCode", SqlDbType.Int)

            sParamGroupCode.Value = GroupId
            sParamFinCode.Value = sFinCode

            dsInfo.Dispose()
            dsInfo = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSQL, sParamGroupCode, sParamFinCode)

            With dsInfo
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds all the needed rows in one call and then fills them by index.
                            ' This depends on gf_Initializeform having just emptied the grid, so
                            ' that row iRow matches result row iRow.
                            dgvDetails.Rows.Add(.Rows.Count)
                            For iRow As Integer = 0 To .Rows.Count - 1
                                dgvRow = dgvDetails.Rows(iRow)

                                With .Rows(iRow)
                                    dgvRow.Cells("JournalRule").Value = .Item("NTFS_M_JournalDescription")
                                    dgvRow.Cells("JournalRule").Tag = .Item("Fin_Notes_MJournalCode")

                                    dgvRow.Cells("JournalNo").Value = .Item("JournalNo")
                                    dgvRow.Cells("JournalNo").Tag = .Item("JournalNo")
                                    ' A loaded cell turns white and editable, which sets it apart
                                    ' from the beige read-only column default.
                                    dgvRow.Cells("JournalNo").Style.BackColor = Color.White
                                    dgvRow.Cells("JournalNo").ReadOnly = False

                                    dgvRow.Cells("COA_Code").Value = .Item("COA_Code")
                                    dgvRow.Cells("COA_Code").Tag = .Item("Fin_COA_Code")
                                    dgvRow.Cells("COA_Code").Style.BackColor = Color.White
                                    dgvRow.Cells("COA_Code").ReadOnly = False

                                    dgvRow.Cells("Description").Value = .Item("Level4")
                                    dgvRow.Cells("Description").Tag = .Item("Fin_COA_Code")
                                    dgvRow.Cells("Description").Style.BackColor = Color.White
                                    dgvRow.Cells("Description").ReadOnly = False

                                    dgvRow.Cells("Fin_Notes_SubCategory_Code").Value = .Item("Fin_Notes_SubCategory_Code")
                                    dgvRow.Cells("Fin_Notes_SubCategory_Code").Tag = .Item("Fin_Notes_SubCategory_Code")

                                    dgvRow.Cells("Fin_Notes_SubTranx_Code").Value = .Item("Fin_Notes_SubTranx_Code")
                                    dgvRow.Cells("Fin_Notes_SubTranx_Code").Tag = .Item("Fin_Notes_SubTranx_Code")

                                    dgvRow.Cells("CellDescription").Value = .Item("CellDescription")
                                    ' Fin_Code from the procedure becomes the cell key, in the
                                    ' same "sub|tranx" form that gf_GetChartOfAccDesc case 6
                                    ' splits.
                                    dgvRow.Cells("CellDescription").Tag = .Item("Fin_Code")
                                    dgvRow.Cells("CellDescription").Style.BackColor = Color.White
                                    dgvRow.Cells("CellDescription").ReadOnly = False

                                    ' Shown with no decimals, as in gf_TotalDebitCredit.
                                    dgvRow.Cells("Total").Value = FormatNumber(.Item("TransAmt"), 0)
                                    dgvRow.Cells("Total").Style.BackColor = Color.White
                                    dgvRow.Cells("Total").ReadOnly = False

                                    dgvRow.Cells("Nature").Value = .Item("Nature")
                                    dgvRow.Cells("Nature").Tag = .Item("Nature")
                                    dgvRow.Cells("Nature").Style.BackColor = Color.White
                                    dgvRow.Cells("Nature").ReadOnly = False
                                End With
                            Next iRow


                            dgvDetails.ClearSelection()

                        End If
                    End With
                End If
            End With

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        Finally

        End Try
    End Function
#End Region

#Region "Security Validation"
    ''' <summary>
    ''' Checks the save permission when blnIsSave is True and the delete permission otherwise, both
    ''' for the form key "NTFSTrans" and the current user group. Any exception denies access.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("NTFSTrans", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("NTFSTrans", UserGroupId)
            End If
        Catch ex As System.Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Checks the process permission for the same form key and user group. An exception also
    ''' returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("NTFSTrans", UserGroupId)
        Catch ex As System.Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        Finally
        End Try
    End Function
#End Region

End Class
