' Shows, for a chosen group and period, a hierarchical tree of entities together with a radial
' gauge and two counts taken from the business object's intReady and intMissing values. On load
' the business object sets up the tree, the group and period lookups and the from-period label,
' and the gauge and counts are zeroed. When the form is shown, it closes if the user's group fails
' the "RptStatus" view check. Leaving the period lookup, or pressing Process, reloads the tree and
' then refreshes the gauge and counts.
Imports FMergeBusiness

Public Class Trx_Entity_Status
    Inherits bsFormSingle
    ''' <summary>
    ''' A single instance serves the whole form, and its intReady, intMissing and
    ''' pgTransactionYearType values are read after each load.
    ''' </summary>
    Private pclsEntityStatus As New FMergeBusiness.clsTrxEntityStatus
    Private Sub Trx_Entity_Status_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsEntityStatus.gf_IntializeForm(TrvHierachical, cboGroup, cboPeriod, lblFromPeriod)
        ps_RadialGauge(True)
        ps_lblStatus(True)
    End Sub
    Private Sub Trx_Entity_Status_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim blnReturn As Boolean
        blnReturn = clsData.gf_ValidateAllowViewForm(("RptStatus"), clsData.UserGroupId)
        If blnReturn = False Then
            Me.Close()
        End If
    End Sub
    Private Sub cboPeriod_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.Validated
        Try
            Me.Cursor = Cursors.WaitCursor
            ps_RadialGauge(True)
            ps_lblStatus(True)
            ' Lets the zeroed gauge and boxes repaint before the possibly slow tree load starts.
            Application.DoEvents()
            ' Without a group main code, the tree is emptied and the display stays at zero; the
            ' Finally block still restores the cursor.
            If cboGroup.Text("Fin_Entity_Main_Code") = Nothing Then
                TrvHierachical.Nodes.Clear()
                Exit Sub
            End If
            ' The gauge and counts are refreshed only after this load returns, so an exception
            ' leaves them at zero and is silently swallowed.
            pclsEntityStatus.gf_Load_Hierachical(TrvHierachical, cboGroup, cboPeriod)
            ps_RadialGauge(False)
            ps_lblStatus(False)
        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' Which lookup columns are hidden or retitled depends on the year type: "Year",
            ' "Quarter", or anything else, which is treated as a period.
            If pclsEntityStatus.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsEntityStatus.pgTransactionYearType = "Quarter" Then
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
    Private Sub tlbBsForm_Process() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' Reuses the validation handler, so Process and leaving the lookup behave identically; the
        ' Nothing event args are never read.
        Call cboPeriod_Validated(cboPeriod, Nothing)
    End Sub
    Private Sub tlbBsForm_Close() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
#Region "Display Condition Status"
    Private Sub ps_RadialGauge(ByRef blnReset As Boolean)
        Try
            Dim dblRealValue As Double
            Dim intGraphValue As Double
            If blnReset = True Then
                RadialGauge1.MainValue = 0
                InnerDigitalPanel1.DigitalPanel.Value = 0
            Else
                Dim intTotal As Double
                intTotal = pclsEntityStatus.intReady + pclsEntityStatus.intMissing
                dblRealValue = 0
                ' Gives the ready share as a fraction, for example 30 ready and 10 missing gives
                ' 0.75, shown as 75; a zero total shows 0 instead of dividing.
                If intTotal <> 0 Then dblRealValue = pclsEntityStatus.intReady / intTotal
                intGraphValue = dblRealValue * 100
                RadialGauge1.MainValue = Math.Round(intGraphValue, 0)
                InnerDigitalPanel1.DigitalPanel.Value = Math.Round(intGraphValue, 0)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ps_lblStatus(ByRef blnReset As Boolean)
        Try
            If blnReset = True Then
                txtImported.Text = "0"
                txtNotYet.Text = "0"
            Else
                ' Any exception here is swallowed, leaving whatever text the boxes held.
                txtImported.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.pclsEntityStatus.intReady), False)
                txtNotYet.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(Me.pclsEntityStatus.intMissing), False)
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region
End Class
