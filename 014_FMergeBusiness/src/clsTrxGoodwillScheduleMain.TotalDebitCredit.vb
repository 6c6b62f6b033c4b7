' Recomputes the summary amounts on a goodwill schedule screen from the rows of its entry grids.
' The schedule type code read from the type lookup picks which grid and column are added up and
' which number boxes receive the result. Each branch sums a numeric column over rows whose first
' cell is not empty, skipping cells that are Nothing or DBNull. Several branches then combine that
' sum with other box values, or with amounts fetched for the entity and period through helper
' objects held by the class. Results go back into the passed controls, and any exception is handed
' to the shared error handler rather than raised.
Option Explicit On

Imports System.Data.SqlClient
Imports FMergeSecurity.modEnuLib
Imports Microsoft.Office.Interop
Imports DrateTix
Imports System.Windows.Forms
Imports System

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData


    ''' <summary>
    ''' The sole input/output channel is the passed controls: values are read from them and
    ''' formatted results are written back into their Text properties, while sEntityCode and
    ''' sPeriodCode only key the helper lookups in the option-two and piecemeal branches.
    ''' </summary>
    Sub gf_TotalDebitCredit(ByRef txtGoodwill As DrateTix.FMerge_NumberBox, ByRef txtInvestment As DrateTix.FMerge_NumberBox, ByRef txtMI As DrateTix.FMerge_NumberBox, ByRef cboType As DrateTix.FMerge_LookUp, ByRef txtMIEx As DrateTix.FMerge_NumberBox, ByRef txtEx As DrateTix.FMerge_NumberBox, ByRef txtInvAss As DrateTix.FMerge_NumberBox, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult3 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult4 As DrateTix.FMerge_DataGridViewEntry, ByRef txtMIMeasuredFairValue As DrateTix.FMerge_NumberBox, ByRef txtGoodwillArising As DrateTix.FMerge_NumberBox, ByRef txtPieAcqNetAmount As DrateTix.FMerge_NumberBox, ByRef chkEnable As System.Windows.Forms.CheckBox, ByRef rbtnOptionOne As System.Windows.Forms.RadioButton, ByRef rbtnOptionTwo As System.Windows.Forms.RadioButton, ByRef sEntityCode As String, ByRef sPeriodCode As String, ByRef cboPerentageShareHolding As DrateTix.FMerge_LookUp, ByRef dgResult5 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult6 As DrateTix.FMerge_DataGridViewEntry, ByRef txtPAcquisition As DrateTix.FMerge_NumberBox, ByRef txtPiecemealAcquisition As DrateTix.FMerge_NumberBox, ByRef txtPiecemealCostofInvestment As DrateTix.FMerge_NumberBox, ByRef txtPiecemealDisposalCompany As DrateTix.FMerge_NumberBox, ByRef txtPiecemealDisposalProceed As DrateTix.FMerge_NumberBox, ByRef txtPiecemealDisposalGroup As DrateTix.FMerge_TextBox, ByRef numPMDispGoodwillImpairmentAmt As DrateTix.FMerge_NumberBox, ByRef dgResult8 As DrateTix.FMerge_DataGridViewEntry, ByRef txtResult5Total As DrateTix.FMerge_NumberBox, ByRef txtResult5Percentage As DrateTix.FMerge_NumberBox, ByRef txtResult5Compute As DrateTix.FMerge_NumberBox, ByRef txtResult5Rate As DrateTix.FMerge_NumberBox, ByRef txtResult5MI As DrateTix.FMerge_NumberBox, ByRef txtResultOCI As DrateTix.FMerge_TextBox, ByRef rbtnAssociates As System.Windows.Forms.RadioButton)
        Try
            Dim i As Integer
            Dim dResults(), dblAmount, dbResult5Rate, dbResult5Amount, dbResult5Group, dbSub, dbMIPercent As Double
            Dim sFormName, sType As String
            sType = cboType.Text("code")
            Dim j As Integer
            Dim dblTotalPnL, dblTotalTranslationReserve As Double
            Dim dblGoodWillAmount, dblMIGoodWillArisingPercentage, dblMIMeasuredFairValue, dblNetConsiderationAmount, dblMIGoodWillArisingAmount As Double
            ' A type with no code falls back to acquisition goodwill, setting both the lookup's
            ' text and sType so the first Case branch runs.
            If sType = "" Then
                cboType.Text = "Subsidiary-Goodwill on Acquisition"
                sType = "W_AcquisitionGoodwill"
            End If
            ' The accumulator starts at zero on every call, and txtGoodwill is cleared so branches
            ' that never write it show 0 rather than a stale figure.
            dbMIPercent = 0
            dblAmount = 0
            txtGoodwill.Text = 0
            ' Shareholding is entered as a percent and turned into a fraction, so 40 becomes 0.4;
            ' a negative value leaves the fraction at 0.
            If clsExtended.IsDBNumberNull(cboPerentageShareHolding.Text) >= 0 Then
                dbMIPercent = clsExtended.IsDBNumberNull(cboPerentageShareHolding.Text) / 100
            End If
            Select Case sType
                ' These four types share one rule: goodwill is investment minus the sum of column
                ' 5, so an investment of 1000 with rows of 600 and 150 gives 250.
                Case "W_AcquisitionGoodwill", "W_AssociatedGoodwill", "W_AcquisitionGoodwill_PreSubsiShares", "W_AssociatedGoodwill_PMAcq"
                    For i = 0 To dgResult.Rows.Count - 1
                        ' Only rows whose first cell holds an account are summed.
                        If CStr(dgResult.Rows(i).Cells(0).Value) > "" Then
                            If Not dgResult.Rows(i).Cells(5).Value Is Nothing And Not IsDBNull(dgResult.Rows(i).Cells(5).Value) Then
                                dblAmount = dblAmount + clsExtended.IsDBNumberNull(dgResult.Rows(i).Cells(5).Value)
                            End If
                        End If
                    Next
                    txtGoodwill.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtInvestment.Text) - dblAmount)
                ' Piecemeal acquisition sums column 4 instead of 5, and the two option buttons
                ' decide whether the result lands in txtGoodwill or txtPieAcqNetAmount; with
                ' neither checked both stay at the "0" set here.
                Case "W_PiecemealAcquisitionGoodwill"
                    dblGoodWillAmount = 0
                    dblMIGoodWillArisingPercentage = 0
                    dblMIGoodWillArisingAmount = 0
                    txtGoodwill.Text = "0"
                    txtPieAcqNetAmount.Text = "0"
                    ' Only option two with chkEnable unchecked fetches the stored goodwill and its
                    ' percentage, scaling by the current share, e.g. 500 × 0.3 / 0.6 = 250; a zero
                    ' retrieved percentage makes this a Double division by zero, which yields an
                    ' infinite or NaN value rather than an exception.
                    If rbtnOptionTwo.Checked = True Then
                        With pclsWPiecemealAcquisitionGoodwill
                            If chkEnable.Checked = False Then
                                dblGoodWillAmount = .gf_RetrieveMIGoodwillAmount(sEntityCode)
                                dblMIGoodWillArisingPercentage = .gf_RetrieveMIPecentage(sEntityCode)
                                dblMIGoodWillArisingAmount = dblGoodWillAmount * dbMIPercent / dblMIGoodWillArisingPercentage
                                ' When chkEnable is checked, txtGoodwillArising keeps whatever the
                                ' user entered, and that value is still subtracted in the
                                ' option-two net amount below.
                                txtGoodwillArising.Text = clsExtended.FormatNumber(gf_InitializeGoodwillNCIAmt(sEntityCode, dbMIPercent))
                            End If
                        End With
                    End If

                    For i = 0 To dgResult.Rows.Count - 1
                        If CStr(dgResult.Rows(i).Cells(0).Value) > "" Then
                            If Not dgResult.Rows(i).Cells(4).Value Is Nothing And Not IsDBNull(dgResult.Rows(i).Cells(4).Value) Then
                                dblAmount = dblAmount + clsExtended.IsDBNumberNull(dgResult.Rows(i).Cells(4).Value)
                            End If
                        End If
                    Next
                    If rbtnOptionOne.Checked = True Then
                        txtGoodwill.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtInvestment.Text) - dblAmount)
                    End If
                    If rbtnOptionTwo.Checked = True Then
                        ' Net amount is investment minus the grid sum minus goodwill arising, e.g.
                        ' 1000 − 700 − 120 = 180.
                        txtPieAcqNetAmount.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtInvestment.Text) - dblAmount - clsExtended.IsDBNumberNull(txtGoodwillArising.Text))
                    End If
                Case "W_ComputationMinorityInterest"
                    dblMIMeasuredFairValue = 0
                    dblNetConsiderationAmount = 0
                    dblMIGoodWillArisingPercentage = 0
                    ' Fair value of the minority share is net consideration times the shareholding
                    ' fraction divided by the acquisition percentage, e.g. 2000 × 0.25 / 0.5 =
                    ' 1000; a zero percentage leaves it at 0 instead of dividing.
                    If rbtnOptionTwo.Checked = True Then
                        dblMIGoodWillArisingPercentage = pclsWComputationMinorityInterest.gf_RetrieveAcqGoodwillPercentage(sEntityCode, sPeriodCode)
                        dblNetConsiderationAmount = pclsWComputationMinorityInterest.gf_RetrieveNetConsiderationAmount(sEntityCode, sPeriodCode)

                        If dblMIGoodWillArisingPercentage <> 0 Then
                            dblMIMeasuredFairValue = dblNetConsiderationAmount * dbMIPercent / dblMIGoodWillArisingPercentage
                        End If
                        txtMIMeasuredFairValue.Text = clsExtended.FormatNumber(dblMIMeasuredFairValue)
                    End If

                    For i = 0 To dgResult.Rows.Count - 1
                        If CStr(dgResult.Rows(i).Cells(0).Value) > "" Then
                            If Not dgResult.Rows(i).Cells(5).Value Is Nothing And Not IsDBNull(dgResult.Rows(i).Cells(5).Value) Then
                                dblAmount = dblAmount + clsExtended.IsDBNumberNull(dgResult.Rows(i).Cells(5).Value)
                            End If
                        End If
                    Next
                    ' Option one reports the column-5 sum as the minority interest, while option
                    ' two reports goodwill as fair value minus that sum, e.g. 1000 − 800 = 200.
                    If rbtnOptionOne.Checked = True Then
                        txtMI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dblAmount))
                    End If
                    If rbtnOptionTwo.Checked = True Then
                        txtGoodwill.Text = clsExtended.FormatNumber(dblMIMeasuredFairValue - clsExtended.IsDBNumberNull(dblAmount))
                    End If
                Case "W_MinorityInterestDisposal", "W_ComputationMIPnLForPMAcqTB"
                    For i = 0 To dgResult.Rows.Count - 1
                        If CStr(dgResult.Rows(i).Cells(0).Value) > "" Then
                            If Not dgResult.Rows(i).Cells(5).Value Is Nothing And Not IsDBNull(dgResult.Rows(i).Cells(5).Value) Then
                                dblAmount = dblAmount + clsExtended.IsDBNumberNull(dgResult.Rows(i).Cells(5).Value)
                            End If
                        End If
                    Next
                    txtMI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dblAmount))
                ' Both piecemeal disposal types sum column 4, but only the plain disposal type
                ' adds the goodwill impairment amount before the total is shown.
                Case "W_PiecemealMinorityInterestDisposal", "W_PiecemealMIDisposalChangeStatus"
                    For i = 0 To dgResult.Rows.Count - 1
                        If CStr(dgResult.Rows(i).Cells(0).Value) > "" Then
                            If Not dgResult.Rows(i).Cells(4).Value Is Nothing And Not IsDBNull(dgResult.Rows(i).Cells(4).Value) Then
                                dblAmount = dblAmount + clsExtended.IsDBNumberNull(dgResult.Rows(i).Cells(4).Value)
                            End If
                        End If
                    Next
                    If sType = "W_PiecemealMinorityInterestDisposal" Then
                        dblAmount = dblAmount + clsExtended.IsDBNumberNull(numPMDispGoodwillImpairmentAmt.Text)
                    End If

                    txtMI.Text = clsExtended.FormatNumber(dblAmount)
                ' Column 6 is totalled across rows, but columns 5 and 4 are overwritten on each
                ' qualifying row, so the percentage and rate shown come from the last such row
                ' only.
                Case "W_ComputationMinorityInterestPL"
                    With dgResult8
                        For i = 0 To .Rows.Count - 1
                            If CStr(.Rows(i).Cells(0).Value) > "" Then
                                If Not .Rows(i).Cells(6).Value Is Nothing And Not IsDBNull(.Rows(i).Cells(6).Value) Then
                                    dblAmount = dblAmount + clsExtended.IsDBNumberNull(.Rows(i).Cells(6).Value)
                                    dbResult5Amount = clsExtended.IsDBNumberNull(.Rows(i).Cells(5).Value)
                                    dbResult5Group = clsExtended.IsDBNumberNull(.Rows(i).Cells(4).Value)
                                End If
                            End If
                        Next
                    End With
                    txtResult5Total.Text = clsExtended.FormatNumber(dblAmount, True)
                    txtResult5Percentage.Text = DrateTix.clsExtend.gf_NumBoxFormatNumber(dbResult5Amount)
                    ' Compute is total times percentage and MI is compute times rate, both read
                    ' back from the text boxes just filled, so any formatting applied there feeds
                    ' the next product; e.g. total 1000, percentage 0.4 and rate 0.5 give 400 and
                    ' then 200.
                    txtResult5Compute.Text = clsExtended.FormatNumber((clsExtended.IsDBNumberNull(txtResult5Total.Text) * clsExtended.IsDBNumberNull(txtResult5Percentage.Text)), True)
                    txtResult5Rate.Text = DrateTix.clsExtend.gf_NumBoxFormatNumber(dbResult5Group)
                    txtResult5MI.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtResult5Compute.Text) * clsExtended.IsDBNumberNull(txtResult5Rate.Text))
                ' Both reserve grids feed one total: column 6 of dgResult3 plus column 7 of
                ' dgResult4.
                Case "W_MinorityInterestForexExchangeReserve"
                    For i = 0 To dgResult3.Rows.Count - 1
                        If CStr(dgResult3.Rows(i).Cells(0).Value) > "" Then
                            If Not dgResult3.Rows(i).Cells(6).Value Is Nothing And Not IsDBNull(dgResult3.Rows(i).Cells(6).Value) Then
                                dblAmount = dblAmount + clsExtended.IsDBNumberNull(dgResult3.Rows(i).Cells(6).Value)
                            End If
                        End If
                    Next

                    For i = 0 To dgResult4.Rows.Count - 1
                        If CStr(dgResult4.Rows(i).Cells(0).Value) > "" Then
                            If Not dgResult4.Rows(i).Cells(7).Value Is Nothing And Not IsDBNull(dgResult4.Rows(i).Cells(7).Value) Then
                                dblAmount = dblAmount + clsExtended.IsDBNumberNull(dgResult4.Rows(i).Cells(7).Value)
                            End If
                        End If
                    Next

                    txtMIEx.Text = clsExtended.FormatNumber(dblAmount)
                ' Same combined total as the previous type, but taken from column 7 of dgResult3
                ' and column 10 of dgResult4.
                Case "W_ComputationMIExchangeReservePMAcqTB"
                    For i = 0 To dgResult3.Rows.Count - 1
                        If CStr(dgResult3.Rows(i).Cells(0).Value) > "" Then
                            If Not dgResult3.Rows(i).Cells(7).Value Is Nothing And Not IsDBNull(dgResult3.Rows(i).Cells(7).Value) Then
                                dblAmount = dblAmount + clsExtended.IsDBNumberNull(dgResult3.Rows(i).Cells(7).Value)
                            End If
                        End If
                    Next

                    For i = 0 To dgResult4.Rows.Count - 1
                        If CStr(dgResult4.Rows(i).Cells(0).Value) > "" Then
                            If Not dgResult4.Rows(i).Cells(10).Value Is Nothing And Not IsDBNull(dgResult4.Rows(i).Cells(10).Value) Then
                                dblAmount = dblAmount + clsExtended.IsDBNumberNull(dgResult4.Rows(i).Cells(10).Value)
                            End If
                        End If
                    Next

                    txtMIEx.Text = clsExtended.FormatNumber(dblAmount)

                Case "W_PiecemealAssociatedDisposal"
                    ' Throwaway lookups are filled by the associate helper according to the
                    ' associates radio button, solely to learn which chart-of-accounts code to
                    ' match.
                    Dim lkupCOACode As New DrateTix.FMerge_LookUp
                    Dim lkupContribution As New DrateTix.FMerge_LookUp
                    Dim lkupFair As New DrateTix.FMerge_LookUp
                    pclsWProcessAssociate.gf_IntializeForm(rbtnAssociates.Checked, lkupCOACode, lkupContribution, lkupFair)
                    Dim strCAECode As String = lkupCOACode.Text("Fin_COA_Code")

                    With dgResult5
                        For i = 0 To .Rows.Count - 1
                            If CStr(.Rows(i).Cells(0).Value) > "" Then
                                If Not .Rows(i).Cells(5).Value Is Nothing And Not IsDBNull(.Rows(i).Cells(5).Value) Then
                                    ' Rows count only when the Tag of their AccCode cell equals
                                    ' that code, so other accounts in the same grid are ignored.
                                    If clsExtended.IsDBStrNull(.Rows(i).Cells("AccCode").Tag) = strCAECode Then
                                        dblAmount = dblAmount + clsExtended.IsDBNumberNull(.Rows(i).Cells(5).Value)
                                    End If
                                End If
                            End If
                        Next
                    End With

                    With dgResult6
                        For i = 0 To .Rows.Count - 1
                            If CStr(.Rows(i).Cells(0).Value) > "" Then
                                If Not .Rows(i).Cells(5).Value Is Nothing And Not IsDBNull(.Rows(i).Cells(5).Value) Then
                                    If clsExtended.IsDBStrNull(.Rows(i).Cells("AccCode").Tag) = strCAECode Then
                                        dblAmount = dblAmount + clsExtended.IsDBNumberNull(.Rows(i).Cells(5).Value)
                                    End If
                                End If
                            End If
                        Next
                    End With

                    ' The matched sum is shown in both acquisition boxes, and
                    ' txtPiecemealAcquisition is read back below for the group result.
                    txtPAcquisition.Text = clsExtended.FormatNumber(dblAmount)
                    txtPiecemealAcquisition.Text = clsExtended.FormatNumber(dblAmount)

                    Dim dblDisposal As Double
                    ' Cost of investment is taken as a positive amount whatever its sign, so
                    ' proceeds of 900 against a cost of −600 give a company result of 300.
                    dblDisposal = clsExtended.FormatNumber(txtPiecemealCostofInvestment.Text)
                    If dblDisposal < 0 Then dblDisposal = dblDisposal * -1
                    txtPiecemealDisposalCompany.Text = (clsExtended.FormatNumber(txtPiecemealDisposalProceed.Text) - dblDisposal)
                    txtPiecemealDisposalCompany.Text = clsExtended.FormatNumber(txtPiecemealDisposalCompany.Text)
                    ' Group result is company result minus acquisition amount plus the OCI box,
                    ' e.g. 300 − 250 + 20 = 70, then reformatted in place.
                    txtPiecemealDisposalGroup.Text = (clsExtended.IsDBNumberNull(txtPiecemealDisposalCompany.Text) - clsExtended.IsDBNumberNull(txtPiecemealAcquisition.Text) + clsExtended.IsDBNumberNull(txtResultOCI.Text))
                    txtPiecemealDisposalGroup.Text = clsExtended.FormatNumber(txtPiecemealDisposalGroup.Text)

            End Select

        Catch ex As Exception
            ' Errors are reported and swallowed, so boxes written before the failure keep their
            ' new values while later ones keep their old.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
End Class
