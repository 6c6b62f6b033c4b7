' Builds the column layouts of the trial balance grids used by the compare tool: the TB grid, the
' TB-to-COA mapping grid and the COA level 2, 3 and 4 grids. The sixth grid, the single level 4
' grid, is handed to gf_InitializeDGVSingleL4. Every grid is emptied of rows and columns and then
' rebuilt by inserting columns at fixed positions, so column indexes and names here are what other
' code reads cells by. Hidden code columns connect the grids: a mapping row carries its level 3
' and level 2 codes, a level 4 row its level 3 code and a level 3 row its level 2 code. Read-only
' columns are shaded beige, and the white columns are the ones a user can edit.
Option Explicit On

Imports DrateTix
Imports FMergeBusiness
Imports Microsoft.Office.Interop

Partial Public Class clsTrxCompareTool
    Inherits FMergeBusiness.clsData

#Region "DGV"
    ''' <summary>
    ''' Rebuilds all six grids in a fixed order: TB, mapping, level 2, level 3, level 4, then the
    ''' single level 4 grid. Each grid keeps whatever rows and columns it had until its own block
    ''' runs. Calling the method again discards any rows already loaded, because every grid is
    ''' cleared first.
    ''' </summary>
    Public Function gf_Initializeform( _
        ByRef dgvTB As FMerge_DataGridViewEntry _
        , ByRef dgvMapping As FMerge_DataGridViewEntry _
        , ByRef dgvLevel2 As FMerge_DataGridViewEntry _
        , ByRef dgvLevel3 As FMerge_DataGridViewEntry _
        , ByRef dgvLevel4 As FMerge_DataGridViewEntry _
        , ByRef dgvSingleL4 As FMerge_DataGridViewEntry) As Boolean

        ' One Try wraps all the grids. An exception in any block skips every grid after it,
        ' including the call for the single level 4 grid, while the grids already built stay as
        ' they are.
        Try
            ''buat button remove
            Dim ColRemove As New DataGridViewButtonColumn
            ' A DataGridViewColumn can belong to only one DataGridView at a time, so every button
            ' column is set up here and then recreated before the next grid uses it.
            With ColRemove
                .HeaderText = "Remove"
                .Text = "Remove"
                ' With this flag set, each cell in the column shows the column's Text as its
                ' button caption instead of a per-row value.
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With


            'initialize DataGridView gfs33 (TB)
            With dgvTB
                ' Rows are cleared before columns so the grid is empty before its layout is
                ' replaced.
                .Rows.Clear()
                ' Only the TB grid catches and ignores an exception from clearing its columns. The
                ' other grids let that exception reach the outer handler, which stops the rest of
                ' the setup.
                Try : .Columns.Clear() : Catch ex As Exception : End Try

                ' Columns are inserted at indexes 0, 1, 2… in order, so each index equals the
                ' column's final position. The Item(n) calls that follow depend on that order, and
                ' reordering the inserts would move headers, names and widths onto the wrong
                ' columns.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns.Item(0).HeaderText = "TB Code"
                .Columns.Item(0).Name = "Code"
                .Columns.Item(0).ReadOnly = True
                ' Read-only columns get a beige background, so shaded cells are the ones the user
                ' cannot type into.
                .Columns.Item(0).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns.Item(1).HeaderText = "TB Description"
                .Columns.Item(1).Name = "Description"
                .Columns.Item(1).ReadOnly = True
                .Columns.Item(1).DefaultCellStyle.BackColor = Color.Beige

                ' Debit and Credit are number-box columns with ReadOnly left unset, so these two
                ' are the editable cells of the TB grid.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(2).HeaderText = "Debit"
                .Columns.Item(2).Name = "Debit"

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(3).HeaderText = "Credit"
                .Columns.Item(3).Name = "Credit"

                ' The Remove button gets no Name, so only its position (index 4) identifies it in
                ' this grid.
                .Columns.Insert(4, ColRemove)

                ' Widths are set by index after all inserts, so they follow the final column
                ' order: Code 150, Description 350, Debit and Credit 120 each, Remove 100.
                .Columns(0).Width = 150
                .Columns(1).Width = 350
                .Columns(2).Width = 120
                .Columns(3).Width = 120
                .Columns(4).Width = 100
            End With


            'Initialize Mapping TB
            ColRemove = New DataGridViewButtonColumn
            ' A new Remove button column is needed here because the earlier instance now belongs
            ' to dgvTB.
            With ColRemove
                .HeaderText = "Remove"
                .Text = "Remove"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            ' In the mapping grid each TB line is paired with a level 4 COA account. Its codes,
            ' description and amount are fixed, and only the lookup columns are editable.
            With dgvMapping
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns.Item(0).HeaderText = "TB Code"
                .Columns.Item(0).Name = "Code"
                .Columns.Item(0).ReadOnly = True
                .Columns.Item(0).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns.Item(1).HeaderText = "TB Description"
                .Columns.Item(1).Name = "Description"
                .Columns.Item(1).ReadOnly = True
                .Columns.Item(1).DefaultCellStyle.BackColor = Color.Beige

                ' Both lookup columns, the level 4 code and the level 4 description, carry the
                ' same Tag "Fin_COA_Code", so either cell points to the same COA level 4 field.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(2).HeaderText = "COA Level 4 Code"
                .Columns.Item(2).Tag = "Fin_COA_Code"
                .Columns.Item(2).Name = "COA_Code"

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(3).HeaderText = "COA Level 4 Description"
                .Columns.Item(3).Tag = "Fin_COA_Code"
                .Columns.Item(3).Name = "Level4"

                ' The TB amount is read-only here, so amounts are entered only in the TB grid's
                ' Debit and Credit columns.
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(4).HeaderText = "TB Amount"
                .Columns.Item(4).Name = "Amount"
                .Columns.Item(4).ReadOnly = True
                .Columns.Item(4).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(5, ColRemove)

                ' Indexes 6 and 7 are hidden columns named after the level 3 and level 2 code
                ' fields. They let a mapping row carry the parent codes of its level 4 account
                ' without showing them. No width is set for them because they are never displayed.
                .Columns.Insert(6, New DataGridViewTextBoxColumn)
                .Columns.Item(6).Name = "Fin_COA_LevelThree_Code"
                .Columns.Item(6).Visible = False

                .Columns.Insert(7, New DataGridViewTextBoxColumn)
                .Columns.Item(7).Name = "Fin_COA_LevelTwo_Code"
                .Columns.Item(7).Visible = False

                ' Widths are given only for the six visible columns, indexes 0 to 5.
                .Columns.Item(0).Width = 120
                .Columns.Item(1).Width = 230
                .Columns.Item(2).Width = 120
                .Columns.Item(3).Width = 230
                .Columns.Item(4).Width = 120
                .Columns.Item(5).Width = 90

                ' Turning off multi-select keeps at most one mapping row selected at a time.
                .MultiSelect = False
            End With


            'Initialize gfs33 level 2
            Dim ColSame As New DataGridViewButtonColumn
            ' The level 2 grid gets its own Same as, Jr and Note button columns. Each one is
            ' recreated before the level 3 and level 4 grids for the same single-owner reason as
            ' the Remove buttons.
            With ColSame
                .HeaderText = "Same as L2 Amt"
                .Text = "Same as"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            Dim ColJournal As New DataGridViewButtonColumn
            With ColJournal
                .HeaderText = "Jr"
                .Text = "Jr"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            Dim ColJournalNote As New DataGridViewButtonColumn
            With ColJournalNote
                .HeaderText = "Note"
                .Text = "Note"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            ' The level 2 grid lists each level 2 account with its amount, expected result,
            ' variance, adjustment and net variance. Only the Same button, the Edit checkbox and
            ' the other buttons accept input.
            With dgvLevel2
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns.Item(0).HeaderText = "COA Level 2 Code"
                ' The Tag and the name "Fin_COA_LevelTwo_Code" match the hidden column added to
                ' the mapping and level 3 grids, which is how level 2 codes appear across these
                ' grids.
                .Columns.Item(0).Tag = "Fin_COA_LevelTwo_Code"
                .Columns.Item(0).Name = "COA_LevelTwo_Code"
                .Columns.Item(0).ReadOnly = True
                .Columns.Item(0).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns.Item(1).HeaderText = "COA Level 2 Description"
                .Columns.Item(1).Tag = "Fin_COA_LevelTwo_Code"
                .Columns.Item(1).Name = "Level2"
                .Columns.Item(1).ReadOnly = True
                .Columns.Item(1).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(2).HeaderText = "L2 Amount"
                .Columns.Item(2).Name = "L2Amount"
                .Columns.Item(2).ReadOnly = True
                .Columns.Item(2).DefaultCellStyle.BackColor = Color.Beige

                ' In levels 2 and 3, Exp Result is read-only and shaded. The level 4 grid leaves
                ' it editable.
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(3).HeaderText = "Exp Result"
                .Columns.Item(3).Name = "ExpResult"
                .Columns.Item(3).ReadOnly = True
                .Columns.Item(3).DefaultCellStyle.BackColor = Color.Beige

                ' The Same button column gets the Name "Same", unlike the Jr and Note buttons,
                ' which have no Name and are known only by their index.
                .Columns.Insert(4, ColSame)
                .Columns.Item(4).Name = "Same"

                ' The Edit checkbox column exists only in the level 2 and level 3 grids, and it is
                ' not marked read-only.
                .Columns.Insert(5, New DataGridViewCheckBoxColumn)
                .Columns.Item(5).HeaderText = "Edit"
                .Columns.Item(5).Name = "Edit"

                ' Var, Adj and Net Var are shaded read-only number columns, so their values are
                ' written by code and not typed by the user.
                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(6).HeaderText = "Var"
                .Columns.Item(6).Name = "Var"
                .Columns.Item(6).ReadOnly = True
                .Columns.Item(6).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(7).HeaderText = "Adj"
                .Columns.Item(7).Name = "Adj"
                .Columns.Item(7).ReadOnly = True
                .Columns.Item(7).DefaultCellStyle.BackColor = Color.Beige

                ' Jr sits at index 8, between Adj (7) and Net Var (9). In the level 4 grid the
                ' missing Edit column moves it to index 7.
                .Columns.Insert(8, ColJournal)

                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(9).HeaderText = "Net Var"
                .Columns.Item(9).Name = "NetVar"
                .Columns.Item(9).ReadOnly = True
                .Columns.Item(9).DefaultCellStyle.BackColor = Color.Beige

                ' Note is the last column of the level 2 grid, at index 10. In levels 3 and 4 a
                ' hidden code column occupies index 10 and pushes Note to 11.
                .Columns.Insert(10, ColJournalNote)

                .Columns.Item(0).Width = 90
                .Columns.Item(1).Width = 160
                .Columns.Item(2).Width = 100
                .Columns.Item(3).Width = 100
                .Columns.Item(4).Width = 60
                .Columns.Item(5).Width = 40
                .Columns.Item(6).Width = 90
                .Columns.Item(7).Width = 90
                .Columns.Item(8).Width = 40
                .Columns.Item(9).Width = 90
                .Columns.Item(10).Width = 50

            End With

            'initialize gfs33 level 3
            ColSame = New DataGridViewButtonColumn
            ' These are fresh button instances, because the previous ones now belong to dgvLevel2.
            With ColSame
                .HeaderText = "Same as L3 Amt"
                .Text = "Same as"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            ColJournal = New DataGridViewButtonColumn
            With ColJournal
                .HeaderText = "Jr"
                .Text = "Jr"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            ColJournalNote = New DataGridViewButtonColumn
            With ColJournalNote
                .HeaderText = "Note"
                .Text = "Note"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            ' The level 3 grid repeats the level 2 layout with level 3 names. It adds one hidden
            ' column holding the parent level 2 code.
            With dgvLevel3
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns.Item(0).HeaderText = "COA Level 3 Code"
                ' The Tag and column name "Fin_COA_LevelThree_Code" match the hidden columns in
                ' the mapping and level 4 grids.
                .Columns.Item(0).Tag = "Fin_COA_LevelThree_Code"
                .Columns.Item(0).Name = "COA_LevelThree_Code"
                .Columns.Item(0).ReadOnly = True
                .Columns.Item(0).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns.Item(1).HeaderText = "COA Level 3 Description"
                .Columns.Item(1).Tag = "Fin_COA_LevelThree_Code"
                .Columns.Item(1).Name = "Level3"
                .Columns.Item(1).ReadOnly = True
                .Columns.Item(1).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(2).HeaderText = "L3 Amount"
                .Columns.Item(2).Name = "L3Amount"
                .Columns.Item(2).ReadOnly = True
                .Columns.Item(2).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(3).HeaderText = "Exp Result"
                .Columns.Item(3).Name = "ExpResult"
                .Columns.Item(3).ReadOnly = True
                .Columns.Item(3).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(4, ColSame)
                .Columns.Item(4).Name = "Same"

                .Columns.Insert(5, New DataGridViewCheckBoxColumn)
                .Columns.Item(5).HeaderText = "Edit"
                .Columns.Item(5).Name = "Edit"

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(6).HeaderText = "Var"
                .Columns.Item(6).Name = "Var"
                .Columns.Item(6).ReadOnly = True
                .Columns.Item(6).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(7).HeaderText = "Adj"
                .Columns.Item(7).Name = "Adj"
                .Columns.Item(7).ReadOnly = True
                .Columns.Item(7).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(8, ColJournal)

                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(9).HeaderText = "Net Var"
                .Columns.Item(9).Name = "NetVar"
                .Columns.Item(9).ReadOnly = True
                .Columns.Item(9).DefaultCellStyle.BackColor = Color.Beige

                ' Index 10 is a hidden column holding each level 3 row's parent level 2 code. It
                ' comes before Note, so Note ends up at index 11 in this grid.
                .Columns.Insert(10, New DataGridViewTextBoxColumn)
                .Columns.Item(10).Name = "Fin_COA_LevelTwo_Code"
                .Columns.Item(10).Visible = False

                .Columns.Insert(11, ColJournalNote)

                .Columns.Item(0).Width = 90
                .Columns.Item(1).Width = 160
                .Columns.Item(2).Width = 100
                .Columns.Item(3).Width = 100
                .Columns.Item(4).Width = 60
                .Columns.Item(5).Width = 40
                .Columns.Item(6).Width = 90
                .Columns.Item(7).Width = 90
                .Columns.Item(8).Width = 50
                .Columns.Item(9).Width = 90
                ' Index 10 is skipped when setting widths because that column is hidden.
                .Columns.Item(11).Width = 50

            End With

            'initialize gfs33 level 4
            ColSame = New DataGridViewButtonColumn
            ' These are fresh button instances, because the previous ones now belong to dgvLevel3.
            With ColSame
                .HeaderText = "Same as L4 Amt"
                .Text = "Same as"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            ColJournal = New DataGridViewButtonColumn
            With ColJournal
                .HeaderText = "Jr"
                .Text = "Jr"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            ' The Detail button column is created only for the level 4 grid.
            Dim ColJournalDetail As New DataGridViewButtonColumn
            With ColJournalDetail
                .HeaderText = "Detail"
                .Text = "Detail"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            ColJournalNote = New DataGridViewButtonColumn
            With ColJournalNote
                .HeaderText = "Note"
                .Text = "Note"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With


            ' The level 4 grid differs from levels 2 and 3. It has no Edit checkbox, Exp Result is
            ' editable, and a Detail button follows Net Var. Every column from Var onward
            ' therefore sits one index lower than in the level 2 and 3 grids.
            With dgvLevel4
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns.Item(0).HeaderText = "COA Level 4 Code"
                .Columns.Item(0).Tag = "Fin_COA_Code"
                .Columns.Item(0).Name = "COA_Code"
                .Columns.Item(0).ReadOnly = True
                .Columns.Item(0).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns.Item(1).HeaderText = "COA Level 4 Description"
                .Columns.Item(1).Tag = "Fin_COA_Code"
                .Columns.Item(1).Name = "Level4"
                .Columns.Item(1).ReadOnly = True
                .Columns.Item(1).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(2).HeaderText = "L4 Amount"
                .Columns.Item(2).Name = "L4Amount"
                .Columns.Item(2).ReadOnly = True
                .Columns.Item(2).DefaultCellStyle.BackColor = Color.Beige

                ' Exp Result here has neither ReadOnly nor beige shading, so it is the one amount
                ' a user can type into at level 4.
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(3).HeaderText = "Exp Result"
                .Columns.Item(3).Name = "ExpResult"

                .Columns.Insert(4, ColSame)
                .Columns.Item(4).Name = "Same"

                ' Var is at index 5 here, compared with index 6 in levels 2 and 3, because no Edit
                ' column is inserted before it.
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(5).HeaderText = "Var"
                .Columns.Item(5).Name = "Var"
                .Columns.Item(5).ReadOnly = True
                .Columns.Item(5).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(6).HeaderText = "Adj"
                .Columns.Item(6).Name = "Adj"
                .Columns.Item(6).ReadOnly = True
                .Columns.Item(6).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(7, ColJournal)

                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(8).HeaderText = "Net Var"
                .Columns.Item(8).Name = "NetVar"
                .Columns.Item(8).ReadOnly = True
                .Columns.Item(8).DefaultCellStyle.BackColor = Color.Beige

                ' The final layout is Detail at 9, the hidden parent level 3 code at 10 and Note
                ' at 11.
                .Columns.Insert(9, ColJournalDetail)

                .Columns.Insert(10, New DataGridViewTextBoxColumn)
                .Columns.Item(10).Name = "Fin_COA_LevelThree_Code"
                .Columns.Item(10).Visible = False

                .Columns.Insert(11, ColJournalNote)

                ' As in level 3, hidden index 10 gets no width, and Note at 11 is set to 50.
                .Columns.Item(0).Width = 100
                .Columns.Item(1).Width = 160
                .Columns.Item(2).Width = 100
                .Columns.Item(3).Width = 100
                .Columns.Item(4).Width = 60
                .Columns.Item(5).Width = 100
                .Columns.Item(6).Width = 90
                .Columns.Item(7).Width = 40
                .Columns.Item(8).Width = 90
                .Columns.Item(9).Width = 55
                .Columns.Item(11).Width = 50

            End With

            'initialize single level4
            gf_InitializeDGVSingleL4(dgvSingleL4)

        Catch ex As Exception
            ' Any exception from the setup, including one from gf_InitializeDGVSingleL4, is passed
            ' to gclsError.gf_ErrorHandler with True as its second argument, and the method does
            ' not rethrow it.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

End Class
