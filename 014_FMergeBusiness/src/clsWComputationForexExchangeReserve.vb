' Builds a foreign-exchange reserve journal in a result grid and configures an account lookup used
' by the same screen. gf_Generate_Journal first scans the additional-accounts grid, matches each
' qualifying account against the pre-acquisition grid and posts rate-difference lines. It then
' takes one of two branches chosen by the form caption. Every branch ends with a balancing line to
' the exchange-difference account. Account codes and descriptions come from clsCOA_LevelFour
' through the shared pclsChartOfAccount field, and the function finally writes the grid's debit
' and credit totals into two text boxes.
Imports System.Data.SqlClient
Imports System.Data
Imports System
Imports System.Windows.Forms
Imports DrateTix
''' <summary>
''' Inherits clsData and overrides its record methods, adding an overloaded lookup initializer and
''' the journal generator that the screen calls.
''' </summary>
Public Class clsWComputationForexExchangeReserve
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Shared by every account lookup in gf_Generate_Journal (pre-acquisition P&amp;L, exchange
    ''' difference, retained earnings). Each caller reads only the first row of table 0 of the
    ''' returned DataSet.
    ''' </summary>
    Private pclsChartOfAccount As New clsCOA_LevelFour

#Region "Regio clsData"
    Public Overrides Function gf_DeleteRecord() As Boolean
        '-----------------------------------------------------------------------
        ' METHOD:       gf_DeleteRecord
        ' PURPOSE:      This function will be used to Delete Deatils
        ' ARGUMENTS:    NA           ,  NA
        ' RETURNS:      True or False,  NA
        '-----------------------------------------------------------------------

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        '-----------------------------------------------------------------------
        ' METHOD:       gf_IntializeForm
        ' PURPOSE:      This function will be used to Initialize Form
        ' ARGUMENTS:    NA           ,  NA
        ' RETURNS:      True or False,  NA
        '-----------------------------------------------------------------------

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        '-----------------------------------------------------------------------
        ' METHOD:       gf_RetrieveRecord
        ' PURPOSE:      This function will be used to retrieve data
        ' ARGUMENTS:    NA           ,  NA
        ' RETURNS:      DataSet      ,  NA
        '-----------------------------------------------------------------------

        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        '-----------------------------------------------------------------------
        ' METHOD:       gf_SaveRecord
        ' PURPOSE:      This function will be used to save data
        ' ARGUMENTS:    NA           ,  NA
        ' RETURNS:      True or False,  NA
        '-----------------------------------------------------------------------

    End Function

    Public Overrides Function gf_Validate() As Boolean
        '-----------------------------------------------------------------------
        ' METHOD:       gf_Validate
        ' PURPOSE:      This function will be used to validate Details
        ' ARGUMENTS:    NA           ,  NA
        ' RETURNS:      True or False,  NA
        '-----------------------------------------------------------------------

    End Function
#End Region

#Region "Regio gf_IntializeForm"

    ''' <summary>
    ''' Sets up the lookup so it lists level-four accounts of the current company group and returns
    ''' the Description column; any exception while setting the properties is caught and ignored.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboShareCapital As DrateTix.FMerge_LookUp) As Boolean

        ' Initialize Connection 
        Try
            '' Share - Unissued
            With cboShareCapital
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Description FROM M_COA_LevelFour WITH (NOLOCK)"
                ' Single quotes in the group code are doubled so the value stays inside the SQL
                ' string literal.
                .WhereClause = "Where GroupCode='" & Replace(gCompanyCode, "'", "''") & "'"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception

        End Try

    End Function
#End Region

#Region "Regio gf_Generate_Journal"

    ''' <summary>
    ''' numPercentage and the grid are ByRef outputs; the caller sees the holding ratio and the
    ''' rebuilt journal. Any exception is caught and shown, and the grid keeps whatever lines were
    ''' added before the failure and the totals are not refreshed.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef dgPreAcquisition As DrateTix.FMerge_DataGridViewEntry, ByRef dgAdditional As DrateTix.FMerge_DataGridViewEntry, ByRef numAdditionalTotalShareIssue As DrateTix.FMerge_NumberBox, ByRef numAdditionalTotalSharePurchase As DrateTix.FMerge_NumberBox, ByRef numDebit As DrateTix.FMerge_TextBox, ByRef numCredit As DrateTix.FMerge_TextBox, ByRef numPercentage As Double, ByRef sFormText As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean

        Dim dsCalculateCompute As DataSet
        Dim intRowCount As Integer
        Dim dsPreAcq As DataSet
        Dim ds As DataSet
        Dim sSPDetail As String

        Dim dPreAcqRate As Double
        Dim dAdditionalRate As Double
        Dim dCurrentPeriodRate As Double
        Dim dPostAcqResult As Double
        Dim dRateDiffPostAcq As Double
        Dim dRetainedEarningResult As Double
        Dim dPeriodMovement As Double

        Dim i As Integer
        Dim iColumns As DataGridViewRow
        Dim iColumns1 As DataGridViewRow
        Dim dsExchangeDiff As DataSet
        Dim dTotalExchangeAmountDebit As Double
        Dim dTotalExchangeAmountCredit As Double
        Dim iColumns2 As DataGridViewRow
        Dim sSQLPeriod As String
        Dim drDebit As SqlParameter
        Dim drCredit As SqlParameter
        Dim drFrom As SqlParameter
        Dim drPercentage As SqlParameter
        Dim drDataSetType As SqlParameter
        Dim drInvestmentCode As SqlParameter
        Dim iColumns3 As DataGridViewRow
        Dim dsExDiff As DataSet
        Dim dsExchangeDifference As DataSet
        Dim dTotalExchangeDebit As Double
        Dim dTotalExchangeCredit As Double
        Dim iColumns6 As DataGridViewRow
        Dim ji As Integer
        Dim j As Integer
        Try
            ''0Variable intialization
            dPeriodMovement = 0

            ''1.Intilization of dataset
            ds = New DataSet
            dsCalculateCompute = New DataSet

            ' Stored procedure name reused for every period call in both loops of the
            ' non-acquisition branch.
            sSPDetail = "Movement_ExchangedForex_Associate_Disposal"

            ''2. Variable initialization
            numPercentage = numAdditionalTotalSharePurchase.Text / numAdditionalTotalShareIssue.Text

            ''4 Clear the previous result
            dgResult.Rows.Clear()

            ''3 Compute the rate differences of the additional accounts
            With dgAdditional
                ' Each additional-account row can feed two results: PL rows add to the
                ' retained-earnings total, and rows whose level-one code is 50, 51, 52, 55 or 56
                ' may produce a rate-difference journal line.
                For i = 0 To .Rows.Count - 1
                    If .Rows(i).Cells("Type").Value = "PL" Then
                        ' Retained-earnings share = (Forex_Debit − Forex_Credit) × holding ratio,
                        ' summed over PL rows. Example: debit 500, credit 100, ratio 0.25 gives
                        ' 100.
                        dRetainedEarningResult += (CDbl(.Rows(i).Cells("Forex_Debit").Value) - CDbl(.Rows(i).Cells("Forex_Credit").Value)) * numPercentage
                    End If
                    Select Case dgAdditional.Rows(i).Cells("COA_LevelOne_Code").Value
                        Case 50, 51, 52, 55, 56
                            ' Rate of the additional account, compared against the rate of the
                            ' same account in the pre-acquisition grid.
                            dAdditionalRate = dgAdditional.Rows(i).Cells("Rate").Value
                            ' The first pre-acquisition row with the same Fin_COA_Code and a
                            ' non-zero debit or credit supplies the pre-acquisition rate; Exit For
                            ' stops at that first match.
                            For j = 0 To dgPreAcquisition.Rows.Count - 1
                                If dgPreAcquisition.Rows(j).Cells("Fin_COA_Code").Value = dgAdditional.Rows(i).Cells("Fin_COA_Code").Value Then
                                    If clsExtended.IsDBNumberNull(dgPreAcquisition.Rows(j).Cells("Debit").Value) <> 0 Or clsExtended.IsDBNumberNull(dgPreAcquisition.Rows(j).Cells("Credit").Value) <> 0 Then
                                        dPreAcqRate = dgPreAcquisition.Rows(j).Cells("Rate").Value
                                        dRateDiffPostAcq = dAdditionalRate - dPreAcqRate
                                        ' Example: Forex_Debit 1000, Forex_Credit 200, ratio 0.25,
                                        ' additional rate 1.30 and pre-acquisition rate 1.20 give
                                        ' 800 × 0.25 × 0.10 = 20.
                                        dPostAcqResult = (CDbl(dgAdditional.Rows(i).Cells("Forex_Debit").Value) - CDbl(dgAdditional.Rows(i).Cells("Forex_Credit").Value)) * numPercentage * dRateDiffPostAcq
                                        Exit For
                                    End If
                                End If
                            Next

                            ' Only a non-zero result produces a journal line.
                            If dPostAcqResult <> 0 Then
                                dgResult.Rows.Add(1)

                                ' The row just added is the last row, so the new line is addressed
                                ' through RowCount − 1.
                                iColumns = dgResult.Rows(dgResult.RowCount - 1)
                                iColumns.Cells(0).Value = dgAdditional.Rows(i).Cells("Fin_COA_Code").Value
                                iColumns.Cells(1).Value = dgAdditional.Rows(i).Cells("Description").Value
                                ' Both the code and description cells carry the Fin_COA_Code tag
                                ' of the source row.
                                iColumns.Cells(0).Tag = dgAdditional.Rows(i).Cells("Fin_COA_Code").Tag
                                iColumns.Cells(1).Tag = dgAdditional.Rows(i).Cells("Fin_COA_Code").Tag
                                ' Type and level-one code are copied into cells 7 and 8 as both
                                ' Value and Tag.
                                iColumns.Cells(7).Value = dgAdditional.Rows(i).Cells("Type").Value
                                iColumns.Cells(7).Tag = dgAdditional.Rows(i).Cells("Type").Value
                                iColumns.Cells(8).Value = dgAdditional.Rows(i).Cells("COA_LevelOne_Code").Value
                                iColumns.Cells(8).Tag = dgAdditional.Rows(i).Cells("COA_LevelOne_Code").Value
                                ''32. Dispaly Related journal into Datagridview
                                If dPostAcqResult >= 0 Then
                                    ' A result of zero or more goes into column 5 and a negative
                                    ' one goes into column 6 as a positive amount. Example: −20
                                    ' puts 0 in column 5 and 20 in column 6.
                                    iColumns.Cells(5).Value = clsExtended.FormatNumber(dPostAcqResult)
                                    iColumns.Cells(6).Value = clsExtended.FormatNumber(0)
                                Else
                                    iColumns.Cells(5).Value = clsExtended.FormatNumber(0)
                                    iColumns.Cells(6).Value = clsExtended.FormatNumber(dPostAcqResult * -1)
                                End If

                                ' Column 4 is set to 0, so the products written to columns 2 and 3
                                ' below always come out as 0.
                                iColumns.Cells(4).Value = clsExtended.FormatNumber(0)

                                iColumns.Cells(2).Value = clsExtended.FormatNumber(iColumns.Cells(5).Value * iColumns.Cells(4).Value)
                                iColumns.Cells(3).Value = clsExtended.FormatNumber(iColumns.Cells(6).Value * iColumns.Cells(4).Value)

                                ' Added On 11 Jan
                                iColumns.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns.Cells(2).Value), 0))
                                ' All four amount columns are rounded to whole numbers before
                                ' display. Later totals therefore add up the rounded values.
                                iColumns.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns.Cells(3).Value), 0))
                                iColumns.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns.Cells(5).Value), 0), False)
                                iColumns.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns.Cells(6).Value), 0), False)

                            End If

                    End Select
                Next
            End With

            ' Looks up the pre-acquisition P&L account. Its first row supplies the code and
            ' description for the next journal line.
            dsPreAcq = pclsChartOfAccount.gf_RetrieveRecord(CurrentPLPreAcq, "All")

            ' Reuses dPreAcqRate to hold the retained-earnings share times dRateDiffPostAcq.
            ' dRateDiffPostAcq is the rate difference left from the last matched account in the
            ' loop above. Example: 100 × 0.10 = 10.
            dPreAcqRate = dRetainedEarningResult * dRateDiffPostAcq
            ' And evaluates both sides, so dsPreAcq must have a table even when the amount is
            ' zero.
            If dPreAcqRate <> 0 And dsPreAcq.Tables(0).Rows.Count > 0 Then

                dgResult.Rows.Add(1)

                iColumns1 = dgResult.Rows(dgResult.RowCount - 1)

                ' Takes the code and description from the first returned account row.
                iColumns1.Cells(0).Value = dsPreAcq.Tables(0).Rows(0).Item("COA_Code")
                iColumns1.Cells(1).Value = dsPreAcq.Tables(0).Rows(0).Item("Description")

                iColumns1.Cells(0).Tag = CurrentPLPreAcq
                iColumns1.Cells(1).Tag = CurrentPLPreAcq

                ' This line has no source additional-account row, so its type and level-one cells
                ' are blank strings.
                iColumns1.Cells(7).Value = ""
                iColumns1.Cells(7).Tag = ""


                iColumns1.Cells(8).Value = ""
                iColumns1.Cells(8).Tag = ""
                ''32. Dispaly Related journal into Datagridview
                If dPreAcqRate > 0 Then
                    ' Zero cannot reach this point because of the non-zero check above. A positive
                    ' amount goes to column 5 and a negative one goes to column 6 with its sign
                    ' flipped.
                    iColumns1.Cells(5).Value = clsExtended.FormatNumber(dPreAcqRate)
                    iColumns1.Cells(6).Value = clsExtended.FormatNumber(0)
                Else
                    iColumns1.Cells(5).Value = clsExtended.FormatNumber(0)
                    iColumns1.Cells(6).Value = clsExtended.FormatNumber(dPreAcqRate * -1)
                End If

                iColumns1.Cells(4).Value = clsExtended.FormatNumber(0)


                iColumns1.Cells(2).Value = clsExtended.FormatNumber(iColumns1.Cells(5).Value * iColumns1.Cells(4).Value)
                iColumns1.Cells(3).Value = clsExtended.FormatNumber(iColumns1.Cells(6).Value * iColumns1.Cells(4).Value)

                ' Added On 11 Jan 2008
                iColumns1.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns1.Cells(2).Value), 0))
                iColumns1.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns1.Cells(3).Value), 0))
                iColumns1.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns1.Cells(5).Value), 0), False)
                iColumns1.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns1.Cells(6).Value), 0), False)


            End If
            ' The form caption selects the branch. It is lower-cased first, so "Acquisition" in
            ' any casing takes the acquisition path; every other caption takes the period-movement
            ' path.
            If sFormText.ToLower.Contains("acquisition") Then
                ' The exchange-difference account closes the journal in this branch.
                dsExchangeDiff = pclsChartOfAccount.gf_RetrieveRecord(gExDiff, "All")

                For i = 0 To dgResult.Rows.Count - 1
                    ' Adds up columns 5 and 6 of every line added so far. The cell strings are
                    ' converted to numbers by late binding.
                    dTotalExchangeAmountDebit += dgResult.Rows(i).Cells(5).Value
                    dTotalExchangeAmountCredit += dgResult.Rows(i).Cells(6).Value
                Next

                ' The net of the two columns is the amount the balancing line must offset.
                ' Example: 30 in column 5 and 10 in column 6 give 20.
                dCurrentPeriodRate = dTotalExchangeAmountDebit - dTotalExchangeAmountCredit

                If dCurrentPeriodRate <> 0 Then
                    dgResult.Rows.Add(1)

                    iColumns2 = dgResult.Rows(dgResult.RowCount - 1)

                    ' The balancing line expects the exchange-difference lookup to return at least
                    ' one row.
                    iColumns2.Cells(0).Value = dsExchangeDiff.Tables(0).Rows(0).Item("COA_Code")
                    iColumns2.Cells(1).Value = dsExchangeDiff.Tables(0).Rows(0).Item("Description")

                    iColumns2.Cells(0).Tag = gExDiff
                    iColumns2.Cells(1).Tag = gExDiff

                    ' The side is chosen by the sign of dPreAcqRate, the retained-earnings amount
                    ' from above, not by the sign of dCurrentPeriodRate. With dPreAcqRate 10 and
                    ' net 20, column 6 gets 20. With dPreAcqRate 0 or less and net −20, column 5
                    ' gets 20.
                    If dPreAcqRate > 0 Then
                        iColumns2.Cells(5).Value = clsExtended.FormatNumber(0)
                        iColumns2.Cells(6).Value = clsExtended.FormatNumber(dCurrentPeriodRate)
                    Else
                        iColumns2.Cells(5).Value = clsExtended.FormatNumber(dCurrentPeriodRate * -1)
                        iColumns2.Cells(6).Value = clsExtended.FormatNumber(0)
                    End If


                    ' As before, column 4 is 0, so columns 2 and 3 end up as 0 after the
                    ' multiplications and rounding.
                    iColumns2.Cells(4).Value = clsExtended.FormatNumber(0)

                    iColumns2.Cells(2).Value = clsExtended.FormatNumber(iColumns2.Cells(5).Value * iColumns2.Cells(4).Value)
                    iColumns2.Cells(3).Value = clsExtended.FormatNumber(iColumns2.Cells(6).Value * iColumns2.Cells(4).Value)


                    ' Added On 11 Jan 2008
                    iColumns2.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns2.Cells(2).Value), 0))
                    iColumns2.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns2.Cells(3).Value), 0))
                    iColumns2.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns2.Cells(5).Value), 0), False)
                    iColumns2.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns2.Cells(6).Value), 0), False)


                End If


            Else


                ' The six parameters are created once and reused for every stored-procedure call
                ' in both period loops. Only their values are reassigned each time.
                drDebit = New SqlParameter("@FinGroup", SqlDbType.Int)
                drCredit = New SqlParameter("@FinEntity", SqlDbType.Int)
                drFrom = New SqlParameter("@FinFromPeriod", SqlDbType.Int)
                drPercentage = New SqlParameter("@Percentage", SqlDbType.Float)
                drDataSetType = New SqlParameter("@sType", SqlDbType.Int)
                drInvestmentCode = New SqlParameter("@@FinInvestmentCode", SqlDbType.Int)

                ' Selects every period of the selected period's fiscal year with a code up to and
                ' including the selected one, comparing codes as text. Quotes in the inputs are
                ' doubled.
                sSQLPeriod = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                             "      Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                             "                       WHERE Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "') AND " & _
                             "      Fin_Period_Code <= '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"


                ' The SQL result replaces the empty DataSet created at the start.
                ds = clsConnection.gf_ExecuteDataset(sSQLPeriod)

                With ds
                    ' Missing tables or rows leave dPeriodMovement at 0, so no journal line is
                    ' added.
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                For intRowCount = 0 To .Rows.Count - 1
                                    ' The company group code goes into the first parameter and the
                                    ' entity's main code into the second.
                                    drDebit.Value = gCompanyCode
                                    drCredit.Value = cboEntity.Text("Fin_Entity_Main_Code")
                                    ' Each call covers one period from the query result.
                                    drFrom.Value = .Rows(intRowCount).Item("Fin_Period_Code")
                                    ' The procedure receives the ratio as a percentage. Example:
                                    ' 0.25 is sent as 25.
                                    drPercentage.Value = numPercentage * 100
                                    ' The type and investment-code parameters are always 1 and 0
                                    ' in this method.
                                    drDataSetType.Value = 1
                                    drInvestmentCode.Value = 0

                                    ' Each call returns a new DataSet, and its first cell is used
                                    ' as that period's movement.
                                    dsCalculateCompute = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPDetail, drDebit, drCredit, drFrom, drPercentage, drDataSetType, drInvestmentCode)
                                    With dsCalculateCompute
                                        If .Tables.Count > 0 Then
                                            With .Tables(0)
                                                ' Periods whose result has no rows add nothing.
                                                ' Example: three periods returning 10, −4 and no
                                                ' rows give a total of 6.
                                                If .Rows.Count > 0 Then
                                                    ''sum the first elemnt of the dataset
                                                    dPeriodMovement = dPeriodMovement + .Rows(0).Item(0)
                                                End If
                                            End With
                                        End If
                                    End With
                                Next
                            End If
                        End With
                    End If
                End With

                ' The current-year movement is posted to the pre-acquisition P&L account, and only
                ' when the total is non-zero.
                If dPeriodMovement <> 0 Then
                    ''get the current PL pre-acquisition account code 
                    dsPreAcq = pclsChartOfAccount.gf_RetrieveRecord(CurrentPLPreAcq, "All")
                    dgResult.Rows.Add(1)

                    iColumns1 = dgResult.Rows(dgResult.RowCount - 1)

                    ' Assumes the account lookup returns at least one row; an empty result raises
                    ' an exception, which the Catch shows.
                    iColumns1.Cells(0).Value = dsPreAcq.Tables(0).Rows(0).Item("COA_Code")
                    iColumns1.Cells(1).Value = dsPreAcq.Tables(0).Rows(0).Item("Description")

                    ' The cells are tagged with the account key passed to the lookup, not with the
                    ' returned COA_Code.
                    iColumns1.Cells(0).Tag = CurrentPLPreAcq
                    iColumns1.Cells(1).Tag = CurrentPLPreAcq

                    ''32. Dispaly Related journal into Datagridview
                    If dPeriodMovement > 0 Then
                        ' Sign rule as elsewhere: a positive total goes to column 5, and a
                        ' negative one goes to column 6 as a positive amount.
                        iColumns1.Cells(5).Value = clsExtended.FormatNumber(dPeriodMovement)
                        iColumns1.Cells(6).Value = clsExtended.FormatNumber(0)
                    Else
                        iColumns1.Cells(5).Value = clsExtended.FormatNumber(0)
                        iColumns1.Cells(6).Value = clsExtended.FormatNumber(dPeriodMovement * -1)
                    End If

                    ' Column 4 is 0 here too, so columns 2 and 3 end as 0.
                    iColumns1.Cells(4).Value = clsExtended.FormatNumber(0)

                    iColumns1.Cells(2).Value = clsExtended.FormatNumber(iColumns1.Cells(5).Value * iColumns1.Cells(4).Value)
                    iColumns1.Cells(3).Value = clsExtended.FormatNumber(iColumns1.Cells(6).Value * iColumns1.Cells(4).Value)

                    ' Added On 11 Jan 2008
                    iColumns1.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns1.Cells(2).Value), 0))
                    iColumns1.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns1.Cells(3).Value), 0))
                    iColumns1.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns1.Cells(5).Value), 0), False)
                    iColumns1.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns1.Cells(6).Value), 0), False)


                End If
                ' The total is reset so the second loop sums only earlier-year periods.
                dPeriodMovement = 0


                ' Selects periods of fiscal years before the selected period's year whose code
                ' sorts below the selected code as text.
                sSQLPeriod = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                             "      Fin_Year_Code < (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                             "                       WHERE Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "') AND " & _
                             "      Fin_Period_Code < '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"


                ' Releases the first period DataSet before the variable is pointed at the new
                ' result.
                ds.Dispose()
                ds = clsConnection.gf_ExecuteDataset(sSQLPeriod)

                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                For intRowCount = 0 To .Rows.Count - 1
                                    ' Same parameter values as in the first loop, except the
                                    ' period code taken from this result.
                                    drDebit.Value = gCompanyCode
                                    drCredit.Value = cboEntity.Text("Fin_Entity_Main_Code")
                                    drFrom.Value = .Rows(intRowCount).Item("Fin_Period_Code")
                                    drPercentage.Value = numPercentage * 100
                                    drDataSetType.Value = 1
                                    drInvestmentCode.Value = 0


                                    ' Each earlier period's movement is added to the new running
                                    ' total.
                                    dsCalculateCompute = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPDetail, drDebit, drCredit, drFrom, drPercentage, drDataSetType, drInvestmentCode)
                                    With dsCalculateCompute
                                        If .Tables.Count > 0 Then
                                            With .Tables(0)
                                                If .Rows.Count > 0 Then
                                                    ''sum the first elemnt of the dataset
                                                    dPeriodMovement = dPeriodMovement + .Rows(0).Item(0)
                                                End If
                                            End With
                                        End If
                                    End With
                                Next
                            End If
                        End With
                    End If
                End With

                ''Retained earning account 
                If dPeriodMovement <> 0 Then
                    ' Movement from earlier years is posted to the retained-earnings account,
                    ' whose first lookup row supplies the code and description.
                    dsExchangeDifference = pclsChartOfAccount.gf_RetrieveRecord(gRetainedEarning, "All")

                    dgResult.Rows.Add(1)
                    iColumns3 = dgResult.Rows(dgResult.RowCount - 1)
                    iColumns3.Cells(0).Value = dsExchangeDifference.Tables(0).Rows(0).Item("COA_Code")
                    iColumns3.Cells(1).Value = dsExchangeDifference.Tables(0).Rows(0).Item("Description")

                    iColumns3.Cells(0).Tag = gRetainedEarning
                    iColumns3.Cells(1).Tag = gRetainedEarning

                    ' Positive totals go to column 5 and negative ones to column 6 as positive
                    ' amounts.
                    If dPeriodMovement > 0 Then
                        iColumns3.Cells(5).Value = clsExtended.FormatNumber(dPeriodMovement)
                        iColumns3.Cells(6).Value = clsExtended.FormatNumber(0)
                    Else
                        iColumns3.Cells(5).Value = clsExtended.FormatNumber(0)
                        iColumns3.Cells(6).Value = clsExtended.FormatNumber(dPeriodMovement * -1)
                    End If


                    ' Column 4 is 0, so columns 2 and 3 compute and round to 0.
                    iColumns3.Cells(4).Value = clsExtended.FormatNumber(0)

                    iColumns3.Cells(2).Value = clsExtended.FormatNumber(iColumns3.Cells(5).Value * iColumns3.Cells(4).Value)
                    iColumns3.Cells(3).Value = clsExtended.FormatNumber(iColumns3.Cells(6).Value * iColumns3.Cells(4).Value)

                    ' Added On 11 Jan 2008
                    iColumns3.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns3.Cells(2).Value), 0))
                    iColumns3.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns3.Cells(3).Value), 0))
                    iColumns3.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns3.Cells(5).Value), 0), False)
                    iColumns3.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns3.Cells(6).Value), 0), False)


                End If


                ' The exchange-difference account closes the journal in this branch.
                dsExDiff = pclsChartOfAccount.gf_RetrieveRecord(gExDiff, "All")
                ' The totals include the rate-difference lines, the optional pre-acquisition line
                ' and both period-movement lines added above.
                For i = 0 To dgResult.Rows.Count - 1
                    dTotalExchangeDebit += dgResult.Rows(i).Cells(5).Value
                    dTotalExchangeCredit += dgResult.Rows(i).Cells(6).Value
                Next

                ' Example: 50 in column 5 and 15 in column 6 give a net of 35 to offset.
                dCurrentPeriodRate = dTotalExchangeDebit - dTotalExchangeCredit

                If dCurrentPeriodRate <> 0 Then
                    dgResult.Rows.Add(1)

                    iColumns6 = dgResult.Rows(dgResult.RowCount - 1)

                    ' Like the other lookups, this expects at least one row in the
                    ' exchange-difference result.
                    iColumns6.Cells(0).Value = dsExDiff.Tables(0).Rows(0).Item("COA_Code")
                    iColumns6.Cells(1).Value = dsExDiff.Tables(0).Rows(0).Item("Description")

                    iColumns6.Cells(0).Tag = gExDiff
                    iColumns6.Cells(1).Tag = gExDiff

                    ' dPreAcqRate still holds the retained-earnings amount from before the branch,
                    ' so it decides which column receives the balancing amount.
                    If dPreAcqRate > 0 Then
                        iColumns6.Cells(5).Value = clsExtended.FormatNumber(0)
                        iColumns6.Cells(6).Value = clsExtended.FormatNumber(dCurrentPeriodRate)
                    Else
                        iColumns6.Cells(5).Value = clsExtended.FormatNumber(dCurrentPeriodRate * -1)
                        iColumns6.Cells(6).Value = clsExtended.FormatNumber(0)
                    End If

                    ' Column 4 is 0, so columns 2 and 3 compute to 0.
                    iColumns6.Cells(4).Value = clsExtended.FormatNumber(0)

                    iColumns6.Cells(2).Value = clsExtended.FormatNumber(iColumns6.Cells(5).Value * iColumns6.Cells(4).Value)
                    iColumns6.Cells(3).Value = clsExtended.FormatNumber(iColumns6.Cells(6).Value * iColumns6.Cells(4).Value)


                    ' Added On 11 Jan 2008
                    iColumns6.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns6.Cells(2).Value), 0))
                    iColumns6.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns6.Cells(3).Value), 0))
                    iColumns6.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns6.Cells(5).Value), 0), False)
                    iColumns6.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(iColumns6.Cells(6).Value), 0), False)


                End If
            End If

            ' The totals boxes are right-aligned and reset to 0 before the grid is summed.
            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right

            numDebit.Text = 0
            numCredit.Text = 0

            ' Accumulates through the Text property, converting back and forth with CDbl on each
            ' row. Example: rows with debits 20 and 0 and credits 0 and 20 give 20 and 20.
            For ji = 0 To dgResult.RowCount - 1
                numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(ji).Cells("Debit").Value)
                numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(ji).Cells("Credit").Value)
            Next

            ' The summed totals are formatted only once, after the loop.
            numDebit.Text = clsExtended.FormatNumber(numDebit.Text, False)
            numCredit.Text = clsExtended.FormatNumber(numCredit.Text, False)
        Catch ex As Exception
            ' Errors are passed to the shared handler with True. Any rows added to dgResult before
            ' the error stay in the grid.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

End Class
