' Loads earlier per-period sales and cost amounts of a linked setup into the entry grids and their
' backing tables, and validates the setup form before it is saved. gf_RetrieveInitializeLinkSetup
' runs two queries, one for sales and one for costs. Each is filtered by the chosen link setup
' code and by periods from the chosen period on. The results are copied into each grid by position
' and into each DataTable by period code. The main gf_Validate overload checks the form fields in
' a fixed order and stops at the first failure, leaving an error mark on the control and sometimes
' switching tabs. Part of the checking is handed to other overloads, including the one at the end
' of this file that checks the account lookups.
Option Explicit On
Imports DrateTix
Imports FMergeBusiness
Imports RalviRel
Imports System.Windows.Forms

Partial Public Class clsMInvTELNODORSetup
    Inherits clsData

#Region "   Declaration - Common"

#End Region


#Region " Retrieve of Initialize Previous Setup   "
    ''' <summary>
    ''' Returns True when both queries and all copying finish, and False on any exception. Values
    ''' already copied before the exception are not rolled back. Grid rows are filled by position:
    ''' the i-th result row, ordered by StartDate, goes into the i-th grid row. This assumes the
    ''' grid lists the same periods in the same order. If the grid has fewer rows than the result,
    ''' indexing throws and the method returns False.
    ''' </summary>
    Public Function gf_RetrieveInitializeLinkSetup(ByRef cboLinkSetup As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                                   ByRef dgvSales As FMerge_DataGridViewEntry, ByRef dtblSales As DataTable, _
                                                   ByRef dgvCost As FMerge_DataGridViewEntry, ByRef dtblCost As DataTable) As Boolean
        Dim i As Integer
        Dim objDs As DataSet
        Dim strSQL As String
        Dim Drs() As DataRow
        Try
            objDs = New DataSet

            ' Single quotes in the setup code and period code are doubled before they are put into
            ' the SQL text. The period filter compares Fin_Period_Code as a value, while the rows
            ' are ordered by the period's StartDate.
            strSQL = "SELECT A.Fin_Period_Code, EstProjectValueBf, EstProjectValueAdj, AccProjectSalesBf, AccProjectSalesAdj, RecognisedAmt " + _
                            "FROM M_InvTELNODORSetup_Sales A WITH (NOLOCK) INNER JOIN " + _
                            "M_Period B ON A.Fin_Period_Code = B.Fin_Period_Code WHERE Fin_InvTELNODORSetupCode = '" + cboLinkSetup.Text("Fin_InvTELNODORSetupCode").Replace("'", "''") + "' AND " + _
                            "      A.Fin_Period_Code >= '" + cboPeriod.Text("Fin_Period_Code").Replace("'", "''") + "' ORDER BY StartDate"

            objDs = clsConnection.gf_ExecuteDataset(strSQL)
            With objDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                If dgvSales.Rows.Count > 0 Then
                                    ' Only the first returned row, the earliest period, writes the
                                    ' Bf columns. Every row writes its Adj and amount columns. For
                                    ' example, with three periods returned, EstProjectValueBf is
                                    ' set in grid row 0 only, and EstProjectValueAdj is set in
                                    ' rows 0, 1 and 2.
                                    If i = 0 Then
                                        dgvSales.Rows(i).Cells("EstProjectValueBf").Value _
                                            = clsExtended.FormatNumber(.Rows(i)("EstProjectValueBf"), False)
                                    End If
                                    dgvSales.Rows(i).Cells("EstProjectValueAdj").Value _
                                            = clsExtended.FormatNumber(.Rows(i)("EstProjectValueAdj"), False)
                                    If i = 0 Then
                                        dgvSales.Rows(i).Cells("AccProjectSalesBf").Value _
                                            = clsExtended.FormatNumber(.Rows(i)("AccProjectSalesBf"), False)
                                    End If
                                    dgvSales.Rows(i).Cells("AccProjectSalesAdj").Value _
                                            = clsExtended.FormatNumber(.Rows(i)("AccProjectSalesAdj"), False)
                                    dgvSales.Rows(i).Cells("RecognisedAmt").Value _
                                            = clsExtended.FormatNumber(.Rows(i)("RecognisedAmt"), False)
                                End If
                                ' Table rows are matched by period code, not by position, so the
                                ' order of the table does not matter. An empty table is skipped.
                                If dtblSales.Rows.Count > 0 Then
                                    Drs = dtblSales.Select("Fin_Period_Code = '" & .Rows(i)("Fin_Period_Code") & "'")
                                    ' Only the first matching table row is updated. A period with
                                    ' no matching row is left out of the table but may still have
                                    ' been written into the grid above. The table receives the raw
                                    ' database values, while the grid receives values formatted by
                                    ' clsExtended.FormatNumber.
                                    If Drs.Length > 0 Then
                                        If i = 0 Then Drs(0)("EstProjectValueBf") = .Rows(i)("EstProjectValueBf")
                                        Drs(0)("EstProjectValueAdj") = .Rows(i)("EstProjectValueAdj")
                                        If i = 0 Then Drs(0)("AccProjectSalesBf") = .Rows(i)("AccProjectSalesBf")
                                        Drs(0)("AccProjectSalesAdj") = .Rows(i)("AccProjectSalesAdj")
                                        Drs(0)("RecognisedAmt") = .Rows(i)("RecognisedAmt")
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

            ' Same steps as the sales block, applied to the costs table. objDs is reused for the
            ' second result.
            strSQL = "SELECT A.Fin_Period_Code, EstProjectCostBf, EstProjectCostAdj, AccCostIncurredBf, AccCostAdj, CostIncurred " + _
                            "FROM M_InvTELNODORSetup_Costs A WITH (NOLOCK) INNER JOIN " + _
                            "M_Period B ON A.Fin_Period_Code = B.Fin_Period_Code WHERE Fin_InvTELNODORSetupCode = '" + cboLinkSetup.Text("Fin_InvTELNODORSetupCode").Replace("'", "''") + "' AND " + _
                            "      A.Fin_Period_Code >= '" + cboPeriod.Text("Fin_Period_Code").Replace("'", "''") + "' ORDER BY StartDate"
            objDs = clsConnection.gf_ExecuteDataset(strSQL)
            With objDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                If dgvCost.Rows.Count > 0 Then
                                    If i = 0 Then
                                        dgvCost.Rows(i).Cells("EstProjectCostBf").Value _
                                            = clsExtended.FormatNumber(.Rows(i)("EstProjectCostBf"), False)
                                    End If
                                    dgvCost.Rows(i).Cells("EstProjectCostAdj").Value _
                                        = clsExtended.FormatNumber(.Rows(i)("EstProjectCostAdj"), False)
                                    If i = 0 Then
                                        dgvCost.Rows(i).Cells("AccCostIncurredBf").Value _
                                            = clsExtended.FormatNumber(.Rows(i)("AccCostIncurredBf"), False)
                                    End If
                                    dgvCost.Rows(i).Cells("AccCostAdj").Value _
                                        = clsExtended.FormatNumber(.Rows(i)("AccCostAdj"), False)
                                    dgvCost.Rows(i).Cells("CostIncurred").Value _
                                            = clsExtended.FormatNumber(.Rows(i)("CostIncurred"), False)
                                End If
                                If dtblCost.Rows.Count > 0 Then
                                    Drs = dtblCost.Select("Fin_Period_Code = '" & .Rows(i)("Fin_Period_Code") & "'")
                                    If Drs.Length > 0 Then
                                        ' As for sales, the cost Bf columns are taken from the
                                        ' first, earliest period only.
                                        If i = 0 Then Drs(0)("EstProjectCostBf") = .Rows(i)("EstProjectCostBf")
                                        Drs(0)("EstProjectCostAdj") = .Rows(i)("EstProjectCostAdj")
                                        If i = 0 Then Drs(0)("AccCostIncurredBf") = .Rows(i)("AccCostIncurredBf")
                                        Drs(0)("AccCostAdj") = .Rows(i)("AccCostAdj")
                                        Drs(0)("CostIncurred") = .Rows(i)("CostIncurred")
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
            ' Reached only when both blocks finish without an exception. An empty result leaves
            ' the grid and table untouched but still returns True.
            gf_RetrieveInitializeLinkSetup = True
        Catch ex As Exception
            gf_RetrieveInitializeLinkSetup = False
        End Try
    End Function
#End Region


#Region "   Validation"
    ''' <summary>
    ''' Checks run in a fixed order and the first failure returns False, with the ErrorProvider
    ''' message set on the failing control. The result stays True only when every check passes,
    ''' because it is set at the start and only lowered on failure. Any exception is passed to
    ''' gclsError.gf_ErrorHandler and the function returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtCode As FMerge_TextBox, _
                                ByRef txtDesc As FMerge_TextBox, _
                                ByRef sFinCode As String, _
                                ByRef cboPeriod As FMerge_LookUp, _
                                ByRef cboSellingEntity As FMerge_LookUp, _
                                ByRef cboBuyingEntity As FMerge_LookUp, _
                                ByRef cboSales As FMerge_LookUp, _
                                ByRef cboPurchaseOriCost As FMerge_LookUp, _
                                ByRef cboUnrealProf As FMerge_LookUp, _
                                ByRef cboTaxRateCategory As FMerge_LookUp, _
                                ByRef cboDeferTax As FMerge_LookUp, _
                                ByRef cboTaxExp As FMerge_LookUp, _
                                ByRef tabAdvanceInterco As TabControl, _
                                ByRef cboInvestingCo As FMerge_LookUp, _
                                ByRef chkLinkSetup As CheckBox, _
                                ByRef cboLinkSetup As FMerge_LookUp, _
                                ByRef txtEstProjectValueBf As FMerge_NumberBox, _
                                ByRef txtAccProjectSalesBf As FMerge_NumberBox, _
                                ByRef txtEstProjectCostBf As FMerge_NumberBox, _
                                ByRef txtAccProjectCostBf As FMerge_NumberBox, _
                                ByRef dgvSales As FMerge_DataGridViewEntry, _
                                ByRef dgvCost As FMerge_DataGridViewEntry, _
                                ByRef cboTaxExpRealisation As FMerge_LookUp, _
                                ByRef blnTransactionSave As Boolean _
                                ) As Boolean
        Try
            '---- Validate entries on the form
            ErrorProvider.Clear()
            gf_Validate = True

            ' The code must not be blank and must contain no space at all. The description must
            ' not be blank.
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCode"))
                Return False
            End If

            If txtDesc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDesc, clsError.resourcesError.GetString("InvalidRegionDescription"))
                Return False
            End If

            If txtCode.Text.Contains(" ") Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            ' The description may not start or end with a space. For example, " Abc" fails with
            ' SpaceInFrontDesc and "Abc " fails with SpaceAtBackDesc. Inner spaces such as "A bc"
            ' are allowed.
            If txtDesc.Text.Trim <> "" Then
                If txtDesc.Text.Substring(0, 1) = " " Then
                    ErrorProvider.SetError(txtDesc, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If

                If txtDesc.Text.Substring(txtDesc.Text.Length - 1, 1) = " " Then
                    ErrorProvider.SetError(txtDesc, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If

            ' Further code and description checks are passed to another gf_Validate overload, with
            ' 0 for the code box and 1 for the description box.
            If gf_Validate(ErrorProvider, txtCode, sFinCode, 0) = False Then : gf_Validate = False : Exit Function : End If
            If gf_Validate(ErrorProvider, txtDesc, sFinCode, 1) = False Then : gf_Validate = False : Exit Function : End If


            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If


            ' Unlike the period check above, the investing company text is compared without Trim.
            If cboInvestingCo.Text = "" Then
                ErrorProvider.SetError(cboInvestingCo, clsError.resourcesError.GetString("InvalidcboInvest"))
                Return False
            End If

            ' Each entity lookup is checked on its own with the True flag, and then the selling
            ' and buying pair is checked together.
            If gf_Validate(ErrorProvider, cboSellingEntity, True) = False Then : gf_Validate = False : Exit Function : End If
            If gf_Validate(ErrorProvider, cboBuyingEntity, True) = False Then : gf_Validate = False : Exit Function : End If
            If pclsCommonUseCode.gf_ValidateBuyingSellingEntity(ErrorProvider, cboSellingEntity, cboBuyingEntity) = False Then : gf_Validate = False : Exit Function : End If

            ' A link setup is required only when the checkbox is ticked. It is then validated
            ' against the record code and the chosen period.
            If chkLinkSetup.Checked = True Then
                If cboLinkSetup.Text.Trim = "" Then
                    ErrorProvider.SetError(cboLinkSetup, clsError.resourcesError.GetString("SelectDataLink"))
                    Return False
                End If

                If gf_ValidateLinkSetup(ErrorProvider, sFinCode, cboLinkSetup, cboPeriod) = False Then
                    Return False
                End If
            End If

            ' The account lookups are checked by the overload below. That overload clears the
            ' ErrorProvider again, which is harmless here because every earlier check has already
            ' passed.
            If gf_Validate(ErrorProvider, sFinCode, cboSales, cboPurchaseOriCost, cboUnrealProf, cboDeferTax, cboTaxExp, cboTaxExpRealisation, tabAdvanceInterco) = False Then
                Return False
            End If

            ' On failure, the tab holding this field is selected so the error mark is visible.
            If cboTaxRateCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboTaxRateCategory, clsError.resourcesError.GetString("Missingselection"))
                tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                Return False
            End If

            ' When sFinCode is empty or blnTransactionSave is set, the year lock and the year-lock
            ' record are checked against the period on the form. Otherwise only the year lock of
            ' the stored sFinCurrentPeriodCode is checked.
            If sFinCode = "" Or blnTransactionSave = True Then
                If gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then : gf_Validate = False : Exit Function : End If


                If gf_ValidateYLRecord(ErrorProvider, sFinCode, False, cboPeriod) = False Then
                    Return False
                End If
            Else
                If gf_ValidateYearLock(sFinCurrentPeriodCode, False) = False Then : gf_Validate = False : Exit Function : End If
            End If

            ' The accumulated amount may not exceed the estimate. IsDBNumberNull turns the box
            ' texts into numbers before they are compared. For example, accumulated sales of 120
            ' against an estimated value of 100 fail, while 100 against 100 passes.
            If clsExtended.IsDBNumberNull(txtAccProjectSalesBf.Text) > clsExtended.IsDBNumberNull(txtEstProjectValueBf.Text) Then
                ErrorProvider.SetError(txtAccProjectSalesBf, clsError.resourcesError.GetString("AccProjectSalesEstProSales"))
                tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                Return False
            End If

            If clsExtended.IsDBNumberNull(txtAccProjectCostBf.Text) > clsExtended.IsDBNumberNull(txtEstProjectCostBf.Text) Then
                ErrorProvider.SetError(txtAccProjectCostBf, clsError.resourcesError.GetString("AccProjectCostEstProCost"))
                tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                Return False
            End If

            ' Every sales row is checked rather than stopping at the first bad one. Each row's old
            ' error text is cleared first, so rows corrected since the last attempt lose their
            ' mark. For example, if rows 2 and 4 of five have the carried-forward accumulated
            ' sales above the carried-forward estimate, both rows are marked, iCount becomes 2,
            ' and one message is set on the grid.
            Dim iCount As Integer = 0
            With dgvSales
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        .Rows(i).Cells("AccProjectSalesCf").ErrorText = ""
                        If clsExtended.IsDBNumberNull(.Rows(i).Cells("AccProjectSalesCf").Value) > clsExtended.IsDBNumberNull(.Rows(i).Cells("EstProjectValueCf").Value) Then
                            .Rows(i).Cells("AccProjectSalesCf").ErrorText = clsError.resourcesError.GetString("AccProjectSalesEstProSales")
                            iCount += 1
                        End If
                    Next
                End If
            End With
            ' One grid-level message covers all marked rows, and the Sales tab is brought forward
            ' so the user can see them.
            If iCount <> 0 Then
                Call ErrorProvider.SetError(dgvSales, clsError.resourcesError.GetString("ErrFixErrToCont"))
                tabAdvanceInterco.SelectTab("TabSales")
                Return False
            End If

            ' The counter is reset so that sales errors do not carry into the cost check, which
            ' applies the same rule to carried-forward costs.
            iCount = 0
            With dgvCost
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        .Rows(i).Cells("AccCostIncurredCf").ErrorText = ""
                        If clsExtended.IsDBNumberNull(.Rows(i).Cells("AccCostIncurredCf").Value) > clsExtended.IsDBNumberNull(.Rows(i).Cells("EstProjectCostCf").Value) Then
                            .Rows(i).Cells("AccCostIncurredCf").ErrorText = clsError.resourcesError.GetString("AccProjectCostEstProCost")
                            iCount += 1
                        End If
                    Next
                End If
            End With
            ' Cost errors are reported the same way, and the Costs tab is selected.
            If iCount <> 0 Then
                Call ErrorProvider.SetError(dgvCost, clsError.resourcesError.GetString("ErrFixErrToCont"))
                tabAdvanceInterco.SelectTab("TabCosts")
                Return False
            End If


        Catch ex As Exception
            ' The True argument is passed to the shared error handler, and the validation is
            ' treated as failed.
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the six account lookups in order with the False flag. The first failure selects the
    ''' TabAccAmtSetup tab, where these lookups sit, and returns False. Earlier error marks are
    ''' cleared first, so this overload can be called on its own or from the main overload.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                            ByRef sFinCode As String, _
                                ByRef cboSales As FMerge_LookUp, _
                                ByRef cboPurchaseOriCost As FMerge_LookUp, _
                                ByRef cboUnrealProf As FMerge_LookUp, _
                                ByRef cboDeferTax As FMerge_LookUp, _
                                ByRef cboTaxExp As FMerge_LookUp, _
                                ByRef cboTaxExpRealisation As FMerge_LookUp, _
                                ByRef tabAdvanceInterco As TabControl _
                            ) As Boolean
        Try
            '---- Validate entries on the form
            ErrorProvider.Clear()
            gf_Validate = True

            If gf_Validate(ErrorProvider, cboSales, False) = False Then : tabAdvanceInterco.SelectTab("TabAccAmtSetup") : gf_Validate = False : Exit Function : End If
            If gf_Validate(ErrorProvider, cboPurchaseOriCost, False) = False Then : tabAdvanceInterco.SelectTab("TabAccAmtSetup") : gf_Validate = False : Exit Function : End If
            If gf_Validate(ErrorProvider, cboUnrealProf, False) = False Then : tabAdvanceInterco.SelectTab("TabAccAmtSetup") : gf_Validate = False : Exit Function : End If
            If gf_Validate(ErrorProvider, cboDeferTax, False) = False Then : tabAdvanceInterco.SelectTab("TabAccAmtSetup") : gf_Validate = False : Exit Function : End If
            If gf_Validate(ErrorProvider, cboTaxExp, False) = False Then : tabAdvanceInterco.SelectTab("TabAccAmtSetup") : gf_Validate = False : Exit Function : End If
            If gf_Validate(ErrorProvider, cboTaxExpRealisation, False) = False Then : tabAdvanceInterco.SelectTab("TabAccAmtSetup") : gf_Validate = False : Exit Function : End If

        Catch ex As Exception
            ' Exceptions are handled the same way as in the main overload.
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function
#End Region

End Class
