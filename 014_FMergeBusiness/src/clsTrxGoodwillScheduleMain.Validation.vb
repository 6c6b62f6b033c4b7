' Validates the goodwill schedule entry form before it is accepted, using the worksheet type code
' read from cboType to decide which controls must be filled. Checks run in a fixed order and stop
' at the first missing item: that control gets a marker on the ErrorProvider, the tab control
' usually switches to the page holding it, and the method returns False. When every check for the
' type passes it returns True. A type code with no matching case passes without checks beyond
' clearing old markers. Some checks go to other methods of the class (gf_ValidateInvComp, a
' shorter gf_Validate overload, gf_ValidateOCICommon), which set their own markers. Any exception
' goes to the shared error handler and is reported as a failed validation.
Imports DrateTix
Imports System.Data.SqlClient
Imports System.Windows.Forms


Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData


#Region "Function"


    ''' <summary>
    ''' Every parameter is a form control, but only those tied to the selected type are read, so
    ''' callers pass the full set every time.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboType As DrateTix.FMerge_LookUp, ByRef rbtnOptionOne As System.Windows.Forms.RadioButton, ByRef rbtnOptionTwo As System.Windows.Forms.RadioButton, ByRef TabDetails As System.Windows.Forms.TabControl, ByRef cboGoodwill As DrateTix.FMerge_LookUp, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboMIArising As DrateTix.FMerge_LookUp, ByRef cboInvComp As DrateTix.FMerge_LookUp, ByRef cboMI As DrateTix.FMerge_LookUp, ByRef cboMIMeasuredFairValue As DrateTix.FMerge_LookUp, ByRef cboPercentageInv As DrateTix.FMerge_LookUp, ByRef cboMIEx As DrateTix.FMerge_LookUp, ByRef dgResult3 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult4 As DrateTix.FMerge_DataGridViewEntry, ByRef cboEx As DrateTix.FMerge_LookUp, ByRef cboInvAss As DrateTix.FMerge_LookUp, ByRef numSharePurchase As DrateTix.FMerge_NumberBox, ByRef numShareDisposal As DrateTix.FMerge_NumberBox, ByRef numBalance As DrateTix.FMerge_NumberBox, ByRef cboGainLossAssociates As DrateTix.FMerge_LookUp, ByRef cboInvestmentAssociatesJVEquity As DrateTix.FMerge_LookUp, ByRef dgResult5 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult6 As DrateTix.FMerge_DataGridViewEntry, ByRef numPMDispGoodwillImpairmentAmt As DrateTix.FMerge_NumberBox, ByRef cboPMDispGoodwill As DrateTix.FMerge_LookUp, _
    ByRef cboResult5MI As DrateTix.FMerge_LookUp, ByRef dgResult8 As DrateTix.FMerge_DataGridViewEntry, ByRef numWriteOff As DrateTix.FMerge_NumberBox, ByRef numWriteOffTax As DrateTix.FMerge_NumberBox, ByRef cboWriteOff As DrateTix.FMerge_LookUp, ByRef cboWriteOffOCISub As DrateTix.FMerge_LookUp, ByRef numReserve As DrateTix.FMerge_NumberBox, ByRef numReserveTax As DrateTix.FMerge_NumberBox, ByRef cboReserve As DrateTix.FMerge_LookUp, ByRef cboReserveOCISub As DrateTix.FMerge_LookUp, ByRef numOtherGoodwill As DrateTix.FMerge_NumberBox, ByRef numOtherGoodwillTax As DrateTix.FMerge_NumberBox, ByRef cboOtherGoodwill As DrateTix.FMerge_LookUp, ByRef cboOtherGoodwillOCISub As DrateTix.FMerge_LookUp, ByRef txtOCIAggregateCode As DrateTix.FMerge_TextBox) As Boolean

        ' Any exception raised by the checks below ends in the Catch, which returns False.
        Try

            ' Markers from an earlier failed attempt are removed first, so only the control that
            ' fails this run is flagged.
            ErrorProvider.Clear()

            ' The type comes from the lookup's "code" column, not its displayed text, and drives
            ' both Select blocks below.
            Dim result As String = cboType.Text("code")
            ' First pass: these two types compute differently for the two options, so one radio
            ' button must be chosen. If neither is chosen, the option blocks in the second pass
            ' would check nothing.
            Select Case result
                Case "W_PiecemealAcquisitionGoodwill", "W_ComputationMinorityInterest" '[Piecemeal Acquisition (Step Acquisition) Goodwill],[Computation of NCI]
                    If rbtnOptionOne.Checked = False And rbtnOptionTwo.Checked = False Then
                        ' Both buttons get the marker because the fault is the missing choice, not
                        ' either button.
                        ErrorProvider.SetError(rbtnOptionOne, clsError.resourcesError.GetString("ChooseProcessType"))
                        ErrorProvider.SetError(rbtnOptionTwo, clsError.resourcesError.GetString("ChooseProcessType"))

                        ' The page is chosen by its name, so the string must match a TabPage Name
                        ' on the form, or the marked control may stay hidden.
                        TabDetails.SelectTab("TabGoodwillResult")
                        Return False
                    End If
            End Select

            ' Second pass: each type has its own required fields, checked in the order written,
            ' and the first failure wins.
            Select Case result
                Case "W_AcquisitionGoodwill", "W_AcquisitionGoodwill_PreSubsiShares"
                    '******************************************Tab Goodwill Result****************************************
                    'Goodwill
                    If cboGoodwill.Text = "" Then
                        ' The message comes from the shared error resource set by key. Keys such
                        ' as "GW_Goodwill" and "GW_MI" are reused across several controls.
                        ErrorProvider.SetError(cboGoodwill, clsError.resourcesError.GetString("GW_Goodwill"))

                        TabDetails.SelectTab("TabGoodwillResult")
                        Return False
                    End If

                    'Result Grid
                    If dgResult.Rows.Count < 2 Then
                        ' Grid rule, repeated for each result grid: two or more rows pass without
                        ' looking at their content, and a single row passes only if its first cell
                        ' is not empty when read through IsDBStrNull. Example: Count = 1 with a
                        ' blank cell (0,0) gives the "Generate_Data" error; Count = 1 with a value
                        ' passes; Count = 3 passes.
                        If clsExtended.IsDBStrNull(dgResult.Rows(0).Cells(0).Value) = "" Then
                            ErrorProvider.SetError(dgResult, clsError.resourcesError.GetString("Generate_Data"))

                            TabDetails.SelectTab("TabGoodwillResult")
                            Return False
                        End If
                    End If


                ' Piecemeal acquisition: the Direct option needs the goodwill account, and the
                ' Indirect option needs the minority-interest-arising account instead.
                Case "W_PiecemealAcquisitionGoodwill"
                    '******************************************Tab Goodwill Result****************************************
                    If rbtnOptionOne.Checked Then                           'Direct
                        'Goodwill
                        If cboGoodwill.Text = "" Then
                            ErrorProvider.SetError(cboGoodwill, clsError.resourcesError.GetString("GW_Goodwill"))

                            TabDetails.SelectTab("TabGoodwillResult")
                            Return False
                        End If
                    End If
                    ' The first pass ensures at least one option is checked, so at least one of
                    ' these two blocks runs before the grid check.
                    If rbtnOptionTwo.Checked Then                           'Indirect
                        'Minority Interest (Indirect)
                        If cboMIArising.Text = "" Then
                            ErrorProvider.SetError(cboMIArising, clsError.resourcesError.GetString("GW_MI"))

                            TabDetails.SelectTab("TabGoodwillResult")
                            Return False
                        End If
                    End If
                    'Result Grid
                    If dgResult.Rows.Count < 2 Then
                        If clsExtended.IsDBStrNull(dgResult.Rows(0).Cells(0).Value) = "" Then
                            ErrorProvider.SetError(dgResult, clsError.resourcesError.GetString("Generate_Data"))

                            TabDetails.SelectTab("TabGoodwillResult")
                            Return False
                        End If
                    End If

                ' Associate goodwill: gf_ValidateInvComp checks the investment company lookup
                ' first and sets its own marker. No tab is switched here on its failure.
                Case "W_AssociatedGoodwill", "W_AssociatedGoodwill_PMAcq"
                    '******************************************Tab Goodwill Result****************************************
                    If gf_ValidateInvComp(ErrorProvider, cboInvComp) = False Then
                        Return False
                    End If
                    'Goodwill
                    If cboGoodwill.Text = "" Then
                        ErrorProvider.SetError(cboGoodwill, clsError.resourcesError.GetString("GW_Goodwill"))

                        TabDetails.SelectTab("TabGoodwillResult")
                        Return False
                    End If

                    'Result Grid
                    If dgResult.Rows.Count < 2 Then
                        If clsExtended.IsDBStrNull(dgResult.Rows(0).Cells(0).Value) = "" Then
                            ErrorProvider.SetError(dgResult, clsError.resourcesError.GetString("Generate_Data"))

                            TabDetails.SelectTab("TabGoodwillResult")
                            Return False
                        End If
                    End If

                ' NCI computation: Direct needs only cboMI. Indirect needs the fair-value MI
                ' account and then the goodwill account, in that order.
                Case "W_ComputationMinorityInterest" '[Computation of NCI]
                    '******************************************Tab Goodwill Result****************************************
                    If rbtnOptionOne.Checked Then                           'Direct
                        'Minority Interest (Direct)
                        If cboMI.Text = "" Then
                            ErrorProvider.SetError(cboMI, clsError.resourcesError.GetString("GW_MI"))

                            TabDetails.SelectTab("TabGoodwillResult")
                            Return False
                        End If
                    End If
                    If rbtnOptionTwo.Checked Then                           'Indirect
                        'Minority Interest (Indirect)
                        If cboMIMeasuredFairValue.Text = "" Then
                            ErrorProvider.SetError(cboMIMeasuredFairValue, clsError.resourcesError.GetString("GW_MI"))

                            TabDetails.SelectTab("TabGoodwillResult")
                            Return False
                        End If

                        'Goodwill
                        If cboGoodwill.Text = "" Then
                            ErrorProvider.SetError(cboGoodwill, clsError.resourcesError.GetString("GW_Goodwill"))

                            TabDetails.SelectTab("TabGoodwillResult")
                            Return False
                        End If
                    End If

                    'Result Grid
                    If dgResult.Rows.Count < 2 Then
                        If clsExtended.IsDBStrNull(dgResult.Rows(0).Cells(0).Value) = "" Then
                            ErrorProvider.SetError(dgResult, clsError.resourcesError.GetString("Generate_Data"))

                            TabDetails.SelectTab("TabGoodwillResult")
                            Return False
                        End If
                    End If

                ' NCI profit-and-loss uses its own lookup and grid, dgResult8, and every failure
                ' opens TabNCI rather than the goodwill result page.
                Case "W_ComputationMinorityInterestPL"
                    If cboResult5MI.Text = "" Then
                        ErrorProvider.SetError(cboResult5MI, clsError.resourcesError.GetString("GW_MI"))
                        TabDetails.SelectTab("TabNCI")
                        Return False
                    End If
                    'Result Grid
                    If dgResult8.Rows.Count < 2 Then
                        If clsExtended.IsDBStrNull(dgResult8.Rows(0).Cells(0).Value) = "" Then
                            ErrorProvider.SetError(dgResult8, clsError.resourcesError.GetString("Generate_Data"))
                            TabDetails.SelectTab("TabNCI")
                            Return False
                        End If
                    End If

                ' The four disposal types share the cboMI requirement and the main result grid.
                ' Only piecemeal disposal adds the impairment check below.
                Case "W_MinorityInterestDisposal", "W_PiecemealMinorityInterestDisposal", "W_ComputationMIPnLForPMAcqTB", "W_PiecemealMIDisposalChangeStatus" '[Minority Interest Disposal (Partial Disposal),[Piecemeal Minority Interest Disposal (Partial Disposal),[Computation of NCI PL for PM Acq TB],[Piecemeal MI Disposal with change in status (Partial Disposal)]

                    '******************************************Tab Goodwill Result****************************************
                    'Minority Interest (Direct)
                    If cboMI.Text = "" Then
                        ErrorProvider.SetError(cboMI, clsError.resourcesError.GetString("GW_MI"))

                        TabDetails.SelectTab("TabGoodwillResult")
                        Return False
                    End If

                    'For [Piecemeal Minority Interest Disposal (Partial Disposal)]
                    If result = "W_PiecemealMinorityInterestDisposal" Then
                        ' The goodwill account is required only when the impairment amount, read
                        ' from the number box text, is above zero. For example, 0 skips the check
                        ' and 150 requires it.
                        If clsExtended.IsDBNumberNull(numPMDispGoodwillImpairmentAmt.Text) > 0 Then
                            ' The shorter overload takes a single lookup, the tab control and the
                            ' page name, and sets its own marker and tab.
                            If gf_Validate(ErrorProvider, cboPMDispGoodwill, TabDetails, "TabGoodwillResult") = False Then
                                Return False
                            End If
                        End If
                    End If

                    'Result Grid
                    If dgResult.Rows.Count < 2 Then
                        If clsExtended.IsDBStrNull(dgResult.Rows(0).Cells(0).Value) = "" Then
                            ErrorProvider.SetError(dgResult, clsError.resourcesError.GetString("Generate_Data"))

                            TabDetails.SelectTab("TabGoodwillResult")
                            Return False
                        End If
                    End If

                ' Both forex reserve types need the exchange-reserve account and two generated
                ' grids, dgResult3 then dgResult4, all on TabMIEx.
                Case "W_MinorityInterestForexExchangeReserve", "W_ComputationMIExchangeReservePMAcqTB" '[Minority Interest Forex Exchange Reserve],[Computation of MI Exchange Reserve PM & Acq TB]

                    If cboMIEx.Text = "" Then
                        ErrorProvider.SetError(cboMIEx, clsError.resourcesError.GetString("GW_EX"))

                        TabDetails.SelectTab("TabMIEx")
                        Return False
                    End If

                    'Result Grid (1)
                    If dgResult3.Rows.Count < 2 Then
                        If clsExtended.IsDBStrNull(dgResult3.Rows(0).Cells(0).Value) = "" Then
                            ErrorProvider.SetError(dgResult3, clsError.resourcesError.GetString("Generate_Data"))

                            TabDetails.SelectTab("TabMIEx")
                            Return False
                        End If
                    End If

                    'Result Grid (2)
                    If dgResult4.Rows.Count < 2 Then
                        If clsExtended.IsDBStrNull(dgResult4.Rows(0).Cells(0).Value) = "" Then
                            ErrorProvider.SetError(dgResult4, clsError.resourcesError.GetString("Generate_Data"))

                            TabDetails.SelectTab("TabMIEx")
                            Return False
                        End If
                    End If

                ' Associate/JV disposal checks two accounts, then the left result grid, then the
                ' OCI aggregate code, then the OCI groups. The first three use
                ' TabPostacquisitionreserve.
                Case "W_PiecemealAssociatedDisposal" 'Piecemeal Associated / JV Disposal

                    ' Unlike the other lookups, these two texts are trimmed, so text made only of
                    ' spaces also counts as missing.
                    If cboGainLossAssociates.Text.Trim = "" Then
                        ErrorProvider.SetError(cboGainLossAssociates, clsError.resourcesError.GetString("GW_MI"))
                        TabDetails.SelectTab("TabPostacquisitionreserve")
                        Return False
                    End If

                    If cboInvestmentAssociatesJVEquity.Text.Trim = "" Then
                        ErrorProvider.SetError(cboInvestmentAssociatesJVEquity, clsError.resourcesError.GetString("GW_MI"))
                        TabDetails.SelectTab("TabPostacquisitionreserve")
                        Return False
                    End If

                    'Result Grid(Left)
                    If dgResult5.Rows.Count < 2 Then
                        If clsExtended.IsDBStrNull(dgResult5.Rows(0).Cells(0).Value) = "" Then
                            ErrorProvider.SetError(dgResult5, clsError.resourcesError.GetString("Generate_Data"))
                            TabDetails.SelectTab("TabPostacquisitionreserve")
                            Return False
                        End If
                    End If

                    ' The aggregate code lives on TabOCIItem and is compared untrimmed.
                    If txtOCIAggregateCode.Text = "" Then
                        ErrorProvider.SetError(txtOCIAggregateCode, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                        TabDetails.SelectTab("TabOCIItem")
                        Return False
                    End If

                    ' The OCI check receives three groups: write-off, reserve and other goodwill,
                    ' each with amount, tax, account and OCI sub lookup, along with the tab
                    ' control. Its result decides the outcome for this type.
                    If gf_ValidateOCICommon(ErrorProvider, numWriteOff, numWriteOffTax, cboWriteOff, TabDetails, cboWriteOffOCISub, numReserve, numReserveTax, cboReserve, cboReserveOCISub, numOtherGoodwill, numOtherGoodwillTax, cboOtherGoodwill, cboOtherGoodwillOCISub) = False Then
                        Return False
                    End If

            End Select

            ' Reached when every check for the type passed, or when the type had no case.
            Return True

        Catch ex As Exception
            ' The handler is called with True, and returning False makes the caller treat an
            ' unexpected failure like invalid input.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

#End Region

End Class
