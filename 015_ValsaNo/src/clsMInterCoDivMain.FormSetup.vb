' Builds a journal entry and its matching cash-flow transfer rows from totals and account lookups
' already on the form. The long overload first resets the journal grid through the single-grid
' overload. It then appends up to three journal lines: amount owing, other payable, and a
' balancing line on the cboAccDiv account. It totals debits and credits into the total and
' variance boxes through gf_VarTotalComputation. Last, it resets both transfer grids and adds
' entity-level and group-level rows for each nonzero total, so the journal grid is complete before
' its totals are read back.
Imports FMergeBusiness.clsExtended
Imports DrateTix.clsExtend
Imports System.Text.RegularExpressions

Partial Public Class clsMInterCoDivMain : Inherits FMergeBusiness.clsData

#Region "DataGridView"

    ''' <summary>
    ''' Journal lines are written only when the lookup has a Fin_COA_Code and the total is nonzero,
    ''' while the transfer rows further down are gated on the nonzero total alone, whatever the
    ''' account lookups hold.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry, ByRef cboAccDivIncome As DrateTix.FMerge_LookUp, ByRef txtTotalAmtOwing As DrateTix.FMerge_NumberBox, ByRef cboAccNCI As DrateTix.FMerge_LookUp, ByRef txtTotalOtherPayable As DrateTix.FMerge_NumberBox, ByRef cboAccDiv As DrateTix.FMerge_LookUp, ByRef txtTotalDebit As DrateTix.FMerge_NumberBox, ByRef txtTotalCredit As DrateTix.FMerge_NumberBox, ByRef txtVariance As DrateTix.FMerge_NumberBox, ByRef dgvCFTrfEntity As DrateTix.FMerge_DataGridViewEntry, ByRef cboAccAmtOwing As DrateTix.FMerge_LookUp, ByRef txtAmtOwing As DrateTix.FMerge_NumberBox, ByRef txtInvEntCurRate As DrateTix.FMerge_NumberBox, ByRef cboAccOtherPayable As DrateTix.FMerge_LookUp, ByRef txtOtherPayable As DrateTix.FMerge_NumberBox, ByRef txtNCICurRate As DrateTix.FMerge_NumberBox, ByRef dgvCFTrfGroup As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim LineCount As Integer
            Dim dblEntity As Double = 0

            ' LineCount is read before each Rows.Add, so each line is written at Rows.Count - 1 as
            ' it stood before adding.
            Call gf_IntializeForm(dgvJournalEntry)
            LineCount = dgvJournalEntry.Rows.Count - 1

            'Write AmtOwing into dgvJournalEntry 
            If Not IsDBStrNull(cboAccDivIncome.Text("Fin_COA_Code")) = "" And Not IsDBNumberNull(txtTotalAmtOwing.Text) = 0 Then

                With dgvJournalEntry
                    .Rows.Add()
                    ' Code.Value shows the COA_Code while Code.Tag carries the Fin_COA_Code;
                    ' Description.Tag copies that tag so either cell yields the same account key.
                    .Rows(LineCount).Cells("Code").Value = cboAccDivIncome.Text("COA_Code")
                    .Rows(LineCount).Cells("Code").Tag = cboAccDivIncome.Text("Fin_COA_Code")
                    .Rows(LineCount).Cells("Description").Value = cboAccDivIncome.Text
                    .Rows(LineCount).Cells("Description").Tag = .Rows(LineCount).Cells("Code").Tag

                    ' The sign picks the side: a zero or positive total goes to Debit, and a
                    ' negative one is negated into Credit, e.g. -250 becomes Credit 250 with Debit
                    ' 0; the forex and local columns get the same figure.
                    If IsDBNumberNull(txtTotalAmtOwing.Text) >= 0 Then
                        .Rows(LineCount).Cells("Forex_Debit").Value = FormatNumber(IsDBNumberNull(txtTotalAmtOwing.Text), False)
                        .Rows(LineCount).Cells("Debit").Value = FormatNumber(IsDBNumberNull(txtTotalAmtOwing.Text), False)
                        .Rows(LineCount).Cells("Forex_Credit").Value = 0
                        .Rows(LineCount).Cells("Credit").Value = 0
                    Else
                        .Rows(LineCount).Cells("Forex_Debit").Value = 0
                        .Rows(LineCount).Cells("Debit").Value = 0
                        .Rows(LineCount).Cells("Forex_Credit").Value = FormatNumber(IsDBNumberNull(txtTotalAmtOwing.Text) * -1, False)
                        .Rows(LineCount).Cells("Credit").Value = FormatNumber(IsDBNumberNull(txtTotalAmtOwing.Text) * -1, False)
                    End If

                    LineCount = LineCount + (.Rows.Count - 1)
                End With

            End If

            'Write OtherPayable into dgvJournalEntry 
            If Not IsDBStrNull(cboAccNCI.Text("Fin_COA_Code")) = "" And Not IsDBNumberNull(txtTotalOtherPayable.Text) = 0 Then

                With dgvJournalEntry
                    .Rows.Add()
                    .Rows(LineCount).Cells("Code").Value = cboAccNCI.Text("COA_Code")
                    .Rows(LineCount).Cells("Code").Tag = cboAccNCI.Text("Fin_COA_Code")
                    .Rows(LineCount).Cells("Description").Value = cboAccNCI.Text
                    .Rows(LineCount).Cells("Description").Tag = .Rows(LineCount).Cells("Code").Tag

                    ' Same sign rule as the amount-owing line, e.g. a total of 500 lands in Debit
                    ' and Forex_Debit with both credit cells 0.
                    If IsDBNumberNull(txtTotalOtherPayable.Text) >= 0 Then
                        .Rows(LineCount).Cells("Forex_Debit").Value = FormatNumber(IsDBNumberNull(txtTotalOtherPayable.Text), False)
                        .Rows(LineCount).Cells("Debit").Value = FormatNumber(IsDBNumberNull(txtTotalOtherPayable.Text), False)
                        .Rows(LineCount).Cells("Forex_Credit").Value = 0
                        .Rows(LineCount).Cells("Credit").Value = 0
                    Else
                        .Rows(LineCount).Cells("Forex_Debit").Value = 0
                        .Rows(LineCount).Cells("Debit").Value = 0
                        .Rows(LineCount).Cells("Forex_Credit").Value = FormatNumber(IsDBNumberNull(txtTotalOtherPayable.Text) * -1, False)
                        .Rows(LineCount).Cells("Credit").Value = FormatNumber(IsDBNumberNull(txtTotalOtherPayable.Text) * -1, False)
                    End If

                    LineCount = .Rows.Count - 1
                End With

            End If

            'Write Entity into dgvJournalEntry 
            dblEntity = IsDBNumberNull(txtTotalAmtOwing.Text) + IsDBNumberNull(txtTotalOtherPayable.Text)

            ' dblEntity sums both totals and the cboAccDiv line takes the opposite side so the
            ' entry balances: 1000 owing plus 500 payable gives 1500, posted as Credit 1500
            ' against the two debits, leaving variance 0. The three lines net to zero only when
            ' all three are written, since each is gated on its own account code.
            If Not IsDBStrNull(cboAccDiv.Text("Fin_COA_Code")) = "" And Not dblEntity = 0 Then

                With dgvJournalEntry
                    .Rows.Add()
                    .Rows(LineCount).Cells("Code").Value = cboAccDiv.Text("COA_Code")
                    .Rows(LineCount).Cells("Code").Tag = cboAccDiv.Text("Fin_COA_Code")
                    .Rows(LineCount).Cells("Description").Value = cboAccDiv.Text
                    .Rows(LineCount).Cells("Description").Tag = .Rows(LineCount).Cells("Code").Tag

                    ' Sides are reversed from the two lines above: a positive sum is a credit, and
                    ' a negative sum is negated into Debit, e.g. -300 becomes Debit 300.
                    If IsDBNumberNull(dblEntity) >= 0 Then
                        .Rows(LineCount).Cells("Forex_Debit").Value = 0
                        .Rows(LineCount).Cells("Debit").Value = 0
                        .Rows(LineCount).Cells("Forex_Credit").Value = FormatNumber(IsDBNumberNull(dblEntity), False)
                        .Rows(LineCount).Cells("Credit").Value = FormatNumber(IsDBNumberNull(dblEntity), False)
                    Else
                        .Rows(LineCount).Cells("Forex_Debit").Value = FormatNumber(IsDBNumberNull(dblEntity) * -1, False)
                        .Rows(LineCount).Cells("Debit").Value = FormatNumber(IsDBNumberNull(dblEntity) * -1, False)
                        .Rows(LineCount).Cells("Forex_Credit").Value = 0
                        .Rows(LineCount).Cells("Credit").Value = 0
                    End If

                    LineCount = .Rows.Count - 1
                End With

            End If

            ' Totals are recomputed only after every journal line is added, so the debit, credit
            ' and variance boxes reflect the rebuilt grid.
            Call gf_VarTotalComputation(dgvJournalEntry, txtTotalDebit, txtTotalCredit, txtVariance)


            'Initialize Transfer
            Call gf_initializeDGVTrf(dgvCFTrfEntity, dgvCFTrfGroup)

            'Write Amount Owing Entity into dgvTrfEntity
            If Not IsDBNumberNull(txtTotalAmtOwing.Text) = 0 Then
                ' The entity transfer for the amount owing debits the cboAccDiv account and
                ' credits the amount-owing account; Amount takes the forex figure from txtAmtOwing
                ' and LocalAmount the total, both at txtInvEntCurRate.
                dgvCFTrfEntity.Rows.Add()
                LineCount = dgvCFTrfEntity.Rows.Count - 1

                With dgvCFTrfEntity
                    .Rows(LineCount).Cells("DrAccCode").Value = cboAccDiv.Text("COA_Code")
                    .Rows(LineCount).Cells("DrAccCode").Tag = cboAccDiv.Text("Fin_COA_Code")
                    .Rows(LineCount).Cells("DrAccDesc").Value = cboAccDiv.Text
                    .Rows(LineCount).Cells("DrAccDesc").Tag = .Rows(LineCount).Cells("DrAccCode").Tag

                    .Rows(LineCount).Cells("CrAccCode").Value = cboAccAmtOwing.Text("COA_Code")
                    .Rows(LineCount).Cells("CrAccCode").Tag = cboAccAmtOwing.Text("Fin_COA_Code")
                    .Rows(LineCount).Cells("CrAccDesc").Value = cboAccAmtOwing.Text
                    .Rows(LineCount).Cells("CrAccDesc").Tag = .Rows(LineCount).Cells("CrAccCode").Tag

                    ' Unlike the journal lines, transfer amounts keep their sign; a negative total
                    ' stays negative here rather than moving to the other side.
                    .Rows(LineCount).Cells("Amount").Value = FormatNumber(IsDBNumberNull(txtAmtOwing.Text), False)
                    .Rows(LineCount).Cells("Rate").Value = gf_NumBoxFormatNumber(IsDBNumberNull(txtInvEntCurRate.Text))
                    .Rows(LineCount).Cells("ManualRate").Value = True

                    .Rows(LineCount).Cells("LocalAmount").Value = FormatNumber(IsDBNumberNull(txtTotalAmtOwing.Text), False)
                    .Rows(LineCount).Cells("EquityRate").Value = gf_NumBoxFormatNumber(IsDBNumberNull(txtInvEntCurRate.Text))
                    .Rows(LineCount).Cells("ManualEquityRate").Value = True
                End With

            End If

            'Write Other Payable Entity into dgvTrfEntity
            If Not IsDBNumberNull(txtTotalOtherPayable.Text) = 0 Then
                ' Mirrors the amount-owing row with the other-payable account, txtOtherPayable as
                ' the forex amount and txtNCICurRate for both rate columns.
                dgvCFTrfEntity.Rows.Add()
                LineCount = dgvCFTrfEntity.Rows.Count - 1

                With dgvCFTrfEntity
                    .Rows(LineCount).Cells("DrAccCode").Value = cboAccDiv.Text("COA_Code")
                    .Rows(LineCount).Cells("DrAccCode").Tag = cboAccDiv.Text("Fin_COA_Code")
                    .Rows(LineCount).Cells("DrAccDesc").Value = cboAccDiv.Text
                    .Rows(LineCount).Cells("DrAccDesc").Tag = .Rows(LineCount).Cells("DrAccCode").Tag

                    .Rows(LineCount).Cells("CrAccCode").Value = cboAccOtherPayable.Text("COA_Code")
                    .Rows(LineCount).Cells("CrAccCode").Tag = cboAccOtherPayable.Text("Fin_COA_Code")
                    .Rows(LineCount).Cells("CrAccDesc").Value = cboAccOtherPayable.Text
                    .Rows(LineCount).Cells("CrAccDesc").Tag = .Rows(LineCount).Cells("CrAccCode").Tag

                    .Rows(LineCount).Cells("Amount").Value = FormatNumber(IsDBNumberNull(txtOtherPayable.Text), False)
                    .Rows(LineCount).Cells("Rate").Value = gf_NumBoxFormatNumber(IsDBNumberNull(txtNCICurRate.Text))
                    .Rows(LineCount).Cells("ManualRate").Value = True

                    .Rows(LineCount).Cells("LocalAmount").Value = FormatNumber(IsDBNumberNull(txtTotalOtherPayable.Text), False)
                    .Rows(LineCount).Cells("EquityRate").Value = gf_NumBoxFormatNumber(IsDBNumberNull(txtNCICurRate.Text))
                    .Rows(LineCount).Cells("ManualEquityRate").Value = True
                End With

            End If

            'Write Amount Owing Group into dgvTrfGroup
            If Not IsDBNumberNull(txtTotalAmtOwing.Text) = 0 Then
                ' Group rows run the other way, debiting the amount-owing account and crediting
                ' cboAccDiv, and carry only the local total in Amount with no rate columns.
                dgvCFTrfGroup.Rows.Add()
                LineCount = dgvCFTrfGroup.Rows.Count - 1

                With dgvCFTrfGroup
                    .Rows(LineCount).Cells("DrAccCode").Value = cboAccAmtOwing.Text("COA_Code")
                    .Rows(LineCount).Cells("DrAccCode").Tag = cboAccAmtOwing.Text("Fin_COA_Code")
                    .Rows(LineCount).Cells("DrAccDesc").Value = cboAccAmtOwing.Text
                    .Rows(LineCount).Cells("DrAccDesc").Tag = .Rows(LineCount).Cells("DrAccCode").Tag

                    .Rows(LineCount).Cells("CrAccCode").Value = cboAccDiv.Text("COA_Code")
                    .Rows(LineCount).Cells("CrAccCode").Tag = cboAccDiv.Text("Fin_COA_Code")
                    .Rows(LineCount).Cells("CrAccDesc").Value = cboAccDiv.Text
                    .Rows(LineCount).Cells("CrAccDesc").Tag = .Rows(LineCount).Cells("CrAccCode").Tag

                    .Rows(LineCount).Cells("Amount").Value = FormatNumber(IsDBNumberNull(txtTotalAmtOwing.Text), False)
                End With
            End If

            'Write Other Payable Group into dgvTrfGroup
            If Not IsDBNumberNull(txtTotalOtherPayable.Text) = 0 Then
                dgvCFTrfGroup.Rows.Add()
                LineCount = dgvCFTrfGroup.Rows.Count - 1

                With dgvCFTrfGroup
                    ' This group row debits the cboAccNCI account, the one used by the second
                    ' journal line, whereas the matching entity row credits cboAccOtherPayable.
                    .Rows(LineCount).Cells("DrAccCode").Value = cboAccNCI.Text("COA_Code")
                    .Rows(LineCount).Cells("DrAccCode").Tag = cboAccNCI.Text("Fin_COA_Code")
                    .Rows(LineCount).Cells("DrAccDesc").Value = cboAccNCI.Text
                    .Rows(LineCount).Cells("DrAccDesc").Tag = .Rows(LineCount).Cells("DrAccCode").Tag

                    .Rows(LineCount).Cells("CrAccCode").Value = cboAccDiv.Text("COA_Code")
                    .Rows(LineCount).Cells("CrAccCode").Tag = cboAccDiv.Text("Fin_COA_Code")
                    .Rows(LineCount).Cells("CrAccDesc").Value = cboAccDiv.Text
                    .Rows(LineCount).Cells("CrAccDesc").Tag = .Rows(LineCount).Cells("CrAccCode").Tag

                    .Rows(LineCount).Cells("Amount").Value = FormatNumber(IsDBNumberNull(txtTotalOtherPayable.Text), False)
                End With
            End If


        Catch ex As Exception
            ' Any exception while building rows goes to the shared error handler instead of
            ' propagating, so rows already added before the failure stay in the grids.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Sums the Debit and Credit cells of every grid row, writes the formatted totals and sets the
    ''' variance to debit minus credit; e.g. debits of 1000 and 500 against a credit of 1500 give a
    ''' variance of 0.
    ''' </summary>
    Public Function gf_VarTotalComputation(ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry, ByRef txtTotalDebit As DrateTix.FMerge_NumberBox, ByRef txtTotalCredit As DrateTix.FMerge_NumberBox, ByRef txtVariance As DrateTix.FMerge_NumberBox) As Boolean
        Dim LineCount As Integer

        Try

            ' The text boxes double as running accumulators, so they are zeroed before the loop;
            ' each pass reads the box back through IsDBNumberNull and adds that row's cell value.
            txtTotalDebit.Text = 0
            txtTotalCredit.Text = 0

            With dgvJournalEntry
                For LineCount = 0 To .Rows.Count - 1
                    ' Every row is visited, including rows whose cells were never filled, and each
                    ' cell value passes through IsDBNumberNull before it is added.
                    txtTotalDebit.Text = IsDBNumberNull(txtTotalDebit.Text) + IsDBNumberNull(.Rows(LineCount).Cells("Debit").Value)
                    txtTotalCredit.Text = IsDBNumberNull(txtTotalCredit.Text) + IsDBNumberNull(.Rows(LineCount).Cells("Credit").Value)
                Next
            End With

            ' Formatting is applied once after the loop, so the running sums are not reparsed from
            ' formatted text on each row.
            txtTotalDebit.Text = FormatNumber(txtTotalDebit.Text, False)
            txtTotalCredit.Text = FormatNumber(txtTotalCredit.Text, False)

            ' The variance is parsed back from the already formatted totals, so it is computed
            ' from the same figures the boxes display.
            txtVariance.Text = FormatNumber(IsDBNumberNull(txtTotalDebit.Text) - IsDBNumberNull(txtTotalCredit.Text), False)

        Catch ex As Exception
            ' On failure the shared handler is called and False is returned, and the total boxes
            ' may keep a partly accumulated sum.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

#End Region

End Class
