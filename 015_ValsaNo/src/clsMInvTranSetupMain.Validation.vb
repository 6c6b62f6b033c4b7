' Validates the controls of a setup form and reports the first problem found. Each failing check
' sets an error on the offending control through the passed ErrorProvider, often switches
' tabAdvanceInterco to the page holding that control, and returns False. The main gf_Validate
' overload runs, in a fixed order: text checks, database uniqueness checks for code and
' description, lookup checks, the account and journal overload, and year-lock checks. Most methods
' clear the ErrorProvider on entry, so a nested call wipes earlier errors, and the chain depends
' on exiting right after a failure. An empty sFinCode marks a new record; together with
' blnTransactionSave it decides which checks apply. Every method catches exceptions, hands them to
' gclsError.gf_ErrorHandler and returns False.
Imports System.Windows.Forms
Imports FMergeBusiness

Partial Public Class clsMInvTranSetupMain
    Inherits clsData

#Region " Validating Control "

    ''' <summary>
    ''' Entry point for the whole form, run top to bottom and stopping at the first failure. The
    ''' cheap field checks come before the database lookups, so a blank code never reaches a query.
    ''' Nested overloads clear the ErrorProvider themselves, so the error left showing is always
    ''' from the check that failed.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, ByRef sFinCode As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboSellingEntity As DrateTix.FMerge_LookUp, ByRef cboBuyingEntity As DrateTix.FMerge_LookUp, ByRef rbtnInvToPPE As System.Windows.Forms.RadioButton, ByRef cboSales As DrateTix.FMerge_LookUp, ByRef cboPurchaseOriCost As DrateTix.FMerge_LookUp, ByRef cboOriAccDepn As DrateTix.FMerge_LookUp, ByRef cboUnrealProf As DrateTix.FMerge_LookUp, ByRef txtUnrealProf As DrateTix.FMerge_NumberBox, ByRef cboTaxRateCategory As DrateTix.FMerge_LookUp, ByRef cboDeferTax As DrateTix.FMerge_LookUp, ByRef cboTaxExp As DrateTix.FMerge_LookUp, ByRef cboDepn As DrateTix.FMerge_LookUp, ByRef cboAccDepn As DrateTix.FMerge_LookUp, ByRef txtTotalDebit As DrateTix.FMerge_NumberBox, ByRef txtTotalCredit As DrateTix.FMerge_NumberBox, ByRef txtVariance As DrateTix.FMerge_NumberBox, ByRef txtRemainUsefulLife As DrateTix.FMerge_NumberBox, ByRef tabAdvanceInterco As System.Windows.Forms.TabControl, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef cboTaxExpRealisation As DrateTix.FMerge_LookUp, ByRef blnTransactionSave As Boolean, ByRef cboRevisePeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim iType As Integer
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            ' A blank or all-space code is rejected first, so later checks can assume the field
            ' has text.
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("InvalidCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDesc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDesc, resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            End If

            ' The untrimmed text is tested, so leading, trailing and inner spaces all fail. For
            ' example "AB C", " ABC" and "ABC " are all rejected.
            Dim sStringCode As String = txtCode.Text
            If sStringCode.Contains(" ") Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            ' The description is known to be non-blank here, so Text.Length is at least 1 and both
            ' Substring calls stay in range. " Abc" fails the first test and "Abc " fails the
            ' second.
            If txtDesc.Text.Trim <> "" Then
                Dim sCheckSpace As String = txtDesc.Text.Substring(0, 1)
                If sCheckSpace = " " Then
                    ErrorProvider.SetError(txtDesc, resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                sCheckSpace = txtDesc.Text.Substring(txtDesc.Text.Length - 1, 1)
                If sCheckSpace = " " Then
                    ErrorProvider.SetError(txtDesc, resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Database uniqueness checks: type 0 compares against Code and type 1 against
            ' Description. When sFinCode is set, that record is left out of the search, so an
            ' edited record does not clash with itself.
            If gf_Validate(ErrorProvider, txtCode, sFinCode, 0) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, txtDesc, sFinCode, 1) = False Then
                gf_Validate = False
                Exit Function
            End If

            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            ' Unlike the other lookups, this one compares the untrimmed Text, so a value made only
            ' of spaces passes here.
            If cboInvestingCo.Text = "" Then
                ErrorProvider.SetError(cboInvestingCo, resourcesError.GetString("InvalidcboInvest"))
                gf_Validate = False
                Exit Function
            End If

            ' True selects the entity message for a blank selling or buying entity; the
            ' cross-check between the two entities runs only after both are present.
            If gf_Validate(ErrorProvider, cboSellingEntity, True) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, cboBuyingEntity, True) = False Then
                gf_Validate = False
                Exit Function
            End If

            If pclsCommonUseCode.gf_ValidateBuyingSellingEntity(ErrorProvider, cboSellingEntity, cboBuyingEntity) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' Passes False for blnFromEditAdjForm, so the unrealised profit and total debit/credit
            ' checks are enforced on this path.
            If gf_Validate(ErrorProvider, sFinCode, rbtnInvToPPE, cboSales, cboPurchaseOriCost, cboOriAccDepn, cboUnrealProf, txtUnrealProf, cboDeferTax, cboTaxExp, cboDepn, cboAccDepn, txtTotalDebit, txtTotalCredit, txtVariance, tabAdvanceInterco, False, cboTaxExpRealisation) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' This check comes after the account checks. If they pass but the tax rate category is
            ' blank, the account setup tab is shown with this error.
            If cboTaxRateCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboTaxRateCategory, resourcesError.GetString("Missingselection"))
                tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                gf_Validate = False
                Exit Function
            End If

            ' Uses Or rather than OrElse, so both operands are evaluated. A new record, or any
            ' transaction save, is checked against the lock on cboPeriod and the stored record's
            ' period. An existing record saved any other way is checked against cboRevisePeriod.
            If sFinCode = "" Or blnTransactionSave Then
                If gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                    gf_Validate = False
                    Exit Function
                End If

                ' For a new record sFinCode is empty, so gf_ValidateYLRecord returns True
                ' immediately and only the year lock on cboPeriod has effect.
                If gf_ValidateYLRecord(ErrorProvider, sFinCode, False, cboPeriod) = False Then
                    gf_Validate = False
                    Exit Function
                End If
            Else
                If gf_ValidateYearLock(ErrorProvider, cboRevisePeriod) = False Then
                    tabAdvanceInterco.SelectTab("TabAmortiseSetup")
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            ' Passes False to the handler, as most methods here do, and turns the exception into a
            ' failed validation.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Checks the account lookups and journal totals. All account errors open TabAccAmtSetup and
    ''' all journal errors open TabJournalEntry. blnFromEditAdjForm skips the two non-zero amount
    ''' checks, but never the variance check.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef sFinCode As String, ByRef rbtnInvToPPE As System.Windows.Forms.RadioButton, ByRef cboSales As DrateTix.FMerge_LookUp, ByRef cboPurchaseOriCost As DrateTix.FMerge_LookUp, ByRef cboOriAccDepn As DrateTix.FMerge_LookUp, ByRef cboUnrealProf As DrateTix.FMerge_LookUp, ByRef txtUnrealProf As DrateTix.FMerge_NumberBox, ByRef cboDeferTax As DrateTix.FMerge_LookUp, ByRef cboTaxExp As DrateTix.FMerge_LookUp, ByRef cboDepn As DrateTix.FMerge_LookUp, ByRef cboAccDepn As DrateTix.FMerge_LookUp, ByRef txtTotalDebit As DrateTix.FMerge_NumberBox, ByRef txtTotalCredit As DrateTix.FMerge_NumberBox, ByRef txtVariance As DrateTix.FMerge_NumberBox, ByRef tabAdvanceInterco As System.Windows.Forms.TabControl, ByRef blnFromEditAdjForm As Boolean, ByRef cboTaxExpRealisation As DrateTix.FMerge_LookUp) As Boolean

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            ' rbtnInvToPPE decides which account is required: when checked, cboSales is required;
            ' when unchecked, cboOriAccDepn is required. cboPurchaseOriCost is required either
            ' way.
            If rbtnInvToPPE.Checked Then

                If gf_Validate(ErrorProvider, cboSales, False) = False Then
                    tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                    gf_Validate = False
                    Exit Function
                End If

            End If

            If gf_Validate(ErrorProvider, cboPurchaseOriCost, False) = False Then
                tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                gf_Validate = False
                Exit Function
            End If

            If rbtnInvToPPE.Checked = False Then

                If gf_Validate(ErrorProvider, cboOriAccDepn, False) = False Then
                    tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                    gf_Validate = False
                    Exit Function
                End If

            End If

            ' False selects the account message ("NoLevelFourCOA") for a blank account lookup.
            If gf_Validate(ErrorProvider, cboUnrealProf, False) = False Then
                tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                gf_Validate = False
                Exit Function
            End If

            If blnFromEditAdjForm = False Then
                ' Rejects an unrealised profit that IsDBNumberNull reduces to 0, unless the call
                ' comes from the edit adjustment path.
                If IsDBNumberNull(txtUnrealProf.Text) = 0 Then
                    ErrorProvider.SetError(txtUnrealProf, resourcesError.GetString("InvalidUnrealProf"))
                    tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If gf_Validate(ErrorProvider, cboDeferTax, False) = False Then
                tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, cboTaxExp, False) = False Then
                tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                gf_Validate = False
                Exit Function
            End If

            ' The realisation lookup may be passed as Nothing, and then it is skipped entirely
            ' instead of counting as blank.
            If cboTaxExpRealisation IsNot Nothing Then
                If gf_Validate(ErrorProvider, cboTaxExpRealisation, False) = False Then
                    tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If gf_Validate(ErrorProvider, cboDepn, False) = False Then
                tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                gf_Validate = False
                Exit Function
            End If


            If gf_Validate(ErrorProvider, cboAccDepn, False) = False Then
                tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                gf_Validate = False
                Exit Function
            End If

            If blnFromEditAdjForm = False Then
                ' Fails if either total reduces to 0. Both errors are set on txtTotalDebit, even
                ' when only the credit total is zero.
                If IsDBNumberNull(txtTotalDebit.Text) = 0 Or IsDBNumberNull(txtTotalCredit.Text) = 0 Then
                    ErrorProvider.SetError(txtTotalDebit, resourcesError.GetString("TrxJournalBalanceInvalid"))
                    tabAdvanceInterco.SelectTab("TabJournalEntry")
                    gf_Validate = False
                    Exit Function
                End If
            End If


            ' The variance must reduce to exactly 0 on every path. A variance of 10, or of -0.01,
            ' fails and shows the journal tab.
            If IsDBNumberNull(txtVariance.Text) <> 0 Then
                ErrorProvider.SetError(txtVariance, resourcesError.GetString("TrxJournalBalance"))
                tabAdvanceInterco.SelectTab("TabJournalEntry")
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Duplicate check for code or description within the current group, returning False when
    ''' another row already holds the value.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtObjext As DrateTix.FMerge_TextBox, ByRef sFinCode As String, ByRef iType As Integer) As Boolean

        Dim ds As DataSet
        Dim dt As DataTable
        Dim sCode As String
        Dim sSql As String

        Try
            gf_Validate = True
            ErrorProvider.Clear()

            sCode = txtObjext.Text
            ' Single quotes are doubled so the value stays inside its SQL string literal; for
            ' example A'B is sent as A''B.
            sCode = sCode.Replace("'", "''")
            ' intGroupId limits the search to GroupCode, so the same code or description may exist
            ' in other groups.
            sSql = "SELECT * FROM M_InvTranSetup_Main WITH (NOLOCK) WHERE GroupCode = '" & intGroupId & "' "

            If iType = 0 Then
                sSql = sSql & " AND Code = '" & sCode & "' "
            Else
                sSql = sSql & " AND Description = '" & sCode & "' "
            End If

            ' Leaves out the record being edited, so re-saving an unchanged code or description
            ' does not count as a duplicate.
            If sFinCode <> "" Then
                sSql = sSql & "AND Fin_InvTranSetupCode <> '" & sFinCode.Replace("'", "''") & "'"
            End If

            ds = gf_ExecuteDataset(sSql)

            With ds
                ' Any returned row counts as a duplicate; an empty table or no table means the
                ' value is free.
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        If iType = 0 Then
                            ErrorProvider.SetError(txtObjext, resourcesError.GetString("InvalidCodeUsed"))
                        Else
                            ErrorProvider.SetError(txtObjext, resourcesError.GetString("InvalidDescriptionUsed"))
                        End If
                        gf_Validate = False
                        Exit Function
                    End If
                    dt = Nothing
                End If

                ds = Nothing

            End With

            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Flags a blank lookup. blnEntity only picks the message: True gives the entity message, False
    ''' gives the account message.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboObj As DrateTix.FMerge_LookUp, ByRef blnEntity As Boolean) As Boolean
        Try
            Dim strError As String
            ErrorProvider.Clear()
            gf_Validate = True

            If cboObj.Text.Trim = "" Then
                If blnEntity = True Then
                    strError = resourcesError.GetString("InvalidcboEntity")
                Else
                    strError = resourcesError.GetString("NoLevelFourCOA")
                End If
                ErrorProvider.SetError(cboObj, strError)
                gf_Validate = False
                Exit Function
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Checks the lock on the period already stored for an existing record, not the one now
    ''' selected. It does not clear the ErrorProvider, so an error set earlier in the chain stays
    ''' visible.
    ''' </summary>
    Public Function gf_ValidateYLRecord(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean

        Dim sFinPeriodCode As String
        Dim ds As DataSet
        Dim dt As DataTable
        Dim sSql As String
        Dim strError As String

        Try
            gf_ValidateYLRecord = True

            ' A new record has no stored period, so there is nothing to check and the method
            ' passes.
            If sFinCode = "" Then
                Exit Function
            End If

            ' If no row matches sFinCode, the period code stays "0" and that value is passed to
            ' the lock check.
            sFinPeriodCode = "0"

            ds = New DataSet
            sSql = "SELECT Fin_Period_Code FROM M_InvTranSetup_Main WITH (NOLOCK) WHERE Fin_InvTranSetupCode = '" & sFinCode.Replace("'", "''") & "'"

            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' Only the first matching row is read; the column value is assigned
                        ' straight into the string.
                        sFinPeriodCode = dt.Rows(0)("Fin_Period_Code")
                    End If

                    dt = Nothing
                End If

                ds = Nothing

            End With

            ' strError starts empty, and gf_ValidateYearLockRecord fills it with the message shown
            ' on cboPeriod. bIsDelete is passed for both of its flag arguments.
            strError = ""
            'FINYL-262 - Check Month Lock
            If gf_ValidateYearLockRecord(sFinPeriodCode, bIsDelete, bIsDelete, strError) = False Then
                ErrorProvider.SetError(cboPeriod, strError)
                gf_ValidateYLRecord = False
                Exit Function
            End If

        Catch ex As Exception
            ' Unlike the other methods here, this one passes True to the error handler.
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateYLRecord = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Validates useful life after the revised period check. The total is skipped entirely when the
    ''' infinite useful life box is checked.
    ''' </summary>
    Public Function gf_ValidateUsefulLife(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef sFinCode As String, ByRef iPeriodLapsed As Integer, ByRef iRemainUsefulLife As Integer, ByRef txtRemainUsefulLife As DrateTix.FMerge_NumberBox, ByRef tabAdvanceInterco As TabControl, ByRef cboRevisePeriod As DrateTix.FMerge_LookUp, ByRef txtExistUsefulLife As DrateTix.FMerge_NumberBox, ByRef txtRevisedUsefulLife As DrateTix.FMerge_NumberBox, ByRef blnTransactionSave As Boolean, ByRef chkInfiniteUsefulLife As System.Windows.Forms.CheckBox) As Boolean

        Dim iTotalUsefulLife As Integer

        Try

            ErrorProvider.Clear()
            gf_ValidateUsefulLife = True

            If gf_ValidateRevisedPeriod(ErrorProvider, sFinCode, tabAdvanceInterco, cboRevisePeriod, blnTransactionSave) = False Then
                gf_ValidateUsefulLife = False
                Exit Function
            End If

            'FINYL-507- To enable the infinite useful life to save even the remaining useful life is 0
            If Not chkInfiniteUsefulLife.Checked Then
                ' Total life is periods already elapsed plus periods remaining. For example 12 + 0
                ' = 12 passes, while 0 + 0 = 0 fails unless useful life is infinite.
                iTotalUsefulLife = iPeriodLapsed + iRemainUsefulLife

                If iTotalUsefulLife = 0 Then

                    ' Which control gets the error depends on the mode: a new record or a
                    ' transaction save flags txtRemainUsefulLife. An edit of an existing record
                    ' flags both the existing and the revised useful life fields.
                    If sFinCode = "" Then
                        ErrorProvider.SetError(txtRemainUsefulLife, resourcesError.GetString("InvalidUsefulLife"))
                        tabAdvanceInterco.SelectTab("TabAmortiseSetup")
                        gf_ValidateUsefulLife = False
                        Exit Function
                    End If

                    If blnTransactionSave Then
                        ErrorProvider.SetError(txtRemainUsefulLife, resourcesError.GetString("InvalidUsefulLife"))
                        tabAdvanceInterco.SelectTab("TabAmortiseSetup")
                        gf_ValidateUsefulLife = False
                        Exit Function
                    End If

                    ' Reached only for an existing record that is not a transaction save, so the
                    ' error goes on both editable life fields.
                    ErrorProvider.SetError(txtExistUsefulLife, resourcesError.GetString("InvalidUsefulLife"))
                    ErrorProvider.SetError(txtRevisedUsefulLife, resourcesError.GetString("InvalidUsefulLife"))
                    tabAdvanceInterco.SelectTab("TabAmortiseSetup")
                    gf_ValidateUsefulLife = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUsefulLife = False
            Exit Function
        End Try

    End Function

    Public Function gf_ValidateRevisedPeriod(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef sFinCode As String, ByRef tabAdvanceInterco As System.Windows.Forms.TabControl, ByRef cboRevisePeriod As DrateTix.FMerge_LookUp, ByRef blnTransactionSave As Boolean) As Boolean

        Try
            ErrorProvider.Clear()
            gf_ValidateRevisedPeriod = True

            ' A revised period is required only when editing an existing record outside a
            ' transaction save. That is the same case in which the main gf_Validate checks the
            ' year lock on cboRevisePeriod.
            If (sFinCode <> "") And (Not blnTransactionSave) Then
                If cboRevisePeriod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboRevisePeriod, resourcesError.GetString("InvalidPeriod"))
                    tabAdvanceInterco.SelectTab("TabAmortiseSetup")
                    gf_ValidateRevisedPeriod = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateRevisedPeriod = False
            Exit Function

        End Try

    End Function

    ''' <summary>
    ''' Runs the amortisation checks. The opening amount is checked only for a new record or a
    ''' transaction save, and the schedule detail only when blnSaveRecord is False. txtAmoPerPeriod
    ''' is accepted but is not used in this method.
    ''' </summary>
    Public Function gf_ValidateAmortizeSchedule(ByRef sFinCode As String, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtOpening As DrateTix.FMerge_NumberBox, ByRef tabAdvanceInterco As System.Windows.Forms.TabControl, ByRef txtAmoPerPeriod As DrateTix.FMerge_NumberBox, ByRef txtAmoLastPeriod As DrateTix.FMerge_NumberBox, ByRef blnTransactionSave As Boolean, ByRef blnSaveRecord As Boolean, ByRef chkInfiniteUsefulLife As System.Windows.Forms.CheckBox) As Boolean

        Try
            ErrorProvider.Clear()
            gf_ValidateAmortizeSchedule = True

            If sFinCode = "" Or blnTransactionSave Then
                If gf_ValidateOpeningAmt(ErrorProvider, txtOpening, tabAdvanceInterco) = False Then
                    gf_ValidateAmortizeSchedule = False
                    Exit Function
                End If
            End If

            If blnSaveRecord = False Then
                If gf_ValidateAmortizeScheduleDetail(sFinCode, ErrorProvider, txtAmoLastPeriod, blnTransactionSave, chkInfiniteUsefulLife) = False Then
                    gf_ValidateAmortizeSchedule = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateAmortizeSchedule = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' tabAdvanceInterco is optional; when it is Nothing, only the error is set and no tab is
    ''' switched.
    ''' </summary>
    Private Function gf_ValidateOpeningAmt(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtObject As DrateTix.FMerge_NumberBox, Optional ByRef tabAdvanceInterco As TabControl = Nothing) As Boolean

        Try
            ErrorProvider.Clear()
            gf_ValidateOpeningAmt = True

            ' Fails when IsDBStrNull reduces the opening amount text to 0, and asks the user to
            ' define the data.
            If IsDBStrNull(txtObject.Text) = 0 Then
                ErrorProvider.SetError(txtObject, resourcesError.GetString("DefineData"))
                If Not tabAdvanceInterco Is Nothing Then
                    tabAdvanceInterco.SelectTab("TabAmortiseSetup")
                End If
                gf_ValidateOpeningAmt = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateOpeningAmt = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Applies the same new-record-or-transaction-save gate as the opening amount check, then skips
    ''' the detail check when useful life is infinite. It then delegates to the two-argument
    ''' overload with txtObj, which the caller fills with the last-period amortisation box.
    ''' </summary>
    Private Function gf_ValidateAmortizeScheduleDetail(ByRef sFinCode As String, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtObj As DrateTix.FMerge_NumberBox, ByRef blnTransactionSave As Boolean, ByRef chkInfiniteUsefulLife As System.Windows.Forms.CheckBox) As Boolean

        Try
            ErrorProvider.Clear()
            gf_ValidateAmortizeScheduleDetail = True

            If sFinCode = "" Or blnTransactionSave Then

                'FINYL-507- To enable the infinite useful life to save even the remaining useful life is 0
                If Not chkInfiniteUsefulLife.Checked Then
                    If gf_ValidateAmortizeScheduleDetail(ErrorProvider, txtObj) = False Then
                        gf_ValidateAmortizeScheduleDetail = False
                        Exit Function
                    End If
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateAmortizeScheduleDetail = False
            Exit Function
        End Try

    End Function

#End Region

End Class
