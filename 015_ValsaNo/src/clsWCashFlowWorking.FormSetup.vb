' Builds the column layouts for the eleven grids of the cash-flow working screen, with one With
' block per grid inside a single function. Each block empties the grid's rows, clears its columns
' and inserts a fixed list of lookup, number, text or button columns by index. It sets each
' column's header, Name, lookup Tag, width, read-only flag and shading. Group-level and
' entity-level grids come in pairs, and several entity-level ones add rate, local-amount, equity
' or forex columns. Column Names are fixed strings such as SubGroup, Entity and Amount, so cells
' can be read by name even where the same name sits at a different index in another grid.
Imports DrateTix.FMerge_DataGridView
Imports DrateTix
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports DrateTix.FMerge_DataGridViewEntry
Imports DrateTix.FMerge_Panel
Imports DrateTix.FMerge_NumberBox
Imports DrateTix.FMerge_DataGridViewEntryMV
Imports DrateTix.FMerge_Report
Imports Microsoft.Office.Interop

Partial Public Class clsWCashFlowWorking
    Inherits FMergeBusiness.clsData

#Region "FORM FUNCTIONS..."

    ''' <summary>
    ''' Rebuilds the column layouts of all eleven cash-flow grids from scratch. Each grid gets its
    ''' rows emptied, then its columns replaced, so calling this again on grids that already hold
    ''' data leaves the same layout as a first call.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgCFMv1Top As FMerge_DataGridViewEntry, ByRef dgCFMv2Top As FMerge_DataGridViewEntry, _
                                     ByRef dgCFTrf1Top As FMerge_DataGridViewEntry, ByRef dgCFTrf2Top As FMerge_DataGridViewEntry, _
                                     ByRef dgCFTrf3Top As FMerge_DataGridViewEntry, ByRef dgCFTrf3Bottom As FMerge_DataGridViewEntry, _
                                     ByRef dgCFNonCash1 As FMerge_DataGridViewEntry, ByRef dgCFNonCash2 As FMerge_DataGridViewEntry, _
                                     ByRef dgMIAcqDisp As FMerge_DataGridViewEntry, ByRef dgCFNCIPLTop As FMerge_DataGridViewEntry, _
                                     ByRef dgCFNCIPLBottom As FMerge_DataGridViewEntry) As Boolean

        ' All eleven grids are built inside one Try. An exception part-way through skips every
        ' grid after the failing one, while grids already rebuilt keep their new layout, so a
        ' failed call can leave the screen half changed. The grids are changed only through the
        ' references passed in and no parameter is reassigned, so ByRef behaves here as ByVal
        ' would.
        Try

            ' Movement grid at group level. Only the Group column is left editable and unshaded;
            ' the other three are read-only and Beige.
            With dgCFMv1Top

                ' The row count is checked first, so an already empty grid skips the clear.
                If .RowCount > 0 Then
                    ' Rows.Clear removes only the rows. The columns and their settings stay until
                    ' the Columns.Clear below.
                    .Rows.Clear()
                End If

                ' Every Insert below uses a fixed index counting up from 0. That only gives the
                ' intended order on an empty column collection. Without this clear, a second call
                ' would put the new columns in front of the old ones.
                .Columns.Clear()
                ' Lookup columns carry their lookup key in Tag. Numeric columns are
                ' FMerge_NumberBox and get no Tag.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                ' HeaderText has to be set before the Width line below, because the width is
                ' computed from Len of the header. Moving the width line up would size the column
                ' from the header the new column starts with.
                .Columns(0).HeaderText = "Group"
                ' Column 0 of every grid except dgMIAcqDisp carries the Fin_Entity_Main_Code key,
                ' whether its header reads Group or Entity.
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                ' Name and header differ here. Group-level grids name column 0 SubGroup and
                ' entity-level grids name it Entity, so code reading cells by name must use those
                ' strings, not the Group header users see.
                .Columns(0).Name = "SubGroup"
                ' Widths here scale with the header text, so renaming a header also resizes its
                ' column. "Group" is 5 characters, so 5 * 8 = 40.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 8

                ' The header lookup uses its own key, Fin_HeaderCode. It appears only in the two
                ' movement grids, next to Fin_TransactionHeaderCode on the transaction description
                ' column.
                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Header"
                .Columns(1).Tag = "Fin_HeaderCode"
                .Columns(1).Name = "Header"
                ' "Header" is 6 characters, so 6 * 60 = 360.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 60
                ' Read-only columns are shaded Beige in this grid, so shading marks the cells the
                ' user cannot type into.
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige


                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Transaction Description"
                .Columns(2).Tag = "Fin_TransactionHeaderCode"
                .Columns(2).Name = "TransDesc"
                ' "Transaction Description" is 23 characters, so 23 * 12 = 276.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 12
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige

                ' Number columns use FMerge_NumberBox. Each of the eleven grids names its main
                ' number column Amount, but at index 3, 5 or 2 depending on the grid, so lookups
                ' by name hold across grids while lookups by index do not.
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Cash Inflow/(Outflow)"
                .Columns(3).Name = "Amount"
                ' "Cash Inflow/(Outflow)" is 21 characters, so 21 * 8 = 168.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 8
                ' Being read-only, the amount cannot be typed by the user, so any value in this
                ' column has to be written from code.
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

            End With

            'dgCFMv2Top
            With dgCFMv2Top

                ' Movement grid at entity level, with exchange and equity rate columns beside the
                ' amount. Only Entity is left editable.
                If .RowCount > 0 Then
                    .Rows.Clear()
                End If

                .Columns.Clear()
                ' Unlike dgCFMv1Top, no width is set as each column is inserted here. All widths
                ' are applied together after the last insert.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Entity"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                ' The entity-level grid names column 0 Entity instead of SubGroup but keeps the
                ' same lookup key, and it is the only column left editable.
                .Columns(0).Name = "Entity"

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Header"
                .Columns(1).Tag = "Fin_HeaderCode"
                .Columns(1).Name = "Header"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige


                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Transaction Description"
                .Columns(2).Tag = "Fin_TransactionHeaderCode"
                .Columns(2).Name = "TransDesc"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Cash Inflow/(Outflow)"
                .Columns(3).Name = "Amount"
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

                ' Rate sits at index 4 in this grid but at index 6 in the entity-level transfer
                ' grids. Reaching it by the Name Rate avoids depending on that difference.
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Exchange Rate"
                .Columns(4).Name = "Rate"
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige

                ' The header Amount belongs to the column named LocalAmount, while the column
                ' named Amount is headed Cash Inflow/(Outflow). Header and Name must not be
                ' confused when reading cells.
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Amount"
                .Columns(5).Name = "LocalAmount"
                .Columns(5).DefaultCellStyle.BackColor = Color.Beige
                .Columns(5).ReadOnly = True

                ' Forex is the Name used for forex-difference columns in dgCFMv2Top, dgCFTrf2Top,
                ' dgCFTrf3Bottom and dgCFNonCash2, under differing headers.
                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Adj CF Forex Diff"
                .Columns(6).Name = "Forex"
                .Columns(6).ReadOnly = True
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige
                ' The Forex column stays in the grid so it can hold values, but it is not shown.
                .Columns(6).Visible = False

                ' Indexes 7 to 9 mirror 4 to 6: a rate, an amount and a hidden forex difference,
                ' each with Equity in its Name.
                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Equity Rate"
                .Columns(7).Name = "EquityRate"
                .Columns(7).ReadOnly = True
                .Columns(7).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "Equity Amount"
                .Columns(8).Name = "EquityAmount"
                .Columns(8).DefaultCellStyle.BackColor = Color.Beige
                .Columns(8).ReadOnly = True

                ' EquityForex is hidden in this grid, dgCFTrf2Top and dgCFTrf3Bottom alike, which
                ' are the only grids that have it, so it never appears on screen.
                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "Adj CF Equity Forex Diff"
                .Columns(9).Name = "EquityForex"
                .Columns(9).ReadOnly = True
                .Columns(9).DefaultCellStyle.BackColor = Color.Beige
                ' Visible is set after the insert. The column keeps index 9 whether hidden or
                ' shown, so hiding it shifts no other column.
                .Columns(9).Visible = False

                ' Fixed widths are set after all inserts, because each index must already exist.
                ' The hidden columns 6 and 9 are left at their default width.
                .Columns(0).Width = 100
                .Columns(1).Width = 100
                .Columns(2).Width = 120
                .Columns(3).Width = 110
                ' Rate, equity rate and equity amount share the narrowest width of 70, against 90
                ' to 120 for the other visible columns.
                .Columns(4).Width = 70
                .Columns(5).Width = 90
                .Columns(7).Width = 70
                .Columns(8).Width = 70

            End With

            ''dgCFTrf1Top
            With dgCFTrf1Top

                If .RowCount > 0 Then
                    .Rows.Clear()
                End If

                .Columns.Clear()
                ' Transfer grid at group level, with one Dr and Cr account pair and an amount per
                ' row. As in dgCFMv1Top, Group is the only editable column and widths are set as
                ' each column is inserted.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Group"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "SubGroup"
                ' "Group" is 5 characters, so 5 * 26 = 130.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 26


                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Dr Account Code"
                ' All four account columns in this grid share the Fin_COA_Code key, so the Tag
                ' cannot tell Dr from Cr or code from description. Only the Name does.
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "DrAccCode"
                ' "Dr Account Code" is 15 characters, so 15 * 30 = 450.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 30
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige

                ' The description column uses the same Fin_COA_Code lookup key as the code column
                ' beside it. The Cr pair below follows the same rule.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Dr Account Desc"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Name = "DrAccDesc"
                ' 15 characters * 20 = 300.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 20
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige

                ' The Cr pair repeats the Dr pair's key and read-only shading. Only the Names and
                ' width factors differ.
                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Cr Account Code"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Name = "CrAccCode"
                ' 15 characters * 15 = 225.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 15
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Cr Account Desc"
                .Columns(4).Tag = "Fin_COA_Code"
                .Columns(4).Name = "CrAccDesc"
                ' 15 characters * 10 = 150.
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 10
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige

                ' This is the grid's only number column. The group-level movement and transfer
                ' grids carry a single amount, and rate, local and equity columns appear only in
                ' their entity-level counterparts.
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Amount"
                .Columns(5).Name = "Amount"
                .Columns(5).Width = Len(.Columns(3).HeaderText) * 8
                .Columns(5).ReadOnly = True
                .Columns(5).DefaultCellStyle.BackColor = Color.Beige

            End With


            ''dgCFTrf2Top
            With dgCFTrf2Top

                If .RowCount > 0 Then
                    .Rows.Clear()
                End If

                .Columns.Clear()
                ' Entity is the only column without ReadOnly in this grid, as in dgCFMv2Top. No
                ' width is set at insert, and the widths block at the end sizes it.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Entity"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "Entity"


                ' In this entity-level transfer grid the Dr and Cr code columns are hidden. Only
                ' the description columns are shown, and each one shares its Tag with its hidden
                ' code column.
                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                ' The hidden code column keeps its Name DrAccCode, so code can still reach the
                ' account code behind the visible description by name.
                .Columns(1).HeaderText = "Dr Account Code"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "DrAccCode"
                .Columns(1).ReadOnly = True
                .Columns(1).Visible = False
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Dr Account Desc"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Name = "DrAccDesc"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Cr Account Code"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Name = "CrAccCode"
                .Columns(3).ReadOnly = True
                .Columns(3).Visible = False
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Cr Account Desc"
                .Columns(4).Tag = "Fin_COA_Code"
                .Columns(4).Name = "CrAccDesc"
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Amount"
                .Columns(5).Name = "Amount"
                .Columns(5).ReadOnly = True
                .Columns(5).DefaultCellStyle.BackColor = Color.Beige

                ' From here the rate and equity columns follow the same order as in dgCFMv2Top but
                ' two places further right. The four Dr and Cr columns take the place of Header
                ' and Transaction Description.
                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Exchange Rate"
                .Columns(6).Name = "Rate"
                .Columns(6).ReadOnly = True
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' Same Name LocalAmount as in dgCFMv2Top, but headed Local Amount here rather than
                ' Amount.
                .Columns(7).HeaderText = "Local Amount"
                .Columns(7).Name = "LocalAmount"
                .Columns(7).DefaultCellStyle.BackColor = Color.Beige
                .Columns(7).ReadOnly = True

                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' Unlike the movement grid, Forex is not hidden here, so the forex difference
                ' shows on screen.
                .Columns(8).HeaderText = "Adj CF Forex Diff"
                .Columns(8).Name = "Forex"
                .Columns(8).Width = Len(.Columns(6).HeaderText) * 6
                .Columns(8).ReadOnly = True
                .Columns(8).DefaultCellStyle.BackColor = Color.Beige

                ' Equity Rate, Equity Amount and the hidden EquityForex close the grid, in the
                ' same order as at indexes 7 to 9 of dgCFMv2Top.
                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "Equity Rate"
                .Columns(9).Name = "EquityRate"
                .Columns(9).ReadOnly = True
                .Columns(9).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(10).HeaderText = "Equity Amount"
                .Columns(10).Name = "EquityAmount"
                .Columns(10).ReadOnly = True
                .Columns(10).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(11, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(11).HeaderText = "Adj CF Equity Forex Diff"
                .Columns(11).Name = "EquityForex"
                .Columns(11).ReadOnly = True
                .Columns(11).DefaultCellStyle.BackColor = Color.Beige
                .Columns(11).Visible = False

                ' Fixed widths are applied once all twelve columns exist. Columns 1, 3 and 11 are
                ' hidden, and column 8 keeps the width it was given at insert.
                .Columns(0).Width = 100
                .Columns(2).Width = 100
                .Columns(4).Width = 100
                .Columns(5).Width = 70
                .Columns(6).Width = 70
                .Columns(7).Width = 70
                .Columns(9).Width = 70
                .Columns(10).Width = 70

            End With

            ''dgCFTrf3Top
            With dgCFTrf3Top

                ' The Trf3 grids, the non-cash grids and the NCI profit/loss grids are
                ' display-only. Every column is read-only, Group or Entity included, and shaded
                ' pale yellow rather than Beige.
                If .RowCount > 0 Then
                    .Rows.Clear()
                End If

                .Columns.Clear()
                ' Display-only copy of the group-level transfer layout, with the same five lookup
                ' columns and amount in the same order, plus a Source column.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Group"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "SubGroup"
                ' 5 characters * 26 = 130.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 26
                .Columns(0).ReadOnly = True
                ' FromArgb with three arguments takes red, green and blue and sets full opacity.
                ' The same literal is repeated on every column of the display-only grids, so
                ' changing the shade means editing each occurrence.
                .Columns(0).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Dr Account Code"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "DrAccCode"
                ' 15 characters * 30 = 450.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 30
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Dr Account Desc"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Name = "DrAccDesc"
                ' 15 characters * 20 = 300.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 20
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Cr Account Code"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Name = "CrAccCode"
                ' 15 characters * 15 = 225.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 15
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Cr Account Desc"
                .Columns(4).Tag = "Fin_COA_Code"
                .Columns(4).Name = "CrAccDesc"
                ' 15 characters * 10 = 150.
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 10
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                ' Amount follows the four account columns at index 5, the same place as in the
                ' other transfer grids.
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Amount"
                .Columns(5).Name = "Amount"
                .Columns(5).Width = Len(.Columns(3).HeaderText) * 8
                .Columns(5).ReadOnly = True
                .Columns(5).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                ' Source is a plain text column, with no lookup key and no number formatting.
                .Columns.Insert(6, New DataGridViewTextBoxColumn)
                .Columns(6).HeaderText = "Source"
                ' The Source column is named SType in both Trf3 grids, at index 6 here and at
                ' index 12 in dgCFTrf3Bottom.
                .Columns(6).Name = "SType"
                ' "Source" is 6 characters, so 6 * 9 = 54.
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 9
                .Columns(6).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)
                .Columns(6).ReadOnly = True

            End With

            ''dgCFTrf3Bottom
            With dgCFTrf3Bottom

                ' This grid has the same column set as dgCFTrf2Top, plus a Source column at index
                ' 12, with every column read-only.
                If .RowCount > 0 Then
                    .Rows.Clear()
                End If

                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Entity"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "Entity"
                ' Unlike the editable Entity column of dgCFTrf2Top, Entity here is read-only like
                ' every other column.
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Dr Account Code"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "DrAccCode"
                .Columns(1).ReadOnly = True
                ' Columns 1, 3 and 11 are hidden here exactly as in dgCFTrf2Top, so both grids
                ' show the same visible columns apart from Source.
                .Columns(1).Visible = False
                .Columns(1).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Dr Account Desc"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Name = "DrAccDesc"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)


                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Cr Account Code"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Name = "CrAccCode"
                .Columns(3).ReadOnly = True
                .Columns(3).Visible = False
                .Columns(3).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Cr Account Desc"
                .Columns(4).Tag = "Fin_COA_Code"
                .Columns(4).Name = "CrAccDesc"
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Amount"
                .Columns(5).Name = "Amount"
                .Columns(5).ReadOnly = True
                .Columns(5).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Exchange Rate"
                .Columns(6).Name = "Rate"
                .Columns(6).ReadOnly = True
                .Columns(6).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Local Amount"
                .Columns(7).Name = "LocalAmount"
                .Columns(7).ReadOnly = True
                .Columns(7).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "Adj CF Forex Diff"
                .Columns(8).Name = "Forex"
                .Columns(8).Width = Len(.Columns(6).HeaderText) * 6
                .Columns(8).ReadOnly = True
                .Columns(8).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "Equity Rate"
                .Columns(9).Name = "EquityRate"
                .Columns(9).ReadOnly = True
                .Columns(9).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(10).HeaderText = "Equity Amount"
                .Columns(10).Name = "EquityAmount"
                .Columns(10).ReadOnly = True
                .Columns(10).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(11, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(11).HeaderText = "Adj CF Equity Forex Diff"
                .Columns(11).Name = "EquityForex"
                .Columns(11).ReadOnly = True
                .Columns(11).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)
                .Columns(11).Visible = False

                ' Source is appended at 12, after the hidden EquityForex, so indexes 0 to 11 are
                ' the same as in dgCFTrf2Top.
                .Columns.Insert(12, New DataGridViewTextBoxColumn)
                .Columns(12).HeaderText = "Source"
                .Columns(12).Name = "SType"
                .Columns(12).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)
                .Columns(12).ReadOnly = True

                ' Fixed widths come after the inserts. The hidden columns 1, 3 and 11 are not
                ' sized, and column 8 keeps the width it was given at insert.
                .Columns(0).Width = 100
                .Columns(2).Width = 100
                .Columns(4).Width = 100
                .Columns(5).Width = 70
                .Columns(6).Width = 70
                .Columns(7).Width = 70
                .Columns(9).Width = 70
                .Columns(10).Width = 70
                ' Source gets a fixed 50 here, a little under the 54 that the header-based formula
                ' gives it in dgCFTrf3Top.
                .Columns(12).Width = 50

            End With


            'dgCFNonCash1 
            With dgCFNonCash1

                If .RowCount > 0 Then
                    .Rows.Clear()
                End If

                .Columns.Clear()
                ' Non-cash grid at group level. Each row has one account, shown as code and
                ' description, plus one amount, rather than a Dr/Cr pair as in the transfer grids.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Group"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "SubGroup"
                ' 5 characters * 26 = 130.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 26
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Account Code"
                ' AccCode and AccDesc share Fin_COA_Code, the same key as the transfer grids'
                ' account columns.
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "AccCode"
                ' "Account Code" is 12 characters, so 12 * 28 = 336.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 28
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                ' Description sits at index 2 and Amount at 3, the same index Amount has in the
                ' movement grids.
                .Columns(2).HeaderText = "Description"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Name = "AccDesc"
                ' "Description" is 11 characters, so 11 * 32 = 352.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 32
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' The header wording changes to (Income)/Expenditure, but the Name stays Amount as
                ' in the other grids.
                .Columns(3).HeaderText = "(Income)/Expenditure"
                .Columns(3).Name = "Amount"
                ' "(Income)/Expenditure" is 20 characters, so 20 * 9 = 180.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 9
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

            End With

            'dgCFNonCash2 
            With dgCFNonCash2

                If .RowCount > 0 Then
                    .Rows.Clear()
                End If

                .Columns.Clear()
                ' Entity-level non-cash grid, with the same four columns as dgCFNonCash1 and
                ' Entity in place of Group, plus a Forex column.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Entity"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "Entity"
                ' "Entity" is 6 characters, so 6 * 8 = 48.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 8
                ' Entity is read-only here as in every display-only grid, unlike the editable
                ' Entity in dgCFMv2Top and dgCFTrf2Top.
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)


                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Account Code"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "AccCode"
                ' 12 characters * 28 = 336.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 28
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                ' The three columns after Entity copy dgCFNonCash1 exactly, including the 28, 32
                ' and 9 width factors.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Description"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Name = "AccDesc"
                ' 11 characters * 32 = 352.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 32
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "(Income)/Expenditure"
                .Columns(3).Name = "Amount"
                ' 20 characters * 9 = 180.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 9
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)


                ' The only extra column over the group-level grid is a visible forex difference,
                ' named Forex like the hidden one in dgCFMv2Top but with its own header.
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "W. Avg Forex Diff"
                .Columns(4).Name = "Forex"
                ' "W. Avg Forex Diff" is 17 characters, so 17 * 6 = 102.
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 6
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

            End With

            ' Button column for dgMIAcqDisp. A column object can belong to only one grid, so this
            ' instance goes into that grid alone, and a new one is built on every call.
            Dim btnCol As DataGridViewButtonColumn = New DataGridViewButtonColumn
            With btnCol
                ' Header and button face both read Update. The face comes from Text because of the
                ' flag set below.
                .HeaderText = "Update"
                .Text = "Update"
                ' Every cell in the column shows the Text value "Update" rather than a cell value
                ' of its own.
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""  'dummy
            End With


            'dgMIAcqDisp 
            With dgMIAcqDisp

                ' This is the one grid here where every column stays editable and keeps the
                ' default colour. It is the entry grid for NCI, acquisition and disposal items.
                If .RowCount > 0 Then
                    .Rows.Clear()
                End If

                .Columns.Clear()
                ' Column 0 uses the Fin_CashFlow_Extra_Code key instead of the entity key that
                ' every other grid puts at index 0.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Code"
                .Columns(0).Name = "Code"
                .Columns(0).Tag = "Fin_CashFlow_Extra_Code"
                ' "Code" is 4 characters, so 4 * 10 = 40.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10

                ' The long header makes this the widest column built in this function, at 533.
                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "NCI/Acquisition/Disposal Item Description"
                .Columns(1).Name = "Description"
                ' Code and Description share the Fin_CashFlow_Extra_Code lookup key.
                .Columns(1).Tag = "Fin_CashFlow_Extra_Code"
                ' "NCI/Acquisition/Disposal Item Description" is 41 characters, so 41 * 13 = 533.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 13

                ' Amount is a number box as elsewhere, but here it is the only number column and
                ' sits at index 2, not 3 or 5.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Amount"
                .Columns(2).Name = "Amount"
                ' "Amount" is 6 characters, so 6 * 25 = 150.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 25

                ' The button goes last, at index 3, after the three data columns. Its width is
                ' fixed rather than taken from the header.
                .Columns.Insert(3, btnCol)
                ' The button column is given no Name, unlike every other column built here, so
                ' code looking for it has to use index 3.
                .Columns(3).Width = 80

            End With


            'dgCFNCIPLTop
            With dgCFNCIPLTop

                ' Read-only NCI profit/loss grid at group level. Its columns match the
                ' entity-level grid below, apart from column 0.
                If .RowCount > 0 Then
                    .Rows.Clear()
                End If

                .Columns.Clear()
                ' Group-level NCI profit/loss grid. It reuses the Fin_CashFlow_Extra_Code key of
                ' dgMIAcqDisp for its Code and Description columns.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Group"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "SubGroup"
                ' 5 characters * 6 = 30.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 6
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                ' Code sits at index 1 here, one place to the right of its index 0 in dgMIAcqDisp,
                ' because Group takes index 0.
                .Columns(1).HeaderText = "Code"
                .Columns(1).Tag = "Fin_CashFlow_Extra_Code"
                .Columns(1).Name = "Code"
                ' 4 characters * 28 = 112.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 28
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "NCI/Profit/(Loss) Item Description"
                .Columns(2).Tag = "Fin_CashFlow_Extra_Code"
                .Columns(2).Name = "Description"
                ' "NCI/Profit/(Loss) Item Description" is 34 characters, so 34 * 12 = 408.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 12
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                ' Every column is read-only, so unlike dgMIAcqDisp, which has the same Code,
                ' Description and Amount shape, nothing here can be typed.
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Amount"
                .Columns(3).Name = "Amount"
                ' 6 characters * 15 = 90.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 15
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

            End With

            'dgCFNCIPLBottom
            With dgCFNCIPLBottom

                If .RowCount > 0 Then
                    .Rows.Clear()
                End If

                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                ' Entity-level counterpart with the same columns, key and widths as dgCFNCIPLTop,
                ' except column 0, which is named Entity and is 36 wide instead of 30.
                .Columns(0).HeaderText = "Entity"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "Entity"
                ' "Entity" is 6 characters, so 6 * 6 = 36.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 6
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Code"
                .Columns(1).Tag = "Fin_CashFlow_Extra_Code"
                .Columns(1).Name = "Code"
                ' 4 characters * 28 = 112.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 28
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "NCI/Profit/(Loss) Item Description"
                .Columns(2).Tag = "Fin_CashFlow_Extra_Code"
                .Columns(2).Name = "Description"
                ' 34 characters * 12 = 408.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 12
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Amount"
                .Columns(3).Name = "Amount"
                ' 6 characters * 15 = 90.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 15
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.FromArgb(255, 253, 177)

            End With

            ' Reached only after all eleven grids are built. If anything above throws, the Catch
            ' block does nothing and the function ends without a Return, so it yields False, the
            ' Boolean default, and the exception is not passed on to the caller.
            Return True

        Catch ex As Exception

        End Try

    End Function


#End Region


End Class
