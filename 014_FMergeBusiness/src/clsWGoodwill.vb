' Drives the goodwill foreign-exchange screens: it configures lookups and grid columns, loads
' recorded acquisition goodwill, turns closing-rate movements into a goodwill and exchange-reserve
' journal pair, and stores headers and details through stored procedures. gf_Generate_Journal
' hands its net amount out in numGoodwillForexAmt. The header overload of gf_SaveGoodwill stores
' that amount and yields the exchange code that both detail overloads must then receive. Period
' scoping branches throughout on gTransactionYearType: "Year", "Quarter", or any other value
' treated as a single period. The Copy Goodwill methods keep named batches of entity and
' investing-company defaults, and the Reversal methods find and delete a previous run's goodwill
' exchange rows.
#Region "Imports"
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports DrateTix
Imports FMergeControl
#End Region

''' <summary>
''' Every query and stored-procedure call below goes through helpers such as gf_ExecuteDataset and
''' gf_ExecuteStoredProcedure, with strConnection and gCompanyCode supplying the connection and the
''' group filter. The class itself opens no connection.
''' </summary>
Public Class clsWGoodwill
    Inherits FMergeBusiness.clsData

#Region "Class Level Declarations"
    ''' <summary>
    ''' Copy of gTransactionYearType taken when the entity/period header is initialised, and shown
    ''' in that form's period label. The query-building methods below read gTransactionYearType
    ''' directly, not this copy, so changing this field does not change their period scoping.
    ''' </summary>
    Public pgTransactionYearType As String
    Private pclsJournal As New clsJournalEntry
#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region "Overrides Methods"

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
    ''' <summary>
    ''' Sets up the header lookups of the goodwill exchange form. For each one it sets the
    ''' connection, base query, group-scoped WHERE clause and display column. The result is never
    ''' assigned, so a normal return gives False and callers cannot use it as a success flag.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                     ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label) As Boolean
        ' Snapshot taken before the label is set, so the label shows the year type in force when
        ' the form opened.
        pgTransactionYearType = gTransactionYearType

        ' Group for Investing Company
        With cboGroup
            .ConnectionString = strConnection
            ' Lists each investing company of the group once. The join to Trx_Entity_History keeps
            ' only companies that have history rows, and DISTINCT removes the repeats that join
            ' produces when a company has several history rows.
            .SetQuerry = "SELECT DISTINCT Trx_Investing_Company.Investing_Company as Fin_Entity_Main_Code" _
            & " , M_Entity_Main.Description,Imediate_Holding_Company_Code" _
            & " FROM Trx_Investing_Company INNER JOIN M_Entity_Main ON" _
            & " Trx_Investing_Company.Investing_Company  = M_Entity_Main.Fin_Entity_Main_Code" _
            & " INNER JOIN Trx_Entity_History ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code  "
            ' The WHERE clause is kept apart from the query text because the lookup control
            ' receives it through its own property; the group code is inserted as a quoted
            ' literal.
            .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "'"
            .ReturnValue = "Description"
        End With

        ' Group for Entity
        With cboEntity
            .ConnectionString = strConnection
            ' Entities are also restricted to those with Trx_Entity_History rows; NOLOCK reads do
            ' not wait on locks held by other sessions.
            .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                        "     Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
            ' Besides limiting to this group, excludes every entity whose EntityTypeCode is '5'.
            .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND EntityTypeCode <> '5'"
            .ReturnValue = "Description"
        End With

        gf_retrieveLookUpPeriod(cboPeriod, "")

        ' The label displays the year type ("Year", "Quarter" or other) that decides how widely
        ' the goodwill queries range around the chosen period.
        lblPeriod.Text = pgTransactionYearType

    End Function

    ''' <summary>
    ''' Points the goodwill and exchange-reserve account lookups at this group's level-four
    ''' accounts. The level four, three, two, one join exists so each list can be filtered by its
    ''' level-one code: '10' for goodwill and '55' for the exchange reserve. Any exception is
    ''' swallowed and the result is never assigned, so this overload returns False whether or not
    ''' setup succeeded.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGoodwill As FMerge_LookUp, ByRef cboExchangeReserve As FMerge_LookUp) As Boolean
        Try

            ' Goodwill COA
            With cboGoodwill
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " _
                & "FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " _
                & "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " _
                & "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " _
                & "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " _
                & "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " _
                & "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                ' The same level-one filter '10' is reused for column 6 of the Copy Goodwill grid
                ' in gf_DatagridLookupWGoodwillColumn; keep the two in step if the goodwill
                ' account range changes.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '10'"
                .ReturnValue = "Description"
            End With

            ' Exchange Reserve COA
            With cboExchangeReserve
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " _
             & "FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " _
             & "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " _
             & "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " _
             & "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " _
             & "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " _
             & "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"

                ' Only the level-one code differs from the goodwill lookup above; the query text
                ' is otherwise identical.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '55'"

                .ReturnValue = "Description"
            End With

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the eleven-column detail grid from scratch, clearing rows and columns, so calling
    ''' it discards anything the user entered. sType "acquisition" (exact case) locks the account,
    ''' description, Debit and Credit columns. Any other value leaves those columns editable and
    ''' enables row deletion. Other methods address these columns both by index 0 to 10 and by the
    ''' Name set here, so order and names must stay in step with the validation, journal and save
    ''' methods.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetail As FMerge_DataGridViewEntry, ByRef sType As String) As Boolean
        Try
            With dgDetail
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                ' Loaded rows keep the visible COA_Code in the cell Value and the internal
                ' Fin_COA_Code in the cell Tag. The validators and the save loop test that Tag for
                ' a positive number to decide whether a row counts.
                .Columns(0).Tag = "Fin_COA_Code"
                ' Widths are derived from header length: "Account Code" has 12 characters, so 12 ×
                ' 10 = 120 pixels.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(0).Name = "Fin_COA_Code"
                If sType = "acquisition" Then
                    .Columns(0).ReadOnly = True
                Else
                    .Columns(0).ReadOnly = False
                End If

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                ' "Description" is 11 characters, giving 11 × 45 = 495 pixels, the widest column.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45
                .Columns(1).Name = "Description"

                If sType = "acquisition" Then
                    .Columns(1).ReadOnly = True
                Else
                    .Columns(1).ReadOnly = False
                End If

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(2).HeaderText = "TB Debit "
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 18
                ' Named Forex_Debit although headed "TB Debit". The grid save overload sends this
                ' column as @Debit and the column named "Debit" as @Forex_Debit, so the names do
                ' not match the parameters one-to-one.
                .Columns(2).Name = "Forex_Debit"
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(3).HeaderText = "TB Credit"
                ' Width is measured from column 2's header "TB Debit " (9 characters including the
                ' trailing space): 9 × 16 = 144.
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 16
                .Columns(3).Name = "Forex_Credit"
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(4).HeaderText = "Rate"
                ' "Rate" holds the forex rate of each row. gf_Generate_Journal divides by it when
                ' computing the rate movement.
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 20
                .Columns(4).Name = "Rate"
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(5).HeaderText = "Debit "
                ' Also measured from column 2's 9-character header: 9 × 11 = 99 pixels, the same
                ' width as the Credit column.
                .Columns(5).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(5).Name = "Debit"
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If sType = "acquisition" Then
                    .Columns(5).ReadOnly = True
                Else
                    .Columns(5).ReadOnly = False
                End If

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(6).HeaderText = "Credit"
                .Columns(6).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(6).Name = "Credit"
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If sType = "acquisition" Then
                    .Columns(6).ReadOnly = True
                Else
                    .Columns(6).ReadOnly = False
                End If

                .Columns.Insert(7, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(7).HeaderText = "Account Type"
                .Columns(7).Tag = "Type"
                ' Hidden carrier for the account type; the acquisition loader fills both Value and
                ' Tag with it.
                .Columns(7).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(7).Visible = False
                .Columns(7).Name = "Type"

                .Columns.Insert(8, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(8).HeaderText = "Level One"
                .Columns(8).Tag = "COA_LevelOne_Code"
                .Columns(8).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(8).Visible = False
                ' Hidden carrier for the level-one code of the row's account, filled from
                ' COA_LevelOne_Code by the acquisition loader.
                .Columns(8).Name = "COA_LevelOne_Code"

                .Columns.Insert(9, New DataGridViewCheckBoxColumn())
                .Columns(9).HeaderText = "Add Goodwill"
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 5
                ' Headed "Add Goodwill" but named GoodwillBalance. Both gf_Validate overloads and
                ' the grid save overload read it by this name, where an unset value counts as
                ' unticked.
                .Columns(9).Name = "GoodwillBalance"

                .Columns.Insert(10, New DataGridViewCheckBoxColumn())
                .Columns(10).HeaderText = "Compute Forex Diff"
                .Columns(10).Width = Len(.Columns(10).HeaderText) * 5
                ' Headed "Compute Forex Diff" but named ComputeGoodwill. Only rows with this box
                ' ticked feed the rate-movement sum in gf_Generate_Journal.
                .Columns(10).Name = "ComputeGoodwill"

                ' An acquisition grid keeps whatever delete setting the control already had; it is
                ' not forced to False here.
                If sType <> "acquisition" Then
                    .AllowUserToDeleteRows = True
                End If

            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Loads recorded acquisition goodwill for the chosen entity and period into a freshly rebuilt,
    ''' locked grid. Each Trx_Goodwill_Main row of type W_AcquisitionGoodwill or
    ''' W_PiecemealAcquisitionGoodwill becomes one grid row. Both checkbox columns start unticked,
    ''' so nothing feeds the forex computation until the user ticks rows. Failures are swallowed and
    ''' leave whatever rows were already added.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgAcquisition As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try

            ' Initialize the goodwill datagrid
            gf_IntializeForm(dgAcquisition, "acquisition")

            Dim strSQL As String
            Dim dsExYear As DataSet

            ' A second attempt runs only if the grid still has no columns after the first call.
            If dgAcquisition.Columns.Count = 0 Then
                ' Initialize the goodwill datagrid
                gf_IntializeForm(dgAcquisition, "acquisition")
            End If

            ' Splits the signed amounts into debit/credit pairs. A GoodwillAmt of -500 becomes
            ' Forex_Debit 0 and Forex_Credit 500, and 750 becomes 750 and 0. GoodwillAmt feeds the
            ' TB columns, while GoodwillForexAmt feeds the Debit/Credit columns in the same way.
            strSQL = "SELECT GoodwillCOACode AS Fin_COA_Code, COA_Code, Level4 AS Description, " _
            & "       CASE WHEN GoodwillAmt >= 0 THEN GoodwillAmt ELSE 0 END AS Forex_Debit, " _
            & "       CASE WHEN GoodwillAmt < 0 THEN GoodwillAmt *-1 ELSE 0 END AS Forex_Credit, " _
            & "Goodwill_ForexRate, " _
            & "       CASE WHEN GoodwillForexAmt >= 0 THEN GoodwillForexAmt ELSE 0 END AS Debit, " _
            & "       CASE WHEN GoodwillForexAmt < 0 THEN GoodwillForexAmt * -1 ELSE 0 END AS Credit, " _
            & "Type, COA_LevelOne_Code "

            ' Year mode takes every goodwill row dated at or before the chosen period inside that
            ' period's fiscal year, so earlier acquisitions in the same year are included.
            If gTransactionYearType = "Year" Then
                strSQL = strSQL _
                & "FROM Trx_Goodwill_Main WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON " _
                & "            Trx_Goodwill_Main.Fin_Period_Code = M_Period.Fin_Period_Code " _
                & "            INNER JOIN ListCOA WITH (NOLOCK) ON Trx_Goodwill_Main.GoodwillCOACode = ListCOA.Fin_COA_Code" _
                & " WHERE Trx_Goodwill_Main.GroupCode = '" & gCompanyCode & "' AND " _
                & "      Fin_GoodwillType IN ('W_AcquisitionGoodwill', 'W_PiecemealAcquisitionGoodwill') AND " _
                & "      Trx_Goodwill_Main.Fin_Period_Code <= '" & cboPeriod.Text("Fin_Period_Code") & "' AND " _
                & "      Entity_Code = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " _
                & "      Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " _
                & "                       WHERE Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "')"
            ElseIf gTransactionYearType = "Quarter" Then
                ' Quarter mode takes rows at or before the chosen period whose Fin_Quater_Code
                ' equals that of the chosen period.
                strSQL = strSQL _
                & "FROM Trx_Goodwill_Main WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON " _
                & "            Trx_Goodwill_Main.Fin_Period_Code = M_Period.Fin_Period_Code " _
                & "            INNER JOIN ListCOA WITH (NOLOCK) ON Trx_Goodwill_Main.GoodwillCOACode = ListCOA.Fin_COA_Code" _
                & " WHERE Trx_Goodwill_Main.GroupCode = '" & gCompanyCode & "' AND " _
                & "      Fin_GoodwillType IN ('W_AcquisitionGoodwill', 'W_PiecemealAcquisitionGoodwill') AND " _
                & "      Trx_Goodwill_Main.Fin_Period_Code <= '" & cboPeriod.Text("Fin_Period_Code") & "' AND " _
                & "      Entity_Code = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " _
                & "      Fin_Quater_Code = (SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK) " _
                & "                         WHERE Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "')"
            Else
                ' Any other year type matches the chosen period alone, so no M_Period join is
                ' needed.
                strSQL = strSQL _
                & "FROM Trx_Goodwill_Main WITH (NOLOCK) INNER JOIN ListCOA WITH (NOLOCK) ON " _
                & "            Trx_Goodwill_Main.GoodwillCOACode = ListCOA.Fin_COA_Code" _
                & " WHERE Trx_Goodwill_Main.GroupCode = '" & gCompanyCode & "' AND " _
                & "      Fin_GoodwillType IN ('W_AcquisitionGoodwill', 'W_PiecemealAcquisitionGoodwill') AND " _
                & "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND " _
                & "      Entity_Code = '" & cboEntity.Text("Fin_Entity_Main_Code") & "'"
            End If

            ' The result is read defensively: no table or no rows simply leaves the grid empty.
            dsExYear = gf_ExecuteDataset(strSQL)

            Dim dtTemp As DataTable
            With dsExYear
                If .Tables.Count > 0 Then
                    dtTemp = .Tables(0)
                    If dtTemp.Rows.Count > 0 Then
                        ' Rows are added in step with intI. The grid was just cleared, so
                        ' Rows(intI) is the row that Rows.Add created.
                        For intI As Integer = 0 To dtTemp.Rows.Count - 1
                            Dim Row As DataGridViewRow
                            dgAcquisition.Rows.Add()
                            Row = dgAcquisition.Rows(intI)
                            With dtTemp.Rows(intI)
                                ' Value holds the display code and both Tags hold Fin_COA_Code,
                                ' which is the key later sent to the save procedure.
                                Row.Cells(0).Value = .Item("COA_Code")         ' A Code
                                Row.Cells(1).Value = .Item("Description")
                                Row.Cells(0).Tag = .Item("Fin_COA_Code")
                                Row.Cells(1).Tag = .Item("Fin_COA_Code")
                                Row.Cells(2).Value = .Item("Forex_Debit")          ' Forex_Debit
                                ' FormatNumber without a digit count uses the current culture's
                                ' default decimals for the TB amounts.
                                Row.Cells(2).Value = Strings.FormatNumber(Row.Cells(2).Value)
                                Row.Cells(3).Value = .Item("Forex_Credit")
                                Row.Cells(3).Value = Strings.FormatNumber(Row.Cells(3).Value)
                                Row.Cells(4).Value = .Item("Goodwill_ForexRate")          ' Rate
                                Row.Cells(5).Value = .Item("Debit")          ' Debit
                                ' The Debit and Credit columns are shown with zero decimals, so
                                ' 1234.6 appears as 1,235 under a comma-grouping culture.
                                Row.Cells(5).Value = Strings.FormatNumber(Row.Cells(5).Value, 0)
                                Row.Cells(6).Value = .Item("Credit")          ' Credit
                                Row.Cells(6).Value = Strings.FormatNumber(Row.Cells(6).Value, 0)
                                Row.Cells(7).Value = .Item("Type")          ' Type
                                Row.Cells(7).Tag = .Item("Type")
                                Row.Cells(8).Value = .Item("COA_LevelOne_Code")
                                Row.Cells(8).Tag = .Item("COA_LevelOne_Code")
                                ' Both flags start explicitly False rather than unset, so the
                                ' validators see a ticked-or-not value on every loaded row.
                                Row.Cells(9).Value = False
                                Row.Cells(10).Value = False
                            End With

                        Next
                        ' Clears the selection the row additions may leave, so no row appears
                        ' highlighted after loading.
                        dgAcquisition.ClearSelection()
                    End If
                End If
            End With

        Catch ex As Exception
        End Try
    End Function


    ''' <summary>
    ''' Returns True when the chosen period falls in the group's earliest fiscal year, that is when
    ''' its Fin_Year_Code equals MIN(Fin_Year_Code) in M_Year for gCompanyCode. If the period is not
    ''' found, intYearCode stays 0 and the result is True only when that minimum is 0. The Copy
    ''' Goodwill validation uses this to flag every selected row. Errors are reported through
    ''' gclsError and return False.
    ''' </summary>
    Public Function gf_MinYear(ByRef cboPeriod As FMerge_LookUp) As Boolean
        gf_MinYear = False

        Try
            Dim dsMinYear As New DataSet
            Dim intYearCode As Integer = 0
            Dim strSQL As String

            ' First lookup: the fiscal year of the selected period.
            strSQL = "SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"
            dsMinYear = gf_ExecuteDataset(strSQL)

            With dsMinYear
                If .Tables.Count > 0 Then
                    Dim dtMinYear As DataTable
                    dtMinYear = .Tables(0)
                    If dtMinYear.Rows.Count > 0 Then
                        intYearCode = dtMinYear.Rows(0).Item("Fin_Year_Code")
                    End If
                End If
            End With

            ' Second lookup: the group's lowest year code. Only the first column of the single
            ' aggregate row is compared.
            strSQL = "SELECT MIN(Fin_Year_Code) FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'"
            ' The first result set is disposed before the variable is reused for the second query.
            dsMinYear.Dispose()
            dsMinYear = gf_ExecuteDataset(strSQL)
            With dsMinYear
                If .Tables.Count > 0 Then
                    Dim dtMinYear As DataTable
                    dtMinYear = .Tables(0)
                    If dtMinYear.Rows.Count > 0 Then
                        If intYearCode = dtMinYear.Rows(0).Item(0) Then
                            gf_MinYear = True
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    Public Overloads Function gf_RetrieveRecord(ByRef txtPreviousGoodwill As FMerge_NumberBox, ByRef txtTotalGoodwill As FMerge_NumberBox, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp) As Boolean

        Try
            gf_RetrieveRecord = True

            ' Get Previous Goodwill - date less than current date
            Dim strStoredProcedure As String
            Dim GroupCode As SqlParameter
            Dim EntityCode As SqlParameter
            Dim InvestingCompany As SqlParameter
            Dim Fin_Period_Code As SqlParameter
            Dim PreviousGoodwillAmt As SqlParameter

            strStoredProcedure = "Movement_Goodwill_ExchangedReserve"
            GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            InvestingCompany = New SqlParameter("@InvestingCompany", SqlDbType.Int)
            Fin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            PreviousGoodwillAmt = New SqlParameter("@PreviousGoodwillAmt", SqlDbType.Float)

            ' Group, entity, investing company and period are sent as Int parameters, so the
            ' lookup texts must convert to whole numbers.
            GroupCode.Value = gCompanyCode
            EntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            InvestingCompany.Value = cboGroup.Text("Fin_Entity_Main_Code")
            Fin_Period_Code.Value = cboPeriod.Text("Fin_Period_Code")
            ' Output direction set before the call; its Value is filled only once the procedure
            ' has run.
            PreviousGoodwillAmt.Direction = ParameterDirection.Output

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProcedure, GroupCode, EntityCode, InvestingCompany, Fin_Period_Code, PreviousGoodwillAmt)

            txtPreviousGoodwill.Text = PreviousGoodwillAmt.Value
            ' FormatNumber's second argument is a digit count, and False converts to 0. The
            ' previous goodwill is therefore shown with no decimals: 1234.56 becomes 1,235 under a
            ' comma-grouping culture.
            txtPreviousGoodwill.Text = FormatNumber(txtPreviousGoodwill.Text, False)
            ' The total box is seeded with the same rounded text, not the raw output value.
            txtTotalGoodwill.Text = txtPreviousGoodwill.Text

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Points cboPreviousPeriod at all the group's periods, then selects in it the period that
    ''' precedes cboPeriod's, where "precedes" depends on gTransactionYearType. The code found is
    ''' pushed into the lookup with ReturnID; no row leaves the lookup unchanged. The empty Catch
    ''' swallows failures and the result is never assigned, so it returns False either way.
    ''' </summary>
    Public Function gf_PreviousPeriod(ByRef cboPeriod As FMerge_LookUp, ByRef cboPreviousPeriod As FMerge_LookUp) As Boolean
        Dim strSQL As String
        Dim strPreviousPeriod As String = ""
        Dim dsPreviousPeriod As New DataSet

        Try
            With cboPreviousPeriod
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "'"
                .ReturnValue = "Fin_Period_Code"
            End With


            If gTransactionYearType = "Year" Then
                ' Year mode: the last period of the latest year before the chosen one. If the
                ' chosen period is in year 5 and years 3 and 4 exist, the result is year 4's
                ' highest period code.
                strSQL = "SELECT MAX(Fin_Period_Code) AS Fin_Period_Code FROM M_Period WITH (NOLOCK) " _
                & "WHERE GroupCode = '" & gCompanyCode & "' AND " _
                & "      Fin_Year_Code = (SELECT MAX(Fin_Year_Code) FROM M_Period WITH (NOLOCK) " _
                & "                       WHERE GroupCode = '" & gCompanyCode & "' AND " _
                & "                             Fin_Year_Code < (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " _
                & "                                              WHERE Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'))"


                ' Retrieved from previous year
                dsPreviousPeriod = gf_ExecuteDataset(strSQL)

                strPreviousPeriod = ""
                With dsPreviousPeriod
                    If .Tables.Count > 0 Then
                        Dim dtPreviousPeriod As DataTable
                        dtPreviousPeriod = .Tables(0)
                        If dtPreviousPeriod.Rows.Count > 0 Then
                            ' With no earlier year, MAX returns one NULL row. Assigning DBNull to
                            ' a String raises, the Catch swallows it, and the lookup keeps its
                            ' previous value.
                            strPreviousPeriod = dtPreviousPeriod.Rows(0).Item("Fin_Period_Code")
                            cboPreviousPeriod.ReturnID(strPreviousPeriod, "Fin_Period_Code")
                        End If
                    End If
                End With

            ElseIf gTransactionYearType = "Quarter" Then
                ' Quarter mode: the latest period in an earlier quarter of the same year. Grouping
                ' by year and quarter gives one MAX per earlier quarter, and the descending sort
                ' puts the nearest quarter first, so for a period in quarter 3 the first row is
                ' quarter 2's last period. With no earlier quarter the grouped query returns no
                ' rows, leaving strPreviousPeriod empty.
                strSQL = "SELECT ISNULL(MAX(Fin_Period_Code),0) AS Fin_Period_Code FROM M_Period WITH (NOLOCK) " _
                        & "WHERE GroupCode = '" & gCompanyCode & "' AND " _
                        & "      Fin_Period_Code < '" & cboPeriod.Text("Fin_Period_Code") & "' AND " _
                        & "      Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " _
                        & "                       WHERE Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "') AND " _
                        & "      Fin_Quater_Code < (SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK) " _
                        & "                         WHERE Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "') " _
                        & "GROUP BY M_Period.Fin_Year_Code, M_Period.Fin_Quater_Code " _
                        & "ORDER BY MAX(Fin_Period_Code) DESC"

                dsPreviousPeriod = gf_ExecuteDataset(strSQL)

                strPreviousPeriod = ""
                With dsPreviousPeriod
                    If .Tables.Count > 0 Then
                        Dim dtPreviousPeriod As DataTable
                        dtPreviousPeriod = .Tables(0)
                        If dtPreviousPeriod.Rows.Count > 0 Then
                            strPreviousPeriod = dtPreviousPeriod.Rows(0).Item("Fin_Period_Code")
                            cboPreviousPeriod.ReturnID(strPreviousPeriod, "Fin_Period_Code")
                        End If
                    End If
                End With

                ' Fallback for the first quarter of a year: the highest period of the highest
                ' quarter in the latest earlier year. For quarter 1 of year 5 that is year 4's
                ' last period of its top quarter.
                If strPreviousPeriod = "" Then
                    strSQL = "SELECT MAX(Fin_Period_Code) AS Fin_Period_Code FROM M_Period WITH (NOLOCK) " _
                            & "WHERE GroupCode = '" & gCompanyCode & "' AND " _
                            & "      Fin_Year_Code = (SELECT MAX(Fin_Year_Code) FROM M_Period WITH (NOLOCK) " _
                            & "                 WHERE GroupCode = '" & gCompanyCode & "' AND " _
                            & "                 Fin_Year_Code < (SELECT Fin_Year_Code " _
                            & "                                  FROM M_Period WITH (NOLOCK) " _
                            & "                                  WHERE Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "')) AND " _
                            & "      Fin_Quater_Code = (SELECT MAX(Fin_Quater_Code) FROM M_Period WITH (NOLOCK) " _
                            & "                         WHERE Fin_Year_Code = (SELECT MAX(Fin_Year_Code) FROM M_Period WITH (NOLOCK) " _
                            & "                         WHERE GroupCode = '" & gCompanyCode & "' AND " _
                            & "                                Fin_Year_Code < (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " _
                            & "                                          WHERE Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "')))"

                    ' Retrieved from previous year
                    dsPreviousPeriod.Dispose()


                    dsPreviousPeriod = gf_ExecuteDataset(strSQL)

                    With dsPreviousPeriod
                        If .Tables.Count > 0 Then
                            Dim dtPreviousPeriod As DataTable
                            dtPreviousPeriod = .Tables(0)
                            If dtPreviousPeriod.Rows.Count > 0 Then
                                strPreviousPeriod = dtPreviousPeriod.Rows(0).Item("Fin_Period_Code")
                                cboPreviousPeriod.ReturnID(strPreviousPeriod, "Fin_Period_Code")
                            End If
                        End If
                    End With

                End If

            Else ' Month

                ' Month mode: the largest period code below the chosen one for this group,
                ' ignoring year and quarter boundaries.
                strSQL = "SELECT MAX(Fin_Period_Code) AS Fin_Period_Code FROM M_Period WITH (NOLOCK) " _
                        & "WHERE GroupCode = '" & gCompanyCode & "' AND " _
                        & "      Fin_Period_Code < '" & cboPeriod.Text("Fin_Period_Code") & "'"

                dsPreviousPeriod = gf_ExecuteDataset(strSQL)

                strPreviousPeriod = ""
                With dsPreviousPeriod
                    If .Tables.Count > 0 Then
                        Dim dtPreviousPeriod As DataTable
                        dtPreviousPeriod = .Tables(0)
                        If dtPreviousPeriod.Rows.Count > 0 Then
                            strPreviousPeriod = dtPreviousPeriod.Rows(0).Item("Fin_Period_Code")
                            cboPreviousPeriod.ReturnID(strPreviousPeriod, "Fin_Period_Code")
                        End If
                    End If
                End With

            End If
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Chooses the in-cell editor when the user clicks a column of the goodwill detail grid.
    ''' Columns 0 and 1 open a level-four account lookup for this group, ordered by COA_Code as a
    ''' number. Every other clicked column gets a number editor that accepts negative amounts.
    ''' Errors are reported through gclsError.
    ''' </summary>
    Public Sub gf_DatagridLookupColumnWGoodwill(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef ClickColumn As Integer, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp)
        Try

            Dim strDisplay As String
            Dim strSQL As String
            Dim strWhere As String

            strWhere = ""
            Select Case ClickColumn
                Case 0, 1           ' COA
                    strSQL = "SELECT M_COA_LevelFour.Fin_COA_Code, COA_Code As [Account], M_COA_LevelFour.Description " _
                    & "FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " _
                    & "     M_COA_LevelFour.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " _
                    & "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " _
                    & "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "
                    ' Excludes the account held in gCurrentPL. That value is concatenated without
                    ' quotes, so it must be numeric text for the WHERE clause to parse.
                    strWhere = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND " _
                                & "       M_COA_LevelFour.Fin_COA_Code<> " & gCurrentPL _
                                & " ORDER BY CAST(COA_Code as NUMERIC) "
                    ' The clicked column decides which field the lookup shows: column 0 shows the
                    ' account code and column 1 the description.
                    If ClickColumn = 0 Then
                        strDisplay = "Account"
                    Else
                        strDisplay = "Description"
                    End If

                    ' The column Tag ("Fin_COA_Code" for both columns) is passed as the lookup's
                    ' key field.
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, strConnection, _
                    strSQL, strWhere, strDisplay, "", "ObreRix", "M_COA_LevelFour", True)
                Case Else
                    dgDetailEntry.AddNumberBox(False, EditType.NegativeAmount, 0)
            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Marks cell errors in the detail grid and adds one to iCheck per problem. The return value
    ''' stays True unless an exception occurs, so callers must test iCheck and zero it beforehand,
    ''' since it is only incremented. Only rows whose Fin_COA_Code tag is positive are checked. A
    ''' row with Debit -20 and Compute Forex Diff ticked but Add Goodwill unticked adds 2.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgDetail As FMerge_DataGridViewEntry, ByRef iCheck As Integer) As Boolean
        Try
            gf_Validate = True

            With dgDetail
                For intI As Integer = 0 To .Rows.Count - 1
                    If IsDBNumberNothing(.Rows(intI).Cells("Fin_COA_Code").Tag) > 0 Then
                        ' Debit (cell 5) and Credit (cell 6) must not be negative; the sign is
                        ' carried by which of the two columns holds the amount.
                        If IsDBNumberNull(.Rows(intI).Cells(5).Value) < 0 Then
                            .Rows(intI).Cells(5).ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                            iCheck = iCheck + 1
                        End If

                        If IsDBNumberNull(.Rows(intI).Cells(6).Value) < 0 Then
                            .Rows(intI).Cells(6).ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                            iCheck = iCheck + 1
                        End If

                        ' Check the goodwill

                        If .Rows(intI).Cells("GoodwillBalance").Value Is Nothing Then
                            ' Compute Forex Diff is only allowed on a row whose Add Goodwill is
                            ' ticked. An unset Add Goodwill (Nothing) and an explicit False take
                            ' the same path.
                            If Not .Rows(intI).Cells("ComputeGoodwill").Value Is Nothing Then
                                If .Rows(intI).Cells("ComputeGoodwill").Value = True Then
                                    .Rows(intI).Cells("ComputeGoodwill").ErrorText = clsError.resourcesError.GetString("InvalidGoodwillForewRow")
                                    iCheck = iCheck + 1
                                End If
                            End If

                        ElseIf .Rows(intI).Cells("GoodwillBalance").Value = False Then
                            If Not .Rows(intI).Cells("ComputeGoodwill").Value Is Nothing Then
                                If .Rows(intI).Cells("ComputeGoodwill").Value = True Then
                                    .Rows(intI).Cells("ComputeGoodwill").ErrorText = clsError.resourcesError.GetString("InvalidGoodwillForewRow")
                                    iCheck = iCheck + 1
                                End If
                            End If
                        End If
                    End If


                Next
            End With

        Catch ex As Exception
            gf_Validate = False
        End Try

    End Function
    ''' <summary>
    ''' Returns True only when every coded row has Add Goodwill ticked, and any uncoded row with an
    ''' unticked box is the last row of a multi-row grid. With 3 rows where the uncoded, unticked
    ''' row is at index 2, it passes; the same row at index 1 fails. A single-row grid gets no
    ''' exemption. Errors give False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgDetail As FMerge_DataGridViewEntry) As Boolean
        Try
            gf_Validate = True

            With dgDetail
                For intI As Integer = 0 To .Rows.Count - 1
                    If IsDBNumberNothing(.Rows(intI).Cells("Fin_COA_Code").Tag) > 0 Then
                        If .Rows(intI).Cells("GoodwillBalance").Value Is DBNull.Value Then
                            gf_Validate = False
                        ' DBNull and False both fail. An unset value (Nothing) also fails, because
                        ' under late binding Nothing compares equal to False.
                        ElseIf .Rows(intI).Cells("GoodwillBalance").Value = False Then
                            gf_Validate = False
                        End If
                    End If
                Next

                For intI As Integer = 0 To .Rows.Count - 1
                    If IsDBNumberNothing(.Rows(intI).Cells("Fin_COA_Code").Tag) = 0 Then
                        If .Rows(intI).Cells("GoodwillBalance").Value Is DBNull.Value Then
                            ' Rows.Count - 1 = 0 means the grid has exactly one row, which is
                            ' never exempt.
                            If .Rows.Count - 1 = 0 Then
                                gf_Validate = False
                            Else
                                If intI < .Rows.Count - 1 Then
                                    gf_Validate = False
                                End If
                            End If
                        ElseIf .Rows(intI).Cells("GoodwillBalance").Value Is Nothing Then
                            If .Rows.Count - 1 = 0 Then
                                gf_Validate = False
                            Else
                                If intI < .Rows.Count - 1 Then
                                    gf_Validate = False
                                End If
                            End If
                        ElseIf .Rows(intI).Cells("GoodwillBalance").Value = False Then
                            If .Rows.Count - 1 = 0 Then
                                gf_Validate = False
                            Else
                                If intI < .Rows.Count - 1 Then
                                    gf_Validate = False
                                End If
                            End If
                        End If
                    End If
                Next
            End With

        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Appends up to two journal lines to dgResult: the goodwill account, then the exchange reserve
    ''' on the opposite side when the amount is non-zero. It then totals the grid's Debit and Credit
    ''' columns into numDebit and numCredit. The amount is the forex movement on ticked acquisition
    ''' rows plus the movement on the previous goodwill total. It is also returned through
    ''' numGoodwillForexAmt for the header save.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgResult As FMerge_DataGridViewEntry, _
                                         ByRef cboGoodwill As FMerge_LookUp, _
                                         ByRef cboEchangeReserve As FMerge_LookUp, _
                                         ByRef numCurrentRate As FMerge_NumberBox, _
                                         ByRef numPreviousRate As FMerge_NumberBox, _
                                         ByRef dgAcquisition As FMerge_DataGridViewEntry, _
                                         ByRef txtTotalGoodwill2 As FMerge_NumberBox, _
                                         ByRef numDebit As FMerge_TextBox, _
                                         ByRef numCredit As FMerge_TextBox, _
                                         ByRef numGoodwillForexAmt As Double) As Boolean
        ' Row count captured before the Try so the Catch can remove exactly the rows this call
        ' added, leaving dgResult as it was.
        Dim intStartRows As Integer = dgResult.RowCount
        Try
            gf_Generate_Journal = True


            Dim numGoodwillAmt As Double
            Dim numGoodwillExchangeAmt As Double
            Dim numExchangeGLAmt As Double
            Dim Row As DataGridViewRow
            Dim RowRev As DataGridViewRow

            numGoodwillAmt = 0
            numGoodwillExchangeAmt = 0
            numExchangeGLAmt = 0

            With dgAcquisition
                For intI As Integer = 0 To .Rows.Count - 1
                    With .Rows(intI)
                        If IsDBNumberNothing(.Cells("Fin_COA_Code").Tag) > 0 Then
                            If Not .Cells("ComputeGoodwill").Value Is Nothing Then
                                If .Cells("ComputeGoodwill").Value = True Then
                                    ' For each coded row with Compute Forex Diff ticked: (Debit −
                                    ' Credit) × (current rate − row rate) / row rate. With Debit
                                    ' 1000, Credit 0, row rate 4.0 and current rate 4.2, the row
                                    ' adds 1000 × 0.2 / 4.0 = 50.
                                    numGoodwillAmt = numGoodwillAmt + (IsDBNumberNull(.Cells("Debit").Value) - IsDBNumberNull(.Cells("Credit").Value)) _
                                            * (IsDBNumberNull(numCurrentRate.Text) - IsDBNumberNull(.Cells("Rate").Value)) / IsDBNumberNull(.Cells("Rate").Value)
                                End If
                            End If
                        End If
                    End With
                Next
            End With


            ' (previous goodwill) exchange goodwill gain/ loss
            numGoodwillExchangeAmt = numGoodwillExchangeAmt + (IsDBNumberNull(txtTotalGoodwill2.Text) _
                                             * (IsDBNumberNull(numCurrentRate.Text) - IsDBNumberNull(numPreviousRate.Text)) _
                                             / IsDBNumberNull(numPreviousRate.Text))

            ' total goodwill
            numExchangeGLAmt = numExchangeGLAmt + (numGoodwillAmt + numGoodwillExchangeAmt)

            ' numExchangeGLAmt now holds both movements. With a previous total of 2000, previous
            ' rate 4.0 and current 4.2, the second term is 2000 × 0.2 / 4.0 = 100, so with the 50
            ' above the goodwill line carries 150. These are Doubles, so a zero rate yields
            ' Infinity or NaN rather than an exception.
            dgResult.Rows.Add()
            ' The new row is the last one, because Rows.Add appends.
            Row = dgResult.Rows(dgResult.RowCount - 1)

            '' Goodwill
            Row.Cells(0).Value = cboGoodwill.Text("COA_Code")
            ' Value shows the account code and description; both Tags carry Fin_COA_Code, which
            ' the detail save uses as @FinCOACode.
            Row.Cells(1).Value = cboGoodwill.Text("Description")
            Row.Cells(0).Tag = cboGoodwill.Text("Fin_COA_Code")
            Row.Cells(1).Tag = cboGoodwill.Text("Fin_COA_Code")
            ' A positive amount goes to the TB Debit cell and a negative one to TB Credit as its
            ' absolute value, so 150 gives 150/0 and -150 gives 0/150. Zero gives 0/0.
            If numExchangeGLAmt <> 0 Then
                If numExchangeGLAmt > 0 Then
                    Row.Cells(2).Value = FormatNumber(numExchangeGLAmt, True)
                    Row.Cells(3).Value = FormatNumber(0, True)
                Else
                    Row.Cells(2).Value = FormatNumber(0, True)
                    Row.Cells(3).Value = FormatNumber(numExchangeGLAmt * -1, True)
                End If
            Else
                Row.Cells(2).Value = FormatNumber(0, True)
                Row.Cells(3).Value = FormatNumber(0, True)
            End If
            ' Both journal lines show the previous rate in the Rate column.
            Row.Cells(4).Value = numPreviousRate.Text
            ' Debit and Credit are taken from the already formatted TB cells via CDbl, so they
            ' carry the culture-default rounding from FormatNumber with True (digit count -1).
            Row.Cells(5).Value = CDbl(Row.Cells(2).Value)
            Row.Cells(6).Value = CDbl(Row.Cells(3).Value)

            ' Rounded to whole units and shown with no decimals, since False means 0 digits.
            ' Math.Round rounds halves to even, so 150.5 becomes 150 and 151.5 becomes 152.
            Row.Cells(5).Value = FormatNumber(Math.Round(CDbl(Row.Cells(5).Value), 0), False)
            Row.Cells(6).Value = FormatNumber(Math.Round(CDbl(Row.Cells(6).Value), 0), False)

            ' Exchange reserve
            numGoodwillForexAmt = numExchangeGLAmt
            ' The reserve line mirrors the goodwill line on the opposite side: a 150 goodwill
            ' debit pairs with a 150 reserve credit, so the two lines balance.
            If numExchangeGLAmt <> 0 Then
                dgResult.Rows.Add()
                RowRev = dgResult.Rows(dgResult.RowCount - 1)

                RowRev.Cells(0).Value = cboEchangeReserve.Text("COA_Code")
                RowRev.Cells(1).Value = cboEchangeReserve.Text("Description")
                RowRev.Cells(0).Tag = cboEchangeReserve.Text("Fin_COA_Code")
                RowRev.Cells(1).Tag = cboEchangeReserve.Text("Fin_COA_Code")
                If numExchangeGLAmt <> 0 Then
                    If numExchangeGLAmt > 0 Then
                        RowRev.Cells(2).Value = FormatNumber(0, True)
                        RowRev.Cells(3).Value = FormatNumber(numExchangeGLAmt, True)
                    Else
                        RowRev.Cells(2).Value = FormatNumber(numExchangeGLAmt * -1, True)
                        RowRev.Cells(3).Value = FormatNumber(0, True)
                    End If
                Else
                    RowRev.Cells(2).Value = FormatNumber(0, True)
                    RowRev.Cells(3).Value = FormatNumber(0, True)
                End If
                RowRev.Cells(4).Value = numPreviousRate.Text
                RowRev.Cells(5).Value = CDbl(RowRev.Cells(2).Value)
                RowRev.Cells(6).Value = CDbl(RowRev.Cells(3).Value)
                RowRev.Cells(5).Value = FormatNumber(Math.Round(CDbl(RowRev.Cells(5).Value), 0), False)
                RowRev.Cells(6).Value = FormatNumber(Math.Round(CDbl(RowRev.Cells(6).Value), 0), False)
            End If

            ' Total 
            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right
            numDebit.Text = 0
            numCredit.Text = 0
            ' Sums every row of dgResult, including rows present before this call. Calling it
            ' twice without clearing the grid counts both sets of lines.
            For intI As Integer = 0 To dgResult.RowCount - 1
                numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(intI).Cells("Debit").Value)
                numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(intI).Cells("Credit").Value)
            Next
            ' Totals are shown with no decimals, matching the rounded Debit and Credit cells.
            numDebit.Text = FormatNumber(numDebit.Text, False)
            numCredit.Text = FormatNumber(numCredit.Text, False)

        Catch ex As Exception
            While dgResult.RowCount > intStartRows
                dgResult.Rows.RemoveAt(dgResult.RowCount - 1)
            End While
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts the goodwill exchange header through Finproc_Trx_GoodwillExchange_Main_Insert and
    ''' returns its new key in sFinGoodwillExchangeCode. That key is needed by both detail
    ''' overloads, so this call must come first. On failure it reports the error, calls
    ''' gf_RollbackTrans and returns False; it never begins or commits a transaction itself.
    ''' </summary>
    Public Function gf_SaveGoodwill(ByRef txtDescription As FMerge_TextBox, _
                                         ByRef cboEntity As FMerge_LookUp, _
                                         ByRef cboGroup As FMerge_LookUp, _
                                         ByRef cboPeriod As FMerge_LookUp, _
                                         ByRef dtpDate As FMerge_DatePicker, _
                                         ByRef cboGoodwill As FMerge_LookUp, _
                                         ByRef numGoodwillForexAmt As Double, _
                                         ByRef numCurrentClosingRate As FMerge_NumberBox, _
                                         ByRef txtGoodwillWrittenOff As FMerge_NumberBox, _
                                         ByRef txtGoodwillAmortised As FMerge_NumberBox, _
                                         ByRef txtReserveConsolidation As FMerge_NumberBox, _
                                         ByRef txtOpening As FMerge_NumberBox, _
                                         ByRef chkWrittenOff As CheckBox, _
                                         ByRef chkAmortised As CheckBox, _
                                         ByRef chkReserve As CheckBox, _
                                         ByRef sFinGoodwillExchangeCode As String) As Boolean

        Try

            gf_SaveGoodwill = True

            ' GoodwillExchange Main
            Dim strStoredProcedure As String
            Dim Fin_GoodwillExchangeDescription As SqlParameter
            Dim GroupCode As SqlParameter
            Dim EntityCode As SqlParameter
            Dim InvestingCompany As SqlParameter
            Dim Fin_Period_Code As SqlParameter
            Dim TransDate As SqlParameter
            Dim GoodwillCOACode As SqlParameter
            Dim GoodwillAmt As SqlParameter
            Dim GoodwillForexRate As SqlParameter
            Dim GoodwillForexAmt As SqlParameter
            Dim GoodwillWrittenOff As SqlParameter
            Dim GoodwillAmortised As SqlParameter
            Dim ReserveConsolidation As SqlParameter
            Dim OpeningBalance As SqlParameter
            Dim IsGoodwillWrittenOff As SqlParameter
            Dim IsGoodwillAmortised As SqlParameter
            Dim IsReserveConsolidation As SqlParameter
            Dim Remark As SqlParameter
            Dim LoginId As SqlParameter
            Dim Fin_GoodwillExchangeCodeReturn As SqlParameter


            strStoredProcedure = "Finproc_Trx_GoodwillExchange_Main_Insert"
            ' The description is limited to 100 characters. gf_ReversePreviousJEandSS later finds
            ' this header by matching the description against the aggregate code text, so the two
            ' must be equal for a rerun to be detected.
            Fin_GoodwillExchangeDescription = New SqlParameter("@Fin_GoodwillExchangeDescription", SqlDbType.NVarChar, 100)
            GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            InvestingCompany = New SqlParameter("InvestingCompany", SqlDbType.Int)
            Fin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            TransDate = New SqlParameter("@TransDate", SqlDbType.DateTime)
            GoodwillCOACode = New SqlParameter("@GoodwillCOACode", SqlDbType.Int)
            GoodwillAmt = New SqlParameter("@GoodwillAmt", SqlDbType.Float)
            GoodwillForexRate = New SqlParameter("@GoodwillForexRate", SqlDbType.Float)
            GoodwillForexAmt = New SqlParameter("@GoodwillForexAmt", SqlDbType.Float)
            GoodwillWrittenOff = New SqlParameter("@GoodwillWrittenOff", SqlDbType.Float)
            GoodwillAmortised = New SqlParameter("@GoodwillAmortised", SqlDbType.Float)
            ReserveConsolidation = New SqlParameter("@ReserveConsolidation", SqlDbType.Float)
            OpeningBalance = New SqlParameter("@OpeningBalance", SqlDbType.Float)
            IsGoodwillWrittenOff = New SqlParameter("@IsGoodwillWrittenOff", SqlDbType.Bit)
            IsGoodwillAmortised = New SqlParameter("@IsGoodwillAmortised", SqlDbType.Bit)
            IsReserveConsolidation = New SqlParameter("@IsReserveConsolidation", SqlDbType.Bit)
            Remark = New SqlParameter("@Remark", SqlDbType.NVarChar, 100)
            LoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            Fin_GoodwillExchangeCodeReturn = New SqlParameter("@Fin_GoodwillExchangeCodeReturn", SqlDbType.Int)

            Fin_GoodwillExchangeDescription.Value = txtDescription.Text
            GroupCode.Value = gCompanyCode
            EntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            InvestingCompany.Value = cboGroup.Text("Fin_Entity_Main_Code")
            Fin_Period_Code.Value = cboPeriod.Text("Fin_Period_Code")
            TransDate.Value = dtpDate.Value
            GoodwillCOACode.Value = cboGoodwill.Text("Fin_COA_Code")
            ' @GoodwillAmt and @GoodwillForexAmt both receive numGoodwillForexAmt, the net
            ' produced by gf_Generate_Journal.
            GoodwillAmt.Value = numGoodwillForexAmt
            ' The current closing rate is stored as the header's forex rate.
            GoodwillForexRate.Value = IsDBNumberNull(numCurrentClosingRate.Text)
            GoodwillForexAmt.Value = numGoodwillForexAmt

            ' The written-off, amortised, reserve and opening amounts are sent whatever the state
            ' of their checkboxes; the ticks travel separately as bit flags.
            GoodwillWrittenOff.Value = IsDBNumberNull(txtGoodwillWrittenOff.Text)
            GoodwillAmortised.Value = IsDBNumberNull(txtGoodwillAmortised.Text)
            ReserveConsolidation.Value = IsDBNumberNull(txtReserveConsolidation.Text)
            OpeningBalance.Value = IsDBNumberNull(txtOpening.Text)

            IsGoodwillWrittenOff.Value = chkWrittenOff.Checked
            IsGoodwillAmortised.Value = chkAmortised.Checked
            IsReserveConsolidation.Value = chkReserve.Checked
            ' The remark is always sent empty from this screen.
            Remark.Value = ""
            LoginId.Value = gLoginId
            Fin_GoodwillExchangeCodeReturn.Direction = ParameterDirection.Output


            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                      Fin_GoodwillExchangeDescription, GroupCode, EntityCode, _
                                      InvestingCompany, Fin_Period_Code, TransDate, GoodwillCOACode, GoodwillAmt, _
                                      GoodwillForexRate, GoodwillForexAmt, GoodwillWrittenOff, _
                                      GoodwillAmortised, ReserveConsolidation, OpeningBalance, IsGoodwillWrittenOff, _
                                      IsGoodwillAmortised, IsReserveConsolidation, Remark, LoginId, Fin_GoodwillExchangeCodeReturn)

            ' The Int output is read after execution and stored into the caller's String.
            sFinGoodwillExchangeCode = Fin_GoodwillExchangeCodeReturn.Value

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RollbackTrans()
            gf_SaveGoodwill = False
        End Try

    End Function

    ''' <summary>
    ''' Adds the single detail line for previously carried goodwill under the header key, but only
    ''' when txtTotalGoodwill2 is non-zero. The signed total is split by sign: 2500 goes out as
    ''' Debit 2500/Credit 0, and -2500 as Debit 0/Credit 2500. The rate is fixed at 1, so the forex
    ''' debit and credit equal the base ones, and both flags are sent as True.
    ''' </summary>
    Public Function gf_SaveGoodwill(ByRef sFinGoodwillExchangeCode As String, ByRef cboGoodwill As FMerge_LookUp, ByRef sType As String, ByRef txtTotalGoodwill2 As FMerge_NumberBox) As Boolean

        Try

            gf_SaveGoodwill = True


            Dim strStoredProcedure As String
            Dim Fin_GoodwillExchangeCode As SqlParameter
            Dim Fin_GoodwillExchangeType As SqlParameter
            Dim FinCOACode As SqlParameter
            Dim Debit As SqlParameter
            Dim Credit As SqlParameter
            Dim Forex_Rate As SqlParameter
            Dim Forex_Debit As SqlParameter
            Dim Forex_Credit As SqlParameter
            Dim AddGoodwillBalance As SqlParameter
            Dim ComputeForexExchange As SqlParameter

            ' A zero total writes nothing and still returns True.
            If IsDBNumberNull(txtTotalGoodwill2.Text) <> 0 Then
                strStoredProcedure = "Finproc_Trx_GoodwillExchange_Detail_Insert"
                Fin_GoodwillExchangeCode = New SqlParameter("@Fin_GoodwillExchangeCode", SqlDbType.Int)
                Fin_GoodwillExchangeType = New SqlParameter("@Fin_GoodwillExchangeType", SqlDbType.NVarChar, 100)
                FinCOACode = New SqlParameter("@FinCOACode", SqlDbType.Int)
                Debit = New SqlParameter("@Debit", SqlDbType.Float)
                Credit = New SqlParameter("@Credit", SqlDbType.Float)
                Forex_Rate = New SqlParameter("@Forex_Rate", SqlDbType.Float)
                Forex_Debit = New SqlParameter("@Forex_Debit", SqlDbType.Float)
                Forex_Credit = New SqlParameter("@Forex_Credit", SqlDbType.Float)
                AddGoodwillBalance = New SqlParameter("@AddGoodwillBalance", SqlDbType.Bit)
                ComputeForexExchange = New SqlParameter("@ComputeForexExchange", SqlDbType.Bit)
                Fin_GoodwillExchangeCode.Value = sFinGoodwillExchangeCode
                Fin_GoodwillExchangeType.Value = sType
                ' The goodwill account chosen in the header lookup is used, not an account from
                ' the grid.
                FinCOACode.Value = cboGoodwill.Text("Fin_COA_Code")

                If IsDBNumberNull(txtTotalGoodwill2.Text) > 0 Then
                    Debit.Value = IsDBNumberNull(txtTotalGoodwill2.Text)
                    Credit.Value = 0

                Else
                    Debit.Value = 0
                    Credit.Value = IsDBNumberNull(txtTotalGoodwill2.Text) * -1
                End If

                ' With a rate of 1 the forex amounts below are copied directly from the base debit
                ' and credit.
                Forex_Rate.Value = 1
                Forex_Debit.Value = Debit.Value
                Forex_Credit.Value = Credit.Value
                AddGoodwillBalance.Value = True
                ComputeForexExchange.Value = True

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, Fin_GoodwillExchangeCode, Fin_GoodwillExchangeType, _
                                          FinCOACode, Debit, Credit, Forex_Rate, Forex_Debit, _
                                           Forex_Credit, AddGoodwillBalance, ComputeForexExchange)

            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RollbackTrans()
            gf_SaveGoodwill = False
        End Try
    End Function

    Public Function gf_SaveGoodwill(ByRef sFinGoodwillExchangeCode As String, ByRef dgDetail As FMerge_DataGridViewEntry, ByRef sType As String) As Boolean
        Try

            gf_SaveGoodwill = True


            Dim strStoredProcedure As String
            Dim Fin_GoodwillExchangeCode As SqlParameter
            Dim Fin_GoodwillExchangeType As SqlParameter
            Dim FinCOACode As SqlParameter
            Dim Debit As SqlParameter
            Dim Credit As SqlParameter
            Dim Forex_Rate As SqlParameter
            Dim Forex_Debit As SqlParameter
            Dim Forex_Credit As SqlParameter
            Dim AddGoodwillBalance As SqlParameter
            Dim ComputeForexExchange As SqlParameter

            strStoredProcedure = "Finproc_Trx_GoodwillExchange_Detail_Insert"
            Fin_GoodwillExchangeCode = New SqlParameter("@Fin_GoodwillExchangeCode", SqlDbType.Int)
            Fin_GoodwillExchangeType = New SqlParameter("@Fin_GoodwillExchangeType", SqlDbType.NVarChar, 100)
            FinCOACode = New SqlParameter("@FinCOACode", SqlDbType.Int)
            Debit = New SqlParameter("@Debit", SqlDbType.Float)
            Credit = New SqlParameter("@Credit", SqlDbType.Float)
            Forex_Rate = New SqlParameter("@Forex_Rate", SqlDbType.Float)
            Forex_Debit = New SqlParameter("@Forex_Debit", SqlDbType.Float)
            Forex_Credit = New SqlParameter("@Forex_Credit", SqlDbType.Float)
            AddGoodwillBalance = New SqlParameter("@AddGoodwillBalance", SqlDbType.Bit)
            ComputeForexExchange = New SqlParameter("@ComputeForexExchange", SqlDbType.Bit)

            With dgDetail
                If .Rows.Count > 0 Then
                    ' Key and type are set once, because every row of this call shares them.
                    Fin_GoodwillExchangeCode.Value = sFinGoodwillExchangeCode
                    Fin_GoodwillExchangeType.Value = sType
                    For intI As Integer = 0 To .Rows.Count - 1
                        With .Rows(intI)

                            If IsDBNumberNothing(.Cells("Fin_COA_Code").Tag) > 0 Then
                                FinCOACode.Value = .Cells("Fin_COA_Code").Tag
                                Debit.Value = IsDBNumberNull(.Cells("Forex_Debit").Value)
                                Credit.Value = IsDBNumberNull(.Cells("Forex_Credit").Value)
                                Forex_Rate.Value = IsDBNumberNull(.Cells("Rate").Value)
                                Forex_Debit.Value = IsDBNumberNull(.Cells("Debit").Value)
                                Forex_Credit.Value = IsDBNumberNull(.Cells("Credit").Value)

                                ' For the "result" type, in any letter case, both flags are sent
                                ' as False. For other types they come from the row checkboxes,
                                ' with an unset box sent as False.
                                If sType.ToLower <> "result" Then
                                    If .Cells("GoodwillBalance").Value Is Nothing Then
                                        AddGoodwillBalance.Value = False
                                    Else
                                        AddGoodwillBalance.Value = .Cells("GoodwillBalance").Value
                                    End If

                                    If .Cells("ComputeGoodwill").Value Is Nothing Then
                                        ComputeForexExchange.Value = False
                                    Else
                                        ComputeForexExchange.Value = .Cells("ComputeGoodwill").Value
                                    End If
                                Else
                                    AddGoodwillBalance.Value = False
                                    ComputeForexExchange.Value = False
                                End If

                                ' The same parameter objects are passed for every row, each time
                                ' with that row's values.
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, Fin_GoodwillExchangeCode, Fin_GoodwillExchangeType, _
                                                          FinCOACode, Debit, Credit, Forex_Rate, Forex_Debit, _
                                                           Forex_Credit, AddGoodwillBalance, ComputeForexExchange)
                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RollbackTrans()
            gf_SaveGoodwill = False
        End Try
    End Function

#End Region

#Region "Copy Goodwill"
    ''' <summary>
    ''' Builds the Copy Goodwill grid with one row per entity and investing-company pair returned by
    ''' Finproc_M_Entity_FormulaBasedInsert (batch type 1, period 0), plus blank rate, account,
    ''' amount, remark, progress and status columns. The result table is read by position: column 0
    ''' entity code, 1 entity name, 2 investing code, 3 investing company name. It also points
    ''' cboBatch at the group's saved batch names.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp) As Boolean
        Try

            Dim ds As DataSet
            Dim strStoredProcedure As String
            Dim Group_Code As SqlParameter
            Dim BatchType As SqlParameter
            Dim FinPeriodCode As SqlParameter

            strStoredProcedure = "Finproc_M_Entity_FormulaBasedInsert"
            Group_Code = New SqlParameter("@GroupCode", SqlDbType.Int)
            BatchType = New SqlParameter("@BatchType", SqlDbType.Int)
            FinPeriodCode = New SqlParameter("@FinPeriodCode", SqlDbType.Int)

            Group_Code.Value = gCompanyCode
            BatchType.Value = 1
            FinPeriodCode.Value = 0

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProcedure, Group_Code, BatchType, FinPeriodCode)

            With dgvDetails
                .Columns.Clear()
                .Refresh()

                ' Hidden checkbox column used to hold the entity code value. The other copy
                ' methods read the code from the visible Entity cell's Tag instead.
                .Columns.Insert(0, New DataGridViewCheckBoxColumn)
                .Columns(0).Name = "EntityCode"
                .Columns(0).Visible = False
                'Insert the columns in data grid view

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Entity"
                .Columns(1).Tag = "Fin_Group_Entity_Code"
                ' "Entity" is 6 characters, so 6 × 25 = 150 pixels.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 25
                .Columns(1).Name = "Entity"
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewCheckBoxColumn)
                ' Hidden column holding the investing company code; the visible InvestingCompany
                ' cell's Tag carries the same code.
                .Columns(2).Name = "InvestingCode"
                .Columns(2).Visible = False
                'Insert the columns in data grid view

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Investing Company"
                .Columns(3).Tag = "Fin_Entity_Main_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 25
                .Columns(3).Name = "InvestingCompany"
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Current Closing Rate"
                ' CCR and PCR are the names gf_ValidateGoodwillCopy reads when checking whether a
                ' row has entries.
                .Columns(4).Name = "CCR"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 7

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Previous Closing Rate"
                .Columns(5).Name = "PCR"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 6

                .Columns.Insert(6, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "Goodwill Account Code"
                .Columns(6).Tag = "Fin_COA_Code"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 7
                ' A loaded batch puts the account description in Value and Fin_COA_Code in the
                ' Tag, and the save reads that Tag as @Fin_COA_Code.
                .Columns(6).Name = "Goodwill"

                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Goodwill Amortised (Amount)"
                .Columns(7).Name = "Amortised"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 6

                .Columns.Insert(8, New DataGridViewCheckBoxColumn)
                .Columns(8).HeaderText = "C F E D"
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 5
                ' This "C F E D" checkbox is saved as @IsAmortised and drives the header's
                ' amortised tick when every row has it.
                .Columns(8).Name = "ComputeAmortised"
                .Columns(8).ReadOnly = False


                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "Goodwill Additions/ (Written Off)"
                .Columns(9).Name = "WrittenOff"
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 3

                .Columns.Insert(10, New DataGridViewCheckBoxColumn)
                .Columns(10).HeaderText = "C F E D"
                .Columns(10).Width = Len(.Columns(10).HeaderText) * 4
                ' This "C F E D" checkbox is saved as @IsWrittenOff and drives the header's
                ' written-off tick when every row has it.
                .Columns(10).Name = "ComputeWrittenOff"
                .Columns(10).ReadOnly = False

                .Columns.Insert(11, New DataGridViewTextBoxColumn)
                .Columns(11).HeaderText = "Remark"
                .Columns(11).Name = "Remark"
                .Columns(11).Width = Len(.Columns(11).HeaderText) * 20

                ' Progress and Status are read-only display columns. Validation and reversal write
                ' their messages into Status with a light yellow background.
                .Columns.Insert(12, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(12).HeaderText = "Progress"
                .Columns(12).Name = "Progress"
                .Columns(12).Width = Len(.Columns(12).HeaderText) * 8
                .Columns(12).ReadOnly = True

                .Columns.Insert(13, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(13).HeaderText = "Status"
                .Columns(13).Name = "Status"
                .Columns(13).Width = Len(.Columns(13).HeaderText) * 16
                .Columns(13).ReadOnly = True

                .Columns.Insert(14, New DataGridViewCheckBoxColumn)
                .Columns(14).HeaderText = "Select"
                .Columns(14).Width = Len(.Columns(14).HeaderText) * 7
                ' Select decides which rows are validated, saved and left visible after a batch is
                ' loaded.
                .Columns(14).Name = "Select"
                .Columns(14).ReadOnly = False


                'Enter the entity code and investing company code
                For intI As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    .Rows.Add()
                    .Rows(intI).Cells(0).Value = ds.Tables(0).Rows(intI).Item(0)
                    .Rows(intI).Cells(1).Value = ds.Tables(0).Rows(intI).Item(1)
                    ' The codes go into the Tags of the visible name cells; validation, save and
                    ' batch loading all read them there.
                    .Rows(intI).Cells(1).Tag = ds.Tables(0).Rows(intI).Item(0)
                    .Rows(intI).Cells(2).Value = ds.Tables(0).Rows(intI).Item(2)
                    .Rows(intI).Cells(3).Value = ds.Tables(0).Rows(intI).Item(3)
                    .Rows(intI).Cells(3).Tag = ds.Tables(0).Rows(intI).Item(2)
                Next
                .RowHeadersVisible = False
            End With

            'Load the batch combo box
            With cboBatch
                .ConnectionString = strConnection
                ' DISTINCT is needed because a saved batch holds one row per selected entity pair
                ' under the same BatchName.
                .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_GoodwillExchange_Default WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "'"
                .ReturnValue = "Description"
            End With


        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Chooses the in-cell editor for a clicked column of the Copy Goodwill grid. Columns 4 and 5
    ''' get a closing-rate editor, column 6 gets the goodwill account lookup with the same level-one
    ''' '10' filter as the goodwill combo, and the amount columns 7 and 9 get a number box. Clicks
    ''' on any other column add nothing, and errors are swallowed.
    ''' </summary>
    Public Sub gf_DatagridLookupWGoodwillColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef iClickRow As Integer)
        Try

            Dim strSQL As String
            Dim strDisplay As String
            Dim strWhere As String = ""

            Select Case iClickColumn
                Case 4, 5
                    dgDetailEntry.AddNumberBox(False, EditType.CurrentClosingRate, 0)
                Case 6
                    strSQL = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " _
                        & "FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " _
                        & "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " _
                        & "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " _
                        & "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " _
                        & "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " _
                        & "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"

                    strWhere = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '10'"

                    strDisplay = "Description"
                    ' The column Tag "Fin_COA_Code" is passed as the lookup key, matching the Tag
                    ' that the save reads from the Goodwill cell.
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, _
                    strSQL, strWhere, strDisplay, "", "", "", True)

                Case 7, 9
                    dgDetailEntry.AddNumberBox(True, EditType.NegativeAmount, 0)
            End Select

        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Validates the Copy Goodwill screen for saving a batch (sType "Save", the default) or
    ''' processing it ("Process"). Any other sType skips both header checks and runs only the grid
    ''' checks. Header problems go to ErrorProvider and end the check at once. Row problems set cell
    ''' ErrorText and let the loop continue, so every bad cell is marked in one pass.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboPeriod As FMerge_LookUp, ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                ByRef cboBatch As FMerge_LookUp, ByRef txtAggregateCode As FMerge_TextBox, Optional ByVal sType As String = "Save") As Boolean
        Try

            gf_Validate = True
            ErrorProvider.Clear()
            Dim iCol As Integer = 0
            Dim iCount As Integer = 0
            Dim dtHoldingEntity As New DataTable
            Dim colEntity As DataColumn
            Dim colInvestCom As DataColumn
            colEntity = dtHoldingEntity.Columns.Add("Entity", GetType(Integer))
            colInvestCom = dtHoldingEntity.Columns.Add("InvestingCompany", GetType(Integer))
            Dim ds As DataSet
            Dim strSQL As String
            ' Clear row error text
            With dgvDetail
                ' Error text from a previous run is cleared first, so only current problems stay
                ' marked.
                For iCol = 0 To .Columns.Count - 1
                    For iRow As Integer = 0 To .Rows.Count - 1
                        .Rows(iRow).Cells(iCol).ErrorText = ""
                    Next
                Next
            End With

            If sType = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                ElseIf cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If sType = "Process" Then
                ' Processing needs at least one M_Entity_Formula row for the group; a count of 0
                ' shows a message and stops.
                strSQL = "SELECT COUNT(*) FROM M_Entity_Formula WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'"
                ds = gf_ExecuteDataset(strSQL)

                With ds
                    If .Tables.Count > 0 Then
                        Dim dt As DataTable
                        dt = .Tables(0)
                        If dt.Rows.Count > 0 Then
                            If dt.Rows(0).Item(0) = 0 Then
                                gclsError.gf_ErrorHandler("InvalidEntityFormula", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                gf_Validate = False
                                Exit Function
                            End If
                        End If
                    End If
                End With

                ' Processing also requires an aggregate code, which the reversal uses to find the
                ' previous run's journal.
                If txtAggregateCode.Text = "" Then
                    ErrorProvider.SetError(txtAggregateCode, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            With dgvDetail
                'check whether any record is selected
                For intI As Integer = 0 To .Rows.Count - 1
                    ' Stops at the first selected row, because only the existence of a selection
                    ' matters here.
                    If CBool(.Rows(intI).Cells("Select").Value) Then
                        iCount = iCount + 1
                        Exit For
                    End If
                Next
                If iCount = 0 Then
                    ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                    gf_Validate = False
                    Exit Function
                End If

                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1

                        ' Update when user has selected the record
                        If CBool(.Rows(iRow).Cells("Select").Value) Then
                            ' An unset cell Value is Nothing, which compares equal to "" under
                            ' late binding, so never-filled cells are caught as well.
                            If .Rows(iRow).Cells("Entity").Value = "" Then
                                .Rows(iRow).Cells("Entity").ErrorText = clsError.resourcesError.GetString("InvalidcboEntity")
                                gf_Validate = False
                            End If

                            If .Rows(iRow).Cells("InvestingCompany").Value = "" Then
                                .Rows(iRow).Cells("InvestingCompany").ErrorText = clsError.resourcesError.GetString("InvalidcboInvest")
                                gf_Validate = False
                            End If

                            If .Rows(iRow).Cells("Goodwill").Value = "" Then
                                .Rows(iRow).Cells("Goodwill").ErrorText = clsError.resourcesError.GetString("NoLevelFourCOA")
                                gf_Validate = False
                            End If

                            ' Every selected pair is collected, including rows that failed the
                            ' checks above, for the duplicate test at the end.
                            dtHoldingEntity.Rows.Add(IsDBNumberNull(.Rows(iRow).Cells("Entity").Tag), IsDBNumberNull(.Rows(iRow).Cells("InvestingCompany").Tag))
                        End If

                    Next
                End If


                ' In the group's first fiscal year every selected row is flagged. This check runs
                ' in Save mode too, not only when processing.
                If gf_MinYear(cboPeriod) = True Then
                    If .Rows.Count > 0 Then
                        For iRow As Integer = 0 To .Rows.Count - 1
                            ' Update when user has selected the record
                            If CBool(.Rows(iRow).Cells("Select").Value) Then
                                .Rows(iRow).Cells("Select").ErrorText = clsError.resourcesError.GetString("GoodwillValidateFirstYear")
                                gf_Validate = False
                            End If
                        Next
                    End If

                End If

            End With

            ' Validate duplicate holding entity
            iCount = 0
            With dtHoldingEntity
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1
                        ' Counts rows with the same pair. With selected pairs (12,7) and (12,7)
                        ' the count is 2, so a message is shown and False returned; (12,7) and
                        ' (12,8) pass. The quoted values are converted to the Integer columns by
                        ' the DataTable filter.
                        iCount = .Compute("COUNT(Entity)", "Entity='" & .Rows(iRow).Item(0) & "' AND InvestingCompany='" & .Rows(iRow).Item(1) & "'")
                        If iCount > 1 Then
                            gclsError.gf_ErrorHandler("DuplicateEntityInvCo", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                            gf_Validate = False
                            Exit Function
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function
    ''' <summary>
    ''' Replaces a saved batch inside one transaction. It deletes every default row of the group
    ''' with this batch name, then inserts one row per selected grid row with the shared aggregate
    ''' code. The delete always runs, so saving with nothing selected leaves the batch empty. Any
    ''' exception rolls back the whole change, reports it and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, _
                    ByRef txtAggregate As FMerge_TextBox, ByRef sFormName As String) As Boolean
        Try
            Dim ihcoGroupCode As SqlParameter
            Dim ihcoEntityCode As SqlParameter
            Dim ihcoInvestingCo As SqlParameter
            Dim ihcoFin_COA_Code As SqlParameter
            Dim ihcoBatchName As SqlParameter
            Dim ihcoAggregate As SqlParameter
            Dim ihcoIsAmortised As SqlParameter
            Dim ihcoIsWrittenOff As SqlParameter
            Dim ihcoRemark As SqlParameter
            Dim ihcoTempCol1 As SqlParameter
            Dim ihcoTempCol2 As SqlParameter
            Dim ihcoTempCol3 As SqlParameter
            Dim strStoredProcedure As String
            gf_SaveRecord = True

            ihcoGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            ihcoEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            ihcoInvestingCo = New SqlParameter("@InvestingCo", SqlDbType.Int)
            ihcoFin_COA_Code = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            ihcoBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            ihcoAggregate = New SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            ihcoIsAmortised = New SqlParameter("@IsAmortised", SqlDbType.Bit)
            ihcoIsWrittenOff = New SqlParameter("@IsWrittenOff", SqlDbType.Bit)
            ihcoRemark = New SqlParameter("@Remarks", SqlDbType.NVarChar, 100)
            ihcoTempCol1 = New SqlParameter("@TempCol1", SqlDbType.NVarChar, 100)
            ihcoTempCol2 = New SqlParameter("@TempCol2", SqlDbType.NVarChar, 100)
            ihcoTempCol3 = New SqlParameter("@TempCol3", SqlDbType.NVarChar, 100)


            strStoredProcedure = "Finproc_Trx_GoodwillExchange_DefaultDelete"
            ihcoGroupCode.Value = gCompanyCode
            ihcoBatchName.Value = cboBatch.Text

            ' The transaction starts before the audit and delete, so a failure anywhere up to the
            ' commit undoes both the delete and the inserts.
            gf_BeginTrans()
            'Retrieve records to check if record exist

            If gf_RetrieveDeleteRecord(cboBatch.Text) = 1 Then

                ' A delete audit entry is written only when the batch already had rows. If that
                ' audit insert fails, the transaction is rolled back before anything is deleted.
                If gf_AuditTrialInsert(sFormName, "", "", "", "", cboBatch.Text, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    gf_RollbackTrans()
                    Return False
                End If
            End If


            ' The delete is keyed only on group and batch name, so every entity pair in the batch
            ' is removed.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                ihcoGroupCode, ihcoBatchName)

            strStoredProcedure = "Finproc_Trx_GoodwillExchange_DefaultInsert"

            ihcoAggregate.Value = txtAggregate.Text
            ' The three spare text parameters are always sent empty.
            ihcoTempCol1.Value = ""
            ihcoTempCol2.Value = ""
            ihcoTempCol3.Value = ""

            Dim iCount As Integer = 0

            With dgvDetail
                ' Select record to insert in H-Company Aggregate Code
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1
                        ' An unset Select value is Nothing, which does not equal True, so
                        ' untouched rows do not count as selected.
                        If .Rows(iRow).Cells("Select").Value = True Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If iCount <> 0 Then
                ' One insert audit entry is written for the whole batch, not one per row.
                If gf_AuditTrialInsert(sFormName, "", "", "", "", cboBatch.Text, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    gf_RollbackTrans()
                    Return False
                End If


                With dgvDetail
                    If .Rows.Count > 0 Then
                        For iRow As Integer = 0 To .Rows.Count - 1
                            If CBool(.Rows(iRow).Cells("Select").Value) Then
                                ' Codes come from the cell Tags set when the grid was built or the
                                ' account was chosen.
                                ihcoEntityCode.Value = .Rows(iRow).Cells("Entity").Tag
                                ihcoInvestingCo.Value = .Rows(iRow).Cells("InvestingCompany").Tag
                                ihcoFin_COA_Code.Value = .Rows(iRow).Cells("Goodwill").Tag
                                ' CBool(Nothing) is False, so an untouched flag is saved as 0.
                                ihcoIsAmortised.Value = CBool(.Rows(iRow).Cells("ComputeAmortised").Value)
                                ihcoIsWrittenOff.Value = CBool(.Rows(iRow).Cells("ComputeWrittenOff").Value)
                                ihcoRemark.Value = IsDBStrNull(.Rows(iRow).Cells("Remark").Value)
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                                  ihcoGroupCode, ihcoEntityCode, ihcoInvestingCo, ihcoFin_COA_Code, ihcoBatchName, _
                                                  ihcoAggregate, ihcoIsAmortised, ihcoIsWrittenOff, ihcoRemark, ihcoTempCol1, _
                                                  ihcoTempCol2, ihcoTempCol3)
                            End If

                        Next
                    End If
                End With
            End If

            ' The only commit: the delete and all inserts become visible together.
            gf_CommitTrans()
        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' purpose: check already exist goodwill record
    ''' </summary>
    ''' <param name="sBatchName">batch number</param>
    ''' <returns>check already exist goodwill record</returns>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        ' Returns 1 when Trx_GoodwillExchange_Default has any row for GroupId and the batch name,
        ' otherwise 0. A failed query also returns 0, which gf_SaveRecord reads as no existing
        ' batch and so skips the delete audit. The filter uses GroupId, whereas the delete
        ' procedure receives gCompanyCode.
        Try
            Dim dsbatch As New DataSet
            Dim iBatchNo As Integer
            Dim iRecordExist As Integer = 0
            Dim sSQL As String
            Dim sTempBatch As String
            ' Single quotes are doubled so the name stays one SQL literal: Q1 'A' is searched as
            ' Q1 ''A''.
            sTempBatch = sBatchName.Replace("'", "''")
            sSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_GoodwillExchange_Default WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND BatchName = '" & sTempBatch & "' "
            dsbatch = gf_ExecuteDataset(sSQL)

            ' Fill the data grid
            With dsbatch
                If .Tables.Count > 0 Then
                    Dim dtBatchCount As DataTable
                    dtBatchCount = .Tables(0)
                    If dtBatchCount.Rows.Count > 0 Then
                        iBatchNo = dtBatchCount.Rows(0).Item("NoOfBatch")
                        If iBatchNo > 0 Then
                            iRecordExist = 1
                        Else
                            iRecordExist = 0
                        End If
                    End If
                End If
            End With
            Return iRecordExist
        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Loads a saved batch into the Copy Goodwill grid. With bIsValidatedData True it only reports
    ''' whether the batch has rows and changes nothing. Otherwise an existing batch rebuilds the
    ''' grid through the Copy Goodwill overload of gf_IntializeForm, clears the four checkboxes and
    ''' sets bInitializeForm True. A missing batch sets bInitializeForm False and returns True
    ''' without touching the grid.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef txtAggregate As FMerge_TextBox, ByRef chkAmortised As CheckBox, ByRef chkWrittenOff As CheckBox, ByRef chkShowAll As CheckBox, ByRef bInitializeForm As Boolean, ByRef chkAll As CheckBox, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            gf_RetrieveRecord = True
            Dim dsCopyGoodwill As DataSet
            Dim strStoredProcedure As String
            Dim GroupCode As SqlParameter
            Dim BatchName As SqlParameter
            Dim iCount As Integer = 0

            strStoredProcedure = "Finproc_Trx_GoodwillExchange_DefaultSelect"
            GroupCode = New SqlParameter("@Group_Code", SqlDbType.Int)
            BatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            GroupCode.Value = gCompanyCode
            BatchName.Value = cboBatch.Text

            ' The batch procedure takes @Group_Code, spelled differently from the @GroupCode used
            ' by the other procedures here.
            dsCopyGoodwill = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProcedure, GroupCode, BatchName)

            'Retrieve record
            If bIsValidatedData = True Then
                If dsCopyGoodwill.Tables(0).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                If dsCopyGoodwill.Tables(0).Rows.Count > 0 Then
                    gf_IntializeForm(dgvDetail, cboBatch)
                    chkAmortised.Checked = False
                    chkWrittenOff.Checked = False
                    chkShowAll.Checked = False
                    chkAll.Checked = False
                    bInitializeForm = True
                Else
                    bInitializeForm = False
                    Exit Function
                End If
            End If

            With dgvDetail

                If .Rows.Count > 0 Then
                    If dsCopyGoodwill.Tables.Count > 0 Then
                        If dsCopyGoodwill.Tables(0).Rows.Count > 0 Then
                            Dim drRate() As DataRow
                            For intI As Integer = 0 To .Rows.Count - 1
                                ' Each grid row is matched to the stored rows by its entity and
                                ' investing-company Tags, with a filter such as "EntityCode=12 AND
                                ' InvestingCo=7"; only the first match is used.
                                drRate = dsCopyGoodwill.Tables(0).Select("EntityCode=" & .Rows(intI).Cells("Entity").Tag & " AND " & _
                                "InvestingCo=" & .Rows(intI).Cells("InvestingCompany").Tag & "")
                                If drRate.Length > 0 Then
                                    .Rows(intI).Cells("Goodwill").Value = drRate(0).Item("Level4")
                                    .Rows(intI).Cells("Goodwill").Tag = drRate(0).Item("Fin_COA_Code")
                                    .Rows(intI).Cells("ComputeAmortised").Value = drRate(0).Item("IsAmortised")
                                    .Rows(intI).Cells("ComputeWrittenOff").Value = drRate(0).Item("IsWrittenOff")
                                    .Rows(intI).Cells("Remark").Value = IsDBStrNull(drRate(0).Item("Remarks"))
                                    ' The aggregate code is shared by the batch; each matched row
                                    ' overwrites it, so the last match's value is kept.
                                    txtAggregate.Text = IsDBStrNull(drRate(0).Item("AggregateCode"))
                                    .Rows(intI).Cells("Select").Value = True
                                End If
                            Next
                        End If
                    End If
                    ' The header checkbox is ticked only if every grid row has the flag. Rows
                    ' outside the batch have an unset flag, and CBool(Nothing) is False, so a
                    ' single such row leaves chkAmortised unticked.
                    For intI As Integer = 0 To .Rows.Count - 1
                        If Not CBool(.Rows(intI).Cells("ComputeAmortised").Value) Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                    If iCount = 0 Then
                        chkAmortised.Checked = True
                    End If
                    iCount = 0
                    ' Same all-rows rule for the written-off flag and chkWrittenOff.
                    For intI As Integer = 0 To .Rows.Count - 1
                        If Not CBool(.Rows(intI).Cells("ComputeWrittenOff").Value) Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                    If iCount = 0 Then
                        chkWrittenOff.Checked = True
                    End If
                    iCount = 0

                    ' chkShowAll is ticked only when every grid row belongs to the batch, that is
                    ' when every row is selected.
                    For intI As Integer = 0 To .Rows.Count - 1
                        If Not CBool(.Rows(intI).Cells("Select").Value) Then
                            iCount = iCount + 1
                            Exit For
                        End If
                    Next
                    If iCount = 0 Then
                        chkShowAll.Checked = True
                    End If
                End If

            End With
            If dsCopyGoodwill.Tables(0).Rows.Count > 0 Then
                With dgvDetail
                    ' If select checkbox is uncheck hide the entire row
                    For intI As Integer = 0 To .RowCount - 1
                        ' Rows outside the batch are hidden. An unset Select value compares equal
                        ' to False, so never-touched rows are hidden too.
                        If .Rows(intI).Cells("Select").Value = False Then
                            .Rows(intI).Visible = False
                        Else
                            .Rows(intI).Visible = True
                        End If
                    Next
                End With


            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

#End Region

#Region "Disposal from Group Fct"


    ''' <summary>
    ''' Preselects the exchange reserve account from the group profile. It reads ExDifference from
    ''' M_GroupProfile and selects that account in the lookup by Fin_COA_Code. No profile row leaves
    ''' the lookup unchanged and still returns True; any error returns False without a message.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef cboExchangeReserve As FMerge_LookUp) As Boolean

        Dim strSQL As String
        Dim dsExchangeReserve As DataSet

        Try

            gf_RetrieveRecord = True

            strSQL = "SELECT ExDifference FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'"
            dsExchangeReserve = gf_ExecuteDataset(strSQL)

            With dsExchangeReserve
                If .Tables.Count > 0 Then
                    Dim dtExchangeReserve As DataTable
                    dtExchangeReserve = .Tables(0)
                    If dtExchangeReserve.Rows.Count > 0 Then
                        cboExchangeReserve.ReturnID(dtExchangeReserve.Rows(0).Item("ExDifference"), "Fin_COA_Code")
                    End If
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = False
        End Try
    End Function
#End Region

#Region "Validation"

    ''' <summary>
    ''' Refuses a copy-grid row when the entity already has imported pre-acquisition or disposal
    ''' trial-balance rows in the chosen period scope. The scope is the whole year, the whole
    ''' quarter, or the single period, per gTransactionYearType. The reason, or any exception
    ''' message, goes into that row's Status cell on a light yellow background, so callers read
    ''' failures from the grid. The pre-acquisition check returns before the disposal check runs.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef cboPeriod As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer) As Boolean
        Try

            gf_Validate = True
            Dim strSQL As String
            Dim ds As New DataSet
            Dim strErrRemark As String

            ' Check whether there is record to be transferred for Acquisition or Disposal
            strSQL = "SELECT * FROM Trx_PreAcq_TBImport WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND " _
                & "EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND "
            ' The query text deliberately ends in "AND ". The private gf_IntializeForm overload
            ' appends the period condition to strSQL by reference, so it must run before the query
            ' executes.
            gf_IntializeForm(strSQL, cboPeriod.Text("Fin_Period_Code"))

            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    Dim dtPreAcqTBImport As DataTable
                    dtPreAcqTBImport = .Tables(0)
                    ' SELECT * is used only to test for existence; any returned row blocks the
                    ' entity.
                    If dtPreAcqTBImport.Rows.Count > 0 Then
                        strErrRemark = clsError.resourcesError.GetString("GoodwillValidateAcqDisp1")
                        dgvDetails.Rows(iRowIndex).Cells("Status").Value = strErrRemark
                        dgvDetails.Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End With

            strSQL = "SELECT * FROM Trx_Disposal_TBImport WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND " _
                & "EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND "

            ' Same period scoping as the pre-acquisition check, appended to the disposal query.
            gf_IntializeForm(strSQL, cboPeriod.Text("Fin_Period_Code"))

            ds.Dispose()

            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    Dim dtDisposalTBI As DataTable
                    dtDisposalTBI = .Tables(0)
                    If dtDisposalTBI.Rows.Count > 0 Then
                        strErrRemark = clsError.resourcesError.GetString("GoodwillValidateAcqDisp2")
                        dgvDetails.Rows(iRowIndex).Cells("Status").Value = strErrRemark
                        dgvDetails.Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End With

        Catch ex As Exception
            dgvDetails.Rows(iRowIndex).Cells("Status").Value = ex.Message
            dgvDetails.Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Appends the period filter for sFinPeriodCode to sSQL by reference. Year selects every period
    ''' of that period's fiscal year, Quarter every period with the same quarter and year codes, and
    ''' anything else that period alone. The caller's text must already end in a connector such as
    ''' "AND ". Failures are swallowed and the result is never assigned.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef sSQL As String, ByRef sFinPeriodCode As String) As Boolean

        Try
            If gTransactionYearType = "Year" Then
                sSQL = sSQL & "Fin_Period_Code IN (SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) " _
                    & "                    WHERE Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " _
                    & "                                           WHERE Fin_Period_Code = '" & sFinPeriodCode & "')) "
            ElseIf gTransactionYearType = "Quarter" Then
                sSQL = sSQL & "Fin_Period_Code IN (SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) " _
                    & "                    WHERE Fin_Quater_Code = (SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK) " _
                    & "                                             WHERE Fin_Period_Code = '" & sFinPeriodCode & "') AND " _
                    & "                          Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " _
                    & "                                           WHERE Fin_Period_Code = '" & sFinPeriodCode & "'))  "

            Else
                sSQL = sSQL & "Fin_Period_Code = '" & sFinPeriodCode & "'"
            End If
        Catch ex As Exception
        End Try

    End Function

    Public Function gf_ValidateGoodwillCopy(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        'validate the details if any error then save none save all data
        Try
            ' Starts False, so an empty grid, a grid with no entries, or an error all return
            ' False.
            gf_ValidateGoodwillCopy = False
            Dim intI As Integer = 0

            With dgvDetails
                'check whether any record is selected
                If .Rows.Count > 0 Then
                    For intI = 0 To .Rows.Count - 1
                        With .Rows(intI)
                            ' True as soon as any row has something in a rate, account, amount,
                            ' flag or remark cell, or has Select ticked. The conditions use Or
                            ' rather than OrElse, so every cell in the row is read before the test
                            ' is decided.
                            If (IsDBStrNull(.Cells("CCR").Value) <> "" Or IsDBStrNull(.Cells("PCR").Value) <> "" Or IsDBStrNull(.Cells("Goodwill").Value) <> "") Or _
                               (IsDBStrNull(.Cells("Amortised").Value) <> "" Or IsDBStrNull(.Cells("ComputeAmortised").Value) <> "" Or _
                                IsDBStrNull(.Cells("WrittenOff").Value) <> "") Or (IsDBStrNull(.Cells("ComputeWrittenOff").Value) <> "" Or _
                                IsDBStrNull(.Cells("Remark").Value) <> "") Or .Cells("Select").Value = True Then
                                gf_ValidateGoodwillCopy = True
                                Exit For
                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            gf_ValidateGoodwillCopy = False
        End Try

    End Function

#End Region

#Region "Reversal"


    ''' <summary>
    ''' Looks for a previous run with the same group, investing company (SubGroupCode), entity,
    ''' journal date and aggregate code. It checks the journal in Trx_Journal_Main and the goodwill
    ''' exchange header whose description equals the aggregate code. Journal identifiers found are
    ''' returned through sFinJournalCode and sJournalNo; the journal itself is not deleted here. If
    ''' either record exists, the goodwill exchange rows are deleted after an OK/Cancel prompt, or
    ''' without a prompt when blnCheckBatch is True.
    ''' </summary>
    Public Function gf_ReversePreviousJEandSS(ByRef cboGroup As FMerge_LookUp, _
                                                ByRef cboEntity As FMerge_LookUp, _
                                                ByRef dtpDate As FMerge_DatePicker, _
                                                ByRef txtAggregate As FMerge_TextBox, _
                                                ByRef cboPeriod As FMerge_LookUp, _
                                                ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                                ByRef iRowIndex As Integer, _
                                                ByRef sJournalNo As String, _
                                                ByRef sFinJournalCode As String, _
                                                Optional ByRef blnCheckBatch As Boolean = False) As Boolean

        ' Counts how many of the two lookups found a row, from 0 to 2.
        Dim iCount As Object
        Dim strSQL As String
        Dim ds As New DataSet
        Dim iResponse As DialogResult
        ' Starts as "0". If only the journal is found, the deletes below run with code '0'.
        Dim sFinGoodwillExchangeCode As String = "0"

        Try
            gf_ReversePreviousJEandSS = True
            iCount = 0

            ' Both dates are passed through style 106 text (dd mon yyyy), which drops the time of
            ' day, so any journal on the same date matches. The picker date is written with the
            ' invariant culture so the month abbreviation is English whatever the user's culture.
            strSQL = "SELECT Fin_JournalCode, JournalNo FROM Trx_Journal_Main WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " _
                   & "      SubGroupCode = '" & cboGroup.Text("Fin_Entity_Main_Code") & "' AND " _
                   & "	  AggregateEntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " _
                   & "      CONVERT(DATETIME, CONVERT(CHAR(25), JournalDate, 106)) = " _
                   & "      CONVERT(DATETIME, CONVERT(CHAR(25), '" & dtpDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "', 106)) AND " _
                   & "	  AggregateCode='" & IsDBStrNull(txtAggregate.Text).Replace("'", "''") & "'"
            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    Dim dtJE As DataTable
                    dtJE = .Tables(0)
                    If dtJE.Rows.Count > 0 Then
                        ' Only the first matching journal is returned.
                        sFinJournalCode = dtJE.Rows(0).Item("Fin_JournalCode")
                        sJournalNo = dtJE.Rows(0).Item("JournalNo")
                        iCount = iCount + 1
                    End If
                End If
            End With

            ' The header is matched on period, entity, investing company and a description equal
            ' to the aggregate code, with quotes doubled as in the journal query.
            strSQL = "SELECT Fin_GoodwillExchangeCode FROM Trx_GoodwillExchange_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND " _
                & "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND " _
                & "      EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " _
                & "      InvestingCompany = '" & cboGroup.Text("Fin_Entity_Main_Code") & "' AND " _
                & "      Fin_GoodwillExchangeDescription = '" & IsDBStrNull(txtAggregate.Text).Replace("'", "''") & "'"

            ds.Dispose()

            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    Dim dtSS As DataTable
                    dtSS = .Tables(0)
                    If dtSS.Rows.Count > 0 Then
                        sFinGoodwillExchangeCode = dtSS.Rows(0).Item("Fin_GoodwillExchangeCode")
                        iCount = iCount + 1
                    End If
                End If
            End With

            If iCount > 0 Then
                If blnCheckBatch = False Then
                    ' Interactive mode asks before deleting. The handler's DialogResult decides
                    ' between deleting and clearing the journal outputs.
                    iResponse = gclsError.gf_ErrorHandler("ReversePrevJournal", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                    If iResponse = Windows.Forms.DialogResult.OK Then

                        If gf_DeleteRecord(sFinGoodwillExchangeCode, dgvDetails, iRowIndex, blnCheckBatch) = False Then
                            Return False
                        End If
                    Else
                        ' Cancel clears the journal outputs, so the caller has no previous journal
                        ' to reverse.
                        sFinJournalCode = ""
                        sJournalNo = ""
                    End If
                Else

                    ' Batch mode deletes without asking, and reports errors through the handler
                    ' instead of the grid.
                    If gf_DeleteRecord(sFinGoodwillExchangeCode, dgvDetails, iRowIndex, blnCheckBatch) = False Then
                        Return False
                    End If
                End If
            End If

        Catch ex As Exception
            ' Error reporting follows the mode: the row's Status cell in interactive mode, the
            ' error handler in batch mode.
            If blnCheckBatch = False Then
                dgvDetails.Rows(iRowIndex).Cells("Status").Value = ex.Message
                dgvDetails.Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
            Else
                gclsError.gf_ErrorHandler(ex, True)
            End If

            gf_ReversePreviousJEandSS = False

        End Try
    End Function


    ''' <summary>
    ''' Removes the goodwill exchange detail rows and then the header for one exchange code. Details
    ''' go first so no detail rows are left referring to a header that has already been removed.
    ''' Both DELETE statements run through gf_ExecuteDataset and no transaction is begun here.
    ''' Errors go to the row's Status cell, or to the handler when blnCheckBatch is True, and return
    ''' False.
    ''' </summary>
    Private Overloads Function gf_DeleteRecord(ByRef sFinGoodwillExchangeCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                         ByRef iRowIndex As Integer, _
                                         Optional ByRef blnCheckBatch As Boolean = False) As Boolean
        Try

            gf_DeleteRecord = True


            Dim strSQL As String

            ' GoodwillExchange Detail
            strSQL = "DELETE FROM Trx_GoodwillExchange_Detail WHERE Fin_GoodwillExchangeCode = '" & sFinGoodwillExchangeCode & "'"

            gf_ExecuteDataset(strSQL)

            ' GoodwillExchange Main

            strSQL = "DELETE FROM Trx_GoodwillExchange_Main WHERE Fin_GoodwillExchangeCode =  '" & sFinGoodwillExchangeCode & "'"

            ' The header is deleted only after the detail DELETE completed without an exception.
            gf_ExecuteDataset(strSQL)


        Catch ex As Exception
            If blnCheckBatch = False Then
                dgvDetails.Rows(iRowIndex).Cells("Status").Value = ex.Message
                dgvDetails.Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
            Else
                gclsError.gf_ErrorHandler(ex, True)
            End If
            gf_DeleteRecord = False
        End Try
    End Function
#End Region

End Class
