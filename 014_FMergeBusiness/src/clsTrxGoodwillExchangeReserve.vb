Imports System.Data.SqlClient
Imports DrateTix
Imports MelbeTor

''' <summary>
''' Screen logic for goodwill and its exchange reserve.
''' </summary>
Public Class clsTrxGoodwillExchangeReserve
    Inherits clsData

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
            sPeriodCode = ""
            dsPeriod = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT Fin_Period_Code FROM M_Year WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " & _
                "WHERE M_Year.GroupCode = @GroupCode AND FiscalYear = @FiscalYear AND FiscalPeriod = @FiscalPeriod", _
                New SqlParameter("@GroupCode", IsDBNumberNull(gCompanyCode)), New SqlParameter("@FiscalYear", IsDBStrNull(gCurrentYear)), _
                New SqlParameter("@FiscalPeriod", IsDBStrNull(gCurrentPeriod)))
            If dsPeriod.Tables.Count > 0 AndAlso dsPeriod.Tables(0).Rows.Count > 0 Then
                sPeriodCode = IsDBStrNull(dsPeriod.Tables(0).Rows(0)("Fin_Period_Code"))
            End If
            Return sPeriodCode <> ""
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A period is chosen and the date does not fall in a locked year.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboPeriod As FMerge_LookUp, ByRef dtpDate As DateTimePicker) As Boolean
        Try
            ErrorProvider.Clear()
            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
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
            For Each dgvRow In dgDetail.Rows
                numDebit += IsDBNumberNull(dgvRow.Cells("Debit").Value)
                numCredit += IsDBNumberNull(dgvRow.Cells("Credit").Value)
                If IsDBStrNull(dgvRow.Cells("GoodwillBalance").Value).ToLower = "true" Then
                    numBalance += IsDBNumberNull(dgvRow.Cells("Debit").Value) - IsDBNumberNull(dgvRow.Cells("Credit").Value)
                End If
                If IsDBStrNull(dgvRow.Cells("ComputeGoodwill").Value).ToLower = "true" Then
                    numCompute += IsDBNumberNull(dgvRow.Cells("Debit").Value) - IsDBNumberNull(dgvRow.Cells("Credit").Value)
                End If
            Next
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
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Add("Description", "Description")
                .Columns.Add("Amount", "Amount")
                .Columns.Add("Rate", "Rate")
                .Columns.Add("CurrentRate", "Current Closing Rate")
                .Columns.Add("ExchangeDifference", "Exchange Difference")
                .Columns("Description").Width = 250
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
            gf_IntializeForm(dgCalculate)
            numCurrentRate = IsDBNumberNull(numCurrentClosingRate.Text)

            For Each dgvRow In dgAcquisition.Rows
                If IsDBNumberNull(dgvRow.Cells("Fin_COA_Code").Tag) > 0 AndAlso IsDBStrNull(dgvRow.Cells("ComputeGoodwill").Value).ToLower = "true" Then
                    numAmount = IsDBNumberNull(dgvRow.Cells("Debit").Value) - IsDBNumberNull(dgvRow.Cells("Credit").Value)
                    numRate = IsDBNumberNull(dgvRow.Cells("Rate").Value)
                    numDifference = numAmount * (numCurrentRate - numRate) / numRate
                    numTotal += numDifference
                    dgCalculate.Rows.Add(dgvRow.Cells("Description").Value, FormatNumber(numAmount, False), numRate, numCurrentRate, FormatNumber(numDifference, False))
                End If
            Next

            numAmount = IsDBNumberNull(txtGoodwillBeforeCompute.Text)
            numRate = IsDBNumberNull(numPreviousClosingRate.Text)
            numDifference = numAmount * (numCurrentRate - numRate) / numRate
            numTotal += numDifference
            dgCalculate.Rows.Add(cboGoodwill.Text, FormatNumber(numAmount, False), numRate, numCurrentRate, FormatNumber(numDifference, False))
            dgCalculate.Rows.Add("Total", "", "", "", FormatNumber(numTotal, False))
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the monthly goodwill report of the entity (with its investing company) up to the
    ''' period chosen, as the monthly goodwill report does for the other types.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, ByRef cboEntity As FMerge_LookUp, _
                                ByRef cboGroup As FMerge_LookUp, ByRef cboFromPeriod As FMerge_LookUp)
        Try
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
            If lds.Tables.Count > 0 Then
                ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, lds, "Goodwill Report", "DS_Temp_Rpt_QuanliyingSummary", _
                                                     "Rpt_W_Goodwill_Monthly.rdlc", cboEntity.Text, ""))
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
