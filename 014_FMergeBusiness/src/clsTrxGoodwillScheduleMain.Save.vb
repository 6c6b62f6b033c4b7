Imports System.Windows.Forms
Imports DRATETIX


Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

#Region "Save"

    ''' <summary>
    ''' Saves one schedule entry, its type-specific grids and, for some types, the goodwill split
    ''' and OCI data, within one transaction. It returns False on any failure.
    ''' </summary>
    Public Function gf_SaveGoodwill(ByRef sFinGoodwillCode As String, ByRef dtDate As DateTimePicker, ByRef cboType As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboInvComp As FMerge_LookUp, _
                                    ByRef numPerentageShareHolding As Double, ByRef numPercentageInv As Double, ByRef numCostOfInvestment As Double, ByRef intGoodwillCOACode As Integer, ByRef numGoodwillAmt As Double, _
                                    ByRef numGoodwillRate As Double, ByRef numGoodwillForexAmt As Double, ByRef sRemarks As String, ByRef AggregateCode2 As String, ByRef dgTB As FMerge_DataGridViewEntry, ByRef dgResult As FMerge_DataGridViewEntry, _
                                    ByRef dgTB2 As FMerge_DataGridViewEntry, ByRef dgResult3 As FMerge_DataGridViewEntry, ByRef dgResult4 As FMerge_DataGridViewEntry, ByRef dgTB3 As FMerge_DataGridViewEntry, ByRef dgResult7 As FMerge_DataGridViewEntry, Optional ByRef numControllingStakePremium As Double = 0, Optional ByRef sFinExtraGoodwillCode As String = "", Optional ByRef numExtraGoodwillAmt As Double = 0, Optional ByRef sFinExtraNCICode As String = "", Optional ByRef numNCIAmtOne As Double = 0, _
                                    Optional ByRef numNCIAmtTwo As Double = 0, Optional ByRef blnEnableInput As Boolean = Nothing, Optional ByRef rbtnOptionOne As RadioButton = Nothing, Optional ByRef rbtnOptiontTwo As RadioButton = Nothing, Optional ByRef numShareHeldDisposal As Double = Nothing, Optional ByRef numTotalShareDisposal As Double = Nothing, Optional ByRef numShareAvailable As Double = Nothing, Optional ByRef rbtnAssociates As RadioButton = Nothing, Optional ByVal rbtnJVEquity As RadioButton = Nothing, Optional ByRef numDisposalProceed As Double = Nothing, Optional ByRef numGainLossDisposal As Double = Nothing, Optional ByRef sFormName As String = "", _
                                    Optional ByRef dgResult8 As FMerge_DataGridViewEntry = Nothing, Optional ByRef numWrittenOff As Double = Nothing, Optional ByRef numGoodwillReserve As Double = Nothing, Optional ByRef sFinWriteOffCode As String = "", Optional ByRef sFinReserveCode As String = "", Optional ByRef sFinOtherGoodwill As String = "", Optional ByRef numGoodwillOther As Double = Nothing, Optional ByRef sOCIAggregateCode As String = Nothing, Optional ByRef sFinWriteOffOCISub As String = Nothing, Optional ByRef sFinWriteOffOCIDesc As String = Nothing, Optional ByRef numWrittenOffTax As Double = Nothing, Optional ByRef sFinReserveOCISub As String = Nothing, Optional ByRef sFinReserveOCIDesc As String = Nothing, Optional ByRef numGoodwillReserveTax As Double = Nothing, Optional ByRef sFinOtherGoodwillOCISub As String = Nothing, Optional ByRef sFinOtherGoodwillOCIDesc As String = Nothing, Optional ByRef numGoodwillOtherTax As Double = Nothing, Optional ByRef numOCINCIShareholdingPercent As Double = Nothing, Optional ByRef blnOCINCIManualInput As Boolean = Nothing, Optional ByRef numWriteOffOCINCI As Double = Nothing, Optional ByRef numReserveOCINCI As Double = Nothing, Optional ByRef numOtherGoodwillOCINCI As Double = Nothing, Optional ByRef numGoodwillAmortised As Double = Nothing, Optional ByRef numOriPercentage As Double = Nothing) As Boolean

        Try
            Dim intYear As Integer
            ' The result starts as True so that only the failure paths need to set it.
            gf_SaveGoodwill = True

            Dim sFinGWSubCode As String
            Dim sFormCode As String
            Dim objEntityID As Object

            Dim sFinInvCompCode As String

            sFormCode = ""
            ' sFinGWSubCode starts as "0" and goes ByRef into the main-record save, and every
            ' detail, split and OCI save below uses that same variable, so they all key off
            ' whatever value the main save leaves in it.
            sFinGWSubCode = "0"
            ' objEntityID stays an empty string unless the type is one of the two associate types.
            objEntityID = ""
            ' The period year comes from the picked date, not from the current date.
            intYear = gf_Period(dtDate.Value)
            sFormCode = cboType.Text("code")

            '//Control and Transaction parameter only appear when screen type is Associates Share Acquisition
            If sFormCode = "W_AssociatedGoodwill" Or sFormCode = "W_AssociatedGoodwill_PMAcq" Then
                sFinInvCompCode = cboInvComp.Text("Fin_Entity_Main_Code")
                objEntityID = cboInvComp.Text
            Else
                ' The variable is a String, so this stores "0", and no investee company is saved
                ' for non-associate types.
                sFinInvCompCode = 0
            End If

            'Save Goodwill
            gf_BeginTrans()
            ' The main record is saved before any detail so the detail saves have the sub-code to
            ' use. If it fails, the transaction is rolled back and nothing else is attempted.
            If gf_SaveGoodwill(sFinGoodwillCode, sFormCode, cboType.Text, intYear, cboEntity.Text("Fin_Entity_Main_Code"), cboEntity.Text, 0, sFinInvCompCode, objEntityID, numPerentageShareHolding, numPercentageInv _
             , numCostOfInvestment, numDisposalProceed, intGoodwillCOACode, numGoodwillAmt, numGoodwillRate, numGoodwillForexAmt, numWrittenOff, numGoodwillAmortised, numGoodwillReserve, numGainLossDisposal, 0, _
              sRemarks, AggregateCode2, sFinGWSubCode, sFormName, numOriPercentage) = False Then
                gf_RollbackTrans()
                gf_SaveGoodwill = False
                Exit Function
            Else
                ' The entry type chooses which grids are saved and which parameter tag they are
                ' saved under.
                Select Case sFormCode
                    Case Is = "W_AcquisitionGoodwill"
                        '//Save Goodwill Acquisition - Current Year
                        If cboType.Text("ParameterType") = "AddAcq" Then
                            gf_SaveSubGoodwill(sFinGWSubCode, dgTB, dgResult, dtDate, sRemarks, "AddAcq")
                        Else
                            gf_SaveSubGoodwill(sFinGWSubCode, dgTB, dgResult, dtDate, sRemarks, "NewAcq")

                        End If


                    Case Is = "W_AcquisitionGoodwill_PreSubsiShares"
                        '//Save Goodwill Acquisition
                        '//Save Goodwill on split shares if available (associate and start showing from 2nd year)
                        gf_SaveSubGoodwill(sFinGWSubCode, dgTB, dgResult, dtDate, sRemarks, "NewAcq")
                    Case Is = "W_PiecemealAcquisitionGoodwill"
                        '//Save Goodwill Piecemeal Acquisition .
                        '//variable sFinGWSubCode required to pass by reference and regenerate. 
                        gf_SaveSubGoodwill_PiecemealGW(sFinGWSubCode, dgTB, dgResult, dtDate, sRemarks, "AddAcq")
                    Case Is = "W_AssociatedGoodwill"
                        '//Save Associates Share Acquisition without disposal in same tenure - Tabel Name = Goodwill_Associate
                        gf_SaveSubGoodwill(sFinGWSubCode, dgTB, dgResult, dtDate, sRemarks, "OpenAss")
                    Case Is = "W_AssociatedGoodwill_PMAcq"
                        '//Save Associates Share Acquisition with disposal in same tenure - Tabel Name = Goodwill_Associate
                        gf_SaveSubGoodwill(sFinGWSubCode, dgTB, dgResult, dtDate, sRemarks, "PieceAss")
                    Case Is = "W_ComputationMinorityInterest"
                        '//Save minority interest acquisition - parent's subsi only
                        gf_SaveSubGoodwill(sFinGWSubCode, dgTB, dgResult, dtDate, sRemarks, "NewAcq")

                    Case Is = "W_MinorityInterestDisposal"
                        gf_SaveSub2Goodwill(sFinGWSubCode, dgTB, dgTB2, dgResult, dgResult3, dgResult4, dtDate, sRemarks, "NewDisposal", "NewAcq", sFormCode)

                    Case Is = "W_ComputationMinorityInterestPL"
                        '//Save minority interest acquisition - shares from Same tenure acquired will retrieved from Rollover Table
                        '//Minus the acquisition amount from the minority interest amount and book it in P&L

                        gf_SaveSub2Goodwill(sFinGWSubCode, dgTB, dgTB2, dgResult8, dgResult3, dgResult4, dtDate, sRemarks, "AddAcq", "TB", sFormCode)

                    Case Is = "W_MinorityInterestForexExchangeReserve"
                        '//Save minority interest acquisition - shares from Same tenure acquired will retrieved from Rollover Table
                        '//Minus the acquisition amount from the minority interest amount and book it in P&L

                        gf_SaveSub2Goodwill(sFinGWSubCode, dgTB, dgTB2, dgResult, dgResult3, dgResult4, dtDate, sRemarks, "AddAcq", "TB", sFormCode)
                    ' Both piecemeal disposal types are saved the same way.
                    Case Is = "W_PiecemealMinorityInterestDisposal", "W_PiecemealMIDisposalChangeStatus"

                        '//Save Subsidiary Shares Disposal for 1 entity share as well as 2 entity share for Piecemeal Disposal Tenure in MI Table
                        gf_SaveSub3Goodwill(sFinGWSubCode, dgTB, dgResult, dtDate, sRemarks, "AddDisposal")
                    Case Is = "W_ComputationMIPnLForPMAcqTB"
                        '//Save MI Profit and Loss for Piecemeal Acquisition with End current year share holding greater than start current year share holding in TB folder
                        '//Variance between the MI amount and sold shares will be booked in P&L

                        gf_SaveSub2Goodwill(sFinGWSubCode, dgTB, dgTB2, dgResult, dgResult3, dgResult4, dtDate, sRemarks, "AddDisposal", "TB", sFormCode)
                    Case Is = "W_ComputationMIExchangeReservePMAcqTB"
                        '//Save MI Forex Exchange Reserve for Piecemeal Acquisition with End current year share holding greater than start current year share holding in TB folder
                        '//Variance between the MI amount and sold shares will be booked in P&L
                        gf_SaveSub4Goodwill(sFinGWSubCode, dgTB, dgTB2, dgTB3, dgResult3, dgResult4, dtDate, sRemarks, "PrevTB", "AddDisposal", "TB")
                    Case Is = "W_PiecemealAssociatedDisposal"
                        '//Save Associates Disposal without impairment for Piecemeal Disposal Tenure

                        gf_SaveSub5Goodwill(sFinGWSubCode, dgTB, dgTB2, dgResult7, dtDate, "AddDisposal", "TB", sFormCode)

                End Select


            End If

            '//Save GoodwillSplit
            If sFormCode = "W_AcquisitionGoodwill" Or sFormCode = "W_ComputationMinorityInterest" Or sFormCode = "W_PiecemealAcquisitionGoodwill" Or sFormCode = "W_AcquisitionGoodwill_PreSubsiShares" Or sFormCode = "W_PiecemealMinorityInterestDisposal" Then
                ' The split is saved only for these five entry types;
                ' W_PiecemealMIDisposalChangeStatus shares its detail save with
                ' W_PiecemealMinorityInterestDisposal but is not in this list.
                If gf_SaveGoodwill(sFinGWSubCode, numControllingStakePremium, sFinExtraGoodwillCode, numExtraGoodwillAmt, sFinExtraNCICode, numNCIAmtOne, numNCIAmtTwo, blnEnableInput, rbtnOptionOne, rbtnOptiontTwo, 0, 0, "0", "0", "0", 0, "0", numShareHeldDisposal, numTotalShareDisposal, numShareAvailable) = False Then
                    gf_SaveGoodwill = False
                    Exit Function
                End If
            End If

            If sFormCode = "W_PiecemealAssociatedDisposal" Then
                ' This call has the same shape as the split save above, but it passes the
                ' associates and JV-equity radio buttons in the option slots, the write-off,
                ' reserve and other-goodwill codes in place of "0", and zero for total shares
                ' disposed and shares available.
                If gf_SaveGoodwill(sFinGWSubCode, numControllingStakePremium, sFinExtraGoodwillCode, numExtraGoodwillAmt, sFinExtraNCICode, numNCIAmtOne, numNCIAmtTwo, blnEnableInput, rbtnAssociates, rbtnJVEquity, 0, 0, sFinWriteOffCode, sFinReserveCode, sFinOtherGoodwill, numGoodwillOther, "0", numShareHeldDisposal, 0, 0) = False Then
                    gf_SaveGoodwill = False
                    Exit Function
                Else

                    'Save OCI
                    With pclsWPiecemealAcquisitionGoodwill
                        ' OCI data is saved only for W_PiecemealAssociatedDisposal, and only after
                        ' its goodwill split has saved.
                        If .gf_SaveGoodwillOCI(sFinGWSubCode, sOCIAggregateCode, sFinWriteOffOCISub, sFinWriteOffOCIDesc, numWrittenOffTax, sFinReserveOCISub, sFinReserveOCIDesc, numGoodwillReserveTax, sFinOtherGoodwillOCISub, sFinOtherGoodwillOCIDesc, numGoodwillOtherTax, numOCINCIShareholdingPercent, blnOCINCIManualInput, numWriteOffOCINCI, numReserveOCINCI, numOtherGoodwillOCINCI) = False Then
                            gf_SaveGoodwill = False
                            Exit Function
                        End If
                    End With
                End If

            End If

            ' Commit is reached only when the main save and every split or OCI save that applies
            ' have succeeded.
            gf_CommitTrans()
        Catch ex As Exception
            ' Any exception is shown here. The caller sees False, and the whole
            ' transaction is rolled back.
            gf_SaveGoodwill = False
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

End Class
