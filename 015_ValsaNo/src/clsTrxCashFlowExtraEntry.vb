' Records and edits extra cash-flow entries for one entity and one period: a header row plus six
' detail grids, covering movement, transfer in/out and manual forex, each in a group and an entity
' variant. The public gf_IntializeForm builds the grid columns, loads the summary list of saved
' headers and sets up the entity and period lookups; cell clicks go to the per-grid lookup
' methods, which attach a lookup list or number box editor to the clicked column. Before saving,
' the long gf_Validate overload checks the header, duplicates, which grids hold data, every filled
' row, the year lock and the record lock; gf_SaveRecord then writes the header and every grid in
' one transaction, deleting the old detail rows first on an edit. gf_RetrieveRecord rebuilds the
' grids and refills them from the database. These methods share the column Names set in
' gf_Initializeform, and a lookup cell keeps the database key in its Tag and the shown text in its
' Value.
Option Strict Off
Option Explicit On

Imports DrateTix
Imports FMergeBusiness.clsCOA_LevelFour
Imports FMergeBusiness.clsTransaction
Imports DrateTix.clsGlobal
Imports DrateTix.clsExtend
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports System.Windows.Forms

Imports System.Resources
Imports Microsoft.Office.Interop

''' <summary>
''' Builds on clsData, whose parameterless members are overridden below with empty bodies. Option
''' Strict Off lets this class hand Object cell values and Tags directly to String, Integer and
''' Boolean targets, converting at run time, so a value that cannot convert raises an exception
''' inside the calling method's Try block.
''' </summary>
Public Class clsTrxCashFlowExtraEntry
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Account helper used by gf_GetChartOfAccDesc to fetch a level-four account row from the key
    ''' stored in a selected cell's Tag.
    ''' </summary>
    Private pclsCOA_LevelFour As New FMergeBusiness.clsCOA_LevelFour
    ''' <summary>
    ''' Copied from clsData.CashFlowTransactionYearType each time the entity and period lookups are
    ''' set up, then shown as the period label text.
    ''' </summary>
    Public pCashFlowTransactionYearType As String


    ''' <summary>
    ''' The five parameterless overrides have empty bodies, so each returns its type's default
    ''' (False for the Boolean ones, Nothing for the DataSet); the form's work goes through the
    ''' overloads below that take its controls as arguments.
    ''' </summary>
    Public Overloads Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overloads Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overloads Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_Validate() As Boolean

    End Function



    ''' <summary>
    ''' Prepares the whole screen in a fixed order: rebuild the six detail grids, load and filter
    ''' the summary grid, then configure the entity and period lookups. Rebuilding clears the grids'
    ''' rows and columns, so calling this again also discards anything typed into them.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                                           ByRef dgvCFMovGroup As FMerge_DataGridViewEntry, _
                                                           ByRef dgvCFMovEntity As FMerge_DataGridViewEntry, _
                                                           ByRef dgvCFTrfInOutGroup As FMerge_DataGridViewEntry, _
                                                           ByRef dgvCFTrfInOutEntity As FMerge_DataGridViewEntry, _
                                                       ByRef dgvManualForexGroup As FMerge_DataGridViewEntry, _
                                                       ByRef dgvManualForexEntity As FMerge_DataGridViewEntry, _
                                                           ByRef cboEntity As FMerge_LookUp, _
                                                           ByRef lblPeriod As Label, _
                                                           ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            Dim strSQL As String
            Dim dsCommon As New DataSet
            'initialize detail grid 

            gf_Initializeform(dgvCFMovGroup, dgvCFMovEntity, dgvCFTrfInOutGroup, dgvCFTrfInOutEntity, dgvManualForexGroup, dgvManualForexEntity)

            ' Lists every saved header of the current group whose period belongs to the current
            ' fiscal year, joining period to year for that filter. CAST(FiscalPeriod AS INT) sorts
            ' periods by number, so period 10 follows 9 instead of following 1 as a text sort
            ' would; within one period rows are ordered by entity description.
            strSQL = "SELECT Fin_CashFlow_Extra_Import_Code, A.EntityCode, B.Description, A.Fin_Period_Code, FiscalPeriod " & _
                     "FROM Trx_CashFlow_Extra_Import_Main A WITH (NOLOCK) " & _
                     "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                     "     A.EntityCode = B.Fin_Entity_Main_Code " & _
                     "     INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code " & _
                     "     INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code " & _
                     "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND FiscalYear = '" & FMergeBusiness.clsData.CurrentYear & "' " & _
                     "ORDER BY CAST(FiscalPeriod AS INT), Description"

            dsCommon = clsConnection.gf_ExecuteDataset(strSQL)
            With dgvSummary.dgvData
                ' Tables(0) is read without checking Tables.Count, so a result with no table
                ' raises an exception that is reported by the handler below.
                .DataSource = dsCommon.Tables(0)
                .Refresh()
                ' The key columns are hidden, not removed, so every summary row still carries the
                ' record, entity and period keys in its underlying DataRow.
                .Columns("Fin_CashFlow_Extra_Import_Code").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("Fin_Period_Code").Visible = False
                ' Description and FiscalPeriod stay visible under friendlier headings; their field
                ' names are unchanged for filtering.
                .Columns("Description").HeaderText = "Entity"
                .Columns("FiscalPeriod").HeaderText = "Period"
            End With


            ' The filter box is ticked to match the period filter applied just below, so the
            ' summary opens showing the current period's records.
            dgvSummary.chkFilterBy.Checked = True
            ' DataSource was set to the DataTable itself, so this assignment recovers it;
            ' filtering its DefaultView hides other periods without a second query. With
            ' CurrentPeriod 3 the filter reads "FiscalPeriod = 3", the value concatenated without
            ' quotes.
            Dim dt As DataTable = dgvSummary.dgvData.DataSource
            dt.DefaultView.RowFilter = "FiscalPeriod = " & FMergeBusiness.clsData.CurrentPeriod & ""
            ' Reassigning the same table keeps the grid bound after the filter change.
            dgvSummary.dgvData.DataSource = dt

            ' Lookup setup runs last, after the grids and summary exist; the private overload also
            ' refreshes pCashFlowTransactionYearType.
            gf_IntializeForm(cboEntity, lblPeriod, cboPeriod)
        Catch ex As Exception
            ' Any failure is reported through gclsError and the function leaves with its default
            ' False.
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Gives each of the six detail grids a fresh column set. The Name given to each column
    ''' ("CDSubCat", "DrAccCode", "SubCategoryCode" and so on) is what validation, saving and
    ''' loading look up, so renaming one here needs the same change in all of them. Lookup columns
    ''' carry in their Tag the key field name passed to AddLookupData; number and check box columns
    ''' carry none. Group grids hold the base fields only; the entity movement and transfer grids
    ''' add exchange rate, manual rate flag, local amount, equity rate and manual equity flag.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvCFMovGroup As FMerge_DataGridViewEntry, _
                                      ByRef dgvCFMovEntity As FMerge_DataGridViewEntry, _
                                      ByRef dgvCFTrfInOutGroup As FMerge_DataGridViewEntry, _
                                      ByRef dgvCFTrfInOutEntity As FMerge_DataGridViewEntry, _
                                      ByRef dgvManualForexGroup As FMerge_DataGridViewEntry, _
                                      ByRef dgvManualForexEntity As FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvCFMovGroup
                ' Rows are cleared before columns; this also empties rows loaded earlier, which
                ' gf_RetrieveRecord depends on before it appends freshly read rows by index.
                .Rows.Clear()
                .Columns.Clear()

                ' Columns are inserted at explicit positions because the lookup handlers and
                ' gf_GetChartOfAccDesc choose behaviour by column index as well as by Name.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "CF Sub-Cate"
                .Columns(0).Name = "CDSubCat"
                .Columns(0).Tag = "Fin_SubCategoryCode"
                ' Width is the header length times a fixed factor: "CF Sub-Cate" has 11
                ' characters, so this column becomes 11 × 360 = 3960 pixels; the following columns
                ' use different factors.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 360

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Header"
                .Columns(1).Tag = "Fin_HeaderCode"
                .Columns(1).Name = "Header"
                ' "Header" has 6 characters, giving 6 × 54 = 324 pixels.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 54
                ' Header, TransDesc and Amount start read-only and beige;
                ' gs_RetrieveRecord_CFMovDataGrid unlocks and whitens these cells row by row for
                ' records loaded from the database.
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Transaction Description"
                .Columns(2).Tag = "Fin_TransactionHeaderCode"
                .Columns(2).Name = "TransDesc"
                ' "Transaction Description" has 23 characters, giving 23 × 21 = 483 pixels.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 21
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Cash Inflow/(Outflow)"
                .Columns(3).Name = "Amount"
                ' "Cash Inflow/(Outflow)" has 21 characters, giving 21 × 8 = 168 pixels.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 8
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige
            End With
            ' Same first four columns as the group grid, then rate, local amount and equity
            ' columns. Every column except the sub-category lookup starts read-only, the two check
            ' boxes included, until the load routine unlocks the relevant cells per row.
            With dgvCFMovEntity
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "CF Sub-Cate"
                .Columns(0).Name = "CDSubCat"
                .Columns(0).Tag = "Fin_SubCategoryCode"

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
                ' The heading has an extra space compared with the group grid, but the Name
                ' "Amount" is the same, and validation, saving and loading read the column by that
                ' Name.
                .Columns(3).HeaderText = "Cash Inflow/ (Outflow)"
                .Columns(3).Name = "Amount"
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Exchange Rate"
                .Columns(4).Name = "Rate"
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige

                ' Check box column: saving converts its Value with CBool, while validation tests
                ' it directly in an If.
                .Columns.Insert(5, New DataGridViewCheckBoxColumn)
                .Columns(5).HeaderText = "Manual Rate"
                .Columns(5).Name = "ManualRate"
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Local Amount"
                .Columns(6).Name = "LocalAmount"
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige
                .Columns(6).ReadOnly = True


                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Equity Rate"
                .Columns(7).Name = "EquityRate"
                .Columns(7).ReadOnly = True
                .Columns(7).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(8, New DataGridViewCheckBoxColumn)
                .Columns(8).HeaderText = "Manual Equity Rate"
                .Columns(8).Name = "ManualEquityRate"
                .Columns(8).ReadOnly = True

                ' Widths here are fixed pixel values set after all nine columns exist, since
                ' Columns(8) cannot be indexed before it is inserted.
                .Columns(0).Width = 140
                .Columns(1).Width = 140
                .Columns(2).Width = 140
                .Columns(3).Width = 110
                .Columns(4).Width = 100
                .Columns(5).Width = 60
                .Columns(6).Width = 110
                .Columns(7).Width = 100
                .Columns(8).Width = 70
            End With
            ' Each debit and credit account has a code column and a description column sharing the
            ' Tag "Fin_COA_Code", so either cell opens the same account lookup and
            ' gf_GetChartOfAccDesc fills the partner cell. Positions matter: codes at 0 and 2,
            ' descriptions at 1 and 3.
            With dgvCFTrfInOutGroup
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Dr Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Name = "DrAccCode"
                ' "Dr Account Code" has 15 characters, so 15 × 16 = 240 pixels; the next columns
                ' apply factors 30, 18, 21 and 15 to their own headings, giving 450, 270, 315 and
                ' 90 pixels.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 16

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Dr Account Desc"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "DrAccDesc"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 30

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Cr Account Code"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Name = "CrAccCode"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 18

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Cr Account Desc"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Name = "CrAccDesc"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 21

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Amount"
                .Columns(4).Name = "Amount"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 15
            End With
            ' Unlike the entity movement grid, the account, amount and check box columns here
            ' start editable; only Rate, LocalAmount and EquityRate begin read-only until a loaded
            ' row's manual flags unlock them.
            With dgvCFTrfInOutEntity
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Dr Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Name = "DrAccCode"

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Dr Account Desc"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "DrAccDesc"

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Cr Account Code"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Name = "CrAccCode"

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Cr Account Desc"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Name = "CrAccDesc"

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Amount"
                .Columns(4).Name = "Amount"

                ' Rate is read-only at first; gs_RetrieveRecord_CFTrfDataGrid makes it editable
                ' per row only when the stored ManualRate is True.
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Exchange Rate"
                .Columns(5).Name = "Rate"
                .Columns(5).DefaultCellStyle.BackColor = Color.Beige
                .Columns(5).ReadOnly = True

                ' This check box is editable from the start, unlike the matching column in the
                ' entity movement grid.
                .Columns.Insert(6, New DataGridViewCheckBoxColumn)
                .Columns(6).HeaderText = "Manual Rate"
                .Columns(6).Name = "ManualRate"

                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Local Amount"
                .Columns(7).Name = "LocalAmount"
                .Columns(7).DefaultCellStyle.BackColor = Color.Beige
                .Columns(7).ReadOnly = True

                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "Equity Rate"
                .Columns(8).Name = "EquityRate"
                .Columns(8).ReadOnly = True
                .Columns(8).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(9, New DataGridViewCheckBoxColumn)
                .Columns(9).HeaderText = "Manual Equity Rate"
                .Columns(9).Name = "ManualEquityRate"

                .Columns(0).Width = 90
                .Columns(1).Width = 150
                .Columns(2).Width = 90
                .Columns(3).Width = 150
                .Columns(4).Width = 100
                .Columns(5).Width = 90
                .Columns(6).Width = 60
                .Columns(7).Width = 90
                .Columns(8).Width = 70
                .Columns(9).Width = 70
            End With


            ' The two manual forex grids share one layout. The code and description columns both
            ' carry the Tag "Fin_SubCategoryCode", and gf_GetSubCategoryDesc keeps them paired;
            ' there are no rate columns and no column starts read-only.
            With dgvManualForexGroup
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Sub Category Code"
                .Columns(0).Tag = "Fin_SubCategoryCode"
                .Columns(0).Name = "SubCategoryCode"

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Sub Category Description"
                .Columns(1).Tag = "Fin_SubCategoryCode"
                .Columns(1).Name = "SubCategory"

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Adj Amount"
                .Columns(2).Name = "Amount"

                ' EffectPosting1 and EffectPosting2 are saved through CBool as the
                ' EffectPostingOne and EffectPostingTwo bit parameters.
                .Columns.Insert(3, New DataGridViewCheckBoxColumn)
                .Columns(3).HeaderText = "Forex Effect Posting 1"
                .Columns(3).Name = "EffectPosting1"

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Local Adj Amount"
                .Columns(4).Name = "LocalAmount"

                .Columns.Insert(5, New DataGridViewCheckBoxColumn)
                .Columns(5).HeaderText = "Forex Effect Posting 2"
                .Columns(5).Name = "EffectPosting2"

                .Columns(0).Width = 130
                .Columns(1).Width = 270
                .Columns(2).Width = 130
                .Columns(3).Width = 120
                .Columns(4).Width = 130
                .Columns(5).Width = 120


            End With


            ' Identical to the group layout; the group and entity variants differ only in the
            ' stored procedure that saves them and the table they are loaded from.
            With dgvManualForexEntity
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Sub Category Code"
                .Columns(0).Tag = "Fin_SubCategoryCode"
                .Columns(0).Name = "SubCategoryCode"

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Sub Category Description"
                .Columns(1).Tag = "Fin_SubCategoryCode"
                .Columns(1).Name = "SubCategory"

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Adj Amount"
                .Columns(2).Name = "Amount"

                .Columns.Insert(3, New DataGridViewCheckBoxColumn)
                .Columns(3).HeaderText = "Forex Effect Posting 1"
                .Columns(3).Name = "EffectPosting1"

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Local Adj Amount"
                .Columns(4).Name = "LocalAmount"

                .Columns.Insert(5, New DataGridViewCheckBoxColumn)
                .Columns(5).HeaderText = "Forex Effect Posting 2"
                .Columns(5).Name = "EffectPosting2"

                .Columns(0).Width = 130
                .Columns(1).Width = 270
                .Columns(2).Width = 130
                .Columns(3).Width = 120
                .Columns(4).Width = 130
                .Columns(5).Width = 120
            End With


        Catch ex As Exception
            ' Errors are reported through gclsError; columns built before the failure stay in
            ' place.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Points the entity lookup at entities that appear in Trx_Entity_History for the current
    ''' group, fills the period lookup and shows the year type on lblPeriod. The lookup's
    ''' ReturnValue "Description" makes it display the entity name, while other methods read the key
    ''' with cboEntity.Text("Fin_Entity_Main_Code").
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, _
                                                               ByRef lblPeriod As Label, _
                                                               ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            pCashFlowTransactionYearType = FMergeBusiness.clsData.CashFlowTransactionYearType
            With cboEntity
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' The query is given in three parts, select, where and order; ISNULL turns a
                ' missing sub-group into an empty string.
                .SetQuerry = "SELECT A.Fin_Entity_Main_Code, B.Description, " & _
                                         "ISNULL(B.SubGroup_Code,'') AS SubGroup_Code " & _
                                         "FROM Trx_Entity_History A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                                         "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code"
                ' GROUP BY collapses the several history rows an entity may have into one entry
                ' per entity, description and sub-group.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' GROUP BY A.FIn_Entity_Main_Code, B.Description, SubGroup_Code"
                .OrderBy = "ORDER BY B.Description"
                .ReturnValue = "Description"
            End With
            ' Period choices come from clsExtended.gf_retrieveCashFlowLookUpPeriod, given the
            ' period lookup and an empty string.
            clsExtended.gf_retrieveCashFlowLookUpPeriod(cboPeriod, "")
            ' The label shows the year type just copied into pCashFlowTransactionYearType.
            lblPeriod.Text = pCashFlowTransactionYearType
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Called with the index of the clicked column in a movement grid and chooses which editor to
    ''' attach. sHeader and sFinSubCategoryCode are the Tags of that row's Header and CDSubCat
    ''' cells, so the transaction description list can be narrowed to the chosen pair; other columns
    ''' ignore them. Columns with no case here, such as the check boxes and LocalAmount, get no
    ''' editor.
    ''' </summary>
    Public Overloads Sub gf_MovementDatagridLookupColumn(ByRef dgCommon As FMerge_DataGridViewEntry, _
                                                      ByRef intClickColumn As Integer, ByRef sHeader As String, ByRef sFinSubCategoryCode As String)
        Try

            Dim strSQL As String = ""
            Dim strConditon As String = ""
            Dim strReturnValue As String
            Select Case intClickColumn
                Case 0
                    ' Sub-category list: sub-categories under main categories coded 2, 3, 4 and 5
                    ' of the current group, the same filter used by the manual forex lookup and by
                    ' gf_GetSubCategoryDesc.
                    strSQL = "SELECT Fin_SubCategoryCode, SubCategoryCode AS Code, B.Description " & _
                              "FROM M_CashFlow_MainCategory A WITH (NOLOCK) " & _
                              "INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                              "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode"
                    strConditon = "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                  "MainCategoryCode IN (2,3,4,5) " & _
                                  "ORDER BY SubCategoryCode"
                    strReturnValue = "Description"
                    ' The clicked column's Tag, here "Fin_SubCategoryCode", is passed as the first
                    ' argument and matches the first field the query selects.
                    dgCommon.AddLookupData(dgCommon.Columns(intClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, strSQL, strConditon, strReturnValue, "", "", "", True)
                Case 1
                    ' The header list excludes the header whose key Fin_HeaderCode is 2.
                    strSQL = "SELECT Fin_HeaderCode, HeaderCode AS Code, Description FROM M_CashFlow_Header WITH (NOLOCK)"
                    strConditon = "WHERE Fin_HeaderCode <> 2"
                    strReturnValue = "Description"
                    dgCommon.AddLookupData(dgCommon.Columns(intClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, strSQL, strConditon, strReturnValue, "", "", "", True)
                Case 2
                    ' Transaction descriptions come through the header-detail link table,
                    ' restricted to the current group, the header and sub-category already chosen
                    ' on the row, and entries whose Show flag is 'True'. If either Tag is still
                    ' empty the condition compares with an empty string.
                    strSQL = "SELECT A.Fin_TransactionHeaderCode, TransactionHeaderCode AS Code, Description " & _
                             "FROM M_CashFlow_TransactionHeader A WITH (NOLOCK) " & _
                             "INNER JOIN      M_CashFlow_TransactionHeaderDetail B WITH (NOLOCK) ON " & _
                             "     A.Fin_TransactionHeaderCode = B.Fin_TransactionHeaderCode"
                    ' pf_EscapeQuote doubles single quotes in both Tag values because they sit
                    ' inside quoted literals in the SQL text; a value a'b becomes 'a''b'.
                    strConditon = "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND Fin_HeaderCode='" & pf_EscapeQuote(sHeader) & _
                                  "' AND       Show='True' AND Fin_SubCategoryCode = '" & pf_EscapeQuote(sFinSubCategoryCode) & "' "
                    strReturnValue = "Description"
                    dgCommon.AddLookupData(dgCommon.Columns(intClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, strSQL, strConditon, strReturnValue, "", "ObreRix", "M_TransactionHeader", True)

                Case 3
                    ' Column 3 is Amount in both movement grids.
                    dgCommon.AddNumberBox(True, 0, 0)

                ' In the entity movement grid columns 4 and 7 are Rate and EquityRate, and both
                ' get a number box with the same arguments the transfer grids use for their rate
                ' columns. The group grid has no column past 3, so this case applies to the entity
                ' grid alone.
                Case 4, 7
                    dgCommon.AddNumberBox(False, 13, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Indices follow the transfer layout: 0 to 3 are the debit and credit code and description
    ''' lookups, 4 is Amount, and 5 and 8 are Rate and EquityRate in the entity grid. Columns 6, 7
    ''' and 9, the manual flags and local amount, get nothing here.
    ''' </summary>
    Public Overloads Sub gf_TransferDatagridLookupColumn(ByRef dgCommon As FMerge_DataGridViewEntry, _
                                                         ByRef intClickColumn As Integer)
        Try
            Select Case intClickColumn
                ' All four account columns share one lookup routine, which varies only the field
                ' shown.
                Case 0, 1, 2, 3
                    Call gf_TransferDatagridLookupColumnDetail(dgCommon, intClickColumn)
                Case 4
                    ' Amount gets a number box with different arguments from the movement grids'
                    ' Amount column.
                    dgCommon.AddNumberBox(False, 0, 0)
                Case 5, 8
                    ' Rate and EquityRate exist only in the entity transfer grid; in the group
                    ' grid no column reaches these indices.
                    dgCommon.AddNumberBox(False, 13, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' All four account columns share one query: the level-four accounts of the current group whose
    ''' level-one parent has Type 'BS', ordered by COA_Code. Only the field shown in the cell
    ''' differs.
    ''' </summary>
    Private Sub gf_TransferDatagridLookupColumnDetail(ByRef dgCommon As FMerge_DataGridViewEntry, _
                                                         ByRef intClickColumn As Integer)
        Try

            Dim strSQL As String = ""
            Dim strConditon As String = ""
            Dim strReturnValue As String
            Select Case intClickColumn

                Case 0, 1, 2, 3
                    strSQL = "SELECT Fin_COA_Code, COA_Code AS Code, A.Description " & _
                             "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                             "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                             "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                             "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON " & _
                             "     B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                             "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "

                    strConditon = "WHERE A.GroupCode='" & FMergeBusiness.clsData.GroupId & _
                        "' AND D.Type='BS' ORDER BY COA_Code"
                    ' Columns 0 and 2 are DrAccCode and CrAccCode, so they display the account
                    ' code; 1 and 3 display the description.
                    If intClickColumn = 0 Or intClickColumn = 2 Then
                        strReturnValue = "Code"
                    Else
                        strReturnValue = "Description"
                    End If
                    ' Every account column's Tag is "Fin_COA_Code", matching the first field of
                    ' the query.
                    dgCommon.AddLookupData(dgCommon.Columns(intClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, strSQL, strConditon, strReturnValue, "", "ObreRix", "M_COA_LevelFour", True)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Completes the other half of a debit or credit pair after one cell has received a lookup
    ''' value. The first selected cell's Tag holds the Fin_COA_Code; the account is fetched through
    ''' pclsCOA_LevelFour, and its key and text are written into the neighbouring cell of the same
    ''' row. For iCol 2 (CrAccCode) the target is column 3 and gets the description; for iCol 3 the
    ''' target is column 2 and gets the code. An empty Tag, a missing account or another column
    ''' index leaves the row unchanged.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByVal dgvDetails As FMerge_DataGridViewEntry, ByVal iCol As Integer)
        Dim dsChartOfAcc As New DataSet
        Dim iColIndex As Integer
        Dim strChartOfAccCode As String
        Dim dtblChartOfAcc As DataTable
        Try
            'get col index
            If IsDBStrNull(dgvDetails.SelectedCells(0).Tag) > "" Then
                ' Looks up the account by the key in the selected cell's Tag; only the first row
                ' of the first returned table is used below.
                dsChartOfAcc = pclsCOA_LevelFour.gf_RetrieveRecord(dgvDetails.SelectedCells(0).Tag, "All")

                With dsChartOfAcc
                    If .Tables.Count > 0 Then
                        dtblChartOfAcc = .Tables(0)
                        If dtblChartOfAcc.Rows.Count > 0 Then
                            ' The index moves right by one from a code column or left by one from
                            ' a description column; both cells of the pair end up with the same
                            ' Fin_COA_Code as Tag.
                            iColIndex = iCol
                            Select Case iCol
                                Case 0, 2
                                    iColIndex += 1
                                    ' From a code column the description goes into the description
                                    ' cell next to it.
                                    dgvDetails(iColIndex, dgvDetails.SelectedCells(0).RowIndex).Tag = dtblChartOfAcc.Rows(0).Item("Fin_COA_Code")
                                    dgvDetails(iColIndex, dgvDetails.SelectedCells(0).RowIndex).Value = dtblChartOfAcc.Rows(0).Item("Description")
                                Case 1, 3
                                    iColIndex -= 1
                                    dgvDetails(iColIndex, dgvDetails.SelectedCells(0).RowIndex).Tag = dtblChartOfAcc.Rows(0).Item("Fin_COA_Code")
                                    ' From a description column the account code goes into the
                                    ' code cell before it.
                                    dgvDetails(iColIndex, dgvDetails.SelectedCells(0).RowIndex).Value = dtblChartOfAcc.Rows(0).Item("COA_Code")
                            End Select
                        End If
                        dtblChartOfAcc = Nothing
                    End If
                End With
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Exit Sub
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Manual forex columns 0 and 1 open the sub-category lookup, 2 and 4 (Amount and LocalAmount)
    ''' get a number box, and the check boxes at 3 and 5 get no editor.
    ''' </summary>
    Public Sub gf_ManualForexDatagridLookupColumn(ByRef dgCommon As FMerge_DataGridViewEntry, _
                                                         ByRef intClickColumn As Integer)
        Try
            Select Case intClickColumn
                Case 0, 1
                    Call gf_ManualForexDatagridLookupColumnDetail(dgCommon, intClickColumn)
                Case 2, 4
                    ' Both amount columns get the same number box arguments as the movement grids'
                    ' Amount column.
                    dgCommon.AddNumberBox(True, 0, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same sub-category query as the movement grids, limited to main categories 2 to 5;
    ''' column 0 shows the sub-category code and column 1 its description, the pairing
    ''' gf_GetSubCategoryDesc completes.
    ''' </summary>
    Private Sub gf_ManualForexDatagridLookupColumnDetail(ByRef dgCommon As FMerge_DataGridViewEntry, _
                                                         ByRef intClickColumn As Integer)
        Try

            Dim strSQL As String = ""
            Dim strConditon As String = ""
            Dim strReturnValue As String
            Select Case intClickColumn
                Case 0, 1
                    strSQL = "SELECT Fin_SubCategoryCode, SubCategoryCode AS Code, B.Description " & _
                              "FROM M_CashFlow_MainCategory A WITH (NOLOCK) " & _
                              "INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                              "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode"
                    strConditon = "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                  "MainCategoryCode IN (2,3,4,5) " & _
                                  "ORDER BY SubCategoryCode"
                    strReturnValue = "Description"
                    ' Column 0 is SubCategoryCode, so it displays the code; column 1 displays the
                    ' description.
                    If intClickColumn = 0 Or intClickColumn = 2 Then
                        strReturnValue = "Code"
                    Else
                        strReturnValue = "Description"
                    End If
                    dgCommon.AddLookupData(dgCommon.Columns(intClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, strSQL, strConditon, strReturnValue, "", "ObreRix", "M_SubCategory", True)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of gf_GetChartOfAccDesc for the manual forex grids. The first selected cell's
    ''' Tag is the Fin_SubCategoryCode; it is checked against the same main-category filter, so a
    ''' sub-category outside main categories 2 to 5 returns no row and nothing is filled. From
    ''' column 0 the description goes to column 1; from column 1 the code goes to column 0, and both
    ''' cells get the key as Tag.
    ''' </summary>
    Public Sub gf_GetSubCategoryDesc(ByVal dgvDetails As FMerge_DataGridViewEntry, ByVal iCol As Integer)
        Dim dsSub As New DataSet
        Dim iColIndex As Integer
        Dim strSQL As String
        Dim dtblSub As DataTable
        Try
            'get col index
            If IsDBStrNull(dgvDetails.SelectedCells(0).Tag) > "" Then

                ' The group id is concatenated, while the sub-category key is bound as
                ' @Fin_SubCategoryCode.
                strSQL = "SELECT Fin_SubCategoryCode, SubCategoryCode AS Code, B.Description " & _
                              "FROM M_CashFlow_MainCategory A WITH (NOLOCK) " & _
                              "INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                              "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode " & _
                              "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                              "MainCategoryCode IN (2,3,4,5) AND " & _
                              "      Fin_SubCategoryCode = @Fin_SubCategoryCode"

                ' The key from the selected cell's Tag is sent as an NVarChar parameter through
                ' pf_ExecuteDataset.
                dsSub = pf_ExecuteDataset(strSQL, New SqlParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar) With {.Value = IsDBStrNull(dgvDetails.SelectedCells(0).Tag)})
                With dsSub
                    If .Tables.Count > 0 Then
                        dtblSub = .Tables(0)
                        ' With no matching row, neither cell is changed.
                        If dtblSub.Rows.Count > 0 Then
                            iColIndex = iCol
                            Select Case iCol
                                Case 0
                                    iColIndex += 1
                                    dgvDetails(iColIndex, dgvDetails.SelectedCells(0).RowIndex).Tag = dtblSub.Rows(0).Item("Fin_SubCategoryCode")
                                    dgvDetails(iColIndex, dgvDetails.SelectedCells(0).RowIndex).Value = dtblSub.Rows(0).Item("Description")
                                Case 1
                                    iColIndex -= 1
                                    dgvDetails(iColIndex, dgvDetails.SelectedCells(0).RowIndex).Tag = dtblSub.Rows(0).Item("Fin_SubCategoryCode")
                                    dgvDetails(iColIndex, dgvDetails.SelectedCells(0).RowIndex).Value = dtblSub.Rows(0).Item("Code")
                            End Select
                        End If
                        dtblSub = Nothing

                    End If
                End With
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Exit Sub
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Sums one named column over every row of a grid into txtTotal, using the box's own Text as
    ''' the running total: it starts at 0 and each row adds IsDBNumberNull of the cell value to CDbl
    ''' of the current text. With Amount cells 100, 40 and 25.5 the text passes through 100 and 140
    ''' to 165.5. On an error the box keeps the partial total reached so far.
    ''' </summary>
    Public Sub gs_Compute_TxtTotal(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef sColumnName As String, ByRef txtTotal As FMerge_NumberBox)
        Dim i As Integer
        Try
            ' Resetting first makes the method safe to call repeatedly after each edit without
            ' carrying an old total forward.
            txtTotal.Text = 0
            With dgvDetails
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Each step converts the text back to Double, so the total relies on the
                        ' number-to-text conversion round-tripping in the current culture.
                        txtTotal.Text = CDbl(txtTotal.Text) + IsDBNumberNull(.Rows(i).Cells(sColumnName).Value)
                    Next
                End If
            End With
            ' The finished total is reformatted for display only after the loop, so intermediate
            ' values stay plain numbers that CDbl can read.
            txtTotal.Text = FormatNumber(txtTotal.Text, False)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Full pre-save check in stages that stop at the first failure: entity and period are present,
    ''' no other record has the same entity and period, the grids hold data allowed for this entity,
    ''' every filled row is complete and its rates valid, the year is not locked and, on an edit,
    ''' the stored record's period is not locked. sFinCode is empty for a new record and the record
    ''' key for an edit. Returns True only when every stage passes.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                             ByRef sFinCode As String, _
                                             ByRef cboEntity As FMerge_LookUp, _
                                             ByRef cboPeriod As FMerge_LookUp, _
                                             ByRef tabCashFlowExtra As TabControl, _
                                             ByRef dgvCFMovGroup As FMerge_DataGridViewEntry, _
                                             ByRef lblCFMovGroup As Label, _
                                             ByRef dgvCFMovEntity As FMerge_DataGridViewEntry, _
                                             ByRef lblCFMovEntity As Label, _
                                             ByRef dgvCFTrfInOutGroup As FMerge_DataGridViewEntry, _
                                             ByRef lblCFTrfInOutGroup As Label, _
                                             ByRef dgvCFTrfInOutEntity As FMerge_DataGridViewEntry, _
                                             ByRef lblCFTrfInOutEntity As Label, _
                                             ByRef dgvManualForexGroup As FMerge_DataGridViewEntry, _
                                             ByRef lblManualForexGroup As Label, _
                                             ByRef dgvManualForexEntity As FMerge_DataGridViewEntry, _
                                             ByRef lblManualForexEntity As Label) As Boolean
        Try
            Dim strSQL As String
            Dim dsCommon As New DataSet
            Dim intErrCount As Integer
            Dim iErrCFMovGroup As Integer
            Dim iErrCFMovEntity As Integer
            Dim iErrCFTrfInOutGroup As Integer
            Dim iErrCFTrfInOutEntity As Integer
            Dim iErrManualForexGroup As Integer
            Dim iErrManualForexEntity As Integer


            ' Clears error marks left by an earlier attempt before any stage sets new ones.
            ErrorProvider.Clear()
            dsCommon = New DataSet

            'validate current view 
            If gf_Validate(ErrorProvider, cboEntity, cboPeriod) = False Then
                ' Leaving here returns the default False; the called overload has already marked
                ' the blank control.
                Exit Function
            End If

            'check for a duplicate record of the same entity and period
            strSQL = "SELECT Fin_CashFlow_Extra_Import_Code " & _
                     "FROM Trx_CashFlow_Extra_Import_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND EntityCode = @EntityCode AND " & _
                     "      Fin_Period_Code = @Fin_Period_Code"
            ' On an edit the record's own row is excluded, so saving it again with an unchanged
            ' entity and period is not reported as a duplicate. The @FinCode parameter is added in
            ' both cases; when the text does not reference it, it does not affect the result.
            If sFinCode <> "" Then
                strSQL = strSQL & " AND Fin_CashFlow_Extra_Import_Code <> @FinCode"
            End If
            ' Text("Fin_Entity_Main_Code") and Text("Fin_Period_Code") read the key fields of the
            ' chosen lookup rows, while plain Text is the displayed value.
            dsCommon = pf_ExecuteDataset(strSQL, _
                                         New SqlParameter("@EntityCode", SqlDbType.NVarChar) With {.Value = cboEntity.Text("Fin_Entity_Main_Code")}, _
                                         New SqlParameter("@Fin_Period_Code", SqlDbType.NVarChar) With {.Value = cboPeriod.Text("Fin_Period_Code")}, _
                                         New SqlParameter("@FinCode", SqlDbType.NVarChar) With {.Value = sFinCode})
            With dsCommon
                If .Tables.Count > 0 Then
                    Dim dtblRecord As DataTable = .Tables(0)
                    If dtblRecord.Rows.Count > 0 Then
                        ' Any matching row counts as a duplicate; the same message goes on both
                        ' controls and validation stops.
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                        ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                        Return False
                    End If
                    dtblRecord = Nothing
                End If
            End With
            dsCommon = Nothing

            'validate all datagrids
            If Not gf_Validate(dgvCFMovGroup, dgvCFMovEntity, dgvCFTrfInOutGroup, dgvCFTrfInOutEntity, ErrorProvider, cboEntity, _
                                cboPeriod, dgvManualForexGroup, dgvManualForexEntity) Then
                Return False
            End If
            ' The per-grid error counts are reset here because the row validators add to them
            ' through ByRef.
            iErrCFMovGroup = 0
            iErrCFMovEntity = 0
            iErrCFTrfInOutGroup = 0
            iErrCFTrfInOutEntity = 0
            iErrManualForexGroup = 0
            iErrManualForexEntity = 0
            intErrCount = 0


            ' The Boolean argument selects entity mode, which adds the exchange rate and equity
            ' rate checks that group grids lack.
            gs_ValidateCFMov(dgvCFMovGroup, False, iErrCFMovGroup)
            gs_ValidateCFMov(dgvCFMovEntity, True, iErrCFMovEntity)

            ' Each transfer validation reloads the account sub-category table before checking its
            ' rows.
            gs_ValidateCFTrf(dgvCFTrfInOutGroup, False, iErrCFTrfInOutGroup)
            gs_ValidateCFTrf(dgvCFTrfInOutEntity, True, iErrCFTrfInOutEntity)


            ' Only the first grid in this order that has errors gets its label marked and its tab
            ' selected; intErrCount becomes 1 and later grids are skipped, so the user is taken to
            ' one tab at a time. SelectTab looks the tab up by its TabPage name, so these strings
            ' follow the form's tab names.
            If iErrCFMovGroup > 0 Then
                intErrCount = intErrCount + 1
                ErrorProvider.SetError(lblCFMovGroup, clsError.resourcesError.GetString("FixErr"))
                tabCashFlowExtra.SelectTab("TabCFMovGroup")
            End If
            If intErrCount = 0 Then
                If iErrCFMovEntity > 0 Then
                    intErrCount = intErrCount + 1
                    ErrorProvider.SetError(lblCFMovEntity, clsError.resourcesError.GetString("FixErr"))
                    tabCashFlowExtra.SelectTab("TabCFMovEntity")
                End If
            End If
            If intErrCount = 0 Then
                If iErrCFTrfInOutGroup > 0 Then
                    intErrCount = intErrCount + 1
                    ErrorProvider.SetError(lblCFTrfInOutGroup, clsError.resourcesError.GetString("FixErr"))
                    tabCashFlowExtra.SelectTab("TabCFTrfGroup")
                End If
            End If
            If intErrCount = 0 Then
                If iErrCFTrfInOutEntity > 0 Then
                    intErrCount = intErrCount + 1
                    ErrorProvider.SetError(lblCFTrfInOutEntity, clsError.resourcesError.GetString("FixErr"))
                    tabCashFlowExtra.SelectTab("TabCFTrfEntity")
                End If
            End If

            If intErrCount = 0 Then
                If iErrManualForexGroup > 0 Then
                    intErrCount = intErrCount + 1
                    ErrorProvider.SetError(lblManualForexGroup, clsError.resourcesError.GetString("FixErr"))
                    tabCashFlowExtra.SelectTab("TabCFManualGroup")
                End If
            End If

            If intErrCount = 0 Then
                If iErrManualForexEntity > 0 Then
                    intErrCount = intErrCount + 1
                    ErrorProvider.SetError(lblManualForexEntity, clsError.resourcesError.GetString("FixErr"))
                    tabCashFlowExtra.SelectTab("TabCFManualEntity")
                End If
            End If

            ' At least one grid has errors, so the save is refused after the tab switch above.
            If intErrCount <> 0 Then
                Return False
            End If

            'validating year lock
            If clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                Return False
            End If

            'validating records to see if it is currently being used
            If gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) = False Then
                Return False
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Header check only: clears earlier marks, then requires non-blank entity and period text,
    ''' marking the first blank control and stopping there.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                              ByRef cboEntity As FMerge_LookUp, _
                                              ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            ' Trim makes text of spaces count as blank.
            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks each row of a movement grid and adds one to iCount per problem, setting the cell's
    ''' ErrorText and making the row visible. A row counts as filled when any of its sub-category,
    ''' header or transaction Tags is set; a filled row then needs all three, so a row holding only
    ''' a sub-category adds 2. Blank rows have their old marks cleared. In entity mode Rate and
    ''' EquityRate must also be non-zero and not negative. An exception ends the loop quietly,
    ''' leaving iCount with what was counted so far.
    ''' </summary>
    Private Sub gs_ValidateCFMov(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef blnIsEntityDGV As Boolean, ByRef iCount As Integer)
        Dim i As Integer
        Try
            With dgvDetails
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' The filled-row test matches gf_Validate_MovDGV_GotDataCount, so a row
                        ' counted as data there is fully checked here.
                        If IsDBStrNull(.Rows(i).Cells("CDSubCat").Tag) <> "" Or _
                            IsDBStrNull(.Rows(i).Cells("Header").Tag) <> "" Or _
                            IsDBStrNull(.Rows(i).Cells("TransDesc").Tag) <> "" Then
                            'validate sub category and header
                            If IsDBStrNull(.Rows(i).Cells("CDSubCat").Tag) = "" Then
                                .Rows(i).Cells("CDSubCat").ErrorText = clsError.resourcesError.GetString("InvalidCFSubCat")
                                ' Making the row visible ensures a row hidden earlier still shows
                                ' its marked cell.
                                .Rows(i).Visible = True
                                iCount = iCount + 1
                            End If
                            If IsDBStrNull(.Rows(i).Cells("Header").Tag) = "" Then
                                .Rows(i).Cells("Header").ErrorText = clsError.resourcesError.GetString("InvalidCFHeader")
                                .Rows(i).Visible = True
                                iCount = iCount + 1
                            End If

                            'validate transaction description
                            If IsDBStrNull(.Rows(i).Cells("TransDesc").Tag) = "" Then
                                .Rows(i).Cells("TransDesc").ErrorText = clsError.resourcesError.GetString("InvalidCFTransactionDesc")
                                .Rows(i).Visible = True
                                iCount = iCount + 1
                            End If

                            ' Amount is not checked in movement grids; its old mark is just
                            ' cleared.
                            .Rows(i).Cells("Amount").ErrorText = ""
                            If blnIsEntityDGV = True Then
                                .Rows(i).Cells("Rate").ErrorText = ""
                                .Rows(i).Cells("EquityRate").ErrorText = ""
                                ' Whether or not the manual rate box is ticked, a zero rate is
                                ' marked "InvRate"; a negative rate passes that test and is marked
                                ' "PositiveAmtOnly" by the next one. Rate 0 adds 1, rate -2 adds
                                ' 1, rate 3.5 adds nothing.
                                Try 'manual rate
                                    ' If the check box Value cannot convert to Boolean, the
                                    ' exception lands in the inner Catch, which clears the Rate
                                    ' mark and skips the rate tests for this row.
                                    If .Rows(i).Cells("ManualRate").Value Then
                                        If IsDBNumberNull(.Rows(i).Cells("Rate").Value) = 0 Then
                                            .Rows(i).Cells("Rate").ErrorText = clsError.resourcesError.GetString("InvRate")
                                            .Rows(i).Visible = True
                                            iCount = iCount + 1
                                        End If
                                    Else
                                        If IsDBNumberNull(.Rows(i).Cells("Rate").Value) = 0 Then
                                            .Rows(i).Cells("Rate").ErrorText = clsError.resourcesError.GetString("InvRate")
                                            .Rows(i).Visible = True
                                            iCount = iCount + 1
                                        End If
                                    End If
                                    ' A negative rate is counted once, with its own message
                                    ' replacing any earlier one on the cell.
                                    If IsDBNumberNull(.Rows(i).Cells("Rate").Value) < 0 Then
                                        .Rows(i).Cells("Rate").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                        .Rows(i).Visible = True
                                        iCount = iCount + 1
                                    End If
                                Catch ex As Exception
                                    .Rows(i).Cells("Rate").ErrorText = ""
                                End Try
                                ' The equity rate follows the same rules as the exchange rate,
                                ' inside its own inner Try so a failure there does not skip the
                                ' exchange-rate result.
                                Try 'manual equity rate
                                    If .Rows(i).Cells("ManualEquityRate").Value Then
                                        If IsDBNumberNull(.Rows(i).Cells("EquityRate").Value) = 0 Then
                                            .Rows(i).Cells("EquityRate").ErrorText = clsError.resourcesError.GetString("InvRate")
                                            .Rows(i).Visible = True
                                            iCount = iCount + 1
                                        End If
                                    Else
                                        If IsDBNumberNull(.Rows(i).Cells("EquityRate").Value) = 0 Then
                                            .Rows(i).Cells("EquityRate").ErrorText = clsError.resourcesError.GetString("InvRate")
                                            .Rows(i).Visible = True
                                            iCount = iCount + 1
                                        End If
                                    End If
                                    If IsDBNumberNull(.Rows(i).Cells("EquityRate").Value) < 0 Then
                                        .Rows(i).Cells("EquityRate").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                        .Rows(i).Visible = True
                                        iCount = iCount + 1
                                    End If
                                Catch ex As Exception
                                    .Rows(i).Cells("EquityRate").ErrorText = ""
                                End Try
                            End If

                        Else
                            ' For a row with no Tags, marks from earlier runs are cleared from the
                            ' cells listed here.
                            .Rows(i).Cells("Header").ErrorText = ""
                            .Rows(i).Cells("TransDesc").ErrorText = ""
                            .Rows(i).Cells("Amount").ErrorText = ""

                            If blnIsEntityDGV = True Then
                                .Rows(i).Cells("Rate").ErrorText = ""
                                .Rows(i).Cells("EquityRate").ErrorText = ""
                            End If
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Checks each row of a transfer grid, adding one to iCount per problem. A row counts as filled
    ''' when either account Tag is set; it then needs both, and Amount must not be negative, zero
    ''' being allowed. Entity mode adds the same rate and equity rate rules as the movement grid.
    ''' Finally, any row holding both accounts fails if the debit and credit accounts share a
    ''' cash-flow sub-category. An exception ends the check quietly.
    ''' </summary>
    Private Sub gs_ValidateCFTrf(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef blnIsEntityDGV As Boolean, ByRef iCount As Integer)
        Dim i As Integer
        Dim dtblCOASubCat As DataTable
        Dim dtblCOASubCatEquity As DataTable

        Try
            dtblCOASubCat = New DataTable
            dtblCOASubCatEquity = New DataTable

            ' Loads the account-to-sub-category table used for the pair check below, once per call
            ' rather than once per row.
            gf_RetrieveRecords(dtblCOASubCat, dtblCOASubCatEquity)

            With dgvDetails
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' The filled-row test matches gf_Validate_TrfDGV_GotDataCount.
                        If IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) <> "" Or _
                           IsDBStrNull(.Rows(i).Cells("CrAccCode").Tag) <> "" Then
                            'validate account code
                            If IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) = "" Then
                                .Rows(i).Cells("DrAccCode").ErrorText = clsError.resourcesError.GetString("TrxJournalAccCode")
                                .Rows(i).Visible = True
                                iCount = iCount + 1
                            End If
                            If IsDBStrNull(.Rows(i).Cells("CrAccCode").Tag) = "" Then
                                .Rows(i).Cells("CrAccCode").ErrorText = clsError.resourcesError.GetString("TrxJournalAccCode")
                                .Rows(i).Visible = True
                                iCount = iCount + 1
                            End If

                            ' A zero amount passes; only a negative one is marked.
                            .Rows(i).Cells("Amount").ErrorText = ""
                            ' A negative amount adds one to the count and shows its row.
                            If IsDBNumberNull(.Rows(i).Cells("Amount").Value) < 0 Then
                                .Rows(i).Cells("Amount").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                .Rows(i).Visible = True
                                iCount = iCount + 1
                            End If

                            If blnIsEntityDGV = True Then 'text validation for entity, not for group
                                .Rows(i).Cells("Rate").ErrorText = ""
                                .Rows(i).Cells("EquityRate").ErrorText = ""
                                Try 'manual rate
                                    If .Rows(i).Cells("ManualRate").Value Then
                                        If IsDBNumberNull(.Rows(i).Cells("Rate").Value) = 0 Then
                                            .Rows(i).Cells("Rate").ErrorText = clsError.resourcesError.GetString("InvRate")
                                            .Rows(i).Visible = True
                                            iCount = iCount + 1
                                        End If
                                    Else
                                        If IsDBNumberNull(.Rows(i).Cells("Rate").Value) = 0 Then
                                            .Rows(i).Cells("Rate").ErrorText = clsError.resourcesError.GetString("InvRate")
                                            .Rows(i).Visible = True
                                            iCount = iCount + 1
                                        End If
                                    End If
                                    If IsDBNumberNull(.Rows(i).Cells("Rate").Value) < 0 Then
                                        .Rows(i).Cells("Rate").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                        .Rows(i).Visible = True
                                        iCount = iCount + 1
                                    End If
                                Catch ex As Exception
                                    .Rows(i).Cells("Rate").ErrorText = ""
                                End Try
                                Try 'manual equity rate
                                    If .Rows(i).Cells("ManualEquityRate").Value Then
                                        If IsDBNumberNull(.Rows(i).Cells("EquityRate").Value) = 0 Then
                                            .Rows(i).Cells("EquityRate").ErrorText = clsError.resourcesError.GetString("InvRate")
                                            .Rows(i).Visible = True
                                            iCount = iCount + 1
                                        End If
                                    Else
                                        If IsDBNumberNull(.Rows(i).Cells("EquityRate").Value) = 0 Then
                                            .Rows(i).Cells("EquityRate").ErrorText = clsError.resourcesError.GetString("InvRate")
                                            .Rows(i).Visible = True
                                            iCount = iCount + 1
                                        End If
                                    End If
                                    If IsDBNumberNull(.Rows(i).Cells("EquityRate").Value) < 0 Then
                                        .Rows(i).Cells("EquityRate").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                        .Rows(i).Visible = True
                                        iCount = iCount + 1
                                    End If
                                Catch ex As Exception
                                    .Rows(i).Cells("EquityRate").ErrorText = ""
                                End Try
                            End If
                        Else
                            .Rows(i).Cells("DrAccCode").ErrorText = ""
                            .Rows(i).Cells("CrAccCode").ErrorText = ""
                            .Rows(i).Cells("Amount").ErrorText = ""
                            If blnIsEntityDGV = True Then
                                .Rows(i).Cells("Rate").ErrorText = ""
                                .Rows(i).Cells("EquityRate").ErrorText = ""
                            End If
                        End If

                        'validation should proceed if both account codes are entered
                        If IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) <> "" And _
                            IsDBStrNull(.Rows(i).Cells("CrAccCode").Tag) <> "" Then

                            'validate that the dr and cr accounts are not of the same sub category
                            If Not gf_ValidatedCOALevelSubCat(.Rows(i).Cells("DrAccCode").Tag, _
                                                              .Rows(i).Cells("CrAccCode").Tag, _
                                                              dtblCOASubCat) Then
                                ' The same message goes on both account cells. Because this runs
                                ' after the filled-row checks, it can replace a mark set earlier
                                ' in the same pass; if neither account is found in the table both
                                ' sub-categories are empty and the pair is reported as matching
                                ' too.
                                .Rows(i).Cells("DrAccCode").ErrorText = clsError.resourcesError.GetString("DrCodeCrCodeSubCatSame")
                                .Rows(i).Cells("CrAccCode").ErrorText = clsError.resourcesError.GetString("DrCodeCrCodeSubCatSame")
                                .Rows(i).Visible = True
                                iCount = iCount + 1
                            End If
                        End If

                    Next
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads two tables mapping Fin_COA_Code to Fin_SubCategoryCode for the current group: every
    ''' level-four account, and the accounts whose COA_Level_Code lies between 50 and 59 inclusive,
    ''' joined up to level one. The tables replace whatever the caller passed in. Returns True only
    ''' when both queries finish; after an error the caller keeps whichever tables were already
    ''' assigned.
    ''' </summary>
    Public Function gf_RetrieveRecords(ByRef dtblCOASubCat As DataTable, ByRef dtblCOASubCatEquity As DataTable) As Boolean
        Try
            Dim strSQL As String
            Dim dsCommon As New DataSet

            ' Fresh tables are assigned first, so even a failed first query leaves the caller with
            ' empty tables rather than old data.
            dtblCOASubCat = New DataTable
            dtblCOASubCatEquity = New DataTable

            strSQL = "SELECT Fin_COA_Code, Fin_SubCategoryCode " & _
                     "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & clsData.GroupId & "'"
            dsCommon = clsConnection.gf_NewExecuteDataset(strSQL)
            With dsCommon
                If .Tables.Count > 0 Then
                    dtblCOASubCat = .Tables(0)
                End If
            End With
            dsCommon = Nothing


            ' The second table is the subset that gs_ValidatedCOALevelSubCatEquity searches;
            ' BETWEEN includes both 50 and 59.
            strSQL = "SELECT Fin_COA_Code, Fin_SubCategoryCode " & _
                     "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                     "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                     "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                     "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                     "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                     "WHERE A.GroupCode = '" & clsData.GroupId & "' AND COA_Level_Code BETWEEN 50 AND 59"
            dsCommon = clsConnection.gf_NewExecuteDataset(strSQL)
            With dsCommon
                If .Tables.Count > 0 Then
                    dtblCOASubCatEquity = .Tables(0)
                End If
            End With
            dsCommon = Nothing
            ' Set only after both queries succeed.
            gf_RetrieveRecords = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Returns False when the debit and credit accounts map to the same sub-category in
    ''' dtblCOASubCat, True otherwise. Each code is found with DataTable.Select, and pf_EscapeQuote
    ''' doubles quotes because the code sits in a quoted filter literal. Debit mapping to 12 and
    ''' credit to 12 gives False; 12 and 15 gives True. A missing account maps to an empty string,
    ''' so two missing accounts compare equal and give False.
    ''' </summary>
    Public Function gf_ValidatedCOALevelSubCat(ByRef sDrFin_COA_Code As String, ByRef sCrFin_COA_Code As String, ByRef dtblCOASubCat As DataTable) As Boolean
        Try
            Dim sDrFin_SubCategoryCode As String
            Dim sCrFin_SubCategoryCode As String
            Dim i As Integer
            Dim drCurrRow() As DataRow

            gf_ValidatedCOALevelSubCat = True
            sDrFin_SubCategoryCode = ""
            sCrFin_SubCategoryCode = ""

            With dtblCOASubCat
                If .Rows.Count > 0 Then
                    ' Select returns every matching row; the first one decides the sub-category.
                    drCurrRow = .Select("Fin_COA_Code = '" & pf_EscapeQuote(sDrFin_COA_Code) & "'")
                    If drCurrRow.Length > 0 Then
                        sDrFin_SubCategoryCode = drCurrRow(0).Item("Fin_SubCategoryCode")
                    End If
                End If
            End With

            With dtblCOASubCat
                If .Rows.Count > 0 Then
                    drCurrRow = .Select("Fin_COA_Code = '" & pf_EscapeQuote(sCrFin_COA_Code) & "'")
                    If drCurrRow.Length > 0 Then
                        sCrFin_SubCategoryCode = drCurrRow(0).Item("Fin_SubCategoryCode")
                    End If
                End If
            End With

            ' Equal strings mean the same sub-category, including the case where both lookups
            ' found nothing.
            If sDrFin_SubCategoryCode = sCrFin_SubCategoryCode Then
                gf_ValidatedCOALevelSubCat = False
            End If
        Catch ex As Exception
            ' Any exception during lookup counts as a failed check.
            gf_ValidatedCOALevelSubCat = False
        End Try
    End Function

    ''' <summary>
    ''' Sets blnDrEquity and blnCrEquity to True when the debit or credit account appears in the
    ''' table passed in, such as the second table from gf_RetrieveRecords. Both flags are reset to
    ''' False first, an empty code is not looked up, and an exception leaves the flags as set so
    ''' far.
    ''' </summary>
    Public Sub gs_ValidatedCOALevelSubCatEquity(ByRef sDrFin_COA_Code As String, _
                                                ByRef sCrFin_COA_Code As String, _
                                                ByRef blnDrEquity As Boolean, _
                                                ByRef blnCrEquity As Boolean, _
                                                ByRef dtblCOASubCatEquity As DataTable)
        Dim sDrFin_SubCategoryCode As String
        Dim sCrFin_SubCategoryCode As String
        Dim i As Integer
        Dim drCurrRow() As DataRow

        Try
            sDrFin_SubCategoryCode = ""
            sCrFin_SubCategoryCode = ""

            blnDrEquity = False
            blnCrEquity = False

            ' An empty code keeps its flag False without searching the table.
            If sDrFin_COA_Code <> "" Then
                With dtblCOASubCatEquity
                    If .Rows.Count > 0 Then
                        drCurrRow = .Select("Fin_COA_Code = '" & pf_EscapeQuote(sDrFin_COA_Code) & "'")
                        If drCurrRow.Length > 0 Then
                            sDrFin_SubCategoryCode = drCurrRow(0).Item("Fin_SubCategoryCode")
                            blnDrEquity = True
                        End If
                    End If
                End With
            End If

            If sCrFin_COA_Code <> "" Then
                With dtblCOASubCatEquity
                    If .Rows.Count > 0 Then
                        drCurrRow = .Select("Fin_COA_Code = '" & pf_EscapeQuote(sCrFin_COA_Code) & "'")
                        If drCurrRow.Length > 0 Then
                            sCrFin_SubCategoryCode = drCurrRow(0).Item("Fin_SubCategoryCode")
                            blnCrEquity = True
                        End If
                    End If
                End With
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checks what the grids hold as a whole. Each grid's filled-row count is taken first; if all
    ''' six are zero, "NoData" is set on entity and period and the result becomes False, though
    ''' checking continues. Then, if the entity is not flagged IsGroup, data in any of the three
    ''' group grids is refused with a message naming exactly the group grids that have rows. Entity
    ''' grids are accepted either way.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgvCFMovGroup As FMerge_DataGridViewEntry, _
                                 ByRef dgvCFMovEntity As FMerge_DataGridViewEntry, _
                                 ByRef dgvCFTrfInOutGroup As FMerge_DataGridViewEntry, _
                                 ByRef dgvCFTrfInOutEntity As FMerge_DataGridViewEntry, _
                                 ByRef ErrorProvider As ErrorProvider, _
                                 ByRef cboEntity As FMerge_LookUp, _
                                 ByRef cboPeriod As FMerge_LookUp, _
                                 ByRef dgvManualForexGroup As FMerge_DataGridViewEntry, _
                                 ByRef dgvManualForexEntity As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim iCFMovGroupRecCount As Integer
            Dim iCFMovEntityRecCount As Integer
            Dim iCFTrfInOutGroupRecCount As Integer
            Dim iCFTrfInOutEntityRecCount As Integer
            Dim iManualForexGroupRecCount As Integer
            Dim iManualForexEntityRecCount As Integer
            Dim blnEntityIsGroup As Boolean
            Dim sErrEntityIsGroup As String


            gf_Validate = True

            'get all record count
            iCFMovGroupRecCount = gf_Validate_MovDGV_GotDataCount(dgvCFMovGroup)
            iCFMovEntityRecCount = gf_Validate_MovDGV_GotDataCount(dgvCFMovEntity)
            iCFTrfInOutGroupRecCount = gf_Validate_TrfDGV_GotDataCount(dgvCFTrfInOutGroup)
            iCFTrfInOutEntityRecCount = gf_Validate_TrfDGV_GotDataCount(dgvCFTrfInOutEntity)
            iManualForexGroupRecCount = gf_Validate_ManualForex_GotDataCount(dgvManualForexGroup)
            iManualForexEntityRecCount = gf_Validate_ManualForex_GotDataCount(dgvManualForexEntity)
            ' An empty record is refused, but the group check below still runs and may replace the
            ' entity's message.
            If iCFMovGroupRecCount = 0 And _
                iCFMovEntityRecCount = 0 And _
                iCFTrfInOutGroupRecCount = 0 And _
                iCFTrfInOutEntityRecCount = 0 And _
                iManualForexGroupRecCount = 0 And _
                iManualForexEntityRecCount = 0 Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("NoData"))
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("NoData"))
                gf_Validate = False
            End If

            'validate if entity is a group
            blnEntityIsGroup = False
            ' pf_EntityIsGroup returns False when the entity is missing or the query fails, so
            ' such entities are treated as non-group.
            blnEntityIsGroup = pf_EntityIsGroup(cboEntity.Text("Fin_Entity_Main_Code"))
            If blnEntityIsGroup = False Then

                ' Each branch covers one combination of non-empty group grids; with movement group
                ' 2 rows, transfer group 0 and manual forex group 1 the message ends "Cash Flow
                ' Movement - Group and Cash Flow Manual Forex - Group". When all three are empty
                ' no branch matches and the earlier result stands.
                sErrEntityIsGroup = "This entity was not define as group. You are not allowed to define any record on "
                If iCFMovGroupRecCount > 0 And iCFTrfInOutGroupRecCount > 0 And iManualForexGroupRecCount > 0 Then
                    ErrorProvider.SetError(cboEntity, sErrEntityIsGroup & "Cash Flow Movement - Group, Cash Flow Transfer In/Out - Group and Cash Flow Manual Forex - Group")
                    Return False
                ElseIf iCFMovGroupRecCount > 0 And iCFTrfInOutGroupRecCount = 0 And iManualForexGroupRecCount = 0 Then
                    ErrorProvider.SetError(cboEntity, sErrEntityIsGroup & "Cash Flow Movement - Group")
                    Return False
                ElseIf iCFTrfInOutGroupRecCount > 0 And iCFMovGroupRecCount = 0 And iManualForexGroupRecCount = 0 Then
                    ErrorProvider.SetError(cboEntity, sErrEntityIsGroup & "Cash Flow Transfer In/Out - Group")
                    Return False
                ElseIf iCFMovGroupRecCount = 0 And iCFTrfInOutGroupRecCount = 0 And iManualForexGroupRecCount > 0 Then
                    ErrorProvider.SetError(cboEntity, sErrEntityIsGroup & "Cash Flow Manual Forex - Group")
                    Return False
                ElseIf iCFMovGroupRecCount > 0 And iCFTrfInOutGroupRecCount > 0 And iManualForexGroupRecCount = 0 Then
                    ErrorProvider.SetError(cboEntity, sErrEntityIsGroup & "Cash Flow Movement - Group and Cash Flow Transfer In/Out - Group")
                    Return False
                ElseIf iCFMovGroupRecCount > 0 And iCFTrfInOutGroupRecCount = 0 And iManualForexGroupRecCount > 0 Then
                    ErrorProvider.SetError(cboEntity, sErrEntityIsGroup & "Cash Flow Movement - Group and Cash Flow Manual Forex - Group")
                    Return False
                ElseIf iCFMovGroupRecCount = 0 And iCFTrfInOutGroupRecCount > 0 And iManualForexGroupRecCount > 0 Then
                    ErrorProvider.SetError(cboEntity, sErrEntityIsGroup & "Cash Flow Transfer In/Out - Group and Cash Flow Manual Forex - Group")
                    Return False
                End If

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Counts rows where any of the sub-category, header or transaction Tags is set, the test
    ''' gs_ValidateCFMov uses to decide a row is filled. The save routines use the stricter
    ''' all-three test, so partly filled rows count here but are not written. On error it reports
    ''' and returns 0.
    ''' </summary>
    Private Function gf_Validate_MovDGV_GotDataCount(ByRef dgvDetails As FMerge_DataGridViewEntry) As Integer
        Dim iRecCount As Integer
        Dim i As Integer

        Try
            iRecCount = 0

            With dgvDetails
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If IsDBStrNull(.Cells("CDSubCat").Tag) <> "" Or _
                                IsDBStrNull(.Cells("Header").Tag) <> "" Or _
                                IsDBStrNull(.Cells("TransDesc").Tag) <> "" Then
                                iRecCount = iRecCount + 1
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return 0
        End Try

        Return iRecCount
    End Function

    ''' <summary>
    ''' A transfer row counts when either account Tag is set, matching gs_ValidateCFTrf. Returns 0
    ''' after reporting an error.
    ''' </summary>
    Private Function gf_Validate_TrfDGV_GotDataCount(ByRef dgvDetails As FMerge_DataGridViewEntry) As Integer
        Dim iRecCount As Integer
        Dim i As Integer

        Try
            iRecCount = 0

            With dgvDetails
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If IsDBStrNull(.Cells("DrAccCode").Tag) <> "" Or _
                                IsDBStrNull(.Cells("CrAccCode").Tag) <> "" Then
                                iRecCount = iRecCount + 1
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return 0
        End Try

        Return iRecCount
    End Function


    ''' <summary>
    ''' A manual forex row counts when its SubCategoryCode Tag is set; the description cell's Tag is
    ''' not consulted, and this is the same condition the forex savers use to write a row.
    ''' </summary>
    Private Function gf_Validate_ManualForex_GotDataCount(ByRef dgvDetails As FMerge_DataGridViewEntry) As Integer
        Dim iRecCount As Integer
        Dim i As Integer

        Try
            iRecCount = 0

            With dgvDetails
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If IsDBStrNull(.Cells("SubCategoryCode").Tag) <> "" Then
                                iRecCount = iRecCount + 1
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return 0
        End Try

        Return iRecCount
    End Function

    ''' <summary>
    ''' Reads IsGroup for one entity of the current group; the entity code is a parameter and the
    ''' group id is in the SQL text. The value is converted to Boolean at run time, and no row, a
    ''' conversion failure or any other exception gives False.
    ''' </summary>
    Public Function pf_EntityIsGroup(ByRef sEntityCode As String) As Boolean
        Try
            Dim dsDetails As New DataSet
            Dim strSQL As String

            pf_EntityIsGroup = False
            'retrieve the entity's group flag
            strSQL = "SELECT IsGroup " & _
                            "FROM M_Entity_Main WITH (NOLOCK) " & _
                            "WHERE Group_Code = '" & clsData.GroupId & "' AND " & _
                            "Fin_Entity_Main_Code = @EntityCode"
            dsDetails = pf_ExecuteDataset(strSQL, New SqlParameter("@EntityCode", SqlDbType.NVarChar) With {.Value = sEntityCode})
            With dsDetails
                If .Tables.Count > 0 Then
                    Dim dtblDetails As DataTable = .Tables(0)
                    If dtblDetails.Rows.Count > 0 Then
                        ' With several matching rows the first one decides.
                        pf_EntityIsGroup = dtblDetails.Rows(0).Item("IsGroup")
                    End If
                    dtblDetails = Nothing
                End If
            End With
            dsDetails = Nothing

        Catch ex As Exception
            pf_EntityIsGroup = False
        End Try
    End Function

    ''' <summary>
    ''' Year-lock check against the record as stored, with bIsDelete passed through to clsData. A
    ''' new record (empty sFinCode) passes. Otherwise the period on the saved header is read, not
    ''' the one chosen on screen, defaulting to "0" when the header is not found, and
    ''' clsData.gf_ValidateYearLockRecord decides whether the record may proceed; its message goes
    ''' on the period control.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, _
                                                 ByRef sFinCode As String, _
                                                 ByRef bIsDelete As Boolean, _
                                                 ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            Dim strSQL As String
            Dim dsCommon As DataSet
            Dim dtblCommon As DataTable
            Dim strErr As String = ""
            Dim sFin_Period_Code As String


            gf_ValidateRecord = True
            ' Leaving here returns the True set just above.
            If sFinCode = "" Then
                Exit Function
            End If

            ' "0" stands in when the header is not found, so the lock check still receives a
            ' period key.
            sFin_Period_Code = "0"
            dsCommon = New DataSet
            strSQL = "SELECT Fin_Period_Code " & _
                     "FROM Trx_CashFlow_Extra_Import_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Fin_CashFlow_Extra_Import_Code = @FinCode"
            dsCommon = pf_ExecuteDataset(strSQL, New SqlParameter("@FinCode", SqlDbType.NVarChar) With {.Value = sFinCode})
            With dsCommon
                If .Tables.Count > 0 Then
                    dtblCommon = .Tables(0)
                    If dtblCommon.Rows.Count > 0 Then
                        sFin_Period_Code = dtblCommon.Rows(0).Item("Fin_Period_Code")
                    End If
                    dtblCommon = Nothing
                End If
            End With
            dsCommon = Nothing

            'validating records to see if it is currently being used
            strErr = ""
            ' The third argument is passed as False; strErr receives the message shown on the
            ' period control.
            If clsData.gf_ValidateYearLockRecord(sFin_Period_Code, bIsDelete, False, strErr) = False Then
                ErrorProvider.SetError(cboPeriod, strErr)
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Writes one record and its six grids inside a single transaction opened through
    ''' clsConnection. An empty sFinCode inserts a new header; otherwise the old header values are
    ''' read for the audit remark and the old detail rows are deleted, keeping the header. Then the
    ''' audit row, the header procedure and the six detail savers run in that order, and any failure
    ''' rolls everything back. Returns True only after the commit.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                                ByRef cboEntity As FMerge_LookUp, _
                                                ByRef cboPeriod As FMerge_LookUp, _
                                                ByRef dgvCFMovGroup As FMerge_DataGridViewEntry, _
                                                ByRef dgvCFMovEntity As FMerge_DataGridViewEntry, _
                                                ByRef dgvCFTrfInOutGroup As FMerge_DataGridViewEntry, _
                                                ByRef dgvCFTrfInOutEntity As FMerge_DataGridViewEntry, _
                                                ByRef sFormName As String, _
                                                ByRef dgvManualForexGroup As FMerge_DataGridViewEntry, _
                                                ByRef dgvManualForexEntity As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim paraGroupCode As SqlParameter
            Dim paraEntityCode As SqlParameter
            Dim paraFin_Period_Code As SqlParameter
            Dim paraLoginId As SqlParameter
            Dim paraCashCashFlowExtraImportCode As SqlParameter
            Dim strRemark As String = ""
            Dim strStoredProcedure As String
            Dim strActionCode As String = ""

            Dim sEntityCode As String = ""
            Dim sEntity As String = ""
            Dim sPeriod As String = ""
            Dim sFiscalPeriod As String = ""

            'Journal Header
            paraGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paraEntityCode = New SqlParameter("@EntityCode", SqlDbType.NVarChar)
            paraFin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            paraLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            ' For an insert this parameter is an output that receives the new header key; on an
            ' edit it is replaced by an input parameter carrying the existing key. Either way its
            ' Value after the header procedure is the key passed to each detail saver.
            paraCashCashFlowExtraImportCode = New SqlParameter("@Fin_CashFlow_Extra_Import_ReturnCode", SqlDbType.Int)

            ' Everything from here to the commit belongs to one transaction, so each failure path
            ' below must roll back before leaving.
            clsConnection.gf_BeginTrans()

            If sFinCode = "" Then
                'add
                strStoredProcedure = "Finproc_Trx_CashFlow_Extra_Import_MainInsert"
                paraCashCashFlowExtraImportCode.Direction = ParameterDirection.Output
                paraCashCashFlowExtraImportCode.Value = ""
                paraCashCashFlowExtraImportCode.Value = 0
                ' strActionCode becomes the action recorded in the audit trail.
                strActionCode = "Insert"
            Else
                'Edit 
                'retrieve old data, check for any changes & get audittrail remark
                gf_RetrieveRecord(sFinCode, sEntityCode, sEntity, sPeriod, sFiscalPeriod)
                If sEntityCode <> cboEntity.Text("Fin_Entity_Main_Code") Then
                    ' Changing entity X to entity Y gives the remark Entity has been change from
                    ' "X" to "Y"; a period change is appended on a new line.
                    strRemark = "Entity has been change from """ & sEntity & """ to """ & cboEntity.Text & """"
                End If
                ' The period is compared by key but described in the remark by its fiscal period
                ' and the lookup text.
                If sPeriod <> cboPeriod.Text("Fin_Period_Code") Then
                    If strRemark <> "" Then
                        strRemark = strRemark & ControlChars.NewLine
                    End If
                    strRemark = strRemark & "Transaction period has been change from """ & sFiscalPeriod & """ to """ & cboPeriod.Text & """"
                End If


                strStoredProcedure = "Finproc_Trx_CashFlow_Extra_Import_MainUpdate"

                ' A new parameter named @Fin_CashFlow_Extra_Import_Code for the update procedure,
                ' set from the key string and converted to Int when sent.
                paraCashCashFlowExtraImportCode = New SqlParameter("@Fin_CashFlow_Extra_Import_Code", SqlDbType.Int)
                paraCashCashFlowExtraImportCode.Value = sFinCode
                ' bAll False makes gf_DeleteRecord remove only the detail rows and neither open
                ' nor commit a transaction, so the deletion belongs to this save and is undone on
                ' rollback.
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If
                strActionCode = "Update"
            End If

            'Journal Header
            paraGroupCode.Value = FMergeBusiness.clsData.GroupId
            ' The entity and period keys come from the chosen lookup rows, not from their display
            ' text.
            paraEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            paraFin_Period_Code.Value = cboPeriod.Text("Fin_Period_Code")
            paraLoginId.Value = FMergeBusiness.clsData.LoginId

            'AuditTrial
            Dim sFinanceYear As String = ""
            Dim sFinancePeriod As String = ""
            With paraFin_Period_Code
                ' Converts the period key into financial year and period text for the audit entry.
                clsExtended.gs_RetrieveFinancialYearNPeriod(.Value, sFinanceYear, sFinancePeriod)
            End With

            ' The audit row is written before the header procedure; if it fails the transaction is
            ' rolled back and nothing is saved.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", cboEntity.Text, "", "", _
                                                sFinanceYear, sFinancePeriod, strRemark, strActionCode, True, "") = False Then
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            ' Runs the insert or update procedure chosen above with the header parameters and the
            ' key parameter.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                             paraGroupCode, paraEntityCode, paraFin_Period_Code, paraLoginId, _
                             paraCashCashFlowExtraImportCode)

            'cashflow movement group

            If pf_SaveMovementGroup(paraCashCashFlowExtraImportCode.Value, dgvCFMovGroup) = False Then
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            'cashflow movement entity
            If pf_SaveMovementEntity(paraCashCashFlowExtraImportCode.Value, dgvCFMovEntity) = False Then
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            'cashflow transfer in/out group
            If pf_SaveTrfGroup(paraCashCashFlowExtraImportCode.Value, dgvCFTrfInOutGroup) = False Then
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If
            'cashflow transfer in/out entity
            If pf_SaveTrfEntity(paraCashCashFlowExtraImportCode.Value, dgvCFTrfInOutEntity) = False Then
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If
            'manual forex group
            If pf_SaveManualForexGroup(paraCashCashFlowExtraImportCode.Value, dgvManualForexGroup) = False Then
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            'manual forex entitty
            If pf_SaveManualForexEntity(paraCashCashFlowExtraImportCode.Value, dgvManualForexEntity) = False Then
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            ' Commit happens only after all six grids are saved; any earlier Exit Function leaves
            ' the result False.
            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True
        Catch ex As Exception
            ' Catches exceptions raised outside the savers, which handle their own and return
            ' False, and undoes the transaction before reporting.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes each complete row of the movement group grid through one insert procedure call per
    ''' row, reusing the same parameter objects. A row is written only when its sub-category, header
    ''' and transaction Tags are all set; the header Tag is required but not sent, and on loading
    ''' the header comes back through the transaction header's own Fin_HeaderCode. Any exception
    ''' returns False, which makes gf_SaveRecord roll back.
    ''' </summary>
    Private Function pf_SaveMovementGroup(ByRef sFinCode As String, _
                                          ByRef dgvCFMovGroup As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strStoredProcedure As String
            Dim paraCashFlowExtraImportCode As SqlParameter
            Dim paraSubCategoryCode As SqlParameter
            Dim paraTransactionHeaderCode As SqlParameter
            Dim paraAmount As SqlParameter
            Dim i As Integer

            pf_SaveMovementGroup = True
            strStoredProcedure = "Finproc_Trx_CashFlow_Extra_Import_Mv_GroupInsert"
            'cashflow extra import
            paraCashFlowExtraImportCode = New SqlParameter("@Fin_CashFlow_Extra_Import_Code", SqlDbType.Int)
            'trans subcategory
            paraSubCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            'transaction header
            paraTransactionHeaderCode = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            'amount
            paraAmount = New SqlParameter("@Amount", SqlDbType.Decimal)


            With dgvCFMovGroup
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Stricter than the validation count, which accepts any one Tag; rows
                        ' missing a Tag are skipped here.
                        If IsDBStrNull(.Rows(i).Cells("CDSubCat").Tag) <> "" And _
                            IsDBStrNull(.Rows(i).Cells("Header").Tag) <> "" And _
                            IsDBStrNull(.Rows(i).Cells("TransDesc").Tag) <> "" Then

                            paraCashFlowExtraImportCode.Value = sFinCode
                            paraSubCategoryCode.Value = .Rows(i).Cells("CDSubCat").Tag
                            paraTransactionHeaderCode.Value = .Rows(i).Cells("TransDesc").Tag
                            ' Amount is read from the cell Value through IsDBNumberNull before
                            ' being sent as Decimal.
                            paraAmount.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                                                    paraCashFlowExtraImportCode, paraSubCategoryCode, _
                                                                    paraTransactionHeaderCode, paraAmount)
                        End If
                    Next
                End If
            End With


        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Same row rule as the group saver, plus the exchange rate, manual rate flag, local amount,
    ''' equity rate and manual equity flag. The two flags go through CBool, so an unset check box
    ''' (Nothing) saves as False, while a value CBool cannot convert raises an exception that
    ''' returns False and rolls back the save.
    ''' </summary>
    Private Function pf_SaveMovementEntity(ByRef sFinCode As String, _
                                          ByRef dgvCFMovEntity As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strStoredProcedure As String
            Dim paraCashFlowExtraImportCode As SqlParameter
            Dim paraSubCategoryCode As SqlParameter
            Dim paraTransactionHeaderCode As SqlParameter
            Dim paraAmount As SqlParameter
            Dim paraExchangeRate As SqlParameter
            Dim paraManualRate As SqlParameter
            Dim paraLocalAmount As SqlParameter
            Dim paraEquityRate As SqlParameter
            Dim paraManualEquityRate As SqlParameter

            Dim i As Integer

            pf_SaveMovementEntity = True
            strStoredProcedure = "Finproc_Trx_CashFlow_Extra_Import_Mv_EntityInsert"

            'cashflow extra import
            paraCashFlowExtraImportCode = New SqlParameter("@Fin_CashFlow_Extra_Import_Code", SqlDbType.Int)
            'trans subcategory
            paraSubCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            'transaction header
            paraTransactionHeaderCode = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            'amount
            paraAmount = New SqlParameter("@Amount", SqlDbType.Decimal)
            'exchange rate
            paraExchangeRate = New SqlParameter("@ExchangeRate", SqlDbType.Decimal)
            'manual rate
            paraManualRate = New SqlParameter("@ManualRate", SqlDbType.Bit)
            'amount
            paraLocalAmount = New SqlParameter("@LocalAmount", SqlDbType.Decimal)
            'equity rate
            paraEquityRate = New SqlParameter("@EquityRate", SqlDbType.Decimal)
            'manual equity rate
            paraManualEquityRate = New SqlParameter("@ManualEquityRate", SqlDbType.Bit)

            With dgvCFMovEntity
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(i).Cells("CDSubCat").Tag) <> "" And _
                            IsDBStrNull(.Rows(i).Cells("Header").Tag) <> "" And _
                            IsDBStrNull(.Rows(i).Cells("TransDesc").Tag) <> "" Then

                            paraCashFlowExtraImportCode.Value = sFinCode
                            paraSubCategoryCode.Value = .Rows(i).Cells("CDSubCat").Tag
                            paraTransactionHeaderCode.Value = .Rows(i).Cells("TransDesc").Tag

                            paraAmount.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)
                            paraExchangeRate.Value = IsDBNumberNull(.Rows(i).Cells("Rate").Value)
                            ' CBool of a ticked check box gives True, of Nothing gives False.
                            paraManualRate.Value = CBool(.Rows(i).Cells("ManualRate").Value)
                            paraLocalAmount.Value = IsDBNumberNull(.Rows(i).Cells("LocalAmount").Value)
                            paraEquityRate.Value = IsDBNumberNull(.Rows(i).Cells("EquityRate").Value)
                            paraManualEquityRate.Value = CBool(.Rows(i).Cells("ManualEquityRate").Value)

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                                                    paraCashFlowExtraImportCode, paraSubCategoryCode, _
                                                                    paraTransactionHeaderCode, paraAmount, paraExchangeRate, _
                                                                    paraManualRate, paraLocalAmount, paraEquityRate, _
                                                                    paraManualEquityRate)
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes each transfer group row that has both account Tags; rows with one account are
    ''' skipped, a case validation has already marked.
    ''' </summary>
    Private Function pf_SaveTrfGroup(ByRef sFinCode As String, _
                                          ByRef dgvCFTrfInOutGroup As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strStoredProcedure As String
            Dim paraCashCashFlowExtraImportCode As SqlParameter
            Dim paraDrAccountCode As SqlParameter
            Dim paraCrAccountCode As SqlParameter
            Dim paraAmount As SqlParameter

            Dim i As Integer

            pf_SaveTrfGroup = True
            strStoredProcedure = "Finproc_Trx_CashFlow_Extra_Import_Trf_GroupInsert"
            'cashflow extra import
            paraCashCashFlowExtraImportCode = New SqlParameter("@Fin_CashFlow_Extra_Import_Code", SqlDbType.Int)
            'dr account
            paraDrAccountCode = New SqlParameter("@DrFin_COA_Code", SqlDbType.Int)
            'cr account
            paraCrAccountCode = New SqlParameter("@CrFin_COA_Code", SqlDbType.Int)
            'amount
            paraAmount = New SqlParameter("@Amount", SqlDbType.Decimal)

            With dgvCFTrfInOutGroup
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' The debit and credit keys come from the code cells' Tags, which hold the
                        ' same key as the matching description cells.
                        If IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) <> "" And _
                            IsDBStrNull(.Rows(i).Cells("CrAccCode").Tag) <> "" Then

                            paraCashCashFlowExtraImportCode.Value = sFinCode
                            paraDrAccountCode.Value = .Rows(i).Cells("DrAccCode").Tag
                            paraCrAccountCode.Value = .Rows(i).Cells("CrAccCode").Tag
                            paraAmount.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                                                    paraCashCashFlowExtraImportCode, paraDrAccountCode, _
                                                                    paraCrAccountCode, paraAmount)
                        End If
                    Next
                End If
            End With


        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Like the transfer group saver, adding the rate, local amount, equity rate and the two manual
    ''' flags converted with CBool.
    ''' </summary>
    Private Function pf_SaveTrfEntity(ByRef sFinCode As String, _
                                          ByRef dgvCFTrfInOutEntity As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strStoredProcedure As String
            Dim paraCashCashFlowExtraImportCode As SqlParameter
            Dim paraDrAccountCode As SqlParameter
            Dim paraCrAccountCode As SqlParameter
            Dim paraAmount As SqlParameter
            Dim paraExchangeRate As SqlParameter
            Dim paraManualRate As SqlParameter
            Dim paraLocalAmount As SqlParameter
            Dim paraEquityRate As SqlParameter
            Dim paraManualEquityRate As SqlParameter

            Dim i As Integer

            pf_SaveTrfEntity = True
            strStoredProcedure = "Finproc_Trx_CashFlow_Extra_Import_Trf_EntityInsert"

            'cashflow extra import
            paraCashCashFlowExtraImportCode = New SqlParameter("@Fin_CashFlow_Extra_Import_Code", SqlDbType.Int)
            'dr account
            paraDrAccountCode = New SqlParameter("@DrFin_COA_Code", SqlDbType.Int)
            'cr account
            paraCrAccountCode = New SqlParameter("@CrFin_COA_Code", SqlDbType.Int)
            'amount
            paraAmount = New SqlParameter("@Amount", SqlDbType.Decimal)
            'exchange rate
            paraExchangeRate = New SqlParameter("@ExchangeRate", SqlDbType.Decimal)
            'manual rate
            paraManualRate = New SqlParameter("@ManualRate", SqlDbType.Bit)
            'localamount
            paraLocalAmount = New SqlParameter("@LocalAmount", SqlDbType.Decimal)
            'equity rate
            paraEquityRate = New SqlParameter("@EquityRate", SqlDbType.Decimal)
            'manual equity rate
            paraManualEquityRate = New SqlParameter("@ManualEquityRate", SqlDbType.Bit)

            With dgvCFTrfInOutEntity
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) <> "" And _
                            IsDBStrNull(.Rows(i).Cells("CrAccCode").Tag) <> "" Then

                            paraCashCashFlowExtraImportCode.Value = sFinCode
                            paraDrAccountCode.Value = .Rows(i).Cells("DrAccCode").Tag
                            paraCrAccountCode.Value = .Rows(i).Cells("CrAccCode").Tag
                            paraAmount.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)
                            paraExchangeRate.Value = IsDBNumberNull(.Rows(i).Cells("Rate").Value)
                            paraManualRate.Value = CBool(.Rows(i).Cells("ManualRate").Value)
                            paraLocalAmount.Value = IsDBNumberNull(.Rows(i).Cells("LocalAmount").Value)
                            paraEquityRate.Value = IsDBNumberNull(.Rows(i).Cells("EquityRate").Value)
                            paraManualEquityRate.Value = CBool(.Rows(i).Cells("ManualEquityRate").Value)


                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                                                    paraCashCashFlowExtraImportCode, paraDrAccountCode, _
                                                                    paraCrAccountCode, paraAmount, paraExchangeRate, _
                                                                    paraManualRate, paraLocalAmount, paraEquityRate, _
                                                                    paraManualEquityRate)
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes every manual forex group row whose SubCategoryCode Tag is set, with amounts through
    ''' IsDBNumberNull and the two posting check boxes through CBool.
    ''' </summary>
    Private Function pf_SaveManualForexGroup(ByRef sFinCode As String, _
                                          ByRef dgvManualForexGroup As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strStoredProcedure As String
            Dim paraCashFlowExtraImportCode As SqlParameter
            Dim paraSubCategoryCode As SqlParameter
            Dim paraAmount As SqlParameter
            Dim paraEffectPostingOne As SqlParameter
            Dim paraLocalAmount As SqlParameter
            Dim paraEffectPostingTwo As SqlParameter
            Dim i As Integer

            pf_SaveManualForexGroup = True
            strStoredProcedure = "Finproc_Trx_CashFlow_Extra_Import_ManualForex_GroupInsert"
            'cashflow extra import
            paraCashFlowExtraImportCode = New SqlParameter("@Fin_CashFlow_Extra_Import_Code", SqlDbType.Int)
            'subcategory
            paraSubCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            'amount
            paraAmount = New SqlParameter("@Amount", SqlDbType.Decimal)
            'EffectPostingOne
            paraEffectPostingOne = New SqlParameter("@EffectPostingOne", SqlDbType.Bit)
            'LocalAmount
            paraLocalAmount = New SqlParameter("@LocalAmount", SqlDbType.Decimal)
            'EffectPostingTwo
            paraEffectPostingTwo = New SqlParameter("@EffectPostingTwo", SqlDbType.Bit)

            With dgvManualForexGroup
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' The description cell is not required; its Tag carries the same key as
                        ' the code cell.
                        If IsDBStrNull(.Rows(i).Cells("SubCategoryCode").Tag) <> "" Then

                            paraCashFlowExtraImportCode.Value = sFinCode
                            paraSubCategoryCode.Value = .Rows(i).Cells("SubCategoryCode").Tag
                            paraAmount.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)
                            paraEffectPostingOne.Value = CBool(.Rows(i).Cells("EffectPosting1").Value)
                            paraLocalAmount.Value = IsDBNumberNull(.Rows(i).Cells("LocalAmount").Value)
                            paraEffectPostingTwo.Value = CBool(.Rows(i).Cells("EffectPosting2").Value)

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                                                    paraCashFlowExtraImportCode, paraSubCategoryCode, _
                                                                    paraAmount, paraEffectPostingOne, paraLocalAmount, _
                                                                    paraEffectPostingTwo)
                        End If
                    Next
                End If
            End With


        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the group version but calls the entity insert procedure.
    ''' </summary>
    Private Function pf_SaveManualForexEntity(ByRef sFinCode As String, _
                                          ByRef dgvManualForexEntity As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strStoredProcedure As String
            Dim paraCashFlowExtraImportCode As SqlParameter
            Dim paraSubCategoryCode As SqlParameter
            Dim paraAmount As SqlParameter
            Dim paraEffectPostingOne As SqlParameter
            Dim paraLocalAmount As SqlParameter
            Dim paraEffectPostingTwo As SqlParameter
            Dim i As Integer

            pf_SaveManualForexEntity = True
            strStoredProcedure = "Finproc_Trx_CashFlow_Extra_Import_ManualForex_EntityInsert"
            'cashflow extra import
            paraCashFlowExtraImportCode = New SqlParameter("@Fin_CashFlow_Extra_Import_Code", SqlDbType.Int)
            'subcategory
            paraSubCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            'amount
            paraAmount = New SqlParameter("@Amount", SqlDbType.Decimal)
            'EffectPostingOne
            paraEffectPostingOne = New SqlParameter("@EffectPostingOne", SqlDbType.Bit)
            'LocalAmount
            paraLocalAmount = New SqlParameter("@LocalAmount", SqlDbType.Decimal)
            'EffectPostingTwo
            paraEffectPostingTwo = New SqlParameter("@EffectPostingTwo", SqlDbType.Bit)

            With dgvManualForexEntity
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(i).Cells("SubCategoryCode").Tag) <> "" Then

                            paraCashFlowExtraImportCode.Value = sFinCode
                            paraSubCategoryCode.Value = .Rows(i).Cells("SubCategoryCode").Tag
                            paraAmount.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)
                            paraEffectPostingOne.Value = CBool(.Rows(i).Cells("EffectPosting1").Value)
                            paraLocalAmount.Value = IsDBNumberNull(.Rows(i).Cells("LocalAmount").Value)
                            paraEffectPostingTwo.Value = CBool(.Rows(i).Cells("EffectPosting2").Value)

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                                                    paraCashFlowExtraImportCode, paraSubCategoryCode, _
                                                                    paraAmount, paraEffectPostingOne, paraLocalAmount, _
                                                                    paraEffectPostingTwo)
                        End If
                    Next
                End If
            End With


        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the entity code and name, period key and fiscal period of one header of the current
    ''' group. If no row matches, the ByRef arguments keep what the caller passed; the callers in
    ''' this class pass empty strings, so they stay empty. Exceptions are caught with no report.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                                    ByRef sEntityCode As String, _
                                                    ByRef sEntity As String, _
                                                    ByRef sFin_Period_Code As String, _
                                                    ByRef sFiscalPeriod As String) As Boolean
        Try
            Dim strSQL As String
            Dim dsCommon As DataSet

            dsCommon = New DataSet()
            strSQL = "SELECT A.EntityCode, B.Description AS Entity, A.Fin_Period_Code, FiscalPeriod " & _
                       "FROM Trx_CashFlow_Extra_Import_Main A WITH (NOLOCK) " & _
                       "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                       "     A.EntityCode = B.Fin_Entity_Main_Code " & _
                       "     INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code " & _
                       "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND Fin_CashFlow_Extra_Import_Code = @FinCode"

            dsCommon = pf_ExecuteDataset(strSQL, New SqlParameter("@FinCode", SqlDbType.NVarChar) With {.Value = sFinCode})
            With dsCommon
                If .Tables.Count > 0 Then
                    Dim dtblCommon As DataTable = .Tables(0)
                    If dtblCommon.Rows.Count > 0 Then
                        ' Each field is converted to String at run time as it is assigned to its
                        ' ByRef argument.
                        sEntityCode = dtblCommon.Rows(0).Item("EntityCode")
                        sEntity = dtblCommon.Rows(0).Item("Entity")
                        sFin_Period_Code = dtblCommon.Rows(0).Item("Fin_Period_Code")
                        sFiscalPeriod = dtblCommon.Rows(0).Item("FiscalPeriod")
                    End If
                    dtblCommon = Nothing
                End If
            End With
            dsCommon = Nothing

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' With bAll True, deletes a whole record in its own transaction: details first, then an audit
    ''' entry built from the header that still exists, then the header. With bAll False it deletes
    ''' the details alone and leaves transaction handling to the caller, as gf_SaveRecord does. An
    ''' empty sFinCode returns False without touching the database.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                    ByRef bAll As Boolean, _
                                    ByRef sFormName As String) As Boolean
        Try
            Dim paraCashFlowExtraImportCode As SqlParameter

            Dim strStoredProcedure As String
            Dim strEntity As String = ""
            Dim strEntityCode As String = ""
            Dim strPeriod As String = ""
            Dim strFin_Period_Code As String = ""

            Dim sFinanceYear As String = ""
            Dim sFinancePeriod As String = ""

            ' Leaving here returns the default False, so nothing is opened or rolled back.
            If sFinCode = "" Then
                Exit Function
            End If

            ' A transaction is opened only in full mode, since in detail mode the caller already
            ' holds one.
            If bAll = True Then
                clsConnection.gf_BeginTrans()
            End If

            paraCashFlowExtraImportCode = New SqlParameter("@Fin_CashFlow_Extra_Import_Code", SqlDbType.Int)

            paraCashFlowExtraImportCode.Value = sFinCode

            'delete detail first
            strStoredProcedure = "Finproc_Trx_CashFlow_Extra_Import_DetailDelete"
            ' Details go before the header; in full mode the header is read after this, while it
            ' still exists, so the audit entry can name the entity and period.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, paraCashFlowExtraImportCode)
            If bAll = True Then
                gf_RetrieveRecord(sFinCode, strEntityCode, strEntity, strFin_Period_Code, strPeriod)

                clsExtended.gs_RetrieveFinancialYearNPeriod(strFin_Period_Code, sFinanceYear, sFinancePeriod)

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", strEntity, "", "", _
                                                   sFinanceYear, sFinancePeriod, "", "Delete", True, "") = False Then
                    ' An audit failure also undoes the detail deletion.
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If
                ' The header row is deleted last, after its details and audit entry.
                strStoredProcedure = "Finproc_Trx_CashFlow_Extra_Import_MainDelete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, paraCashFlowExtraImportCode)
            End If

            If bAll = True Then
                clsConnection.gf_CommitTrans()
            End If

            Return True
        Catch ex As Exception
            ' Rollback is issued only in full mode; in detail mode the transaction belongs to the
            ' caller, which rolls back on False.
            If bAll = True Then
                clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads a saved record into the screen. The header row sets the entity and period lookups,
    ''' after which the closing and average rates for them are fetched into the given boxes. The six
    ''' grids are then enabled, rebuilt empty and filled one dataset at a time, reusing dsCommon.
    ''' Entity-level rows whose equity rate is neither manual nor stored take the closing rate as
    ''' their default, so the rate step must run first. Returns False after reporting an error.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                                ByRef cboEntity As FMerge_LookUp, _
                                                ByRef lblPeriod As Label, _
                                                ByRef cboPeriod As FMerge_LookUp, _
                                                ByRef numAddAvrRate As FMerge_NumberBox, _
                                                ByRef numAddAvrCode As FMerge_TextBox, _
                                                ByRef numAddAvrDesc As FMerge_TextBox, _
                                                ByRef dgvCFMovGroup As FMerge_DataGridViewEntry, _
                                                ByRef dgvCFMovEntity As FMerge_DataGridViewEntry, _
                                                ByRef dgvCFTrfInOutGroup As FMerge_DataGridViewEntry, _
                                                ByRef dgvCFTrfInOutEntity As FMerge_DataGridViewEntry, _
                                                ByRef numAddCloRate As FMerge_NumberBox, _
                                                ByRef numAddCloCode As FMerge_TextBox, _
                                                ByRef numAddCloDesc As FMerge_TextBox, _
                                                ByRef dgvManualForexGroup As FMerge_DataGridViewEntry, _
                                                ByRef dgvManualForexEntity As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dsCommon As DataSet
            Dim i As Integer
            Dim j As Integer
            Dim strSQL As String

            dsCommon = New DataSet
            'retrieve cash flow extra import
            strSQL = "SELECT * " & _
                            "FROM Trx_CashFlow_Extra_Import_Main WITH (NOLOCK) " & _
                            "WHERE Fin_CashFlow_Extra_Import_Code = @FinCode"
            dsCommon = pf_ExecuteDataset(strSQL, New SqlParameter("@FinCode", SqlDbType.NVarChar) With {.Value = sFinCode})
            With dsCommon
                If .Tables.Count > 0 Then
                    'set dropdown list selected from table
                    gf_IntializeForm(cboEntity, lblPeriod, cboPeriod)
                    Dim dtblCommon As DataTable = .Tables(0)
                    If dtblCommon.Rows.Count > 0 Then
                        With dtblCommon.Rows(0)
                            ' ReturnID selects the lookup entries matching the stored keys; the
                            ' lookups were reconfigured just above so their queries are in place
                            ' first.
                            cboEntity.ReturnID(Trim(IsDBStrNull(.Item("EntityCode"))), _
                                        "Fin_Entity_Main_Code")

                            ' The period is selected by Fin_Period_Code in the same way as the
                            ' entity.
                            cboPeriod.ReturnID(Trim(IsDBStrNull(.Item("Fin_Period_Code"))), "Fin_Period_Code")

                            'get Average & Closing Rate
                            gf_RetrieveCurrency(cboEntity, numAddCloRate, numAddCloCode, numAddCloDesc, cboPeriod, "Closing")
                            ' Fetches the average rate after the closing rate call above has
                            ' filled numAddCloRate, whose text is read below as the default equity
                            ' rate; gf_RetrieveCurrency takes the lookups, three boxes and a
                            ' "Closing" or "Average" selector.
                            gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
                        End With
                    End If
                    dtblCommon = Nothing
                End If
            End With

            'enable all datagridview
            dgvCFMovGroup.Enabled = True
            dgvCFMovEntity.Enabled = True
            dgvCFTrfInOutGroup.Enabled = True
            dgvCFTrfInOutEntity.Enabled = True

            dgvManualForexGroup.Enabled = True
            dgvManualForexEntity.Enabled = True

            'initialize all datagridviews
            gf_Initializeform(dgvCFMovGroup, dgvCFMovEntity, dgvCFTrfInOutGroup, dgvCFTrfInOutEntity, dgvManualForexGroup, dgvManualForexEntity)

            'retrieve movement group
            strSQL = "SELECT A.Fin_SubCategoryCode, B.Description AS SubCategory, " & _
                            "D.Fin_HeaderCode, D.Description AS Header, " & _
                            "       A.Fin_TransactionHeaderCode, C.Description AS TransactionHeaderDesc, Amount " & _
                            "FROM Trx_CashFlow_Extra_Import_Mv_Group A WITH (NOLOCK) " & _
                            "INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                            "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                            "     INNER JOIN M_CashFlow_TransactionHeader C WITH (NOLOCK) ON " & _
                            "A.Fin_TransactionHeaderCode = C.Fin_TransactionHeaderCode " & _
                            "     INNER JOIN M_CashFlow_Header D WITH (NOLOCK) ON C.Fin_HeaderCode = D.Fin_HeaderCode " & _
                            "WHERE Fin_CashFlow_Extra_Import_Code = @FinCode " & _
                            "ORDER BY B.Description, D.Description, C.Description"
            ' Disposes the previous result before the next query replaces it.
            dsCommon.Dispose()
            dsCommon = pf_ExecuteDataset(strSQL, New SqlParameter("@FinCode", SqlDbType.NVarChar) With {.Value = sFinCode})
            ' The movement group rows are filled without rate columns, as the False flag tells the
            ' fill routine.
            gs_RetrieveRecord_CFMovDataGrid(dsCommon, dgvCFMovGroup, False)

            'retrieve movement entity
            strSQL = "SELECT A.Fin_SubCategoryCode, B.Description AS SubCategory, " & _
                            "D.Fin_HeaderCode, D.Description AS Header, " & _
                            "       A.Fin_TransactionHeaderCode, C.Description AS TransactionHeaderDesc, " & _
                            "Amount, ExchangeRate, LocalAmount, ManualRate, " & _
                            "       EquityRate, ManualEquityRate " & _
                            "FROM Trx_CashFlow_Extra_Import_Mv_Entity A WITH (NOLOCK) " & _
                            "INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                            "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                            "     INNER JOIN M_CashFlow_TransactionHeader C WITH (NOLOCK) ON " & _
                            "A.Fin_TransactionHeaderCode = C.Fin_TransactionHeaderCode " & _
                            "     INNER JOIN M_CashFlow_Header D WITH (NOLOCK) ON C.Fin_HeaderCode = D.Fin_HeaderCode " & _
                            "WHERE Fin_CashFlow_Extra_Import_Code = @FinCode " & _
                            "ORDER BY B.Description, D.Description, C.Description"
            dsCommon.Dispose()
            dsCommon = pf_ExecuteDataset(strSQL, New SqlParameter("@FinCode", SqlDbType.NVarChar) With {.Value = sFinCode})
            With dsCommon
                If .Tables.Count > 0 Then
                    Dim dtblMovEntity As DataTable = .Tables(0)

                    If dtblMovEntity.Rows.Count > 0 Then
                        ' Before filling, rows whose ManualEquityRate is False and whose stored
                        ' EquityRate is zero or empty get the closing rate, read from
                        ' numAddCloRate's text and passed through gf_NumBoxFormatNumber. A closing
                        ' rate of 3.25 and a stored rate of 0 give an equity rate of 3.25. Manual
                        ' rates and non-zero stored rates are kept. These changes live in the
                        ' DataTable and reach the database on the next save.
                        For i = 0 To dtblMovEntity.Rows.Count - 1
                            'calculate EquityRate
                            If dtblMovEntity.Rows(i).Item("ManualEquityRate") = False Then
                                If IsDBNumberNull(dtblMovEntity.Rows(i).Item("EquityRate")) = 0 Then
                                    dtblMovEntity.Rows(i).Item("EquityRate") = DrateTix.clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(CType(numAddCloRate, TextBox).Text))
                                End If
                            End If
                        Next
                    End If
                    dtblMovEntity = Nothing
                End If
            End With
            ' The adjusted table is what the entity grid shows, so defaulted equity rates appear
            ' as if stored.
            gs_RetrieveRecord_CFMovDataGrid(dsCommon, dgvCFMovEntity, True)

            'retrieve transfer group
            strSQL = "SELECT DrFin_COA_Code, B.COA_Code AS DrCOACode, B.Description AS DrCOADesc, " & _
                            "CrFin_COA_Code, C.COA_Code AS CrCOACode, " & _
                            "       C.Description AS CrCOADesc, Amount " & _
                            "FROM Trx_CashFlow_Extra_Import_Trf_Group A WITH (NOLOCK) " & _
                            "INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                            "     A.DrFin_COA_Code = B.Fin_COA_Code " & _
                            "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON A.CrFin_COA_Code = C.Fin_COA_Code " & _
                            "WHERE Fin_CashFlow_Extra_Import_Code = @FinCode " & _
                            "ORDER BY CAST(B.COA_Code AS NUMERIC(22,0)), CAST(C.COA_Code AS NUMERIC(22,0))"
            ' Account codes are sorted as NUMERIC(22,0), so account 200 comes before 1000 instead
            ' of after it as in text order.
            dsCommon.Dispose()
            dsCommon = pf_ExecuteDataset(strSQL, New SqlParameter("@FinCode", SqlDbType.NVarChar) With {.Value = sFinCode})
            gs_RetrieveRecord_CFTrfDataGrid(dsCommon, dgvCFTrfInOutGroup, False)

            'retrieve transfer entity
            strSQL = "SELECT DrFin_COA_Code, B.COA_Code AS DrCOACode, B.Description AS DrCOADesc, " & _
                            "CrFin_COA_Code, C.COA_Code AS CrCOACode, " & _
                            "       C.Description AS CrCOADesc, Amount, ExchangeRate, LocalAmount, " & _
                            "ManualRate, EquityRate, ManualEquityRate " & _
                            "FROM Trx_CashFlow_Extra_Import_Trf_Entity A WITH (NOLOCK) " & _
                            "INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                            "     A.DrFin_COA_Code = B.Fin_COA_Code " & _
                            "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON A.CrFin_COA_Code = C.Fin_COA_Code " & _
                            "WHERE Fin_CashFlow_Extra_Import_Code = @FinCode " & _
                            "ORDER BY CAST(B.COA_Code AS NUMERIC(22,0)), CAST(C.COA_Code AS NUMERIC(22,0))"
            dsCommon.Dispose()
            dsCommon = pf_ExecuteDataset(strSQL, New SqlParameter("@FinCode", SqlDbType.NVarChar) With {.Value = sFinCode})
            With dsCommon
                If .Tables.Count > 0 Then
                    Dim dtblTrfEntity As DataTable = .Tables(0)

                    If dtblTrfEntity.Rows.Count > 0 Then
                        ' Same closing-rate default for transfer entity rows.
                        For j = 0 To dtblTrfEntity.Rows.Count - 1
                            'calculate EquityRate
                            If dtblTrfEntity.Rows(j).Item("ManualEquityRate") = False Then
                                If IsDBNumberNull(dtblTrfEntity.Rows(j).Item("EquityRate")) = 0 Then
                                    dtblTrfEntity.Rows(j).Item("EquityRate") = DrateTix.clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(CType(numAddCloRate, TextBox).Text))
                                End If
                            End If
                        Next
                    End If
                    dtblTrfEntity = Nothing
                End If
            End With
            ' Entity mode fills the rate, local amount and equity cells and their manual flags.
            gs_RetrieveRecord_CFTrfDataGrid(dsCommon, dgvCFTrfInOutEntity, True)


            'retrieve manual forex group
            strSQL = "SELECT A.Fin_SubCategoryCode, SubCategoryCode, Description, Amount, " & _
                            "EffectPostingOne, LocalAmount, EffectPostingTwo " & _
                            "FROM Trx_CashFlow_Extra_Import_ManualForex_Group A WITH (NOLOCK) " & _
                            "INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                            "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                            "WHERE Fin_CashFlow_Extra_Import_Code = @FinCode " & _
                            "ORDER BY SubCategoryCode"
            dsCommon.Dispose()
            dsCommon = pf_ExecuteDataset(strSQL, New SqlParameter("@FinCode", SqlDbType.NVarChar) With {.Value = sFinCode})
            ' Manual forex rows bring code, description, amounts and both posting flags.
            gs_RetrieveRecord_ManualForexDataGrid(dsCommon, dgvManualForexGroup, False)

            'retrieve manual forex entity
            strSQL = "SELECT A.Fin_SubCategoryCode, SubCategoryCode, Description, Amount, " & _
                            "EffectPostingOne, LocalAmount, EffectPostingTwo " & _
                            "FROM Trx_CashFlow_Extra_Import_ManualForex_Entity A WITH (NOLOCK) " & _
                            "INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                            "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                            "WHERE Fin_CashFlow_Extra_Import_Code = @FinCode " & _
                            "ORDER BY SubCategoryCode"
            dsCommon.Dispose()
            dsCommon = pf_ExecuteDataset(strSQL, New SqlParameter("@FinCode", SqlDbType.NVarChar) With {.Value = sFinCode})
            ' Loaded last; its grid gets the same treatment as the group version.
            gs_RetrieveRecord_ManualForexDataGrid(dsCommon, dgvManualForexEntity, True)

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends one grid row per dataset row and fills it by index, so it expects the grid to be
    ''' empty, as gf_Initializeform leaves it. Each lookup cell gets the description as Value and
    ''' the key as Tag. Loaded rows have their Header, TransDesc and Amount cells unlocked. In
    ''' entity mode Rate and EquityRate are editable only when their manual flag is True, and
    ''' LocalAmount stays locked. Errors are caught with no report, which can leave a partly filled
    ''' grid.
    ''' </summary>
    Private Sub gs_RetrieveRecord_CFMovDataGrid(ByRef lDataSet As DataSet, ByRef objDataGrid As FMerge_DataGridViewEntry, ByRef blnIsEntityLevel As Boolean)
        Dim dgvRow As DataGridViewRow
        Dim i As Integer
        Try
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Rows.Add with a count appends that many blank rows in one call.
                            objDataGrid.Rows.Add(.Rows.Count)

                            For i = 0 To .Rows.Count - 1
                                dgvRow = objDataGrid.Rows(i)
                                With .Rows(i)
                                    ' Value is the text shown and Tag the key that validation and
                                    ' saving read.
                                    dgvRow.Cells("CDSubCat").Value = .Item("SubCategory")
                                    dgvRow.Cells("CDSubCat").Tag = .Item("Fin_SubCategoryCode")

                                    dgvRow.Cells("Header").Value = .Item("Header")
                                    dgvRow.Cells("Header").Tag = .Item("Fin_HeaderCode")
                                    ' These cells were created read-only by the column set-up; a
                                    ' loaded row unlocks them one cell at a time.
                                    dgvRow.Cells("Header").Style.BackColor = Color.White
                                    dgvRow.Cells("Header").ReadOnly = False

                                    dgvRow.Cells("TransDesc").Value = .Item("TransactionHeaderDesc")
                                    dgvRow.Cells("TransDesc").Tag = .Item("Fin_TransactionHeaderCode")
                                    dgvRow.Cells("TransDesc").Style.BackColor = Color.White
                                    dgvRow.Cells("TransDesc").ReadOnly = False

                                    dgvRow.Cells("Amount").Value = FormatNumber(IsDBNumberNull(.Item("Amount")), False)
                                    dgvRow.Cells("Amount").Style.BackColor = Color.White
                                    dgvRow.Cells("Amount").ReadOnly = False

                                    ' Group grids have no rate columns, so this block runs only
                                    ' for entity rows.
                                    If blnIsEntityLevel = True Then
                                        dgvRow.Cells("Rate").Value = clsExtend.gf_NumBoxFormatNumber(.Item("ExchangeRate"))
                                        dgvRow.Cells("ManualRate").Value = .Item("ManualRate")
                                        dgvRow.Cells("ManualRate").ReadOnly = False
                                        If .Item("ManualRate") = False Then
                                            dgvRow.Cells("Rate").Style.BackColor = Color.Beige
                                            dgvRow.Cells("Rate").ReadOnly = True
                                        Else
                                            dgvRow.Cells("Rate").Style.BackColor = Color.White
                                            dgvRow.Cells("Rate").ReadOnly = False
                                        End If

                                        ' LocalAmount is locked and beige whatever the flags.
                                        dgvRow.Cells("LocalAmount").Value = FormatNumber(.Item("LocalAmount"), False)
                                        dgvRow.Cells("LocalAmount").Style.BackColor = Color.Beige
                                        dgvRow.Cells("LocalAmount").ReadOnly = True

                                        dgvRow.Cells("EquityRate").Value = clsExtend.gf_NumBoxFormatNumber(.Item("EquityRate"))
                                        dgvRow.Cells("ManualEquityRate").Value = .Item("ManualEquityRate")
                                        dgvRow.Cells("ManualEquityRate").ReadOnly = False
                                        If .Item("ManualEquityRate") = False Then
                                            dgvRow.Cells("EquityRate").Style.BackColor = Color.Beige
                                            dgvRow.Cells("EquityRate").ReadOnly = True
                                        Else
                                            dgvRow.Cells("EquityRate").Style.BackColor = Color.White
                                            dgvRow.Cells("EquityRate").ReadOnly = False
                                        End If
                                    End If
                                End With
                            Next
                            ' Leaves no cell selected after loading; the description-fill methods
                            ' work on SelectedCells(0).
                            objDataGrid.ClearSelection()
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills a transfer grid the same way, giving the code and description cells of each account
    ''' the same key as Tag so either one identifies it. Account and amount cells keep the column's
    ''' settings; in entity mode the rate and equity rate cells unlock only when their manual flag
    ''' is True.
    ''' </summary>
    Private Sub gs_RetrieveRecord_CFTrfDataGrid(ByRef lDataSet As DataSet, ByRef objDataGrid As FMerge_DataGridViewEntry, ByRef blnIsEntityLevel As Boolean)
        Dim dgvRow As DataGridViewRow
        Dim i As Integer
        Try
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            objDataGrid.Rows.Add(.Rows.Count)

                            For i = 0 To .Rows.Count - 1
                                dgvRow = objDataGrid.Rows(i)
                                With .Rows(i)
                                    ' Code and description of each account both get the key, so
                                    ' the pair stays consistent with what gf_GetChartOfAccDesc
                                    ' writes.
                                    dgvRow.Cells("DrAccCode").Value = .Item("DrCOACode")
                                    dgvRow.Cells("DrAccCode").Tag = .Item("DrFin_COA_Code")
                                    dgvRow.Cells("DrAccDesc").Value = .Item("DrCOADesc")
                                    dgvRow.Cells("DrAccDesc").Tag = .Item("DrFin_COA_Code")

                                    dgvRow.Cells("CrAccCode").Value = .Item("CrCOACode")
                                    dgvRow.Cells("CrAccCode").Tag = .Item("CrFin_COA_Code")
                                    dgvRow.Cells("CrAccDesc").Value = .Item("CrCOADesc")
                                    dgvRow.Cells("CrAccDesc").Tag = .Item("CrFin_COA_Code")

                                    ' Amount comes through IsDBNumberNull, so a null stored amount
                                    ' is shown through that conversion.
                                    dgvRow.Cells("Amount").Value = FormatNumber(IsDBNumberNull(.Item("Amount")), False)

                                    ' The ManualRate cell's own ReadOnly is not changed here,
                                    ' since the column was created editable.
                                    If blnIsEntityLevel = True Then
                                        dgvRow.Cells("Rate").Value = clsExtend.gf_NumBoxFormatNumber(.Item("ExchangeRate"))
                                        dgvRow.Cells("ManualRate").Value = .Item("ManualRate")
                                        If .Item("ManualRate") = False Then
                                            dgvRow.Cells("Rate").Style.BackColor = Color.Beige
                                            dgvRow.Cells("Rate").ReadOnly = True
                                        Else
                                            dgvRow.Cells("Rate").Style.BackColor = Color.White
                                            dgvRow.Cells("Rate").ReadOnly = False
                                        End If

                                        dgvRow.Cells("LocalAmount").Value = FormatNumber(.Item("LocalAmount"), False)
                                        dgvRow.Cells("LocalAmount").Style.BackColor = Color.Beige
                                        dgvRow.Cells("LocalAmount").ReadOnly = True

                                        dgvRow.Cells("EquityRate").Value = clsExtend.gf_NumBoxFormatNumber(.Item("EquityRate"))
                                        dgvRow.Cells("ManualEquityRate").Value = .Item("ManualEquityRate")
                                        dgvRow.Cells("ManualEquityRate").ReadOnly = False
                                        If .Item("ManualEquityRate") = False Then
                                            dgvRow.Cells("EquityRate").Style.BackColor = Color.Beige
                                            dgvRow.Cells("EquityRate").ReadOnly = True
                                        Else
                                            dgvRow.Cells("EquityRate").Style.BackColor = Color.White
                                            dgvRow.Cells("EquityRate").ReadOnly = False
                                        End If
                                    End If
                                End With
                            Next
                            objDataGrid.ClearSelection()
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills a manual forex grid with code, description, amounts and the two posting flags; group
    ''' and entity rows are filled identically.
    ''' </summary>
    Private Sub gs_RetrieveRecord_ManualForexDataGrid(ByRef lDataSet As DataSet, ByRef objDataGrid As FMerge_DataGridViewEntry, ByRef blnIsEntityLevel As Boolean)
        Dim dgvRow As DataGridViewRow
        Dim i As Integer
        Try
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            objDataGrid.Rows.Add(.Rows.Count)

                            For i = 0 To .Rows.Count - 1
                                dgvRow = objDataGrid.Rows(i)
                                With .Rows(i)
                                    dgvRow.Cells("SubCategoryCode").Value = .Item("SubCategoryCode")
                                    dgvRow.Cells("SubCategoryCode").Tag = .Item("Fin_SubCategoryCode")
                                    dgvRow.Cells("SubCategory").Value = .Item("Description")
                                    dgvRow.Cells("SubCategory").Tag = .Item("Fin_SubCategoryCode")
                                    ' Both amounts go through IsDBNumberNull before formatting.
                                    dgvRow.Cells("Amount").Value = FormatNumber(IsDBNumberNull(.Item("Amount")), False)
                                    dgvRow.Cells("EffectPosting1").Value = .Item("EffectPostingOne")
                                    dgvRow.Cells("LocalAmount").Value = FormatNumber(IsDBNumberNull(.Item("LocalAmount")), False)
                                    dgvRow.Cells("EffectPosting2").Value = .Item("EffectPostingTwo")
                                End With
                            Next
                            objDataGrid.ClearSelection()
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Checks the current user group's right to save (blnIsSave True) or delete (False) on the
    ''' "CashFlowTrans" form through clsData; an error is reported and gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowSaveForm("CashFlowTrans", FMergeBusiness.clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowDeleteForm("CashFlowTrans", FMergeBusiness.clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same check for the batch-process right on "CashFlowTrans".
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowProcessForm("CashFlowTrans", FMergeBusiness.clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when the sub-category has at least one level-four account of the current group under
    ''' main category '4' whose COA_Level_Code is 50, 52, 55 or 57; False when none matches or the
    ''' query fails.
    ''' </summary>
    Public Function gf_ValidatedEquitySubCat(ByRef sFin_SubCategoryCode As String) As Boolean
        Try
            Dim dsCommon As New DataSet
            Dim strSQL As String

            gf_ValidatedEquitySubCat = False

            strSQL = "SELECT * " & _
                     "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                     "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                     "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                     "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                     "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                     "     INNER JOIN M_CashFlow_SubCategory E WITH (NOLOCK) ON A.Fin_SubCategoryCode = E.Fin_SubCategoryCode " & _
                     "     INNER JOIN M_CashFlow_MainCategory F WITH (NOLOCK) ON E.Fin_MainCategoryCode = F.Fin_MainCategoryCode " & _
                     "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND MainCategoryCode = '4' AND COA_Level_Code IN (50, 52, 55, 57) AND " & _
                     "      A.Fin_SubCategoryCode = @Fin_SubCategoryCode " & _
                     "ORDER BY COA_Code"
            ' The sub-category key is bound as a parameter; only the presence of a row matters,
            ' not its contents.
            dsCommon = pf_ExecuteDataset(strSQL, New SqlParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar) With {.Value = sFin_SubCategoryCode})
            With dsCommon
                If .Tables.Count > 0 Then
                    Dim dtblCommon As DataTable = .Tables(0)
                    If dtblCommon.Rows.Count > 0 Then
                        gf_ValidatedEquitySubCat = True
                    End If
                    dtblCommon = Nothing
                End If
            End With
            dsCommon = Nothing
        Catch ex As Exception
            gf_ValidatedEquitySubCat = False
        End Try
    End Function

    ''' <summary>
    ''' Runs a query with parameters on its own SqlConnection built from the shared connection
    ''' string; the adapter opens and closes it during Fill, and Using disposes the connection,
    ''' command and adapter. The SqlParameter objects passed in end up in this command's parameter
    ''' collection.
    ''' </summary>
    Private Function pf_ExecuteDataset(ByVal strSQL As String, ByVal ParamArray arrParameters() As SqlParameter) As DataSet
        Dim dsResult As New DataSet
        Using cnnCommon As New SqlConnection(FMergeBusiness.clsConnection.strConnection)
            Using cmdCommon As New SqlCommand(strSQL, cnnCommon)
                For Each paraCommon As SqlParameter In arrParameters
                    ' A parameter whose Value is Nothing would not be sent at all, so it is given
                    ' an empty string to keep the query's parameter list complete.
                    If paraCommon.Value Is Nothing Then
                        paraCommon.Value = String.Empty
                    End If
                    cmdCommon.Parameters.Add(paraCommon)
                Next
                Using daCommon As New SqlDataAdapter(cmdCommon)
                    daCommon.Fill(dsResult)
                End Using
            End Using
        End Using
        Return dsResult
    End Function

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL or DataTable.Select
    ''' literal; a'b becomes a''b.
    ''' </summary>
    Private Function pf_EscapeQuote(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function

End Class
