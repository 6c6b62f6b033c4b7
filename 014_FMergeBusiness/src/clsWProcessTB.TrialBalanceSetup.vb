' Two routines prepare trial balance grids for display or entry. The first fetches report data for
' the chosen entity and period and binds its first table to the grid. It then relabels, sizes,
' locks, hides and formats the generated columns by name, and finishes by recomputing the debit,
' credit and difference totals. The second builds an empty, unbound entry grid of nine fixed
' columns for wizard input. Each clears the grid's columns first, so any earlier layout is
' discarded, and returns True on success or False when an exception is caught.
Imports System.Exception
Imports System.Data.SqlClient

Partial Public Class clsWProcessTB

#Region "TB"
    Function gf_TrialBalanceInitialize(ByRef dgvImportedTB As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef cboSubGroup As DrateTix.FMerge_LookUp, ByVal cboEntity As DrateTix.FMerge_LookUp, _
                                    ByVal cboPeriod As DrateTix.FMerge_LookUp, ByVal txtTotalDebit As DrateTix.FMerge_NumberBox, _
                                    ByVal txtTotalCredit As DrateTix.FMerge_NumberBox, ByVal txtDifferences As DrateTix.FMerge_NumberBox _
                                    ) As Boolean
        'Initial Trial balance
        Dim dstImportedTrialBalance As DataSet
        Try
            dstImportedTrialBalance = New DataSet
            gf_TrialBalanceInitialize = True

            dgvImportedTB.Columns.Clear()

            ' The same period lookup is passed as both of the first two arguments, so the report
            ' is requested with one period at both ends of its range.
            dstImportedTrialBalance = pclsTrialBalance.gf_ProcessReport(cboPeriod, cboPeriod, cboEntity)

            With dgvImportedTB
                .Columns.Clear()

                .DataSource = dstImportedTrialBalance.Tables(0)
                .Refresh()
                .Columns.Item("COA_Code").HeaderText = "Account Code"
                .Columns.Item("Description").HeaderText = "Description"
                .Columns.Item("ImportDebit").HeaderText = "TB Debit"
                .Columns.Item("ImportCredit").HeaderText = "TB Credit"
                .Columns.Item("Forex_ImportRate").HeaderText = "Exchange Rate"
                .Columns.Item("Forex_ImportDebit").HeaderText = "Debit"
                .Columns.Item("Forex_ImportCredit").HeaderText = "Credit"

                .Columns.Item("COA_Code").Width = 85
                .Columns.Item("Description").Width = 150
                .Columns.Item("ImportDebit").Width = 70
                .Columns.Item("ImportCredit").Width = 70
                ' These widths use positions, not names, so they depend on the result set's column
                ' order. If that order changes, the widths land on different columns.
                .Columns.Item(5).Width = 75
                .Columns.Item(6).Width = 80
                .Columns.Item(7).Width = 80

                .Columns.Item("ImportDebit").ReadOnly = True
                .Columns.Item("ImportCredit").ReadOnly = True
                .Columns.Item("Forex_ImportDebit").ReadOnly = True
                .Columns.Item("Forex_ImportCredit").ReadOnly = True
                .Columns.Item("COA_Code").ReadOnly = True
                .Columns.Item("Description").ReadOnly = True

                ' Hidden columns stay in the bound table with their values; they are only not
                ' shown in the grid.
                .Columns.Item("Fin_COA_Summary_Code").Visible = False
                .Columns.Item("Forex_ImportRate").Visible = False
                .Columns.Item("Fin_COA_Code").Visible = False

                .Columns.Item("ImportDebit").DefaultCellStyle.Format = FinmergeDecimalFormat
                .Columns.Item("ImportCredit").DefaultCellStyle.Format = FinmergeDecimalFormat
                ' The forex debit and credit columns use the integer format while the TB amounts
                ' use the decimal format, so the converted amounts display differently from the
                ' imported ones.
                .Columns.Item("Forex_ImportDebit").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns.Item("Forex_ImportDebit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns.Item("Forex_ImportCredit").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns.Item("Forex_ImportCredit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            End With
            ' Totals are recalculated only after binding and formatting finish, so the text boxes
            ' reflect the rows just loaded. An exception earlier in the Try skips this call.
            Call gf_RecalculateDbCr(dgvImportedTB, txtTotalDebit, txtTotalCredit, txtDifferences)
        Catch ex As Exception
            gf_TrialBalanceInitialize = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    Function gf_WizardTBInitialize(ByRef dgvImportedTB As DrateTix.FMerge_DataGridViewEntry) As Boolean
        'initialize imported TB
        Try
            With dgvImportedTB
                ' Rows are cleared before columns so that no row data is left behind when the new
                ' column set is built.
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns.Item(0).HeaderText = "Account Code"
                ' The description column below carries this same tag, so both columns are tagged
                ' with the account code field.
                .Columns.Item(0).Tag = "Fin_COA_Code"
                ' Widths are derived from header length times a factor. "Account Code" has 12
                ' characters, so 12 × 10 gives 120.
                .Columns.Item(0).Width = (Len(.Columns.Item(0).HeaderText) * 10)
                .Columns.Item(0).Name = "Fin_COA_Code"

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns.Item(1).HeaderText = "Description"
                .Columns.Item(1).Tag = "Fin_COA_Code"
                ' "Description" has 11 characters, so 11 × 45 gives a width of 495.
                .Columns.Item(1).Width = (Len(.Columns.Item(1).HeaderText) * 45)
                .Columns.Item(1).Name = "Description"

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns.Item(2).HeaderText = "TB Debit "
                .Columns.Item(2).Width = (Len(.Columns.Item(2).HeaderText) * 18)
                .Columns.Item(2).Name = "Forex_Debit"
                .Columns.Item(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns.Item(3).HeaderText = "TB Credit"
                ' Width is based on column 2's header "TB Debit ", which has 9 characters
                ' including its trailing space, so 9 × 16 gives 144.
                .Columns.Item(3).Width = (Len(.Columns.Item(2).HeaderText) * 16)
                .Columns.Item(3).Name = "Forex_Credit"
                .Columns.Item(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns.Item(4).HeaderText = "Rate"
                .Columns.Item(4).Width = (Len(.Columns.Item(4).HeaderText) * 20)
                .Columns.Item(4).Name = "Rate"
                .Columns.Item(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns.Item(5).HeaderText = "Debit "
                ' This also uses column 2's header, so 9 × 11 gives 99. The Credit column below
                ' gets the same width.
                .Columns.Item(5).Width = (Len(.Columns.Item(2).HeaderText) * 11)
                .Columns.Item(5).Name = "Debit"
                ' Debit and Credit cannot be edited in the grid; only the TB amounts and the Rate
                ' are open for entry.
                .Columns.Item(5).ReadOnly = True
                .Columns.Item(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns.Item(6).HeaderText = "Credit"
                .Columns.Item(6).Width = (Len(.Columns.Item(2).HeaderText) * 11)
                .Columns.Item(6).Name = "Credit"
                .Columns.Item(6).ReadOnly = True
                .Columns.Item(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns.Item(7).HeaderText = "Account Type"
                .Columns.Item(7).Tag = "Type"
                .Columns.Item(7).Width = (Len(.Columns.Item(0).HeaderText) * 10)
                ' The account type and level one columns are hidden but still hold a value per row
                ' for code that reads them by name.
                .Columns.Item(7).Visible = False
                .Columns.Item(7).Name = "Type"

                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.LookupColumn())
                .Columns.Item(8).HeaderText = "Level One"
                .Columns.Item(8).Tag = "COA_LevelOne_Code"
                .Columns.Item(8).Width = (Len(.Columns.Item(0).HeaderText) * 10)
                .Columns.Item(8).Visible = False
                .Columns.Item(8).Name = "COA_LevelOne_Code"
            End With
            gf_WizardTBInitialize = True
        Catch ex As Exception
            ' Unlike the first function, no error handler is called here, so the False return is
            ' the only sign of failure.
            gf_WizardTBInitialize = False
        End Try
    End Function
#End Region

End Class
