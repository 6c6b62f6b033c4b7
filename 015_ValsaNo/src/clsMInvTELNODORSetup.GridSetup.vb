' Builds the column layouts of six entry grids for one setup screen: a transaction grid, sales and
' cost grids, an unrealised-profit grid, a deferred-tax grid and a disposal grid. Each grid is
' emptied of rows and columns and then rebuilt by inserting columns at fixed positions, so the
' same index always points to the same column. Every grid opens with three hidden key columns
' (RowIndex, Fin_Period_Code, Fin_Year_Code) and a read-only Period column, followed by numeric
' columns that are either editable or beige and read-only. The single method returns True when all
' six layouts are built, or reports the exception through the shared error handler and returns
' False.
Imports System.Data.SqlClient
Imports DrateTix
Imports FMergeBusiness
Imports RalviRel
Imports System.Drawing.Printing
Imports MelbeTor
Imports Microsoft.Office.Interop

Partial Public Class clsMInvTELNODORSetup
    Inherits clsData

    ''' <summary>
    ''' Changes the six passed grids in place and never replaces any of them, so the caller's
    ''' references stay valid. It has to run before any rows are loaded, because it wipes the
    ''' current rows and columns of each grid. Callers should check the Boolean result: False means
    ''' a grid may be half built.
    ''' </summary>
    Private Function gf_initializeDGV(ByRef dgvTranx As FMerge_DataGridViewEntry, ByRef dgvSales As FMerge_DataGridViewEntry, ByRef dgvCost As FMerge_DataGridViewEntry, ByRef dgvUnrealProf As FMerge_DataGridViewEntry, ByRef dgvDTA As FMerge_DataGridViewEntry, ByRef dgvDisp As FMerge_DataGridViewEntry) As Boolean
        ' One Try block covers all six grids, so an exception partway leaves the earlier grids
        ' fully rebuilt and the later ones untouched or only partly rebuilt.
        Try

            With dgvTranx
                ' Clearing rows and then columns lets the method be called again safely: each call
                ' rebuilds the layout from nothing instead of appending a second set of columns
                ' with the same names.
                .Rows.Clear()
                .Columns.Clear()
                ' Columns are inserted at indices 0, 1, 2 and so on in order, so each Insert lands
                ' at the current end of the collection and works like an append; the width and
                ' property lines below depend on this order.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "RowIndex"
                .Columns(0).Name = "RowIndex"
                ' Width is the header length times one, so "RowIndex" (8 characters) gets a width
                ' of 8; the column is hidden anyway, so the value only keeps it narrow.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 1
                ' These three hidden columns travel with each row, so code can read a row's index
                ' and period/year codes from the grid without showing them to the user.
                .Columns(0).Visible = False
                .Columns.Insert(1, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "Fin_Period_Code"
                .Columns(1).Name = "Fin_Period_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 1
                .Columns(1).Visible = False
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).HeaderText = "Fin_Year_Code"
                .Columns(2).Name = "Fin_Year_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 1
                .Columns(2).Visible = False
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(3).HeaderText = "Period"
                .Columns(3).Name = "Period"
                .Columns(3).ReadOnly = True
                ' Amount columns use the number-box column type, while keys and the period label
                ' use the text-box type.
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Sales"
                ' Name and HeaderText differ here, so code that looks up a cell by name must use
                ' "SalesAmt", not the "Sales" text shown in the header.
                .Columns(4).Name = "SalesAmt"
                .Columns(4).ReadOnly = False
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "COS"
                .Columns(5).Name = "COSAmt"
                .Columns(5).ReadOnly = False
                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "URP"
                ' The column is named "UPRAmt" although its header reads "URP"; lookups have to
                ' use the name exactly as written here.
                .Columns(6).Name = "UPRAmt"
                ' A beige background appears only on read-only numeric columns, so users can tell
                ' which values they cannot type into; editable columns such as Sales, COS and Adj
                ' keep the default background.
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige
                .Columns(6).ReadOnly = True
                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Total URP b/f"
                .Columns(7).Name = "UPRBalBf"
                .Columns(7).DefaultCellStyle.BackColor = Color.Beige
                .Columns(7).ReadOnly = True
                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "Adj"
                .Columns(8).Name = "AdjAmt"
                .Columns(8).ReadOnly = False
                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "Addition"
                .Columns(9).Name = "Addition"
                .Columns(9).DefaultCellStyle.BackColor = Color.Beige
                .Columns(9).ReadOnly = True
                .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(10).HeaderText = "Disposal"
                .Columns(10).Name = "DispAmt"
                .Columns(10).DefaultCellStyle.BackColor = Color.Beige
                .Columns(10).ReadOnly = True
                .Columns.Insert(11, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(11).HeaderText = "Total URP c/f"
                .Columns(11).Name = "UPRCf"
                .Columns(11).DefaultCellStyle.BackColor = Color.Beige
                .Columns(11).ReadOnly = True

                ' Display widths are set in one block after every column exists; columns 0 to 2
                ' keep the small header-length widths set above.
                .Columns(3).Width = 60
                .Columns(4).Width = 100
                .Columns(5).Width = 100
                .Columns(6).Width = 100
                .Columns(7).Width = 110
                .Columns(8).Width = 100
                .Columns(9).Width = 100
                .Columns(10).Width = 80
                .Columns(11).Width = 110

                ' With the extra blank row turned off, rows can only come from code, and the row
                ' count matches the number of data rows.
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            ' The sales grid repeats the same four leading columns at indices 0 to 3, so code
            ' working on the key and period columns can use the same positions across grids.
            With dgvSales
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "RowIndex"
                .Columns(0).Name = "RowIndex"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 1
                .Columns(0).Visible = False
                .Columns.Insert(1, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "Fin_Period_Code"
                .Columns(1).Name = "Fin_Period_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 1
                .Columns(1).Visible = False
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).HeaderText = "Fin_Year_Code"
                .Columns(2).Name = "Fin_Year_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 1
                .Columns(2).Visible = False
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(3).HeaderText = "Period"
                .Columns(3).Name = "Period"
                .Columns(3).ReadOnly = True
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' The numeric columns come in brought-forward, adjustment and carried-forward
                ' groups: Est Proj Value b/f, Adj, c/f, then Accum Project Sales b/f, Adj, Sales
                ' Recognised, c/f.
                .Columns(4).HeaderText = "Est Proj Value b/f"
                .Columns(4).Name = "EstProjectValueBf"
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige
                .Columns(4).ReadOnly = True
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' Two columns in this grid share the header "Adj"; only their names
                ' (EstProjectValueAdj and AccProjectSalesAdj) tell them apart.
                .Columns(5).HeaderText = "Adj"
                .Columns(5).Name = "EstProjectValueAdj"
                .Columns(5).ReadOnly = False
                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Est Proj Value c/f"
                .Columns(6).Name = "EstProjectValueCf"
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige
                .Columns(6).ReadOnly = True
                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Accum Project Sales b/f"
                .Columns(7).Name = "AccProjectSalesBf"
                .Columns(7).DefaultCellStyle.BackColor = Color.Beige
                .Columns(7).ReadOnly = True
                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "Adj"
                .Columns(8).Name = "AccProjectSalesAdj"
                .Columns(8).ReadOnly = False
                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "Sales Recognised"
                .Columns(9).Name = "RecognisedAmt"
                ' Sales Recognised is one of the three editable numeric columns in this grid, next
                ' to the two adjustment columns.
                .Columns(9).ReadOnly = False
                .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(10).HeaderText = "Accum Project Sales c/f"
                .Columns(10).Name = "AccProjectSalesCf"
                .Columns(10).DefaultCellStyle.BackColor = Color.Beige
                .Columns(10).ReadOnly = True
                .Columns.Insert(11, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(11).HeaderText = "%"
                ' The percentage column is read-only like the other beige columns, so its value
                ' can only be set from code.
                .Columns(11).Name = "ProjectSalesPercentage"
                .Columns(11).DefaultCellStyle.BackColor = Color.Beige
                .Columns(11).ReadOnly = True
                ' Column widths here differ from the transaction grid (Period is 70 rather than
                ' 60), so widths are not shared between grids.
                .Columns(3).Width = 70
                .Columns(4).Width = 100
                .Columns(5).Width = 90
                .Columns(6).Width = 100
                .Columns(7).Width = 100
                .Columns(8).Width = 90
                .Columns(9).Width = 90
                .Columns(10).Width = 100
                .Columns(11).Width = 80

                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            ' The cost grid matches the sales grid index for index and width for width; only the
            ' headers and names change, for example column 9 is "CostIncurred" where the sales
            ' grid has "RecognisedAmt".
            With dgvCost
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "RowIndex"
                .Columns(0).Name = "RowIndex"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 1
                .Columns(0).Visible = False
                .Columns.Insert(1, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "Fin_Period_Code"
                .Columns(1).Name = "Fin_Period_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 1
                .Columns(1).Visible = False
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).HeaderText = "Fin_Year_Code"
                .Columns(2).Name = "Fin_Year_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 1
                .Columns(2).Visible = False
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(3).HeaderText = "Period"
                .Columns(3).Name = "Period"
                .Columns(3).ReadOnly = True
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Est Proj Costs b/f"
                .Columns(4).Name = "EstProjectCostBf"
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige
                .Columns(4).ReadOnly = True
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Adj"
                .Columns(5).Name = "EstProjectCostAdj"
                .Columns(5).ReadOnly = False
                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Est Proj Costs c/f"
                .Columns(6).Name = "EstProjectCostCf"
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige
                .Columns(6).ReadOnly = True
                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Accum Cost Incurred b/f"
                .Columns(7).Name = "AccCostIncurredBf"
                .Columns(7).DefaultCellStyle.BackColor = Color.Beige
                .Columns(7).ReadOnly = True
                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "Adj"
                ' Like the sales grid, this grid has two columns headed "Adj", named
                ' EstProjectCostAdj and AccCostAdj.
                .Columns(8).Name = "AccCostAdj"
                .Columns(8).ReadOnly = False
                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "Cost Incurred"
                .Columns(9).Name = "CostIncurred"
                .Columns(9).ReadOnly = False
                .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(10).HeaderText = "Accum Cost Incurred c/f"
                .Columns(10).Name = "AccCostIncurredCf"
                .Columns(10).DefaultCellStyle.BackColor = Color.Beige
                .Columns(10).ReadOnly = True
                .Columns.Insert(11, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(11).HeaderText = "%"
                .Columns(11).Name = "ProjectCostsPercentage"
                .Columns(11).DefaultCellStyle.BackColor = Color.Beige
                .Columns(11).ReadOnly = True
                .Columns(3).Width = 70
                .Columns(4).Width = 100
                .Columns(5).Width = 90
                .Columns(6).Width = 100
                .Columns(7).Width = 100
                .Columns(8).Width = 90
                .Columns(9).Width = 90
                .Columns(10).Width = 100
                .Columns(11).Width = 80

                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            ' The unrealised-profit grid has 11 columns (indices 0 to 10), one fewer than the
            ' three grids above, and none of its numeric columns can be edited.
            With dgvUnrealProf
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "RowIndex"
                .Columns(0).Name = "RowIndex"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 1
                .Columns(0).Visible = False
                .Columns.Insert(1, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "Fin_Period_Code"
                .Columns(1).Name = "Fin_Period_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 1
                .Columns(1).Visible = False
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).HeaderText = "Fin_Year_Code"
                .Columns(2).Name = "Fin_Year_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 1
                .Columns(2).Visible = False
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(3).HeaderText = "Period"
                .Columns(3).Name = "Period"
                .Columns(3).ReadOnly = True
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "% of Completion"
                .Columns(4).Name = "PercentageCompletion"
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige
                .Columns(4).ReadOnly = True
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' "UPRCf" is also the name of column 11 in the transaction grid; names are unique
                ' within each grid but repeat across grids, so any lookup by name must be made on
                ' the right grid.
                .Columns(5).HeaderText = "Total URP c/f"
                .Columns(5).Name = "UPRCf"
                .Columns(5).DefaultCellStyle.BackColor = Color.Beige
                .Columns(5).ReadOnly = True
                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Acc URP Recognised b/f"
                .Columns(6).Name = "AccUPRRecognisedBf"
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige
                .Columns(6).ReadOnly = True
                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Recognised"
                .Columns(7).Name = "Recognised"
                .Columns(7).DefaultCellStyle.BackColor = Color.Beige
                .Columns(7).ReadOnly = True

                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' The header "Disposal" and the name "DispAmt" below are the same as column 10 of
                ' the transaction grid.
                .Columns(8).HeaderText = "Disposal"

                .Columns(8).Name = "DispAmt"
                .Columns(8).DefaultCellStyle.BackColor = Color.Beige
                .Columns(8).ReadOnly = True

                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "Acc URP Recognised c/f"
                .Columns(9).Name = "AccUPRRecognisedCf"
                .Columns(9).DefaultCellStyle.BackColor = Color.Beige
                .Columns(9).ReadOnly = True
                .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(10).HeaderText = "Net URP"
                .Columns(10).Name = "NetUPR"
                .Columns(10).DefaultCellStyle.BackColor = Color.Beige
                .Columns(10).ReadOnly = True

                ' Only indices 3 to 10 get widths here, since this grid has no column 11.
                .Columns(3).Width = 60
                .Columns(4).Width = 100
                .Columns(5).Width = 100
                .Columns(6).Width = 110
                .Columns(7).Width = 100
                .Columns(8).Width = 70
                .Columns(9).Width = 110
                .Columns(10).Width = 100
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            ' The deferred-tax grid has 10 columns (indices 0 to 9); DTA Adj at index 5 is its
            ' only editable numeric column.
            With dgvDTA
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "RowIndex"
                .Columns(0).Name = "RowIndex"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 1
                .Columns(0).Visible = False
                .Columns.Insert(1, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "Fin_Period_Code"
                .Columns(1).Name = "Fin_Period_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 1
                .Columns(1).Visible = False
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).HeaderText = "Fin_Year_Code"
                .Columns(2).Name = "Fin_Year_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 1
                .Columns(2).Visible = False
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(3).HeaderText = "Period"
                .Columns(3).Name = "Period"
                .Columns(3).ReadOnly = True
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "DTA Bal b/f"
                .Columns(4).Name = "DTABalBf"
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige
                .Columns(4).ReadOnly = True
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "DTA Adj"
                .Columns(5).Name = "DTAAdj"
                .Columns(5).ReadOnly = False
                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "DTA on URP"
                .Columns(6).Name = "DTAUPR"
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige
                .Columns(6).ReadOnly = True
                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "DTA on Tax Rate Changes"
                .Columns(7).Name = "DTATaxRateChanges"
                .Columns(7).DefaultCellStyle.BackColor = Color.Beige
                .Columns(7).ReadOnly = True
                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "DTA on URP Recognised"
                .Columns(8).Name = "DTAUPRRecognised"
                .Columns(8).DefaultCellStyle.BackColor = Color.Beige
                .Columns(8).ReadOnly = True
                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "DTA Bal c/f"
                .Columns(9).Name = "DTABalCf"
                .Columns(9).DefaultCellStyle.BackColor = Color.Beige
                .Columns(9).ReadOnly = True
                .Columns(3).Width = 70
                .Columns(4).Width = 110
                .Columns(5).Width = 110
                .Columns(6).Width = 110
                ' "DTA on Tax Rate Changes" gets the widest column (130) to fit its longer header.
                .Columns(7).Width = 130
                .Columns(8).Width = 120
                .Columns(9).Width = 110

                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            ' A new button column is created on every call. A grid column can belong to only one
            ' DataGridView, and Columns.Clear below discards the previous one, so it cannot be
            ' reused.
            Dim btnD As DataGridViewButtonColumn = New DataGridViewButtonColumn()
            With btnD
                .HeaderText = "Disposal" ' display text
                .Text = "Disposal"
                ' With this set, every button cell shows the column's Text, "Disposal", whatever
                ' value the cell holds.
                .UseColumnTextForButtonValue = True
                .DataPropertyName = "" 'empty since button columns are unbound
            End With
            ' The disposal grid has seven columns: the four shared leading columns, two read-only
            ' balance columns and the button column.
            With dgvDisp
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "RowIndex"
                .Columns(0).Name = "RowIndex"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 1
                .Columns(0).Visible = False
                .Columns.Insert(1, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "Fin_Period_Code"
                .Columns(1).Name = "Fin_Period_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 1
                .Columns(1).Visible = False
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).HeaderText = "Fin_Year_Code"
                .Columns(2).Name = "Fin_Year_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 1
                .Columns(2).Visible = False
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(3).HeaderText = "Period"
                .Columns(3).Name = "Period"
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' The full "Total Unrealised Profit b/f" header is used here instead of the "URP"
                ' short form, which is why column 4 gets a 250 width below.
                .Columns(4).HeaderText = "Total Unrealised Profit b/f"
                .Columns(4).Name = "URPBf"
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige
                .Columns(4).ReadOnly = True
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Total URP Recognised b/f"
                .Columns(5).Name = "URPReconBf"
                .Columns(5).DefaultCellStyle.BackColor = Color.Beige
                .Columns(5).ReadOnly = True
                ' The button column is inserted at index 6 without a Name, so unlike the other
                ' columns it can only be found by position or type.
                .Columns.Insert(6, btnD)

                ' Widths 250 and 230 for the two balance columns fit their long headers; the
                ' button column gets 110.
                .Columns(3).Width = 70
                .Columns(4).Width = 250
                .Columns(5).Width = 230
                .Columns(6).Width = 110
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            ' True is returned only after all six grids have been rebuilt without an exception.
            gf_initializeDGV = True
        Catch ex As Exception
            ' The exception goes to the shared error handler with a True flag and is not rethrown,
            ' so the caller learns of the failure only through the False result.
            gclsError.gf_ErrorHandler(ex, True)
            gf_initializeDGV = False
        End Try
    End Function


End Class
