' Runs the historical value report from a form where the user picks a period and marks rows in a
' detail grid. On load, a batch helper fills the grid and the period lookup, the form sizes and
' hides columns, and the form then closes if the user group may not view it. Cell edits go through
' the same helper for lookups, and ticking All locks and clears that row's GroupingPlan cell. The
' Process toolbar button validates the grid and period, starts BackgroundProcessBar on a
' background thread, and passes a form, a new Rpt_Container, the grid and the period to the report
' helper.
Imports MelbeTor
Imports FMergeBusiness
Public Class Rpt_HistoricalValue

    ''' <summary>
    ''' Used for form setup, cell lookups and validation, while the report itself goes through
    ''' pclsRptHistoricalValue.
    ''' </summary>
    Private pclsTrxHistoricalValueBatch As New clsTrxHistoricalValueBatch
    Private pclsRptHistoricalValue As New clsRptHistoricalValue
    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' A new blank Form created with this form and passed as the first argument to
    ''' gf_ProcessReport.
    ''' </summary>
    Private fMdiForm As New Form

    Private Sub Rpt_HistoricalValue_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim blnAllow As Boolean
        pclsTrxHistoricalValueBatch.gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod)
        dgvDetails.Enabled = True
        With dgvDetails
            ' Widths scale with header text length: Description has 11 characters, so 11 * 15
            ' gives 165 pixels, and each column has its own multiplier.
            .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 15
            .Columns("All").Width = Len(.Columns("All").HeaderText) * 10
            .Columns("GroupingPlan").Width = Len(.Columns("GroupingPlan").HeaderText) * 10
            .Columns("Status").Width = Len(.Columns("Status").HeaderText) * 40
            .Columns("Select").Width = Len(.Columns("Select").HeaderText) * 5
            .Columns("Remark").Visible = False
            .Columns("Progress").Visible = False
        End With
        ' The permission check runs after the grid is set up, so the form is fully built even when
        ' Close follows.
        blnAllow = clsData.gf_ValidateAllowViewForm("ReinstateHistValRpt", clsData.UserGroupId, True)
        If Not blnAllow Then Me.Close()
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' ReturnValue decides which lookup layout applies, and any other value leaves the
            ' lookup columns as bound.
            Select Case cboPeriod.ReturnValue
                Case "FiscalYear"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Year_Code").Visible = False
                    .Columns("FiscalYear").HeaderText = "Financial Year"
                    .Columns("FiscalYear").Width = 105
                Case "Fin_Quater_Code"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
                Case "FiscalPeriod"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("RowNo").Visible = False
                    .Columns("FiscalPeriod").HeaderText = "Financial Period"
                    .Columns("FiscalPeriod").Width = 105
            End Select
        End With
    End Sub

    Private Sub dgvDetails_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            With dgvDetails
                ' With no selected cell there is no column index to give the lookup helper, so the
                ' edit is cancelled.
                If .SelectedCells.Count > 0 Then
                    pclsTrxHistoricalValueBatch.gf_DatagridLookupColumn(dgvDetails, .SelectedCells(0).ColumnIndex, e.RowIndex)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvDetails_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        If dgvDetails.SelectedCells.Count > 0 Then
            dgvDetails.SelectedCells(0).ErrorText = ""
            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    ' All and GroupingPlan exclude each other: ticking All makes GroupingPlan
                    ' read-only and clears both its value and Tag, while unticking makes it
                    ' editable again but leaves it empty.
                    If .Rows(e.RowIndex).Cells("All").Value = True Then
                        .Rows(e.RowIndex).Cells("GroupingPlan").ReadOnly = True
                        .Rows(e.RowIndex).Cells("GroupingPlan").Style.BackColor = Color.Beige
                        .Rows(e.RowIndex).Cells("GroupingPlan").Value = ""
                        .Rows(e.RowIndex).Cells("GroupingPlan").Tag = ""
                    Else
                        .Rows(e.RowIndex).Cells("GroupingPlan").ReadOnly = False
                        .Rows(e.RowIndex).Cells("GroupingPlan").Style.BackColor = Color.White
                    End If
                End If
            End With
        End If
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The thread is created on every click but started only when validation passes.
        Dim ThreadProgressBar As New Threading.Thread(AddressOf BackgroundProcessBar)
        Try
            If pclsTrxHistoricalValueBatch.gf_Validate(ErrorProvider, dgvDetails, cboPeriod) Then
                Me.Cursor = Cursors.WaitCursor
                ThreadProgressBar.Priority = Threading.ThreadPriority.Highest
                ThreadProgressBar.IsBackground = True
                ThreadProgressBar.Start()
                ' gf_ProcessReport runs on the UI thread, so the cursor and loading circle are
                ' reset only after it returns.
                pclsRptHistoricalValue.gf_ProcessReport(fMdiForm, New Rpt_Container, dgvDetails, cboPeriod)

                Me.Cursor = Cursors.Default
                ' Stopping the loading circle and pumping messages with DoEvents lets the form
                ' repaint after the long call.
                SplashFrom.LoadingCircle1.Active = False
                Windows.Forms.Application.DoEvents()
            End If
        Catch ex As Exception
            ' Resets the cursor and loading circle before handing the exception to gclsError, so a
            ' failed run does not leave the form looking busy.
            Me.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Dim I As Integer
        Try
            For I = 0 To dgvDetails.Rows.Count - 1
                ' Copies the checkbox state into Select on every row, ticking or clearing all rows
                ' at once.
                dgvDetails.Rows(I).Cells("Select").Value = chkShowAll.Checked
            Next
        Catch ex As Exception

        End Try
    End Sub
End Class
