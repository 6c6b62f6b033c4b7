' Lays out the columns of the grids on the chart-of-accounts mapping edit screen. Each function
' builds a button column first, then clears the target grid and inserts columns at fixed indexes.
' Each column gets a Name, header text, read-only state and beige back colour, and some also get a
' Tag. Widths are set by index at the end. gf_Initializeform builds the trial balance grid and the
' level 2, 3 and 4 grids itself, and hands the mapping grid to pclsCommonCode. The level 3 and
' level 4 grids each carry a hidden column named after the level above's code field. Any exception
' goes to gclsError.gf_ErrorHandler, and the rest of that function's setup is skipped.
Imports Microsoft.Office.Interop
Imports Microsoft.Reporting.WinForms

Imports FMergeBusiness
Imports RalviRel
Imports DrateTix

Partial Public Class clsTrxEditCOAMapping
    Inherits clsData
#Region "Function - Initialize Form & Grid"
    ''' <summary>
    ''' Columns are read back by index straight after each Insert, so the index given to Insert must
    ''' match the index used on the following lines. Inserting a new column in the middle means
    ''' renumbering every later reference, widths included. Because one outer Try wraps all the
    ''' grids, an exception in one grid leaves the grids after it with their previous layout.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvTB As FMerge_DataGridViewEntry, ByRef dgvMapping As FMerge_DataGridViewEntry, ByRef dgvLevel2 As FMerge_DataGridViewEntry, ByRef dgvLevel3 As FMerge_DataGridViewEntry, ByRef dgvLevel4 As FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvTB
                .Rows.Clear()
                ' The inner Try swallows a failure of Columns.Clear. If it fails, the old columns
                ' stay and the new ones are inserted ahead of them at indexes 0 to 3.
                Try
                    .Columns.Clear()
                Catch ex As Exception
                End Try
                ' The Names "Code", "Description", "Debit" and "Credit" let cells be looked up by
                ' name instead of by position.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "TB Code"
                .Columns(0).Name = "Code"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "TB Description"
                .Columns(1).Name = "Description"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige

                ' Debit and Credit use the grid's own number column type rather than a plain text
                ' column. Like the text columns, they are read-only and beige.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Debit"
                .Columns(2).Name = "Debit"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Credit"
                .Columns(3).Name = "Credit"
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

                ' The four widths add up to 150 + 350 + 120 + 120 = 740 pixels.
                .Columns(0).Width = 150
                .Columns(1).Width = 350
                .Columns(2).Width = 120
                .Columns(3).Width = 120
            End With

            ' The mapping grid's columns are defined by this shared routine, not here, so its
            ' layout cannot be changed in this file.
            Call pclsCommonCode.gs_IntializeMappingDVGTBRawDataEditCOA(dgvMapping)

            ' With UseColumnTextForButtonValue set, every row's button shows "Note" whatever the
            ' cell holds. The empty DataPropertyName keeps the column out of any data binding.
            Dim dgbLevel2Button As New DataGridViewButtonColumn
            With dgbLevel2Button
                .HeaderText = "Note"
                .Text = "Note"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            'Add Headertext to level 2 dgv
            With dgvLevel2
                ' Unlike the trial balance grid, Columns.Clear is not guarded here. A failure goes
                ' straight to the outer handler and skips the level 3 and level 4 grids.
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "COA Level 2 Code"
                ' The code column and the description column share the Tag "Fin_COA_LevelTwo_Code"
                ' but have different Names. Code that reads a column by Tag cannot tell the two
                ' apart.
                .Columns(0).Tag = "Fin_COA_LevelTwo_Code"
                .Columns(0).Name = "COA_LevelTwo_Code"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "COA Level 2 Description"
                .Columns(1).Tag = "Fin_COA_LevelTwo_Code"
                .Columns(1).Name = "Level2"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Draft L2 Amount"
                .Columns(2).Name = "DraftL2Amount"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "System / Manual Amount"
                .Columns(3).Name = "SysManAmt"
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Variance"
                .Columns(4).Name = "Var"
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige
                ' The Note button goes last, at index 5, so the widths below run from 0 to 5.
                .Columns.Insert(5, dgbLevel2Button)

                .Columns(0).Width = 90
                .Columns(1).Width = 160
                .Columns(2).Width = 110
                .Columns(3).Width = 110
                .Columns(4).Width = 100
                .Columns(5).Width = 50
            End With

            ' Each grid gets its own button column instance, because a DataGridViewColumn can
            ' belong to only one grid's column collection at a time.
            Dim dgbLevel3Button As New DataGridViewButtonColumn
            With dgbLevel3Button
                .HeaderText = "Note"
                .Text = "Note"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With
            'Add Headertext to level 3 dgv
            With dgvLevel3
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "COA Level 3 Code"
                .Columns(0).Tag = "Fin_COA_LevelThree_Code"
                .Columns(0).Name = "COA_LevelThree_Code"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "COA Level 3 Description"
                .Columns(1).Tag = "Fin_COA_LevelThree_Code"
                .Columns(1).Name = "Level3"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Draft L3 Amount"
                .Columns(2).Name = "DraftL3Amount"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "System / Manual Amount"
                .Columns(3).Name = "SysManAmt"
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Variance"
                .Columns(4).Name = "Var"
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige
                ' This hidden column at index 5 is named Fin_COA_LevelTwo_Code, the same string as
                ' the Tag on the level 2 grid's code columns. Each level 3 row can hold that value
                ' without the user seeing it.
                .Columns.Insert(5, New DataGridViewTextBoxColumn)
                .Columns(5).Name = "Fin_COA_LevelTwo_Code"
                .Columns(5).Visible = False
                .Columns.Insert(6, dgbLevel3Button)

                ' Index 5 is hidden and gets no width. The Note button has moved to index 6, one
                ' place later than in the level 2 grid.
                .Columns(0).Width = 90
                .Columns(1).Width = 160
                .Columns(2).Width = 110
                .Columns(3).Width = 110
                .Columns(4).Width = 100
                .Columns(6).Width = 50
            End With

            ' Despite its variable name, this is a button column, not a checkbox. Every row shows
            ' "Same as", and the column is named "Same" once it is inserted.
            Dim dgbLevel4Check As New DataGridViewButtonColumn
            With dgbLevel4Check
                .HeaderText = "Same as Draft L4 Amt"
                .Text = "Same as"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With
            Dim dgbLevel4Button As New DataGridViewButtonColumn
            With dgbLevel4Button
                .HeaderText = "Note"
                .Text = "Note"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With
            'Add Headertext to level 4 dgv
            With dgvLevel4
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "COA Level 4 Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Name = "COA_Code"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "COA Level 4 Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "Level4"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Draft L4 Amount"
                .Columns(2).Name = "DraftL4Amount"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "System / Manual Amount"
                .Columns(3).Name = "SysManAmt"
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige
                ' The Edit checkbox is the only data column here that is not set read-only and has
                ' no beige colour, so the user can tick it.
                .Columns.Insert(4, New DataGridViewCheckBoxColumn)
                .Columns(4).HeaderText = "Edit"
                .Columns(4).Name = "EditSysManAmt"
                ' The button column is given its Name after insertion, because its With block set
                ' only the header, text and binding.
                .Columns.Insert(5, dgbLevel4Check)
                .Columns(5).Name = "Same"
                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Variance"
                .Columns(6).Name = "Var"
                .Columns(6).ReadOnly = True
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige
                ' The hidden column at index 7 is named like the level 3 code Tag, mirroring the
                ' hidden level 2 column in the level 3 grid.
                .Columns.Insert(7, New DataGridViewTextBoxColumn)
                .Columns(7).Name = "Fin_COA_LevelThree_Code"
                .Columns(7).Visible = False
                .Columns.Insert(8, dgbLevel4Button)

                ' Index 7 is hidden, so the widths skip it. The Note button sits at index 8, after
                ' Variance at 6.
                .Columns(0).Width = 100
                .Columns(1).Width = 190
                .Columns(2).Width = 110
                .Columns(3).Width = 110
                .Columns(4).Width = 60
                .Columns(5).Width = 60
                .Columns(6).Width = 110
                .Columns(8).Width = 50
            End With

        Catch ex As Exception
            ' The True argument is passed through to the shared error handler. Nothing in this
            ' function sets a return value.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' gf_InitializeDGVMapDetail builds a six-column detail grid plus a trailing "Detail" button
    ''' column. It uses the same pattern as the level grids: guarded clear, inserts by index, then
    ''' widths.
    ''' </summary>
    Public Function gf_InitializeDGVMapDetail(ByRef dgvMappingDetail As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dgbNoteButton As DataGridViewButtonColumn
            dgbNoteButton = New DataGridViewButtonColumn
            With dgbNoteButton
                .HeaderText = "Detail"
                .Text = "Detail"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With
            With dgvMappingDetail
                .Rows.Clear()
                Try
                    .Columns.Clear()
                Catch ex As Exception
                End Try
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Acc Level"
                .Columns(0).Name = "AccLevel"
                ' Acc Level has the Tag "Level". Account Code and Account Description share the
                ' Tag "Fin_Code", so code matching by Tag finds both.
                .Columns(0).Tag = "Level"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Account Code"
                .Columns(1).Name = "Code"
                .Columns(1).Tag = "Fin_Code"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "Account Description"
                .Columns(2).Name = "Description"
                .Columns(2).Tag = "Fin_Code"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige
                ' Draft, System / Manual and Variance use the number column type and stay
                ' read-only. The button at index 6 is the only cell the user can act on.
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Draft Amount"
                .Columns(3).Name = "DraftAmt"
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "System / Manual Amt"
                .Columns(4).Name = "SysManAmt"
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Variance"
                .Columns(5).Name = "Var"
                .Columns(5).ReadOnly = True
                .Columns(5).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(6, dgbNoteButton)

                .Columns(0).Width = 80
                .Columns(1).Width = 150
                .Columns(2).Width = 240
                .Columns(3).Width = 100
                .Columns(4).Width = 120
                .Columns(5).Width = 100
                ' The widths add up to 80 + 150 + 240 + 100 + 120 + 100 + 60 = 850 pixels.
                .Columns(6).Width = 60
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' gf_InitializeDGVAccountDetail builds a trial balance grid with code, description, amount and
    ''' a "Mapping" button. blnWidth only chooses between two width sets and is never assigned,
    ''' although it is passed ByRef.
    ''' </summary>
    Public Function gf_InitializeDGVAccountDetail(ByRef dgvAccountDetail As FMerge_DataGridViewEntry, ByRef blnWidth As Boolean) As Boolean
        Try
            Dim dgbMappingButton As DataGridViewButtonColumn
            dgbMappingButton = New DataGridViewButtonColumn
            With dgbMappingButton
                .HeaderText = "Mapping"
                .Text = "Mapping"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With
            With dgvAccountDetail
                .Rows.Clear()
                ' As in the trial balance grid above, a failed Columns.Clear is ignored, and the
                ' new columns are inserted ahead of any that remain.
                Try
                    .Columns.Clear()
                Catch ex As Exception
                End Try
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "TB Code"
                .Columns(0).Name = "Code"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "TB Description"
                .Columns(1).Name = "Description"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "TB Amount"
                .Columns(2).Name = "TBAmt"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(3, dgbMappingButton)
                ' With blnWidth True the widths are 120, 360, 120 and 100, totalling 700 pixels.
                ' With False they are 110, 260, 100 and 90, totalling 560 pixels, with the
                ' description column taking most of the difference.
                If blnWidth Then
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
            ' Failures here go to the same shared error handler, with True, as in the other two
            ' functions.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region
End Class
