' Runs an entry form for cash-flow sub-group forex records: a header of entity and period, plus
' three detail grids for sub-categories, a fixed set of extra items, and other extra items tied to
' a main and sub-category. The seven-argument gf_IntializeForm builds the grids and a summary
' list. The lookup-column methods give each clicked column its query. gf_Validate checks the
' header, duplicates, rows and locks, and gf_SaveRecord then writes the header and details in one
' connection transaction. The column names and cell Tags set by gf_Initializeform are what every
' later method reads, so the grids must be built before any fill, validate or save.
Option Strict Off
Option Explicit On

Imports FMergeBusiness
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Group, year, period, login and user-group values come from the clsData base. GroupId is read
''' both unqualified and as clsData.GroupId. Every query and stored-procedure header in the class is
''' scoped by that group.
''' </summary>
Public Class clsTrxCashFlowSubGroupForexEntry
    Inherits clsData

    ''' <summary>
    ''' Copied from clsData.CashFlowTransactionYearType each time the private gf_IntializeForm runs,
    ''' and then shown as the text of the period label. It holds whatever that shared value was at
    ''' the last initialization.
    ''' </summary>
    Public pCashFlowTransactionYearType As String

    ''' <summary>
    ''' The parameterless override has an empty body, so it returns the Boolean default False. The
    ''' working delete is the overload taking sFinCode, bAll and sFormName.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    ''' <summary>
    ''' The empty body returns False. Form setup is done by the overloads that receive the grids and
    ''' lookup controls as arguments.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Returns Nothing. Records are loaded by the gf_RetrieveRecord overloads that take sFinCode
    ''' and the target controls.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

        Return Nothing

    End Function

    ''' <summary>
    ''' The empty body returns False. Saving goes through the overload that takes sFinCode, the
    ''' header lookups and the three grids.
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' <summary>
    ''' The empty body returns False. Validation is done by the three gf_Validate overloads below.
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Sets up the whole form in this order: rebuild the three entry grids, load the summary of
    ''' saved records for the group and current fiscal year, shape its columns, filter it to the
    ''' current period, and then configure the entity and period lookups. The Boolean result is
    ''' never assigned, so it comes back False whether or not an error occurs.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                               ByRef dgvCFSubGroupForex As DrateTix.FMerge_DataGridViewEntry, _
                                               ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                               ByRef lblPeriod As Label, _
                                               ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                               ByRef dgvNCIAcqDispEx As DrateTix.FMerge_DataGridViewEntry, _
                                               ByRef dgvNCIAcqDispOther As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim objDataTable As DataTable
            Dim dtsCreditFacRelated As DataSet
            Dim strSQL As String

            dtsCreditFacRelated = New DataSet


            ' The grids are rebuilt first, so any rows left from a previously shown record are
            ' removed before the summary and lookups change.
            gf_Initializeform(dgvCFSubGroupForex, dgvNCIAcqDispEx, dgvNCIAcqDispOther)

            ' Joins each saved header to its entity name, its period and that period's year, so
            ' the WHERE can filter on the fiscal year while the header only stores a period code.
            ' Casting FiscalPeriod to INT sorts numerically: periods 1, 2, 10 stay in that order
            ' instead of the text order 1, 10, 2.
            strSQL = "SELECT Fin_CashFlow_SubGroup_Forex_Code, A.EntityCode, B.Description, " & _
                    "A.Fin_Period_Code, FiscalPeriod " & _
                    "FROM Trx_CashFlow_SubGroup_Forex_Main A WITH (NOLOCK) " & _
                    "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON      " & _
                    "A.EntityCode = B.Fin_Entity_Main_Code      " & _
                    "INNER JOIN M_Period C WITH (NOLOCK) ON " & _
                    "A.Fin_Period_Code = C.Fin_Period_Code      " & _
                    "INNER JOIN M_Year D WITH (NOLOCK) ON " & _
                    "C.Fin_Year_Code = D.Fin_Year_Code " & _
                    "WHERE A.GroupCode = '" & GroupId & "' AND " & _
                    "FiscalYear = '" & CurrentYear & "' " & _
                    "ORDER BY CAST(FiscalPeriod AS INT), Description"

            dtsCreditFacRelated = clsConnection.gf_ExecuteDataset(strSQL)
            With dgvSummary.dgvData
                .DataSource = dtsCreditFacRelated.Tables(0)
                .Refresh()

                ' The key columns stay in the bound table but are hidden, so each summary row
                ' still carries its record, entity and period codes while the user sees only the
                ' entity name and the period.
                .Columns("Fin_CashFlow_SubGroup_Forex_Code").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("Fin_Period_Code").Visible = False

                .Columns("Description").HeaderText = "Entity"
                .Columns("FiscalPeriod").HeaderText = "Period"
            End With
            ' The filter-by box is ticked to match the row filter applied next. With CurrentPeriod
            ' 3 the filter text becomes FiscalPeriod = 3, so only that period's records show,
            ' although the table holds the whole year.
            dgvSummary.chkFilterBy.Checked = True
            objDataTable = CType(dgvSummary.dgvData.DataSource, DataTable)
            objDataTable.DefaultView.RowFilter = "FiscalPeriod = " & CurrentPeriod & ""
            ' The same table is bound again after its DefaultView filter is set, so the grid shows
            ' the filtered view.
            dgvSummary.dgvData.DataSource = objDataTable

            ' Calls the private three-argument overload, which configures the entity lookup query,
            ' fills the period lookup and sets the period label.
            gf_IntializeForm(cboEntity, lblPeriod, cboPeriod)
        Catch ex As Exception
            ' The true flag is passed to the shared error handler, and the method then falls
            ' through with its default False result.
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Removes all rows and columns from the three entry grids and rebuilds them. The names given
    ''' here (Amount, Rate and LocalAmount in every grid, plus the code columns) are the keys the
    ''' validators, savers and loaders use. Each lookup column's Tag is the table.column key handed
    ''' to AddLookupData. The code and description columns of one item share a Tag, so a pick from
    ''' either column refers to the same key.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvCFSubGroupForex As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dgvNCIAcqDispEx As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef dgvNCIAcqDispOther As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvCFSubGroupForex
                .Rows.Clear()
                .Columns.Clear()

                'Code
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "CF Sub Category Code"
                .Columns(0).Name = "CDSubCatCode"
                .Columns(0).Tag = "Fin_SubCategoryCode"
                ' Each width is the header length times a per-column factor. For example, "CF Sub
                ' Category Code" has 20 characters, so 20 × 300 gives 6000, while the 15-character
                ' description header × 45 gives 675.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 300

                'Description
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "CF Sub Category"
                .Columns(1).Name = "CDSubCat"
                .Columns(1).Tag = "Fin_SubCategoryCode"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Forex Amount"
                .Columns(2).Name = "Amount"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 12

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Exchange Rate"
                .Columns(3).Name = "Rate"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 10
                ' Rate and LocalAmount are read-only and beige. The user edits only Amount, and
                ' the other two cells are filled when a record is loaded.
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Local Forex Amount"
                .Columns(4).Name = "LocalAmount"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 8
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige
                .Columns(4).ReadOnly = True
            End With


            ' Same five-column layout as the forex grid, but the lookup columns are keyed on the
            ' extra-item code instead of a sub-category.
            With dgvNCIAcqDispEx
                .Rows.Clear()
                .Columns.Clear()
                'Code
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "NCI/Acq/Disp Item Code"
                .Columns(0).Name = "CashFlow_Extra_Code"
                .Columns(0).Tag = "Fin_CashFlow_Extra_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 300

                'Description
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "NCI/Acq/Disp Item"
                .Columns(1).Name = "CashFlow_Extra"
                .Columns(1).Tag = "Fin_CashFlow_Extra_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "NCI/Acq/Disp Amount"
                .Columns(2).Name = "Amount"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 8

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Exchange Rate"
                .Columns(3).Name = "Rate"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 10
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Local NCI/Acq/Disp Amount"
                .Columns(4).Name = "LocalAmount"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 4
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige
                .Columns(4).ReadOnly = True
            End With

            ' Seven columns. A main category comes first, and the sub-category and extra-item
            ' lookups in the other-items lookup handler read that row's MainCat tag to narrow
            ' their lists.
            With dgvNCIAcqDispOther
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "CF Main Category"
                .Columns(0).Name = "MainCat"
                .Columns(0).Tag = "Fin_MainCategoryCode"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 306

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "CF Sub Category"
                .Columns(1).Name = "CDSubCat"
                .Columns(1).Tag = "Fin_SubCategoryCode"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 36

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "NCI/Acq/Disp Item Code"
                .Columns(2).Name = "CashFlow_Extra_Code"
                .Columns(2).Tag = "Fin_CashFlow_Extra_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 12

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "NCI/Acq/Disp Item"
                .Columns(3).Name = "CashFlow_Extra"
                .Columns(3).Tag = "Fin_CashFlow_Extra_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 21

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "NCI/Acq/Disp Amount"
                .Columns(4).Name = "Amount"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 6

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Exchange Rate"
                .Columns(5).Name = "Rate"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 10
                .Columns(5).ReadOnly = True
                .Columns(5).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Local NCI/Acq/Disp Amount"
                .Columns(6).Name = "LocalAmount"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 4
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige
                .Columns(6).ReadOnly = True

                ' Rows.Clear can still leave an entry row once the columns exist. When row 0 is
                ' present, its sub-category and extra-item cells are locked and beige. The load
                ' path later sets these cells back to editable and white for each row it fills.
                If .Rows.Count > 0 Then
                    .Rows(0).Cells("CDSubCat").ReadOnly = True
                    .Rows(0).Cells("CDSubCat").Style.BackColor = Color.Beige

                    .Rows(0).Cells("CashFlow_Extra_Code").ReadOnly = True
                    .Rows(0).Cells("CashFlow_Extra_Code").Style.BackColor = Color.Beige

                    .Rows(0).Cells("CashFlow_Extra").ReadOnly = True
                    .Rows(0).Cells("CashFlow_Extra").Style.BackColor = Color.Beige

                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Configures the entity lookup and the period lookup and sets the period label. It is called
    ''' from the form setup and again when a saved record is loaded.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef lblPeriod As Label, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try

            pCashFlowTransactionYearType = clsData.CashFlowTransactionYearType

            ' The entity list draws on entity history for the group, joined to the entity master.
            ' GROUP BY collapses repeated history rows into one entry per entity, and
            ' SubGroup_Code is returned as an empty string where it is NULL. The lookup returns
            ' the description, and other methods read the key column by name through Text.
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT A.Fin_Entity_Main_Code, B.Description, " & _
                    "ISNULL(B.SubGroup_Code,'') AS SubGroup_Code " & _
                    "FROM Trx_Entity_History A WITH (NOLOCK) " & _
                    "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON      " & _
                    "A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' " & _
                    "GROUP BY A.FIn_Entity_Main_Code, B.Description, SubGroup_Code"
                .OrderBy = "ORDER BY B.Description"
                .ReturnValue = "Description"
            End With

            ' The period lookup's contents are set up by the shared helper in clsExtended, not
            ' here.
            clsExtended.gf_retrieveCashFlowLookUpPeriod(cboPeriod, "")

            lblPeriod.Text = pCashFlowTransactionYearType
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Editor setup for a clicked column of the forex grid. Columns 0 and 1 get the same
    ''' sub-category lookup and differ only in the value returned: the code for column 0, the
    ''' description for column 1. Column 2 gets a number box. Columns 3 and 4 are read-only and get
    ''' nothing.
    ''' </summary>
    Public Sub gf_CFSubGroupForexDatagridLookupColumn(ByRef dgCommon As DrateTix.FMerge_DataGridViewEntry, _
                                                    ByRef intClickColumn As Integer)
        Try
            Dim strSQL As String = ""
            Dim strWhere As String = ""
            Dim strOrderBy As String = ""
            Dim ReturnValue As String = ""

            Select Case intClickColumn
                Case 0, 1 'Code, Description
                    strSQL = "SELECT Fin_SubCategoryCode, SubCategoryCode AS Code, B.Description " & _
                            "FROM M_CashFlow_MainCategory A WITH (NOLOCK) INNER JOIN " & _
                            "M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                            "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode"
                    ' Sub-categories are limited to the group and to main categories whose
                    ' MainCategoryCode is in the fixed set listed. The ORDER BY is carried inside
                    ' the where text, because strOrderBy is passed as an empty string.
                    strWhere = "WHERE A.GroupCode = '" & clsData.GroupId & "' AND MainCategoryCode IN (2,3,5) ORDER BY SubCategoryCode"
                    ' The lookup column's Tag names the key field. ReturnValue picks which
                    ' returned column is shown in the clicked cell, so the two sibling cells show
                    ' code and description for one key.
                    If intClickColumn = 0 Then ReturnValue = "Code" Else ReturnValue = "Description"

                    'tag for the grid column is the actual table.column that relates to the dropdown
                    dgCommon.AddLookupData(dgCommon.Columns(intClickColumn).Tag, clsConnection.strConnection, strSQL, strWhere, ReturnValue, strOrderBy, "", "", True)

                Case 2 ' Amount - Numbox setting
                    dgCommon.AddNumberBox(True, 0, 0)

            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Fills the partner cell after a lookup has put a sub-category key in the Tag of the first
    ''' selected cell. It reads that key back from the master table and writes the key plus the
    ''' other representation next door. For example, iCol 0 (code) writes the description into
    ''' column 1, and iCol 1 writes the code into column 0. Nothing changes when the tag is empty or
    ''' no row matches.
    ''' </summary>
    Public Sub gf_GetSubCatDesc(ByVal dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                              ByVal iCol As Integer)
        Try
            Dim dtsCode As New DataSet
            Dim iLoop As Integer
            Dim strSQL As String

            ' A string comparison against the empty string, so the body runs only when the tag
            ' yields non-empty text.
            If clsExtended.IsDBStrNull(dgvDetails.SelectedCells(0).Tag) > "" Then

                strSQL = "SELECT Fin_SubCategoryCode, SubCategoryCode, Description " & _
                         "FROM M_CashFlow_SubCategory WITH (NOLOCK) " & _
                         "WHERE GroupCode = '" & GroupId & "' AND " & _
                         "      Fin_SubCategoryCode = '" & Replace(clsExtended.IsDBStrNull(dgvDetails.SelectedCells(0).Tag), "'", "''") & "'"

                dtsCode = clsConnection.gf_ExecuteDataset(strSQL)

                With dtsCode
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                iLoop = iCol
                                Select Case iCol
                                    Case 0
                                        iLoop = iLoop + 1
                                        ' The partner cell gets the same key in its Tag.
                                        ' Validation and save read the Tag, not the displayed
                                        ' Value, so both cells must agree.
                                        dgvDetails(iLoop, dgvDetails.SelectedCells(0).RowIndex).Tag = .Rows(0).Item("Fin_SubCategoryCode")
                                        dgvDetails(iLoop, dgvDetails.SelectedCells(0).RowIndex).Value = .Rows(0).Item("Description")
                                    Case 1
                                        iLoop = iLoop - 1
                                        dgvDetails(iLoop, dgvDetails.SelectedCells(0).RowIndex).Tag = .Rows(0).Item("Fin_SubCategoryCode")
                                        dgvDetails(iLoop, dgvDetails.SelectedCells(0).RowIndex).Value = .Rows(0).Item("SubCategoryCode")
                                End Select
                            End If
                        End With
                    End If
                End With
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Editor setup for the extra-items grid. Columns 0 and 1 share a lookup over a fixed list of
    ''' extra-item codes, with column 0 returning the code and column 1 the description. Column 2 is
    ''' the amount number box.
    ''' </summary>
    Public Sub gf_CFSubGroupMIAcqDispExDatagridLookupColumn(ByRef dgCommon As DrateTix.FMerge_DataGridViewEntry, _
                                                    ByRef intClickColumn As Integer)
        Try
            Dim strSQL As String = ""
            Dim strWhere As String = ""
            Dim strOrderBy As String = ""
            Dim ReturnValue As String = ""

            Select Case intClickColumn
                Case 0, 1 '/ - coulmn code and description

                    strSQL = "SELECT Fin_CashFlow_Extra_Code, CashFlow_Extra_Code AS Code, Description " & _
                             "FROM M_CashFlow_Extra WITH (NOLOCK) "
                    ' Unlike the sub-category lookups, this list has no GroupCode filter. Only the
                    ' fixed code list and its ordering apply, and the ORDER BY again sits in the
                    ' where text.
                    strWhere = "WHERE CashFlow_Extra_Code IN (18, 19, 20, 34, 38, 30, 35, 36) ORDER BY CashFlow_Extra_Code "

                    If intClickColumn = 0 Then ReturnValue = "Code" Else ReturnValue = "Description"

                    dgCommon.AddLookupData(dgCommon.Columns(intClickColumn).Tag, clsConnection.strConnection, strSQL, strWhere, ReturnValue, strOrderBy, "", "", True)

                Case 2 ' amount numbox

                    dgCommon.AddNumberBox(True, 0, 0)
            End Select


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Serves both extra-item grids. Columns 0 and 1 are the code and description in the
    ''' extra-items grid, and columns 2 and 3 are the same pair in the other-items grid. An even
    ''' index (0 or 2) writes the description one column right, and an odd index (1 or 3) writes the
    ''' code one column left. For example, picking a code in column 2 of the other-items grid fills
    ''' column 3.
    ''' </summary>
    Public Sub gf_GetMIAcqDispDesc(ByVal dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                              ByVal iCol As Integer)
        Try
            Dim dtsCode As New DataSet
            Dim iLoop As Integer
            Dim strSQL As String

            If clsExtended.IsDBStrNull(dgvDetails.SelectedCells(0).Tag) > "" Then

                ' The key is looked up without a group filter, matching the unfiltered extra-items
                ' lookup query.
                strSQL = "SELECT Fin_CashFlow_Extra_Code, CashFlow_Extra_Code, Description " & _
                         "FROM M_CashFlow_Extra WITH (NOLOCK) " & _
                         "WHERE Fin_CashFlow_Extra_Code = '" & Replace(clsExtended.IsDBStrNull(dgvDetails.SelectedCells(0).Tag), "'", "''") & "'"

                dtsCode = clsConnection.gf_ExecuteDataset(strSQL)

                With dtsCode
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                iLoop = iCol
                                Select Case iCol
                                    Case 0, 2
                                        iLoop = iLoop + 1
                                        dgvDetails(iLoop, dgvDetails.SelectedCells(0).RowIndex).Tag = .Rows(0).Item("Fin_CashFlow_Extra_Code")
                                        dgvDetails(iLoop, dgvDetails.SelectedCells(0).RowIndex).Value = .Rows(0).Item("Description")
                                    Case 1, 3
                                        iLoop = iLoop - 1
                                        dgvDetails(iLoop, dgvDetails.SelectedCells(0).RowIndex).Tag = .Rows(0).Item("Fin_CashFlow_Extra_Code")
                                        dgvDetails(iLoop, dgvDetails.SelectedCells(0).RowIndex).Value = .Rows(0).Item("CashFlow_Extra_Code")
                                End Select
                            End If
                        End With
                    End If
                End With
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Sub


    ''' <summary>
    ''' Editor setup for the other-items grid, where each choice depends on the row's earlier ones.
    ''' Column 0 lists main categories in a fixed set. Column 1 lists that row's sub-categories.
    ''' Columns 2 and 3 list that row's extra items. Column 4 is the amount. iClickRow selects the
    ''' row whose MainCat Tag narrows the lists.
    ''' </summary>
    Public Sub gf_CFSubGroupMIAcqDispOtherDatagridLookupColumn(ByRef dgCommon As DrateTix.FMerge_DataGridViewEntry, _
                                                    ByRef intClickColumn As Integer, _
                                                    ByRef iClickRow As Integer)
        Try
            Dim strSQL As String = ""
            Dim strWhere As String = ""
            Dim strOrderBy As String = ""
            Dim ReturnValue As String = ""

            Select Case intClickColumn
                Case 0 '/ - coulmn code and description

                    strSQL = "SELECT Fin_MainCategoryCode, MainCategoryCode AS Code, Description " & _
                             "FROM M_CashFlow_MainCategory WITH (NOLOCK) "
                    ' Main categories are filtered by group and by a fixed set of MainCategoryCode
                    ' values. This set differs from the one the forex grid uses for
                    ' sub-categories.
                    strWhere = "WHERE GroupCode = '" & clsData.GroupId & "' AND MainCategoryCode IN (2,4,5) ORDER BY MainCategoryCode"
                    ReturnValue = "Description"

                    'tag for the grid column is the actual table.column that relates to the dropdown
                    dgCommon.AddLookupData(dgCommon.Columns(intClickColumn).Tag, clsConnection.strConnection, strSQL, strWhere, ReturnValue, strOrderBy, "", "", True)

                Case 1 '/ - coulmn code and description

                    strSQL = "SELECT Fin_SubCategoryCode, SubCategoryCode AS Code, Description " & _
                             "FROM M_CashFlow_SubCategory WITH (NOLOCK) "
                    ' Keeps sub-categories of the row's chosen main category. It drops any
                    ' sub-category referenced by a level-four chart-of-accounts entry whose chain
                    ' through levels three, two and one reaches level-one code '55' for this
                    ' group.
                    strWhere = "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                                "      Fin_MainCategoryCode = '" & Replace(clsExtended.IsDBStrNull(dgCommon.Rows(iClickRow).Cells("MainCat").Tag), "'", "''") & "' AND " & _
                                "      Fin_SubCategoryCode NOT IN (SELECT Fin_SubCategoryCode " & _
                                "                                  FROM M_COA_LevelFour O WITH (NOLOCK) INNER JOIN M_COA_LevelThree P WITH (NOLOCK) ON " & _
                                "                                       O.Fin_COA_LevelThree_Code = P.Fin_COA_LevelThree_Code " & _
                                "                                       INNER JOIN M_COA_LevelTwo Q WITH (NOLOCK) ON " & _
                                "                                       P.Fin_COA_LevelTwo_Code = Q.Fin_COA_LevelTwo_Code " & _
                                "                                       INNER JOIN M_COA_LevelOne R WITH (NOLOCK) ON " & _
                                "                                       Q.Fin_COA_LevelOne_Code = R.Fin_COA_LevelOne_Code " & _
                                "                                  WHERE O.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND COA_LevelOne_Code = '55') " & _
                                "ORDER BY SubCategoryCode"
                    ReturnValue = "Description"

                    'tag for the grid column is the actual table.column that relates to the dropdown
                    dgCommon.AddLookupData(dgCommon.Columns(intClickColumn).Tag, clsConnection.strConnection, strSQL, strWhere, ReturnValue, strOrderBy, "", "", True)

                Case 2, 3

                    ' Extra items are tied to a main category by joining on MainCategoryCode, so
                    ' the WHERE can filter by the row's Fin_MainCategoryCode.
                    strSQL = "SELECT Fin_CashFlow_Extra_Code, CashFlow_Extra_Code AS Code, A.Description " & _
                             "FROM M_CashFlow_Extra A WITH (NOLOCK) INNER JOIN " & _
                             "M_CashFlow_MainCategory B WITH (NOLOCK) ON " & _
                             "     A.MainCategoryCode = B.MainCategoryCode "

                    ' Excludes a fixed list of extra-item codes. Every code in the extra-items
                    ' grid's own list except 30 also appears in this exclusion, so those items are
                    ' offered only in the extra-items grid.
                    strWhere = "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                                "      Fin_MainCategoryCode = '" & Replace(clsExtended.IsDBStrNull(dgCommon.Rows(iClickRow).Cells("MainCat").Tag), "'", "''") & "' AND " & _
                                "      CashFlow_Extra_Code NOT IN (18, 19, 20, 34, 38, 35, 36, 22, 28, 11, 1) " & _
                                "ORDER BY Fin_CashFlow_Extra_Code"
                    ' Column 2 shows the code and column 3 the description, and both share one
                    ' Tag.
                    If intClickColumn = 2 Then ReturnValue = "Code" Else ReturnValue = "Description"

                    dgCommon.AddLookupData(dgCommon.Columns(intClickColumn).Tag, clsConnection.strConnection, strSQL, strWhere, ReturnValue, strOrderBy, "", "", True)

                Case 4

                    dgCommon.AddNumberBox(True, 0, 0)

            End Select


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Sums the named column over every grid row into the total box, then formats the result. Each
    ''' step parses the box text with CDbl and adds the row's value as converted by IsDBNumberNull.
    ''' Option Strict Off lets the numeric sum be assigned to Text. Example: amounts 100.5 and 200
    ''' take the text from 0 to 100.5 to 300.5 before formatting.
    ''' </summary>
    Public Sub gs_Compute_TxtTotal(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                   ByRef sColumnName As String, _
                                   ByRef txtTotal As DrateTix.FMerge_NumberBox)
        Try
            Dim iLoop As Integer

            txtTotal.Text = 0

            With dgvDetails
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        txtTotal.Text = CDbl(txtTotal.Text) + clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(sColumnName).Value)
                    Next
                End If
            End With

            txtTotal.Text = clsExtended.FormatNumber(txtTotal.Text, False)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Main save-time check, stopping at the first failure. The order is: header filled, no other
    ''' record with the same group, entity and period, at least one filled row in any grid, per-row
    ''' rate checks, the year lock on the chosen period, and the record lock on the stored period.
    ''' Only the failing control or grid label gets the ErrorProvider mark.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                 ByRef sFinCode As String, _
                                 ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                 ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                 ByRef tabCashFlowSubGroup As System.Windows.Forms.TabControl, _
                                 ByRef dgvCFSubGroupForex As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef lblCFSubGroupForex As Label, _
                                 ByRef dgvNCIAcqDispEx As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef lblCFSubGroupNCIAcqDispEx As Label, _
                                 ByRef dgvNCIAcqDispOther As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef lblCFSubGroupNCIAcqDispOther As Label) As Boolean
        Try
            Dim iCount As Integer
            Dim iCountCFSubGroupForex As Integer
            Dim iCountCFSubGroupNCIAcqDispEx As Integer
            Dim iCountCFSubGroupNCIAcqDispOther As Integer

            ErrorProvider.Clear()

            Dim strSQL As String
            Dim dtsCode As New DataSet

            ' The three-argument overload clears the provider again and flags an empty entity or
            ' period, so the lookups are known to hold a selection before their key columns are
            ' read below.
            If Not gf_Validate(ErrorProvider, cboEntity, cboPeriod) Then
                Return False
            End If

            ' Reads the entity and period keys from the lookups by column name to find any other
            ' header in the group for the same pair.
            strSQL = "SELECT Fin_CashFlow_SubGroup_Forex_Code FROM Trx_CashFlow_SubGroup_Forex_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & GroupId & "' AND " & _
                    "EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                    "      Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"

            ' When editing, the record itself is excluded. For example, re-saving record 42
            ' unchanged finds only 42, which is filtered out, so no duplicate is reported. A new
            ' record (empty sFinCode) matches any existing pair.
            If sFinCode <> "" Then
                strSQL = strSQL & " AND Fin_CashFlow_SubGroup_Forex_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dtsCode = clsConnection.gf_ExecuteDataset(strSQL)

            With dtsCode
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                            ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                            Return False
                        End If
                    End With
                End If
            End With

            ' The private overload counts filled rows across all three grids and flags NoData on
            ' both lookups when the count is zero.
            If Not gf_Validate(dgvCFSubGroupForex, ErrorProvider, cboEntity, cboPeriod, dgvNCIAcqDispEx, dgvNCIAcqDispOther) Then
                Return False
            End If

            ' These counters are passed ByRef, and each row validator adds one per problem it
            ' marks.
            iCountCFSubGroupForex = 0
            iCountCFSubGroupNCIAcqDispEx = 0
            iCountCFSubGroupNCIAcqDispOther = 0
            iCount = 0

            ' All three validators run before any decision, so cell error texts are refreshed in
            ' every grid even though only one tab is selected.
            gs_ValidateCSubGroupForex(dgvCFSubGroupForex, iCountCFSubGroupForex)
            gs_ValidateCSubGroupNCIAcqDipEx(dgvNCIAcqDispEx, iCountCFSubGroupNCIAcqDispEx)
            gs_ValidateCSubGroupNCIAcqDipOther(dgvNCIAcqDispOther, iCountCFSubGroupNCIAcqDispOther)

            ' iCount acts as a first-error flag. Only the first grid with problems, in the order
            ' forex, extra items, other items, gets its label marked and its tab selected. For
            ' example, if the extra-items and other-items grids both have errors, the extra-items
            ' tab opens and its label is marked, while the other grid keeps only its cell error
            ' texts.
            If iCountCFSubGroupForex > 0 Then
                iCount = iCount + 1
                ErrorProvider.SetError(lblCFSubGroupForex, clsError.resourcesError.GetString("FixErr"))
                tabCashFlowSubGroup.SelectTab("TabpCFSubGroup")
            End If

            If iCount = 0 Then
                If iCountCFSubGroupNCIAcqDispEx > 0 Then
                    iCount = iCount + 1
                    ErrorProvider.SetError(lblCFSubGroupNCIAcqDispEx, clsError.resourcesError.GetString("FixErr"))
                    tabCashFlowSubGroup.SelectTab("TabpMIAcqDispEX")
                End If
            End If

            If iCount = 0 Then
                If iCountCFSubGroupNCIAcqDispOther > 0 Then
                    iCount = iCount + 1
                    ErrorProvider.SetError(lblCFSubGroupNCIAcqDispOther, clsError.resourcesError.GetString("FixErr"))
                    tabCashFlowSubGroup.SelectTab("TabpMIAcqDispOther")
                End If
            End If

            ' Any grid error stops validation here, before the lock checks run.
            If iCount <> 0 Then
                Return False
            End If

            'to validate the Entry year whether it had been lock or not
            If Not clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) Then Return False

            'validate record
            If Not gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) Then Return False

            ' Reached only after the year-lock check on the chosen period and gf_ValidateRecord
            ' both pass. For a new record with an empty sFinCode, gf_ValidateRecord returns True
            ' without querying.
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Header-only check. It clears the provider, then flags the entity lookup if its text is blank
    ''' after trimming, otherwise the period lookup, and returns False at the first blank one.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()

            gf_Validate = True

            If cboEntity.Text.Trim() = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            If cboPeriod.Text.Trim() = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Counts rows that will actually be saved, using the same tests the savers use. Forex and
    ''' extra-items rows count when their code cell has a Tag. Other-items rows count only with main
    ''' category, sub-category and extra item all set. For example, a grid set holding just one
    ''' other-items row with only a main category yields zero, and NoData is raised.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgvCFSubGroupForex As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef ErrorProvider As ErrorProvider, _
                                 ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                 ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                  ByRef dgvNCIAcqDispEx As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef dgvNCIAcqDispOther As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim iCount As Integer
            Dim iLoop As Integer
            gf_Validate = True

            iCount = 0
            With dgvCFSubGroupForex
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        With .Rows(iLoop)
                            If clsExtended.IsDBStrNull(.Cells("CDSubCatCode").Tag) <> "" Then
                                iCount = iCount + 1

                            End If
                        End With
                    Next
                End If
            End With


            With dgvNCIAcqDispEx
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        With .Rows(iLoop)
                            If clsExtended.IsDBStrNull(.Cells("CashFlow_Extra_Code").Tag) <> "" Then
                                iCount = iCount + 1
                            End If
                        End With
                    Next
                End If
            End With

            With dgvNCIAcqDispOther
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        With .Rows(iLoop)
                            If clsExtended.IsDBStrNull(.Cells("MainCat").Tag) <> "" And _
                               clsExtended.IsDBStrNull(.Cells("CDSubCat").Tag) <> "" And _
                               clsExtended.IsDBStrNull(.Cells("CashFlow_Extra_Code").Tag) <> "" Then
                                iCount = iCount + 1
                            End If
                        End With
                    Next
                End If
            End With

            If iCount = 0 Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("NoData"))
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("NoData"))
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Checks each forex row that has a sub-category. Earlier errors on Amount and Rate are
    ''' cleared, and then a rate that IsDBNumberNull reads as 0 is marked invalid and counted. Rows
    ''' without a sub-category are skipped entirely. An exception ends the scan silently, leaving
    ''' iCount at whatever it had reached.
    ''' </summary>
    Private Sub gs_ValidateCSubGroupForex(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef iCount As Integer)
        Try
            Dim iLoop As Integer

            With dgvDetails
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        With .Rows(iLoop)
                            If clsExtended.IsDBStrNull(.Cells("CDSubCatCode").Tag) <> "" Then
                                .Cells("Amount").ErrorText = ""
                                .Cells("Rate").ErrorText = ""
                                If clsExtended.IsDBNumberNull(.Cells("Rate").Value) = 0 Then
                                    .Cells("Rate").ErrorText = clsError.resourcesError.GetString("InvRate")
                                    iCount = iCount + 1
                                End If
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the forex check, keyed on the extra-item code Tag. Only rows that will be saved
    ''' are checked for a non-zero rate.
    ''' </summary>
    Private Sub gs_ValidateCSubGroupNCIAcqDipEx(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef iCount As Integer)
        Try
            Dim iLoop As Integer

            With dgvDetails
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        With .Rows(iLoop)
                            If clsExtended.IsDBStrNull(.Cells("CashFlow_Extra_Code").Tag) <> "" Then
                                .Cells("Amount").ErrorText = ""
                                .Cells("Rate").ErrorText = ""
                                If clsExtended.IsDBNumberNull(.Cells("Rate").Value) = 0 Then
                                    .Cells("Rate").ErrorText = clsError.resourcesError.GetString("InvRate")
                                    iCount = iCount + 1
                                End If
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Other-items rows have two checks. A complete row (main, sub and extra all tagged) has its
    ''' errors cleared and its rate tested for zero. A row with a main category but a missing piece
    ''' gets an error on the missing cell. Rows with no main category are never flagged, whatever
    ''' else they hold.
    ''' </summary>
    Private Sub gs_ValidateCSubGroupNCIAcqDipOther(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef iCount As Integer)
        Try
            Dim iLoop As Integer

            With dgvDetails
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        With .Rows(iLoop)
                            If clsExtended.IsDBStrNull(.Cells("MainCat").Tag) <> "" And _
                                clsExtended.IsDBStrNull(.Cells("CDSubCat").Tag) <> "" And _
                                clsExtended.IsDBStrNull(.Cells("CashFlow_Extra_Code").Tag) <> "" Then
                                .Cells("CDSubCat").ErrorText = ""
                                .Cells("CashFlow_Extra_Code").ErrorText = ""
                                .Cells("Amount").ErrorText = ""
                                .Cells("Rate").ErrorText = ""
                                If clsExtended.IsDBNumberNull(.Cells("Rate").Value) = 0 Then
                                    .Cells("Rate").ErrorText = clsError.resourcesError.GetString("InvRate")
                                    iCount = iCount + 1
                                End If
                            End If

                            ' The sub-category test runs twice, so a row lacking a sub-category
                            ' adds 2 to iCount. The caller only checks whether the count is above
                            ' zero.
                            If clsExtended.IsDBStrNull(.Cells("MainCat").Tag) <> "" Then
                                If clsExtended.IsDBStrNull(.Cells("CDSubCat").Tag) = "" Then
                                    .Cells("CDSubCat").ErrorText = clsError.resourcesError.GetString("InvalidCFSubCat")
                                    iCount = iCount + 1
                                End If

                                If clsExtended.IsDBStrNull(.Cells("CDSubCat").Tag) = "" Then
                                    .Cells("CDSubCat").ErrorText = clsError.resourcesError.GetString("InvalidCFSubCat")
                                    iCount = iCount + 1
                                End If

                                If clsExtended.IsDBStrNull(.Cells("CashFlow_Extra_Code").Tag) = "" Then
                                    .Cells("CashFlow_Extra_Code").ErrorText = clsError.resourcesError.GetString("InvalidNCIAcqDisp")
                                    iCount = iCount + 1
                                End If

                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checks the lock rule against the period the record was last saved under, not the one now
    ''' chosen, so an edit cannot move a record out of a locked period. An empty sFinCode exits with
    ''' True, which is already set. bIsDelete is passed through so the shared check can treat
    ''' deletes differently.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, _
                                                   ByRef sFinCode As String, _
                                                   ByRef bIsDelete As Boolean, _
                                                   ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try

            gf_ValidateRecord = True

            Dim dtsCode As New DataSet
            Dim strFinPeriodCode As String
            Dim strErrorMessage As String

            Dim strSQL As String

            If sFinCode = "" Then Exit Function

            ' The period code stays "0" when no header row matches sFinCode, and that value is
            ' what the lock check receives.
            strFinPeriodCode = "0"
            dtsCode = New DataSet

            strSQL = "SELECT Fin_Period_Code FROM Trx_CashFlow_SubGroup_Forex_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & GroupId & "' AND " & _
                    "Fin_CashFlow_SubGroup_Forex_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dtsCode = clsConnection.gf_ExecuteDataset(strSQL)

            With dtsCode
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then strFinPeriodCode = .Rows(0).Item("Fin_Period_Code")
                    End With
                End If
            End With

            strErrorMessage = ""
            ' The shared check fills strErrorMessage by reference, and that text is shown on the
            ' period lookup.
            If Not clsData.gf_ValidateYearLockRecord(strFinPeriodCode, bIsDelete, False, strErrorMessage) Then
                ErrorProvider.SetError(cboPeriod, strErrorMessage)
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Writes one record in a single connection transaction. An insert lets the header procedure
    ''' return the new key through an output parameter. An update first records the entity and
    ''' period changes as audit remarks and deletes the old detail rows, then updates the header.
    ''' The three detail grids are then inserted against the header key. Any False result or
    ''' exception rolls back everything.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                              ByRef cboEntity As DrateTix.FMerge_LookUp, _
                              ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                              ByRef dgvCFSubGroupForex As DrateTix.FMerge_DataGridViewEntry, _
                              ByRef sFormName As String, _
                              ByRef dgvNCIAcqDispEx As DrateTix.FMerge_DataGridViewEntry, _
                              ByRef dgvNCIAcqDispOther As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strTransactType As String
            Dim strRemarks As String
            Dim strOldEntity As String
            Dim strOldEntityCode As String
            Dim strOldPeriodCode As String
            Dim strOldPeriod As String
            Dim strStoredProcedure As String

            strTransactType = ""
            strRemarks = ""
            strOldEntityCode = ""
            strOldEntity = ""
            strOldPeriodCode = ""
            strOldPeriod = ""

            ' The same header parameter set is used for insert and update. Only the fifth
            ' parameter changes between an output return code and an input key.
            Dim prmGroup As New SqlParameter("@GroupCode", Data.SqlDbType.Int)
            Dim prmEntity As New SqlParameter("@EntityCode", Data.SqlDbType.NVarChar)
            Dim prmPeriod As New SqlParameter("@Fin_Period_Code", Data.SqlDbType.Int)
            Dim prmLoginId As New SqlParameter("@LoginId", Data.SqlDbType.Int)
            Dim prmReturnCode As New SqlParameter("@Fin_CashFlowSubGrpForex_ReturnCode", Data.SqlDbType.Int)

            'begin trans
            clsConnection.gf_BeginTrans()

            If sFinCode = "" Then
                'for DB
                strStoredProcedure = "Finproc_Trx_CashFlow_SubGroup_Forex_MainInsert"

                ' For insert, the return-code parameter is an output that starts at 0 and receives
                ' the new header key from the insert procedure.
                prmReturnCode.Direction = Data.ParameterDirection.Output
                prmReturnCode.Value = ""
                prmReturnCode.Value = 0

                strTransactType = "Insert"
            Else
                'Retrieve old entity and period
                gf_RetrieveRecord(sFinCode, strOldEntityCode, strOldEntity, _
                                                    strOldPeriodCode, strOldPeriod)

                'get the previous details
                If strOldEntityCode <> cboEntity.Text("Fin_Entity_Main_Code") Then
                    ' Builds the audit remark only for fields that changed. For example, moving
                    ' from entity "North" to "South" produces Entity has been change from "North"
                    ' to "South".
                    strRemarks = "Entity has been change from """ & strOldEntity & """ to """ & cboEntity.Text & """"
                End If

                If strOldPeriodCode <> cboPeriod.Text("Fin_Period_Code") Then
                    ' When both entity and period changed, the two remarks are joined by a
                    ' newline.
                    If strRemarks <> "" Then strRemarks = strRemarks & vbNewLine
                    strRemarks = strRemarks & "Transaction period has been change from """ & strOldPeriod & """ to """ & cboPeriod.Text & """"
                End If

                'update header
                strStoredProcedure = "Finproc_Trx_CashFlow_SubGroup_Forex_MainUpdate"

                ' For update, the return-code variable is replaced by an input parameter named for
                ' the header key and holding sFinCode. Its Value then serves as the header key for
                ' the details. For example, sFinCode "42" makes every detail row insert against
                ' 42.
                prmReturnCode = New SqlParameter("@Fin_CashFlow_SubGroup_Forex_Code", Data.SqlDbType.Int)
                prmReturnCode.Value = sFinCode

                'delete detail table's data
                If Not gf_DeleteRecord(sFinCode, False, sFormName) Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                strTransactType = "Update"

            End If

            prmGroup.Value = GroupId
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")

            prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            prmLoginId.Value = clsData.LoginId

            'assign value to stored procedure parameter
            Dim strFiscalYear As String = ""
            ' The fiscal year and period for the audit entry are derived from the chosen period
            ' code by the shared helper, filled by reference.
            Dim strFiscalPeriod As String = ""

            'update log here
            clsExtended.gs_RetrieveFinancialYearNPeriod(prmPeriod.Value, strFiscalYear, strFiscalPeriod)

            'master table section
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", cboEntity.Text, "", "", strFiscalYear, strFiscalPeriod, strRemarks, strTransactType, True, "") Then
                ' The audit entry is written before the header procedure runs. If it fails, the
                ' earlier detail deletion of an update is rolled back too.
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            'insert row header information
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                   strStoredProcedure, _
                                                     prmGroup, prmEntity, prmPeriod, prmLoginId, prmReturnCode)

            ' Details are saved after the header so that prmReturnCode.Value holds the header key.
            ' The order is forex, then other items, then extra items, and the first failure rolls
            ' back the transaction.
            If Not pf_SaveDetail(prmReturnCode.Value, dgvCFSubGroupForex) Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            If Not pf_SaveDetailSubGroupForexMIAcqDispOther(prmReturnCode.Value, dgvNCIAcqDispOther) Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            If Not pf_SaveDetailSubGroupForexMIAcqDispEx(prmReturnCode.Value, dgvNCIAcqDispEx) Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            'commit & retrieve record
            clsConnection.gf_CommitTrans()

            Return True

        Catch ex As Exception
            ' The rollback also covers the audit entry and any detail rows already inserted in
            ' this call.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Inserts one detail row per forex grid row that has a sub-category Tag, calling the stored
    ''' procedure once per row. The same parameter objects are reused, with their values overwritten
    ''' for each row. Any exception returns False without showing a message itself, and the caller
    ''' then rolls back.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinCode As String, _
                                  ByRef dgvCFSubGroupForex As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strStoredProcedure As String
            Dim iLoop As Integer

            pf_SaveDetail = True

            strStoredProcedure = "Finproc_Trx_CashFlow_SubGroup_Forex_DetailInsert"

            Dim objParamDetailHeaderCode As New SqlParameter("@Fin_CashFlow_SubGroup_Forex_Code", Data.SqlDbType.Int)
            Dim objParamDetailCFSubCat As New SqlParameter("@Fin_SubCategoryCode", Data.SqlDbType.Int)
            Dim objParamDetailAmount As New SqlParameter("@Amount", Data.SqlDbType.Decimal)
            Dim objParamDetailExchangeRate As New SqlParameter("@ExchangeRate", Data.SqlDbType.Decimal)
            Dim objParamDetailLocalAmount As New SqlParameter("@LocalAmount", Data.SqlDbType.Decimal)

            With dgvCFSubGroupForex
                If .Rows.Count > 0 Then
                    'insert new row
                    For iLoop = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(iLoop).Cells("CDSubCatCode").Tag) <> "" Then
                            objParamDetailHeaderCode.Value = sFinCode
                            ' The key comes from the cell Tag, while the displayed Value is the
                            ' code. Amount, rate and local amount pass through IsDBNumberNull
                            ' before being sent.
                            objParamDetailCFSubCat.Value = .Rows(iLoop).Cells("CDSubCatCode").Tag
                            objParamDetailAmount.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("Amount").Value)
                            objParamDetailExchangeRate.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("Rate").Value)
                            objParamDetailLocalAmount.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("LocalAmount").Value)

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                                   strStoredProcedure, objParamDetailHeaderCode, _
                                                                   objParamDetailCFSubCat, objParamDetailAmount, objParamDetailExchangeRate, _
                                                                   objParamDetailLocalAmount)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveDetail = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts only complete other-items rows, with main category, sub-category and extra item all
    ''' tagged. The main category is not sent. When the record is loaded, it is recovered by joining
    ''' the saved sub-category to its main category.
    ''' </summary>
    Private Function pf_SaveDetailSubGroupForexMIAcqDispOther(ByRef sFinCode As String, _
                                  ByRef dgvNCIAcqDispOther As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strStoredProcedure As String
            Dim iLoop As Integer

            pf_SaveDetailSubGroupForexMIAcqDispOther = True

            strStoredProcedure = "Finproc_Trx_CashFlow_SubGroup_Forex_MIAcqDispOther_Insert"

            Dim objParamDetailHeaderCode As New SqlParameter("@Fin_CashFlow_SubGroup_Forex_Code", Data.SqlDbType.Int)
            Dim objParamDetailCFSubCat As New SqlParameter("@Fin_SubCategoryCode", Data.SqlDbType.Int)
            Dim objParamDetailNCIAcqDispCode As New SqlParameter("@Fin_CashFlow_Extra_Code", Data.SqlDbType.Int)
            Dim objParamDetailAmount As New SqlParameter("@Amount", Data.SqlDbType.Decimal)
            Dim objParamDetailExchangeRate As New SqlParameter("@ExchangeRate", Data.SqlDbType.Decimal)
            Dim objParamDetailLocalAmount As New SqlParameter("@LocalAmount", Data.SqlDbType.Decimal)

            With dgvNCIAcqDispOther
                If .Rows.Count > 0 Then
                    'insert new row
                    For iLoop = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(iLoop).Cells("MainCat").Tag) <> "" And _
                            clsExtended.IsDBStrNull(.Rows(iLoop).Cells("CDSubCat").Tag) <> "" And _
                            clsExtended.IsDBStrNull(.Rows(iLoop).Cells("CashFlow_Extra_Code").Tag) <> "" Then

                            objParamDetailHeaderCode.Value = sFinCode
                            objParamDetailCFSubCat.Value = .Rows(iLoop).Cells("CDSubCat").Tag
                            objParamDetailNCIAcqDispCode.Value = .Rows(iLoop).Cells("CashFlow_Extra_Code").Tag
                            objParamDetailAmount.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("Amount").Value)
                            objParamDetailExchangeRate.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("Rate").Value)
                            objParamDetailLocalAmount.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("LocalAmount").Value)

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                                   strStoredProcedure, objParamDetailHeaderCode, _
                                                                   objParamDetailCFSubCat, _
                                                                   objParamDetailNCIAcqDispCode, _
                                                                   objParamDetailAmount, _
                                                                   objParamDetailExchangeRate, _
                                                                   objParamDetailLocalAmount)

                        End If

                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_SaveDetailSubGroupForexMIAcqDispOther = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts each extra-items row that has an extra-item Tag, with the same amount, rate and
    ''' local amount handling as the forex details.
    ''' </summary>
    Private Function pf_SaveDetailSubGroupForexMIAcqDispEx(ByRef sFinCode As String, _
                                  ByRef dgvNCIAcqDispEx As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strStoredProcedure As String
            Dim iLoop As Integer

            pf_SaveDetailSubGroupForexMIAcqDispEx = True

            strStoredProcedure = "Finproc_Trx_CashFlow_SubGroup_Forex_MIAcqDispEX_Insert"

            Dim objParamDetailHeaderCode As New SqlParameter("@Fin_CashFlow_SubGroup_Forex_Code", Data.SqlDbType.Int)
            Dim objParamDetailNCIAcqDispCode As New SqlParameter("@Fin_CashFlow_Extra_Code", Data.SqlDbType.Int)
            Dim objParamDetailAmount As New SqlParameter("@Amount", Data.SqlDbType.Decimal)
            Dim objParamDetailExchangeRate As New SqlParameter("@ExchangeRate", Data.SqlDbType.Decimal)
            Dim objParamDetailLocalAmount As New SqlParameter("@LocalAmount", Data.SqlDbType.Decimal)

            With dgvNCIAcqDispEx
                If .Rows.Count > 0 Then
                    'insert new row
                    For iLoop = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(iLoop).Cells("CashFlow_Extra_Code").Tag) <> "" Then
                            objParamDetailHeaderCode.Value = sFinCode
                            objParamDetailNCIAcqDispCode.Value = .Rows(iLoop).Cells("CashFlow_Extra_Code").Tag
                            objParamDetailAmount.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("Amount").Value)
                            objParamDetailExchangeRate.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("Rate").Value)
                            objParamDetailLocalAmount.Value = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("LocalAmount").Value)

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                                   strStoredProcedure, objParamDetailHeaderCode, _
                                                                   objParamDetailNCIAcqDispCode, _
                                                                   objParamDetailAmount, _
                                                                   objParamDetailExchangeRate, _
                                                                   objParamDetailLocalAmount)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_SaveDetailSubGroupForexMIAcqDispEx = False
        End Try
    End Function

    ''' <summary>
    ''' Reads the saved entity code and name, period code and fiscal period for sFinCode into the
    ''' ByRef arguments. When no row matches or an error occurs, the arguments keep their incoming
    ''' values. The Boolean result is never assigned, and the callers here use only the ByRef
    ''' outputs.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef sEntityCode As String, _
                                      ByRef sEntity As String, _
                                      ByRef sFin_Period_Code As String, _
                                      ByRef sFiscalPeriod As String) As Boolean
        Try
            'to select the record of transaction to display
            Dim dtsData As New DataSet
            Dim strSQL As String

            'to choose the actual field out from tables '
            strSQL = "SELECT A.EntityCode, B.Description AS Entity, " & _
                    "A.Fin_Period_Code, FiscalPeriod " & _
                    "FROM Trx_CashFlow_SubGroup_Forex_Main A WITH (NOLOCK) INNER JOIN " & _
                    "M_Entity_Main B WITH (NOLOCK) ON " & _
                    "     A.EntityCode = B.Fin_Entity_Main_Code " & _
                    "     INNER JOIN M_Period C WITH (NOLOCK) ON " & _
                    "A.Fin_Period_Code = C.Fin_Period_Code " & _
                    "WHERE A.GroupCode = '" & GroupId & "' AND " & _
                    "Fin_CashFlow_SubGroup_Forex_Code = '" & Replace(sFinCode, "'", "''") & "'"

            'insert the fetched values into the returned values 
            'using DB Dataset
            dtsData = clsConnection.gf_ExecuteDataset(strSQL)
            With dtsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Option Strict Off lets each field be assigned to a string directly.
                            sEntityCode = .Rows(0).Item("EntityCode")
                            sEntity = .Rows(0).Item("Entity")
                            sFin_Period_Code = .Rows(0).Item("Fin_Period_Code")
                            sFiscalPeriod = .Rows(0).Item("FiscalPeriod")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Has two modes. With bAll True it owns a transaction: delete details, read the header for the
    ''' audit entry, write a Delete audit, delete the header, commit. With bAll False it deletes
    ''' only details inside the caller's transaction. An empty sFinCode exits before any work and
    ''' returns the default False.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                    ByRef bAll As Boolean, _
                                    ByRef sFormName As String) As Boolean
        Try
            Dim prmEntity As SqlParameter

            Dim strStoredProcedure As String
            Dim strEntity As String
            Dim strEntityCode As String
            Dim strFinPeriodCode As String
            Dim strPeriod As String
            Dim strFiscalYear As String
            Dim strFiscalPeriod As String

            strEntityCode = ""
            strEntity = ""
            strFinPeriodCode = ""
            strPeriod = ""

            If sFinCode = "" Then Exit Function

            If bAll Then
                clsConnection.gf_BeginTrans()
            End If

            ' One parameter object carries the header key to both the detail-delete and the
            ' header-delete procedures.
            prmEntity = New SqlParameter("@Fin_CashFlow_SubGroup_Forex_Code", Data.SqlDbType.Int)
            prmEntity.Value = sFinCode

            strStoredProcedure = "Finproc_Trx_CashFlow_SubGroup_Forex_DetailDelete"

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                    strStoredProcedure, prmEntity)
            'record option
            If bAll Then
                ' The header is read after its details are removed but before it is deleted
                ' itself, because its entity and period feed the audit entry.
                gf_RetrieveRecord(sFinCode, strEntityCode, strEntity, _
                        strFinPeriodCode, strPeriod)

                strFiscalYear = ""
                strFiscalPeriod = ""

                'update log here
                clsExtended.gs_RetrieveFinancialYearNPeriod(strFinPeriodCode, _
                                                            strFiscalYear, _
                                                            strFiscalPeriod)

                'master table section
                If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", _
                                                       "", strEntity, "", "", strFiscalYear, strFiscalPeriod, "", "Delete", True, "") Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                strStoredProcedure = "Finproc_Trx_CashFlow_SubGroup_Forex_MainDelete"

                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                        strStoredProcedure, prmEntity)
            End If

            'commit records
            If bAll Then
                clsConnection.gf_CommitTrans()
            End If

            Return True
        Catch ex As Exception
            ' Rolls back only a transaction this call started. With bAll False, the caller
            ' decides.
            If bAll Then
                clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Loads a saved record into the form. It reads the header, sets the lookups to its entity and
    ''' period, fetches the closing and average currency values for that pair, then rebuilds the
    ''' three grids and fills each from its detail table. The grids are filled with code in Value
    ''' and key in Tag, the same contract validation and save rely on.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef lblPeriod As Label, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef numAddAvrRate As DrateTix.FMerge_NumberBox, _
                                ByRef numAddAvrCode As DrateTix.FMerge_TextBox, _
                                ByRef numAddAvrDesc As DrateTix.FMerge_TextBox, _
                                ByRef numClosingRate As DrateTix.FMerge_NumberBox, _
                                ByRef numClosingCode As DrateTix.FMerge_TextBox, _
                                ByRef numClosingDesc As DrateTix.FMerge_TextBox, _
                                ByRef dgvCFSubGroupForex As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef dgvNCIAcqDispEx As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef dgvNCIAcqDispOther As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            'to select the record of transaction to display
            Dim dtsObject As DataSet
            Dim strSQL As String

            dtsObject = New DataSet

            ' The header is read by key alone, with no group filter.
            strSQL = "SELECT * FROM Trx_CashFlow_SubGroup_Forex_Main WITH (NOLOCK) " & _
                    "WHERE Fin_CashFlow_SubGroup_Forex_Code = '" & Replace(sFinCode, "'", "''") & "'"

            'insert the fetched values into the returned values 
            'using DB Dataset
            dtsObject = clsConnection.gf_ExecuteDataset(strSQL)
            With dtsObject
                If .Tables.Count > 0 Then
                    ' The lookups are configured before ReturnID selects the saved keys, so the
                    ' entity lookup has its query in place when it is asked to pick an entry.
                    gf_IntializeForm(cboEntity, lblPeriod, cboPeriod)

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                cboEntity.ReturnID(Trim(clsExtended.IsDBStrNull(.Item("EntityCode"))), "Fin_Entity_Main_Code")
                                cboPeriod.ReturnID(Trim(clsExtended.IsDBStrNull(.Item("Fin_Period_Code"))), "Fin_Period_Code")
                                ' The currency values depend on both the entity and the period, so
                                ' they are fetched only after both lookups are set. The last
                                ' argument picks closing or average.
                                clsExtended.gf_RetrieveCurrency(cboEntity, numClosingRate, numClosingCode, numClosingDesc, cboPeriod, "Closing")
                                clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")

                            End With

                        End If

                    End With
                End If
            End With

            ' Rebuilding the grids clears any previous rows and recreates the named columns that
            ' the fills below address.
            gf_Initializeform(dgvCFSubGroupForex, _
                                dgvNCIAcqDispEx, _
                                dgvNCIAcqDispOther)

            Dim dgvRowSubGroupForex As DataGridViewRow
            Dim dgvRowNCIAcqDispEx As DataGridViewRow
            Dim dgvRowNCIAcqDispOthery As DataGridViewRow

            strSQL = "SELECT A.Fin_SubCategoryCode, SubCategoryCode, Description, " & _
                    "Amount, ExchangeRate, LocalAmount " & _
                    "FROM Trx_CashFlow_SubGroup_Forex_Detail A WITH (NOLOCK) INNER JOIN " & _
                    "M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                    "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                    "WHERE Fin_CashFlow_SubGroup_Forex_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dtsObject.Dispose()
            dtsObject = clsConnection.gf_NewExecuteDataset(strSQL)

            With dtsObject
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            ' The grids were just rebuilt, so indexes 0 to n−1 are the rows added
                            ' here. For example, three detail rows give Rows.Add(3), and indexes
                            ' 0, 1 and 2 are then filled.
                            dgvCFSubGroupForex.Rows.Add(.Rows.Count)

                            For i = 0 To .Rows.Count - 1
                                dgvRowSubGroupForex = dgvCFSubGroupForex.Rows(i)

                                With .Rows(i)
                                    'fin_SubCategoryCode
                                    'SubCategoryCode
                                    dgvRowSubGroupForex.Cells("CDSubCatCode").Value = .Item("SubCategoryCode")
                                    ' Value shows the readable code, and Tag keeps the key that
                                    ' validation and save read.
                                    dgvRowSubGroupForex.Cells("CDSubCatCode").Tag = .Item("Fin_SubCategoryCode")

                                    'Description
                                    dgvRowSubGroupForex.Cells("CDSubCat").Value = .Item("Description")
                                    dgvRowSubGroupForex.Cells("CDSubCat").Tag = .Item("Fin_SubCategoryCode")

                                    'Amount
                                    dgvRowSubGroupForex.Cells("Amount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("Amount")), False)
                                    ' Amount is left editable and white. Rate and LocalAmount are
                                    ' loaded as stored and kept read-only and beige, matching the
                                    ' column setup.
                                    dgvRowSubGroupForex.Cells("Amount").Style.BackColor = Color.White
                                    dgvRowSubGroupForex.Cells("Amount").ReadOnly = False

                                    'Rate
                                    dgvRowSubGroupForex.Cells("Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(.Item("ExchangeRate"))
                                    dgvRowSubGroupForex.Cells("Rate").Style.BackColor = Color.Beige
                                    dgvRowSubGroupForex.Cells("Rate").ReadOnly = True

                                    'LocalAmount
                                    dgvRowSubGroupForex.Cells("LocalAmount").Value = clsExtended.FormatNumber(.Item("LocalAmount"), False)
                                    dgvRowSubGroupForex.Cells("LocalAmount").Style.BackColor = Color.Beige
                                    dgvRowSubGroupForex.Cells("LocalAmount").ReadOnly = True

                                End With
                            Next

                            dgvCFSubGroupForex.ClearSelection()

                        End If
                    End With
                End If
            End With

            ''''''''''''''''''''''''''''''''''''''''
            'retrieve NCI/Acq/Disp - extra income/expenses into table
            strSQL = "SELECT A.Fin_CashFlow_Extra_Code, CashFlow_Extra_Code, Description, " & _
                    "Amount, ExchangeRate, LocalAmount " & _
                    "FROM Trx_CashFlow_SubGroup_Forex_MIAcqDispEX A WITH (NOLOCK) INNER JOIN " & _
                    "M_CashFlow_Extra B WITH (NOLOCK) ON " & _
                    "     A.Fin_CashFlow_Extra_Code = B.Fin_CashFlow_Extra_Code " & _
                    "WHERE Fin_CashFlow_SubGroup_Forex_Code = '" & Replace(sFinCode, "'", "''") & "'"

            ' Extra-items details are joined to the extra-item master for their code and
            ' description, and are filled the same way as the forex grid.
            dtsObject.Dispose()
            dtsObject = clsConnection.gf_NewExecuteDataset(strSQL)

            With dtsObject
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            dgvNCIAcqDispEx.Rows.Add(.Rows.Count)

                            For i = 0 To .Rows.Count - 1
                                dgvRowNCIAcqDispEx = dgvNCIAcqDispEx.Rows(i)

                                With .Rows(i)
                                    'Code
                                    dgvRowNCIAcqDispEx.Cells("CashFlow_Extra_Code").Value = .Item("CashFlow_Extra_Code")
                                    dgvRowNCIAcqDispEx.Cells("CashFlow_Extra_Code").Tag = .Item("Fin_CashFlow_Extra_Code")

                                    'Description
                                    dgvRowNCIAcqDispEx.Cells("CashFlow_Extra").Value = .Item("Description")
                                    dgvRowNCIAcqDispEx.Cells("CashFlow_Extra").Tag = .Item("Fin_CashFlow_Extra_Code")

                                    'Amount
                                    dgvRowNCIAcqDispEx.Cells("Amount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("Amount")), False)
                                    dgvRowNCIAcqDispEx.Cells("Amount").Style.BackColor = Color.White
                                    dgvRowNCIAcqDispEx.Cells("Amount").ReadOnly = False

                                    'Rate
                                    dgvRowNCIAcqDispEx.Cells("Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(.Item("ExchangeRate"))
                                    dgvRowNCIAcqDispEx.Cells("Rate").Style.BackColor = Color.Beige
                                    dgvRowNCIAcqDispEx.Cells("Rate").ReadOnly = True

                                    'LocalAmount
                                    dgvRowNCIAcqDispEx.Cells("LocalAmount").Value = clsExtended.FormatNumber(.Item("LocalAmount"), False)
                                    dgvRowNCIAcqDispEx.Cells("LocalAmount").Style.BackColor = Color.Beige
                                    dgvRowNCIAcqDispEx.Cells("LocalAmount").ReadOnly = True

                                End With
                            Next

                            dgvNCIAcqDispEx.ClearSelection()

                        End If
                    End With
                End If

            End With

            ''''''''''''''''''''''''''''''''''''''''
            'retrieve NCI/Acq/Disp - others into table
            strSQL = "SELECT C.Fin_MainCategoryCode, C.Description AS MainCategory, " & _
                    "B.Fin_SubCategoryCode, B.Description AS SubCategory, " & _
                    "       D.Fin_CashFlow_Extra_Code, CashFlow_Extra_Code, D.Description, " & _
                    "Amount, ExchangeRate, LocalAmount " & _
                    "FROM Trx_CashFlow_SubGroup_Forex_MIAcqDispOther A WITH (NOLOCK) INNER JOIN " & _
                    "M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                    "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                    "     INNER JOIN M_CashFlow_MainCategory C WITH (NOLOCK) ON " & _
                    "B.Fin_MainCategoryCode = C.Fin_MainCategoryCode " & _
                    "     INNER JOIN M_CashFlow_Extra D WITH (NOLOCK) ON " & _
                    "     A.Fin_CashFlow_Extra_Code = D.Fin_CashFlow_Extra_Code And " & _
                    "C.MainCategoryCode = D.MainCategoryCode " & _
                    "WHERE Fin_CashFlow_SubGroup_Forex_Code = '" & Replace(sFinCode, "'", "''") & "'"

            ' Other-items details are joined to their sub-category, its main category and the
            ' extra item. The extra item must also share that main category's MainCategoryCode, so
            ' a stored row failing this match is not returned.
            dtsObject.Dispose()
            dtsObject = clsConnection.gf_NewExecuteDataset(strSQL)

            With dtsObject
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            dgvNCIAcqDispOther.Rows.Add(.Rows.Count)

                            For i = 0 To .Rows.Count - 1
                                dgvRowNCIAcqDispOthery = dgvNCIAcqDispOther.Rows(i)

                                With .Rows(i)
                                    'Main Category
                                    dgvRowNCIAcqDispOthery.Cells("MainCat").Value = .Item("MainCategory")
                                    dgvRowNCIAcqDispOthery.Cells("MainCat").Tag = .Item("Fin_MainCategoryCode")

                                    'Sub Category
                                    dgvRowNCIAcqDispOthery.Cells("CDSubCat").Value = .Item("SubCategory")
                                    dgvRowNCIAcqDispOthery.Cells("CDSubCat").Tag = .Item("Fin_SubCategoryCode")
                                    ' These cells are made editable and white, reversing the row-0
                                    ' lock that gf_Initializeform applies, so loaded rows can be
                                    ' changed.
                                    dgvRowNCIAcqDispOthery.Cells("CDSubCat").Style.BackColor = Color.White
                                    dgvRowNCIAcqDispOthery.Cells("CDSubCat").ReadOnly = False

                                    'Code
                                    dgvRowNCIAcqDispOthery.Cells("CashFlow_Extra_Code").Value = .Item("CashFlow_Extra_Code")
                                    dgvRowNCIAcqDispOthery.Cells("CashFlow_Extra_Code").Tag = .Item("Fin_CashFlow_Extra_Code")
                                    dgvRowNCIAcqDispOthery.Cells("CashFlow_Extra_Code").Style.BackColor = Color.White
                                    dgvRowNCIAcqDispOthery.Cells("CashFlow_Extra_Code").ReadOnly = False

                                    'Description
                                    dgvRowNCIAcqDispOthery.Cells("CashFlow_Extra").Value = .Item("Description")
                                    dgvRowNCIAcqDispOthery.Cells("CashFlow_Extra").Tag = .Item("Fin_CashFlow_Extra_Code")
                                    dgvRowNCIAcqDispOthery.Cells("CashFlow_Extra").Style.BackColor = Color.White
                                    dgvRowNCIAcqDispOthery.Cells("CashFlow_Extra").ReadOnly = False

                                    'Amount
                                    dgvRowNCIAcqDispOthery.Cells("Amount").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("Amount")), False)
                                    dgvRowNCIAcqDispOthery.Cells("Amount").Style.BackColor = Color.White
                                    dgvRowNCIAcqDispOthery.Cells("Amount").ReadOnly = False

                                    'Rate
                                    dgvRowNCIAcqDispOthery.Cells("Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(.Item("ExchangeRate"))
                                    dgvRowNCIAcqDispOthery.Cells("Rate").Style.BackColor = Color.Beige
                                    dgvRowNCIAcqDispOthery.Cells("Rate").ReadOnly = True

                                    'LocalAmount
                                    dgvRowNCIAcqDispOthery.Cells("LocalAmount").Value = clsExtended.FormatNumber(.Item("LocalAmount"), False)
                                    dgvRowNCIAcqDispOthery.Cells("LocalAmount").Style.BackColor = Color.Beige
                                    dgvRowNCIAcqDispOthery.Cells("LocalAmount").ReadOnly = True

                                End With
                            Next

                            dgvNCIAcqDispOther.ClearSelection()

                        End If
                    End With
                End If

            End With

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Checks the user group's right on the CashFlowTrans form: the save right when blnIsSave is
    ''' True, otherwise the delete right. An error is passed to the handler with False and yields
    ''' False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = _
                    clsData.gf_ValidateAllowSaveForm("CashFlowTrans", _
                                                     clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = _
                    clsData.gf_ValidateAllowDeleteForm("CashFlowTrans", _
                                                       clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Checks the user group's process right on the same CashFlowTrans form key. Any error yields
    ''' False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = _
                clsData.gf_ValidateAllowProcessForm("CashFlowTrans", _
                                                    clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        Finally
        End Try
    End Function

End Class
