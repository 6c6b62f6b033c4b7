' Validates the goodwill schedule entry form for its OCI-related worksheet types before the data
' is accepted. Two public gf_Validate overloads take the form's controls by reference and read the
' type code from cboType. They then run checks in a fixed order and stop at the first failure: the
' offending control gets an error marker, TabDetails switches to the tab holding it, and the
' method returns False. Both overloads pass the write-off, reserve and other-goodwill groups to
' gf_ValidateOCICommon, which calls gf_ValidateOCISub for each group that has a nonzero amount.
' Any exception ends validation with False.
Imports VB = Microsoft.VisualBasic
Imports FMK = FmergeBusiness

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

    ''' <summary>
    ''' Covers the disposal types W_DisposalGainLoss, W_DisposalGainLoss_SubsiToAss and
    ''' W_PiecemealDisposalGainLoss. A type code that matches no Case passes through every Select
    ''' block and returns True.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef cboType As DrateTix.FMerge_LookUp, _
                                ByRef txtOCIAggregateCode As DrateTix.FMerge_TextBox, _
                                ByRef TabDetails As System.Windows.Forms.TabControl, _
                                ByRef txtGoodwillOnAcquisition As DrateTix.FMerge_NumberBox, _
                                ByRef rbtnOptionOne As System.Windows.Forms.RadioButton, _
                                ByRef rbtnOptionTwo As System.Windows.Forms.RadioButton, _
                                ByRef numWriteOff As DrateTix.FMerge_NumberBox, _
                                ByRef numWriteOffTax As DrateTix.FMerge_NumberBox, _
                                ByRef cboWriteOff As DrateTix.FMerge_LookUp, _
                                ByRef cboWriteOffOCISub As DrateTix.FMerge_LookUp, _
                                ByRef numReserve As DrateTix.FMerge_NumberBox, _
                                ByRef numReserveTax As DrateTix.FMerge_NumberBox, _
                                ByRef cboReserve As DrateTix.FMerge_LookUp, _
                                ByRef cboReserveOCISub As DrateTix.FMerge_LookUp, _
                                ByRef numOtherGoodwill As DrateTix.FMerge_NumberBox, _
                                ByRef numOtherGoodwillTax As DrateTix.FMerge_NumberBox, _
                                ByRef cboOtherGoodwill As DrateTix.FMerge_LookUp, _
                                ByRef cboOtherGoodwillOCISub As DrateTix.FMerge_LookUp, _
                                ByRef numOCIPercentage As DrateTix.FMerge_NumberBox, _
                                ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef numGoodwillImpairmentAmt As DrateTix.FMerge_NumberBox, _
                                ByRef cboPiecemealGoodwill As DrateTix.FMerge_LookUp, _
                                ByRef numRemainTotalGainRemeasurementAmt As DrateTix.FMerge_NumberBox, _
                                ByRef cboInvestmentAssociates As DrateTix.FMerge_LookUp, _
                                ByRef cboMI_PL As DrateTix.FMerge_LookUp, _
                                ByRef cboPMDispInvestmentSubsi As DrateTix.FMerge_LookUp, _
                                ByRef numRemeasureGainLossAmt As DrateTix.FMerge_NumberBox, _
                                ByRef cboRemainRemeasureGainLoss As DrateTix.FMerge_LookUp, _
                                ByRef cboOriPerentageShareHolding As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()

            ' The "code" column of the selected lookup row drives every Select Case below, so all
            ' checks depend on this single value.
            Dim strType As String = cboType.Text("code")
            Select Case strType
                Case "W_DisposalGainLoss_SubsiToAss"
                    ' Only the subsidiary-to-associate disposal needs the original shareholding,
                    ' and a value that evaluates to 0 is rejected. Unlike the later failures, no
                    ' tab is selected here.
                    If IsDBNumberNull(cboOriPerentageShareHolding.Text) = 0 Then
                        ErrorProvider.SetError(cboOriPerentageShareHolding, clsError.resourcesError.GetString("InvalidPercentage"))
                        Return False
                    End If
            End Select

            ' The checks sit in separate Select blocks so they run in a fixed order. That order is
            ' shareholding, then aggregate code and MI_PL lookup, then process type, then the
            ' detail checks. The first failing check decides which error the user sees.
            Select Case strType
                Case "W_DisposalGainLoss", "W_DisposalGainLoss_SubsiToAss"
                    If txtOCIAggregateCode.Text = "" Then
                        ErrorProvider.SetError(txtOCIAggregateCode, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                        TabDetails.SelectTab("TabOCIItem")
                        Return False
                    End If

                    ' The MI_PL lookup goes through the four-argument gf_Validate overload with
                    ' TabOCIItem as its tab, and it is required for both disposal types.
                    If Not gf_Validate(ErrorProvider, cboMI_PL, TabDetails, "TabOCIItem") Then
                        Return False
                    End If
            End Select

            Select Case strType
                Case "W_PiecemealDisposalGainLoss"
                    ' A piecemeal disposal needs one of the two processing options. Both radio
                    ' buttons get the marker so the user sees the choice as a pair.
                    If Not rbtnOptionOne.Checked And Not rbtnOptionTwo.Checked Then
                        ErrorProvider.SetError(rbtnOptionOne, clsError.resourcesError.GetString("ChooseProcessType"))
                        ErrorProvider.SetError(rbtnOptionTwo, clsError.resourcesError.GetString("ChooseProcessType"))
                        TabDetails.SelectTab("TabSetting")
                        Return False
                    End If
            End Select

            Select Case strType
                Case "W_DisposalGainLoss", "W_DisposalGainLoss_SubsiToAss"
                    ' The associate and remeasurement lookups on TabRemainShares are required only
                    ' when a remaining remeasurement amount exists. For example, 0 skips both
                    ' checks, while -500 requires both.
                    If IsDBNumberNull(numRemainTotalGainRemeasurementAmt.Text) <> 0 Then
                        If Not gf_Validate(ErrorProvider, cboInvestmentAssociates, TabDetails, "TabRemainShares") Then
                            Return False
                        End If

                        If Not gf_Validate(ErrorProvider, cboRemainRemeasureGainLoss, TabDetails, "TabRemainShares") Then
                            Return False
                        End If
                    End If


                    ' Each OCI group that has an amount must also have its account and OCI
                    ' sub-category lookups. The shared helper enforces this for both overloads.
                    If Not gf_ValidateOCICommon(ErrorProvider, numWriteOff, numWriteOffTax, cboWriteOff, TabDetails, cboWriteOffOCISub, numReserve, numReserveTax, cboReserve, cboReserveOCISub, _
                                     numOtherGoodwill, numOtherGoodwillTax, cboOtherGoodwill, cboOtherGoodwillOCISub) Then
                        Return False
                    End If

                    ' The percentage only matters when at least one of the six OCI amounts or
                    ' taxes is nonzero. If all six are zero, the percentage is not looked at.
                    If IsDBNumberNull(numWriteOff.Text) <> 0 Or IsDBNumberNull(numWriteOffTax.Text) <> 0 _
                        Or IsDBNumberNull(numReserve.Text) <> 0 Or IsDBNumberNull(numReserveTax.Text) <> 0 _
                        Or IsDBNumberNull(numOtherGoodwill.Text) <> 0 Or IsDBNumberNull(numOtherGoodwillTax.Text) <> 0 Then
                        Try
                            ' The range is inclusive at both ends: 0 and 100 pass, while -1 and
                            ' 100.5 fail.
                            If IsDBNumberNull(numOCIPercentage.Text) < 0 Then
                                ErrorProvider.SetError(numOCIPercentage, clsError.resourcesError.GetString("InvalidPercentage"))
                                TabDetails.SelectTab("TabOCIItem")
                                Return False
                            End If
                            If IsDBNumberNull(numOCIPercentage.Text) > 100 Then
                                ErrorProvider.SetError(numOCIPercentage, clsError.resourcesError.GetString("InvalidPercentage"))
                                TabDetails.SelectTab("TabOCIItem")
                                Return False
                            End If
                        Catch ex As Exception
                            ErrorProvider.SetError(numOCIPercentage, clsError.resourcesError.GetString("InvalidPercentage"))
                            TabDetails.SelectTab("TabOCIItem")
                            Return False
                        End Try
                    End If

                    ' Two or more rows pass without inspection. A single row passes only when its
                    ' first cell has content, so a lone blank row means the results were never
                    ' generated. A grid with zero rows makes Rows(0) throw, and the outer Catch
                    ' turns that into False.
                    If dgResult.Rows.Count < 2 Then
                        If IsDBStrNull(dgResult.Rows(0).Cells(0).Value) = "" Then
                            ErrorProvider.SetError(dgResult, clsError.resourcesError.GetString("Generate_Data"))
                            TabDetails.SelectTab("TabGainResult")
                            Return False
                        End If
                    End If
                ' Piecemeal checks apply only to option one. Option two goes straight to the grid
                ' check.
                Case "W_PiecemealDisposalGainLoss"
                    If rbtnOptionOne.Checked Then
                        ' The test here is strictly positive, so an impairment of -200 does not
                        ' require the goodwill lookup, while 200 does.
                        If IsDBNumberNull(numGoodwillImpairmentAmt.Text) > 0 Then
                            If Not gf_Validate(ErrorProvider, cboPiecemealGoodwill, TabDetails, "TabSetting") Then
                                Return False
                            End If
                        End If
                        ' The same positive-only rule applies to the remeasurement amount and its
                        ' investment-in-subsidiary lookup.
                        If IsDBNumberNull(numRemeasureGainLossAmt.Text) > 0 Then
                            If Not gf_Validate(ErrorProvider, cboPMDispInvestmentSubsi, TabDetails, "TabSetting") Then
                                Return False
                            End If

                        End If

                    End If

                    ' This is the same generated-data rule as for the other disposal types, but it
                    ' points the user at the piecemeal results tab.
                    If dgResult.Rows.Count < 2 Then
                        If IsDBStrNull(dgResult.Rows(0).Cells(0).Value) = "" Then
                            ErrorProvider.SetError(dgResult, clsError.resourcesError.GetString("Generate_Data"))
                            TabDetails.SelectTab("TabPiecemealGainResult")
                            Return False
                        End If
                    End If
            End Select

            Return True

        Catch ex As Exception
            ' An unexpected error is passed to the shared error handler, and False is returned so
            ' the caller never treats a failed run as valid.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Covers the two remeasurement types W_ReMeasurementGainLossPreSubsi and
    ''' W_ReMeasureGainLossOthInvPreSubsi. Both types first need an aggregate code, an investment
    ''' company and valid OCI groups. Each then needs its own set of account lookups on its own tab.
    ''' Other type codes return True.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                               ByRef cboType As DrateTix.FMerge_LookUp, _
                               ByRef txtOCIAggregateCode As DrateTix.FMerge_TextBox, _
                               ByRef cboInvComp As DrateTix.FMerge_LookUp, _
                               ByRef cboOtherIncome As DrateTix.FMerge_LookUp, _
                               ByRef TabDetails As System.Windows.Forms.TabControl, _
                               ByRef cboInvestmentAssociates As DrateTix.FMerge_LookUp, _
                               ByRef numRemainImpairmentGoodwill As DrateTix.FMerge_NumberBox, _
                               ByRef cboAccImpairment As DrateTix.FMerge_LookUp, _
                               ByRef numRemainFVTPLCompCurYear As DrateTix.FMerge_NumberBox, _
                               ByRef cboFairValueGainLoss As DrateTix.FMerge_LookUp, _
                               ByRef numRemainPostAcqReserveCurYr As DrateTix.FMerge_NumberBox, _
                               ByRef cboShareOfResult As DrateTix.FMerge_LookUp, _
                               ByRef numWriteOff As DrateTix.FMerge_NumberBox, _
                               ByRef numWriteOffTax As DrateTix.FMerge_NumberBox, _
                               ByRef cboWriteOff As DrateTix.FMerge_LookUp, _
                               ByRef cboWriteOffOCISub As DrateTix.FMerge_LookUp, _
                               ByRef numReserve As DrateTix.FMerge_NumberBox, _
                               ByRef numReserveTax As DrateTix.FMerge_NumberBox, _
                               ByRef cboReserve As DrateTix.FMerge_LookUp, _
                               ByRef cboReserveOCISub As DrateTix.FMerge_LookUp, _
                               ByRef numOtherGoodwill As DrateTix.FMerge_NumberBox, _
                               ByRef numOtherGoodwillTax As DrateTix.FMerge_NumberBox, _
                               ByRef cboOtherGoodwill As DrateTix.FMerge_LookUp, _
                               ByRef cboOtherGoodwillOCISub As DrateTix.FMerge_LookUp, _
                               ByRef numRemainFVReserveCompLvl As DrateTix.FMerge_NumberBox, _
                               ByRef cboOCIAccCode As DrateTix.FMerge_LookUp, _
                               ByRef cboInvestmentSubsidiary As DrateTix.FMerge_LookUp, _
                               ByRef cboOthOtherIncome As DrateTix.FMerge_LookUp, _
                               ByRef cboOthInvestmentAssociates As DrateTix.FMerge_LookUp, _
                               ByRef cboOthInvestmentSubsidiary As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()

            ' As in the other overload, this code alone decides which Select Case branches run.
            Dim strType As String = cboType.Text("code")

            Select Case strType
                Case "W_ReMeasurementGainLossPreSubsi", "W_ReMeasureGainLossOthInvPreSubsi"
                    If txtOCIAggregateCode.Text = "" Then
                        ErrorProvider.SetError(txtOCIAggregateCode, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                        TabDetails.SelectTab("TabOCIItem")
                        Return False
                    End If
            End Select

            ' Shared checks come before the type-specific account lookups. A missing investment
            ' company is therefore reported before any account-code error.
            Select Case strType
                Case "W_ReMeasurementGainLossPreSubsi", "W_ReMeasureGainLossOthInvPreSubsi"
                    ' gf_ValidateInvComp gets no tab argument, so a failure here leaves the
                    ' current tab selected.
                    If Not gf_ValidateInvComp(ErrorProvider, cboInvComp) Then Return False

                    ' The same OCI group rules as the disposal overload apply here, with the tab
                    ' set to TabOCIItem by the helpers.
                    If Not gf_ValidateOCICommon(ErrorProvider, numWriteOff, numWriteOffTax, cboWriteOff, TabDetails, cboWriteOffOCISub, numReserve, numReserveTax, cboReserve, cboReserveOCISub, _
                                             numOtherGoodwill, numOtherGoodwillTax, cboOtherGoodwill, cboOtherGoodwillOCISub) Then
                        Return False
                    End If
            End Select

            Select Case strType
                ' Other income, investment in associates, investment in subsidiary and share of
                ' result are always required. The impairment, fair-value and OCI account lookups
                ' are required only when their matching amounts are nonzero.
                Case "W_ReMeasurementGainLossPreSubsi"
                    If Not gf_Validate(ErrorProvider, cboOtherIncome, TabDetails, "TabAccountCode") Then
                        Return False
                    End If

                    If Not gf_Validate(ErrorProvider, cboInvestmentAssociates, TabDetails, "TabAccountCode") Then
                        Return False
                    End If

                    If Not gf_Validate(ErrorProvider, cboInvestmentSubsidiary, TabDetails, "TabAccountCode") Then
                        Return False
                    End If

                    ' A remaining impairment of 0 skips the accumulated-impairment lookup, and any
                    ' nonzero value, positive or negative, requires it.
                    If IsDBNumberNull(numRemainImpairmentGoodwill.Text) <> 0 Then
                        If Not gf_Validate(ErrorProvider, cboAccImpairment, TabDetails, "TabAccountCode") Then
                            Return False
                        End If
                    End If

                    If IsDBNumberNull(numRemainFVTPLCompCurYear.Text) <> 0 Then
                        If Not gf_Validate(ErrorProvider, cboFairValueGainLoss, TabDetails, "TabAccountCode") Then
                            Return False
                        End If
                    End If

                    If Not gf_Validate(ErrorProvider, cboShareOfResult, TabDetails, "TabAccountCode") Then
                        Return False
                    End If


                    ' The OCI account code is needed only when a fair-value reserve remains at
                    ' company level.
                    If IsDBNumberNull(numRemainFVReserveCompLvl.Text) <> 0 Then
                        If Not gf_Validate(ErrorProvider, cboOCIAccCode, TabDetails, "TabAccountCode") Then
                            Return False
                        End If
                    End If

                ' The other-investment variant has no amount conditions: all three lookups on
                ' TabOthAccountCode are required.
                Case "W_ReMeasureGainLossOthInvPreSubsi"
                    If Not gf_Validate(ErrorProvider, cboOthOtherIncome, TabDetails, "TabOthAccountCode") Then
                        Return False
                    End If

                    If Not gf_Validate(ErrorProvider, cboOthInvestmentAssociates, TabDetails, "TabOthAccountCode") Then
                        Return False
                    End If

                    If Not gf_Validate(ErrorProvider, cboOthInvestmentSubsidiary, TabDetails, "TabOthAccountCode") Then
                        Return False
                    End If
            End Select

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Checks three OCI groups in order: write-off, reserve, then other goodwill. A group is active
    ''' when its amount or its tax is nonzero. For example, a write-off of 0 with a tax of 50 still
    ''' requires cboWriteOff and cboWriteOffOCISub. Inactive groups are skipped entirely.
    ''' </summary>
    Private Function gf_ValidateOCICommon(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef numWriteOff As DrateTix.FMerge_NumberBox, _
                                ByRef numWriteOffTax As DrateTix.FMerge_NumberBox, _
                                ByRef cboWriteOff As DrateTix.FMerge_LookUp, _
                                ByRef TabDetails As System.Windows.Forms.TabControl, _
                                ByRef cboWriteOffOCISub As DrateTix.FMerge_LookUp, _
                                ByRef numReserve As DrateTix.FMerge_NumberBox, _
                                ByRef numReserveTax As DrateTix.FMerge_NumberBox, _
                                ByRef cboReserve As DrateTix.FMerge_LookUp, _
                                ByRef cboReserveOCISub As DrateTix.FMerge_LookUp, _
                                ByRef numOtherGoodwill As DrateTix.FMerge_NumberBox, _
                                ByRef numOtherGoodwillTax As DrateTix.FMerge_NumberBox, _
                                ByRef cboOtherGoodwill As DrateTix.FMerge_LookUp, _
                                ByRef cboOtherGoodwillOCISub As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Clearing here removes any marker set earlier by the caller. Callers reach this call
            ' only after their earlier checks have passed, so nothing relevant is lost.
            ErrorProvider.Clear()

            If IsDBNumberNull(numWriteOff.Text) <> 0 Or IsDBNumberNull(numWriteOffTax.Text) <> 0 Then
                If Not gf_Validate(ErrorProvider, cboWriteOff, TabDetails, "TabOCIItem") Then
                    Return False
                End If

                ' The account lookup is checked before the sub-category, so an account error is
                ' reported first.
                If Not gf_ValidateOCISub(ErrorProvider, cboWriteOffOCISub, TabDetails) Then Return False
            End If


            If IsDBNumberNull(numReserve.Text) <> 0 Or IsDBNumberNull(numReserveTax.Text) <> 0 Then
                If Not gf_Validate(ErrorProvider, cboReserve, TabDetails, "TabOCIItem") Then
                    Return False
                End If

                ' The reserve group follows the same account-then-sub-category order.
                If Not gf_ValidateOCISub(ErrorProvider, cboReserveOCISub, TabDetails) Then Return False
            End If

            If IsDBNumberNull(numOtherGoodwill.Text) <> 0 Or IsDBNumberNull(numOtherGoodwillTax.Text) <> 0 Then
                If Not gf_Validate(ErrorProvider, cboOtherGoodwill, TabDetails, "TabOCIItem") Then
                    Return False
                End If

                ' The other-goodwill group is checked last. Its failure is reached only if the
                ' write-off and reserve groups are complete.
                If Not gf_ValidateOCISub(ErrorProvider, cboOtherGoodwillOCISub, TabDetails) Then Return False
            End If

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Requires an OCI sub-category and always points the user to TabOCIItem. Text made only of
    ''' spaces counts as empty because it is trimmed before comparison.
    ''' </summary>
    Public Function gf_ValidateOCISub(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                    ByRef cboOCISub As DrateTix.FMerge_LookUp, _
                    ByRef TabDetails As System.Windows.Forms.TabControl) As Boolean
        Try
            ErrorProvider.Clear()

            'Check OCISub
            If cboOCISub.Text.Trim = "" Then
                ErrorProvider.SetError(cboOCISub, clsError.resourcesError.GetString("InvalidOCISubCat"))
                TabDetails.SelectTab("TabOCIItem")
                Return False
            End If

            Return True

        Catch ex As Exception
            ' Unlike the other methods, this Catch returns False without calling gf_ErrorHandler,
            ' so no error report is shown.
            Return False
        End Try

    End Function

End Class
