' Prepares a screen of transaction setups between a selling and a buying entity, listing the
' setups up to the current financial period and readying the controls used to edit them. The large
' gf_IntializeForm overload first works out the current financial period code from the shared
' current fiscal period and year. It keeps that code in sFinCurrentPeriodCode and derives
' sFinCurrentYearCode from it. The summary query, the period and year lookups and the disposal
' schedule fill all use these codes, so they must be resolved first. Two helpers rebuild the
' column layouts of the journal entry grid and the amortisation schedule grid, whose hidden
' RowIndex column then decides whether the year navigation buttons are enabled.
Imports FMergeBusiness
Imports RalviRel
Imports MelbeTor
Imports System.Windows.Forms
Partial Public Class clsMInvTranSetupMain
    Inherits clsData

    ''' <summary>
    ''' Copied from clsData.TransactionYearType each time the controls are initialised, and public
    ''' so other members of the partial class can read it.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' Both codes start as "0" and keep their last value when no matching period row is found, so
    ''' later queries then filter on that value instead of stopping.
    ''' </summary>
    Public sFinCurrentPeriodCode As String = "0"
    Public sFinCurrentYearCode As String = "0"
    ''' <summary>
    ''' Used here only to map the resolved period code to its financial year code.
    ''' </summary>
    Dim pclsCommonUseCode As New clsCommonUseCode

#Region "Overrides Methods"

    ''' <summary>
    ''' These overrides fulfil the clsData base; the screen's setup goes through the
    ''' gf_IntializeForm overloads that take controls.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

    ''' <summary>
    ''' Controls and tables are passed ByRef and configured in place. The order matters: period
    ''' code, then year code, then the summary grid, the grid layouts, the lookups, the schedules
    ''' and finally the data tables. A failure at any step jumps to the Catch, so every later step
    ''' is skipped for that call.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                               ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry, _
                                               ByRef dgvAmoSchedule As DrateTix.FMerge_DataGridViewEntry, _
                                               ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                               ByRef cboSellingEntity As DrateTix.FMerge_LookUp, _
                                               ByRef cboBuyingEntity As DrateTix.FMerge_LookUp, _
                                               ByRef cboRevisedPeriod As DrateTix.FMerge_LookUp, _
                                               ByRef cboRevisedYear As DrateTix.FMerge_LookUp, _
                                               ByRef cboYearFilter As DrateTix.FMerge_LookUp, _
                                               ByRef btnNextYear As Button, _
                                               ByRef btnPrevYear As Button, _
                                               ByRef btnFirstYear As Button, _
                                               ByRef btnLastYear As Button, _
                                               ByRef dtUsefulLife As DataTable, _
                                               ByRef dtEditAdjMain As DataTable, _
                                               ByRef dtEditAdjDetail As DataTable, _
                                               ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                               ByRef cboYear As DrateTix.FMerge_LookUp, _
                                               ByRef sFormName As String, _
                                               ByRef dgvDispSchedule As DrateTix.FMerge_DataGridViewEntry, _
                                               ByRef cboDispYearFilter As DrateTix.FMerge_LookUp, _
                                               ByRef btnDispNextYear As Button, _
                                               ByRef btnDispPrevYear As Button, _
                                               ByRef btnDispFirstYear As Button, _
                                               ByRef btnDispLastYear As Button, _
                                               ByRef dtDispAdjMain As DataTable, _
                                               ByRef dtDispAdjDetail As DataTable, _
                                               ByRef dtDispSchedule As DataTable) As Boolean

        Try
            Dim Ds As DataSet
            Dim Ds1 As DataSet

            Dim strQuery As String

            ' The year and period are spliced into quoted SQL literals, so each single quote is
            ' doubled to keep the literal intact, e.g. a value of 2023'A becomes 2023''A.
            pgTransactionYearType = clsData.TransactionYearType
            Dim pgCurrentYear As String = clsData.CurrentYear

            pgCurrentYear = pgCurrentYear.Replace("'", "''")

            Dim pgCurrentPeriod As String = Replace(clsData.CurrentPeriod, "'", "''")

            ' Joining M_Period to M_Year lets the filter match the fiscal period name and the
            ' fiscal year name together, so the period is looked up within the current year.
            strQuery = "SELECT Fin_Period_Code FROM M_Period A WITH (NOLOCK) " & _
                       "INNER JOIN M_Year B WITH (NOLOCK) ON " & _
                            "     A.Fin_Year_Code = B.Fin_Year_Code WHERE A.GroupCode = '" & GroupId & "' AND FiscalPeriod = '" & pgCurrentPeriod & "' AND " & _
                            "      FiscalYear = '" & pgCurrentYear & "'"

            Ds1 = clsConnection.gf_ExecuteDataset(strQuery)

            ' When the result has no table or no rows, sFinCurrentPeriodCode is left unchanged:
            ' "0" on a first call, or the code found by an earlier call.
            With Ds1
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is used if several periods match.
                            sFinCurrentPeriodCode = .Rows(0).Item("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

            ' The year code is derived from the period code rather than queried on its own, so the
            ' two always refer to the same period when a period was found.
            sFinCurrentYearCode = pclsCommonUseCode.gf_GetFinYearCode(sFinCurrentPeriodCode)

            Dim sAssociate As String = "0"

            ' The form named M_InvTranSetup_Main lists setups with IsAssociate = 0. Any other form
            ' name lists those with IsAssociate = 1, and the value is spliced unquoted as a
            ' number.
            If sFormName = "M_InvTranSetup_Main" Then
                sAssociate = "0"
            Else
                sAssociate = "1"
            End If

            ' TransactionType 0 is shown as 'Inv to PPE' and every other value as 'PPE to PPE'.
            ' M_Entity_Main is joined twice, as B for the seller and C for the buyer, to get both
            ' descriptions. Being inner joins, they drop setups whose entities or period have no
            ' match. Only setups whose period code is not above the resolved current period code
            ' are returned.
            strQuery = "SELECT Fin_InvTranSetupCode, A.GroupCode, Code, A.Description, " & _
                       "       CASE WHEN TransactionType = 0 then 'Inv to PPE' ELSE 'PPE to PPE' END AS TransactionType, SellingEntityCode, " & _
                       "       B.Description AS SellingEntity, BuyingEntityCode, C.Description AS BuyingEntity, FiscalYear, FiscalPeriod" & _
                       " FROM M_InvTranSetup_Main A WITH (NOLOCK) " & _
                         "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                         "     B.Group_Code = A.GroupCode And B.Fin_Entity_Main_Code = SellingEntityCode " & _
                         "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON " & _
                         "     C.Group_Code = A.GroupCode And C.Fin_Entity_Main_Code = BuyingEntityCode " & _
                         "     INNER JOIN M_Period D WITH (NOLOCK) ON A.Fin_Period_Code = D.Fin_Period_Code " & _
                         "     INNER JOIN M_Year E WITH (NOLOCK) ON D.Fin_Year_Code = E.Fin_Year_Code " & _
                       "WHERE A.GroupCode = '" & GroupId & "' AND D.Fin_Period_Code <= '" & sFinCurrentPeriodCode & "' AND " & _
                       "      IsAssociate = " & sAssociate & " " & _
                       "ORDER BY Code "

            Ds = clsConnection.gf_ExecuteDataset(strQuery)

            ' The key and code columns are hidden but stay in the bound table, so a selected row
            ' still carries them. Each width is header length times a factor. For example, "Code"
            ' has 4 characters times 20, giving 80, and "Transaction Type" has 16 times 6, giving
            ' 96.
            With dgvSummary.dgvData
                .DataSource = Ds.Tables(0)
                .Refresh()

                ' These names must match the aliases in the SELECT above. A missing column makes
                ' the lookup throw, which the Catch sends to the error handler.
                .Columns("Fin_InvTranSetupCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("BuyingEntityCode").Visible = False
                .Columns("SellingEntityCode").Visible = False

                .Columns("Code").HeaderText = "Code"
                .Columns("Code").Width = Len(.Columns("Code").HeaderText) * 20

                .Columns("Description").HeaderText = "Description"
                .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 11

                .Columns("TransactionType").HeaderText = "Transaction Type"
                .Columns("TransactionType").Width = Len(.Columns("TransactionType").HeaderText) * 6

                .Columns("SellingEntity").HeaderText = "Selling Entity"
                .Columns("SellingEntity").Width = Len(.Columns("SellingEntity").HeaderText) * 11

                .Columns("BuyingEntity").HeaderText = "Buying Entity"
                .Columns("BuyingEntity").Width = Len(.Columns("BuyingEntity").HeaderText) * 11

                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = Len(.Columns("FiscalYear").HeaderText) * 6

                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = Len(.Columns("FiscalPeriod").HeaderText) * 6
            End With

            ' The amortisation grid must be rebuilt here, before its RowIndex cell is read further
            ' down.
            gf_IntializeForm(dgvJournalEntry)
            gf_initializeAmortise(dgvAmoSchedule)

            ' Each lookup gets its connection, query, filter and sort as separate parts, plus the
            ' column whose value it returns. Periods and years are sorted by StartDate rather than
            ' by name.
            With cboPeriod
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' "
                .OrderBy = "ORDER BY StartDate"
                .ReturnValue = "FiscalPeriod"
            End With

            With cboYear
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Year_Code, FiscalYear FROM M_Year WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' "
                .OrderBy = "ORDER BY StartDate"
                .ReturnValue = "FiscalYear"
            End With

            ' The lookups are given the resolved codes with their key column names only after
            ' their queries are set up above.
            cboPeriod.ReturnID(sFinCurrentPeriodCode, "Fin_Period_Code")
            cboYear.ReturnID(sFinCurrentYearCode, "Fin_Year_Code")

            ' This overload receives cboPeriod only after it has been configured and given the
            ' current period code.
            gf_IntializeForm(cboPeriod, dgvDispSchedule, dtDispSchedule)
            gf_IntializeForm(cboSellingEntity)
            gf_IntializeForm(cboBuyingEntity)
            gf_InitializeRevisedLookUp(False, cboRevisedPeriod, cboRevisedYear, "")

            gf_IntializeFilterYr(cboYearFilter)
            gf_IntializeFilterYr(cboDispYearFilter)

            ' Entity codes are joined to their descriptions and limited to entities of this group
            ' marked IsGroup='True'. They are sorted by description, which is also the returned
            ' value.
            With cboInvestingCo
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) " & _
                             " INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            ' An empty RowIndex in the first row disables the year filter and the four navigation
            ' buttons; any other value enables them.
            If dgvAmoSchedule.Rows.Count > 0 Then
                If dgvAmoSchedule.Rows(0).Cells("RowIndex").Value = "" Then
                    gs_EnableGenerateButton(False, cboYearFilter, btnNextYear, btnPrevYear, btnFirstYear, btnLastYear)
                Else
                    gs_EnableGenerateButton(True, cboYearFilter, btnNextYear, btnPrevYear, btnFirstYear, btnLastYear)
                End If
            End If

            ' The disposal schedule is filled for the resolved current year code before its first
            ' row is tested.
            gf_InsertDispData(dgvDispSchedule, dtDispSchedule, sFinCurrentYearCode)

            If dgvDispSchedule.Rows.Count > 0 Then
                ' Unlike the string test on the amortisation grid, RowIndex is read as a number
                ' here. A value that IsDBNumberNothing turns into 0 disables the disposal
                ' navigation.
                If clsExtended.IsDBNumberNothing(dgvDispSchedule.Rows(0).Cells("RowIndex").Value) = 0 Then
                    gs_EnableGenerateButton(False, cboDispYearFilter, btnDispNextYear, btnDispPrevYear, btnDispFirstYear, btnDispLastYear)
                Else
                    gs_EnableGenerateButton(True, cboDispYearFilter, btnDispNextYear, btnDispPrevYear, btnDispFirstYear, btnDispLastYear)
                End If
            End If

            ' The working data tables are prepared last, after all grids and lookups are ready.
            gf_IntializeUsefulLifeDataTable(dtUsefulLife)
            gf_IntializeDataTable(dtEditAdjMain, dtEditAdjDetail)
            gf_IntializeDispDataTable(dtDispAdjMain, dtDispAdjDetail)
        Catch ex As Exception
            ' Any exception from the steps above is passed to the shared error handler with True.
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Clears rows before columns, then inserts eleven text columns at fixed positions. Three are
    ''' hidden keys (RowIndex, period code, year code), then a read-only Period, then seven
    ''' read-only amounts. Code elsewhere reads the cells by these Name values, not by header text.
    ''' An exception here is caught and not passed on to the caller.
    ''' </summary>
    Private Function gf_initializeAmortise(ByRef dgvAmoSchedule As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            With dgvAmoSchedule
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "RowIndex"
                .Columns(0).Name = "RowIndex"
                ' Hidden columns use a factor of 1, so "RowIndex" gets a width of 8. The width has
                ' no visual effect while the column stays hidden.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 1
                .Columns(0).Visible = False

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "Fin_Period_Code"
                .Columns(1).Name = "Fin_Period_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 1
                .Columns(1).Visible = False

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).HeaderText = "Fin_Year_Code"
                .Columns(2).Name = "Fin_Year_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 1
                .Columns(2).Visible = False

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(3).HeaderText = "Period"
                .Columns(3).Name = "Period"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 1
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(4).HeaderText = "URP Bal b/f"
                .Columns(4).Name = "UpBalBf"
                ' The amount columns are right-aligned and use FinmergeIntegerFormat. Width here
                ' is 11 header characters times 35, giving 385.
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 35
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(4).DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns(4).ReadOnly = True

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(5).HeaderText = "URP - Add/Adj"
                .Columns(5).Name = "UpAdj"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 25
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(5).DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                ' Widths shrink as headers grow so columns stay comparable. "URP - Depn/Amor" has
                ' 15 characters times 15, giving 225.
                .Columns(6).HeaderText = "URP - Depn/Amor"
                .Columns(6).Name = "UpDepn"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 15
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(6).DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(7).HeaderText = "DTA Bal b/f"
                .Columns(7).Name = "DTABalBf"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 15
                .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(7).DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns(7).ReadOnly = True

                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(8).HeaderText = "DTA on URP"
                .Columns(8).Name = "DTAAdjDepn"
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 15
                .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(8).DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns(8).ReadOnly = True

                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(9).HeaderText = "DTA on Tax Rate Changes"
                .Columns(9).Name = "DTAAdjTax"
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 8
                .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(9).DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns(9).ReadOnly = True

                .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(10).HeaderText = "DTA on Depn/Amor"
                .Columns(10).Name = "DTAReversal"
                .Columns(10).Width = Len(.Columns(10).HeaderText) * 7
                .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(10).DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns(10).ReadOnly = True

                ' With no new-row placeholder, Rows.Count counts only real rows, and Rows(0) is a
                ' data row when the RowIndex check runs.
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the journal entry grid as six read-only columns: code, description, hidden forex
    ''' debit and credit, then debit and credit. Code and Description both carry the tag
    ''' Fin_COA_Code, linking them to the same chart of accounts key. As in the other grid layout,
    ''' exceptions are caught here and not passed on.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            With dgvJournalEntry
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "Code"
                .Columns(0).Name = "Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 20
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Name = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                ' The description column is the widest, at 11 characters times 40, giving 440.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 40
                .Columns(1).ReadOnly = True

                ' Amount columns use number boxes, unlike the text boxes used for code and
                ' description.
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Forex Debit"
                .Columns(2).Name = "Forex_Debit"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 10
                .Columns(2).ReadOnly = True
                .Columns(2).Visible = False

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Forex Credit"
                .Columns(3).Name = "Forex_Credit"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 10
                .Columns(3).ReadOnly = True
                .Columns(3).Visible = False

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Debit"
                .Columns(4).Name = "Debit"
                ' Debit and Credit get different factors, so "Debit" is 5 times 40, giving 200,
                ' and "Credit" is 6 times 25, giving 150.
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 40
                .Columns(4).ReadOnly = True


                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Credit"
                .Columns(5).Name = "Credit"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 25
                .Columns(5).ReadOnly = True

                ' Only row headers are hidden here; AllowUserToAddRows is left at the grid's own
                ' setting, unlike the amortisation grid.
                .RowHeadersVisible = False

            End With

        Catch ex As Exception

        End Try

    End Function

End Class
