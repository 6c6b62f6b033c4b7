' Drives a goodwill schedule screen. It builds the nine-column detail grid and loads a summary of
' acquisition and piecemeal acquisition goodwill records for the current company, filtered to the
' current period. It also sets up the entity and type lookups. Later calls read one stored record
' back into the header controls and grid, resolve account codes and descriptions picked in the
' grid, validate entries against the year lock, and total the goodwill figure. Every method after
' initialisation addresses detail cells by fixed indices 0 to 8, so gf_IntializeForm must build
' the grid before the other methods touch it.
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Text
Imports DrateTix
Imports FMergeReport.clsReporting
Imports DrateTix.ExportExcel
Public Class clsTrxGoodwillSchedule : Inherits clsData

#Region "Classes"

    ''' <summary>
    ''' Used by gf_GetChartOfAccDesc to fetch a level-four account row by its Fin_COA_Code once a
    ''' lookup cell has been picked.
    ''' </summary>
    Private clsCOA_LevelFour As New clsCOA_LevelFour

#End Region

#Region "Save"
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
#End Region

#Region "IntializeForm"
    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    ''' <summary>
    ''' Clears and rebuilds the detail grid's columns in a fixed order, binds the summary grid, and
    ''' points both lookups at their queries. Exceptions are reported through gclsError, and the
    ''' Boolean result is left at its default.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp, _
                                     ByRef cboType As FMerge_LookUp) As Boolean
        Dim dsIntialize As DataSet
        Dim strQuerry As String
        Dim dtSort As DataTable

        Try


            With dgDetailEntry
                .Rows.Clear()
                .Columns.Clear()

                ' Columns 0 and 1 both carry the Tag "Fin_COA_Code", which gf_DatagridLookupColumn
                ' passes to AddLookupData as the lookup key. Widths scale with header length:
                ' "Account Code" has 12 characters, so 12 * 26 = 312.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 26


                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 55

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "TB Debit"
                .Columns(2).Name = "Debit"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 26

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "TB Credit"
                .Columns(3).Name = "Credit"
                ' Columns 3, 4 and 6 to 8 take their width from column 2's header "TB Debit" (8
                ' characters). Here that gives 8 * 26 = 208, and the rate column below gets 8 * 16
                ' = 128.
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 26

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Exchange Rate"
                .Columns(4).Name = "Rate"
                .Columns(4).Width = Len(.Columns(2).HeaderText) * 16

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "% of Shareholding"
                .Columns(5).Width = Len(.Columns(2).HeaderText) * 16
                .Columns(5).ReadOnly = True

                ' Columns 6 and 7 are hidden and hold the forex debit and credit;
                ' gf_RetrieveRecord fills them and derives column 8 from their difference.
                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Debit"
                .Columns(6).Name = "FDebit"
                .Columns(6).Width = Len(.Columns(2).HeaderText) * 26
                .Columns(6).Visible = False

                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Credit"
                .Columns(7).Name = "FCredit"
                .Columns(7).Width = Len(.Columns(2).HeaderText) * 26
                .Columns(7).Visible = False

                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "Amount"
                .Columns(8).Name = "Amount"
                .Columns(8).Width = Len(.Columns(2).HeaderText) * 20

                .Columns(5).ReadOnly = True

            End With

            ' The inner joins keep only goodwill rows that have a matching menu type, period and
            ' entity. Both the goodwill table and the entity table are restricted to gCompanyCode,
            ' and only the two goodwill type codes are listed.
            strQuerry = "Select DISTINCT " _
                            & "M_Menu.Description ," _
                            & "Trx_Goodwill_Main.Fin_GoodwillType," _
                            & "Trx_Goodwill_Main.Fin_GoodwillCode," _
                            & "Trx_Goodwill_Main.Entity_Code," _
                            & "(M_Entity_Main.Description) as EnDesc," _
                            & "Trx_Goodwill_Main.ShareholdingPercent," _
                            & "Trx_Goodwill_Main.Cost, " _
                            & "Trx_Goodwill_Main.Fin_Period_Code, " _
                            & "M_Period.FiscalPeriod, " _
                            & "Trx_Goodwill_Main.Remark " & _
                            "FROM Trx_Goodwill_Main WITH (NOLOCK) " & _
                            "INNER JOIN M_Menu WITH (NOLOCK)  ON Trx_Goodwill_Main.Fin_GoodwillType=M_Menu.Code " & _
                            "INNER JOIN M_Period WITH (NOLOCK) ON Trx_Goodwill_Main.Fin_Period_Code=M_Period.Fin_Period_Code " & _
                            "INNER JOIN M_Entity_Main WITh (NOLOCK) ON Trx_Goodwill_Main.Entity_Code=M_Entity_Main.Fin_Entity_Main_Code " & _
                            "WHERE Trx_Goodwill_Main.GroupCode = '" & gCompanyCode & "' AND M_Entity_Main.Group_Code='" & gCompanyCode & "' AND Trx_Goodwill_Main.Fin_GoodwillType IN ('W_AcquisitionGoodwill','W_PiecemealAcquisitionGoodwill')"

            dsIntialize = clsConnection.gf_ExecuteDataset(strQuerry)


            With dgvSummary.dgvData

                ' The code columns stay in the bound table but are hidden, so only readable
                ' descriptions, percentages, cost, period and remark are shown.
                .DataSource = dsIntialize.Tables(0)
                .Refresh()
                .Columns("Fin_GoodwillType").Visible = False
                .Columns("Fin_GoodwillCode").Visible = False
                .Columns("Entity_Code").Visible = False
                .Columns("Fin_Period_Code").Visible = False


                .Columns("Description").HeaderText = "Transaction Type"
                .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 18

                .Columns("EnDesc").HeaderText = "Entity"

                .Columns("ShareholdingPercent").HeaderText = "% Shareholding"

                .Columns("Cost").HeaderText = "Cost of Investment"
                .Columns("Cost").Width = Len(.Columns("Cost").HeaderText) * 8

                .Columns("FiscalPeriod").HeaderText = "Period"
                .Columns("FiscalPeriod").Width = Len(.Columns("FiscalPeriod").HeaderText) * 8

                .Columns("Remark").Width = Len(.Columns("Remark").HeaderText) * 32

            End With

            ' The filter is applied to the bound table's DefaultView, so every loaded row stays in
            ' memory and only the visible set is limited. If gCurrentPeriod is 5, the filter
            ' becomes "FiscalPeriod = 5".
            dgvSummary.chkFilterBy.Checked = True
            dtSort = dgvSummary.dgvData.DataSource
            dtSort.DefaultView.RowFilter = "FiscalPeriod = " & gCurrentPeriod & ""
            dgvSummary.dgvData.DataSource = dtSort
            ' Lists entities that appear in Trx_Entity_History; the GROUP BY collapses repeated
            ' history rows into one row per entity code, description and subgroup.
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code FROM Trx_Entity_History WITH (NOLOCK) Inner Join M_Entity_Main WITH (NOLOCK) ON Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .ReturnValue = "Description"
            End With


            ' Offers the same two goodwill type codes that the summary query is limited to.
            With cboType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT DISTINCT Code,Description FROM M_MENU WITH (NOLOCK) "
                .WhereClause = "WHERE Code IN ('W_AcquisitionGoodwill','W_PiecemealAcquisitionGoodwill')"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "Validation"
    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Stops at the first failed check and returns False, marking the offending control or cell.
    ''' Any exception is reported and also yields False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                ByRef numPercentage As FMerge_NumberBox, _
                                ByRef cboType As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                ByRef ErrorProvider As ErrorProvider, _
                                ByRef dtpDate As DateTimePicker) As Boolean
        Dim iCount As Integer
        Dim iError As Integer
        Dim dsValidate As DataSet

        Try
            ErrorProvider.Clear()

            ' This fails only when both the type and the entity are empty; if either one is
            ' filled, the check passes.
            If cboType.Text = "" And cboEntity.Text = "" Then
                ErrorProvider.SetError(cboType, clsError.resourcesError.GetString("TrxJournalEntity"))
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            If numPercentage.Text = "" Then

            End If
            iError = 0

            With dgvDetails
                ' A cell counts as filled whenever its Value is not Nothing, so a DBNull or empty
                ' string still triggers the account-code checks. A row with a TB Debit or TB
                ' Credit but no account code fails on column 0.
                For iCount = 0 To .Rows.Count - 1 Step 1
                    If Not .Rows(iCount).Cells(2).Value Is Nothing Then
                        If .Rows(iCount).Cells(0).Value Is Nothing Or IsDBStrNull(.Rows(iCount).Cells(0).Value) = "" Then
                            .Rows(iCount).Cells(0).Selected = True
                            .Rows(iCount).Cells(0).ErrorText = clsError.resourcesError.GetString("TrxJournalAccCode")
                            Return False
                        End If
                    End If

                    If Not .Rows(iCount).Cells(3).Value Is Nothing Then
                        If .Rows(iCount).Cells(0).Value Is Nothing Or IsDBStrNull(.Rows(iCount).Cells(0).Value) = "" Then
                            .Rows(iCount).Cells(0).Selected = True
                            .Rows(iCount).Cells(0).ErrorText = clsError.resourcesError.GetString("TrxJournalAccCode")
                            Return False
                        End If
                    End If
                    ' When both amount cells are set but both read as blank, the error goes on the
                    ' TB Debit cell.
                    If Not .Rows(iCount).Cells(2).Value Is Nothing And Not .Rows(iCount).Cells(3).Value Is Nothing Then
                        If IsDBStrNull(.Rows(iCount).Cells(2).Value) = "" And IsDBStrNull(.Rows(iCount).Cells(3).Value) = "" Then
                            .Rows(iCount).Cells(2).Selected = True
                            .Rows(iCount).Cells(2).ErrorText = clsError.resourcesError.GetString("TrxJournalAmount")
                            Return False
                        End If
                    End If

                Next
            End With
            If iError > 0 Then Return False
            ' Looks up the fiscal-year row whose StartDate to EndDate range contains the chosen
            ' date. The date is written in dd/MMM/yyyy with the invariant culture, so the month
            ' abbreviation does not depend on the machine's locale. If no year row matches, the
            ' lock check is skipped and validation passes.
            dsValidate = clsConnection.gf_ExecuteDataset("SELECT YearLock FROM M_Year WITH (NOLOCK)" _
                                 & " WHERE GroupCode='" & gCompanyCode & "' And '" & dtpDate.Value.ToString("dd/MMM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' <= EndDate And '" _
                                 & dtpDate.Value.ToString("dd/MMM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' >= StartDate")

            'Check is YearLock And Valid Date Before Save
            If dsValidate.Tables(0).Rows.Count > 0 Then

                With dsValidate.Tables(0)
                    ' Only the first matching year row is examined, and a YearLock of "1" blocks
                    ' the date.
                    If .Rows(0).Item("YearLock") = "1" Then
                        ErrorProvider.SetError(dtpDate, clsError.resourcesError.GetString("InvaliDate"))
                        Return False
                    End If
                End With

            End If


            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Attaches the right editor to the clicked detail column. Column 0 gets an account lookup that
    ''' returns the Account code, and column 1 gets the same query returning the Description. Column
    ''' 4, the exchange rate, gets a number box with 6 as its second argument, while every other
    ''' column gets 0.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
                                    ByRef ClickColumn As Integer, ByRef cboEntity As FMerge_LookUp)
        Dim strQuerry As String
        Dim strWhereClause As String
        Dim strReturnVal As String
        Try
            strWhereClause = ""
            Select Case ClickColumn
                Case 0
                    strQuerry = " SELECT M_COA_LevelFour.Fin_COA_Code,M_COA_LevelFour.COA_Code As [Account],M_COA_LevelFour.Description " _
                            & " From M_COA_LevelFour WITH (NOLOCK)  INNER JOIN M_COA_LevelThree WITH (NOLOCK) " _
                            & "ON dbo.M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code  " _
                            & "INNER JOIN dbo.M_COA_LevelTwo WITH (NOLOCK) " _
                            & "ON dbo.M_COA_LevelThree.Fin_COA_LevelTwo_Code = dbo.M_COA_LevelTwo.Fin_COA_LevelTwo_Code  INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) " _
                            & "ON dbo.M_COA_LevelTwo.Fin_COA_LevelOne_Code = dbo.M_COA_LevelOne.Fin_COA_LevelOne_Code "
                    ' The current profit-and-loss account gCurrentPL is excluded from the list.
                    ' Sorting uses CAST(COA_Code as INT), so the list orders numerically, with
                    ' "10" after "9".
                    strWhereClause = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND (M_COA_LevelFour.Fin_COA_Code<> " & gCurrentPL & ")" _
                    & "  ORDER BY CAST(COA_Code as INT) "
                    strReturnVal = "Account"
                    dgDetailEntry.AddLookupData(CStr(dgDetailEntry.Columns(ClickColumn).Tag), clsConnection.strConnection, strQuerry, strWhereClause, strReturnVal, "", "ObreRix", "M_COA_LevelFour", True)
                Case 1
                    strQuerry = " SELECT M_COA_LevelFour.Fin_COA_Code,M_COA_LevelFour.COA_Code As [Account]," _
                             & "M_COA_LevelFour.Description   " _
                             & "From M_COA_LevelFour WITH (NOLOCK)  " _
                             & "INNER JOIN M_COA_LevelThree WITH (NOLOCK) " _
                             & "ON dbo.M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code  INNER JOIN dbo.M_COA_LevelTwo WITH (NOLOCK) " _
                             & "ON dbo.M_COA_LevelThree.Fin_COA_LevelTwo_Code = dbo.M_COA_LevelTwo.Fin_COA_LevelTwo_Code " _
                             & " INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) " _
                             & "ON dbo.M_COA_LevelTwo.Fin_COA_LevelOne_Code = dbo.M_COA_LevelOne.Fin_COA_LevelOne_Code "
                    strWhereClause = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND (M_COA_LevelFour.Fin_COA_Code<> " & gCurrentPL & ")" _
                    & " ORDER BY CAST(COA_Code as INT) "
                    strReturnVal = "Description"
                    dgDetailEntry.AddLookupData(CStr(dgDetailEntry.Columns(ClickColumn).Tag), clsConnection.strConnection, strQuerry, strWhereClause, strReturnVal, "", "ObreRix", "M_COA_LevelFour", True)

                Case 4
                    dgDetailEntry.AddNumberBox(False, 6, 0)
                Case Else
                    dgDetailEntry.AddNumberBox(False, 0, 0)
                    Return
            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Sub

    ''' <summary>
    ''' Runs after an account is picked. It reads the Fin_COA_Code left in the selected cell's Tag,
    ''' fetches that account, and fills the sibling cell: a code picked in column 0 fills the
    ''' description in column 1, and a description picked in column 1 fills the code in column 0.
    ''' Exceptions, including an account with no returned row, are discarded without any message.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef iCol As Integer, Optional ByVal blClearAll As Boolean = False)
        Dim ds As DataSet
        Dim iCount As Integer
        Dim strMsg As String
        Try

            With dgDetailEntry
                ' An emptied cell has its Tag cleared, so a stale account id is not resolved
                ' later.
                If IsDBStrNull(dgDetailEntry.SelectedCells(0).Value) = "" Then
                    dgDetailEntry.SelectedCells(0).Tag = ""
                    Exit Sub
                End If

                ' Comparing the string with "" using > means the Tag is non-empty.
                If IsDBStrNull(.SelectedCells(0).Tag) > "" Then

                    ds = clsCOA_LevelFour.gf_RetrieveRecord(.Item(dgDetailEntry.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag, "All")
                    Select Case iCol
                        Case 0
                            dgDetailEntry.Item(1, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ds.Tables(0).Rows(0)("Fin_COA_Code").ToString
                            dgDetailEntry.Item(1, dgDetailEntry.SelectedCells(0).RowIndex).Value = ds.Tables(0).Rows(0)("Description").ToString

                        Case 1
                            dgDetailEntry.Item(0, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ds.Tables(0).Rows(0)("Fin_COA_Code").ToString
                            dgDetailEntry.Item(0, dgDetailEntry.SelectedCells(0).RowIndex).Value = ds.Tables(0).Rows(0)("COA_Code").ToString
                    End Select

                End If

            End With
        Catch ex As Exception


        End Try
    End Sub


#End Region

#Region "Retrieve"

    '---------------------Retrieve------------------------------
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    ''' <summary>
    ''' Loads the header row of one goodwill record into the entity, type, percentage, investment
    ''' and remark controls. It then rebuilds the detail grid from the record's detail rows. It
    ''' returns True unless an exception is raised, even when no record is found.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinGoodwillCode As Integer, ByRef dgDetail As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef cboEntity As FMerge_LookUp, ByRef cboType As FMerge_LookUp, _
                                    ByRef dtDate As DateTimePicker, ByRef txtRemarks As FMerge_TextBox, _
                                    ByRef chkHistorical As CheckBox, ByRef numPercentage As FMerge_NumberBox, _
                                    ByRef txtInvestment As FMerge_NumberBox, ByRef dgvSummary As FMerge_DataGridView_Ext _
                                    ) As Boolean


        Dim ds As DataSet
        Dim strQuerry As String
        Dim iCount As Integer
        Dim dr As DataRow
        Try
            strQuerry = "SELECT * FROM Trx_Goodwill_Main WHERE Fin_GoodwillCode= '" & sFinGoodwillCode & "'"
            ds = clsConnection.gf_ExecuteDataset(strQuerry)
            With ds.Tables(0)
                If .Rows.Count > 0 Then
                    With .Rows(0)

                        ' ReturnID selects the lookup entry whose given key column matches the
                        ' stored code.
                        cboEntity.ReturnID(IsDBStrNull(.Item("Entity_Code")), "Fin_Entity_Main_Code")
                        cboType.ReturnID(IsDBStrNull(.Item("Fin_GoodwillType")), "Code")
                        numPercentage.Text = IsDBStrNull(.Item("ShareholdingPercent"))
                        txtInvestment.Text = Format(IsDBStrNull(.Item("Cost")), FinmergeIntegerFormat)
                        txtRemarks.Text = IsDBStrNull(.Item("Remark"))
                    End With
                End If

            End With
            ' The inner join drops detail rows whose account no longer exists in M_COA_LevelFour
            ' and adds the account's description as Chart along with its code.
            strQuerry = "SELECT Trx_Goodwill_Detail.*,M_COA_LevelFour.Description AS Chart,M_COA_LevelFour.COA_Code FROM Trx_Goodwill_Detail WITH (NOLOCK) INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON Trx_Goodwill_Detail.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code WHERE Fin_GoodwillCode='" & sFinGoodwillCode & "'"
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(strQuerry)
            dgDetail.Rows.Clear()

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then


                            ' Adds one blank row per detail record and then fills them by index.
                            ' The date control is taken from the first detail row's
                            ' Fin_GoodwillGroup.
                            dgDetail.Rows.Add(.Rows.Count)
                            dtDate.Text = (IsDBStrNull(.Rows(0)("Fin_GoodwillGroup")))
                            For iCount = 0 To .Rows.Count - 1
                                With dgDetail.Rows(iCount)
                                    dr = ds.Tables(0).Rows(iCount)
                                    .Cells(0).Value = dr("COA_Code")
                                    .Cells(1).Value = dr("Chart")
                                    ' Both account cells keep the Fin_COA_Code in their Tag, which
                                    ' is where gf_GetChartOfAccDesc and the lookups expect it.
                                    .Cells(0).Tag = dr("Fin_COA_Code")
                                    .Cells(1).Tag = dr("Fin_COA_Code")
                                    ' Passing True as FormatNumber's digit count converts to -1,
                                    ' which uses the system default number of decimals.
                                    .Cells(2).Value = FormatNumber(dr("Debit"), True)
                                    .Cells(3).Value = FormatNumber(dr("Credit"), True)
                                    .Cells(4).Value = Format(IsDBNumberNull(dr("Forex_Rate")), FinmergeExRateDecimalFormat)

                                    ' Every row shows the header's shareholding percentage rather
                                    ' than a per-row value.
                                    .Cells(5).Value = FormatNumber(numPercentage.Text, True)
                                    .Cells(6).Value = FormatNumber(dr("Forex_Debit"), True)
                                    .Cells(7).Value = FormatNumber(dr("Forex_Credit"), True)
                                    ' Amount is the forex debit minus the forex credit. The two
                                    ' formatted strings are converted back to numbers by the
                                    ' subtraction, so an FDebit of 1,000.00 and an FCredit of
                                    ' 250.00 give 750.
                                    .Cells(8).Value = FormatNumber(dr("Forex_Debit"), True) - FormatNumber(dr("Forex_Credit"), True)
                                End With
                            Next iCount
                            dgDetail.ClearSelection()
                        End If
                        dr = Nothing
                    End With

                Else
                End If
            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function


#End Region

#Region "PrivateSub"

    ''' <summary>
    ''' Computes goodwill as the investment cost minus the sum of the Amount column over rows that
    ''' have an account code. For example, an investment of 10,000 with amounts of 6,000 and 1,500
    ''' gives 2,500.
    ''' </summary>
    Public Sub gf_TotalDebitCredit(ByRef dgDetail As FMerge_DataGridViewEntry, ByRef txtGoodwill As FMerge_NumberBox, ByRef txtInvestment As FMerge_NumberBox)
        Dim iDetailDC As Decimal

        Dim iCount As Integer
        Try
            ' The result box is reset first, so if an exception stops the loop it shows 0 rather
            ' than an old total.
            txtGoodwill.Text = 0
            With dgDetail
                For iCount = 0 To .Rows.Count - 1 Step 1
                    ' Rows without an account code, such as the grid's trailing new row, are left
                    ' out of the sum.
                    If .Rows(iCount).Cells(0).Value > "" Then
                        If Not .Rows(iCount).Cells(8).Value Is Nothing And Not IsDBNull(.Rows(iCount).Cells(8).Value) Then

                            iDetailDC += IsDBNumberNull(.Rows(iCount).Cells(8).Value)
                        End If
                    End If
                Next iCount
                ' Passing False as FormatNumber's digit count converts to 0, so the goodwill is
                ' shown rounded to a whole number.
                txtGoodwill.Text = FormatNumber(txtInvestment.Text - iDetailDC, False)

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Sub

#End Region
End Class
