' Drives the goodwill forex form's startup, the layout of its lookup pop-ups, and the running
' totals shown in its summary text boxes. On load the lookups and date picker are filled and
' defaults are set, and the form closes if the user group fails the view check. Edits to amount
' boxes and ticks in the option check boxes all lead to gf_CalTotalGoodwill. The select-all boxes
' for the acquisition and disposal grids set a tick column on every row. They then run
' pclsTrxGoodwillExchangeReserve.gf_CalDataGridColumn to refresh that grid's balance, compute,
' debit and credit boxes, and only after that recompute the totals, which read those boxes.
Imports System.ComponentModel
Imports FMergeBusiness
Partial Public Class W_Goodwill
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the lookups and dates first, then checks view rights, so a refused user still triggers
    ''' the loading calls before the form is closed.
    ''' </summary>
    Private Sub W_Goodwill_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Two overloads of gf_IntializeForm: one for the group, entity and period selectors with
        ' the period label, one for the goodwill and exchange reserve account lookups.
        Call pclsWGoodwill.gf_IntializeForm(cboGroup, cboEntity, cboPeriod, lblPeriod)
        Call pclsWGoodwill.gf_IntializeForm(cboGoodwill, cboExchangeReserve)
        ' Seeds dtpDate through the journal helper; a later period choice overwrites it in
        ' cboPeriod_Validating.
        Call pclsJournal.gf_RetrieveRecord(dtpDate)
        Me.rbtnProcess.Checked = True
        strStatus = ""
        Me.txtDescription.Text = "Goodwill Forex"

        ' The view right is checked against the "ImportTBSubGrp" key for the current user group;
        ' on failure Close runs from inside Load.
        If Not clsData.gf_ValidateAllowViewForm("ImportTBSubGrp", clsData.UserGroupId, False) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Hides the code and row-number columns of the group lookup grid so only the renamed
    ''' Description column is meant for the user.
    ''' </summary>
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Investing Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Which columns exist depends on pgTransactionYearType, so each branch touches only the
    ''' columns of that layout; "Quarter" hides just the period code and sets no width.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        'Description: Set format of look up.
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsWGoodwill.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWGoodwill.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    ''' <summary>
    ''' An empty period code leaves the date picker unchanged; otherwise the picker takes the
    ''' period's EndDate read through pclsPeriod.
    ''' </summary>
    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        'Purpose: To retrieve information of end date (key-in).
        'Description: Date Picker
        If cboPeriod.Text("Fin_Period_Code") = "" Then Exit Sub
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
    End Sub

    ''' <summary>
    ''' Any edit of the entity text empties the group selection, so a group picked before the entity
    ''' is lost.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        'Purpose: To clear holding company name
        cboGroup.Text = ""
    End Sub

    ''' <summary>
    ''' Shared by both account lookups; the sender is cast to FMerge_LookUpDGV, so only controls of
    ''' that type may be wired to this handler.
    ''' </summary>
    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGoodwill.DataCompleteBinding, cboExchangeReserve.DataCompleteBinding
        With DirectCast(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
        ' Binding a fresh account list also drops any error marks left on the form.
        ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Any change to these four amount boxes clears errors and recomputes all summary totals.
    ''' </summary>
    Private Sub textBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGoodwillWrittenOff.TextChanged, txtReserveConsolidation.TextChanged, txtGoodwillAmortised.TextChanged, txtOpening.TextChanged
        'Purpose: Compute Total Goodwill
        ErrorProvider.Clear()
        Call gf_CalTotalGoodwill()
    End Sub

    ''' <summary>
    ''' Builds three results from text box values read through IsDBNumberNull. Example: previous
    ''' 100, opening 50, disposal compute 10, amortised -20 ticked, written off -5 unticked, reserve
    ''' 3. Before-compute is 100+50+10-20 = 140. Total goodwill is 100+50-20-5+3 = 128, with no
    ''' check box deciding what it includes. With acquisition balance 7, disposal balance 2 and
    ''' result goodwill 1, the result total is 128+7+2+1 = 138.
    ''' </summary>
    Private Sub gf_CalTotalGoodwill()
        Dim dblTotalGoodwill As Double = 0

        dblTotalGoodwill += clsExtended.IsDBNumberNull(txtPreviousGoodwill.Text)
        dblTotalGoodwill += clsExtended.IsDBNumberNull(txtOpening.Text)
        ' The Double is written straight into Text by implicit conversion, and the next steps
        ' parse that text back.
        txtGoodwillBeforeCompute.Text = dblTotalGoodwill + clsExtended.IsDBNumberNull(txtDispCompute.Text)
        ' Amortised and written-off amounts join the before-compute figure only when their check
        ' boxes are ticked.
        If chkAmortised.Checked = True Then
            txtGoodwillBeforeCompute.Text = clsExtended.IsDBNumberNull(txtGoodwillBeforeCompute.Text) + clsExtended.IsDBNumberNull(txtGoodwillAmortised.Text)
        End If
        If chkWrittenOff.Checked = True Then
            txtGoodwillBeforeCompute.Text = clsExtended.IsDBNumberNull(txtGoodwillBeforeCompute.Text) + clsExtended.IsDBNumberNull(txtGoodwillWrittenOff.Text)
        End If
        ' From here the running sum continues from previous plus opening only; the disposal
        ' compute added above is not part of it.
        dblTotalGoodwill += clsExtended.IsDBNumberNull(txtGoodwillAmortised.Text)
        dblTotalGoodwill += clsExtended.IsDBNumberNull(txtGoodwillWrittenOff.Text)
        dblTotalGoodwill += clsExtended.IsDBNumberNull(txtReserveConsolidation.Text)
        txtTotalGoodwill.Text = dblTotalGoodwill
        ' The raw sum is written first and then replaced by its formatted form.
        txtTotalGoodwill.Text = clsExtended.FormatNumber(txtTotalGoodwill.Text, False)
        ' The acquisition and disposal balance boxes filled by the grid calculation are copied,
        ' formatted, into their total boxes, and those formatted texts are parsed again below.
        txtTotalAcqBalance.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtAcqBalance.Text), False)
        txtTotalDispBalance.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtDispBalance.Text), False)
        dblTotalGoodwill += clsExtended.IsDBNumberNull(txtTotalAcqBalance.Text)
        dblTotalGoodwill += clsExtended.IsDBNumberNull(txtTotalDispBalance.Text)
        dblTotalGoodwill += clsExtended.IsDBNumberNull(txtResultGoodwill.Text)
        txtResultTotalGoodwill.Text = dblTotalGoodwill
        txtResultTotalGoodwill.Text = clsExtended.FormatNumber(txtResultTotalGoodwill.Text, False)

        ' Before-compute is formatted last, after its final read at the amortised and written-off
        ' steps.
        txtGoodwillBeforeCompute.Text = clsExtended.FormatNumber(txtGoodwillBeforeCompute.Text, False)
    End Sub

    ''' <summary>
    ''' A tick change on any of these three boxes clears errors and recomputes totals.
    ''' </summary>
    Private Sub chkData_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkReserve.CheckedChanged, chkWrittenOff.CheckedChanged, chkAmortised.CheckedChanged
        'Purpose: Calculate total data of goodwill 
        ErrorProvider.Clear()
        Call gf_CalTotalGoodwill()
    End Sub

#Region "Check Box (Select All) - Event"

    ''' <summary>
    ''' Clears cell errors on both tick columns, then sets every acquisition row's GoodwillBalance
    ''' to match the select-all box. An empty grid skips the loops but still refreshes the sums.
    ''' </summary>
    Private Sub chkAcqBalance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAcqBalance.CheckedChanged
        Dim intRow As Integer

        ErrorProvider.Clear()
        With Me.dgAcquisition
            For intRow = 0 To (dgAcquisition.Rows.Count - 1)
                .Rows(intRow).Cells("GoodwillBalance").ErrorText = ""
                .Rows(intRow).Cells("ComputeGoodwill").ErrorText = ""
            Next
        End With

        If chkAcqBalance.Checked = True Then
            With Me.dgAcquisition
                For intRow = 0 To (dgAcquisition.Rows.Count - 1)
                    .Rows(intRow).Cells("GoodwillBalance").Value = True
                Next
            End With
        Else
            With Me.dgAcquisition
                For intRow = 0 To (dgAcquisition.Rows.Count - 1)
                    .Rows(intRow).Cells("GoodwillBalance").Value = False
                Next
            End With
        End If


        ' Grid sums must be refreshed before gf_CalTotalGoodwill, which reads txtAcqBalance.
        Call pclsTrxGoodwillExchangeReserve.gf_CalDataGridColumn(dgAcquisition, txtAcqBalance, txtAcqCompute, txtAcqDebit, txtAcqCredit)
        Call gf_CalTotalGoodwill()
    End Sub

    ''' <summary>
    ''' Ticking compute with balance select-all on ticks every row at once; with it off, gf_Validate
    ''' must pass first. Unticking clears every compute cell and leaves the balance cells as they
    ''' are.
    ''' </summary>
    Private Sub chkAcqCompute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAcqCompute.CheckedChanged
        Dim intRow As Integer

        ErrorProvider.Clear()
        With Me.dgAcquisition
            For intRow = 0 To (dgAcquisition.Rows.Count - 1)
                .Rows(intRow).Cells("GoodwillBalance").ErrorText = ""
                .Rows(intRow).Cells("ComputeGoodwill").ErrorText = ""
            Next
        End With

        If chkAcqCompute.Checked = True Then
            If chkAcqBalance.Checked = True Then
                With Me.dgAcquisition
                    For intRow = 0 To (dgAcquisition.Rows.Count - 1)
                        .Rows(intRow).Cells("ComputeGoodwill").Value = True
                    Next
                End With
            Else
                ' With balance select-all unticked, the grid is validated before compute rows are
                ' ticked. On failure an error is shown and the tick box is reset.
                If pclsWGoodwill.gf_Validate(dgAcquisition) = True Then
                    With Me.dgAcquisition
                        For intRow = 0 To (dgAcquisition.Rows.Count - 1)
                            .Rows(intRow).Cells("ComputeGoodwill").Value = True
                        Next
                    End With
                Else
                    gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("InvalidSelectAllComputeGoodwill"), MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ' Setting Checked to False raises this handler again, and its unticked branch
                    ' clears all compute cells and recalculates. After that this call also
                    ' recalculates.
                    chkAcqCompute.Checked = False
                End If
            End If
        Else
            With Me.dgAcquisition
                For intRow = 0 To (dgAcquisition.Rows.Count - 1)
                    .Rows(intRow).Cells("ComputeGoodwill").Value = False
                Next
            End With
        End If


        Call pclsTrxGoodwillExchangeReserve.gf_CalDataGridColumn(dgAcquisition, txtAcqBalance, txtAcqCompute, txtAcqDebit, txtAcqCredit)
        Call gf_CalTotalGoodwill()
    End Sub

    ''' <summary>
    ''' Mirrors the acquisition balance select-all for the disposal grid and its text boxes.
    ''' </summary>
    Private Sub chkDisBalance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisBalance.CheckedChanged
        Dim intRow As Integer

        ErrorProvider.Clear()
        With Me.dgDisposal
            For intRow = 0 To (dgDisposal.Rows.Count - 1)
                .Rows(intRow).Cells("GoodwillBalance").ErrorText = ""
                .Rows(intRow).Cells("ComputeGoodwill").ErrorText = ""
            Next
        End With

        If chkDisBalance.Checked = True Then
            With Me.dgDisposal
                For intRow = 0 To (dgDisposal.Rows.Count - 1)
                    .Rows(intRow).Cells("GoodwillBalance").Value = True
                Next
            End With
        Else
            With Me.dgDisposal
                For intRow = 0 To (dgDisposal.Rows.Count - 1)
                    .Rows(intRow).Cells("GoodwillBalance").Value = False
                Next
            End With
        End If

        ' The disposal sums feed txtDispBalance and txtDispCompute, which gf_CalTotalGoodwill
        ' reads, so this call comes first.
        Call pclsTrxGoodwillExchangeReserve.gf_CalDataGridColumn(dgDisposal, txtDispBalance, txtDispCompute, txtDispDebit, txtDispCredit)


        Call gf_CalTotalGoodwill()
    End Sub

    ''' <summary>
    ''' Mirrors the acquisition compute select-all for the disposal grid, including validation when
    ''' the balance select-all is off.
    ''' </summary>
    Private Sub chkDisCompute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisCompute.CheckedChanged
        Dim intRow As Integer

        ErrorProvider.Clear()
        With Me.dgDisposal
            For intRow = 0 To (dgDisposal.Rows.Count - 1)
                .Rows(intRow).Cells("GoodwillBalance").ErrorText = ""
                .Rows(intRow).Cells("ComputeGoodwill").ErrorText = ""
            Next
        End With

        If chkDisCompute.Checked = True Then
            If chkDisBalance.Checked = True Then
                With Me.dgDisposal
                    For intRow = 0 To (dgDisposal.Rows.Count - 1)
                        .Rows(intRow).Cells("ComputeGoodwill").Value = True
                    Next
                End With
            Else
                If pclsWGoodwill.gf_Validate(dgDisposal) = True Then
                    With Me.dgDisposal
                        For intRow = 0 To (dgDisposal.Rows.Count - 1)
                            .Rows(intRow).Cells("ComputeGoodwill").Value = True
                        Next
                    End With
                Else
                    gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("InvalidSelectAllComputeGoodwill"), MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ' As on the acquisition side, this reset re-enters the handler, which clears
                    ' every disposal compute cell before the sums run again.
                    chkDisCompute.Checked = False
                End If
            End If
        Else
            With Me.dgDisposal
                For intRow = 0 To (dgDisposal.Rows.Count - 1)
                    .Rows(intRow).Cells("ComputeGoodwill").Value = False
                Next
            End With
        End If

        ' Refreshes the disposal sums after the tick change so the totals below use current grid
        ' figures.
        Call pclsTrxGoodwillExchangeReserve.gf_CalDataGridColumn(dgDisposal, txtDispBalance, txtDispCompute, txtDispDebit, txtDispCredit)
        Call gf_CalTotalGoodwill()
    End Sub

#End Region

End Class
