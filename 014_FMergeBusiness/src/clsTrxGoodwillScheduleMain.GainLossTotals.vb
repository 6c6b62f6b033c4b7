' Computes the figures on a goodwill-schedule form's gain/loss and retained-earnings panels, and
' looks up a financial period's end date. The methods read their inputs straight from the Text of
' the passed controls and write formatted results back into other controls, choosing a branch from
' the type code in cboType.Text("code"). gf_InitializeGainLossREWorking reads txtAcquisition, and
' gf_TotalDebitCredit writes that box in its disposal branches, so when both get the same control
' the working depends on the totals having run first. Each method sends exceptions to
' gclsError.gf_ErrorHandler rather than letting them reach the caller.
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic
Imports DrateTix

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

#Region "GetFromDB"
    ''' <summary>
    ''' Scales the minority-interest goodwill for sEntityCode from the MI percentage held in
    ''' pclsWPiecemealAcquisitionGoodwill to the caller's numPercentage. For example, goodwill 1000,
    ''' numPercentage 30 and MI percentage 60 give 1000 * 30 / 60 = 500.
    ''' </summary>
    Public Function gf_InitializeGoodwillNCIAmt(ByRef sEntityCode As String, ByRef numPercentage As Double) As Double

        Dim f_TotalGoodwillAmt As Double
        Dim f_FinalAmount As Double
        Dim f_GoodwillAmount As Double
        Dim f_Percentage As Double

        Try
            f_TotalGoodwillAmt = 0
            f_GoodwillAmount = 0
            f_Percentage = 0
            f_FinalAmount = 0

            With pclsWPiecemealAcquisitionGoodwill
                f_GoodwillAmount = .gf_RetrieveMIGoodwillAmount(sEntityCode)
                f_Percentage = .gf_RetrieveMIPecentage(sEntityCode)
                ' A zero MI percentage skips the division and yields 0 instead of dividing by
                ' zero.
                If clsExtended.IsDBNumberNull(f_Percentage) <> 0 Then
                    f_FinalAmount = (f_GoodwillAmount * numPercentage) / f_Percentage
                Else
                    f_FinalAmount = 0
                End If
            End With

            f_TotalGoodwillAmt = f_FinalAmount

            Return f_TotalGoodwillAmt
        Catch ex As Exception
            ' Any exception is reported and also returns 0, so callers cannot tell a failure from a zero amount.
            gclsError.gf_ErrorHandler(ex, True)
            Return 0
        End Try

    End Function

#End Region

#Region "Calaculation"
    ''' <summary>
    ''' Totals the acquisition column of dgResult, then fills the disposal or piecemeal-disposal
    ''' boxes for the selected type. Results are written as formatted text, and later formulas read
    ''' them back from those boxes.
    ''' </summary>
    Public Sub gf_TotalDebitCredit(ByRef cboType As DrateTix.FMerge_LookUp, ByRef cboPerentageShareHolding As DrateTix.FMerge_LookUp, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef txtPAcquisition As DrateTix.FMerge_NumberBox, ByRef txtAcquisition As DrateTix.FMerge_NumberBox, ByRef txtCostofInvestment As DrateTix.FMerge_NumberBox, ByRef txtDisposalCompany As DrateTix.FMerge_NumberBox, ByRef txtDisposalProceed As DrateTix.FMerge_NumberBox, _
    ByRef txtDisposalGroup As DrateTix.FMerge_NumberBox, ByRef txtAmortised As DrateTix.FMerge_NumberBox, ByRef txtOCIItem As DrateTix.FMerge_NumberBox, ByRef txtRemeasurement As DrateTix.FMerge_NumberBox, ByRef txtPostAcqReserveEquity As DrateTix.FMerge_NumberBox, ByRef txtPiecemealAcquisition As DrateTix.FMerge_NumberBox, ByRef txtPiecemealCostofInvestment As DrateTix.FMerge_NumberBox, ByRef txtPiecemealDisposalCompany As DrateTix.FMerge_NumberBox, _
    ByRef txtPiecemealDisposalProceed As DrateTix.FMerge_NumberBox, _
    ByRef txtPiecemealDisposalGroup As DrateTix.FMerge_TextBox, ByRef txtAcceretion As DrateTix.FMerge_TextBox, _
    ByRef txtEquityResultGoodwill As DrateTix.FMerge_TextBox, ByRef rbtnOptionOne As RadioButton, ByRef rbtnOptionTwo As RadioButton, ByRef numGoodwillImpairmentAmt As DrateTix.FMerge_NumberBox, ByRef txtPiecemealAmortised As DrateTix.FMerge_NumberBox, ByRef txtRemainRsltGainRemeasurement As DrateTix.FMerge_NumberBox, ByRef txtEquityResultRemeasureGainLoss As DrateTix.FMerge_TextBox, ByRef numRemeasureGainLossAmt As DrateTix.FMerge_NumberBox)

        Dim f_acquisition As Double
        Dim f_CostofInvestment As Double
        Dim f_sType As String
        Dim J As Integer
        Dim g_dPercentage As Double

        Try
            ' With no type chosen, the lookup is set to the plain subsidiary disposal entry and
            ' the matching code is used, so the first Case below always runs for that default.
            f_sType = cboType.Text("code")
            If f_sType = "" Then
                cboType.Text = "Subsidiary-Gain/Loss on Disposal"
                f_sType = "W_DisposalGainLoss"
            End If

            g_dPercentage = 0
            f_CostofInvestment = 0

            If clsExtended.IsDBNumberNull(cboPerentageShareHolding.Text) >= 0 Then
                g_dPercentage = clsExtended.IsDBNumberNull(cboPerentageShareHolding.Text) / 100
            End If


            With dgResult
                For J = 0 To .Rows.Count - 1
                    ' Only rows with a non-empty first cell are counted. Column 5 is added only
                    ' when it holds a non-null value.
                    If CStr(.Rows(J).Cells(0).Value) > "" Then
                        If (.Rows(J).Cells(5).Value IsNot Nothing) And (Not IsDBNull(.Rows(J).Cells(5).Value)) Then
                            f_acquisition = f_acquisition + clsExtended.IsDBNumberNull(.Rows(J).Cells(5).Value)
                        End If
                    End If
                Next J
            End With

            ' The summed acquisition figure is shown here for every type, even one that matches no
            ' Case below.
            txtPAcquisition.Text = clsExtended.FormatNumber(f_acquisition)

            Select Case f_sType
                Case "W_DisposalGainLoss", "W_DisposalGainLoss_SubsiToAss"
                    txtAcquisition.Text = clsExtended.FormatNumber(f_acquisition)
                    f_CostofInvestment = clsExtended.FormatNumber(txtCostofInvestment.Text, True)
                    ' The company-level disposal result is proceeds minus cost of investment. For
                    ' example, proceeds 5000 and cost 3000 give 2000.
                    txtDisposalCompany.Text = clsExtended.FormatNumber(txtDisposalProceed.Text, True) - f_CostofInvestment
                    txtDisposalCompany.Text = clsExtended.FormatNumber(txtDisposalCompany.Text)
                    ' Group result = company result - acquisition + amortised + OCI + remaining
                    ' gain on remeasurement - remeasurement - post-acquisition equity reserve. For
                    ' example, 2000 - 1500 + 100 + 50 + 0 - 200 - 300 = 150.
                    txtDisposalGroup.Text = clsExtended.IsDBNumberNull(txtDisposalCompany.Text) - clsExtended.IsDBNumberNull(txtAcquisition.Text) + clsExtended.IsDBNumberNull(txtAmortised.Text) + clsExtended.IsDBNumberNull(txtOCIItem.Text) + clsExtended.IsDBNumberNull(txtRemainRsltGainRemeasurement.Text) - clsExtended.IsDBNumberNull(txtRemeasurement.Text) - clsExtended.IsDBNumberNull(txtPostAcqReserveEquity.Text)
                    txtDisposalGroup.Text = clsExtended.FormatNumber(txtDisposalGroup.Text)
                Case "W_PiecemealDisposalGainLoss"
                    txtPiecemealAcquisition.Text = clsExtended.FormatNumber(f_acquisition)
                    f_CostofInvestment = clsExtended.FormatNumber(txtPiecemealCostofInvestment.Text, True)
                    ' A negative cost is flipped to its magnitude so it is always subtracted. For
                    ' example, -3000 and proceeds 5000 give 2000.
                    If f_CostofInvestment < 0 Then
                        f_CostofInvestment = f_CostofInvestment * -1
                    End If
                    txtPiecemealDisposalCompany.Text = clsExtended.FormatNumber(txtPiecemealDisposalProceed.Text, True) - f_CostofInvestment
                    txtPiecemealDisposalCompany.Text = clsExtended.FormatNumber(txtPiecemealDisposalCompany.Text)
                    ' These three boxes are reset first, so any box whose option below is not
                    ' checked stays at 0.
                    txtPiecemealDisposalGroup.Text = "0"
                    txtAcceretion.Text = "0"
                    txtEquityResultGoodwill.Text = "0"

                    ' Option one: accretion = company result - acquisition + goodwill impairment +
                    ' remeasurement gain/loss. The last two are first copied into the
                    ' equity-result boxes.
                    If rbtnOptionOne.Checked = True Then
                        txtEquityResultGoodwill.Text = numGoodwillImpairmentAmt.Text
                        txtEquityResultRemeasureGainLoss.Text = numRemeasureGainLossAmt.Text
                        txtAcceretion.Text = clsExtended.IsDBNumberNull(txtPiecemealDisposalCompany.Text) - clsExtended.IsDBNumberNull(txtPiecemealAcquisition.Text) _
                        + clsExtended.IsDBNumberNull(txtEquityResultGoodwill.Text) _
                        + clsExtended.IsDBNumberNull(txtEquityResultRemeasureGainLoss.Text)
                        txtAcceretion.Text = clsExtended.FormatNumber(txtAcceretion.Text)
                    End If

                    ' Option two: group result = company result - acquisition + piecemeal
                    ' amortised. Each option is tested on its own, not as an Else of the other.
                    If rbtnOptionTwo.Checked = True Then
                        txtPiecemealDisposalGroup.Text = clsExtended.IsDBNumberNull(txtPiecemealDisposalCompany.Text) - clsExtended.IsDBNumberNull(txtPiecemealAcquisition.Text) + clsExtended.IsDBNumberNull(txtPiecemealAmortised.Text)
                        txtPiecemealDisposalGroup.Text = clsExtended.FormatNumber(txtPiecemealDisposalGroup.Text)
                    End If


            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the retained-earnings working lines and their total for the two disposal types. Every
    ''' output box is reset to 0 first, so any other type leaves all of them at 0.
    ''' </summary>
    Public Sub gf_InitializeGainLossREWorking(ByRef cboType As DrateTix.FMerge_LookUp, ByRef txtAcquisition As DrateTix.FMerge_NumberBox, ByRef numRemainPostAcqReserve As DrateTix.FMerge_NumberBox, ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, ByRef numOCIPercentage As DrateTix.FMerge_NumberBox, ByRef txtPostAcqReserveEquity As DrateTix.FMerge_NumberBox, ByRef numRemainPostAcqEquity As DrateTix.FMerge_NumberBox, ByRef txtOCIItem As DrateTix.FMerge_NumberBox, ByRef numOCINCITotal As DrateTix.FMerge_NumberBox, ByRef txtREWorkingsPostAcq As DrateTix.FMerge_NumberBox, ByRef txtREWorkingsPostAcqRemainShares As DrateTix.FMerge_NumberBox, ByRef txtREWorkingCurPL As DrateTix.FMerge_NumberBox, ByRef txtREWorkingPostAcqPriorSubsi As DrateTix.FMerge_NumberBox, ByRef txtREWorkingPostAcqPriorSubsiRemainShares As DrateTix.FMerge_NumberBox, ByRef txtREWorkingrecyclingOCIitems As DrateTix.FMerge_NumberBox, ByRef txtREworkingsTotal As DrateTix.FMerge_NumberBox, ByRef cboPerentageShareHolding As DrateTix.FMerge_LookUp, ByRef cboOriPerentageShareHolding As DrateTix.FMerge_LookUp)

        Dim f_Total As Double
        Dim sType As String
        Dim I As Integer

        Dim g_DOCIPercentage As Double

        Try

            g_DOCIPercentage = 0
            f_Total = 0

            txtREWorkingsPostAcq.Text = CStr(0)
            txtREWorkingsPostAcqRemainShares.Text = CStr(0)
            txtREWorkingCurPL.Text = CStr(0)
            txtREWorkingPostAcqPriorSubsi.Text = CStr(0)
            txtREWorkingPostAcqPriorSubsiRemainShares.Text = CStr(0)
            txtREWorkingrecyclingOCIitems.Text = CStr(0)
            txtREworkingsTotal.Text = CStr(0)

            sType = cboType.Text("code")

            Select Case sType
                Case "W_DisposalGainLoss", "W_DisposalGainLoss_SubsiToAss"
                    ' For a plain disposal, the OCI percentage falls back to 1 - holding when it
                    ' is zero, is made positive, and is then complemented. For example, OCI 0 with
                    ' holding 60 gives 0.4 and then 0.6, while OCI 25 gives 0.75.
                    If sType = "W_DisposalGainLoss" Then
                        g_DOCIPercentage = clsExtended.IsDBNumberNull(numOCIPercentage.Text) / 100
                        If g_DOCIPercentage = 0 Then
                            g_DOCIPercentage = 1 - (clsExtended.IsDBNumberNull(cboPerentageShareHolding.Text) / 100)
                        End If
                        If g_DOCIPercentage < 0 Then
                            g_DOCIPercentage = g_DOCIPercentage * -1
                        End If
                        g_DOCIPercentage = 1 - g_DOCIPercentage
                    Else
                        ' For subsidiary-to-associate, the original holding is used with the same
                        ' fallback, but it is not complemented. For example, original holding 0
                        ' with holding 30 gives 0.7.
                        g_DOCIPercentage = clsExtended.IsDBNumberNull(cboOriPerentageShareHolding.Text) / 100
                        If g_DOCIPercentage = 0 Then
                            g_DOCIPercentage = 1 - (clsExtended.IsDBNumberNull(cboPerentageShareHolding.Text) / 100)
                        End If
                        If g_DOCIPercentage < 0 Then
                            g_DOCIPercentage = g_DOCIPercentage * -1
                        End If

                    End If

                    ' Each line of the working is the negated input, formatted, with f_Total
                    ' cleared before the next line.
                    f_Total = clsExtended.IsDBNumberNull(txtAcquisition.Text) * -1
                    txtREWorkingsPostAcq.Text = clsExtended.FormatNumber(f_Total)
                    f_Total = 0

                    f_Total = clsExtended.IsDBNumberNull(numRemainPostAcqReserve.Text) * -1
                    txtREWorkingsPostAcqRemainShares.Text = clsExtended.FormatNumber(f_Total)
                    f_Total = 0

                    With dgTB1
                        For I = 0 To .Rows.Count - 1
                            ' Only PL rows count, and rows with level-one COA code "52" are
                            ' excluded. Each row adds Debit - Credit.
                            Select Case .Rows(I).Cells("Type").Value
                                Case "PL"
                                    If .Rows(I).Cells("COA_LevelOne_Code").Value <> "52" Then
                                        f_Total = f_Total + clsExtended.IsDBNumberNull(.Rows(I).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(I).Cells("Credit").Value)
                                    End If
                            End Select

                        Next I

                    End With

                    ' The P&L sum is scaled by the percentage, rounded to whole units and negated.
                    ' For example, 12345.6 * 0.6 = 7407.36, which gives 7407 and then -7407.
                    ' Math.Round with no mode rounds exact halves to the even number.
                    f_Total = f_Total * g_DOCIPercentage
                    f_Total = Math.Round(f_Total, 0)
                    f_Total = f_Total * -1
                    txtREWorkingCurPL.Text = clsExtended.FormatNumber(f_Total)
                    f_Total = 0

                    f_Total = clsExtended.IsDBNumberNull(txtPostAcqReserveEquity.Text) * -1
                    txtREWorkingPostAcqPriorSubsi.Text = clsExtended.FormatNumber(f_Total)
                    f_Total = 0

                    f_Total = clsExtended.IsDBNumberNull(numRemainPostAcqEquity.Text) * -1
                    txtREWorkingPostAcqPriorSubsiRemainShares.Text = clsExtended.FormatNumber(f_Total)
                    f_Total = 0

                    ' The recycled OCI line is the OCI item less the NCI share of OCI.
                    f_Total = clsExtended.IsDBNumberNull(txtOCIItem.Text) - clsExtended.IsDBNumberNull(numOCINCITotal.Text)
                    txtREWorkingrecyclingOCIitems.Text = clsExtended.FormatNumber(f_Total)
                    f_Total = 0

                    ' The total is read back from the six boxes, not from variables, so it sums
                    ' whatever text those boxes hold after formatting.
                    f_Total = clsExtended.IsDBNumberNull(txtREWorkingsPostAcq.Text) + clsExtended.IsDBNumberNull(txtREWorkingsPostAcqRemainShares.Text) + clsExtended.IsDBNumberNull(txtREWorkingCurPL.Text) + clsExtended.IsDBNumberNull(txtREWorkingPostAcqPriorSubsi.Text) + clsExtended.IsDBNumberNull(txtREWorkingPostAcqPriorSubsiRemainShares.Text) + clsExtended.IsDBNumberNull(txtREWorkingrecyclingOCIitems.Text)
                    txtREworkingsTotal.Text = clsExtended.FormatNumber(f_Total)

            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub


    ''' <summary>
    ''' Sets dtDate to the EndDate of the given period for gCompanyCode. With no table or no row it
    ''' shows today and still returns True. It returns False only when an exception occurs, after
    ''' which dtDate also shows today.
    ''' </summary>
    Public Function gf_RetrieveHistoricalDate(ByRef FinPeriodCode As Integer, ByRef dtDate As DateTimePicker) As Boolean
        Dim bReturn As Boolean = True
        Dim dsQuery As DataSet
        Dim strSQL As String

        Try
            ' WITH (NOLOCK) lets SQL Server read M_Period without taking shared locks.
            strSQL = "SELECT M_Period.EndDate " & _
                     "FROM M_Period WITH (NOLOCK)" & _
                     " WHERE GroupCode = " & gCompanyCode & _
                     " AND Fin_Period_Code = '" & FinPeriodCode & "'"

            dsQuery = clsConnection.gf_ExecuteDataset(strSQL)
            With dsQuery
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first returned row is used.
                            dtDate.Value = (.Rows(0).Item("EndDate"))
                        Else
                            dtDate.Value = Today.Date
                        End If
                    End With
                Else
                    dtDate.Value = Today.Date
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            dtDate.Value = Today.Date
            bReturn = False
        End Try

        Return bReturn
    End Function

#End Region
End Class
