' Runs the cash-flow sub-group transaction entry screen. It sets up the summary grid, the detail
' grid and the lookup controls, checks the user's entries, and inserts, reloads or deletes a
' header record together with its detail lines. Detail cells hold display text in Value and
' database keys in Tag, and validation and saving read the keys from Tag. A save runs in one
' transaction. For an existing record it first deletes the old detail lines, then calls the update
' procedure, then inserts each grid row that has both an account key and a sub-category key. The
' detail column layout built by gf_Initializeform must exist before any other method touches the
' grid, because they all look up columns by name or fixed index.
Imports System.Drawing
Imports System.Windows.Forms
Imports DrateTix
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsException
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended

''' <summary>
''' Business object for the cash-flow sub-group form. It uses the session values GroupId,
''' CurrentYear, CurrentPeriod, strConnection, LoginId and UserGroupId, and the inherited
''' data-access and transaction calls, in every query and stored-procedure call below.
''' </summary>
Public Class clsTrxCFSubGroupAcqDisp
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Used only by gf_GetChartOfAccDesc. It looks up a level-four account by its key and returns a
    ''' table whose first row gives Fin_COA_Code, COA_Code and Description.
    ''' </summary>
    Private pclsCOA_LevelFour As New FMergeBusiness.clsCOA_LevelFour
#Region "Global Variables"

    ''' <summary>
    ''' Copied from strCashFlowTransactionYearType each time the private lookup setup runs, and then
    ''' written to the period label's text.
    ''' </summary>
    Public pgTransactionCashFlowYearType As String

#End Region


#Region "Procedure Declaration"
    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    ''' <para>Purpose      : Delete Function</para>
    ''' </summary>
    ''' ---------------------------------------------------------------------------------------
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Initial Form
    ''' </summary>
    ''' ---------------------------------------------------------------------------------------
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

        Return Nothing
    End Function
    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Save Function
    ''' </summary>
    ''' ---------------------------------------------------------------------------------------
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Validate function
    ''' </summary>
    ''' ---------------------------------------------------------------------------------------
    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Entry point when the form opens. It rebuilds the empty detail grid, loads the header list
    ''' for the current group and fiscal year, filters that list to the current period, and then
    ''' hands the lookup controls to the private overload.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboType As DrateTix.FMerge_LookUp, ByRef cboVarCOACode As DrateTix.FMerge_LookUp) As Boolean

        Try
            Dim dtaGrid As DataTable
            Dim dstDetail As DataSet = New DataSet
            Dim strSQL As String
            ' Built first so the detail grid is empty and its named columns exist before anything
            ' below or on the form reads them.
            Call gf_Initializeform(dgvDetails)

            ' Lists the headers of this group in the current fiscal year. The join to the system
            ' parameters is limited to type CFSubGroupInfo, so TransactionType comes back as a
            ' description and not as its ID. CAST sorts periods as numbers, so period 10 follows 9
            ' instead of sitting between 1 and 2 as it would in a text sort.
            strSQL = "SELECT Fin_CF_SubGroup_Info_Code, A.EntityCode, B.Description AS Entity, " & _
                        "E.Description AS TransactionType, " & _
                        "A.Fin_Period_Code, FiscalPeriod " & _
                                "FROM Trx_CashFlow_SubGroupInfo_Main A WITH (NOLOCK) " & _
                                    "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                                    "A.EntityCode = B.Fin_Entity_Main_Code " & _
                                    "INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code AND " & _
                                    "A.GroupCode = C.GroupCode " & _
                                    "INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code AND " & _
                                    "C.GroupCode = D.GroupCode " & _
                                    "INNER JOIN M_SystemParameter E WITH (NOLOCK) ON A.TransactionType = E.ParameterID " & _
                                "WHERE A.GroupCode = '" & GroupId & "' AND " & _
                                "FiscalYear = '" & CurrentYear & "' AND " & _
                                    "ParameterType = 'CFSubGroupInfo' " & _
                                "ORDER BY CAST(FiscalPeriod AS INT), B.Description"
            ' The first result table is bound directly, so the grid columns take the SELECT
            ' aliases, and the header changes below must use those exact names.
            dstDetail = gf_ExecuteDataset(strSQL)
            With dgvSummary.dgvData
                .DataSource = dstDetail.Tables(0)
                .Refresh()
                ' The key columns are hidden from view but stay in the bound table, so their
                ' values can still be read from a row.
                .Columns("Fin_CF_SubGroup_Info_Code").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("Fin_Period_Code").Visible = False
                .Columns("TransactionType").HeaderText = "Transaction Type"
                .Columns("FiscalPeriod").HeaderText = "Period"
            End With
            ' The filter box is ticked to match the period filter applied on the next lines.
            dgvSummary.chkFilterBy.Checked = True
            ' The DataSource is read back as a DataTable so the filter can go on its DefaultView.
            dtaGrid = dgvSummary.dgvData.DataSource
            ' Shows only rows of the current period. For example, CurrentPeriod 3 gives the filter
            ' expression "FiscalPeriod = 3", which compares against the numeric period column.
            dtaGrid.DefaultView.RowFilter = "FiscalPeriod = " & CurrentPeriod & ""
            ' Binds the grid to the same table again, now seen through the filtered default view.
            dgvSummary.dgvData.DataSource = dtaGrid
            ' Lookup setup comes last, once both grids are ready.
            Call gf_IntializeForm(cboEntity, lblPeriod, cboPeriod, cboType, cboVarCOACode)
        Catch ex As Exception
            ' Exceptions go to the shared handler, with True as its second argument.
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Clears and rebuilds the detail grid with eight columns at fixed indexes: 0 CDSubCat, 1
    ''' AccCode, 2 AccDesc, 3 Amount, 4 Rate, 5 ManualRate, 6 LocalAmt, 7 Description.
    ''' gf_DatagridLookupColumn chooses its editor by these indexes, and gf_GetChartOfAccDesc writes
    ''' to columns 1 and 2 by index, so reordering columns breaks both methods.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            With dgvDetails
                .Rows.Clear()
                .Columns.Clear()

                ' A column's Tag holds the key field name, and gf_DatagridLookupColumn passes it
                ' to AddLookupData as the key of the lookup.
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                With .Columns(0)
                    .HeaderText = "CF Sub-Category"
                    .Name = "CDSubCat"
                    .Tag = "Fin_SubCategoryCode"
                    ' Width is the header length times a factor. "CF Sub-Category" has 15
                    ' characters, so the width is 15 × 310 = 4650.
                    .Width = Len(.HeaderText) * 310
                End With
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                With .Columns(1)
                    .HeaderText = "L4 Code"
                    .Name = "AccCode"
                    .Tag = "Fin_COA_Code"
                    ' "L4 Code" has 7 characters, so 7 × 54 = 378.
                    .Width = Len(.HeaderText) * 54
                End With

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                With .Columns(2)
                    .HeaderText = "L4 Description"
                    .Name = "AccDesc"
                    ' AccDesc has the same key field as AccCode. Both columns select the same
                    ' level-four account, one by code and one by description, and both cells end
                    ' up holding the same key in Tag.
                    .Tag = "Fin_COA_Code"
                    ' "L4 Description" has 14 characters, so 14 × 26 = 364.
                    .Width = Len(.HeaderText) * 26
                End With

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                With .Columns(3)
                    .HeaderText = "Debit/(Credit)"
                    .Name = "Amount"
                    ' "Debit/(Credit)" has 14 characters, so 14 × 10 = 140. Amount values are
                    ' summed into the net debit/credit total that must come to zero for most
                    ' transaction types.
                    .Width = Len(.HeaderText) * 10
                End With

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                With .Columns(4)
                    .HeaderText = "Exchange Rate"
                    .Name = "Rate"
                    ' "Exchange Rate" has 13 characters, so 13 × 8 = 104. Validation requires a
                    ' positive rate on every used row.
                    .Width = Len(.HeaderText) * 8
                End With

                ' Checkbox column read with CBool during validation and saving. When a record is
                ' loaded, it decides whether the Rate cell is editable.
                .Columns.Insert(5, New DataGridViewCheckBoxColumn)
                With .Columns(5)
                    .HeaderText = "Manual Rate"
                    .Name = "ManualRate"
                    ' "Manual Rate" has 11 characters, so 11 × 6 = 66.
                    .Width = Len(.HeaderText) * 6
                End With

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                With .Columns(6)
                    .HeaderText = "Amount"
                    .Name = "LocalAmt"
                    ' "Amount" has 6 characters, so 6 × 16 = 96. LocalAmt holds the converted
                    ' amount, which is summed into the net amount and the variance.
                    .Width = Len(.HeaderText) * 16
                End With

                .Columns.Insert(7, New DataGridViewTextBoxColumn)
                With .Columns(7)
                    .HeaderText = "Description"
                    .Name = "Description"
                    ' "Description" has 11 characters, so 11 × 18 = 198. Validation limits the
                    ' text to 100 characters, the same size as the NVarChar parameter used when
                    ' saving.
                    .Width = Len(.HeaderText) * 18
                End With

                ' Rows were cleared at the start, so this block acts only if the grid holds a row
                ' once the columns are added. That first row is then locked and shaded beige in
                ' every column except CDSubCat, Amount and ManualRate, so entry begins with the
                ' sub-category.
                If .Rows.Count > 0 Then
                    .Rows(0).Cells("AccCode").ReadOnly = True
                    .Rows(0).Cells("AccCode").Style.BackColor = Color.Beige
                    .Rows(0).Cells("AccDesc").ReadOnly = True
                    .Rows(0).Cells("AccDesc").Style.BackColor = Color.Beige
                    .Rows(0).Cells("Rate").ReadOnly = True
                    .Rows(0).Cells("Rate").Style.BackColor = Color.Beige
                    .Rows(0).Cells("LocalAmt").ReadOnly = True
                    .Rows(0).Cells("LocalAmt").Style.BackColor = Color.Beige
                    .Rows(0).Cells("Description").ReadOnly = True
                    .Rows(0).Cells("Description").Style.BackColor = Color.Beige
                End If
            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Sets up the entity, period, type and variance-account lookups. Each lookup gets a
    ''' connection, a query, a where clause, an order and the column to display. The public form
    ''' setup calls this, and so does the record loader before it selects saved keys into the same
    ''' controls.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboType As DrateTix.FMerge_LookUp, ByRef cboVarCOACode As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Stored in the field first, because the label text a few lines down is read from this
            ' field.
            pgTransactionCashFlowYearType = strCashFlowTransactionYearType
            With cboEntity
                .ConnectionString = strConnection
                ' The entity history table can hold several rows per entity. The GROUP BY travels
                ' inside the WhereClause string, so each entity appears once.
                .SetQuerry = "SELECT A.Fin_Entity_Main_Code, B.Description, " & _
                                    "ISNULL(B.SubGroup_Code,'') AS SubGroup_Code " & _
                                "FROM Trx_Entity_History A WITH (NOLOCK) " & _
                                    "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                                    "A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' GROUP BY " & _
                                 "A.FIn_Entity_Main_Code, B.Description, SubGroup_Code"
                .OrderBy = "ORDER BY B.Description"
                ' The lookups show Description, while other methods read keys through Text with a
                ' column name, such as Text("Fin_Entity_Main_Code").
                .ReturnValue = "Description"
            End With

            ' Period lookup setup is delegated, with an empty string as the second argument.
            Call gf_retrieveCashFlowLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionCashFlowYearType

            With cboType
                .ConnectionString = strConnection
                ' Lists the same CFSubGroupInfo parameters that the summary query joins to.
                ' ParameterID "3" changes the sub-category lookup, skips the balance checks and
                ' zeroes the variance fields on save.
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'CFSubGroupInfo'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With

            With cboVarCOACode
                .ConnectionString = strConnection
                ' Variance account choices: level-four accounts that reach a level-one account
                ' through the full chart hierarchy and belong to a cash-flow sub-category. They
                ' are limited to Type 'BS' and main categories 1 to 5 in this group. The key of
                ' the chosen account is saved as VarCOACode.
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN " & _
                    "M_COA_LevelThree B WITH (NOLOCK) ON " & _
                    "A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                    "INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                    "INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                    "INNER JOIN M_CashFlow_SubCategory E WITH (NOLOCK) ON A.Fin_SubCategoryCode = E.Fin_SubCategoryCode " & _
                    "INNER JOIN M_CashFlow_MainCategory F WITH (NOLOCK) ON E.Fin_MainCategoryCode = F.Fin_MainCategoryCode "
                .WhereClause = "WHERE A.GroupCode = '" & GroupId & "' AND Type = 'BS' AND " & _
                    "MainCategoryCode IN (1, 2, 3, 4, 5) "
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Procedure to add lookup grid
    ''' </summary>
    ''' ---------------------------------------------------------------------------------------
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef iClickRow As Integer, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboType As DrateTix.FMerge_LookUp)
        ' Attaches the right editor to the clicked detail cell. Columns 0 to 2 get a lookup whose
        ' query depends on the transaction type and on the row's sub-category. Columns 3 and 4 get
        ' number boxes. Columns 5 to 7 get nothing from this method.
        Dim strQuerry As String
        Dim strReturnValue As String
        Dim dstData As DataSet
        Dim strWhereClause As String

        Try
            strWhereClause = ""
            dstData = New DataSet

            Dim blnAll As Boolean = False
            ' A type whose ParameterID is "3" switches the sub-category lookup to its second
            ' query.
            If cboType.Text("ParameterID") = "3" Then
                blnAll = True
            End If

            Select Case iClickColumn

                Case 0 'CDSubCat
                    ' Normal types list every sub-category in this group whose main category code
                    ' is 1 to 5.
                    If blnAll = False Then
                        strQuerry = "SELECT Fin_SubCategoryCode, SubCategoryCode AS Code, " & _
                            "B.Description FROM M_CashFlow_MainCategory A INNER JOIN " & _
                            "M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                            "A.Fin_MainCategoryCode = B.Fin_MainCategoryCode"
                        strWhereClause = "WHERE A.GroupCode = '" & GroupId & "' AND " & _
                            "MainCategoryCode IN (1, 2, 3, 4, 5) ORDER BY SubCategoryCode"

                    Else
                        ' Type "3" lists only the sub-categories used by at least one level-four
                        ' account in this group whose level-one code is '55'.
                        strQuerry = "SELECT Fin_SubCategoryCode, SubCategoryCode AS Code, Description " & _
                            "FROM M_CashFlow_SubCategory WITH (NOLOCK) "
                        strWhereClause = "WHERE GroupCode = '" & GroupId & "' AND " & _
                            "Fin_SubCategoryCode IN (SELECT Fin_SubCategoryCode " & _
                                                    "FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN " & _
                                                    "M_COA_LevelThree B WITH (NOLOCK) ON " & _
                                                    "A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                                                    "INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON " & _
                                                    "B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                                                    "INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON " & _
                                                    "C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                                                "WHERE A.GroupCode = '" & GroupId & "' AND " & _
                                                      "COA_LevelOne_Code = '55')"
                    End If
                    strReturnValue = "Description"

                    ' The column's Tag, set in gf_Initializeform, tells the lookup which key field
                    ' to keep for the chosen row.
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, strQuerry, strWhereClause, strReturnValue, "", "ObreRix", "M_SubCategory", True)

                Case 1, 2 'AccCode, AccDesc

                    ' The account choices are limited to 'BS' accounts under the key held in this
                    ' row's CDSubCat Tag, so the sub-category must be chosen before the account.
                    strQuerry = "SELECT Fin_COA_Code, COA_Code AS [Account], A.Description FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN " & _
                        "M_COA_LevelThree B WITH (NOLOCK) ON " & _
                        "A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                        "INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                        "INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "

                    strWhereClause = "WHERE A.GroupCode = '" & GroupId & "' AND Type = 'BS' AND " & _
                        "Fin_SubCategoryCode = '" & dgvDetails.Rows(iClickRow).Cells("CDSubCat").Tag & "' " & _
                        "ORDER BY COA_Code "
                    ' Both columns pick the same account. Column 1 shows the code through the
                    ' Account alias, and column 2 shows the description.
                    If iClickColumn = 1 Then
                        strReturnValue = "Account"
                    Else
                        strReturnValue = "Description"
                    End If


                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, strConnection, strQuerry, strWhereClause, strReturnValue, "", "ObreRix", "M_COA_LevelFour", True)

                Case Else
                    ' Subtracting 3 maps column 3 (Amount) to 0 and column 4 (Rate) to 1. Each
                    ' gets a number box with its own argument set, (True, 2, 0) for Amount and
                    ' (False, 13, 0) for Rate.
                    Select Case iClickColumn - 3
                        Case 0
                            Call dgvDetails.AddNumberBox(True, 2, 0) 'Amount
                        Case 1
                            Call dgvDetails.AddNumberBox(False, 13, 0) 'Rate
                    End Select
            End Select


        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Fills in the other account column after one of them gets a key. If the key is picked in
    ''' column 1, column 2 receives the description and the same Fin_COA_Code in its Tag. If it is
    ''' picked in column 2, column 1 receives COA_Code. The method reads only the first selected
    ''' cell.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iCol As Integer)

        Dim datOutPut As DataSet

        Try
            With dgDetailEntry

                ' A blanked cell has its Tag cleared, so validation, totals and saving, which test
                ' Tag, no longer see an account or sub-category key left over in that cell.
                If IsDBStrNull(dgDetailEntry.SelectedCells(0).Value) = "" Then
                    dgDetailEntry.SelectedCells(0).Tag = ""
                    Exit Sub
                End If

                Select Case iCol
                    Case 1, 2
                        ' The lookup runs only when the cell holds a key. The record comes from
                        ' the account object by that key, with "All" as the second argument.
                        If IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                            datOutPut = pclsCOA_LevelFour.gf_RetrieveRecord(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag, "All")

                            If iCol = 1 Then
                                ' Takes the first row of the first returned table, and the key and
                                ' text are copied onto the other cell of the same row.
                                .Item(2, .SelectedCells(0).RowIndex).Tag = datOutPut.Tables(0).Rows(0)("Fin_COA_Code").ToString
                                .Item(2, .SelectedCells(0).RowIndex).Value = datOutPut.Tables(0).Rows(0)("Description").ToString
                            Else
                                .Item(1, .SelectedCells(0).RowIndex).Tag = datOutPut.Tables(0).Rows(0)("Fin_COA_Code").ToString
                                .Item(1, .SelectedCells(0).RowIndex).Value = datOutPut.Tables(0).Rows(0)("COA_Code").ToString
                            End If
                        End If

                End Select
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Recomputes all five totals from the grid. For example, rows with Amount 100 and −40 and
    ''' LocalAmt 250 and −100 give NetDeCre 60, NetAmount 150, Variance −150, TotalDeCre 60 and
    ''' TotalAmt 0. The validation method reads NetDeCre and Variance, so this must run after edits
    ''' and before validating.
    ''' </summary>
    Public Sub gf_TotalNetAmount(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef txtNetDeCre As DrateTix.FMerge_NumberBox, ByRef txtNetAmount As DrateTix.FMerge_NumberBox, ByRef txtVariance As DrateTix.FMerge_NumberBox, ByRef txtTotalDeCre As DrateTix.FMerge_NumberBox, ByRef txtTotalAmt As DrateTix.FMerge_NumberBox)
        Dim i As Integer

        Try
            ' Reset to zero so each run sums from scratch and does not add to earlier totals.
            txtNetDeCre.Text = 0
            txtNetAmount.Text = 0
            txtVariance.Text = 0
            txtTotalDeCre.Text = 0
            txtTotalAmt.Text = 0

            With dgvDetails
                For i = 0 To .Rows.Count - 1
                    ' A row counts only when both its sub-category and its account have text in
                    ' Value. Blank or missing text leaves the row out of every total.
                    If CStr(.Rows(i).Cells("CDSubCat").Value) > "" And CStr(.Rows(i).Cells("AccCode").Value) > "" Then
                        If .Rows(i).Cells("Amount").Value IsNot Nothing And Not (IsDBNull(.Rows(i).Cells("Amount").Value)) Then
                            ' The running total is kept as the text box's text and converted back
                            ' with CDbl on each step. Missing or null cells are skipped by the
                            ' test above.
                            txtNetDeCre.Text = CDbl(txtNetDeCre.Text) + IsDBNumberNull(.Rows(i).Cells("Amount").Value)
                        End If

                        If .Rows(i).Cells("LocalAmt").Value IsNot Nothing And Not (IsDBNull(.Rows(i).Cells("LocalAmt").Value)) Then
                            txtNetAmount.Text = CDbl(txtNetAmount.Text) + IsDBNumberNull(.Rows(i).Cells("LocalAmt").Value)
                        End If
                    End If
                Next i
            End With

            ' FormatNumber's second parameter is the number of digits after the decimal point, so
            ' False passes 0. The totals show as whole numbers with group separators, for example
            ' 1234.56 becomes 1,235.
            txtNetDeCre.Text = FormatNumber(txtNetDeCre.Text, False)
            txtNetAmount.Text = FormatNumber(txtNetAmount.Text, False)
            ' Variance is the negated net local amount, worked out from the already formatted
            ' text, so 150 gives −150.
            txtVariance.Text = FormatNumber(IsDBNumberNull(txtNetAmount.Text) * -1, False)
            ' The debit/credit total simply mirrors the net debit/credit.
            txtTotalDeCre.Text = txtNetDeCre.Text
            ' Net amount plus its own negation, so TotalAmt comes out 0 whenever both texts parse
            ' as numbers.
            txtTotalAmt.Text = IsDBNumberNull(txtNetAmount.Text) + IsDBNumberNull(txtVariance.Text)
            txtTotalAmt.Text = FormatNumber(txtTotalAmt.Text, False)
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Full save check, run in this order: header fields, no duplicate header, at least one used
    ''' line, checks on each used line, balance for types other than "3", year lock, and lock on the
    ''' stored record. It stops at the first failing step. Errors go on the ErrorProvider or on the
    ''' grid cells.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef sFinCode As String, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                  ByRef cboType As DrateTix.FMerge_LookUp, _
                                  ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef txtNetDeCre As DrateTix.FMerge_NumberBox, _
                                  ByRef txtVariance As DrateTix.FMerge_NumberBox, _
                               ByRef cboVarCOACode As DrateTix.FMerge_LookUp) As Boolean
        Dim intErr As Integer
        Dim strSQL As String
        Dim dstData As DataSet
        Dim i As Integer

        Try
            ' Cleared so marks from an earlier attempt don't stay on controls that are now
            ' correct.
            Call ErrorProvider.Clear()

            dstData = New DataSet
            ' The entity, period and type must all be chosen, because the duplicate query below
            ' reads their keys.
            If gf_Validate(ErrorProvider, cboEntity, cboPeriod, cboType) = False Then Return False


            ' A duplicate is another header in this group with the same entity key, type ID and
            ' period key.
            strSQL = "SELECT * FROM Trx_CashFlow_SubGroupInfo_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND " & _
                        "EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " & _
                          "TransactionType = '" & cboType.Text("ParameterID") & "' AND " & _
                        "Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' "

            ' When editing, the record itself is excluded, so saving it without changing the
            ' header doesn't count as a duplicate of itself.
            If sFinCode <> "" Then
                strSQL &= " AND Fin_CF_SubGroup_Info_Code <> '" & sFinCode & "'"
            End If

            dstData = gf_ExecuteDataset(strSQL)

            With dstData

                If .Tables.Count > 0 Then

                    Dim dtabChk As DataTable
                    dtabChk = .Tables(0)

                    If dtabChk.Rows.Count > 0 Then
                        ' All three controls are marked because it is their combination that
                        ' clashes, not any single value.
                        ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidDuplicateRecords"))
                        ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidDuplicateRecords"))
                        ErrorProvider.SetError(cboType, resourcesError.GetString("InvalidDuplicateRecords"))
                        Return False
                    End If
                    dtabChk = Nothing


                End If

            End With

            ' Requires at least one used line, using the same row test as the loop below.
            If Not gf_Validate(dgvDetails, ErrorProvider, cboEntity, cboPeriod, cboType) Then Return False

            intErr = 0
            With dgvDetails
                If .Rows.Count > 0 Then

                    Dim datRow As DataGridViewRow
                    For i = 0 To .Rows.Count - 1
                        datRow = .Rows(i)

                        ' A row counts as used if any key Tag is set or its Amount is not zero.
                        ' Unused rows skip all checks and have their old cell errors cleared. This
                        ' test must match the one in the private overload.
                        If IsDBStrNull(datRow.Cells("CDSubCat").Tag) <> "" Or _
                            IsDBStrNull(datRow.Cells("AccCode").Tag) <> "" Or _
                            IsDBStrNull(datRow.Cells("AccDesc").Tag) <> "" Or _
                            IsDBNumberNull(datRow.Cells("Amount").Value) <> 0 Then

                            ' Only AccCode's Tag is required, since AccDesc holds the same account
                            ' key.
                            If IsDBStrNull(datRow.Cells("AccCode").Tag) = "" Then
                                datRow.Cells("AccCode").ErrorText = resourcesError.GetString("TrxJournalAccCode")
                                intErr += 1
                            End If

                            If IsDBStrNull(datRow.Cells("CDSubCat").Tag) = "" Then
                                datRow.Cells("CDSubCat").ErrorText = resourcesError.GetString("InvalidCFSubCat")
                                intErr += 1
                            End If

                            ' The rate error is reset before it is checked again. Whether or not
                            ' ManualRate is ticked, a zero or empty rate fails. If CBool cannot
                            ' convert the checkbox value, the catch leaves the rate without an
                            ' error and adds no count.
                            datRow.Cells("Rate").ErrorText = ""
                            Try
                                If CBool(datRow.Cells("ManualRate").Value) Then
                                    If IsDBNumberNull(datRow.Cells("Rate").Value) = 0 Then
                                        datRow.Cells("Rate").ErrorText = resourcesError.GetString("InvRate")
                                        intErr += 1
                                    End If
                                Else
                                    If IsDBNumberNull(datRow.Cells("Rate").Value) = 0 Then
                                        datRow.Cells("Rate").ErrorText = resourcesError.GetString("InvRate")
                                        intErr += 1
                                    End If
                                End If
                            Catch ex As Exception
                                datRow.Cells("Rate").ErrorText = ""
                            End Try

                            ' A negative rate, for example −1.5, gets its own message. A rate
                            ' cannot be both zero and negative, so only one rate message applies.
                            If IsDBNumberNull(datRow.Cells("Rate").Value) < 0 Then
                                datRow.Cells("Rate").ErrorText = resourcesError.GetString("PositiveAmtOnly")
                                intErr += 1
                            End If

                            ' The 100-character limit matches the NVarChar(100) description
                            ' parameter in pf_SaveDetail.
                            If IsDBStrNull(datRow.Cells("Description").Value).Length > 100 Then
                                datRow.Cells("Description").ErrorText = resourcesError.GetString("DescMaxLength")
                                intErr += 1
                            End If

                        Else
                            'Clear Error
                            datRow.Cells("CDSubCat").ErrorText = ""
                            datRow.Cells("AccCode").ErrorText = ""
                            datRow.Cells("AccDesc").ErrorText = ""
                            datRow.Cells("Rate").ErrorText = ""
                            datRow.Cells("Description").ErrorText = ""
                        End If

                        datRow = Nothing
                    Next
                End If
            End With

            ' Any row error marks the whole grid with a general message and stops. The exact
            ' reasons stay in each cell's ErrorText.
            If intErr <> 0 Then

                Call ErrorProvider.SetError(dgvDetails, resourcesError.GetString("FixErr"))
                Return False
            End If

            'check for currency/Journal non balance
            If cboType.Text("ParameterID") <> "3" Then
                ' For types other than "3", the net debit/credit must be exactly zero. With the
                ' totals example above, 60 fails here.
                If IsDBNumberNull(txtNetDeCre.Text) <> 0 Then
                    Call ErrorProvider.SetError(txtNetDeCre, resourcesError.GetString("NetAmtZero"))
                    Return False
                End If

                'check for variance 
                If IsDBNumberNull(txtVariance.Text) <> 0 Then
                    ' A nonzero variance is posted to an account, so one must be chosen in the
                    ' variance lookup.
                    If cboVarCOACode.Text.Trim = "" Then
                        Call ErrorProvider.SetError(cboVarCOACode, resourcesError.GetString("TrxJournalAccCode"))
                        Return False
                    End If

                End If
            End If
            'Check on Isclosing
            If Not gf_ValidateYearLock(ErrorProvider, cboPeriod) Then Return False

            ' For an existing record, the period already stored must also pass the lock check, in
            ' addition to the period now chosen. New records pass this step at once.
            If gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) = False Then Return False

            Return True

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Validate function
    ''' </summary>
    ''' ---------------------------------------------------------------------------------------
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
        ByRef cboEntity As DrateTix.FMerge_LookUp, _
        ByRef cboPeriod As DrateTix.FMerge_LookUp, _
        ByRef cboType As DrateTix.FMerge_LookUp) As Boolean

        ' Header check that stops at the first blank control, in the order entity, period, type.
        ' The errors are cleared first, so each call begins clean.
        Try
            Call ErrorProvider.Clear()
            ' The result starts as True, so reaching the end without a blank returns True.
            gf_Validate = True

            If cboEntity.Text.Trim = "" Then
                Call ErrorProvider.SetError(cboEntity, resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            If cboPeriod.Text.Trim = "" Then
                Call ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
            If cboType.Text.Trim = "" Then
                Call ErrorProvider.SetError(cboType, resourcesError.GetString("GW_Type"))
                Return False
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Validate function
    ''' </summary>
    ''' ---------------------------------------------------------------------------------------
    Private Overloads Function gf_Validate(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                           ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                              ByRef cboEntity As DrateTix.FMerge_LookUp, _
                              ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                              ByRef cboType As DrateTix.FMerge_LookUp) As Boolean

        ' Counts used detail rows with the same rule as the main validation loop. It fails only
        ' when none are found.
        Dim intI As Integer
        Dim intItem As Integer

        Try
            ' The result starts as True. intItem starts at 0, so an empty grid leaves it at 0.
            gf_Validate = True

            With dgvDetails
                If .Rows.Count > 0 Then

                    Dim dgvRow As DataGridViewRow
                    For intI = 0 To .Rows.Count - 1
                        dgvRow = .Rows(intI)

                        If IsDBStrNull(dgvRow.Cells("CDSubCat").Tag) <> "" Or _
                           IsDBStrNull(dgvRow.Cells("AccCode").Tag) <> "" Or _
                           IsDBStrNull(dgvRow.Cells("AccDesc").Tag) <> "" Or _
                           IsDBNumberNull(dgvRow.Cells("Amount").Value) <> 0 Then
                            intItem += 1
                        End If
                        dgvRow = Nothing
                    Next
                End If
            End With

            ' With no used lines, all three header controls are marked NoData.
            If intItem = 0 Then
                Call ErrorProvider.SetError(cboEntity, resourcesError.GetString("NoData"))
                Call ErrorProvider.SetError(cboPeriod, resourcesError.GetString("NoData"))
                Call ErrorProvider.SetError(cboType, resourcesError.GetString("NoData"))
                Return False
            End If



        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    ''' <para>Purpose      : Validate function to check whether the user is allowed to change the record</para>
    ''' </summary>
    ''' <param name="ErrorProvider">Error Provider Control</param>
    ''' <param name="sFinCode">Fin Code </param>
    ''' <param name="bIsDelete">True    : If function call from the delete function, false otherwise.</param>
    ''' <param name="cboPeriod">Period lookup control</param>
    ''' ---------------------------------------------------------------------------------------
    Public Function gf_ValidateRecord(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef sFinCode As String, _
                                ByRef bIsDelete As Boolean, _
                              ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean

        ' Checks that the stored period of an existing record is not locked, so a record cannot be
        ' changed or deleted after its period has been closed.
        Try
            gf_ValidateRecord = True
            ' A new record has no stored period, so the check is skipped and True is returned.
            If sFinCode = "" Then Exit Function

            ' "0" is the period code passed on if no matching header is found.
            Dim strPeriodCode As String = "0"
            Dim dstData As New DataSet
            Dim strSQL As String
            Dim dtabChk As DataTable

            strSQL = "SELECT Fin_Period_Code FROM Trx_CashFlow_SubGroupInfo_Main WITH (NOLOCK) " & _
                         "WHERE GroupCode = '" & GroupId & "' AND " & _
                         "Fin_CF_SubGroup_Info_Code = '" & sFinCode & "'"
            dstData = gf_ExecuteDataset(strSQL)

            With dstData
                If .Tables.Count > 0 Then
                    dtabChk = .Tables(0)
                    If dtabChk.Rows.Count > 0 Then
                        ' Takes the period code of the first matching header row.
                        strPeriodCode = dtabChk.Rows(0)("Fin_Period_Code")
                    End If
                    dtabChk = Nothing
                End If
            End With

            Dim strErr As String = ""
            ' The lock check receives the stored period, the delete flag and False. Any message it
            ' returns is shown on the period lookup.
            If gf_ValidateYearLockRecord(strPeriodCode, bIsDelete, False, strErr) = False Then
                Call ErrorProvider.SetError(cboPeriod, strErr)
                Return False
            End If

            Return True

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    ''' <para>Purpose      : Save function for entity Summary Table.</para>
    ''' </summary>
    ''' <param name="cboEntity">Combo box entity id,</param>
    ''' ---------------------------------------------------------------------------------------
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                         ByRef cboType As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                             ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sFormName As String, _
                             ByRef txtVariance As DrateTix.FMerge_NumberBox, cboVarCOACode As DrateTix.FMerge_LookUp) As Boolean

        ' Saves the header, the audit row and the detail lines as one transaction. An empty
        ' sFinCode inserts a new header. Otherwise it updates the existing header after deleting
        ' its old detail lines, and writes an audit description listing what changed.
        Dim parGroupId As SqlClient.SqlParameter
        Dim parEntity As SqlClient.SqlParameter
        Dim parTransactionType As SqlClient.SqlParameter
        Dim parPeriodCode As SqlClient.SqlParameter
        Dim parCOACode As SqlClient.SqlParameter
        Dim parVarAmt As SqlClient.SqlParameter
        Dim parID As SqlClient.SqlParameter
        Dim parLoginID As SqlClient.SqlParameter
        Dim strAction As String = ""
        Dim strDesc As String = ""
        Dim strOldEntity As String = ""
        Dim strOldEntityCode As String = ""
        Dim strOldType As String = ""
        Dim strOldPeriod As String = ""
        Dim strOldPeriodCode As String = ""
        Try
            parGroupId = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            parEntity = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            parTransactionType = New SqlClient.SqlParameter("@TransactionType", SqlDbType.Int)
            parPeriodCode = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            parCOACode = New SqlClient.SqlParameter("@VarCOACode", SqlDbType.Int)
            parVarAmt = New SqlClient.SqlParameter("@VarAmt", SqlDbType.Decimal)
            parLoginID = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            ' For an insert this parameter receives the new header key. For an update it is
            ' replaced by an input parameter that carries the existing key.
            parID = New SqlClient.SqlParameter("@Fin_CF_SubGroup_Info_ReturnCode", SqlDbType.Int)

            ' The transaction begins before any write. Every failure path below rolls it back, so
            ' a partial save leaves nothing behind.
            Call gf_BeginTrans()

            Dim strProcName As String
            If sFinCode = "" Then
                strProcName = "Finproc_Trx_CashFlow_SubGroupInfo_MainInsert"
                ' Output direction, so the insert procedure can return the new key. The final
                ' starting value is 0.
                parID.Direction = ParameterDirection.Output
                parID.Value = ""
                parID.Value = 0

                strAction = "Insert"

            Else
                ' The old header values feed the audit text. The entity and period are compared by
                ' key, while the type is compared by display text, because the loader returns its
                ' description.
                Call gf_RetrieveRecord(sFinCode, strOldEntityCode, strOldEntity, strOldType, strOldPeriodCode, strOldPeriod)

                If strOldEntityCode <> cboEntity.Text("Fin_Entity_Main_Code") Then
                    ' Each change adds one line, for example: Entity has been change from "X" to
                    ' "Y". Several changes are joined with new lines.
                    strDesc = "Entity has been change from """ & strOldEntity & """ to """ & cboEntity.Text & """"
                End If

                If strOldType <> cboType.Text Then
                    If strDesc <> "" Then strDesc &= vbNewLine
                    strDesc &= "Transaction type has been change from """ & strOldType & """ to """ & cboType.Text & """"
                End If
                If strOldPeriodCode <> cboPeriod.Text("Fin_Period_Code") Then
                    If strDesc <> "" Then strDesc &= vbNewLine
                    strDesc &= "Transaction period has been change from """ & strOldPeriod & """ to """ & cboPeriod.Text & """"
                End If
                strProcName = "Finproc_Trx_CashFlow_SubGroupInfo_MainUpdate"
                ' The update uses an input parameter holding the existing key. Its value is later
                ' given to pf_SaveDetail, so the new lines attach to the same header.
                parID = New SqlClient.SqlParameter("@Fin_CF_SubGroup_Info_Code", SqlDbType.Int)
                parID.Value = sFinCode
                ' Passing False removes only the detail lines and starts no transaction of its
                ' own, so the deletion belongs to this save's transaction and is undone by a
                ' rollback.
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    Call gf_RollbackTrans()
                    Exit Try
                End If

                strAction = "Update"
            End If

            parGroupId.Value = GroupId
            parEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            parTransactionType.Value = cboType.Text("ParameterID")
            parPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            ' Types other than "3" carry the variance account key and variance amount. Type "3"
            ' stores 0 for both, matching the balance checks it skips during validation.
            If parTransactionType.Value <> "3" Then
                parCOACode.Value = IsDBNumberNull(cboVarCOACode.Text("Fin_COA_Code"))
                parVarAmt.Value = IsDBNumberNull(txtVariance.Text)
            Else
                parCOACode.Value = 0
                parVarAmt.Value = 0
            End If
            parLoginID.Value = LoginId

            'Audit Trial
            Dim strFinYear As String = ""
            Dim strFinPeriod As String = ""
            ' The fiscal year and period text are looked up from the period key for the audit row.
            Call gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strFinYear, strFinPeriod)

            ' The audit row is written before the header procedure. If it fails, the transaction
            ' is rolled back and nothing is saved.
            If gf_AuditTrialInsert(sFormName, cboType.Text, "", "", "", _
                                   "", "", "", _
                                    cboEntity.Text, "", "", _
                                     strFinYear, strFinPeriod, _
                                   strDesc, strAction, True, "") = False Then

                gf_SaveRecord = False
                Call gf_RollbackTrans()
                Exit Try
            End If

            ' Runs the insert or update procedure. On insert, the output parameter holds the new
            ' header key after this call.
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcName, New SqlClient.SqlParameter() {parGroupId, parEntity, parTransactionType, parPeriodCode, parCOACode, parVarAmt, parLoginID, parID})

            ' Details are written under parID.Value, which is the new key for an insert and the
            ' existing key for an update. Any failure rolls back the whole save.
            If pf_SaveDetail(parID.Value, dgvDetails) = False Then
                Call gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Try
            End If

            ' Committed only after the header, audit and every detail line have succeeded.
            Call gf_CommitTrans()
            gf_SaveRecord = True

        Catch ex As Exception
            ' Any exception rolls back the transaction opened above before the error is reported.
            Call gf_RollbackTrans()
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one detail line for each grid row that has both an account key and a sub-category
    ''' key, and skips other rows silently. Only the account key is stored. On reload, the
    ''' sub-category is taken from the account's own Fin_SubCategoryCode through a join.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Dim parFinCode As SqlClient.SqlParameter
        Dim parCOA As SqlClient.SqlParameter
        Dim parTBAmount As SqlClient.SqlParameter
        Dim parRate As SqlClient.SqlParameter
        Dim parManualRate As SqlClient.SqlParameter
        Dim parLocalValue As SqlClient.SqlParameter
        Dim parDescription As SqlClient.SqlParameter
        Dim strProcName As String
        Dim intI As Integer

        Try
            ' The result starts as True. Only the exception path returns False.
            pf_SaveDetail = True

            strProcName = "Finproc_Trx_CashFlow_SubgroupInfo_DetailInsert"
            parFinCode = New SqlClient.SqlParameter("@Fin_CF_SubGroup_Info_Code", SqlDbType.Int)
            parCOA = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            parTBAmount = New SqlClient.SqlParameter("@TBAmount", SqlDbType.Decimal)
            parRate = New SqlClient.SqlParameter("@Rate", SqlDbType.Decimal)
            parManualRate = New SqlClient.SqlParameter("@ManualRate", SqlDbType.Bit)
            parLocalValue = New SqlClient.SqlParameter("@LocalValue", SqlDbType.Decimal)
            ' The same parameter objects are reused for every row, with new values assigned before
            ' each call.
            parDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)

            With dgvDetails


                If .Rows.Count > 0 Then

                    Dim datRow As DataGridViewRow

                    For intI = 0 To .Rows.Count - 1
                        datRow = .Rows(intI)

                        If IsDBStrNull(datRow.Cells("AccCode").Tag) <> "" And IsDBStrNull(datRow.Cells("CDSubCat").Tag) <> "" Then

                            parFinCode.Value = sFinCode
                            parCOA.Value = datRow.Cells("AccCode").Tag
                            parTBAmount.Value = IsDBNumberNull(datRow.Cells("Amount").Value)
                            parRate.Value = IsDBNumberNull(datRow.Cells("Rate").Value)
                            ' ManualRate goes through CBool. If the value cannot be converted, the
                            ' resulting exception makes this method return False, and the caller
                            ' then rolls back.
                            parManualRate.Value = CBool(datRow.Cells("ManualRate").Value)
                            parLocalValue.Value = IsDBNumberNull(datRow.Cells("LocalAmt").Value)
                            parDescription.Value = IsDBStrNull(datRow.Cells("Description").Value)
                            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcName, New SqlClient.SqlParameter() {parFinCode, parCOA, parTBAmount, _
                                parRate, parManualRate, parLocalValue, parDescription})
                        End If
                        datRow = Nothing
                    Next
                End If


            End With

        Catch ex As Exception
            ' Returning False here makes gf_SaveRecord roll back the whole transaction.
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    ''' <para>Purpose      : Retrieve the header details of a cash flow sub-group record.</para>
    ''' </summary>
    ''' <param name="sFinCode">Fin Code, key for the record</param>
    ''' <param name="sEntityCode">Return Entity Code</param>
    ''' <param name="sEntity">Return Entity Name</param>
    ''' <param name="sTransactionType">Return Transaction Type</param>
    ''' <param name="sFin_Period_Code">Return Period Fin Code</param>
    ''' <param name="sFiscalPeriod">Return FiscalPeriod</param>
    ''' ---------------------------------------------------------------------------------------
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                ByRef sEntityCode As String, _
                                ByRef sEntity As String, _
                                ByRef sTransactionType As String, _
                                ByRef sFin_Period_Code As String, _
                                ByRef sFiscalPeriod As String) As Boolean

        ' Reads one header by key into the ByRef outputs, using the first row. If no row matches,
        ' the outputs keep the values they had. The TransactionType output is the parameter
        ' description, not the ID, because of the join to the system parameters.
        Dim strSQL As String
        Dim dstRecord As DataSet
        Try
            dstRecord = New DataSet

            strSQL = "SELECT A.EntityCode, B.Description AS Entity, " & _
                                "C.Description AS TransactionType, " & _
                                "A.Fin_Period_Code, FiscalPeriod " & _
                            "FROM Trx_CashFlow_SubGroupInfo_Main A WITH (NOLOCK) " & _
                                "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                                "A.EntityCode = B.Fin_Entity_Main_Code " & _
                                "INNER JOIN M_SystemParameter C WITH (NOLOCK) ON A.TransactionType = C.ParameterID " & _
                                "INNER JOIN M_Period D WITH (NOLOCK) ON A.Fin_Period_Code = D.Fin_Period_Code " & _
                            "WHERE A.GroupCode = '" & GroupId & "' AND " & _
                                    "Fin_CF_SubGroup_Info_Code = '" & sFinCode & "' AND " & _
                                    "ParameterType = 'CFSubGroupInfo'"

            ' The join is limited to CFSubGroupInfo parameters, so a transaction type ID cannot
            ' pick up a description from another parameter type.
            dstRecord = gf_ExecuteDataset(strSQL)

            With dstRecord

                If .Tables.Count > 0 Then

                    Dim dtabChk As DataTable
                    dtabChk = .Tables(0)

                    If dtabChk.Rows.Count > 0 Then
                        sEntityCode = dtabChk.Rows(0)("EntityCode")
                        sEntity = dtabChk.Rows(0)("Entity")
                        sTransactionType = dtabChk.Rows(0)("TransactionType")
                        sFin_Period_Code = dtabChk.Rows(0)("Fin_Period_Code")
                        sFiscalPeriod = dtabChk.Rows(0)("FiscalPeriod")
                    End If
                    dtabChk = Nothing
                End If
            End With

        Catch ex As Exception

        End Try

    End Function
   
    ''' <summary>
    ''' Has two modes. With bAll True it opens its own transaction, deletes the detail lines, writes
    ''' a "Delete" audit row, deletes the header and commits. With bAll False it deletes only the
    ''' detail lines and leaves transaction control to the caller, which is how gf_SaveRecord uses
    ''' it during an update.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                          ByRef bAll As Boolean, _
                          ByRef sFormName As String) As Boolean


        Dim parFinCode As SqlClient.SqlParameter
        Dim strProcName As String
        Dim strEntityCode As String = ""
        Dim strEntity As String = ""
        Dim strOldTransactionType As String = ""
        Dim strOldPeriodCode As String = ""
        Dim strOldOldPeriod As String = ""

        Try
            ' An empty key deletes nothing and returns the Boolean default, False.
            If sFinCode = "" Then Exit Function

            If bAll = True Then
                Call gf_BeginTrans()
            End If

            parFinCode = New SqlClient.SqlParameter("@Fin_CF_SubGroup_Info_Code", SqlDbType.Int)
            parFinCode.Value = sFinCode

            'delete child records
            strProcName = "Finproc_Trx_CashFlow_SubgroupInfo_DetailDelete"
            ' Child lines are deleted first, before the header, so no detail row is left pointing
            ' at a missing header.
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcName, New SqlClient.SqlParameter() {parFinCode})

            If bAll = True Then

                'Audit Trial
                Call gf_RetrieveRecord(sFinCode, strEntityCode, strEntity, strOldTransactionType, strOldPeriodCode, strOldOldPeriod)
                Dim strFinYear As String = ""
                Dim strFinPeriod As String = ""
                Call gs_RetrieveFinancialYearNPeriod(strOldPeriodCode, strFinYear, strFinPeriod)

                If gf_AuditTrialInsert(sFormName, strOldTransactionType, "", "", "", "", "", "", _
                                            strEntity, "", "", strFinYear, strFinPeriod, "", "Delete", True, "") = False Then

                    ' If the audit row fails, the rollback also restores the detail lines deleted
                    ' above.
                    Call gf_RollbackTrans()
                    Exit Function
                End If

                'delete parent 
                strProcName = "Finproc_Trx_CashFlow_SubGroupInfo_MainDelete"
                ' The header is deleted last, inside the same transaction.
                Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcName, New SqlClient.SqlParameter() {parFinCode})
            End If

            If bAll = True Then
                Call gf_CommitTrans()
            End If

            Return True

        Catch ex As Exception

            ' Rolls back only when this call opened the transaction. In bAll False mode, the
            ' calling save's own handler rolls back.
            If bAll = True Then
                Call gf_RollbackTrans()
            End If
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False

        End Try

    End Function

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieve record from database for update purpose
    ''' </summary>
    ''' ---------------------------------------------------------------------------------------
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef lblPeriod As Label, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef cboType As DrateTix.FMerge_LookUp, _
                                        ByRef numAddAvrRate As DrateTix.FMerge_NumberBox, _
                                        ByRef numAddAvrCode As DrateTix.FMerge_TextBox, _
                                        ByRef numAddAvrDesc As DrateTix.FMerge_TextBox, _
                                        ByRef numClosingRate As DrateTix.FMerge_NumberBox, _
                                        ByRef numClosingCode As DrateTix.FMerge_TextBox, _
                                        ByRef numClosingDesc As DrateTix.FMerge_TextBox, _
                                        ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboVarCOACode As DrateTix.FMerge_LookUp) As Boolean
        ' Loads a saved record into the form. It reads the header, sets up the lookups and selects
        ' the saved keys in them, fills the average and closing currency fields, rebuilds the
        ' detail grid, and copies the saved lines into it.
        Dim strSQL As String
        Dim dstData As DataSet
        Dim i As Integer
        Try
            dstData = New DataSet

            strSQL = "SELECT EntityCode, TransactionType, Fin_Period_Code, " & _
                            "ISNULL(VarCOACode,0) AS VarCOACode FROM Trx_CashFlow_SubGroupInfo_Main WITH (NOLOCK) " & _
                            "WHERE Fin_CF_SubGroup_Info_Code = '" & sFinCode & "'"
            dstData = gf_ExecuteDataset(strSQL)
            With dstData
                If .Tables.Count > 0 Then

                    ' The lookups are set up before ReturnID runs, so each key is resolved against
                    ' the configured query.
                    Call gf_IntializeForm(cboEntity, lblPeriod, cboPeriod, cboType, cboVarCOACode)

                    Dim dtabChk As DataTable
                    dtabChk = .Tables(0)

                    If dtabChk.Rows.Count > 0 Then
                        Dim datRow As DataRow
                        datRow = dtabChk.Rows(0)

                        ' ReturnID takes the stored key value and the name of the key column to
                        ' match it against.
                        cboEntity.ReturnID(Trim(IsDBStrNull(datRow("EntityCode"))), "Fin_Entity_Main_Code")
                        cboType.ReturnID(Trim(IsDBStrNull(datRow("TransactionType"))), "ParameterID")
                        cboPeriod.ReturnID(Trim(IsDBStrNull(datRow("Fin_Period_Code"))), "Fin_Period_Code")
                        ' ISNULL in the query turns a missing variance account into 0, so the
                        ' lookup is asked to select key 0.
                        cboVarCOACode.ReturnID(Trim(IsDBStrNull(datRow("VarCOACode"))), "Fin_COA_Code")

                        'Change for Currency
                        Call gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
                        ' The closing-rate fields are filled the same way as the average ones.
                        ' Both calls depend on the entity and period selected just above.
                        Call gf_RetrieveCurrency(cboEntity, numClosingRate, numClosingCode, numClosingDesc, cboPeriod, "Closing")
                        datRow = Nothing
                    End If
                    dtabChk = Nothing
                End If
            End With

            'load to grid
            Call gf_Initializeform(dgvDetails)

            ' Lines come back in the order of their detail key. The sub-category comes from the
            ' account's own category and not from a stored value, and ISNULL turns missing values
            ' into 0 or an empty string.
            strSQL = "SELECT C.Fin_SubCategoryCode, C.Description AS SubCategory, B.Fin_COA_Code, COA_Code, " & _
                       "B.Description AS Level4, " & _
                       "ISNULL(TBAmount,0) AS TBAmount, ISNULL(Rate,0) AS Rate, " & _
                       "ISNULL(ManualRate,0) AS ManualRate, ISNULL(LocalValue,0) AS LocalValue, " & _
                       "ISNULL(A.Description,'') AS Description " & _
                               "FROM Trx_CashFlow_SubgroupInfo_Detail A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                                    "A.Fin_COA_Code = B.Fin_COA_Code " & _
                                    "INNER JOIN M_CashFlow_SubCategory C WITH (NOLOCK) ON B.Fin_SubCategoryCode = C.Fin_SubCategoryCode " & _
                                "WHERE Fin_CF_SubGroup_Info_Code = '" & sFinCode & "' " & _
                               "ORDER BY Fin_CF_SubGroup_Info_Detail_Code"

            ' The header dataset is disposed before the variable is reused for the detail query.
            dstData.Dispose()
            dstData = gf_NewExecuteDataset(strSQL)

            With dstData
                If .Tables.Count > 0 Then

                    Dim dtabDetail As DataTable
                    dtabDetail = .Tables(0)

                    If dtabDetail.Rows.Count > 0 Then

                        dgvDetails.Enabled = True

                        Dim datGridRow As DataGridViewRow
                        Dim datRow As DataRow


                        ' All rows are added at once, then filled by index so each grid row
                        ' matches the data row with the same index.
                        dgvDetails.Rows.Add(dtabDetail.Rows.Count)
                        For i = 0 To dtabDetail.Rows.Count - 1
                            datGridRow = dgvDetails.Rows(i)
                            datRow = dtabDetail.Rows(i)

                            datGridRow.Cells("CDSubCat").Value = datRow("SubCategory")
                            ' Value shows the name, and Tag holds the key that validation, totals
                            ' and saving rely on.
                            datGridRow.Cells("CDSubCat").Tag = datRow("Fin_SubCategoryCode")

                            ' The account cells are unlocked and shaded white, undoing the beige
                            ' lock that gf_Initializeform may have put on the first row.
                            datGridRow.Cells("AccCode").Style.BackColor = Color.White
                            datGridRow.Cells("AccCode").ReadOnly = False
                            datGridRow.Cells("AccCode").Value = datRow("COA_Code")
                            datGridRow.Cells("AccCode").Tag = datRow("Fin_COA_Code")

                            datGridRow.Cells("AccDesc").Style.BackColor = Color.White
                            datGridRow.Cells("AccDesc").ReadOnly = False
                            datGridRow.Cells("AccDesc").Value = datRow("Level4")
                            datGridRow.Cells("AccDesc").Tag = datRow("Fin_COA_Code")

                            ' FormatNumber with True passes −1 digits, which uses the regional
                            ' default number of decimals. LocalAmt below uses False, which gives 0
                            ' decimals.
                            datGridRow.Cells("Amount").Value = FormatNumber(datRow("TBAmount"), True)
                            datGridRow.Cells("Rate").Value = clsExtend.gf_NumBoxFormatNumber(datRow("Rate"))

                            datGridRow.Cells("ManualRate").Value = datRow("ManualRate")
                            ' Rate is editable only when ManualRate was saved as set. Otherwise it
                            ' is locked and shaded beige.
                            If datRow("ManualRate") = False Then
                                datGridRow.Cells("Rate").Style.BackColor = Color.Beige
                                datGridRow.Cells("Rate").ReadOnly = True
                            Else
                                datGridRow.Cells("Rate").Style.BackColor = Color.White
                                datGridRow.Cells("Rate").ReadOnly = False
                            End If

                            datGridRow.Cells("LocalAmt").Value = FormatNumber(datRow("LocalValue"), False)
                            datGridRow.Cells("LocalAmt").Style.BackColor = Color.Beige
                            datGridRow.Cells("LocalAmt").ReadOnly = True

                            datGridRow.Cells("Description").Style.BackColor = Color.White
                            datGridRow.Cells("Description").ReadOnly = False
                            datGridRow.Cells("Description").Value = datRow("Description")

                            datRow = Nothing
                        Next i
                        ' The grid is enabled while being filled and disabled at the end, so the
                        ' loaded lines cannot be edited straight away.
                        dgvDetails.ClearSelection()
                        dgvDetails.Enabled = False
                    End If
                    dtabDetail = Nothing
                End If
            End With

            ' Returns True even when no header row matched the key.
            Return True
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A save asks for save rights on the "CashFlowTrans" form for the current user group, and
    ''' anything else asks for delete rights. The handler is called with False, and a failure
    ''' returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("CashFlowTrans", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("CashFlowTrans", UserGroupId)
            End If
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    ''' check user access right for batch processing
    ''' </summary>
    ''' ---------------------------------------------------------------------------------------
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        ' Checks process rights on the same "CashFlowTrans" form for the current user group, and
        ' returns False if the check throws.
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("CashFlowTrans", UserGroupId)

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
#End Region
End Class
