' Builds the journal-entry lines for an inventory transfer in a grid, using account lookups and
' amount boxes, and then passes the finished grid to a totals routine. The single method first
' calls the one-argument initialiser. The inventory-to-PPE radio button then decides which lines
' are added and on which side each lands. In both directions a pair of offsetting deferred-tax
' lines follows. A line is written only when its lookup has a Fin_COA_Code and its amount is
' non-zero, and the sign of the amount picks the debit or credit column. A shared row index,
' refreshed after each added line, says where the next line's values go.
Imports System.Data.OleDb
Imports FMergeBusiness.clsExtended
Partial Public Class clsMInvTranSetupMain
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Returns True once every line is added and the totals call has run. If anything throws, the
    ''' error handler is called and the function falls through with its default value of False. Rows
    ''' already added before the failure stay in the grid. Only the grid and the three total boxes
    ''' are passed on; every other control is only read.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry, ByRef rbtnInvToPPE As System.Windows.Forms.RadioButton _
                                     , ByRef cboSales As DrateTix.FMerge_LookUp, ByRef txtSalesDisposalProceed As DrateTix.FMerge_NumberBox, ByRef cboPurchaseOriCost As DrateTix.FMerge_LookUp, ByRef txtPurchaseOriCost As DrateTix.FMerge_NumberBox _
                                     , ByRef cboUnrealProf As DrateTix.FMerge_LookUp, ByRef txtUnrealProf As DrateTix.FMerge_NumberBox, ByRef cboOriAccDepn As DrateTix.FMerge_LookUp, ByRef txtOriAccDepn As DrateTix.FMerge_NumberBox _
                                     , ByRef cboTaxRateCategory As DrateTix.FMerge_LookUp, ByRef txtTaxRateCategory As DrateTix.FMerge_NumberBox, ByRef cboDeferTax As DrateTix.FMerge_LookUp, ByRef txtDeferTax As DrateTix.FMerge_NumberBox, ByRef cboTaxExp As DrateTix.FMerge_LookUp _
                                     , ByRef txtTotalDebit As DrateTix.FMerge_NumberBox, ByRef txtTotalCredit As DrateTix.FMerge_NumberBox, ByRef txtVariance As DrateTix.FMerge_NumberBox) As Boolean
        Try
            ' The one-argument overload runs first, so the row count read below reflects the grid
            ' as that call leaves it.
            Call gf_IntializeForm(dgvJournalEntry)

            Dim lcurr_Value As Double = 0

            ' The row index is taken before each Rows.Add. Values are therefore written at the
            ' index that was last in the grid just before the new row was appended.
            Dim i As Integer = dgvJournalEntry.Rows.Count - 1

            ' Inventory-to-PPE direction: a positive sales/disposal proceed is debited, while
            ' positive purchase original cost and unrealized profit are credited.
            If rbtnInvToPPE.Checked = True Then
                With dgvJournalEntry
                    ' VB's And does not short-circuit, so both lookups are evaluated. A line is
                    ' skipped if either the account code is blank or the amount is zero.
                    If IsDBStrNull(cboSales.Text("Fin_COA_Code")) <> "" And IsDBNumberNull(txtSalesDisposalProceed.Text) <> 0 Then
                        .Rows.Add()
                        ' The visible Code cell shows COA_Code, and its Tag carries Fin_COA_Code.
                        ' The Description Tag copies the same Fin_COA_Code, so either cell
                        ' identifies the posting account.
                        .Rows(i).Cells("Code").Value = cboSales.Text("COA_Code")
                        .Rows(i).Cells("Code").Tag = cboSales.Text("Fin_COA_Code")
                        .Rows(i).Cells("Description").Value = cboSales.Text
                        .Rows(i).Cells("Description").Tag = .Rows(i).Cells("Code").Tag

                        If IsDBNumberNull(txtSalesDisposalProceed.Text) >= 0 Then
                            ' False is passed as the digits-after-decimal argument of FormatNumber
                            ' and converts to 0, so 1500.6 is written as text rounded to 1501
                            ' (grouped by the current culture). The Forex and local columns always
                            ' receive the same figure; no rate is applied.
                            .Rows(i).Cells("Forex_Debit").Value = FormatNumber(IsDBNumberNull(txtSalesDisposalProceed.Text), False)
                            .Rows(i).Cells("Debit").Value = FormatNumber(IsDBNumberNull(txtSalesDisposalProceed.Text), False)
                            .Rows(i).Cells("Forex_Credit").Value = 0
                            .Rows(i).Cells("Credit").Value = 0
                        Else
                            .Rows(i).Cells("Forex_Debit").Value = 0
                            .Rows(i).Cells("Debit").Value = 0
                            ' A negative amount moves to the opposite column as a positive figure.
                            ' For example, -250 becomes a credit of 250 with the debit cells set
                            ' to 0.
                            .Rows(i).Cells("Forex_Credit").Value = FormatNumber(IsDBNumberNull(txtSalesDisposalProceed.Text) * -1, False)
                            .Rows(i).Cells("Credit").Value = FormatNumber(IsDBNumberNull(txtSalesDisposalProceed.Text) * -1, False)
                        End If

                        i = i + (dgvJournalEntry.Rows.Count - 1)

                    End If

                    If IsDBStrNull(cboPurchaseOriCost.Text("Fin_COA_Code")) <> "" And IsDBNumberNull(txtPurchaseOriCost.Text) <> 0 Then

                        .Rows.Add()
                        .Rows(i).Cells("Code").Value = cboPurchaseOriCost.Text("COA_Code")
                        .Rows(i).Cells("Code").Tag = cboPurchaseOriCost.Text("Fin_COA_Code")
                        .Rows(i).Cells("Description").Value = cboPurchaseOriCost.Text
                        .Rows(i).Cells("Description").Tag = .Rows(i).Cells("Code").Tag

                        ' Purchase original cost uses the reverse of the sales rule: positive goes
                        ' to credit, negative goes to debit.
                        If IsDBNumberNull(txtPurchaseOriCost.Text) >= 0 Then
                            .Rows(i).Cells("Forex_Debit").Value = 0
                            .Rows(i).Cells("Debit").Value = 0
                            .Rows(i).Cells("Forex_Credit").Value = FormatNumber(IsDBNumberNull(txtPurchaseOriCost.Text), False)
                            .Rows(i).Cells("Credit").Value = FormatNumber(IsDBNumberNull(txtPurchaseOriCost.Text), False)
                        Else
                            .Rows(i).Cells("Forex_Debit").Value = FormatNumber(IsDBNumberNull(txtPurchaseOriCost.Text) * -1, False)
                            .Rows(i).Cells("Debit").Value = FormatNumber(IsDBNumberNull(txtPurchaseOriCost.Text) * -1, False)
                            .Rows(i).Cells("Forex_Credit").Value = 0
                            .Rows(i).Cells("Credit").Value = 0

                        End If

                        i = dgvJournalEntry.Rows.Count - 1

                    End If


                    ' Unrealized profit follows the purchase-cost rule in this direction, credited
                    ' when positive.
                    If IsDBStrNull(cboUnrealProf.Text("Fin_COA_Code")) <> "" And IsDBNumberNull(txtUnrealProf.Text) <> 0 Then

                        .Rows.Add()
                        .Rows(i).Cells("Code").Value = cboUnrealProf.Text("COA_Code")
                        .Rows(i).Cells("Code").Tag = cboUnrealProf.Text("Fin_COA_Code")
                        .Rows(i).Cells("Description").Value = cboUnrealProf.Text
                        .Rows(i).Cells("Description").Tag = .Rows(i).Cells("Code").Tag

                        If IsDBNumberNull(txtUnrealProf.Text) >= 0 Then
                            .Rows(i).Cells("Forex_Debit").Value = 0
                            .Rows(i).Cells("Debit").Value = 0
                            .Rows(i).Cells("Forex_Credit").Value = FormatNumber(IsDBNumberNull(txtUnrealProf.Text), False)
                            .Rows(i).Cells("Credit").Value = FormatNumber(IsDBNumberNull(txtUnrealProf.Text), False)
                        Else
                            .Rows(i).Cells("Forex_Debit").Value = FormatNumber(IsDBNumberNull(txtUnrealProf.Text) * -1, False)
                            .Rows(i).Cells("Debit").Value = FormatNumber(IsDBNumberNull(txtUnrealProf.Text) * -1, False)
                            .Rows(i).Cells("Forex_Credit").Value = 0
                            .Rows(i).Cells("Credit").Value = 0

                        End If

                        i = dgvJournalEntry.Rows.Count - 1

                    End If


                End With
            Else


                ' Other direction: unrealized profit is now debited when positive, the reverse of
                ' the PPE branch.
                With dgvJournalEntry
                    If IsDBStrNull(cboUnrealProf.Text("Fin_COA_Code")) <> "" And IsDBNumberNull(txtUnrealProf.Text) <> 0 Then
                        .Rows.Add()
                        .Rows(i).Cells("Code").Value = cboUnrealProf.Text("COA_Code")
                        .Rows(i).Cells("Code").Tag = cboUnrealProf.Text("Fin_COA_Code")
                        .Rows(i).Cells("Description").Value = cboUnrealProf.Text
                        .Rows(i).Cells("Description").Tag = .Rows(i).Cells("Code").Tag

                        If IsDBNumberNull(txtUnrealProf.Text) >= 0 Then
                            .Rows(i).Cells("Forex_Debit").Value = FormatNumber(IsDBNumberNull(txtUnrealProf.Text), False)
                            .Rows(i).Cells("Debit").Value = FormatNumber(IsDBNumberNull(txtUnrealProf.Text), False)
                            .Rows(i).Cells("Forex_Credit").Value = 0
                            .Rows(i).Cells("Credit").Value = 0
                        Else
                            .Rows(i).Cells("Forex_Debit").Value = 0
                            .Rows(i).Cells("Debit").Value = 0
                            .Rows(i).Cells("Forex_Credit").Value = FormatNumber(IsDBNumberNull(txtUnrealProf.Text) * -1, False)
                            .Rows(i).Cells("Credit").Value = FormatNumber(IsDBNumberNull(txtUnrealProf.Text) * -1, False)
                        End If

                        i = dgvJournalEntry.Rows.Count - 1

                    End If

                    'Parent : Purchase Original Cost and Unrealized Prof
                    'Computatio/n: Purchase Original Cost.Vatlue - Sales.Value

                    lcurr_Value = IsDBNumberNull(txtPurchaseOriCost.Text) - IsDBNumberNull(txtSalesDisposalProceed.Text)

                    ' The purchase-cost line here posts the difference computed above, not the
                    ' typed cost. For example, cost 10,000 minus proceeds 12,000 gives -2,000,
                    ' which is posted as a credit of 2,000. The line is skipped when the two
                    ' amounts are equal.
                    If IsDBStrNull(cboPurchaseOriCost.Text("Fin_COA_Code")) <> "" And lcurr_Value <> 0 Then

                        .Rows.Add()
                        .Rows(i).Cells("Code").Value = cboPurchaseOriCost.Text("COA_Code")
                        .Rows(i).Cells("Code").Tag = cboPurchaseOriCost.Text("Fin_COA_Code")
                        .Rows(i).Cells("Description").Value = cboPurchaseOriCost.Text
                        .Rows(i).Cells("Description").Tag = .Rows(i).Cells("Code").Tag

                        ' lcurr_Value is already numeric. The helper is applied to it the same way
                        ' as to the text boxes, and the sign test then picks the column.
                        If IsDBNumberNull(lcurr_Value) >= 0 Then
                            .Rows(i).Cells("Forex_Debit").Value = FormatNumber(IsDBNumberNull(lcurr_Value), False)
                            .Rows(i).Cells("Debit").Value = FormatNumber(IsDBNumberNull(lcurr_Value), False)
                            .Rows(i).Cells("Forex_Credit").Value = 0
                            .Rows(i).Cells("Credit").Value = 0
                        Else
                            .Rows(i).Cells("Forex_Debit").Value = 0
                            .Rows(i).Cells("Debit").Value = 0
                            .Rows(i).Cells("Forex_Credit").Value = FormatNumber(IsDBNumberNull(lcurr_Value * -1), False)
                            .Rows(i).Cells("Credit").Value = FormatNumber(IsDBNumberNull(lcurr_Value * -1), False)
                        End If
                        i = dgvJournalEntry.Rows.Count - 1


                    End If


                    ' Original accumulated depreciation is posted only in this direction, credited
                    ' when positive and debited when negative.
                    If IsDBStrNull(cboOriAccDepn.Text("Fin_COA_Code")) <> "" And IsDBNumberNull(txtOriAccDepn.Text) <> 0 Then

                        .Rows.Add()
                        .Rows(i).Cells("Code").Value = cboOriAccDepn.Text("COA_Code")
                        .Rows(i).Cells("Code").Tag = cboOriAccDepn.Text("Fin_COA_Code")
                        .Rows(i).Cells("Description").Value = cboOriAccDepn.Text
                        .Rows(i).Cells("Description").Tag = .Rows(i).Cells("Code").Tag

                        If IsDBNumberNull(txtOriAccDepn.Text) >= 0 Then
                            .Rows(i).Cells("Forex_Debit").Value = 0
                            .Rows(i).Cells("Debit").Value = 0
                            .Rows(i).Cells("Forex_Credit").Value = FormatNumber(IsDBNumberNull(txtOriAccDepn.Text), False)
                            .Rows(i).Cells("Credit").Value = FormatNumber(IsDBNumberNull(txtOriAccDepn.Text), False)
                        Else
                            .Rows(i).Cells("Forex_Debit").Value = FormatNumber(IsDBNumberNull(txtOriAccDepn.Text) * -1, False)
                            .Rows(i).Cells("Debit").Value = FormatNumber(IsDBNumberNull(txtOriAccDepn.Text) * -1, False)
                            .Rows(i).Cells("Forex_Credit").Value = 0
                            .Rows(i).Cells("Credit").Value = 0
                        End If

                        i = dgvJournalEntry.Rows.Count - 1

                    End If

                End With


            End If


            ' The deferred-tax lines run after either branch, using the row index left by
            ' whichever lines were added. The deferred-tax account is debited when the amount is
            ' positive.
            If IsDBStrNull(cboDeferTax.Text("Fin_COA_Code")) <> "" And IsDBNumberNull(txtDeferTax.Text) <> 0 Then

                With dgvJournalEntry
                    .Rows.Add()
                    .Rows(i).Cells("Code").Value = cboDeferTax.Text("COA_Code")
                    .Rows(i).Cells("Code").Tag = cboDeferTax.Text("Fin_COA_Code")
                    .Rows(i).Cells("Description").Value = cboDeferTax.Text
                    .Rows(i).Cells("Description").Tag = .Rows(i).Cells("Code").Tag

                    If IsDBNumberNull(txtDeferTax.Text) >= 0 Then
                        .Rows(i).Cells("Forex_Debit").Value = FormatNumber(IsDBNumberNull(txtDeferTax.Text), False)
                        .Rows(i).Cells("Debit").Value = FormatNumber(IsDBNumberNull(txtDeferTax.Text), False)
                        .Rows(i).Cells("Forex_Credit").Value = 0
                        .Rows(i).Cells("Credit").Value = 0
                    Else
                        .Rows(i).Cells("Forex_Debit").Value = 0
                        .Rows(i).Cells("Debit").Value = 0
                        .Rows(i).Cells("Forex_Credit").Value = FormatNumber(IsDBNumberNull(txtDeferTax.Text) * -1, False)
                        .Rows(i).Cells("Credit").Value = FormatNumber(IsDBNumberNull(txtDeferTax.Text) * -1, False)

                    End If

                    i = dgvJournalEntry.Rows.Count - 1

                End With


            End If

            ' The tax-expense line is gated on and posts the deferred-tax amount, placed on the
            ' opposite side. For example, a deferred tax of 300 gives debit 300 on the
            ' deferred-tax account and credit 300 on tax expense; -300 gives the reverse. The two
            ' lines therefore cancel whenever both accounts are set.
            If IsDBStrNull(cboTaxExp.Text("Fin_COA_Code")) <> "" And IsDBNumberNull(txtDeferTax.Text) <> 0 Then

                With dgvJournalEntry
                    .Rows.Add()
                    .Rows(i).Cells("Code").Value = cboTaxExp.Text("COA_Code")
                    .Rows(i).Cells("Code").Tag = cboTaxExp.Text("Fin_COA_Code")
                    .Rows(i).Cells("Description").Value = cboTaxExp.Text
                    .Rows(i).Cells("Description").Tag = .Rows(i).Cells("Code").Tag

                    If IsDBNumberNull(txtDeferTax.Text) >= 0 Then
                        .Rows(i).Cells("Forex_Debit").Value = 0
                        .Rows(i).Cells("Debit").Value = 0
                        .Rows(i).Cells("Forex_Credit").Value = FormatNumber(IsDBNumberNull(txtDeferTax.Text), False)
                        .Rows(i).Cells("Credit").Value = FormatNumber(IsDBNumberNull(txtDeferTax.Text), False)
                    Else
                        .Rows(i).Cells("Forex_Debit").Value = FormatNumber(IsDBNumberNull(txtDeferTax.Text) * -1, False)
                        .Rows(i).Cells("Debit").Value = FormatNumber(IsDBNumberNull(txtDeferTax.Text) * -1, False)
                        .Rows(i).Cells("Forex_Credit").Value = 0
                        .Rows(i).Cells("Credit").Value = 0

                    End If

                    i = dgvJournalEntry.Rows.Count - 1

                End With


            End If

            ' Totals are computed only after every line has been placed. The routine receives the
            ' completed grid together with the debit, credit and variance boxes.
            Call gf_VarTotalComputation(dgvJournalEntry, txtTotalDebit, txtTotalCredit, txtVariance)

            gf_IntializeForm = True
            ' Leaving here after setting True means the only way the caller sees False is through
            ' the Catch path.
            Exit Function

        Catch ex As Exception
            ' The exception is handed to the shared error handler with True as its second
            ' argument. Nothing is rethrown, so the caller learns of the failure only through the
            ' False return value.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

End Class
