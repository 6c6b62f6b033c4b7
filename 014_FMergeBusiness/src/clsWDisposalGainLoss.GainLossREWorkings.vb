' Works out retained-earnings working figures for a disposal gain/loss wizard, runs a goodwill
' journal listing report, and nets one account's OCI amount across the disposal and acquisition
' grids. gf_IntializeGainLossREWorkings reads form controls and the disposal grid and writes six
' components plus their total through ByRef Doubles. gf_ProcessGoodwillReport turns the company
' code and lookup selections into integer SQL parameters and passes the returned DataSet to the
' report helper. gs_Initiliaze_OCIAmt sums debit minus credit per grid for one COA code. Both
' calculation methods swallow exceptions, so their ByRef outputs keep whatever they held when an
' error occurred.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix
Imports MelbeTor

Partial Public Class clsWDisposalGainLoss
    Inherits clsWAcquisitionGoodwill

    ''' <summary>
    ''' Most components come out sign-reversed: the acquisition and remaining-share reserves are
    ''' negated, and current-year profit is the disposed share of P&amp;L rows, negated. OCI
    ''' recycling keeps its sign.
    ''' </summary>
    Public Function gf_IntializeGainLossREWorkings(ByRef numTotalSharePurchase As FMerge_NumberBox, _
                                         ByRef numTotalShareIssue As FMerge_NumberBox, _
                                         ByRef txtAcquisition As FMerge_TextBox, _
                                         ByRef numRemainPostAcqReserve As FMerge_NumberBox, _
                                         ByRef dgDisposal As FMerge_DataGridViewEntry, _
                                         ByRef txtPostAcqReserveEquity As FMerge_TextBox, _
                                         ByRef numRemainPostAcqEquity As FMerge_NumberBox, _
                                         ByRef txtOCIItem As FMerge_TextBox, _
                                         ByRef numOCINCITotal As FMerge_NumberBox, _
                                         ByRef numREWorkPostAcq As Double, _
                                         ByRef numREWorkPsotAcqRemainShares As Double, _
                                         ByRef numREWorkCurYrProfit As Double, _
                                         ByRef numREWorkPostAcqPriorSubsi As Double, _
                                         ByRef numREWorkPostAcqPriorSubsiRemainShares As Double, _
                                         ByRef numREWorkRErecyclingOCIitems As Double, _
                                         ByRef numREWorkWorkingtotal As Double) As Boolean


        Try
            Dim numPercIntDisposal As Double = 0
            Dim numProfit As Double = 0
            ' Purchased over issued shares, e.g. 300 of 1,000 gives 0.3. Zero issued shares does
            ' not throw for Double but yields Infinity or NaN, which then flows into the profit
            ' figure.
            numPercIntDisposal = (IsDBNumberNull(numTotalSharePurchase.Text) / CDbl(numTotalShareIssue.Text))
            ' Makes the ratio non-negative whichever count is negative, e.g. -300 of 1,000 gives
            ' -0.3, which becomes 0.3.
            If numPercIntDisposal < 0 Then numPercIntDisposal = numPercIntDisposal * -1
            ' Reset first, so a failure partway through leaves zeros in later components rather
            ' than earlier values; the working total is not reset here.
            numREWorkPostAcq = 0
            numREWorkPsotAcqRemainShares = 0
            numREWorkCurYrProfit = 0
            numREWorkPostAcqPriorSubsi = 0
            numREWorkPostAcqPriorSubsiRemainShares = 0
            numREWorkRErecyclingOCIitems = 0

            numREWorkPostAcq = IsDBNumberNull(txtAcquisition.Text) * -1
            numREWorkPsotAcqRemainShares = IsDBNumberNull(numRemainPostAcqReserve.Text) * -1

            'Tinh Profit
            With dgDisposal
                For i As Integer = 0 To .Rows.Count - 1
                    ' Only rows typed "PL" count toward profit; rows of any other type are
                    ' skipped.
                    Select Case .Rows(i).Cells("Type").Value
                        Case "PL"
                            ' Rows whose level-one COA code is "52" are left out of the profit
                            ' sum.
                            If .Rows(i).Cells("COA_LevelOne_Code").Value <> "52" Then
                                ' Debit minus credit, so a credit balance makes the running profit
                                ' negative.
                                numProfit += IsDBNumberNull(.Rows(i).Cells("Debit").Value) - IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                            End If
                    End Select
                Next
            End With


            ' E.g. a net of -10,000 at 0.3 gives -3,000. Math.Round to zero places uses banker's
            ' rounding, and the result is negated to 3,000.
            numProfit = numProfit * numPercIntDisposal
            numProfit = Math.Round(numProfit, 0)
            numREWorkCurYrProfit = numProfit * -1

            numREWorkPostAcqPriorSubsi = IsDBNumberNull(txtPostAcqReserveEquity.Text) * -1
            numREWorkPostAcqPriorSubsiRemainShares = IsDBNumberNull(numRemainPostAcqEquity.Text) * -1
            ' numProfit is reused here as scratch space. E.g. an OCI item of 5,000 less an NCI OCI
            ' total of 1,500 gives 3,500, which is not negated.
            numProfit = IsDBNumberNull(txtOCIItem.Text) - IsDBNumberNull(numOCINCITotal.Text)
            numREWorkRErecyclingOCIitems = numProfit
            ' The total is the plain sum of the six components after their sign changes.
            numREWorkWorkingtotal = numREWorkPostAcq + numREWorkPsotAcqRemainShares + numREWorkCurYrProfit + numREWorkPostAcqPriorSubsi + numREWorkPostAcqPriorSubsiRemainShares + numREWorkRErecyclingOCIitems

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Unlike the calculation methods, failures here are reported through the shared error handler.
    ''' </summary>
    Public Sub gf_ProcessGoodwillReport(ByRef ErrorProvider As ErrorProvider, _
                                 ByRef Rpt_Container As Rpt_Container, _
                                 ByRef cboGroup As FMerge_LookUp, _
                                 ByRef cboEntity As FMerge_LookUp, _
                                 ByRef cboPeriod As FMerge_LookUp, _
                                 ByRef cboGoodwillAcq As FMerge_LookUp, _
                                 ByRef cboAccImpairmentGoodwill As FMerge_LookUp)
        Try
            ErrorProvider.Clear()
            Dim dsResult As DataSet
            Dim pamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pamInvestingCompanyCode As New SqlParameter("@InvestingCompany", SqlDbType.Int)
            Dim pamEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim pamPeriodCode As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim pamGoodwillCode As New SqlParameter("@Fin_GoodwillCOA_Code", SqlDbType.Int)
            Dim pamImpairmentAcc As New SqlParameter("@Fin_ImpairmentGoodwillCOA_Code", SqlDbType.Int)
            ' TableName is the dataset name handed to the report helper along with the rdlc file.
            Dim TableName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim spName As String = "Finproc_Rpt_GainLossWizardGoodwillJEListingReport"
            Dim rptName As String = "Journal Transaction Listing Report"
            Dim rdlcfileName As String = "Rpt_GainLossGoowdwillJETranxListingReport.rdlc"
            With pamGroupCode
                .Value = gCompanyCode
            End With
            With pamInvestingCompanyCode
                ' The group lookup supplies the investing-company parameter from its entity main
                ' code column.
                .Value = cboGroup.Text("Fin_Entity_Main_Code")
            End With
            With pamEntityCode
                .Value = cboEntity.Text("Fin_Entity_Main_Code")
            End With

            With pamPeriodCode
                .Value = cboPeriod.Text("Fin_Period_Code")
            End With

            With pamGoodwillCode
                .Value = cboGoodwillAcq.Text("Fin_COA_Code")
            End With

            With pamImpairmentAcc
                .Value = cboAccImpairmentGoodwill.Text("Fin_COA_Code")
            End With
            dsResult = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, spName, _
                                              pamGroupCode, pamInvestingCompanyCode, pamEntityCode, pamPeriodCode, pamGoodwillCode, pamImpairmentAcc)
            ' When the procedure returns no tables, nothing is shown and no message is raised.
            If dsResult.Tables.Count > 0 Then
                ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsResult, rptName, TableName, rdlcfileName, cboEntity.Text, ""))
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Rows are matched on the Fin_COA_Code cell's Tag, not its displayed Value.
    ''' </summary>
    Public Sub gs_Initiliaze_OCIAmt(ByRef sFinCOACode As String, _
                                  ByRef dgAcquisition As FMerge_DataGridViewEntry, _
                                  ByVal dgDisposal As FMerge_DataGridViewEntry, _
                                  ByRef numCompute As Double)
        Try
            Dim numADBT As Double = 0
            Dim numADBR As Double = 0
            Dim i As Integer

            'Disposal
            With dgDisposal
                ' An empty grid leaves its sum at zero.
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(i).Cells("Fin_COA_Code").Tag) = sFinCOACode Then
                            numADBT = numADBT + IsDBNumberNull(.Rows(i).Cells("Debit").Value) - IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                        End If
                    Next
                End If
            End With
            'Acquisition
            With dgAcquisition
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(i).Cells("Fin_COA_Code").Tag) = sFinCOACode Then
                            numADBR = numADBR + IsDBNumberNull(.Rows(i).Cells("Debit").Value) - IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                        End If
                    Next
                End If
            End With
            ' Disposal net minus acquisition net, negated: e.g. 2,000 and 500 give -1,500, then
            ' rounded with banker's rounding.
            numCompute = ((numADBT - numADBR) * -1)
            numCompute = Math.Round(numCompute, 0)

        Catch ex As Exception

        End Try
    End Sub


End Class
