' Checks the inter-company dividend entry form before it is saved, reading Windows Forms controls
' passed in by reference and flagging the first failing field on an ErrorProvider. The gf_Validate
' overloads build on one another: the full proposed-dividend overload calls the header overload,
' which calls the entity and period overload, which calls the single-lookup overload. Each one
' stops at the first broken rule, sets a message from clsError.resourcesError, often selects the
' tab page named for that field, and returns False. Each overload that takes an ErrorProvider
' clears it on entry, so only the most recent failure stays shown. The form-level overload also
' looks up M_InterCoDiv_Main through a SQL string with doubled quotes, and checks year locks and
' carry-forward settings.
Imports System.Windows.Forms
Imports FMergeBusiness

Partial Public Class clsMInterCoDivMain
    Inherits clsData

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal, so a'b becomes
    ''' a''b. Convert.ToString turns Nothing into an empty string, so a missing value becomes an
    ''' empty literal rather than an exception.
    ''' </summary>
    Private Shared Function EscapeSqlLiteral(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Validates the entity and the declare period, in that order. A blank entity is flagged with
    ''' the entity message, and a declare period that is empty after trimming is flagged with
    ''' InvalidPeriod.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboDeclarePeriod As DrateTix.FMerge_LookUp) As Boolean
        Try

            Call ErrorProvider.Clear()
            gf_Validate = True


            ' Passing True picks the entity message in the single-lookup overload. That call
            ' clears the ErrorProvider again, which does no harm because nothing has been flagged
            ' yet.
            If gf_Validate(ErrorProvider, cboEntity, True) = False Then
                gf_Validate = False
                Exit Function
            End If

            'Validate Declare Period
            If cboDeclarePeriod.Text.Trim = "" Then
                Call ErrorProvider.SetError(cboDeclarePeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

        Catch ex As Exception '//error checking

        End Try

    End Function

    ''' <summary>
    ''' Adds three checks to the entity and period check: the investing company, the pairing of
    ''' entity and investing company, and the dividend account. The first failure ends the call.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
    ByRef cboDeclarePeriod As DrateTix.FMerge_LookUp, ByRef tabInterCoDiv As TabControl, ByRef cboAccDiv As DrateTix.FMerge_LookUp) As Boolean

        Try

            Call ErrorProvider.Clear()
            gf_Validate = True

            If gf_Validate(ErrorProvider, cboEntity, cboDeclarePeriod) = False Then
                gf_Validate = False
                Exit Function
            End If

            'Validate Investing Co
            If cboInvestingCo.Text = "" Then
                ' The investing company text is compared without trimming, so a value made only of
                ' spaces passes this step.
                Call ErrorProvider.SetError(cboInvestingCo, clsError.resourcesError.GetString("InvalidcboInvest"))
                Return False

            End If

            'Validate  EntityCode &InvCo
            If Not pclsCommonUseCode.gf_ValidateEntityInvCo(ErrorProvider, cboEntity, cboInvestingCo) Then
                ' Nothing is set on the ErrorProvider at this point; the same provider is handed
                ' to gf_ValidateEntityInvCo together with both lookups.
                Return False
            End If

            'Validate AccDiv
            If gf_Validate(ErrorProvider, cboAccDiv, False) = False Then
                ' Passing False makes a blank account report NoLevelFourCOA. The TabPropDiv page
                ' is selected only when this check fails.
                tabInterCoDiv.SelectTab("TabPropDiv")
                gf_Validate = False
                Exit Function
            End If


        Catch ex As Exception '//error checking

        End Try

    End Function


    ''' <summary>
    ''' Fails when the lookup text is empty after trimming. blnEntity chooses the message: True
    ''' gives InvalidcboEntity and False gives NoLevelFourCOA, which the account lookups use. Here,
    ''' unlike most overloads, an exception is reported through gf_ErrorHandler with False and the
    ''' result is False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboObj As DrateTix.FMerge_LookUp, ByRef blnEntity As Boolean) As Boolean
        Try


            ErrorProvider.Clear()
            gf_Validate = True

            'Entity validation
            If cboObj.Text.Trim = "" Then

                If blnEntity = True Then
                    Call ErrorProvider.SetError(cboObj, clsError.resourcesError.GetString("InvalidcboEntity"))
                Else
                    Call ErrorProvider.SetError(cboObj, clsError.resourcesError.GetString("NoLevelFourCOA"))
                End If

                Return False
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Validates the proposed dividend in this order: the header checks, the income account, the
    ''' NCI account, the total amount, the exchange rate, the amount-owing account, the
    ''' other-payable account, and then the split of the total. Failures in proposed-dividend fields
    ''' select TabPropDiv, and failures in payable or receivable fields select TabDivPayRec.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef cboDeclarePeriod As DrateTix.FMerge_LookUp, ByRef tabInterCoDiv As TabControl, ByRef cboAccDiv As DrateTix.FMerge_LookUp, _
                                ByRef cboPercentageOfShareholding As DrateTix.FMerge_LookUp, ByRef cboAccDivIncome As DrateTix.FMerge_LookUp, ByRef cboAccNCI As DrateTix.FMerge_LookUp, ByRef txtTotalPropDiv As DrateTix.FMerge_NumberBox, _
                            ByRef txtExRate As DrateTix.FMerge_NumberBox, ByRef cboAccAmtOwing As DrateTix.FMerge_LookUp, ByRef cboAccOtherPayable As DrateTix.FMerge_LookUp, ByRef chkAmtOwing As CheckBox, ByRef chkOtherPayable As CheckBox, ByRef txtAmtOwing As DrateTix.FMerge_NumberBox, ByRef txtOtherPayable As DrateTix.FMerge_NumberBox) As Boolean

        Try

            Call ErrorProvider.Clear()
            gf_Validate = True

            'Declares Variable.
            Dim dblTotalPropDiv As Double = 0
            ' Both totals are filled only inside the split check further down.
            Dim dblTotalRecAndPayable As Double = 0

            If gf_Validate(ErrorProvider, cboEntity, cboInvestingCo, cboDeclarePeriod, tabInterCoDiv, cboAccDiv) = False Then
                gf_Validate = False
                Exit Function
            End If

            'validate cboAccDivIncome
            If gf_Validate(ErrorProvider, cboAccDivIncome, False) = False Then
                tabInterCoDiv.SelectTab("TabPropDiv")
                gf_Validate = False
                Exit Function
            End If

            'Validate cboAccNCI
            If gf_Validate(ErrorProvider, cboAccNCI, False) = False Then
                tabInterCoDiv.SelectTab("TabPropDiv")
                gf_Validate = False
                Exit Function
            End If

            ' Only a value that IsDBNumberNull returns as 0 is rejected here, so a negative total
            ' passes this check.
            If clsExtended.IsDBNumberNull(txtTotalPropDiv.Text) = 0 Then
                Call ErrorProvider.SetError(txtTotalPropDiv, clsError.resourcesError.GetString("EmptyPropDivAmt"))
                tabInterCoDiv.SelectTab("TabPropDiv")
                Return False
            End If

            ' The exchange rate follows the same rule and must not come back as 0.
            If clsExtended.IsDBNumberNull(txtExRate.Text) = 0 Then
                Call ErrorProvider.SetError(txtExRate, clsError.resourcesError.GetString("ErrExchangeRate"))
                tabInterCoDiv.SelectTab("TabPropDiv")
                Return False
            End If

            'Validate AccAmtOwing
            If gf_Validate(ErrorProvider, cboAccAmtOwing, False) = False Then
                ' Both payable and receivable account lookups must be filled whether or not their
                ' checkboxes are ticked.
                tabInterCoDiv.SelectTab("TabDivPayRec")
                gf_Validate = False
                Exit Function
            End If

            'Validate Account Other Payable
            If gf_Validate(ErrorProvider, cboAccOtherPayable, False) = False Then
                tabInterCoDiv.SelectTab("TabDivPayRec")
                gf_Validate = False
                Exit Function
            End If


            'Validate TotalPropDiv = Total Rec & Payable
            If chkAmtOwing.Checked Or chkOtherPayable.Checked Then
                ' The split is compared only when at least one checkbox is ticked, but both text
                ' boxes are always added together. For example, a total of 1000 with 600 owing and
                ' 400 other payable passes, while 600 and 300 make 900 and fail.
                dblTotalPropDiv = clsExtended.IsDBNumberNull(txtTotalPropDiv.Text)
                dblTotalRecAndPayable = clsExtended.IsDBNumberNull(txtAmtOwing.Text) + clsExtended.IsDBNumberNull(txtOtherPayable.Text)

                ' Converting each Double to Decimal rounds it to 15 significant digits, so
                ' floating noise does not cause a mismatch: 0.1 + 0.2 gives 0.30000000000000004 as
                ' a Double, yet both sides become 0.3.
                If CDec(dblTotalPropDiv) <> CDec(dblTotalRecAndPayable) Then
                    ' The same message goes on both amount boxes, because either one may hold the
                    ' wrong figure.
                    Call ErrorProvider.SetError(txtAmtOwing, clsError.resourcesError.GetString("TotalAmtNotEqualPropDivAmt"))
                    Call ErrorProvider.SetError(txtOtherPayable, clsError.resourcesError.GetString("TotalAmtNotEqualPropDivAmt"))
                    tabInterCoDiv.SelectTab("TabDivPayRec")
                    Return False
                End If
            End If

        Catch ex As Exception '//error checking

        End Try

    End Function

    ''' <summary>
    ''' Validates a shareholding percentage. The text must be non-empty and must read as a number
    ''' from -100 to 100, inclusive at both ends.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboPercentageOfShareholding As DrateTix.FMerge_LookUp) As Boolean
        Try

            gf_Validate = True
            Call ErrorProvider.Clear()

            'Validate PercentageOfShareholding
            If cboPercentageOfShareholding.Text = "" Then
                Call ErrorProvider.SetError(cboPercentageOfShareholding, clsError.resourcesError.GetString("PercentageShareholdingBlank"))
                gf_Validate = False
                Exit Function

            ElseIf cboPercentageOfShareholding.Text <> "" Then
                Try
                    ' CDbl throws on text that is not numeric, and the inner Catch turns that into
                    ' the same InvalidPercentage error. For example, 150 fails, -100 passes and
                    ' "abc" is caught.
                    If CDbl(cboPercentageOfShareholding.Text) < -100 Then
                        Call ErrorProvider.SetError(cboPercentageOfShareholding, clsError.resourcesError.GetString("InvalidPercentage"))
                        gf_Validate = False
                        Exit Function

                    ElseIf CDbl(cboPercentageOfShareholding.Text) > 100 Then
                        Call ErrorProvider.SetError(cboPercentageOfShareholding, clsError.resourcesError.GetString("InvalidPercentage"))
                        gf_Validate = False
                        Exit Function

                    End If

                Catch ex As Exception
                    ' Because this inner handler runs first, a bad number never reaches the outer
                    ' handler that calls gf_ErrorHandler.
                    Call ErrorProvider.SetError(cboPercentageOfShareholding, clsError.resourcesError.GetString("InvalidPercentage"))
                    gf_Validate = False
                    Exit Function

                End Try


            End If

        Catch ex As Exception '//error checking

            'Error Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False

        End Try
    End Function

    ''' <summary>
    ''' Form-level validation for saving a record. It checks the code and description format,
    ''' uniqueness, group and aggregate code, a duplicate lookup in the database, the owing amounts,
    ''' the generate step, year locks, and then the payment and carry-forward fields when a dividend
    ''' payment is ticked.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, ByRef sFinCode As String, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef txtAggregateCode2 As DrateTix.FMerge_TextBox, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboDeclarePeriod As DrateTix.FMerge_LookUp, ByRef cboAggregateCode As DrateTix.FMerge_LookUp, ByRef tabInterCoDiv As TabControl, ByRef cboAccAmtOwingBy As DrateTix.FMerge_LookUp,
    ByRef txtAmtOwningBy As DrateTix.FMerge_NumberBox, ByRef chkInvCoCurRate As CheckBox, ByRef txtInvCoCurRate As DrateTix.FMerge_NumberBox, ByRef blnNeedGenerate As Boolean, ByRef btnGenerate As Button, ByRef chkDivPayment As System.Windows.Forms.CheckBox, ByRef cboDivPaymentPeriod As DrateTix.FMerge_LookUp, ByRef cboCFExtraDivPayIntEntHeader As DrateTix.FMerge_LookUp, ByRef cboCFExtraDivPayInvEntTranx As DrateTix.FMerge_LookUp, ByRef cboCFExtraDivPayNCIHeader As DrateTix.FMerge_LookUp, ByRef cboCFExtraDivPayNCITranx As DrateTix.FMerge_LookUp, ByRef cboCFExtraDivRecIntEntHeader As DrateTix.FMerge_LookUp, ByRef cboCFExtraDivRecInvEntTranx As DrateTix.FMerge_LookUp, ByRef chkCFExtraDivPayInvEntExRate As System.Windows.Forms.CheckBox, ByRef txtCFExtraDivPayInvEntExRate As DrateTix.FMerge_NumberBox, ByRef chkCFExtraDivPayNCIExRate As System.Windows.Forms.CheckBox, ByRef txtCFExtraDivPayNCIExRate As DrateTix.FMerge_NumberBox, ByRef chkCFExtraDivRecInvEntExRate As System.Windows.Forms.CheckBox, ByRef txtCFExtraDivRecInvEntExRate As DrateTix.FMerge_NumberBox) As Boolean

        Try

            'Declares Variable.
            Call ErrorProvider.Clear()
            gf_Validate = True
            Dim sSQL As String = ""
            Dim dsLookUp As New DataSet
            Dim sAggCode2 As String

            ' The code and the description must contain more than whitespace. Later steps that
            ' take substrings of the description rely on this.
            If txtCode.Text.Trim = "" Then
                Call ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCode"))
                Return False
            End If

            If txtDesc.Text.Trim = "" Then
                Call ErrorProvider.SetError(txtDesc, clsError.resourcesError.GetString("InvalidRegionDescription"))
                Return False
            End If

            'Validate Code & No Space
            Dim strCode As String = txtCode.Text
            ' This test uses the raw text, so a space anywhere in the code fails, including a
            ' leading or trailing one that the trimmed test above let through.
            If strCode.Contains(" ") Then
                Call ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            If txtDesc.Text.Trim <> "" Then

                'Validate first position is not space 
                Dim sTemp As String = txtDesc.Text.Substring(0, 1)
                If sTemp = " " Then
                    Call ErrorProvider.SetError(txtDesc, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                'Validate last position is not space 
                sTemp = txtDesc.Text.Substring(txtDesc.Text.Length - 1, 1)
                If sTemp = " " Then
                    Call ErrorProvider.SetError(txtDesc, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'Validate Code & Desc is used
            If gf_Validate(ErrorProvider, txtCode, sFinCode, 0) = False Then
                gf_Validate = False
                Exit Function
            End If

            'Validate Description
            If gf_Validate(ErrorProvider, txtDesc, sFinCode, 1) = False Then
                gf_Validate = False
                Exit Function
            End If


            'validate Region Description
            If cboGroup.Text.Trim = "" Then
                ' The group lookup must not be blank; its error reuses the InvalidcboInvestingCo
                ' message key.
                Call ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidcboInvestingCo"))
                Return False
            End If

            'Validate aggregatecode2 
            If txtAggregateCode2.Text.Trim = "" Then
                Call ErrorProvider.SetError(txtAggregateCode2, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                Return False
            End If
            sAggCode2 = txtAggregateCode2.Text
            ' The quotes are doubled here by hand, the same way EscapeSqlLiteral does it, because
            ' this value goes into the SQL unchanged.
            sAggCode2 = sAggCode2.Replace("'", "''")

            'Validate Uniqueness of the Aggregatecode & Entityc combination
            sSQL = "SELECT * FROM M_InterCoDiv_Main WITH (NOLOCK) WHERE GroupCode = '" & EscapeSqlLiteral(CStr(intGroupId)) & "' AND EntityCode = '" & EscapeSqlLiteral(cboEntity.Text("Fin_Entity_Main_Code")) & "' AND " & _
                        "      SubGroupCode = '" & EscapeSqlLiteral(cboGroup.Text("Fin_Entity_Main_Code")) & "' AND " & _
                        "      Fin_DeclarePeriod_Code = '" & EscapeSqlLiteral(cboDeclarePeriod.Text("Fin_Period_Code")) & "' AND " & _
                        "      AggregateEntityCode = '" & EscapeSqlLiteral(cboAggregateCode.Text("Fin_Entity_Main_Code")) & "' AND " & _
                        "      AggregateCode = '" & sAggCode2 & "' "
            ' Excludes the row whose code is sFinCode, so a saved record does not clash with
            ' itself. An empty sFinCode compares against every matching row.
            If sFinCode <> "" Then
                sSQL = sSQL & "AND Fin_InterCoDiv_Code <> '" & sFinCode.Replace("'", "''") & "'"
            End If

            ' A duplicate exists when the first table returns any row for the same group, entity,
            ' sub-group, declare period, aggregate entity and aggregate code. A result with no
            ' tables counts as unique.
            dsLookUp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsLookUp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Call ErrorProvider.SetError(txtAggregateCode2, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                            Return False
                        End If
                    End With
                End If
            End With

            'Validate AccAmtOwingBy
            If gf_Validate(ErrorProvider, cboAccAmtOwingBy, False) = False Then
                ' The owing-by account uses the same blank rule as the other accounts, with the
                ' NoLevelFourCOA message.
                tabInterCoDiv.SelectTab("TabDivPayRec")
                gf_Validate = False
                Exit Function
            End If

            ' A receivable amount that IsDBNumberNull returns as 0 is rejected.
            If clsExtended.IsDBNumberNull(txtAmtOwningBy.Text) = 0 Then
                Call ErrorProvider.SetError(txtAmtOwningBy, clsError.resourcesError.GetString("EmptyDivRecAmt"))
                tabInterCoDiv.SelectTab("TabDivPayRec")
                Return False
            End If

            ' The investing company's own rate is required only when its checkbox is ticked;
            ' otherwise the rate box is not read.
            If chkInvCoCurRate.Checked Then
                If clsExtended.IsDBNumberNull(txtInvCoCurRate.Text) = 0 Then
                    Call ErrorProvider.SetError(txtInvCoCurRate, clsError.resourcesError.GetString("ErrExchangeRate"))
                    tabInterCoDiv.SelectTab("TabDivPayRec")
                    Return False
                End If
            End If

            'Validate btnGenerate 
            If blnNeedGenerate Then
                ' blnNeedGenerate comes from the caller. While it is True, the error sits on the
                ' button itself so the user can see which step is still due.
                Call ErrorProvider.SetError(btnGenerate, clsError.resourcesError.GetString("PressBtnGenerate"))
                tabInterCoDiv.SelectTab("TabDivPayRec")
                gf_Validate = False
                Exit Function
            End If

            'validate  is lock
            If clsData.gf_ValidateYearLock(ErrorProvider, cboDeclarePeriod) = False Then
                ' The declare period's year lock is checked before any dividend payment field.
                gf_Validate = False
                Exit Function
            End If


            'Validate DivPayment 
            If chkDivPayment.Checked = True Then

                ' When a dividend payment is ticked, it needs a payment period that passes its own
                ' year-lock check.
                If cboDivPaymentPeriod.Text.Trim = "" Then
                    Call ErrorProvider.SetError(cboDivPaymentPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                    Return False
                End If

                'validate divpayment year is lock
                If clsData.gf_ValidateYearLock(ErrorProvider, cboDivPaymentPeriod) = False Then
                    gf_Validate = False
                    Exit Function
                End If

                'validate div Pay Period is not smaller than Decl Period 
                If clsExtended.IsDBNumberNothing(cboDeclarePeriod.Text("Fin_Period_Code")) > clsExtended.IsDBNumberNothing(cboDivPaymentPeriod.Text("Fin_Period_Code")) Then
                    ' The period codes are compared as numbers, so the payment period may equal
                    ' the declare period but not come before it. For example, a declare code read
                    ' as 5 with a payment code read as 4 is rejected.
                    Call ErrorProvider.SetError(cboDivPaymentPeriod, clsError.resourcesError.GetString("InvDeclarePeriod"))
                    gf_Validate = False
                    Exit Function

                End If

            End If


            'Validate Year Lock
            If gf_ValidateYLRecord(ErrorProvider, sFinCode, False, cboDeclarePeriod, chkDivPayment) = False Then
                ' gf_ValidateYLRecord runs whether or not a payment is ticked. It receives the
                ' record code and the payment checkbox so it can apply its own rules.
                gf_Validate = False
                Exit Function
            End If

            'Validation for DivPayment Carry Forward To Next Year
            If chkDivPayment.Checked = True Then

                ' A ticked payment also needs the carry-forward settings. The header and
                ' transaction lookups for the investing entity and for NCI are checked on
                ' TabCFExtraDivPay, and each exchange rate is required only if its checkbox is
                ' ticked.
                If cboCFExtraDivPayIntEntHeader.Text.Trim = "" Then
                    Call ErrorProvider.SetError(cboCFExtraDivPayIntEntHeader, clsError.resourcesError.GetString("InvalidCFHeader"))
                    tabInterCoDiv.SelectTab("TabCFExtraDivPay")
                    Return False
                End If

                If cboCFExtraDivPayInvEntTranx.Text.Trim = "" Then
                    Call ErrorProvider.SetError(cboCFExtraDivPayInvEntTranx, clsError.resourcesError.GetString("InvalidCFTransactionDesc"))
                    tabInterCoDiv.SelectTab("TabCFExtraDivPay")
                    Return False
                End If

                If chkCFExtraDivPayInvEntExRate.Checked = True Then
                    If clsExtended.IsDBNumberNull(txtCFExtraDivPayInvEntExRate.Text) = 0 Then
                        Call ErrorProvider.SetError(txtCFExtraDivPayInvEntExRate, clsError.resourcesError.GetString("ErrExchangeRate"))
                        tabInterCoDiv.SelectTab("TabCFExtraDivPay")
                        Return False
                    End If
                End If

                If cboCFExtraDivPayNCIHeader.Text.Trim = "" Then
                    Call ErrorProvider.SetError(cboCFExtraDivPayNCIHeader, clsError.resourcesError.GetString("InvalidCFHeader"))
                    tabInterCoDiv.SelectTab("TabCFExtraDivPay")
                    Return False
                End If

                If cboCFExtraDivPayNCITranx.Text.Trim = "" Then
                    Call ErrorProvider.SetError(cboCFExtraDivPayNCITranx, clsError.resourcesError.GetString("InvalidCFTransactionDesc"))
                    tabInterCoDiv.SelectTab("TabCFExtraDivPay")
                    Return False
                End If

                If chkCFExtraDivPayNCIExRate.Checked = True Then
                    If clsExtended.IsDBNumberNull(txtCFExtraDivPayNCIExRate.Text) = 0 Then
                        Call ErrorProvider.SetError(txtCFExtraDivPayNCIExRate, clsError.resourcesError.GetString("ErrExchangeRate"))
                        tabInterCoDiv.SelectTab("TabCFExtraDivPay")
                        Return False
                    End If
                End If

                ' The receivable side of the carry-forward has its own header, transaction and
                ' optional rate, and it selects TabCFExtraDivRec.
                If cboCFExtraDivRecIntEntHeader.Text.Trim = "" Then
                    Call ErrorProvider.SetError(cboCFExtraDivRecIntEntHeader, clsError.resourcesError.GetString("InvalidCFHeader"))
                    tabInterCoDiv.SelectTab("TabCFExtraDivRec")
                    Return False
                End If

                If cboCFExtraDivRecInvEntTranx.Text.Trim = "" Then
                    Call ErrorProvider.SetError(cboCFExtraDivRecInvEntTranx, clsError.resourcesError.GetString("InvalidCFTransactionDesc"))
                    tabInterCoDiv.SelectTab("TabCFExtraDivRec")
                    Return False
                End If

                If chkCFExtraDivRecInvEntExRate.Checked = True Then
                    If clsExtended.IsDBNumberNull(txtCFExtraDivRecInvEntExRate.Text) = 0 Then
                        Call ErrorProvider.SetError(txtCFExtraDivRecInvEntExRate, clsError.resourcesError.GetString("ErrExchangeRate"))
                        tabInterCoDiv.SelectTab("TabCFExtraDivRec")
                        Return False
                    End If
                End If
            End If

        Catch ex As Exception '//error checking

            'Error Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            ' Any exception inside the form checks is reported through gf_ErrorHandler with True
            ' and makes the whole check fail.
            gf_Validate = False

        End Try

    End Function

    ''' <summary>
    ''' Checks the reverse case: with no dividend payment ticked, all three carry-forward
    ''' transaction lookups must be blank. This overload uses no ErrorProvider and reports through a
    ''' message box instead.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef chkDivPayment As System.Windows.Forms.CheckBox, ByRef cboCFExtraDivPayInvEntTranx As DrateTix.FMerge_LookUp, ByRef cboCFExtraDivPayNCITranx As DrateTix.FMerge_LookUp, ByRef cboCFExtraDivRecInvEntTranx As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_Validate = True
            Dim blnChk As Boolean = True

            If chkDivPayment.Checked = False Then
                ' Any one filled lookup is enough to fail. When the payment is ticked, the result
                ' is always True.
                If cboCFExtraDivPayInvEntTranx.Text.Trim <> "" Then blnChk = False
                If cboCFExtraDivPayNCITranx.Text.Trim <> "" Then blnChk = False
                If cboCFExtraDivRecInvEntTranx.Text.Trim <> "" Then blnChk = False
            End If

            If blnChk = False Then
                ' The message key IntercoDivPayCFTranx is shown as an OK exclamation box before
                ' returning False.
                Call gclsError.gf_ErrorHandler("IntercoDivPayCFTranx", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
        End Try
    End Function


End Class
