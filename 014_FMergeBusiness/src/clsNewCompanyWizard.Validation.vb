' Validates the input of a new-company wizard one step at a time, with the Type string choosing
' which group of controls is checked. gf_Validate clears the ErrorProvider and runs the checks for
' that step in a fixed order. It stops at the first failure, puts a message from
' clsError.resourcesError on the offending control (or on each button of a group) and returns
' False. Text names are passed to gf_ValidateEntityDesc for a forbidden-character check. Only the
' "Group" step touches the database, to look for a group name that already exists.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

Partial Public Class clsNewCompanyWizard
    Inherits clsData


#Region "Validate"

    ''' <summary>
    ''' Returns True when the step named by Type passes every check; the recognised values are
    ''' "Group", "Cash", "Transaction", "Period" and "RetainEarning", and any other value matches no
    ''' case and falls through to True. Each step reads only its own controls, so the caller must
    ''' still pass every control even though most are ignored for a given Type.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef txtCompanyName As DrateTix.FMerge_TextBox, _
                            ByRef txtCoShName As DrateTix.FMerge_TextBox, _
                            ByRef txtEntityName As DrateTix.FMerge_TextBox, _
                            ByRef txtEntityShortName As DrateTix.FMerge_TextBox, _
                            ByRef txtJournalPrefix As DrateTix.FMerge_TextBox, _
                            ByRef txtRunningNo As DrateTix.FMerge_NumberBox, _
                            ByRef txtPrevFiscalYear As DrateTix.FMerge_TextBox, _
                            ByRef dtpPrevStartDate As DateTimePicker, _
                            ByRef dtpPrevEndDate As DateTimePicker, _
                            ByRef cboPrvQuater As DrateTix.FMerge_LookUp, _
                            ByRef txtCurrentFiscalYear As DrateTix.FMerge_TextBox, _
                            ByRef dtpCurrentStartDate As DateTimePicker, _
                            ByRef dtpCurrentEndDate As DateTimePicker, _
                            ByRef cboCurrentQuater As DrateTix.FMerge_LookUp, _
                            ByVal Type As String, ByRef ErrorProvider As ErrorProvider, _
                            ByRef cboRetainEarningAcc As DrateTix.FMerge_LookUp, _
                            ByRef cboCurProfitLossAcc As DrateTix.FMerge_LookUp, _
                            ByRef chkIndustries As CheckBox, _
                            ByRef chkCustomerLocation As CheckBox, _
                            ByRef chkCustomerAssets As CheckBox, _
                            ByRef cboCurrency As DrateTix.FMerge_LookUp, _
                            ByRef cboExchange As DrateTix.FMerge_LookUp, _
                            ByRef txtTotalShare As DrateTix.FMerge_NumberBox, _
                            ByRef rbtnYear As RadioButton, _
                            ByRef rbtnQuarter As RadioButton, _
                            ByRef rbtnMonth As RadioButton, _
                            ByRef cboAcquisition As DrateTix.FMerge_LookUp, _
                            ByRef cboMiscellaneous As DrateTix.FMerge_LookUp, _
                            ByRef cboRealisedDisposal As DrateTix.FMerge_LookUp, _
                            ByRef cboAssociateDebit As DrateTix.FMerge_LookUp, _
                            ByRef cboAssociateCredit As DrateTix.FMerge_LookUp, _
                            ByRef cboTaxAssociate As DrateTix.FMerge_LookUp, _
                            ByRef rbtnTransYear As RadioButton, _
                            ByRef rbtnTransQuarter As RadioButton, _
                            ByRef rbtnTransPeriod As RadioButton, _
                            ByRef dtpstart As DateTimePicker, _
                            ByRef dtpEntityDate As DateTimePicker, _
                            ByRef cboOpMisc As DrateTix.FMerge_LookUp, _
                            ByRef txtEntityID As DrateTix.FMerge_TextBox) As Boolean

        ' Filled only in the "Group" step, by the duplicate group-name query.
        Dim ds As Data.DataSet
        Dim strCoShNameFirstChar, strCoShNameLastChar As String
        Dim strEntityIDFirstChar As String
        Dim strCoNameFirstChar, strCoNameLastChar As String
        Dim strEnNameFirstChar, strEnNameLastChar As String
        Dim strEnShNameFirstChar, strEnShNameLastChar As String
        Dim strResult As String
        Dim intCountChk As Integer

        ' Clearing first means no error left from an earlier call, or from another step, stays
        ' visible beside a control that now passes.
        ErrorProvider.Clear()

        Select Case Type
            Case "Group"
                ' The blank test is on the raw text, so it only catches a truly empty box; the
                ' inner block below runs only when trimmed text remains, which also guarantees
                ' Substring has at least one character to read.
                If txtCompanyName.Text = "" Then
                    ErrorProvider.SetError(txtCompanyName, clsError.resourcesError.GetString("GrpNameBlank"))
                    Return False
                End If

                If txtCompanyName.Text.Trim <> "" Then
                    ' Only a literal space counts here; for example " Alpha" gives " " as its
                    ' first character and fails with SpaceInFrontCode.
                    strCoNameFirstChar = txtCompanyName.Text.Substring(0, 1)
                    If strCoNameFirstChar = " " Then
                        ErrorProvider.SetError(txtCompanyName, clsError.resourcesError.GetString("SpaceInFrontCode"))
                        Return False
                    End If

                    ' For "Alpha " the length is 6, so Substring(5, 1) reads the final " " and the
                    ' name fails with SpaceAtBackCode.
                    strCoNameLastChar = txtCompanyName.Text.Substring(txtCompanyName.Text.Length - 1, 1)
                    If strCoNameLastChar = " " Then
                        ErrorProvider.SetError(txtCompanyName, clsError.resourcesError.GetString("SpaceAtBackCode"))
                        Return False
                    End If

                    ' The helper sets its own message on the control, so this caller only needs to
                    ' return False.
                    If gf_ValidateEntityDesc(ErrorProvider, txtCompanyName) = False Then
                        Return False
                    End If
                End If

                ' The group short name goes through the same blank, leading-space, trailing-space
                ' and special-character checks as the group name.
                If txtCoShName.Text = "" Then
                    ErrorProvider.SetError(txtCoShName, clsError.resourcesError.GetString("GrpShNameBlank"))
                    Return False
                End If

                If txtCoShName.Text.Trim <> "" Then
                    strCoShNameFirstChar = txtCoShName.Text.Substring(0, 1)
                    If strCoShNameFirstChar = " " Then
                        ErrorProvider.SetError(txtCoShName, clsError.resourcesError.GetString("SpaceInFrontCode"))
                        Return False
                    End If

                    strCoShNameLastChar = txtCoShName.Text.Substring(txtCoShName.Text.Length - 1, 1)
                    If strCoShNameLastChar = " " Then
                        ErrorProvider.SetError(txtCoShName, clsError.resourcesError.GetString("SpaceAtBackCode"))
                        Return False
                    End If

                    If gf_ValidateEntityDesc(ErrorProvider, txtCoShName) = False Then
                        Return False
                    End If
                End If

                ' The entity ID is tested after trimming, so a box holding only spaces is rejected
                ' here as well.
                If txtEntityID.Text.Trim = "" Then
                    ErrorProvider.SetError(txtEntityID, clsError.resourcesError.GetString("InvalidEntityID"))
                    Return False
                End If

                ' The whole text is tested, not just its first character, so a space anywhere, as
                ' in "12 3", fails with CodeWithSpace.
                strEntityIDFirstChar = txtEntityID.Text
                If strEntityIDFirstChar.Contains(" ") Then
                    ErrorProvider.SetError(txtEntityID, clsError.resourcesError.GetString("CodeWithSpace"))
                    Return False
                End If

                ' IsNumeric accepts more than plain digits, so values such as "1.5" or "-3" pass
                ' this check.
                If Not IsNumeric(strEntityIDFirstChar) Then
                    ErrorProvider.SetError(txtEntityID, clsError.resourcesError.GetString("MustNumeric"))
                    Return False
                End If

                ' The entity name has three more rules than the other names: it may not end in ")"
                ' or ")." and may not contain a comma; only these three failures also move the
                ' focus to the field.
                If txtEntityName.Text = "" Then
                    ErrorProvider.SetError(txtEntityName, clsError.resourcesError.GetString("EntNameBlank"))
                    Return False
                End If

                If txtEntityName.Text.Trim <> "" Then
                    strEnNameFirstChar = txtEntityName.Text.Substring(0, 1)
                    If strEnNameFirstChar = " " Then
                        ErrorProvider.SetError(txtEntityName, clsError.resourcesError.GetString("SpaceInFrontCode"))
                        Return False
                    End If

                    strEnNameLastChar = txtEntityName.Text.Substring(txtEntityName.Text.Length - 1, 1)
                    If strEnNameLastChar = " " Then
                        ErrorProvider.SetError(txtEntityName, clsError.resourcesError.GetString("SpaceAtBackCode"))
                        Return False
                    End If

                    ' The last character is read again so the ")" test stands on its own; "Alpha
                    ' (M)" fails here.
                    strEnNameLastChar = txtEntityName.Text.Substring(txtEntityName.Text.Length - 1, 1)
                    If strEnNameLastChar = ")" Then
                        ErrorProvider.SetError(txtEntityName, clsError.resourcesError.GetString("EntityNameEndWithCloseBracket"))
                        txtEntityName.Focus()
                        Return False
                    End If

                    ' The length guard keeps Substring(Length - 2, 2) in range for one-character
                    ' names; "Alpha (M)." passes the ")" test because it ends in "." and is caught
                    ' here instead.
                    If txtEntityName.Text.Length > 1 Then
                        strEnNameLastChar = txtEntityName.Text.Substring(txtEntityName.Text.Length - 2, 2)
                        If strEnNameLastChar = ")." Then
                            ErrorProvider.SetError(txtEntityName, clsError.resourcesError.GetString("EntityNameEndWithCloseBracketAndDot"))
                            txtEntityName.Focus()
                            Return False
                        End If
                    End If

                    strResult = txtEntityName.Text
                    If strResult.Contains(",") Then
                        ErrorProvider.SetError(txtEntityName, clsError.resourcesError.GetString("EntityNameWithComma"))
                        txtEntityName.Focus()
                        Return False
                    End If

                    If gf_ValidateEntityDesc(ErrorProvider, txtEntityName) = False Then
                        Return False
                    End If
                End If

                ' The entity short name gets the same blank, space and special-character checks as
                ' the group names, without the bracket and comma rules.
                If txtEntityShortName.Text = "" Then
                    ErrorProvider.SetError(txtEntityShortName, clsError.resourcesError.GetString("EntShNameBlank"))
                    Return False
                End If

                If txtEntityShortName.Text.Trim <> "" Then
                    strEnShNameFirstChar = txtEntityShortName.Text.Substring(0, 1)
                    If strEnShNameFirstChar = " " Then
                        ErrorProvider.SetError(txtEntityShortName, clsError.resourcesError.GetString("SpaceInFrontCode"))
                        Return False
                    End If

                    strEnShNameLastChar = txtEntityShortName.Text.Substring(txtEntityShortName.Text.Length - 1, 1)
                    If strEnShNameLastChar = " " Then
                        ErrorProvider.SetError(txtEntityShortName, clsError.resourcesError.GetString("SpaceAtBackCode"))
                        Return False
                    End If

                    If gf_ValidateEntityDesc(ErrorProvider, txtEntityShortName) = False Then
                        Return False
                    End If
                End If

                ' The value that clsExtended.IsDBNumberNull returns for the share text must be
                ' above zero, so zero or a negative result fails.
                If clsExtended.IsDBNumberNull(txtTotalShare.Text) <= 0 _
                Then
                    ErrorProvider.SetError(txtTotalShare, clsError.resourcesError.GetString("InvalidTotSharedIssued"))
                    Return False
                End If

                ' The entity date must be strictly earlier than dtpstart; equal values fail. The
                ' full DateTime values are compared, time of day included.
                If dtpEntityDate.Value >= dtpstart.Value Then
                    ErrorProvider.SetError(dtpEntityDate, clsError.resourcesError.GetString("InvalidEntityTransDate"))
                    Return False
                End If

                ' The journal prefix and the running number are only checked for being empty; no
                ' format is enforced.
                If txtJournalPrefix.Text = "" Then
                    ErrorProvider.SetError(txtJournalPrefix, clsError.resourcesError.GetString("PrefixBlank"))
                    Return False
                End If

                If txtRunningNo.Text = "" Then
                    ErrorProvider.SetError(txtRunningNo, clsError.resourcesError.GetString("RunningNoBlank"))
                    Return False
                End If

                ' At least one of the three check boxes must be ticked; when none is, all three
                ' get the message so the user sees the whole group.
                If chkIndustries.Checked = False And chkCustomerLocation.Checked = False And chkCustomerAssets.Checked = False Then
                    ErrorProvider.SetError(chkIndustries, clsError.resourcesError.GetString("InvalidChecked"))
                    ErrorProvider.SetError(chkCustomerLocation, clsError.resourcesError.GetString("InvalidChecked"))
                    ErrorProvider.SetError(chkCustomerAssets, clsError.resourcesError.GetString("InvalidChecked"))
                    Return False
                End If

                ' Counting the ticked boxes, together with the test above, allows exactly one;
                ' with two ticked the count is 2 and all three boxes get InvalidPrimaryChecked.
                intCountChk = 0
                If chkIndustries.Checked = True Then
                    intCountChk = intCountChk + 1
                End If

                If chkCustomerLocation.Checked = True Then
                    intCountChk = intCountChk + 1
                End If

                If chkCustomerAssets.Checked = True Then
                    intCountChk = intCountChk + 1
                End If

                If intCountChk > 1 Then
                    ErrorProvider.SetError(chkIndustries, clsError.resourcesError.GetString("InvalidPrimaryChecked"))
                    ErrorProvider.SetError(chkCustomerLocation, clsError.resourcesError.GetString("InvalidPrimaryChecked"))
                    ErrorProvider.SetError(chkCustomerAssets, clsError.resourcesError.GetString("InvalidPrimaryChecked"))
                    Return False
                End If

                ' The database is queried only after every field check has passed. Single quotes
                ' are doubled so the name stays one SQL literal, e.g. O'Neil becomes 'O''Neil',
                ' and any returned row marks the name as a duplicate.
                ds = clsConnection.gf_ExecuteDataset("Select * From M_GroupProfile WHERE GroupName='" & txtCompanyName.Text.Replace("'", "''") & "'")
                If ds.Tables(0).Rows.Count > 0 Then
                    ErrorProvider.SetError(txtCompanyName, clsError.resourcesError.GetString("GrpNameduplicate"))
                    Return False
                End If
            Case "Cash"
                ' The cash-flow step passes as soon as any one of the three radio buttons is
                ' checked.
                If rbtnYear.Checked = False And rbtnQuarter.Checked = False And rbtnMonth.Checked = False Then
                    ErrorProvider.SetError(rbtnYear, clsError.resourcesError.GetString("DefineCashFlowSetting"))
                    ErrorProvider.SetError(rbtnQuarter, clsError.resourcesError.GetString("DefineCashFlowSetting"))
                    ErrorProvider.SetError(rbtnMonth, clsError.resourcesError.GetString("DefineCashFlowSetting"))
                    Return False
                End If

            Case "Transaction"
                ' The transaction step works the same way on its own three radio buttons.
                If rbtnTransYear.Checked = False And rbtnTransQuarter.Checked = False And rbtnTransPeriod.Checked = False Then
                    ErrorProvider.SetError(rbtnTransYear, clsError.resourcesError.GetString("DefineTransactionSetting"))
                    ErrorProvider.SetError(rbtnTransQuarter, clsError.resourcesError.GetString("DefineTransactionSetting"))
                    ErrorProvider.SetError(rbtnTransPeriod, clsError.resourcesError.GetString("DefineTransactionSetting"))
                    Return False
                End If

            Case "Period"
                ' The period step needs both fiscal-year names, dates in order for each period,
                ' two different names and both quarter lookups filled.
                If txtPrevFiscalYear.Text = "" Then
                    ErrorProvider.SetError(txtPrevFiscalYear, clsError.resourcesError.GetString("PreviousPeriodBlank"))
                    Return False
                End If

                If txtCurrentFiscalYear.Text = "" Then
                    ErrorProvider.SetError(txtCurrentFiscalYear, clsError.resourcesError.GetString("CurrentPeriodBlank"))
                    Return False
                End If

                ' An end date equal to its start date is allowed; only an end date earlier than
                ' the start fails.
                If dtpCurrentEndDate.Value < dtpCurrentStartDate.Value Then
                    ErrorProvider.SetError(dtpCurrentEndDate, clsError.resourcesError.GetString("EndDateErr"))
                    Return False
                End If

                If dtpPrevEndDate.Value < dtpPrevStartDate.Value Then
                    ErrorProvider.SetError(dtpPrevEndDate, clsError.resourcesError.GetString("EndDateErr"))
                    Return False
                End If

                ' The names are compared as exact text, so "FY1" against "FY1" fails, while a
                ' difference only in case or spacing passes.
                If txtPrevFiscalYear.Text = txtCurrentFiscalYear.Text Then
                    ErrorProvider.SetError(txtPrevFiscalYear, clsError.resourcesError.GetString("DateErr"))
                    Return False
                End If

                ' The quarter lookups are tested on trimmed text, unlike the fiscal-year boxes
                ' above, so a value of only spaces counts as blank.
                If cboPrvQuater.Text.Trim = "" Then
                    ErrorProvider.SetError(cboPrvQuater, clsError.resourcesError.GetString("QuaterBlank"))
                    Return False
                End If

                If cboCurrentQuater.Text.Trim = "" Then
                    ErrorProvider.SetError(cboCurrentQuater, clsError.resourcesError.GetString("QuaterBlank"))
                    Return False
                End If

            Case "RetainEarning"
                ' Each account lookup must hold non-blank trimmed text, checked in this fixed
                ' order, so only the first empty lookup gets a message on a given call.
                If cboRetainEarningAcc.Text.Trim = "" Then
                    ErrorProvider.SetError(cboRetainEarningAcc, clsError.resourcesError.GetString("RetainBlank"))
                    Return False
                End If

                If cboCurProfitLossAcc.Text.Trim = "" Then
                    ErrorProvider.SetError(cboCurProfitLossAcc, clsError.resourcesError.GetString("PLBlank"))
                    Return False
                End If

                If cboAcquisition.Text.Trim = "" Then
                    ErrorProvider.SetError(cboAcquisition, clsError.resourcesError.GetString("PLAcqBlank"))
                    Return False
                End If

                If cboRealisedDisposal.Text.Trim = "" Then
                    ErrorProvider.SetError(cboRealisedDisposal, clsError.resourcesError.GetString("RealDisposalBlank"))
                    Return False
                End If

                If cboExchange.Text.Trim = "" Then
                    ErrorProvider.SetError(cboExchange, clsError.resourcesError.GetString("ExBlank"))
                    Return False
                End If

                If cboCurrency.Text.Trim = "" Then
                    ErrorProvider.SetError(cboCurrency, clsError.resourcesError.GetString("CurBlank"))
                    Return False
                End If

                ' cboOpMisc and cboMiscellaneous share the MiscBlank message, so the message alone
                ' does not tell which of the two is empty.
                If cboOpMisc.Text.Trim = "" Then
                    ErrorProvider.SetError(cboOpMisc, clsError.resourcesError.GetString("MiscBlank"))
                    Return False
                End If

                If cboMiscellaneous.Text.Trim = "" Then
                    ErrorProvider.SetError(cboMiscellaneous, clsError.resourcesError.GetString("MiscBlank"))
                    Return False
                End If

                If cboAssociateDebit.Text.Trim = "" Then
                    ErrorProvider.SetError(cboAssociateDebit, clsError.resourcesError.GetString("AssDebitBlank"))
                    Return False
                End If

                If cboAssociateCredit.Text.Trim = "" Then
                    ErrorProvider.SetError(cboAssociateCredit, clsError.resourcesError.GetString("AssCreditBlank"))
                    Return False
                End If

                If cboTaxAssociate.Text.Trim = "" Then
                    ErrorProvider.SetError(cboTaxAssociate, clsError.resourcesError.GetString("AssShareOfTax"))
                    Return False
                End If

        End Select

        ' Reached only when the selected step raised no error, or when Type matched no case.
        Return True

    End Function

    ''' <summary>
    ''' Returns False when the trimmed text contains any of eleven characters: the double quote,
    ''' colon, question mark, vertical bar, backslash, slash, greater-than, less-than, asterisk and
    ''' both curly braces. It returns True otherwise.
    ''' </summary>
    Private Function gf_ValidateEntityDesc(ByRef ErrorProvider As ErrorProvider,
                                        ByRef txtObj As DrateTix.FMerge_TextBox) As Boolean
        Dim strEnNameFirstChar As String
        Try
            ' Assigning to the function name sets the result that is returned when no character is
            ' found and control reaches End Function.
            gf_ValidateEntityDesc = True
            ' Trimming first means leading and trailing spaces play no part in this check; callers
            ' test those separately.
            strEnNameFirstChar = txtObj.Text.Trim

            ' Or does not short-circuit, so every Contains call runs; for "A/B" the slash test
            ' matches and the text is rejected.
            If strEnNameFirstChar.Contains(Chr(34)) Or strEnNameFirstChar.Contains(":") _
            Or strEnNameFirstChar.Contains("?") Or strEnNameFirstChar.Contains("|") _
            Or strEnNameFirstChar.Contains("\") Or strEnNameFirstChar.Contains("/") _
            Or strEnNameFirstChar.Contains(">") Or strEnNameFirstChar.Contains("<") _
            Or strEnNameFirstChar.Contains("*") Or strEnNameFirstChar.Contains("{") _
            Or strEnNameFirstChar.Contains("}") Then
                ErrorProvider.SetError(txtObj, clsError.resourcesError.GetString("EntityGroupSpecialChar"))
                Return False
            End If
        Catch ex As Exception
            ' An exception also gives False but sets no message, so the caller fails validation
            ' with nothing shown beside the control.
            Return False
        End Try
    End Function
#End Region

End Class
