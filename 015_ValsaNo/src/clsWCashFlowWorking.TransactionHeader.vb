' Sets up the grids and lookup used on a cash-flow working screen. One overload rebuilds the
' columns of a bottom entry grid in one of four layouts chosen by an integer type. The other
' overload fills a detail grid with level-four account rows for the chosen sub-category, and a
' third routine points a lookup at the transaction headers of that sub-category. The last two both
' read the sub-category code from a lookup's Text("Fin_SubCategoryCode") and filter by the
' inherited GroupId, so a sub-category must already be selected when they run.
Partial Public Class clsWCashFlowWorking
   Inherits FMergeBusiness.clsData

#Region "Initialize Form"

   ''' <summary>
   ''' Rebuilds dgBottom from scratch for layout iType 0 to 3; any other value leaves existing rows
   ''' and columns alone, applies only the shared settings at the end, and still returns True. If an
   ''' exception occurs, the empty Catch lets the function fall off its end, so it returns False.
   ''' </summary>
   Public Overloads Function gf_IntializeForm(ByRef iType As Integer, ByRef dgBottom As DrateTix.FMerge_DataGridViewEntry) As Boolean
       Try
           ' Layout 0 is Group, Header, Transaction Description, signed cash amount, Source and a
           ' Post button, with no currency columns.
           If (iType = 0) Then
               ' A new button column is created inside each branch because a grid column instance
               ' can belong to only one grid column collection.
               Dim objPostForex As New System.Windows.Forms.DataGridViewButtonColumn
               With objPostForex
                   .HeaderText = "Posting"
                   .Text = "Post"
                   ' With UseColumnTextForButtonValue set, every row's button shows "Post"
                   ' whatever the cell holds, and the empty DataPropertyName keeps the column
                   ' unbound.
                   .UseColumnTextForButtonValue = True
                   .Name = "Post"
                   .DataPropertyName = ""
               End With
               With dgBottom
                   ' Rows are cleared before columns so the grid never holds rows that no longer
                   ' match its column set.
                   If .RowCount > 0 Then .Rows.Clear()
                   .Columns.Clear()

                   ' Columns are inserted at explicit indexes, so each later .Columns(n) refers to
                   ' the column just added; reordering these inserts would shift every index
                   ' below.
                   .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                   .Columns(0).HeaderText = "Group"
                   ' The Tag stores a field-name string on the column, while Name is the key the
                   ' column can be fetched by.
                   .Columns(0).Tag = "Fin_Entity_Main_Code"
                   .Columns(0).Name = "SubGroup"
                   ' Widths scale with header length, for example "Group" has 5 characters, so 5 *
                   ' 8 = 40 pixels.
                   .Columns(0).Width = Len(.Columns(0).HeaderText) * 8
                   .Columns(0).ReadOnly = True

                   .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                   .Columns(1).HeaderText = "Header"
                   .Columns(1).Tag = "Fin_HeaderCode"
                   .Columns(1).Name = "Header"
                   ' "Header" has 6 characters, so 6 * 60 gives this column 360 pixels, by far the
                   ' widest here.
                   .Columns(1).Width = Len(.Columns(1).HeaderText) * 60
                   .Columns(1).ReadOnly = True


                   .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                   .Columns(2).HeaderText = "Transaction Description"
                   .Columns(2).Tag = "Fin_TransactionHeaderCode"
                   .Columns(2).Name = "TransDesc"
                   ' "Transaction Description" has 23 characters, so 23 * 12 = 276 pixels.
                   .Columns(2).Width = Len(.Columns(2).HeaderText) * 12
                   .Columns(2).ReadOnly = True

                   .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                   .Columns(3).HeaderText = "Cash Inflow/(Outflow)"
                   .Columns(3).Name = "Amount"
                   .Columns(3).Width = Len(.Columns(3).HeaderText) * 8
                   .Columns(3).ReadOnly = True

                   .Columns.Insert(4, New System.Windows.Forms.DataGridViewTextBoxColumn)
                   .Columns(4).HeaderText = "Source"
                   .Columns(4).Name = "SType"
                   .Columns(4).Width = Len(.Columns(4).HeaderText) * 8
                   .Columns(4).DefaultCellStyle.BackColor = Color.Beige
                   .Columns(4).ReadOnly = True

                   ' The button column goes last, so its index equals the number of data columns
                   ' before it (5 here, 8 and 6 and 9 in the other layouts).
                   .Columns.Insert(5, objPostForex)
                   .Columns(5).Width = 80
               End With
           End If

           ' Layout 1 adds currency handling: Entity instead of Group, then exchange rate,
           ' converted amount and equity rate columns before Source and Post.
           If (iType = 1) Then
               Dim objPostForex As New System.Windows.Forms.DataGridViewButtonColumn
               With objPostForex
                   .HeaderText = "Posting"
                   .Text = "Post"
                   .Name = "Post"
                   .UseColumnTextForButtonValue = True
                   .DataPropertyName = ""
               End With
               With dgBottom
                   If .RowCount > 0 Then .Rows.Clear()
                   .Columns.Clear()

                   .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                   .Columns(0).HeaderText = "Entity"
                   .Columns(0).Tag = "Fin_Entity_Main_Code"
                   .Columns(0).Name = "Entity"
                   .Columns(0).Width = Len(.Columns(0).HeaderText) * 8
                   .Columns(0).ReadOnly = True

                   .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                   .Columns(1).HeaderText = "Header"
                   .Columns(1).Tag = "Fin_HeaderCode"
                   .Columns(1).Name = "Header"
                   .Columns(1).Width = Len(.Columns(1).HeaderText) * 60
                   .Columns(1).ReadOnly = True

                   .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                   .Columns(2).HeaderText = "Transaction Description"
                   .Columns(2).Tag = "Fin_TransactionHeaderCode"
                   .Columns(2).Name = "TransDesc"
                   .Columns(2).Width = Len(.Columns(2).HeaderText) * 12
                   .Columns(2).ReadOnly = True

                   .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                   .Columns(3).HeaderText = "Cash Inflow/(Outflow)"
                   .Columns(3).Name = "Amount"
                   .Columns(3).Width = Len(.Columns(3).HeaderText) * 8
                   .Columns(3).ReadOnly = True

                   ' "Exchange Rate" has 13 characters, so 13 * 8 = 104 pixels.
                   .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                   .Columns(4).HeaderText = "Exchange Rate"
                   .Columns(4).Name = "Rate"
                   .Columns(4).Width = Len(.Columns(4).HeaderText) * 8
                   .Columns(4).ReadOnly = True

                   .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                   .Columns(5).HeaderText = "Amount"
                   .Columns(5).Name = "LocalAmount"
                   ' The header "Amount" is only 6 characters, so the larger factor gives 6 * 13 =
                   ' 78 pixels, and the beige back color marks it like the Source column.
                   .Columns(5).Width = Len(.Columns(5).HeaderText) * 13
                   .Columns(5).DefaultCellStyle.BackColor = Color.Beige
                   .Columns(5).ReadOnly = True

                   .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                   .Columns(6).HeaderText = "Equity Rate"
                   .Columns(6).Name = "EquityRate"
                   .Columns(6).Width = Len(.Columns(6).HeaderText) * 8
                   .Columns(6).ReadOnly = True

                   .Columns.Insert(7, New System.Windows.Forms.DataGridViewTextBoxColumn)
                   .Columns(7).HeaderText = "Source"
                   .Columns(7).Name = "SType"
                   .Columns(7).Width = Len(.Columns(7).HeaderText) * 9
                   .Columns(7).DefaultCellStyle.BackColor = Color.Beige
                   .Columns(7).ReadOnly = True

                   ' Button column width is fixed at 70 pixels here rather than derived from
                   ' header length.
                   .Columns.Insert(8, objPostForex)
                   .Columns(8).Width = 70
               End With
           End If

           ' Layout 2 swaps the header and description lookups for debit and credit account code
           ' and description pairs, all tagged "Fin_COA_Code", followed by one amount.
           If (iType = 2) Then
               Dim objPostForex As New System.Windows.Forms.DataGridViewButtonColumn
               With objPostForex
                   .HeaderText = "Posting"
                   .Text = "Post"
                   .UseColumnTextForButtonValue = True
                   .Name = "Post"
                   .DataPropertyName = ""
               End With
               With dgBottom
                   If .RowCount > 0 Then .Rows.Clear()
                   .Columns.Clear()

                   .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                   .Columns(0).HeaderText = "Group"
                   .Columns(0).Tag = "Fin_Entity_Main_Code"
                   .Columns(0).Name = "SubGroup"
                   ' "Group" times 26 gives 130 pixels, wider than the 40 used for the same header
                   ' in layout 0.
                   .Columns(0).Width = Len(.Columns(0).HeaderText) * 26
                   .Columns(0).ReadOnly = True

                   .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                   .Columns(1).HeaderText = "Dr Account Code"
                   .Columns(1).Tag = "Fin_COA_Code"
                   .Columns(1).Name = "DrAccCode"
                   .Columns(1).Width = Len(.Columns(1).HeaderText) * 30
                   .Columns(1).ReadOnly = True

                   .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                   .Columns(2).HeaderText = "Dr Account Desc"
                   .Columns(2).Tag = "Fin_COA_Code"
                   .Columns(2).Name = "DrAccDesc"
                   .Columns(2).Width = Len(.Columns(2).HeaderText) * 20
                   .Columns(2).ReadOnly = True

                   .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                   .Columns(3).HeaderText = "Cr Account Code"
                   .Columns(3).Tag = "Fin_COA_Code"
                   .Columns(3).Name = "CrAccCode"
                   .Columns(3).Width = Len(.Columns(3).HeaderText) * 15
                   .Columns(3).ReadOnly = True

                   .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                   .Columns(4).HeaderText = "Cr Account Desc"
                   .Columns(4).Tag = "Fin_COA_Code"
                   .Columns(4).Name = "CrAccDesc"
                   .Columns(4).Width = Len(.Columns(4).HeaderText) * 10
                   .Columns(4).ReadOnly = True

                   .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                   .Columns(5).HeaderText = "Amount"
                   .Columns(5).Name = "Amount"
                   ' The width is computed from column 3's header "Cr Account Code" (15
                   ' characters), giving 15 * 8 = 120 pixels rather than a width based on
                   ' "Amount".
                   .Columns(5).Width = Len(.Columns(3).HeaderText) * 8
                   .Columns(5).ReadOnly = True
                   .Columns.Insert(6, objPostForex)

                   .Columns(6).Width = 80
               End With
           End If

           ' Layout 3 combines the debit and credit account columns of layout 2 with the exchange
           ' rate, local amount and equity rate columns of layout 1, under an Entity column.
           If (iType = 3) Then
               Dim objPostForex As New System.Windows.Forms.DataGridViewButtonColumn
               With objPostForex
                   .HeaderText = "Posting"
                   .Text = "Post"
                   .UseColumnTextForButtonValue = True
                   .Name = "Post"
                   .DataPropertyName = ""
               End With
               With dgBottom
                   If .RowCount > 0 Then .Rows.Clear()
                   .Columns.Clear()

                   .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                   .Columns(0).HeaderText = "Entity"
                   .Columns(0).Tag = "Fin_Entity_Main_Code"
                   .Columns(0).Name = "Entity"
                   .Columns(0).Width = Len(.Columns(0).HeaderText) * 10
                   .Columns(0).ReadOnly = True

                   .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                   .Columns(1).HeaderText = "Dr Account Code"
                   .Columns(1).Tag = "Fin_COA_Code"
                   .Columns(1).Name = "DrAccCode"
                   .Columns(1).Width = Len(.Columns(1).HeaderText) * 23
                   .Columns(1).ReadOnly = True

                   .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                   .Columns(2).HeaderText = "Dr Account Desc"
                   .Columns(2).Tag = "Fin_COA_Code"
                   .Columns(2).Name = "DrAccDesc"
                   .Columns(2).Width = Len(.Columns(2).HeaderText) * 22
                   .Columns(2).ReadOnly = True

                   .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                   .Columns(3).HeaderText = "Cr Account Code"
                   .Columns(3).Tag = "Fin_COA_Code"
                   .Columns(3).Name = "CrAccCode"
                   .Columns(3).Width = Len(.Columns(3).HeaderText) * 15
                   .Columns(3).ReadOnly = True

                   .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                   .Columns(4).HeaderText = "Cr Account Desc"
                   .Columns(4).Tag = "Fin_COA_Code"
                   .Columns(4).Name = "CrAccDesc"
                   .Columns(4).Width = Len(.Columns(4).HeaderText) * 15
                   .Columns(4).ReadOnly = True

                   .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                   .Columns(5).HeaderText = "Amount"
                   .Columns(5).Name = "Amount"
                   ' As in layout 2, the width comes from column 3's header "Cr Account Code", so
                   ' 15 * 8 = 120 pixels.
                   .Columns(5).Width = Len(.Columns(3).HeaderText) * 8
                   .Columns(5).ReadOnly = True

                   .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                   .Columns(6).HeaderText = "Exchange Rate"
                   .Columns(6).Name = "Rate"
                   .Columns(6).Width = Len(.Columns(6).HeaderText) * 6
                   .Columns(6).ReadOnly = True

                   .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                   .Columns(7).HeaderText = "Local Amount"
                   .Columns(7).Name = "LocalAmount"
                   .Columns(7).Width = Len(.Columns(7).HeaderText) * 7
                   .Columns(7).DefaultCellStyle.BackColor = Color.Beige
                   .Columns(7).ReadOnly = True

                   .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                   .Columns(8).HeaderText = "Equity Rate"
                   .Columns(8).Name = "EquityRate"
                   .Columns(8).Width = Len(.Columns(8).HeaderText) * 8
                   .Columns(8).ReadOnly = True

                   ' Post lands at index 9 because nine data columns precede it.
                   .Columns.Insert(9, objPostForex)
                   .Columns(9).Width = 80
               End With
           End If

           ' These settings run for every iType, including values that matched no layout, and stop
           ' the grid from showing a blank new-row line.
           With dgBottom
               .RowsDefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.NotSet
               .AllowUserToAddRows = False
           End With
           ' True is returned only when all column setup finished without an exception.
           Return True
       Catch ex As Exception

       End Try
   End Function

#End Region

#Region "Sub Category Details"
   ''' <summary>
   ''' Loads the level-four accounts belonging to GroupId and the selected sub-category into
   ''' dgSubCatDetails, returning True on success and False on any exception.
   ''' </summary>
   Public Overloads Function gf_IntializeForm(ByRef cboSubCategory As DrateTix.FMerge_LookUp, ByRef dgSubCatDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
       Try
           Dim SQL As String
           Dim ds As New DataSet
           ' Single quotes in the sub-category code are doubled so the value stays inside its SQL
           ' string literal. WITH (NOLOCK) reads without taking shared locks, so uncommitted rows
           ' can appear, and rows are sorted by account code.
           SQL = "SELECT Fin_COA_Code, COA_Code, Description FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' " & _
                 "AND Fin_SubCategoryCode = '" & Replace(cboSubCategory.Text("Fin_SubCategoryCode"), "'", "''") & _
                 "' ORDER BY COA_Code"
           ' Only the first table of the returned DataSet is used below.
           ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(SQL)
           With dgSubCatDetails
               ' Binding auto-generates one column per selected field, which is why the columns
               ' can then be addressed by the field names Fin_COA_Code, COA_Code and Description.
               .DataSource = ds.Tables(0)
               .Refresh()
               ' The internal key stays in the bound table but is hidden, leaving account code
               ' (160 pixels) and description (480 pixels) visible and read-only.
               .Columns.Item("Fin_COA_Code").Visible = False
               .Columns.Item("COA_Code").HeaderText = "Account Code"
               .Columns.Item("COA_Code").ReadOnly = True
               .Columns.Item("COA_Code").Width = 160
               .Columns.Item("Description").ReadOnly = True
               .Columns.Item("Description").Width = 480
               .RowsDefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.NotSet
               .AllowUserToAddRows = False
           End With
           Return True
       Catch ex As Exception
           ' Failures such as a query error or a missing column name end up here and are reported
           ' only as False.
           Return False

       End Try
   End Function
#End Region

#Region "Transaction Header"
   ''' <summary>
   ''' Configures cboTransactionDesc to list the transaction headers linked to the sub-category now
   ''' shown in cboSubCat. There is no Try block, so any exception reaches the caller.
   ''' </summary>
   Public Sub gf_InitializeTransHeader(ByRef cboTransactionDesc As DrateTix.FMerge_LookUp, ByRef cboSubCat As DrateTix.FMerge_LookUp)
       With cboTransactionDesc
           ' The lookup receives the shared connection string so it can run its own query.
           .ConnectionString = FMergeBusiness.clsConnection.strConnection
           ' Each header is joined to its detail rows, so a header appears once for each matching
           ' detail row.
           .SetQuerry = "SELECT A.Fin_TransactionHeaderCode, TransactionHeaderCode," & _
                        "Description FROM M_CashFlow_TransactionHeader A WITH (NOLOCK)" & _
                        " INNER JOIN " & _
                        "     M_CashFlow_TransactionHeaderDetail B WITH (NOLOCK)" & _
                        " ON " & _
                        "     A.Fin_TransactionHeaderCode = B.Fin_TransactionHeaderCode"
           ' The clause carries its own WHERE keyword and filters on GroupId, a Fin_HeaderCode of
           ' '2' and the sub-category code, whose quotes are doubled as in the query above.
           .WhereClause = "WHERE GroupCode='" & GroupId & "' AND Fin_HeaderCode='2' AND " & _
                          "      Fin_SubCategoryCode = '" & Replace(cboSubCat.Text("Fin_SubCategoryCode"), "'", "''") & _
                          "'"
           ' Description is the field the lookup reports as its selected value.
           .ReturnValue = "Description"
       End With
   End Sub
#End Region

End Class
