' Handles the Delete and Save-and-Close toolbar buttons of the goodwill schedule form, both
' through the shared pclsTrxGoodwillScheduleMain object. Delete passes through a security check, a
' user confirmation, a record validation and the delete call. Each step must succeed before the
' next runs. After a successful delete, the form is cleared, reinitialized and marked clean.
' Save-and-close passes through a security check and four validation passes, may rebuild one
' result grid, and then runs ps_SaveDetail before gf_SaveGoodwill. The form closes only when both
' return True.
Option Strict Off
Option Explicit On

Imports FMergeBusiness
Partial Public Class Trx_GoodwillScheduleMain
    Inherits DrateTix.bsForm

#Region "Data Deceleration"
#End Region

#Region "toolbar"
    ''' <summary>
    ''' Any failed check, a declined confirmation or a failed delete leaves the form and its data as
    ''' they are.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        ' The delete path calls the security check with False and the save path calls it with
        ' True.
        With pclsTrxGoodwillScheduleMain
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Check the security first to see that the user can modify and delete or
            ' not to allow the user to perform this function
            '''''''''''''''''
            If .gf_ValidateUserSecurities(False) = True Then
                ' Only a vbYes reply from gf_DeleteInfo, which is given iDeleteDirty, lets the
                ' delete continue.
                If clsData.gf_DeleteInfo(iDeleteDirty, False) = vbYes Then
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    'Check all the data attached to the hidden controls along with data displayed on the form
                    ' During validation process if an error occurs move to the control with the error information
                    ' so that the cursor can be positioned on the right place when the form gets focus
                    '''''''''''
                    If .gf_validateRecord(fMdiForm.ErrorProvider, sFinGoodwillCode, True, dtpDate) = True Then
                        ' The record is identified by sFinGoodwillCode together with this form's
                        ' name.
                        If .gf_DeleteRecord(sFinGoodwillCode, Me.Name) = True Then
                            ' The shared clear runs first, then this form's own ClearForm, and
                            ' then gf_IntializeForm receives the summary grid and every lookup
                            ' combo box listed.
                            .gf_ClearForm(CType(Me, System.Windows.Forms.Form))
                            ClearForm()
                            .gf_IntializeForm(dgvSummary, cboEntity, cboType, cboGoodwill, cboMI, cboMIEx, cboEx, cboInvAss, cboInvComp, cboMIMeasureFairValue, cboMIArising, cboInvestmentAssociatesJVEquity, cboGainRossAssociates, cboPMDispGoodwill, cboResult5MI, cboWriteOff, cboReserve, cboOtherGoodwill, cboMI_PL)
                            ' Both the delete counter and the modified flag are reset, so the
                            ' emptied form is no longer counted as changed.
                            iDeleteDirty = 0
                            mblnDirty = clsData.Modified.NotDirty
                            ' The details tab is selected again after a delete.
                            tabInfomation.SelectTab("tabpDetails")
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Save-and-close runs a security check, four validation passes, an optional rebuild of a
    ''' result grid and two save calls, and closes the form only if all of them succeed.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        'declare variable
        Dim RowsAffected As Integer
        ' These locals are handed to ps_SaveDetail and then, in a different argument order, to
        ' gf_SaveGoodwill; the numbers start at zero and the text values start at "0".
        Dim Amount As Decimal
        Dim RevaluationPl As Double
        Dim Result4 As Double
        Dim BegIng As Double
        Dim ClosingRate As Double
        Dim GoodwillCode As String = "0"
        Dim CurentyTy22 As String = "0"
        Dim GoodwillCode2 As String = "0"
        Dim CurentyTy32 As String = "0"
        Dim BegIng3 As String = "0"
        Dim accumulated3 As String = "0"
        Dim Closing3 As String = "0"
        Dim amortization3 As String = "0"
        Dim Impairment3 As String = "0"
        Dim discont3 As String = "0"
        Dim Accumulated2 As String = "0"
        Dim RevaluationNCI As Double = 0
        Dim BalanceRevaluation As Double = 0
        Dim DisposalOCI As Double = 0
        Dim BalanceOCI As Double = 0
        Dim Disposal2 As Double = 0
        Dim SharePurchase As Double = 0
        Dim BalanceExchange As Double = 0
        Dim ResultExchange As Double = 0
        Dim IncreaseAssociates As Double = 0
        Dim DisposalAssociates As Double = 0
        Dim BalanceShare As Double = 0
        Dim Impairment2 As Double = 0
        Dim RevaluationImpairment As Double = 0
        Dim InitialAfterFVM As Double = 0
        Dim DisposalFVM As Double = 0
        Dim GoodwillReclass As Double = 0
        Dim Balance As Decimal = 0
        Dim Amortisation As Double = 0
        Dim Write_off As Double = 0
        Dim BalanceReserve As Double = 0
        ' bflag is passed to gf_SaveGoodwill as False.
        Dim bflag As Boolean = False
        Dim sGLCode As String

        ' ''''''
        'validation process
        ''''''
        With pclsTrxGoodwillScheduleMain
            ' True is passed here, while the delete path passes False.
            If .gf_ValidateUserSecurities(True) = True Then
                ' Four validation passes run one after another, each reporting through the MDI
                ' form's ErrorProvider; the first that fails stops the save.
                If .gf_Validate(fMdiForm.ErrorProvider, cboEntity, cboType, cboPerentageShareHolding, txtAggregateCode2, dtpDate, sFinGoodwillCode) = True Then
                    ' This pass covers the option buttons, the result grids, the share and
                    ' write-off amounts, the reserve amounts and the OCI fields.
                    If .gf_Validate(fMdiForm.ErrorProvider, cboType, rbtnOptionOne, rbtnOptionTwo, TabDetails, cboGoodwill, dgResult1, cboMIArising, cboInvComp, cboMI, cboMIMeasureFairValue, cboPercentageInv, cboMIEx, dgResult3, dgResult4, cboEx, cboInvAss, numSharePurchase, numShareDisposal, numBalance, cboGainRossAssociates, cboInvestmentAssociatesJVEquity, dgResult5, dgResult6, numPMDispGoodwillImpairmentAmt, cboPMDispGoodwill, cboResult5MI, dgResult8, numWriteOff, numWriteOffTax, cboWriteOff, cboWriteOffOCISub, numReserve, numReserveTax, cboReserve, cboReserveOCISub, numOtherGoodwill, numOtherGoodwillTax, cboOtherGoodwill, cboOtherGoodwillOCISub, txtOCIAggregateCode) = True Then
                        ' This pass checks the closing and average rates of the three trial
                        ' balances.
                        If .gf_Validate(fMdiForm.ErrorProvider, cboType, numTB1ClosingRate, TabDetails, numTB1AvrRate, numTB2ClosingRate, numTB2AvrRate, numTB3ClosingRate, numTB3AvrRate) = True Then
                            ' This pass checks the three trial balance grids themselves.
                            If .gf_Validate(fMdiForm.ErrorProvider, dgTB1, dgTB2, dgTB3, TabDetails) = True Then

                                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                'Save data
                                ''''''''''''''''''
                                sGLCode = cboType.Text("code")
                                ' Only the W_PiecemealAssociatedDisposal type code triggers an
                                ' extra step before saving; all other codes go straight to
                                ' ps_SaveDetail.
                                Select Case sGLCode
                                    Case "W_PiecemealAssociatedDisposal"
                                        ' The shareholding percentage is turned into a fraction
                                        ' before the call, so 40 becomes 0.4 after dividing by
                                        ' 100.
                                        Call .gf_generateresult8(dgResult5, dgResult6, dgResult7, dgTB1, dgTB2, CDbl(clsExtended.IsDBNumberNull(cboPerentageShareHolding.Text)) / 100, rbtnAssociates, cboGainRossAssociates, cboInvestmentAssociatesJVEquity, txtResultOCI)
                                End Select

                                ' If ps_SaveDetail returns False, the sub exits before
                                ' gf_SaveGoodwill runs and the form stays open.
                                If Not ps_SaveDetail(RevaluationPl, Result4, RowsAffected, BegIng, ClosingRate, Amount, DisposalFVM, CurentyTy22, RevaluationImpairment, InitialAfterFVM, GoodwillCode, Impairment2, Amortisation, Write_off, BalanceReserve, GoodwillReclass, Balance, RevaluationNCI, BalanceRevaluation, GoodwillCode2, CurentyTy32, BegIng3, DisposalOCI, accumulated3, BalanceOCI, amortization3, Disposal2, discont3, SharePurchase, BalanceShare) Then Exit Sub
                                ' The saved values include the trial balance 1 closing rate read
                                ' straight from its control, alongside the ClosingRate local.
                                If .gf_SaveGoodwill(sFinGoodwillCode, dtpDate, cboType, cboEntity, cboInvComp, RevaluationPl, Result4, Amount, RowsAffected, BegIng, clsExtended.IsDBNumberNull(numTB1ClosingRate.Text), ClosingRate, txtRemarks.Text, txtAggregateCode2.Text, dgTB1, dgResult1, dgTB2, dgResult3, dgResult4, dgTB3, dgResult7, DisposalFVM, GoodwillCode, Impairment2, CurentyTy22, RevaluationImpairment, InitialAfterFVM, chkEnable.Checked, rbtnOptionOne, rbtnOptionTwo, Amortisation, Write_off, BalanceReserve, rbtnAssociates, rbtnJVEquity, GoodwillReclass, Balance, Me.Name, dgResult8, RevaluationNCI, BalanceRevaluation, GoodwillCode2, CurentyTy32, BegIng3, DisposalOCI, txtOCIAggregateCode.Text, accumulated3, Closing3, BalanceOCI, amortization3, Impairment3, Disposal2, discont3, Accumulated2, SharePurchase, BalanceExchange, bflag, ResultExchange, IncreaseAssociates, DisposalAssociates, BalanceShare, 0) = True Then

                                    'After save then close
                                    mblnDirty = clsData.Modified.NotDirty
                                    ' The modified flag is cleared before Close, so the form
                                    ' closes as unchanged; if the save returns False, it stays
                                    ' open.
                                    Me.Close()
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End With
    End Sub
#End Region

End Class
