' Backs the goodwill exchange reserve screen: it lists the year's stored records, checks the
' inputs, saves a record and loads one back into the detail tab. Most of the grid setup, line
' checks and row writing is handed to a shared clsWGoodwill instance, while clsWProcessOBTB only
' builds the columns of the result grid. The screen is expected to call the summary
' gf_IntializeForm first, because it records the year type that loading a record later shows, and
' to run the save check before gf_SaveRecord. Saving and loading use the same
' Trx_GoodwillExchange_Main and Trx_GoodwillExchange_Detail tables, and the amount pairs are
' swapped in the same way in both directions. Queries here pass their values as SqlParameter
' objects rather than joining them into the SQL text.
Imports System.Data.SqlClient
Imports DrateTix
Imports MelbeTor

''' <summary>
''' Screen logic for goodwill and its exchange reserve.
''' </summary>
Public Class clsTrxGoodwillExchangeReserve
    Inherits clsData

    ''' <summary>
    ''' Copied from gTransactionYearType by the summary gf_IntializeForm and written to the period
    ''' label by the loading gf_RetrieveRecord, so it is empty if a record is loaded before the form
    ''' is initialised.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' One clsWGoodwill instance is shared by every overload, so lookups, grid columns, line checks
    ''' and row saves all follow the goodwill wizard's rules.
    ''' </summary>
    Private pclsWGoodwill As New clsWGoodwill
    ''' <summary>
    ''' Used only by pf_InitializeResult to lay out the result grid's columns.
    ''' </summary>
    Private pclsWProcessOBTB As New clsWProcessOBTB

    ''' <summary>
    ''' The parameterless base overrides are empty, so each returns the default False, and
    ''' gf_RetrieveRecord returns Nothing; the screen works through the overloads below.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' The current period of the financial year chosen at login, which a new schedule starts on.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sPeriodCode As String) As Boolean
        Dim dsPeriod As DataSet
        Try
            ' The ByRef code is cleared first, so a missing row or a caught error leaves the
            ' caller with an empty string rather than an earlier value.
            sPeriodCode = ""
            dsPeriod = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT Fin_Period_Code FROM M_Year WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " & _
                "WHERE M_Year.GroupCode = @GroupCode AND FiscalYear = @FiscalYear AND FiscalPeriod = @FiscalPeriod", _
                New SqlParameter("@GroupCode", IsDBNumberNull(gCompanyCode)), New SqlParameter("@FiscalYear", IsDBStrNull(gCurrentYear)), _
                New SqlParameter("@FiscalPeriod", IsDBStrNull(gCurrentPeriod)))
            ' Only the first matching period is used, and the True or False result simply reports
            ' whether a code was found.
            If dsPeriod.Tables.Count > 0 AndAlso dsPeriod.Tables(0).Rows.Count > 0 Then
                sPeriodCode = IsDBStrNull(dsPeriod.Tables(0).Rows(0)("Fin_Period_Code"))
            End If
            Return sPeriodCode <> ""
        Catch ex As Exception
            ' The True argument is passed to the error handler here and in most handlers of this
            ' class, while the permission checks pass False.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A period is chosen and the date does not fall in a locked year.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboPeriod As FMerge_LookUp, ByRef dtpDate As DateTimePicker) As Boolean
        Try
            ' Clearing first removes marks left by an earlier check, so only the current failure
            ' shows.
            ErrorProvider.Clear()
            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
            ' The third argument is passed as False to the shared year-lock check, and its result
            ' becomes this method's result.
            Return gf_ValidateYearLock(ErrorProvider, dtpDate, False)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' blnRecal True means an input changed after the journal was generated: the journal must be
    ''' generated again (the error shows on the generate button) before it is saved.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef blnRecal As Boolean, ByRef objGenerate As Control) As Boolean
        ' The flag is owned by the screen, which sets it when an input changes; this method only
        ' reads it and never resets it.
        If blnRecal Then
            ErrorProvider.SetError(objGenerate, clsError.resourcesError.GetString("Generate_Data"))
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' blnIsSave True checks save permission for "GoodwillMonthly", False checks delete permission.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        ' Any exception during the permission lookup is turned into False, which blocks the action
        ' rather than allowing it.
        Try
            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("GoodwillMonthly", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("GoodwillMonthly", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            ' Process permission is checked against the same "GoodwillMonthly" form name as save
            ' and delete, with the same False result on an exception.
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("GoodwillMonthly", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' The totals of an acquisition or disposal grid: debit and credit of all its lines, and the
    ''' net (debit less credit) of the lines ticked to add to goodwill (GoodwillBalance) and of
    ''' those ticked to compute the exchange difference on (ComputeGoodwill).
    ''' </summary>
    Public Sub gf_CalDataGridColumn(ByRef dgDetail As FMerge_DataGridViewEntry, ByRef txtBalance As FMerge_NumberBox, ByRef txtCompute As FMerge_NumberBox, _
                                    ByRef txtDebit As FMerge_NumberBox, ByRef txtCredit As FMerge_NumberBox)
        Dim numBalance As Double
        Dim numCompute As Double
        Dim numDebit As Double
        Dim numCredit As Double
        Dim dgvRow As DataGridViewRow
        Try
            ' Every row is summed, blank rows included, so a row without an account adds whatever
            ' number its empty cells convert to.
            For Each dgvRow In dgDetail.Rows
                numDebit += IsDBNumberNull(dgvRow.Cells("Debit").Value)
                numCredit += IsDBNumberNull(dgvRow.Cells("Credit").Value)
                ' A tick is compared as lower-case text with "true", so both a Boolean True and
                ' the text "True" count as ticked.
                If IsDBStrNull(dgvRow.Cells("GoodwillBalance").Value).ToLower = "true" Then
                    ' Example: a row with debit 500 ticked for both columns and a row with credit
                    ' 200 ticked for GoodwillBalance only give Debit 500, Credit 200, Balance 300
                    ' and Compute 500.
                    numBalance += IsDBNumberNull(dgvRow.Cells("Debit").Value) - IsDBNumberNull(dgvRow.Cells("Credit").Value)
                End If
                If IsDBStrNull(dgvRow.Cells("ComputeGoodwill").Value).ToLower = "true" Then
                    numCompute += IsDBNumberNull(dgvRow.Cells("Debit").Value) - IsDBNumberNull(dgvRow.Cells("Credit").Value)
                End If
            Next
            ' False in the digits argument converts to 0, so totals show no decimals; under common
            ' regional settings 1234.56 shows as 1,235.
            txtBalance.Text = FormatNumber(numBalance, False)
            txtCompute.Text = FormatNumber(numCompute, False)
            txtDebit.Text = FormatNumber(numDebit, False)
            txtCredit.Text = FormatNumber(numCredit, False)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' The columns of the grid that shows how the exchange difference on goodwill is worked out.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgCalculate As FMerge_DataGridViewEntry) As Boolean
        Try
            With dgCalculate
                ' Rows are cleared before columns, so the method can be called again on a filled
                ' grid to rebuild it empty.
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Add("Description", "Description")
                .Columns.Add("Amount", "Amount")
                .Columns.Add("Rate", "Rate")
                .Columns.Add("CurrentRate", "Current Closing Rate")
                .Columns.Add("ExchangeDifference", "Exchange Difference")
                .Columns("Description").Width = 250
                ' Columns 1 to 4 are every column except Description, so all the numbers are
                ' right-aligned.
                For intCol As Integer = 1 To 4
                    .Columns(intCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Next
                .ReadOnly = True
                .AllowUserToAddRows = False
            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the calculation grid as the goodwill journal (clsWGoodwill.gf_Generate_Journal) works
    ''' the difference out: each acquisition line ticked to compute, its net amount times (current
    ''' rate less its rate) over its rate, then the goodwill before compute times (current rate less
    ''' previous closing rate) over the previous closing rate, and their total.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgCalculate As FMerge_DataGridViewEntry, ByRef cboGoodwill As FMerge_LookUp, _
                                               ByRef numCurrentClosingRate As FMerge_NumberBox, ByRef numPreviousClosingRate As FMerge_NumberBox, _
                                               ByRef dgAcquisition As FMerge_DataGridViewEntry, ByRef txtGoodwillBeforeCompute As FMerge_NumberBox) As Boolean
        Dim numAmount As Double
        Dim numRate As Double
        Dim numDifference As Double
        Dim numTotal As Double
        Dim numCurrentRate As Double
        Dim dgvRow As DataGridViewRow
        Try
            ' The grid is rebuilt first, so each run replaces the earlier breakdown instead of
            ' adding to it.
            gf_IntializeForm(dgCalculate)
            numCurrentRate = IsDBNumberNull(numCurrentClosingRate.Text)

            For Each dgvRow In dgAcquisition.Rows
                ' Only rows with an account id in the Tag and a Compute tick are included; a blank
                ' row has no Tag and is skipped.
                If IsDBNumberNull(dgvRow.Cells("Fin_COA_Code").Tag) > 0 AndAlso IsDBStrNull(dgvRow.Cells("ComputeGoodwill").Value).ToLower = "true" Then
                    numAmount = IsDBNumberNull(dgvRow.Cells("Debit").Value) - IsDBNumberNull(dgvRow.Cells("Credit").Value)
                    numRate = IsDBNumberNull(dgvRow.Cells("Rate").Value)
                    ' Example: net 1,000 at rate 4.0 with a current rate of 4.2 gives 1000 × 0.2 /
                    ' 4.0 = 50. Double division does not throw, so a row rate of 0 gives Infinity
                    ' or NaN in that row rather than reaching the catch.
                    numDifference = numAmount * (numCurrentRate - numRate) / numRate
                    numTotal += numDifference
                    ' Amount and difference are shown with no decimals, while both rates are added
                    ' as raw numbers.
                    dgCalculate.Rows.Add(dgvRow.Cells("Description").Value, FormatNumber(numAmount, False), numRate, numCurrentRate, FormatNumber(numDifference, False))
                End If
            Next

            numAmount = IsDBNumberNull(txtGoodwillBeforeCompute.Text)
            numRate = IsDBNumberNull(numPreviousClosingRate.Text)
            ' Example: 10,000 before compute with a previous rate of 4.1 and a current rate of 4.2
            ' gives 10000 × 0.1 / 4.1 ≈ 243.90; with the 50 above the total is about 293.90, shown
            ' as 294.
            numDifference = numAmount * (numCurrentRate - numRate) / numRate
            numTotal += numDifference
            dgCalculate.Rows.Add(cboGoodwill.Text, FormatNumber(numAmount, False), numRate, numCurrentRate, FormatNumber(numDifference, False))
            ' The Total row leaves the three middle cells empty and holds only the sum of the
            ' differences above.
            dgCalculate.Rows.Add("Total", "", "", "", FormatNumber(numTotal, False))
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the summary with this year's goodwill exchange records (Trx_GoodwillExchange_Main, as
    ''' clsWGoodwill saves them) and sets up the lookups and grids of the detail tab.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef cboEntity As FMerge_LookUp, _
                                               ByRef cboGroup As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label, _
                                               ByRef cboGoodwill As FMerge_LookUp, ByRef dgAcquisition As FMerge_DataGridViewEntry, _
                                               ByRef dgDisposal As FMerge_DataGridViewEntry, ByRef dgResult As FMerge_DataGridViewEntry, _
                                               ByRef dgCalculate As FMerge_DataGridViewEntry) As Boolean
        Dim dsSummary As DataSet
        Dim cboExchangeReserve As New FMerge_LookUp
        Try
            gf_IntializeForm = True
            ' Captured here because the loading gf_RetrieveRecord writes it to the period label
            ' later.
            pgTransactionYearType = gTransactionYearType

            ' Only records whose period falls in the login fiscal year are listed, sorted by
            ' period and then by entity name; the LEFT JOIN keeps records that have no investing
            ' company and shows an empty name for them.
            dsSummary = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT A.Fin_GoodwillExchangeCode, A.Fin_GoodwillExchangeDescription AS Description, C.Description AS EnDesc, " & _
                "       ISNULL(D.Description,'') AS InvestingCompany, A.GoodwillForexAmt AS Amount, P.FiscalPeriod, A.Remark" & _
                " FROM Trx_GoodwillExchange_Main A WITH (NOLOCK)" & _
                " INNER JOIN M_Period P WITH (NOLOCK) ON A.Fin_Period_Code = P.Fin_Period_Code" & _
                " INNER JOIN M_Year Y WITH (NOLOCK) ON Y.Fin_Year_Code = P.Fin_Year_Code" & _
                " INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.EntityCode = C.Fin_Entity_Main_Code" & _
                " LEFT JOIN M_Entity_Main D WITH (NOLOCK) ON A.InvestingCompany = D.Fin_Entity_Main_Code" & _
                " WHERE A.GroupCode = @GroupCode AND Y.FiscalYear = @FiscalYear" & _
                " ORDER BY P.FiscalPeriod, C.Description", _
                New SqlParameter("@GroupCode", IsDBNumberNull(gCompanyCode)), New SqlParameter("@FiscalYear", IsDBStrNull(gCurrentYear)))
            With dgvSummary.dgvData
                .DataSource = dsSummary.Tables(0)
                ' The code column is hidden but kept in the bound table, so the screen can read it
                ' from the selected row.
                .Columns("Fin_GoodwillExchangeCode").Visible = False
                .Columns("Remark").Visible = False
                .Columns("EnDesc").HeaderText = "Entity"
                .Columns("InvestingCompany").HeaderText = "Investing Company"
                ' FinmergeIntegerFormat sets how the Amount column is displayed and does not
                ' change the stored value.
                .Columns("Amount").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("FiscalPeriod").HeaderText = "Period"
            End With

            ' The lookups are set up before the grids, and pf_InitializeResult also takes
            ' cboEntity, so this order is kept.
            pclsWGoodwill.gf_IntializeForm(cboGroup, cboEntity, cboPeriod, lblPeriod)
            ' The wizard's set-up takes a goodwill lookup and a reserve lookup together; this
            ' screen has no reserve box here, so a throwaway lookup fills that slot and is
            ' disposed in the Finally block.
            pclsWGoodwill.gf_IntializeForm(cboGoodwill, cboExchangeReserve)
            pclsWGoodwill.gf_IntializeForm(dgAcquisition, "acquisition")
            pclsWGoodwill.gf_IntializeForm(dgDisposal, "disposal")
            pf_InitializeResult(dgResult, cboEntity)
            ' The calculation grid starts empty and is filled later by the overload that works out
            ' the exchange difference.
            gf_IntializeForm(dgCalculate)
        Catch ex As Exception
            gf_IntializeForm = False
            gclsError.gf_ErrorHandler(ex, True)
        Finally
            ' Disposal runs whether or not set-up failed, so the throwaway lookup is never left
            ' behind.
            cboExchangeReserve.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' The exchange reserve account the journal is generated against: the level-one 55 lookup,
    ''' preset to the group's default exchange difference account.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboExchangeReserve As FMerge_LookUp) As Boolean
        Dim cboGoodwill As New FMerge_LookUp
        Try
            ' This is the reverse of the summary set-up: a throwaway goodwill lookup fills the
            ' slot the wizard expects, and only the reserve lookup is kept.
            pclsWGoodwill.gf_IntializeForm(cboGoodwill, cboExchangeReserve)
            ' The reserve lookup is set up before its default account is read into it; the result
            ' of that read becomes this method's result.
            Return pclsWGoodwill.gf_RetrieveRecord(cboExchangeReserve)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        Finally
            cboGoodwill.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' The result grid with the columns of the journal generators, the forex and rate columns hidden.
    ''' </summary>
    Private Sub pf_InitializeResult(ByRef dgResult As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp)
        ' The wizard's column builder is called with Nothing, 0 and empty strings for the inputs
        ' this grid does not use; the columns it creates are hidden only afterwards.
        pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, 0, "", "")
        ' Hiding keeps the forex and rate columns in the grid, so loading and saving can still
        ' write and read them.
        dgResult.Columns("Forex_Debit").Visible = False
        dgResult.Columns("Forex_Credit").Visible = False
        dgResult.Columns("Rate").Visible = False
    End Sub

    ''' <summary>
    ''' Before a report: entity, investing company and period.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboEntity As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, _
                                          ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            ' Checks run in screen order and stop at the first empty box, so only one error mark
            ' shows at a time.
            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If
            If cboGroup.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidcboInvestingCo"))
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
    ''' Before a journal is generated: a goodwill account is chosen.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboGoodwill As FMerge_LookUp) As Boolean
        ' Unlike the other checks, this overload does not clear the error provider, so marks from
        ' an earlier check stay unless the caller has just cleared them.
        If cboGoodwill.Text.Trim = "" Then
            ErrorProvider.SetError(cboGoodwill, clsError.resourcesError.GetString("NoLevelFourCOA"))
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The acquisition and disposal lines as the goodwill wizard checks them (clsWGoodwill); the
    ''' tab of the grid that fails is shown.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgAcquisition As FMerge_DataGridViewEntry, ByRef dgDisposal As FMerge_DataGridViewEntry, _
                                          ByRef TabDetails As TabControl) As Boolean
        Try
            ' The acquisition grid is checked before the disposal grid, so when both fail the
            ' acquisition tab is the one shown.
            If Not pclsWGoodwill.gf_Validate(dgAcquisition) Then
                ' The cast assumes each grid sits directly on a TabPage; any other parent would
                ' throw and land in the catch, which returns False.
                TabDetails.SelectedTab = CType(dgAcquisition.Parent, TabPage)
                Return False
            End If
            If Not pclsWGoodwill.gf_Validate(dgDisposal) Then
                TabDetails.SelectedTab = CType(dgDisposal.Parent, TabPage)
                Return False
            End If
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Before a save: the choices of the report check, a description, a period with an open date,
    ''' both closing rates, the goodwill account, the grid lines and a generated journal whose
    ''' debits and credits agree. Checks stop at the first failure.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtDescription As FMerge_TextBox, _
                                          ByRef cboEntity As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                          ByRef dtpDate As FMerge_DatePicker, ByRef numCurrentClosingRate As FMerge_NumberBox, _
                                          ByRef numPreviousClosingRate As FMerge_NumberBox, ByRef cboGoodwill As FMerge_LookUp, _
                                          ByRef dgAcquisition As FMerge_DataGridViewEntry, ByRef dgDisposal As FMerge_DataGridViewEntry, _
                                          ByRef dgResult As FMerge_DataGridViewEntry, ByRef txtGoodwillResult As FMerge_NumberBox, _
                                          ByRef TabDetails As TabControl, ByRef dgCalculate As FMerge_DataGridViewEntry, _
                                          ByRef sFinGoodwillExchangeCode As String) As Boolean
        Dim numDebit As Double
        Dim numCredit As Double
        Dim intLines As Integer
        Dim dgvRow As DataGridViewRow
        Try
            ' The report check clears the error provider first, so later checks add marks onto a
            ' clean provider.
            If Not gf_Validate(ErrorProvider, cboEntity, cboGroup, cboPeriod) Then Return False
            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                Return False
            End If
            ' This call clears the provider again, which is harmless because every check before it
            ' has already passed.
            If Not gf_Validate(ErrorProvider, cboPeriod, dtpDate) Then Return False
            ' Both rates must be non-zero because they are divisors in the exchange difference,
            ' and the previous rate divides the goodwill before compute.
            If IsDBNumberNull(numCurrentClosingRate.Text) = 0 Then
                ErrorProvider.SetError(numCurrentClosingRate, clsError.resourcesError.GetString("InvalidCurrentClosingRate"))
                Return False
            End If
            If IsDBNumberNull(numPreviousClosingRate.Text) = 0 Then
                ErrorProvider.SetError(numPreviousClosingRate, clsError.resourcesError.GetString("InvalidPreviousClosingRate"))
                Return False
            End If
            If Not gf_Validate(ErrorProvider, cboGoodwill) Then Return False
            If Not gf_Validate(dgAcquisition, dgDisposal, TabDetails) Then Return False

            ' Only result rows with an account id in the Tag are counted, so a blank trailing row
            ' neither counts as a line nor adds to the totals.
            For Each dgvRow In dgResult.Rows
                If IsDBNumberNull(dgvRow.Cells("Fin_COA_Code").Tag) > 0 Then
                    intLines += 1
                    numDebit += IsDBNumberNull(dgvRow.Cells("Debit").Value)
                    numCredit += IsDBNumberNull(dgvRow.Cells("Credit").Value)
                End If
            Next
            ' No account lines means the journal has not been generated, so the error is shown on
            ' the result amount box.
            If intLines = 0 Then
                ErrorProvider.SetError(txtGoodwillResult, clsError.resourcesError.GetString("Generate_Data"))
                Return False
            End If
            ' Totals are compared after rounding to 2 decimals, so tiny floating differences pass;
            ' for example, 100.004 and 99.996 both round to 100.00.
            If Math.Round(numDebit, 2) <> Math.Round(numCredit, 2) Then
                ErrorProvider.SetError(txtGoodwillResult, clsError.resourcesError.GetString("TotalDebCreNotBalance"))
                Return False
            End If
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves the record in one transaction as the goodwill wizard does (clsWGoodwill.gf_SaveGoodwill):
    ''' the main row (a stored one is deleted first and added again under a new code, handed back in
    ''' sFinGoodwillExchangeCode), the goodwill before compute, the acquisition, disposal and result
    ''' lines, then the remark.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinGoodwillExchangeCode As String, ByRef txtDescription As FMerge_TextBox, _
                                            ByRef cboEntity As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                            ByRef dtpDate As FMerge_DatePicker, ByRef cboGoodwill As FMerge_LookUp, _
                                            ByRef txtGoodwillResult As FMerge_NumberBox, ByRef numCurrentClosingRate As FMerge_NumberBox, _
                                            ByRef txtGoodwillWrittenOff As FMerge_NumberBox, ByRef txtGoodwillAmortised As FMerge_NumberBox, _
                                            ByRef numExchangeRate As FMerge_NumberBox, ByRef txtOpening As FMerge_NumberBox, _
                                            ByRef chkWrittenOff As CheckBox, ByRef chkAmortised As CheckBox, ByRef chkDefault As CheckBox, _
                                            ByRef txtRemarks As FMerge_TextBox, ByRef txtGoodwillBeforeCompute As FMerge_NumberBox, _
                                            ByRef dgAcquisition As FMerge_DataGridViewEntry, ByRef dgDisposal As FMerge_DataGridViewEntry, _
                                            ByRef dgResult As FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean
        Dim sAction As String
        Dim sYearCode As String = ""
        Dim sPeriodCode As String = ""
        Dim sNewCode As String = ""
        Dim numGoodwillForexAmt As Double
        Try
            ' A code that IsDBNumberNull reads as 0, as for a record not yet saved, makes this an
            ' Insert; any other code makes it an Update.
            sAction = If(IsDBNumberNull(sFinGoodwillExchangeCode) = 0, "Insert", "Update")
            numGoodwillForexAmt = IsDBNumberNull(txtGoodwillResult.Text)
            ' The year and period codes are worked out from the chosen period and only feed the
            ' audit entry below.
            gs_RetrieveFinancialYearNPeriod(IsDBStrNull(cboPeriod.Text("Fin_Period_Code")), sYearCode, sPeriodCode)

            gf_BeginTrans()
            ' The audit entry is the first write inside the transaction; if it fails, the rollback
            ' leaves nothing changed.
            If Not gf_AuditTrialInsert(sFormName, txtDescription.Text, "", "", "", "", "", cboGroup.Text, cboEntity.Text, "", "", _
                                       sYearCode, sPeriodCode, txtRemarks.Text, sAction, True, "") Then
                gf_RollbackTrans()
                Return False
            End If

            ' On Update, detail rows are deleted before the main row, and the record is then
            ' written again in full under a new code instead of being edited in place.
            If sAction = "Update" Then
                gf_ExecuteStoredProcedure(True, CommandType.Text, "DELETE FROM Trx_GoodwillExchange_Detail WHERE Fin_GoodwillExchangeCode = @Fin_GoodwillExchangeCode", _
                                          New SqlParameter("@Fin_GoodwillExchangeCode", IsDBNumberNull(sFinGoodwillExchangeCode)))
                gf_ExecuteStoredProcedure(True, CommandType.Text, "DELETE FROM Trx_GoodwillExchange_Main WHERE Fin_GoodwillExchangeCode = @Fin_GoodwillExchangeCode", _
                                          New SqlParameter("@Fin_GoodwillExchangeCode", IsDBNumberNull(sFinGoodwillExchangeCode)))
            End If

            With pclsWGoodwill
                ' OrElse stops at the first save that fails or returns no code, so the later saves
                ' are skipped and everything, including the deletes above, is rolled back.
                If Not .gf_SaveGoodwill(txtDescription, cboEntity, cboGroup, cboPeriod, dtpDate, cboGoodwill, numGoodwillForexAmt, numCurrentClosingRate, _
                                        txtGoodwillWrittenOff, txtGoodwillAmortised, numExchangeRate, txtOpening, chkWrittenOff, chkAmortised, chkDefault, sNewCode) _
                   OrElse sNewCode = "" _
                   OrElse Not .gf_SaveGoodwill(sNewCode, cboGoodwill, "TB", txtGoodwillBeforeCompute) _
                   OrElse Not .gf_SaveGoodwill(sNewCode, dgAcquisition, "NewAcq") _
                   OrElse Not .gf_SaveGoodwill(sNewCode, dgDisposal, "NewDisposal") _
                   OrElse Not .gf_SaveGoodwill(sNewCode, dgResult, "Result") Then
                    gf_RollbackTrans()
                    Return False
                End If
            End With
            ' The remark is written by its own update on the new code, because the main-row save
            ' above is not given the remark box.
            gf_ExecuteStoredProcedure(True, CommandType.Text, "UPDATE Trx_GoodwillExchange_Main SET Remark = @Remark WHERE Fin_GoodwillExchangeCode = @Fin_GoodwillExchangeCode", _
                                      New SqlParameter("@Remark", txtRemarks.Text), New SqlParameter("@Fin_GoodwillExchangeCode", IsDBNumberNull(sNewCode)))

            gf_CommitTrans()
            ' The ByRef code changes only after the commit, so after a failed save the caller
            ' still holds the old code and can save again.
            sFinGoodwillExchangeCode = sNewCode
            Return True
        Catch ex As Exception
            ' Any exception rolls back the whole transaction, including the deletes of the old
            ' record.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads a stored record into the detail tab: the main row, its acquisition, disposal and result
    ''' lines (clsWGoodwill stores the two amount pairs exchanged, so they are read back the same
    ''' way), the grid totals, the previous goodwill and the previous period's closing rate. False
    ''' when the record is not found or loading fails.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinGoodwillExchangeCode As String, ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                                ByRef cboEntity As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                                ByRef lblPeriod As Label, ByRef cboGoodwill As FMerge_LookUp, _
                                                ByRef dgAcquisition As FMerge_DataGridViewEntry, ByRef dgDisposal As FMerge_DataGridViewEntry, _
                                                ByRef dgResult As FMerge_DataGridViewEntry, ByRef txtDescription As FMerge_TextBox, _
                                                ByRef dtpDate As FMerge_DatePicker, ByRef txtGoodwillResult As FMerge_NumberBox, _
                                                ByRef numCurrentClosingRate As FMerge_NumberBox, ByRef txtGoodwillWrittenOff As FMerge_NumberBox, _
                                                ByRef txtGoodwillAmortised As FMerge_NumberBox, ByRef txtOpening As FMerge_NumberBox, _
                                                ByRef chkWrittenOff As CheckBox, ByRef chkAmortised As CheckBox, ByRef txtRemarks As FMerge_TextBox, _
                                                ByRef txtAcqBalance As FMerge_NumberBox, ByRef txtAcqCompute As FMerge_NumberBox, _
                                                ByRef txtAcqDebit As FMerge_NumberBox, ByRef txtAcqCredit As FMerge_NumberBox, _
                                                ByRef chkAcqBalance As CheckBox, ByRef chkAcqCompute As CheckBox, _
                                                ByRef chkDisBalance As CheckBox, ByRef chkDisCompute As CheckBox, _
                                                ByRef txtDispBalance As FMerge_NumberBox, ByRef txtDispCompute As FMerge_NumberBox, _
                                                ByRef txtDispDebit As FMerge_NumberBox, ByRef txtDispCredit As FMerge_NumberBox, _
                                                ByRef numPreviousClosingRate As FMerge_NumberBox, ByRef txtPreviousGoodwill As FMerge_NumberBox, _
                                                ByRef txtTotalGoodwill As FMerge_NumberBox, ByRef dgCalculate As FMerge_DataGridViewEntry) As Boolean
        Dim dsMain As DataSet
        Dim dsLine As DataSet
        Dim drMain As DataRow
        Dim dtRow As DataRow
        Dim dgDetail As FMerge_DataGridViewEntry
        Dim dgvRow As DataGridViewRow
        Dim objPreviousPeriod As New FMerge_LookUp
        Try
            dsMain = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT * FROM Trx_GoodwillExchange_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_GoodwillExchangeCode = @Fin_GoodwillExchangeCode", _
                New SqlParameter("@GroupCode", IsDBNumberNull(gCompanyCode)), New SqlParameter("@Fin_GoodwillExchangeCode", IsDBNumberNull(sFinGoodwillExchangeCode)))
            ' A record not found returns False before any box is changed; objPreviousPeriod is
            ' still disposed in the Finally block.
            If dsMain.Tables.Count = 0 OrElse dsMain.Tables(0).Rows.Count = 0 Then Return False
            drMain = dsMain.Tables(0).Rows(0)

            ' Each lookup is set by finding the stored id in the named id column, not by matching
            ' the displayed text.
            cboEntity.ReturnID(IsDBStrNull(drMain("EntityCode")), "Fin_Entity_Main_Code")
            cboGroup.ReturnID(IsDBStrNull(drMain("InvestingCompany")), "Fin_Entity_Main_Code")
            cboPeriod.ReturnID(IsDBStrNull(drMain("Fin_Period_Code")), "Fin_Period_Code")
            lblPeriod.Text = pgTransactionYearType
            cboGoodwill.ReturnID(IsDBStrNull(drMain("GoodwillCOACode")), "Fin_COA_Code")
            txtDescription.Text = IsDBStrNull(drMain("Fin_GoodwillExchangeDescription"))
            ' A null date leaves the picker showing whatever it showed before.
            If Not IsDBNull(drMain("TransDate")) Then dtpDate.Value = CDate(drMain("TransDate"))
            txtGoodwillResult.Text = FormatNumber(IsDBNumberNull(drMain("GoodwillForexAmt")))
            ' The current closing rate is written unformatted, unlike the amounts around it.
            numCurrentClosingRate.Text = IsDBNumberNull(drMain("Goodwill_ForexRate"))
            txtGoodwillWrittenOff.Text = FormatNumber(IsDBNumberNull(drMain("GoodwillWrittenOff")))
            txtGoodwillAmortised.Text = FormatNumber(IsDBNumberNull(drMain("GoodwillAmortised")))
            txtOpening.Text = FormatNumber(IsDBNumberNull(drMain("OpeningBalance")))
            chkWrittenOff.Checked = (IsDBStrNull(drMain("IsGoodwillWrittenOff")).ToLower = "true")
            chkAmortised.Checked = (IsDBStrNull(drMain("IsGoodwillAmortised")).ToLower = "true")
            txtRemarks.Text = IsDBStrNull(drMain("Remark"))

            ' Lines of type "TB" are left out by the IN list, so the goodwill before compute is
            ' not loaded into any grid, and Case Else below only ever sees "Result".
            dsLine = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT A.Fin_GoodwillExchangeType, A.Fin_COA_Code, B.COA_Code, B.Description, A.Debit, A.Credit, A.Forex_Rate, A.Forex_Debit, A.Forex_Credit, " & _
                "       A.AddGoodwillBalance, A.ComputeForexExchange" & _
                " FROM Trx_GoodwillExchange_Detail A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code" & _
                " WHERE A.Fin_GoodwillExchangeCode = @Fin_GoodwillExchangeCode AND A.Fin_GoodwillExchangeType IN ('NewAcq', 'NewDisposal', 'Result')", _
                New SqlParameter("@Fin_GoodwillExchangeCode", IsDBNumberNull(sFinGoodwillExchangeCode)))
            ' The grids are rebuilt before lines are added, so rows from a record loaded earlier
            ' do not mix in.
            pclsWGoodwill.gf_IntializeForm(dgAcquisition, "acquisition")
            pclsWGoodwill.gf_IntializeForm(dgDisposal, "disposal")
            pf_InitializeResult(dgResult, cboEntity)
            For Each dtRow In dsLine.Tables(0).Rows
                Select Case IsDBStrNull(dtRow("Fin_GoodwillExchangeType"))
                    Case "NewAcq" : dgDetail = dgAcquisition
                    Case "NewDisposal" : dgDetail = dgDisposal
                    Case Else : dgDetail = dgResult
                End Select
                ' Rows.Add returns the index of the new row, which is used to get that row
                ' directly.
                dgvRow = dgDetail.Rows(dgDetail.Rows.Add())
                dgvRow.Cells("Fin_COA_Code").Value = dtRow("COA_Code")
                ' The cell shows the account's COA_Code, while its Tag holds the Fin_COA_Code id
                ' that the account-line checks and totals look for.
                dgvRow.Cells("Fin_COA_Code").Tag = dtRow("Fin_COA_Code")
                dgvRow.Cells("Description").Value = dtRow("Description")
                dgvRow.Cells("Description").Tag = dtRow("Fin_COA_Code")
                ' The stored Debit goes into the Forex_Debit cell and the stored Forex_Debit into
                ' the Debit cell, so the pair is swapped the same way the save wrote it.
                dgvRow.Cells("Forex_Debit").Value = FormatNumber(IsDBNumberNull(dtRow("Debit")))
                dgvRow.Cells("Forex_Credit").Value = FormatNumber(IsDBNumberNull(dtRow("Credit")))
                dgvRow.Cells("Rate").Value = IsDBNumberNull(dtRow("Forex_Rate"))
                dgvRow.Cells("Debit").Value = FormatNumber(IsDBNumberNull(dtRow("Forex_Debit")))
                dgvRow.Cells("Credit").Value = FormatNumber(IsDBNumberNull(dtRow("Forex_Credit")))
                ' Only the acquisition and disposal grids take the two tick values; result rows
                ' get amounts alone.
                If dgDetail IsNot dgResult Then
                    dgvRow.Cells("GoodwillBalance").Value = (IsDBStrNull(dtRow("AddGoodwillBalance")).ToLower = "true")
                    dgvRow.Cells("ComputeGoodwill").Value = (IsDBStrNull(dtRow("ComputeForexExchange")).ToLower = "true")
                End If
            Next
            For Each dgDetail In New FMerge_DataGridViewEntry() {dgAcquisition, dgDisposal, dgResult}
                ' A grid with no lines gets one blank row for entry; it has no Tag, so the
                ' account-line checks ignore it.
                If dgDetail.Rows.Count = 0 Then dgDetail.Rows.Add()
            Next

            ' Totals are worked out only after every line is loaded, so they match the grids as
            ' shown.
            gf_CalDataGridColumn(dgAcquisition, txtAcqBalance, txtAcqCompute, txtAcqDebit, txtAcqCredit)
            gf_CalDataGridColumn(dgDisposal, txtDispBalance, txtDispCompute, txtDispDebit, txtDispCredit)
            ' A header box is ticked only when the grid has account lines and each of them carries
            ' that tick.
            chkAcqBalance.Checked = pf_AllTicked(dgAcquisition, "GoodwillBalance")
            chkAcqCompute.Checked = pf_AllTicked(dgAcquisition, "ComputeGoodwill")
            chkDisBalance.Checked = pf_AllTicked(dgDisposal, "GoodwillBalance")
            chkDisCompute.Checked = pf_AllTicked(dgDisposal, "ComputeGoodwill")

            pclsWGoodwill.gf_RetrieveRecord(txtPreviousGoodwill, txtTotalGoodwill, cboEntity, cboPeriod, cboGroup)
            ' The previous period must be found before the next call, which reads the closing rate
            ' for that period.
            pclsWGoodwill.gf_PreviousPeriod(cboPeriod, objPreviousPeriod)
            ' Only the closing rate is kept; the two new text boxes just take the other outputs,
            ' which are discarded.
            clsExtended.gf_RetrieveCurrency(cboEntity, numPreviousClosingRate, New FMerge_TextBox, New FMerge_TextBox, objPreviousPeriod, "Closing")
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        Finally
            objPreviousPeriod.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' True when the grid has account lines and each has the column ticked.
    ''' </summary>
    Private Function pf_AllTicked(ByRef dgDetail As FMerge_DataGridViewEntry, ByVal sColumn As String) As Boolean
        ' Function result starts as False, so a grid with no account lines returns False. Example:
        ' two account lines both ticked give True, and if the second line is unticked the loop
        ' returns False at that line.
        Dim dgvRow As DataGridViewRow
        For Each dgvRow In dgDetail.Rows
            If IsDBNumberNull(dgvRow.Cells("Fin_COA_Code").Tag) > 0 Then
                ' Blank rows have no Tag and are skipped, so they never make the result False.
                If IsDBStrNull(dgvRow.Cells(sColumn).Value).ToLower <> "true" Then Return False
                pf_AllTicked = True
            End If
        Next
    End Function

    ''' <summary>
    ''' Shows the monthly goodwill report of the entity (with its investing company) up to the
    ''' period chosen, as the monthly goodwill report does for the other types.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, ByRef cboEntity As FMerge_LookUp, _
                                ByRef cboGroup As FMerge_LookUp, ByRef cboFromPeriod As FMerge_LookUp)
        Try
            ' The parameters are typed Int, so the company, entity, period and investing company
            ' values are passed as numbers; the fixed "W_Goodwill" value sets the report type the
            ' procedure is run for.
            Dim param1 As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim param2 As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim param3 As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim param4 As New SqlParameter("@sType", SqlDbType.NVarChar, 100)
            Dim param5 As New SqlParameter("@InvestingCompany", SqlDbType.Int)
            param1.Value = gCompanyCode
            param2.Value = cboEntity.Text("Fin_Entity_Main_Code")
            param3.Value = cboFromPeriod.Text("Fin_Period_Code")
            param4.Value = "W_Goodwill"
            param5.Value = cboGroup.Text("Fin_Entity_Main_Code")

            Dim lds As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_GoodwillMonthlyReport", param1, param2, param3, param4, param5)
            ' The report form opens only when the procedure returns at least one table; otherwise
            ' nothing is shown and no message is given.
            If lds.Tables.Count > 0 Then
                ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, lds, "Goodwill Report", "DS_Temp_Rpt_QuanliyingSummary", _
                                                     "Rpt_W_Goodwill_Monthly.rdlc", cboEntity.Text, ""))
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
