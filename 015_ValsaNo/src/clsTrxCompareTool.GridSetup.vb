' Builds the grid layouts and empty in-memory tables used by the comparison screens of
' clsTrxCompareTool. Each gf_Initialize function rebuilds one FMerge_DataGridViewEntry from
' scratch: it clears rows, then columns, inserts a fixed set of read-only beige columns by index,
' adds a button column, and finally sets widths by the same indices. gf_BuildDataTable replaces
' nine caller-held DataTables with new tables that have columns but no rows. Several grid column
' Name values (COA_Code, Level4, TBAmt, COA_LevelThree_Code, Level3) match column names in those
' tables. Any initializer discards the grid's existing rows, so it must run before rows are added.
Imports Microsoft.VisualBasic
Imports DrateTix.FMerge_DataGridViewEntry
Imports ValsaNo.GlobalVariable
Imports ValsaNo.GlobalModule
Imports ValsaNo.GlobalSub
Imports FMergeBusiness.clsEval

Partial Public Class clsTrxCompareTool
    Inherits FMergeBusiness.clsData

#Region "Initialize"
    ''' <summary>
    ''' Rebuilds the single-level grid with seven columns: TB code and description, the level 4 COA
    ''' code and description (both tagged Fin_COA_Code), a Mapping button at index 4, then the TB
    ''' and mapped amounts. Names COA_Code, Level4 and TBAmt are the same as column names in the
    ''' mapping table built by gf_BuildDataTable.
    ''' </summary>
    Public Function gf_InitializeDGVSingleL4(ByRef dgvSingleL4 As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try

            ' The button column is built before the grid is touched. UseColumnTextForButtonValue
            ' makes every row show "Mapping", and the empty DataPropertyName leaves it unbound to
            ' any data field.
            Dim dgvButtonColumn As DataGridViewButtonColumn
            dgvButtonColumn = New DataGridViewButtonColumn
            With dgvButtonColumn
                .HeaderText = "Mapping"
                .Text = "Mapping"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            With dgvSingleL4
                ' Rows are cleared before columns. Any exception from clearing the columns is
                ' swallowed so the rebuild continues; in that case the inserts below go in at
                ' indices 0 to 6 and push any leftover columns after them.
                .Rows.Clear()
                Try
                    .Columns.Clear()
                Catch ex As Exception

                End Try

                ' Each column is inserted at an explicit index and then configured through that
                ' same index, so this order is the layout. Adding or removing a column means
                ' renumbering every later index, including the width block below.
                .Columns.Insert(0, New DataGridViewTextBoxColumn())
                .Columns(0).HeaderText = "TB Code"
                .Columns(0).Name = "Code"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(1, New DataGridViewTextBoxColumn())
                .Columns(1).HeaderText = "TB Description"
                .Columns(1).Name = "Description"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(2, New DataGridViewTextBoxColumn())
                .Columns(2).HeaderText = "COA Level 4 Code"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Name = "COA_Code"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(3, New DataGridViewTextBoxColumn())
                .Columns(3).HeaderText = "COA Level 4 Description"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Name = "Level4"
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige
                ' The button column sits between the descriptive and the amount columns. Both
                ' amount columns use FMerge_NumberBox rather than a plain text column.
                .Columns.Insert(4, dgvButtonColumn)
                .Columns.Insert(5, New FMerge_NumberBox())
                .Columns(5).HeaderText = "TB Amount"
                .Columns(5).Name = "TBAmt"
                .Columns(5).ReadOnly = True
                .Columns(5).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(6, New FMerge_NumberBox())
                .Columns(6).HeaderText = "Mapped Amount"
                .Columns(6).Name = "MapAmt"
                .Columns(6).ReadOnly = True
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige

                ' Widths sum to 850 pixels: 100+180+100+180+90+100+100.
                .Columns(0).Width = 100
                .Columns(1).Width = 180
                .Columns(2).Width = 100
                .Columns(3).Width = 180
                .Columns(4).Width = 90
                .Columns(5).Width = 100
                .Columns(6).Width = 100

            End With

        Catch ex As Exception
            ' Any failure while building is passed to gclsError.gf_ErrorHandler with True. The
            ' grid may be left with only the columns inserted before the failure.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
    ''' <summary>
    ''' Rebuilds the mapping detail grid with seven columns. It has the account level (tagged
    ''' Level), the account code and description (both tagged Fin_Code), and three number columns
    ''' for TB amount, expected result and variance. The Detail button is placed last, at index 6.
    ''' Widths sum to 880 pixels.
    ''' </summary>
    Public Function gf_InitializeDGVMapDetail(ByRef dgvMappingDetail As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dgvButtonColumn As DataGridViewButtonColumn
            dgvButtonColumn = New DataGridViewButtonColumn
            With dgvButtonColumn
                .HeaderText = "Detail"
                .Text = "Detail"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            ' Uses the same clear-then-insert sequence as the other initializers. If the column
            ' clear fails silently, the new columns still take indices 0 to 6.
            With dgvMappingDetail
                .Rows.Clear()
                Try
                    .Columns.Clear()
                Catch ex As Exception

                End Try

                .Columns.Insert(0, New DataGridViewTextBoxColumn())
                .Columns(0).HeaderText = "Acc Level"
                .Columns(0).Name = "AccLevel"
                .Columns(0).Tag = "Level"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(1, New DataGridViewTextBoxColumn())
                .Columns(1).HeaderText = "Account Code"
                .Columns(1).Name = "Code"
                .Columns(1).Tag = "Fin_Code"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(2, New DataGridViewTextBoxColumn())
                .Columns(2).HeaderText = "Account Description"
                .Columns(2).Name = "Description"
                .Columns(2).Tag = "Fin_Code"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(3, New FMerge_NumberBox())
                .Columns(3).HeaderText = "TB Amount"
                .Columns(3).Name = "TBAmt"
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(4, New FMerge_NumberBox())
                .Columns(4).HeaderText = "Expected Result"
                .Columns(4).Name = "ExpResult"
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(5, New FMerge_NumberBox())
                .Columns(5).HeaderText = "Variance"
                .Columns(5).Name = "Var"
                .Columns(5).ReadOnly = True
                .Columns(5).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(6, dgvButtonColumn)

                .Columns(0).Width = 100
                .Columns(1).Width = 150
                .Columns(2).Width = 240
                .Columns(3).Width = 100
                .Columns(4).Width = 100
                .Columns(5).Width = 100
                .Columns(6).Width = 90
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the account detail grid with code, description, TB amount and a Mapping button at
    ''' index 3. blnWidth is only read, never written back. It selects between two width sets: True
    ''' gives 120+360+120+100 = 700 pixels, and False gives 110+260+100+90 = 560 pixels.
    ''' </summary>
    Public Function gf_InitializeDGVAccountDetail(ByRef dgvAccountDetail As DrateTix.FMerge_DataGridViewEntry, ByRef blnWidth As Boolean) As Boolean
        Try
            Dim dgvButtonColumn As DataGridViewButtonColumn
            dgvButtonColumn = New DataGridViewButtonColumn
            With dgvButtonColumn
                .HeaderText = "Mapping"
                .Text = "Mapping"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            With dgvAccountDetail
                .Rows.Clear()
                Try
                    .Columns.Clear()
                Catch ex As Exception

                End Try

                .Columns.Insert(0, New DataGridViewTextBoxColumn())
                .Columns(0).HeaderText = "TB Code"
                .Columns(0).Name = "Code"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(1, New DataGridViewTextBoxColumn())
                .Columns(1).HeaderText = "TB Description"
                .Columns(1).Name = "Description"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige
                ' Only one amount column exists here, so the button lands at index 3 rather than 4
                ' as in the single-level grid.
                .Columns.Insert(2, New FMerge_NumberBox())
                .Columns(2).HeaderText = "TB Amount"
                .Columns(2).Name = "TBAmt"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(3, dgvButtonColumn)
                If blnWidth = True Then
                    .Columns(0).Width = 120
                    .Columns(1).Width = 360
                    .Columns(2).Width = 120
                    .Columns(3).Width = 100
                Else
                    .Columns(0).Width = 110
                    .Columns(1).Width = 260
                    .Columns(2).Width = 100
                    .Columns(3).Width = 90
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the level 3 list as two read-only columns tagged Fin_COA_LevelThree_Code, followed
    ''' by a 30-pixel button labelled "L3". Names COA_LevelThree_Code and Level3 match columns of
    ''' the level 3 table from gf_BuildDataTable.
    ''' </summary>
    Public Function gf_InitializeDGVL2L3(ByRef dgvL2L3 As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dgvButtonColumn As DataGridViewButtonColumn
            dgvButtonColumn = New DataGridViewButtonColumn
            With dgvButtonColumn
                .HeaderText = "L3"
                .Text = "L3"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With
            With dgvL2L3
                .Rows.Clear()
                Try
                    .Columns.Clear()
                Catch ex As Exception

                End Try

                .Columns.Insert(0, New DataGridViewTextBoxColumn())
                .Columns(0).HeaderText = "COA L3 Code"
                .Columns(0).Tag = "Fin_COA_LevelThree_Code"
                .Columns(0).Name = "COA_LevelThree_Code"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(1, New DataGridViewTextBoxColumn())
                .Columns(1).HeaderText = "COA Level 3 Description"
                .Columns(1).Tag = "Fin_COA_LevelThree_Code"
                .Columns(1).Name = "Level3"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(2, dgvButtonColumn)

                ' At 30 pixels the button column is much narrower than in the other grids, so its
                ' "L3" text has little room.
                .Columns(0).Width = 100
                .Columns(1).Width = 200
                .Columns(2).Width = 30
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Same shape as gf_InitializeDGVL2L3 one level down: the code and description columns are
    ''' tagged Fin_COA_Code, and the button is labelled "L4". Names COA_Code and Level4 match
    ''' columns of both the level 4 and mapping tables.
    ''' </summary>
    Public Function gf_InitializeDGVL3L4(ByRef dgvL3L4 As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try

            Dim dgvButtonColumn As DataGridViewButtonColumn
            dgvButtonColumn = New DataGridViewButtonColumn
            With dgvButtonColumn
                .HeaderText = "L4"
                .Text = "L4"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With
            With dgvL3L4
                .Rows.Clear()
                Try
                    .Columns.Clear()
                Catch ex As Exception

                End Try

                .Columns.Insert(0, New DataGridViewTextBoxColumn())
                .Columns(0).HeaderText = "COA L4 Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Name = "COA_Code"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(1, New DataGridViewTextBoxColumn())
                .Columns(1).HeaderText = "COA Level 4 Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "Level4"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(2, dgvButtonColumn)

                .Columns(0).Width = 100
                .Columns(1).Width = 200
                .Columns(2).Width = 30
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Every argument is replaced with a new DataTable, so whatever the caller's variables held
    ''' before, including rows, is no longer referenced through them. ByRef is what hands the new
    ''' instances back. The tables get columns only, and no primary keys or relations are defined.
    ''' </summary>
    Public Sub gf_BuildDataTable(ByRef dtblTB As DataTable, ByRef dtblMapping As DataTable, _
                                               ByRef dtblJr As DataTable, ByRef dtblL2 As DataTable, ByRef dtblL3 As DataTable, _
                                               ByRef dtblL4 As DataTable, ByRef dtblL2Note As DataTable, ByRef dtblL3Note As DataTable, ByRef dtblL4Note As DataTable)

        dtblTB = New DataTable
        dtblMapping = New DataTable
        dtblJr = New DataTable
        dtblL2 = New DataTable
        dtblL3 = New DataTable
        dtblL4 = New DataTable
        dtblL2Note = New DataTable
        dtblL3Note = New DataTable
        dtblL4Note = New DataTable
        ' Debit and Credit are stored as String, so any code summing them must convert the text to
        ' numbers first.
        With dtblTB
            .Columns.Add("AccSource", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Debit", GetType(String))
            .Columns.Add("Credit", GetType(String))
        End With
        ' Links each AccSource to its level 4, 3 and 2 codes and carries the display columns
        ' COA_Code and Level4. iMapped is a String, and TBAmt is the only Double in any of these
        ' tables; every other amount column is text.
        With dtblMapping
            .Columns.Add("AccSource", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
            .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
            .Columns.Add("COA_Code", GetType(String))
            .Columns.Add("Level4", GetType(String))
            .Columns.Add("iMapped", GetType(String))
            .Columns.Add("TBAmt", GetType(Double))
        End With
        ' Has the same code and display columns as the mapping table but no AccSource or
        ' Description, plus Debit and Credit as text like dtblTB.
        With dtblJr
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
            .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
            .Columns.Add("COA_Code", GetType(String))
            .Columns.Add("Level4", GetType(String))
            .Columns.Add("Debit", GetType(String))
            .Columns.Add("Credit", GetType(String))
        End With
        ' The level 2 table holds its amounts, expected amount, variance, adjustment and net
        ' variance all as strings. Edit is the only Boolean column.
        With dtblL2
            .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
            .Columns.Add("COA_LevelTwo_Code", GetType(String))
            .Columns.Add("Level2", GetType(String))
            .Columns.Add("L2Amt", GetType(String))
            .Columns.Add("ExpAmt", GetType(String))
            .Columns.Add("Edit", GetType(Boolean))
            .Columns.Add("Var", GetType(String))
            .Columns.Add("Adj", GetType(String))
            .Columns.Add("NetVar", GetType(String))
        End With
        ' Fin_COA_LevelTwo_Code is the column this table shares with dtblL2, and the level 3 rows
        ' carry it alongside their own Fin_COA_LevelThree_Code. Otherwise the table mirrors
        ' dtblL2, including Edit.
        With dtblL3
            .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
            .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
            .Columns.Add("COA_LevelThree_Code", GetType(String))
            .Columns.Add("Level3", GetType(String))
            .Columns.Add("L3Amt", GetType(String))
            .Columns.Add("ExpAmt", GetType(String))
            .Columns.Add("Edit", GetType(Boolean))
            .Columns.Add("Var", GetType(String))
            .Columns.Add("Adj", GetType(String))
            .Columns.Add("NetVar", GetType(String))
        End With
        ' Shares Fin_COA_LevelThree_Code with dtblL3 in the same way. Unlike the level 2 and 3
        ' tables, it has no Edit column.
        With dtblL4
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
            .Columns.Add("COA_Code", GetType(String))
            .Columns.Add("Level4", GetType(String))
            .Columns.Add("L4Amt", GetType(String))
            .Columns.Add("ExpAmt", GetType(String))
            .Columns.Add("Var", GetType(String))
            .Columns.Add("Adj", GetType(String))
            .Columns.Add("NetVar", GetType(String))
        End With
        ' Each note table is keyed by the same code column as its level table and holds one Note
        ' string per row. No key constraint is set, so duplicate codes are not rejected.
        With dtblL2Note
            .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
            .Columns.Add("Note", GetType(String))
        End With
        ' The level 3 notes use Fin_COA_LevelThree_Code, matching dtblL3 and the Tag on the level
        ' 3 grid columns.
        With dtblL3Note
            .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
            .Columns.Add("Note", GetType(String))
        End With
        ' The level 4 notes use Fin_COA_Code, the same column as in dtblL4, dtblMapping and
        ' dtblJr.
        With dtblL4Note
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("Note", GetType(String))
        End With
    End Sub
#End Region

End Class
