' Moves one financial period's edit-adjustment data between caller-owned DataTables and form
' controls, keyed by Fin_Period_Code in both the header table and the detail table.
' gf_RetrieveRecord copies a stored header row back into string outputs for display. gf_SaveRecord
' appends a header row built from lookups and number boxes, plus one detail row per filled
' journal-entry grid line. gf_DeleteRecord removes the matching detail rows, then the matching
' header rows. All table changes happen in memory on the tables passed in; no method shown here
' talks to a database. gf_ValidateUserSecurities checks the user group's save or delete permission
' before either action.
Imports FMergeBusiness.clsExtended

Public Class clsMInvTranSetupEditAdj
    Inherits FMergeBusiness.clsData

#Region "Form Level Variables"
    Public pgTransactionYearType As String
#End Region


#Region "IData Functions"

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

    ''' <summary>
    ''' Looks up the header row for sEditFinPeriodCode and writes its codes and amounts into the
    ''' ByRef string arguments. It returns True only when an empty table was not passed and a
    ''' matching row exists; otherwise every output keeps the value the caller passed in.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sEditFinPeriodCode As String, ByRef sSalesCode As String, ByRef sOriAccDepnCode As String, ByRef sSalesDisposalProceedAmt As String, _
                                      ByRef sPurchaseOriCostCode As String, ByRef sPurchaseOriCostAmt As String, ByRef sOriAccDepnAmt As String, _
                                      ByRef sUnrealProfCode As String, ByRef sUnrealProfAmt As String, _
                                      ByRef sDeferTaxCode As String, ByRef sDeferTaxAmt As String, ByRef sTaxExpCode As String, _
                                      ByRef sDepnCode As String, ByRef sAccDepnCode As String, _
                                      ByRef dtEditAdjMain As DataTable) As Boolean
        Try
            gf_RetrieveRecord = False

            Dim pdsRetrieve As New DataSet
            Dim prow() As DataRow

            With dtEditAdjMain
                'populate Header
                If .Rows.Count > 0 Then
                    ' Apostrophes in the period code are doubled so the DataTable filter
                    ' expression stays valid; a code of O'1 becomes the literal 'O''1'.
                    prow = dtEditAdjMain.Select("Fin_Period_Code = '" & Replace(sEditFinPeriodCode, "'", "''") & "'")
                    ' If several header rows share the period code, only the first is read.
                    If prow.Length > 0 Then

                        ' Account codes go through IsDBStrNull and amounts through IsDBNumberNull.
                        ' Tax-expense, depreciation and accumulated-depreciation entries carry a
                        ' code only, with no amount.
                        sSalesCode = IsDBStrNull(prow(0)("Fin_SalesCode"))
                        sSalesDisposalProceedAmt = IsDBNumberNull(prow(0)("SalesDisposalProceedAmt"))

                        sPurchaseOriCostCode = IsDBStrNull(prow(0)("Fin_PurchaseOriCostCode"))
                        sPurchaseOriCostAmt = IsDBNumberNull(prow(0)("PurchaseOriCostAmt"))

                        sOriAccDepnCode = IsDBStrNull(prow(0)("Fin_OriAccDepnCode"))
                        sOriAccDepnAmt = IsDBNumberNull(prow(0)("OriAccDepnAmt"))

                        sUnrealProfCode = IsDBStrNull(prow(0)("Fin_UnrealProfCode"))
                        sUnrealProfAmt = IsDBNumberNull(prow(0)("UnrealProfAmt"))

                        sDeferTaxCode = IsDBStrNull(prow(0)("Fin_DeferTaxCode"))
                        sDeferTaxAmt = IsDBNumberNull(prow(0)("DeferTaxAmt"))

                        sTaxExpCode = IsDBStrNull(prow(0)("Fin_TaxExpensesCode"))

                        sDepnCode = IsDBStrNull(prow(0)("Fin_DepnCode"))
                        sAccDepnCode = IsDBStrNull(prow(0)("Fin_AccDepnCode"))

                        gf_RetrieveRecord = True
                    End If
                End If
            End With

        Catch ex As Exception
            ' Outputs are assigned one after another, so an exception part-way through leaves the
            ' earlier ones already overwritten.
            gf_RetrieveRecord = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function


    ''' <summary>
    ''' Removes every detail row and every header row carrying the period code. It returns True
    ''' unless an exception occurs, including when nothing matched.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sEditFinPeriodCode As String, ByRef dtEditAdjMain As DataTable, ByRef dtEditAdjDetail As DataTable) As Boolean
        Try
            gf_DeleteRecord = True
            Dim pintIdx As Integer
            Dim prow() As DataRow
            Dim prowMain() As DataRow

            ' Detail rows are cleared before the header so the header's lines never outlive it
            ' within this call.
            With dtEditAdjDetail
                'Delete Detail
                If .Rows.Count > 0 Then
                    prow = .Select("Fin_Period_Code = '" & Replace(sEditFinPeriodCode, "'", "''") & "'")
                    If prow.Length > 0 Then
                        ' Select returns a fixed array, so calling Delete on its rows does not
                        ' shift the indices this loop walks.
                        For pintIdx = prow.Length - 1 To 0 Step -1
                            prow(pintIdx).Delete()
                        Next pintIdx

                    End If

                End If
            End With

            With dtEditAdjMain
                'Delete Master
                If .Rows.Count > 0 Then
                    prowMain = .Select("Fin_Period_Code = '" & Replace(sEditFinPeriodCode, "'", "''") & "'")
                    If prowMain.Length > 0 Then
                        For pintIdx = prowMain.Length - 1 To 0 Step -1
                            prowMain(pintIdx).Delete()
                        Next pintIdx

                    End If

                End If
            End With

        Catch ex As Exception
            ' Rows deleted before the exception stay deleted; nothing is rolled back here.
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' Appends one header row and its journal-entry detail rows for the period. It does not remove
    ''' or check for rows already present with that code; gf_DeleteRecord clears rows by the same
    ''' key.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sEditFinPeriodCode As String, ByRef dtEditAdjMain As DataTable, ByRef iType As Integer, _
                                  ByRef cboSales As DrateTix.FMerge_LookUp, _
                                  ByRef txtSalesDisposalProceed As DrateTix.FMerge_NumberBox, _
                                  ByRef cboPurchaseOriCost As DrateTix.FMerge_LookUp, _
                                  ByRef txtPurchaseOriCost As DrateTix.FMerge_NumberBox, _
                                  ByRef cboOriAccDepn As DrateTix.FMerge_LookUp, _
                                  ByRef cboUnrealProf As DrateTix.FMerge_LookUp, _
                                  ByRef txtUnrealProf As DrateTix.FMerge_NumberBox, _
                                  ByRef cboDeferTax As DrateTix.FMerge_LookUp, _
                                  ByRef txtDeferTax As DrateTix.FMerge_NumberBox, _
                                  ByRef cboTaxExp As DrateTix.FMerge_LookUp, _
                                  ByRef cboDepn As DrateTix.FMerge_LookUp, _
                                  ByRef cboAccDepn As DrateTix.FMerge_LookUp, _
                                  ByRef dtEditAdjDetail As DataTable, _
                                  ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef txtOriAccDepn As DrateTix.FMerge_NumberBox) As Boolean
        Try
            gf_SaveRecord = True
            Dim pintCount As Integer = 0

            With dtEditAdjMain
                'Start populating Header
                Dim prow As DataRow = .NewRow
                prow("Fin_Period_Code") = sEditFinPeriodCode

                ' iType selects which code is stored. With iType = 0, the sales code comes from
                ' cboSales and the original accumulated-depreciation code and amount are forced to
                ' 0. With any other value, the sales code is 0 and the original
                ' accumulated-depreciation code and amount come from cboOriAccDepn and
                ' txtOriAccDepn.
                If iType = 0 Then
                    prow("Fin_SalesCode") = IsDBNumberNothing(cboSales.Text("Fin_COA_Code"))
                    prow("Fin_OriAccDepnCode") = 0
                    prow("OriAccDepnAmt") = 0
                Else
                    prow("Fin_SalesCode") = 0
                    prow("Fin_OriAccDepnCode") = cboOriAccDepn.Text("Fin_COA_Code")
                    prow("OriAccDepnAmt") = IsDBNumberNull(txtOriAccDepn.Text)
                End If
                ' The disposal-proceeds amount is stored for both iType branches.
                prow("SalesDisposalProceedAmt") = IsDBNumberNull(txtSalesDisposalProceed.Text)

                prow("Fin_PurchaseOriCostCode") = IsDBNumberNull(cboPurchaseOriCost.Text("Fin_COA_Code"))
                prow("PurchaseOriCostAmt") = IsDBNumberNull(txtPurchaseOriCost.Text)

                prow("Fin_UnrealProfCode") = IsDBNumberNothing(cboUnrealProf.Text("Fin_COA_Code"))
                prow("UnrealProfAmt") = IsDBNumberNull(txtUnrealProf.Text)

                prow("Fin_DeferTaxCode") = IsDBNumberNothing(cboDeferTax.Text("Fin_COA_Code"))
                prow("DeferTaxAmt") = IsDBNumberNull(txtDeferTax.Text)

                prow("Fin_TaxExpensesCode") = IsDBNumberNothing(cboTaxExp.Text("Fin_COA_Code"))

                prow("Fin_DepnCode") = IsDBNumberNothing(cboDepn.Text("Fin_COA_Code"))
                prow("Fin_AccDepnCode") = IsDBNumberNothing(cboAccDepn.Text("Fin_COA_Code"))


                ' The row is added to the caller's table as a new row. No uniqueness check on
                ' Fin_Period_Code is made.
                .Rows.Add(prow)

            End With

            'Loop Through JEntry Tab
            With dgvJournalEntry
                ' Each grid row whose first cell has no value is skipped, so blank lines produce
                ' no detail row.
                If .Rows.Count > 0 Then
                    For pintCount = 0 To .RowCount - 1
                        If .Rows(pintCount).Cells.Item(0).Value Is Nothing Then

                        Else
                            Dim prow As DataRow = dtEditAdjDetail.NewRow

                            prow("Fin_Period_Code") = sEditFinPeriodCode
                            ' The account code is read from the Code cell's Tag, not from its
                            ' displayed Value.
                            prow("Fin_COA_Code") = IsDBNumberNothing(.Rows(pintCount).Cells.Item("Code").Tag)
                            prow("Debit") = IsDBNumberNull(.Rows(pintCount).Cells.Item("Debit").Value)
                            prow("Credit") = IsDBNumberNull(.Rows(pintCount).Cells.Item("Credit").Value)
                            ' The exchange rate is always stored as 1, while the forex debit and
                            ' credit are copied from their own grid columns.
                            prow("Forex_Rate") = "1"
                            prow("Forex_Debit") = IsDBNumberNull(.Rows(pintCount).Cells.Item("Forex_Debit").Value)
                            prow("Forex_Credit") = IsDBNumberNull(.Rows(pintCount).Cells.Item("Forex_Credit").Value)


                            dtEditAdjDetail.Rows.Add(prow)
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' Header and detail rows added before the failure remain in the tables.
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' With blnIsSave True, it asks whether the user group may save the form; with False, whether
    ''' it may delete. Both checks use the same form key and the shared UserGroupId.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then

                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("AdvInterCoSetup", FMergeBusiness.clsData.UserGroupId)
            Else

                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("AdvInterCoSetup", FMergeBusiness.clsData.UserGroupId)

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' Any exception during the check denies the action.
            Return False
        End Try
    End Function

End Class
