' Handles the Save and New toolbar action for the inventory transfer setup form. It runs a fixed
' chain of validations on the shared business object pclsMInvTranSetupMain, saves the record, then
' clears and reinitialises the form for the next entry. Before the last validation it works out
' the unrealised profit balance and the manual-amount flag from the form's adjustment, disposal
' and useful-life tables. After a successful save it checks those tables for periods later than
' the current one and shows a notice listing them. Form-level state such as sFinCode,
' blnTransactionSave and the dt tables is read here and reset after saving.
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended

Imports System.Threading

Partial Public Class M_InvTranSetup_Main
    Inherits bsForm

#Region "Handle Tool Bar"


    ''' <summary>
    ''' Each validation runs only if the one before it returned True, so the order below is also the
    ''' order in which problems are found. Any False result ends the handler with the form left as
    ''' it is. Nothing is saved unless every check passes.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        ' Filled by ps_GetUnrealProfValidatedData and then passed to gf_ValidateEachLastPeriodAmt,
        ' so it must be computed after SaveGenerateValidate and before that check.
        Dim numUnrealProf As Double
        Dim blnManualAmt As Boolean
        Try
            With pclsMInvTranSetupMain

                ' Passing True to the security check comes first, so a user without rights never
                ' reaches field validation.
                If .gf_ValidateUserSecurities(True) = True Then

                    If .gf_Validate(ErrorProvider:=ErrorProvider, txtCode:=txtCode, txtDesc:=txtDesc, sFinCode:=sFinCode, _
                                                cboPeriod:=cboPeriod, cboSellingEntity:=cboSellingEntity, cboBuyingEntity:=cboBuyingEntity, _
                                                rbtnInvToPPE:=rbtnInvToPPE, cboSales:=cboSales, cboPurchaseOriCost:=cboPurchaseOriCost, cboOriAccDepn:=cboOriAccDepn, _
                                                cboUnrealProf:=cboUnrealProf, txtUnrealProf:=txtUnrealProf, cboTaxRateCategory:=cboTaxRateCategory, cboDeferTax:=cboDeferTax, _
                                                cboTaxExp:=cboTaxExp, cboDepn:=cboDepn, cboAccDepn:=cboAccDepn, txtTotalDebit:=txtTotalDebit, txtTotalCredit:=txtTotalCredit, _
                                                txtVariance:=txtVariance, txtRemainUsefulLife:=txtRemainUsefulLife, tabAdvanceInterco:=tabAdvanceInterco, _
                                                cboInvestingCo:=cboInvestingCo, cboTaxExpRealisation:=cboTaxExpRealisation, blnTransactionSave:=blnTransactionSave, cboRevisePeriod:=cboRevisePeriod) = True Then

                        If .gf_ValidateUsefulLife(ErrorProvider:=ErrorProvider, sFinCode:=sFinCode, iPeriodLapsed:=iPeriodLapsed, iRemainUsefulLife:=iRemainUsefulLife, _
                                                        txtRemainUsefulLife:=txtRemainUsefulLife, tabAdvanceInterco:=tabAdvanceInterco, cboRevisePeriod:=cboRevisePeriod, _
                                                        txtExistUsefulLife:=txtExistUsefulLife, txtRevisedUsefulLife:=txtRevisedUsefulLife, _
                                                        blnTransactionSave:=blnTransactionSave, chkInfiniteUsefulLife:=chkInfiniteUsefulLife) = True Then


                            If .gf_ValidateAmortizeSchedule(sFinCode:=sFinCode, ErrorProvider:=ErrorProvider, txtOpening:=txtOpening, tabAdvanceInterco:=tabAdvanceInterco, _
                                                             txtAmoPerPeriod:=txtAmoPerPeriod, txtAmoLastPeriod:=txtAmoLastPeriod, blnTransactionSave:=blnTransactionSave, _
                                                             blnSaveRecord:=True, chkInfiniteUsefulLife:=chkInfiniteUsefulLife) = True Then

                                If .gf_ValidateUsefulLifeDisp(ErrorProvider:=ErrorProvider, dtDispAdjMain:=dtDispAdjMain, dtDispSchedule:=dtDispSchedule, iPeriodLapsed:=iPeriodLapsed, iRemainUsefulLife:=iRemainUsefulLife, _
                                                            sFinCode:=sFinCode, txtRemainUsefulLife:=txtRemainUsefulLife, tabAdvanceInterco:=tabAdvanceInterco, _
                                                            blnTransactionSave:=blnTransactionSave, txtExistUsefulLife:=txtExistUsefulLife, txtRevisedUsefulLife:=txtRevisedUsefulLife, cboRevisePeriod:=cboRevisePeriod, _
                                                            chkInfiniteUsefulLife:=chkInfiniteUsefulLife) = True Then

                                    ' An early exit here is harmless because the cursor and splash
                                    ' thread have not been touched yet.
                                    If .SaveGenerateValidate(blnSaveGenerateValidate:=blnSaveGenerateValidate, blnTransactionSave:=blnTransactionSave, sFinCode:=sFinCode, btnGenerate:=btnGenerate, _
                                                             btnEditAmo:=btnEditAmo, ErrorProvider:=ErrorProvider, chkInfiniteUsefulLife:=chkInfiniteUsefulLife, tabAdvanceInterco:=tabAdvanceInterco) <> True Then
                                        Exit Sub
                                    End If

                                    ' Assigning Nothing to a Double gives 0. Together with the
                                    ' False below, this means a new record (empty sFinCode)
                                    ' reaches the period check with only the opening amount and a
                                    ' non-manual flag.
                                    numUnrealProf = Nothing
                                    blnManualAmt = False

                                    ps_GetUnrealProfValidatedData(numUnrealProf:=numUnrealProf, blnManualAmt:=blnManualAmt)

                                    If .gf_ValidateEachLastPeriodAmt(ErrorProvider:=ErrorProvider, sFinCode:=sFinCode, blnSaveEvent:=True, txtOpening:=txtOpening, _
                                                               iPeriodLapsed:=iPeriodLapsed, iRemainUsefulLife:=iRemainUsefulLife, txtRemainUsefulLife:=txtRemainUsefulLife, _
                                                               tabAdvanceInterco:=tabAdvanceInterco, cboRevisePeriod:=cboRevisePeriod, txtExistUsefulLife:=txtExistUsefulLife, _
                                                               txtRevisedUsefulLife:=txtRevisedUsefulLife, blnTransactionSave:=blnTransactionSave, _
                                                               txtPerPeriod:=txtAmoPerPeriod, txtLastPeriod:=txtAmoLastPeriod, chkManualAmt:=chkManualAmt, iLatestChangeEachPeriodAmt:=iLatestChangeEachPeriodAmt, _
                                                               iLatestChangeLastPeriodAmt:=iLatestChangeLastPeriodAmt, numUnrealProf:=numUnrealProf, btnEditAmo:=btnEditAmo, blnGenerateAmortized:=blnGenerateAmortized, chkInfiniteUsefulLife:=chkInfiniteUsefulLife, _
                                                               blnManualAmt:=blnManualAmt) = True Then

                                        ' From here to the cursor reset, the wait cursor and
                                        ' splash thread cover only the save and form
                                        ' reinitialisation.
                                        Me.Cursor = Cursors.WaitCursor

                                        Dim l_SplashThread As Thread = Nothing
                                        ' BackgroundProcessBar runs on its own thread so the
                                        ' progress display stays live while the save blocks the UI
                                        ' thread. IsBackground lets the process end even if that
                                        ' thread is still running.
                                        l_SplashThread = New Thread(New ThreadStart(AddressOf GlobalModule.BackgroundProcessBar))
                                        l_SplashThread.Priority = ThreadPriority.Highest
                                        l_SplashThread.IsBackground = True
                                        l_SplashThread.Start()

                                        If .gf_SaveRecord(sFinCode:=sFinCode, dgvJournalEntry:=dgvJournalEntry, cboSellingEntity:=cboSellingEntity, cboBuyingEntity:=cboBuyingEntity, cboPeriod:=cboPeriod, _
                                                           txtCode:=txtCode, txtDesc:=txtDesc, rbtnInvToPPE:=rbtnInvToPPE, cboSales:=cboSales, txtSalesDisposalProceed:=txtSalesDisposalProceed, _
                                                           cboPurchaseOriCost:=cboPurchaseOriCost, txtPurchaseOriCost:=txtPurchaseOriCost, cboOriAccDepn:=cboOriAccDepn, txtOriAccDepn:=txtOriAccDepn, _
                                                            cboUnrealProf:=cboUnrealProf, txtUnrealProf:=txtUnrealProf, cboTaxRateCategory:=cboTaxRateCategory, txtTaxRateCategory:=txtTaxRateCategory, _
                                                           cboDeferTax:=cboDeferTax, txtDeferTax:=txtDeferTax, cboTaxExp:=cboTaxExp, cboDepn:=cboDepn, cboAccDepn:=cboAccDepn, iLatestChangeEachPeriodAmt:=iLatestChangeEachPeriodAmt, _
                                                           iLatestChangeLastPeriodAmt:=iLatestChangeLastPeriodAmt, txtOpening:=txtOpening, ErrorProvider:=ErrorProvider, chkHistoricalRecord:=chkHistoricalRecord, _
                                                           dsAmortize:=dsAmortize, dtUsefulLife:=dtUsefulLife, blnTransactionSave:=blnTransactionSave, numUnrealProfOpeningBal:=numUnrealProfOpeningBal, _
                                                           dtEditAdjMain:=dtEditAdjMain, dtEditAdjDetail:=dtEditAdjDetail, cboRevisePeriod:=cboRevisePeriod, txtAmoLastPeriod:=txtAmoLastPeriod, _
                                                           txtAmoPerPeriod:=txtAmoPerPeriod, txtOpeningDeferTax:=txtOpeningDeferTax, numDTAOpeningBal:=numDTAOpeningBal, cboInvestingCo:=cboInvestingCo, sFormName:=Me.Name, chkInfiniteUsefulLife:=chkInfiniteUsefulLife, cboTaxExpRealisation:=cboTaxExpRealisation, dtDispAdjMain:=dtDispAdjMain, dtDispAdjDetail:=dtDispAdjDetail) = True Then

                                            ' Called only after gf_SaveRecord succeeds and before
                                            ' the form is cleared, because it reads dtEditAdjMain,
                                            ' dtUsefulLife and dtDispAdjMain, which the
                                            ' reinitialisation below repopulates.
                                            ps_SaveDetail()

                                            .gf_ClearForm(Me)
                                            ClearForm()
                                            ' blnLoadForm stays True while the form is cleared and
                                            ' reinitialised and is set back to False further down.
                                            ' The Catch block also resets it, so it does not stay
                                            ' set after an error.
                                            blnLoadForm = True

                                            .gf_IntializeForm(dgvSummary:=dgvSummary, dgvJournalEntry:=dgvJournalEntry, dgvAmoSchedule:=dgvAmoSchedule, cboPeriod:=cboPeriod, cboSellingEntity:=cboSellingEntity, cboBuyingEntity:=cboBuyingEntity, _
                                                              cboRevisedPeriod:=cboRevisePeriod, cboRevisedYear:=cboReviseYear, cboYearFilter:=cboYearFilter, btnNextYear:=btnNextYear, btnPrevYear:=btnPrevYear, btnFirstYear:=btnFirstYear, _
                                                              btnLastYear:=btnLastYear, dtUsefulLife:=dtUsefulLife, dtEditAdjMain:=dtEditAdjMain, dtEditAdjDetail:=dtEditAdjDetail, cboInvestingCo:=cboInvestingCo, cboYear:=cboYear, sFormName:=Me.Name, dgvDispSchedule:=dgvDispSchedule, _
                                                              cboDispYearFilter:=cboDispYearFilter, btnDispNextYear:=btnDispNextYear, btnDispPrevYear:=btnDispPrevYear, btnDispFirstYear:=btnDispFirstYear, btnDispLastYear:=btnDispLastYear, dtDispAdjMain:=dtDispAdjMain, _
                                                              dtDispAdjDetail:=dtDispAdjDetail, dtDispSchedule:=dtDispSchedule)

                                            ' Returns the user to the details tab with the code
                                            ' box focused, ready for the next record.
                                            tabInfomation.SelectTab("tabpDetails")
                                            clearTabControlData()

                                            'hide or show "Add, Delete" buttons based on selection
                                            ps_rbtnCheckedChanged_Details(True)

                                            txtCode.Focus()

                                            ' Clears every dirty and generate flag so the fresh
                                            ' form does not count as changed and the Generate
                                            ' button is offered again instead of Edit.
                                            iDeleteDirty = False
                                            mblnDirty = clsData.Modified.No
                                            btnEditAmo.Visible = False
                                            btnEditUP.Visible = False
                                            btnGenerate.Visible = True
                                            blnDetailDirty = False
                                            blnLoadForm = False
                                            blnSaveGenerateValidate = False
                                            mblnDirty = clsData.Modified.No

                                        End If

                                        ' Runs whether or not the save succeeded, so the splash
                                        ' circle and wait cursor are always turned off once the
                                        ' splash thread has started.
                                        Me.Cursor = Cursors.Default
                                        Application.DoEvents()
                                        SplashFrom.LoadingCircle1.Active = False
                                        Application.DoEvents()

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            ' Repeats the cleanup for the error path. SplashFrom is checked for Nothing because
            ' the error may happen before the splash thread has created it.
            blnLoadForm = False
            Me.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            Application.DoEvents()
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns, through the ByRef parameters, the unrealised profit balance and the
    ''' manual-each-period flag for the latest useful-life entry. Both are read only when an
    ''' existing record (non-empty sFinCode) is being edited and blnTransactionSave is False.
    ''' Otherwise the balance is just the opening amount and blnManualAmt keeps the value the caller
    ''' passed in.
    ''' </summary>
    Private Sub ps_GetUnrealProfValidatedData(ByRef numUnrealProf As Double, ByRef blnManualAmt As Boolean)
        Dim numUnrealProfOpening As Double = Nothing
        Dim numUnrealProfMutation As Double = Nothing
        Dim numUnrealProfRealised As Double = Nothing
        numUnrealProfOpening = clsExtended.IsDBNumberNull(CType(txtOpening, TextBox).Text)
        If sFinCode <> "" Then
            If blnTransactionSave = False Then
                With dtEditAdjMain
                    If .Rows.Count > 0 Then
                        ' Only the first row matching the revised period is used for the mutation
                        ' amount. If no row matches, the mutation stays 0.
                        Dim drUnrealProf() As DataRow = .Select("Fin_Period_Code = '" & cboRevisePeriod.Text("Fin_Period_Code") & "'")
                        If drUnrealProf.Length > 0 Then numUnrealProfMutation = clsExtended.IsDBNumberNull(drUnrealProf(0)("UnrealProfAmt"))
                    End If
                End With
                With dtDispAdjMain
                    If .Rows.Count > 0 Then
                        ' The realised amount comes from the disposal adjustments for the same
                        ' revised period, again from the first matching row only.
                        Dim drUnrealProf() As DataRow = .Select("Fin_Period_Code = '" & cboRevisePeriod.Text("Fin_Period_Code") & "'")
                        If drUnrealProf.Length > 0 Then numUnrealProfRealised = clsExtended.IsDBNumberNull(drUnrealProf(0)("RealisedURPAmt"))
                    End If
                End With
            End If
        End If
        ' Worked example: opening 1000, mutation 200, realised 50 gives 1000 + 200 - 50 = 1150.
        ' For a new record this reduces to the opening amount.
        numUnrealProf = numUnrealProfOpening + numUnrealProfMutation - numUnrealProfRealised

        If sFinCode <> "" Then
            If blnTransactionSave = False Then
                Dim strAmoPeriodCode As String
                strAmoPeriodCode = ""
                Dim drUsefulLife() As DataRow
                ' Takes the useful-life rows whose period code is at or before the current period,
                ' then the loop keeps the one whose code is largest when converted to a number.
                ' For example, codes 9 and 10 leave strAmoPeriodCode as 10.
                drUsefulLife = dtUsefulLife.Select("Fin_Period_Code <= '" & pclsMInvTranSetupMain.sFinCurrentPeriodCode & "'")
                If drUsefulLife.Length > 0 Then
                    Dim i As Integer
                    For i = 0 To drUsefulLife.Length - 1
                        If i = 0 Then
                            strAmoPeriodCode = drUsefulLife(i)("Fin_Period_Code")
                        ElseIf clsExtended.IsDBNumberNothing(drUsefulLife(i)("Fin_Period_Code")) > clsExtended.IsDBNumberNothing(strAmoPeriodCode) Then
                            strAmoPeriodCode = drUsefulLife(i)("Fin_Period_Code")
                        End If
                    Next
                End If

                ' Looks up the row for the chosen period to read its manual flag. When no row
                ' qualified, strAmoPeriodCode is still empty, and blnManualAmt is changed only if
                ' a row with that code exists.
                drUsefulLife = dtUsefulLife.Select("Fin_Period_Code = '" & strAmoPeriodCode & "'")
                If drUsefulLife.Length > 0 Then
                    blnManualAmt = drUsefulLife(0)("ManualEachPeriod")
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Refer to Inv Fair Valuation for UP - It doesn't calculate UP/URP
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ps_SaveDetail()
        ' Builds a comma-separated list of period codes later than the current period from all
        ' three tables, then shows the matching fiscal years and periods in a notice. Any
        ' exception raised here is caught and not passed on, so the save that has already happened
        ' stands.
        Dim i As Integer
        Try
            ' The notice is only relevant when an amortisation schedule was generated in this
            ' session.
            If blnGenerateAmortized = True Then


                Dim strFinPeriodCode As String = ""
                Dim strCurrentPeriodFinanCode As String = "0"
                Dim dsCal As New DataSet
                strCurrentPeriodFinanCode = pclsMInvTranSetupMain.sFinCurrentPeriodCode
                If dtEditAdjMain.Rows.Count > 0 Or dtUsefulLife.Rows.Count > 0 Or dtDispAdjMain.Rows.Count > 0 Then
                    ' The same "later than current period" filter is applied to all three tables.
                    ' Their codes are concatenated, so a period present in more than one table
                    ' appears more than once in the IN list.
                    Dim drEditMain() As DataRow = dtEditAdjMain.Select("Fin_Period_Code > '" & strCurrentPeriodFinanCode & "'")
                    Dim drUsefulLife() As DataRow = dtUsefulLife.Select("Fin_Period_Code > '" & strCurrentPeriodFinanCode & "'")
                    Dim drDispAdjMain() As DataRow = dtDispAdjMain.Select("Fin_Period_Code > '" & strCurrentPeriodFinanCode & "'")

                    If drEditMain.Length > 0 Then
                        For i = 0 To drEditMain.Length - 1
                            strFinPeriodCode = strFinPeriodCode & drEditMain(i)("Fin_Period_Code") & ","
                        Next
                    End If

                    If drUsefulLife.Length > 0 Then
                        For i = 0 To drUsefulLife.Length - 1
                            strFinPeriodCode = strFinPeriodCode & drUsefulLife(i)("Fin_Period_Code") & ","
                        Next
                    End If

                    If drDispAdjMain.Length > 0 Then
                        For i = 0 To drDispAdjMain.Length - 1
                            strFinPeriodCode = strFinPeriodCode & drDispAdjMain(i)("Fin_Period_Code") & ","
                        Next
                    End If

                    If drEditMain.Length > 0 Or drUsefulLife.Length > 0 Or drDispAdjMain.Length > 0 Then
                        ' The trailing comma left by the loops is closed with 0. For example,
                        ' codes 12 and 15 become "12,15,0", which keeps the IN clause
                        ' syntactically valid.
                        strFinPeriodCode = strFinPeriodCode & "0"
                        ' The group id is quoted by doubling any single quotes. ORDER BY StartDate
                        ' lists the periods in calendar order, matching the order the user is
                        ' asked to log in.
                        Dim strSQL As String = "SELECT FiscalYear, FiscalPeriod FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                            "WHERE A.GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' AND Fin_Period_Code IN (" & strFinPeriodCode & ") ORDER BY A.StartDate"
                        dsCal = clsConnection.gf_ExecuteDataset(strSQL)
                        With dsCal
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        Dim strPeriod As String = "System detects that amendment of unrealised profit in the following periods:"
                                        For i = 0 To .Rows.Count - 1
                                            ' At most the first five periods are listed. For
                                            ' example, with seven matching periods only the
                                            ' earliest five appear in the message.
                                            If i < 5 Then
                                                strPeriod = strPeriod & vbNewLine & "  - Financial Year " & .Rows(i)("FiscalYear") & " Period : " & .Rows(i)("FiscalPeriod")
                                            End If
                                        Next
                                        strPeriod = strPeriod & vbNewLine & "Please log in the above period as per above sequence to update amortisation schedule."
                                        ' The notice is shown as information with an OK button
                                        ' through the shared error handler, not raised as an
                                        ' error.
                                        gclsError.gf_ErrorHandler(strPeriod, MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                                    End If
                                End With
                            End If
                        End With
                    End If

                End If


            End If
        Catch ex As Exception
        End Try

    End Sub

#End Region

End Class
