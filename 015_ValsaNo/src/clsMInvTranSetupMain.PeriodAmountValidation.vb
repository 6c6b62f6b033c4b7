' Validates an amortisation setup entered on a form: the opening amount, the useful life, the
' per-period and last-period amounts, and whether any disposal falls within the useful life. The
' public entry points run the opening-amount and useful-life checks first, then hand off to the
' private period-amount checks, which compare the schedule total with the remaining unrealised
' profit. The rounded schedule comes from gs_ComputeEachPeriodAmtTable. A failed check sets an
' ErrorProvider message on the control at fault, usually switches to the "TabAmortiseSetup" tab
' and returns False. All controls and amounts arrive as parameters, so the class keeps no state of
' its own here.
Imports System.Text
Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports FMergeBusiness.clsMInvTransaction

Imports System.Data
Imports System.Windows.Forms

Partial Public Class clsMInvTranSetupMain
    Inherits FMergeBusiness.clsData

#Region "Advance Analysis"

    ''' <summary>
    ''' Returns False and flags txtObj with the "DefineData" message when its text equals zero. The
    ''' text is converted to a number by VB's implicit conversion, so text that does not convert
    ''' raises an exception, which the Catch turns into False.
    ''' </summary>
    Private Function gf_ValidateAmortizeScheduleDetail(ByRef ErrorProvider As ErrorProvider, _
      ByRef txtObj As FMerge_NumberBox) As Boolean
        Dim blnTextBoxContainValue As Boolean

        Try
            ErrorProvider.Clear()

            blnTextBoxContainValue = True
            If txtObj.Text = 0 Then
                ErrorProvider.SetError(txtObj, resourcesError.GetString("DefineData"))
                blnTextBoxContainValue = False
                ' Exit Try jumps past the Catch with the flag already False, so the final Return
                ' reports the failure.
                Exit Try
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

        Return blnTextBoxContainValue
    End Function

    ''' <summary>
    ''' Checks a setup where only the per-period amount has been typed: the opening amount, then the
    ''' useful life, then (for a finite life) that the first N−1 periods do not exceed the opening
    ''' amount. Each step runs only if the one before passed.
    ''' </summary>
    Public Function gf_ValidateEachPeriodAmt(ByRef ErrorProvider As ErrorProvider, _
      ByRef txtOpening As FMerge_NumberBox, ByRef sFinCode As String, ByRef iTotalUsefuleLife As Integer, _
      ByRef iPeriodLapsed As Integer, ByRef iRemainUsefulLife As Integer, _
      ByRef txtRemainUsefulLife As FMerge_NumberBox, _
      ByRef tabAdvanceInterco As TabControl, ByRef cboRevisePeriod As FMerge_LookUp, _
      ByRef txtExistUsefulLife As FMerge_NumberBox, ByRef txtRevisedUsefulLife As FMerge_NumberBox, _
      ByRef blnTransactionSave As Boolean, ByRef txtPerPeriod As FMerge_NumberBox, _
      ByRef txtLastPeriod As FMerge_NumberBox, ByRef chkManualAmt As CheckBox, _
      ByRef iLatestChangeEachPeriodAmt As Integer, ByRef iLatestChangeLastPeriodAmt As Integer, _
      ByRef blnSaveEvent As Boolean, ByRef chkInfiniteUsefulLife As CheckBox) As Boolean

        Dim blnError As Boolean
        Try
            ErrorProvider.Clear()

            ' Despite its name, blnError is the success flag: True means every check passed, and
            ' the caller receives it as is.
            blnError = True

            If gf_ValidateOpeningAmt(ErrorProvider, txtOpening, tabAdvanceInterco) = False Then
                blnError = False
                Exit Try
            End If

            If gf_ValidateUsefulLife(ErrorProvider, sFinCode, iPeriodLapsed, _
                                     iRemainUsefulLife, txtRemainUsefulLife, tabAdvanceInterco, _
                                     cboRevisePeriod, txtExistUsefulLife, txtRevisedUsefulLife, _
                                     blnTransactionSave, chkInfiniteUsefulLife) = False Then
                blnError = False
                Exit Try
            End If

            ' An infinite useful life has no schedule, so only the opening and useful-life checks
            ' decide the result.
            If chkInfiniteUsefulLife.Checked = False Then

                ' The opening amount serves as the remaining unrealised profit. blnEachOnly True
                ' selects the upper-bound test instead of the exact-total test.
                If Not gf_ValidateEachLastPeriodAmt(ErrorProvider, True, iRemainUsefulLife, _
                    txtPerPeriod, IsDBNumberNull(txtOpening.Text), txtLastPeriod, chkManualAmt, _
                    iLatestChangeEachPeriodAmt, iLatestChangeLastPeriodAmt, blnSaveEvent, _
                    chkInfiniteUsefulLife, tabAdvanceInterco) Then

                    blnError = False
                    Exit Try
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

        Return blnError
    End Function

    'Validates the each and last period amounts once the useful life has been validated
    Private Function gf_ValidateEachLastPeriodAmt(ByRef ErrorProvider As ErrorProvider, _
      ByRef blnEachOnly As Boolean, ByRef iRemainUsefulLife As Integer, _
      ByRef txtPerPeriod As FMerge_NumberBox, ByRef numRemainUnrealProf As Double, _
      ByRef txtLastPeriod As FMerge_NumberBox, ByRef chkManualAmt As CheckBox, _
      ByRef iLatestChangeEachPeriodAmt As Integer, ByRef iLatestChangeLastPeriodAmt As Integer, _
      ByRef blnSaveEvent As Boolean, ByRef chkInfiniteUsefulLife As CheckBox, _
      Optional ByRef tabAdvanceInterco As TabControl = Nothing) As Boolean

        ' Never set False. Each failure returns False directly, so reaching the end means every
        ' test passed.
        Dim blnValidate_EachLastPeriodAmt As Boolean
        'to validate between user change remain unrealized profit and company's
        'calculation of the remain unrealized profit
        Dim dblEachPeriodAmt, dblEachPeriodRemain, dblComputedEachPeriodAmt As Double
        Dim dtCompEachPeriodAmt As DataTable
        Try
            ' Clearing here discards no earlier message, because each caller in this file reaches
            ' this method only after its own earlier checks have passed.
            ErrorProvider.Clear()

            blnValidate_EachLastPeriodAmt = True
            dblEachPeriodAmt = 0
            dblEachPeriodRemain = 0

            If chkInfiniteUsefulLife.Checked = False Then

                If blnEachOnly = True Then
                    ' Upper-bound test: the per-period amount times (remaining life − 1) must not
                    ' exceed the remaining profit in magnitude, since the last period takes the
                    ' rest. With per-period 400, life 3 and profit 1000, 800 ≤ 1000 passes.
                    ' Per-period 600 gives 1200 and fails. Abs lets negative amounts be tested the
                    ' same way.
                    dblEachPeriodAmt = IsDBNumberNull(txtPerPeriod.Text) * (iRemainUsefulLife - 1)
                    dblEachPeriodRemain = numRemainUnrealProf

                    If Math.Abs(dblEachPeriodAmt) > Math.Abs(dblEachPeriodRemain) Then

                        ErrorProvider.SetError(txtPerPeriod, resourcesError.GetString("ErrEachPeriod"))
                        ErrorProvider.SetError(txtLastPeriod, resourcesError.GetString("ErrEachPeriod"))

                        If Not tabAdvanceInterco Is Nothing Then _
                            tabAdvanceInterco.SelectTab("TabAmortiseSetup")

                        Return False
                    End If

                Else
                    ' Exact-total test. With manual amounts the total is the per-period amount
                    ' times (N−1) plus the last-period amount.
                    If chkManualAmt.Checked = True Then

                        ' On a save event the caller's latest stored amounts are used. Otherwise
                        ' the text boxes are read through IsDBStrNull.
                        If blnSaveEvent Then
                            dblEachPeriodAmt = iLatestChangeEachPeriodAmt * (iRemainUsefulLife - 1) + _
                                    iLatestChangeLastPeriodAmt

                        Else
                            dblEachPeriodAmt = (IsDBStrNull(txtPerPeriod.Text)) * (iRemainUsefulLife - 1) + _
                                IsDBStrNull(txtLastPeriod.Text)
                        End If
                    Else
                        'to validate between user change remain unrealized profit and company's
                        'calculation of the remain unrealized profit
                        dblComputedEachPeriodAmt = 0
                        ' For an Integer, Nothing is 0. The computed schedule is therefore used
                        ' only when the latest per-period amount is non-zero. Otherwise the
                        ' computed part stays 0 and the total is just the last-period amount.
                        If iLatestChangeEachPeriodAmt <> Nothing Then
                            dtCompEachPeriodAmt = New DataTable
                            ' A new table is passed because gs_ComputeEachPeriodAmtTable adds its
                            ' columns, and adding them to the same table twice would throw.
                            gs_ComputeEachPeriodAmtTable(dtCompEachPeriodAmt, iRemainUsefulLife, numRemainUnrealProf)
                            If dtCompEachPeriodAmt.Rows.Count > 0 Then _
                                dblComputedEachPeriodAmt = dtCompEachPeriodAmt.Compute("SUM(AmortisedAmt)", "")
                        End If

                        If blnSaveEvent Then
                            ' On save, a non-zero last-period box wins. A zero box falls back to
                            ' the latest stored last-period amount.
                            If IsDBStrNull(txtLastPeriod.Text) <> 0 Then
                                dblEachPeriodAmt = dblComputedEachPeriodAmt + IsDBStrNull(txtLastPeriod.Text)
                            Else
                                dblEachPeriodAmt = dblComputedEachPeriodAmt + iLatestChangeLastPeriodAmt
                            End If
                        Else
                            dblEachPeriodAmt = dblComputedEachPeriodAmt + IsDBStrNull(txtLastPeriod.Text)
                        End If
                    End If

                    ' Exact equality is required. With profit 1000 and life 3, the computed
                    ' periods are 333 + 334 = 667, so the last period must be 333. A value of 332
                    ' fails.
                    If dblEachPeriodAmt <> numRemainUnrealProf Then

                        ErrorProvider.SetError(txtPerPeriod, resourcesError.GetString("ErrEachLastPeriod"))
                        ErrorProvider.SetError(txtLastPeriod, resourcesError.GetString("ErrEachLastPeriod"))

                        'Alert user to generate the amortization
                        If Not tabAdvanceInterco Is Nothing Then _
                            tabAdvanceInterco.SelectTab("TabAmortiseSetup")
                        Return False
                    End If
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

        Return blnValidate_EachLastPeriodAmt

    End Function

    ''' <summary>
    ''' Adds RowNo and AmortisedAmt columns and fills one row for each period 1 to N−1. Each amount
    ''' is the difference of two consecutive rounded cumulative shares, so rounding never
    ''' accumulates and the rows sum to Round(P×(N−1)/N). A life of 1 or less adds no rows.
    ''' </summary>
    Public Sub gs_ComputeEachPeriodAmtTable(ByRef dtEachPeriodAmt As DataTable, _
    ByRef iRemainUsefulLife As Integer, ByRef numRemainUnrealProf As Double)

        Dim drEach As DataRow
        Dim dblEachPeriodAmt As Double
        Dim i_ As Integer

        With dtEachPeriodAmt
            With .Columns
                .Add("RowNo", Type.GetType("System.Int32"))
                .Add("AmortisedAmt", Type.GetType("System.Double"))
            End With
        End With

        dblEachPeriodAmt = Nothing

        For i_ = 1 To iRemainUsefulLife - 1

            drEach = dtEachPeriodAmt.NewRow
            drEach("RowNo") = i_
            dblEachPeriodAmt = Nothing
            ' With P = 1000 and N = 3, period 1 is Round(333.33) − Round(0) = 333 and period 2 is
            ' Round(666.67) − 333 = 334. Math.Round with zero digits rounds exact midpoints to the
            ' even integer.
            dblEachPeriodAmt = Math.Round(numRemainUnrealProf * i_ _
                                               / iRemainUsefulLife, 0) _
                                - Math.Round(numRemainUnrealProf _
                                * (i_ - 1) / iRemainUsefulLife, 0)
            drEach("AmortisedAmt") = dblEachPeriodAmt
            dtEachPeriodAmt.Rows.Add(drEach)
        Next

    End Sub

    ''' <summary>
    ''' Full check used when saving or generating. It runs the opening amount (skipped on a save
    ''' event) and the useful life, then the amount totals. New records (empty sFinCode) and
    ''' transaction saves use the text-box based exact-total test. Existing records use the stored
    ''' latest amounts against numUnrealProf, unless the schedule was just generated, in which case
    ''' no amount test runs.
    ''' </summary>
    Public Function gf_ValidateEachLastPeriodAmt(ByRef ErrorProvider As ErrorProvider, _
      ByRef sFinCode As String, ByRef blnSaveEvent As Boolean, _
          ByRef txtOpening As FMerge_NumberBox, ByRef iPeriodLapsed As Integer, _
          ByRef iRemainUsefulLife As Integer, ByRef txtRemainUsefulLife As FMerge_NumberBox, _
          ByRef tabAdvanceInterco As TabControl, ByRef cboRevisePeriod As FMerge_LookUp, _
          ByRef txtExistUsefulLife As FMerge_NumberBox, ByRef txtRevisedUsefulLife As FMerge_NumberBox, _
          ByRef blnTransactionSave As Boolean, ByRef txtPerPeriod As FMerge_NumberBox, _
          ByRef txtLastPeriod As FMerge_NumberBox, ByRef chkManualAmt As CheckBox, _
          ByRef iLatestChangeEachPeriodAmt As Integer, ByRef iLatestChangeLastPeriodAmt As Integer, _
          ByRef numUnrealProf As Double, ByRef btnEditAmo As Button, _
          ByRef blnGenerateAmortized As Boolean, ByRef blnManualAmt As Boolean, _
          ByRef chkInfiniteUsefulLife As CheckBox) As Boolean

        Try
            ErrorProvider.Clear()

            If Not blnSaveEvent Then

                If gf_ValidateOpeningAmt(ErrorProvider, txtOpening, tabAdvanceInterco) = False Then _
                Return False

            End If
            If gf_ValidateUsefulLife(ErrorProvider, sFinCode, iPeriodLapsed, _
                     iRemainUsefulLife, txtRemainUsefulLife, tabAdvanceInterco, _
                     cboRevisePeriod, txtExistUsefulLife, txtRevisedUsefulLife, _
                     blnTransactionSave, chkInfiniteUsefulLife) = False Then Return False

            With Me

                ' Both operands of Or are evaluated. Either a new record or a transaction save
                ' selects the twelve-argument overload with blnEachOnly False.
                If sFinCode = "" Or blnTransactionSave Then
                    If .gf_ValidateEachLastPeriodAmt(ErrorProvider, False, iRemainUsefulLife, txtPerPeriod, _
                            IsDBNumberNull(txtOpening.Text), txtLastPeriod, chkManualAmt, _
                            iLatestChangeEachPeriodAmt, iLatestChangeLastPeriodAmt, blnSaveEvent, chkInfiniteUsefulLife, tabAdvanceInterco) = False Then Return False

                Else
                    If blnGenerateAmortized = False Then
                        ' The nine-argument call resolves to the overload taking blnManualAmt
                        ' first. Its error points the user to the Edit Amortisation button rather
                        ' than the amount boxes.
                        If .gf_ValidateEachLastPeriodAmt(blnManualAmt, iRemainUsefulLife, numUnrealProf, _
                                iLatestChangeEachPeriodAmt, iLatestChangeLastPeriodAmt, ErrorProvider, _
                                        btnEditAmo, tabAdvanceInterco, chkInfiniteUsefulLife) = False Then Return False
                    End If
                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

        Return True

    End Function

    'Return false while the computed each period and last period amount <> numRemainUnrealProf

    Private Function gf_ValidateEachLastPeriodAmt(ByRef blnManualAmt As Boolean, ByRef iRemainUsefulLife As Integer, ByRef numRemainUnrealProf As Double, _
           ByRef iLatestChangeEachPeriodAmt As Double, ByRef iLatestChangeLastPeriodAmt As Double, ByRef ErrorProvider As ErrorProvider, _
           ByRef btnEditAmo As Button, ByRef tabAdvanceInterco As TabControl, ByRef chkInfiniteUsefulLife As CheckBox) As Boolean

        ' Totals the stored amounts of an existing record. Manual amounts use latest per-period ×
        ' (N−1) + latest last. Otherwise it uses the computed schedule + latest last.
        ' tabAdvanceInterco is used without a Nothing test, so callers must pass a tab control.
        Try
            Dim dblEachPeriodAmt, dblComputedEachPeriodAmt As Double
            Dim dtCompEachPeriodAmt As DataTable

            ' An infinite useful life has no schedule to check.
            If chkInfiniteUsefulLife.Checked = True Then Return True
            If blnManualAmt = True Then
                dblEachPeriodAmt = iLatestChangeEachPeriodAmt * (iRemainUsefulLife - 1) + _
                        iLatestChangeLastPeriodAmt

            Else
                'to validate between user change remain unrealized profit and company's
                'calculation of the remain unrealized profit
                If iLatestChangeEachPeriodAmt <> Nothing Then
                    dtCompEachPeriodAmt = New DataTable
                    gs_ComputeEachPeriodAmtTable(dtCompEachPeriodAmt, iRemainUsefulLife, numRemainUnrealProf)
                    If dtCompEachPeriodAmt.Rows.Count > 0 Then _
                        dblComputedEachPeriodAmt = dtCompEachPeriodAmt.Compute("SUM(AmortisedAmt)", "")

                    dblEachPeriodAmt = dblComputedEachPeriodAmt + iLatestChangeLastPeriodAmt

                Else
                    ' The latest per-period amount is 0 in this branch, so the total reduces to
                    ' the latest last-period amount.
                    dblEachPeriodAmt = iLatestChangeEachPeriodAmt * (iRemainUsefulLife - 1) + _
                        iLatestChangeLastPeriodAmt
                End If
            End If

            ' With manual amounts 250 per period, last 250, life 4 and profit 1000, the total is
            ' 750 + 250 = 1000, which passes.
            If dblEachPeriodAmt <> numRemainUnrealProf Then
                ErrorProvider.SetError(btnEditAmo, resourcesError.GetString("PressEditAmoBtn"))

                tabAdvanceInterco.SelectTab("TabAmortiseSetup")

                Return False

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Returns True when blnSaveGenerateValidate is False. When it is True, the result is always
    ''' False, with a message telling the user to press Generate (new record or transaction save) or
    ''' Edit Amortisation (existing record). This is the same split that
    ''' gf_ValidateEachLastPeriodAmt uses.
    ''' </summary>
    Public Function SaveGenerateValidate(ByRef blnSaveGenerateValidate As Boolean, ByRef blnTransactionSave As Boolean, ByRef sFinCode As String, _
                                         ByRef btnGenerate As Button, ByRef btnEditAmo As Button, ByRef ErrorProvider As ErrorProvider, ByRef chkInfiniteUsefulLife As CheckBox, ByRef tabAdvanceInterco As TabControl) As Boolean

        Try
            ' Assigning the function name sets the value returned when the method ends without an
            ' explicit Return.
            SaveGenerateValidate = True

            If blnSaveGenerateValidate Then
                If sFinCode = "" Or blnTransactionSave Then
                    ErrorProvider.SetError(btnGenerate, resourcesError.GetString("PressGenerateBtn"))
                    If Not tabAdvanceInterco Is Nothing Then _
                            tabAdvanceInterco.SelectTab("TabAmortiseSetup")
                    Return False
                Else
                    ErrorProvider.SetError(btnEditAmo, resourcesError.GetString("PressEditAmoBtn"))
                    If Not tabAdvanceInterco Is Nothing Then _
                            tabAdvanceInterco.SelectTab("TabAmortiseSetup")
                    Return False
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

#Region "Validation of amortization edit event"

    ''' <summary>
    ''' Edit-dialog version of the per-period check. The unamortised profit box replaces the opening
    ''' amount, there is no useful-life check, and no tab is passed, so failures do not switch tabs.
    ''' </summary>
    Public Function gf_ValidateEditEachPeriodAmt(ByRef ErrorProvider As ErrorProvider, _
        ByRef txtUnamoUnrealProf As FMerge_NumberBox, _
        ByRef iRemainUsefulLife As Integer, _
        ByRef txtPerPeriod As FMerge_NumberBox, ByRef txtLastPeriod As FMerge_NumberBox, _
        ByRef chkManualAmt As CheckBox, _
        ByRef iLatestChangeEachPeriodAmt As Integer, ByRef iLatestChangeLastPeriodAmt As Integer, _
        ByRef blnSaveEvent As Boolean, ByRef chkInfiniteUsefulLife As CheckBox) As Boolean

        Dim blnError As Boolean
        Try
            ErrorProvider.Clear()
            blnError = True

            If gf_ValidateOpeningAmt(ErrorProvider, txtUnamoUnrealProf, Nothing) = False Then
                blnError = False
                Exit Try
            End If

            ' tabAdvanceInterco is left to its optional default of Nothing, which the callee tests
            ' before selecting a tab.
            If gf_ValidateEachLastPeriodAmt(ErrorProvider, True, iRemainUsefulLife, txtPerPeriod, IsDBNumberNull(txtUnamoUnrealProf.Text), _
                    txtLastPeriod, chkManualAmt, _
                    iLatestChangeEachPeriodAmt, iLatestChangeLastPeriodAmt, blnSaveEvent, chkInfiniteUsefulLife) = False Then
                blnError = False
                Exit Try
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

        Return blnError

    End Function

    ''' <summary>
    ''' Edit-dialog full check. Unless fully disposed, the unamortised profit must pass the opening
    ''' check and, for a finite life, the last-period box must be non-zero. The exact-total test
    ''' runs in every case, including full disposal.
    ''' </summary>
    Public Function gf_ValidateEditEachLastPeriodAmt(ByRef ErrorProvider As ErrorProvider, _
        ByRef txtUnamoUnrealProf As FMerge_NumberBox, ByRef iRemainUsefulLife As Integer, _
        ByRef txtPerPeriod As FMerge_NumberBox, ByRef txtLastPeriod As FMerge_NumberBox, _
        ByRef chkManualAmt As CheckBox, _
        ByRef iLatestChangeEachPeriodAmt As Integer, ByRef iLatestChangeLastPeriodAmt As Integer, _
        ByRef blnSaveEvent As Boolean, ByRef chkInfiniteUsefulLife As CheckBox, ByRef blnFullyDisp As Boolean) As Boolean

        Try
            ErrorProvider.Clear()

            If Not blnFullyDisp Then
                If gf_ValidateOpeningAmt(ErrorProvider, txtUnamoUnrealProf, Nothing) = False Then Return False
            End If

            If chkInfiniteUsefulLife.Checked = False Then
                'the last period amount must be defined unless fully disposed
                If Not blnFullyDisp Then
                    If Not gf_ValidateAmortizeScheduleDetail(ErrorProvider, txtLastPeriod) Then _
                        Return False
                End If
            End If


            ' blnEachOnly False makes the per-period and last-period amounts together equal the
            ' unamortised profit exactly.
            If gf_ValidateEachLastPeriodAmt(ErrorProvider, False, iRemainUsefulLife, txtPerPeriod, _
                        IsDBNumberNull(txtUnamoUnrealProf.Text), txtLastPeriod, chkManualAmt, _
                        iLatestChangeEachPeriodAmt, iLatestChangeLastPeriodAmt, blnSaveEvent, chkInfiniteUsefulLife) = False Then Return False

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

        Return True

    End Function

#End Region

    ''' <summary>
    ''' Ensures the total useful life (lapsed + remaining) reaches the latest disposal period. For
    ''' each disposal row, it finds the schedule row with the same Fin_Period_Code and keeps the
    ''' largest RowIndex found. With 12 periods lapsed and 24 remaining the total is 36, so a
    ''' disposal at RowIndex 40 fails.
    ''' </summary>
    Public Function gf_ValidateUsefulLifeDisp(ByRef ErrorProvider As ErrorProvider, _
    ByRef dtDispAdjMain As DataTable, ByRef dtDispSchedule As DataTable, _
        ByRef iPeriodLapsed As Integer, ByRef iRemainUsefulLife As Integer, _
        ByRef sFinCode As String, ByRef txtRemainUsefulLife As FMerge_NumberBox, _
        ByRef tabAdvanceInterco As TabControl, ByRef blnTransactionSave As Boolean, _
    ByRef txtExistUsefulLife As FMerge_NumberBox, ByRef txtRevisedUsefulLife As FMerge_NumberBox, _
        ByRef cboRevisePeriod As FMerge_LookUp, ByRef chkInfiniteUsefulLife As CheckBox) As Boolean

        Dim i, iCount, iMax As Integer
        Dim drAmo() As DataRow
        Dim sMsr As String

        Try
            ErrorProvider.Clear()

            ' Default result, returned when the end is reached without an explicit Return.
            gf_ValidateUsefulLifeDisp = True

            iCount = 0
            iMax = 0

            If chkInfiniteUsefulLife.Checked = True Then Return True
            ' The revised-period check runs first, so the disposal scan only happens once it
            ' passes.
            If gf_ValidateRevisedPeriod(ErrorProvider, sFinCode, tabAdvanceInterco, _
                        cboRevisePeriod, blnTransactionSave) = False Then Return False

            'Find the max RowIndex of the disposal events to 3rd party
            If dtDispAdjMain.Rows.Count > 0 Then
                For i = 0 To dtDispAdjMain.Rows.Count - 1

                    ' Reset for each disposal so that one with no matching schedule row counts as
                    ' 0 and cannot raise the maximum.
                    iCount = 0
                    If dtDispSchedule.Rows.Count > 0 Then
                        ' Only the first matching schedule row's RowIndex is used when several
                        ' share the period code.
                        drAmo = dtDispSchedule.Select("Fin_Period_Code='" & _
                                        dtDispAdjMain.Rows(i)("Fin_Period_Code") & "'")

                        If drAmo.Length > 0 Then _
                            iCount = drAmo(0)("RowIndex")
                    End If

                    If iCount > iMax Then iMax = iCount

                Next


                If iMax > (iPeriodLapsed + iRemainUsefulLife) Then
                    sMsr = "System detected there is a disposal to 3rd party at useful life month " _
                                & iMax & ". Total Useful Life must be greater than or equal to " & iMax

                    ' The message goes to the remaining-life box for a new record or transaction
                    ' save. For an existing record it goes to both the existing and revised
                    ' useful-life boxes.
                    If sFinCode = "" Then

                        ErrorProvider.SetError(txtRemainUsefulLife, sMsr)
                        tabAdvanceInterco.SelectTab("TabAmortiseSetup")
                        Return False

                    ElseIf blnTransactionSave Then

                        ErrorProvider.SetError(txtRemainUsefulLife, sMsr)
                        tabAdvanceInterco.SelectTab("TabAmortiseSetup")
                        Return False

                    Else
                        ErrorProvider.SetError(txtExistUsefulLife, sMsr)
                        ErrorProvider.SetError(txtRevisedUsefulLife, sMsr)

                        tabAdvanceInterco.SelectTab("TabAmortiseSetup")
                        Return False
                    End If

                End If
            End If
        Catch ex As Exception
            ' Returns False without calling gclsError.gf_ErrorHandler, unlike the other methods in
            ' this file.
            Return False
        End Try

    End Function

#End Region
End Class
