' Handles the year-navigation buttons, the brought-forward text boxes and the hover help panels of
' this form. Each year button passes its caption, its year combo and its grid to
' gf_NextPrevHandler. Each brought-forward text box writes its value into row 0 of one grid and of
' that grid's DataTable, then calls gf_DGVCompute with a code for that grid so the grids are
' recomputed. Three of those boxes also refresh the effective tax rate label. Every edit handler
' runs only while blnLoadForm is False and holds it True while writing, so the changes it makes do
' not re-enter these handlers.
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports DrateTix

Partial Public Class M_InvTELNODORSetup_Main
    Inherits FMergeControl.bsForm

#Region "VARIABLES"

#End Region

#Region "CONTROLS"
    ''' <summary>
    ''' Hovering over these picture boxes shows the matching blend panel below as a help popup;
    ''' leaving the box hides it again.
    ''' </summary>
    Friend WithEvents picBoxTranxInfo As System.Windows.Forms.PictureBox
    Friend WithEvents picBoxDTAInfo As System.Windows.Forms.PictureBox
    Friend WithEvents BPanelTranx As VbPowerPack.BlendPanel
    Friend WithEvents BPanelDTA As VbPowerPack.BlendPanel
    ''' <summary>
    ''' Rewritten by gs_ComputeEffectiveTaxRate whenever the unrealised profit, recognised profit or
    ''' deferred tax box changes.
    ''' </summary>
    Public WithEvents lblEffectiveTaxRate As System.Windows.Forms.Label
#End Region

#Region "COMMAND BUTTON"
#Region "btnSalesFilterYear_Click"
    ''' <summary>
    ''' One handler serves all four sales year buttons. Only the clicked button's Text is passed on,
    ''' so the caption alone tells the buttons apart, and changing a caption changes what is sent.
    ''' </summary>
    Private Sub btnSalesFilterYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalesLastYear.Click, btnSalesNextYear.Click, btnSalesFirstYear.Click, btnSalesPrevYear.Click
        Try
            Dim objbtn As Button = CType(sender, Button)
            pclsMInvTELNODORSetup.gf_NextPrevHandler(objbtn.Text, cboSalesYearFilter, dgvSales)
        Catch ex As Exception

        End Try
    End Sub


#End Region
#Region "btnCostFilterYear_Click"
    ''' <summary>
    ''' Same pattern as the sales buttons, but for the cost year combo and grid.
    ''' </summary>
    Private Sub btnCostFilterYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCostLastYear.Click, btnCostNextYear.Click, btnCostFirstYear.Click, btnCostPrevYear.Click
        Try
            Dim objbtn As Button = CType(sender, Button)
            pclsMInvTELNODORSetup.gf_NextPrevHandler(objbtn.Text, cboCostYearFilter, dgvCost)
        Catch ex As Exception

        End Try
    End Sub


#End Region
#Region "btnUnrealProfFilterYear_Click"
    ''' <summary>
    ''' Same pattern for the unrealised profit year combo and grid.
    ''' </summary>
    Private Sub btnUnrealProfFilterYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnrealProfLastYear.Click, btnUnrealProfNextYear.Click, btnUnrealProfFirstYear.Click, btnUnrealProfPrevYear.Click
        Try
            Dim objbtn As Button = CType(sender, Button)
            pclsMInvTELNODORSetup.gf_NextPrevHandler(objbtn.Text, cboUnrealProfYearFilter, dgvUnrealProf)
        Catch ex As Exception

        End Try
    End Sub


#End Region
#Region "btnDTAFilterYear_Click"
    ''' <summary>
    ''' Same pattern for the DTA year combo and grid.
    ''' </summary>
    Private Sub btnDTAFilterYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDTALastYear.Click, btnDTANextYear.Click, btnDTAFirstYear.Click, btnDTAPrevYear.Click
        Try
            Dim objbtn As Button = CType(sender, Button)
            pclsMInvTELNODORSetup.gf_NextPrevHandler(objbtn.Text, cboDTAYearFilter, dgvDTA)
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "btnDispFilterYear_Click"
    ''' <summary>
    ''' Same pattern for the Disp year combo and grid.
    ''' </summary>
    Private Sub btnDispFilterYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDispLastYear.Click, btnDispNextYear.Click, btnDispFirstYear.Click, btnDispPrevYear.Click
        Try
            Dim objbtn As Button = CType(sender, Button)
            pclsMInvTELNODORSetup.gf_NextPrevHandler(objbtn.Text, cboDispYearFilter, dgvDisp)
        Catch ex As Exception

        End Try
    End Sub
#End Region
#End Region
#Region "VALUE CHANGED"

#Region "General"
#Region "txtEstProjectValueBf_TextChanged"
    Private Sub txtEstProjectValueBf_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEstProjectValueBf.TextChanged
        ' blnLoadForm is True while the form loads or while another handler is writing, so
        ' programmatic text changes do not mark the form dirty or trigger a recompute.
        If blnLoadForm = False Then
            mblnDirty = Modified.Yes
            ErrorProvider.Clear()

            ' Set before the cell and row writes so that any handler they fire, which also checks
            ' blnLoadForm, returns at once.
            blnLoadForm = True
            ' The grid cell receives the raw text, while the DataTable receives the value
            ' converted by IsDBNumberNull. Both are skipped when there are no rows yet, so typing
            ' before data loads changes nothing but the dirty flag.
            If dgvSales.Rows.Count > 0 Then dgvSales.Rows(0).Cells("EstProjectValueBf").Value = txtEstProjectValueBf.Text
            If dtblSales.Rows.Count > 0 Then dtblSales.Rows(0)("EstProjectValueBf") = clsExtended.IsDBNumberNull(txtEstProjectValueBf.Text)
            ' Code 1 is used by both sales boxes. The cost boxes use 2, unrealised profit balance
            ' 0, recognised profit 3 and DTA 4. The second argument is 0 in every handler.
            pclsMInvTELNODORSetup.gf_DGVCompute(1, 0, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
            ' Reset last, so later user edits are handled again.
            blnLoadForm = False
        End If
    End Sub
#End Region
#Region "txtAccProjectSalesBf_TextChanged"
    Private Sub txtAccProjectSalesBf_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAccProjectSalesBf.TextChanged
        If blnLoadForm = False Then
            mblnDirty = Modified.Yes
            ErrorProvider.Clear()

            blnLoadForm = True
            If dgvSales.Rows.Count > 0 Then dgvSales.Rows(0).Cells("AccProjectSalesBf").Value = txtAccProjectSalesBf.Text
            If dtblSales.Rows.Count > 0 Then dtblSales.Rows(0)("AccProjectSalesBf") = clsExtended.IsDBNumberNull(txtAccProjectSalesBf.Text)
            pclsMInvTELNODORSetup.gf_DGVCompute(1, 0, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
            blnLoadForm = False
        End If
    End Sub
#End Region
#Region "txtEstProjectCostBf_TextChanged"
    Private Sub txtEstProjectCostBf_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEstProjectCostBf.TextChanged
        If blnLoadForm = False Then
            mblnDirty = Modified.Yes
            ErrorProvider.Clear()

            blnLoadForm = True
            ' Cost boxes write to row 0 of dgvCost and dtblCosts and recompute with code 2.
            If dgvCost.Rows.Count > 0 Then dgvCost.Rows(0).Cells("EstProjectCostBf").Value = txtEstProjectCostBf.Text
            If dtblCosts.Rows.Count > 0 Then dtblCosts.Rows(0)("EstProjectCostBf") = clsExtended.IsDBNumberNull(txtEstProjectCostBf.Text)
            pclsMInvTELNODORSetup.gf_DGVCompute(2, 0, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
            blnLoadForm = False
        End If
    End Sub
#End Region
#Region "txtAccProjectCostBf_TextChanged"
    Private Sub txtAccProjectCostBf_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAccProjectCostBf.TextChanged
        If blnLoadForm = False Then
            mblnDirty = Modified.Yes
            ErrorProvider.Clear()

            blnLoadForm = True
            ' This box writes the AccCostIncurredBf column, not a column matching its own name.
            If dgvCost.Rows.Count > 0 Then dgvCost.Rows(0).Cells("AccCostIncurredBf").Value = txtAccProjectCostBf.Text
            If dtblCosts.Rows.Count > 0 Then dtblCosts.Rows(0)("AccCostIncurredBf") = clsExtended.IsDBNumberNull(txtAccProjectCostBf.Text)
            pclsMInvTELNODORSetup.gf_DGVCompute(2, 0, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
            blnLoadForm = False
        End If
    End Sub
#End Region
#Region "txtUnrealProf_TextChanged"
    Private Sub txtUnrealProf_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUnrealProf.TextChanged
        If blnLoadForm = False Then
            mblnDirty = Modified.Yes
            ErrorProvider.Clear()

            blnLoadForm = True
            ' Unrealised profit balance goes into the UPRBalBf column of the transaction grid
            ' (code 0).
            If dgvTranx.Rows.Count > 0 Then dgvTranx.Rows(0).Cells("UPRBalBf").Value = txtUnrealProf.Text
            If dtblTranx.Rows.Count > 0 Then dtblTranx.Rows(0)("UPRBalBf") = clsExtended.IsDBNumberNull(txtUnrealProf.Text)
            pclsMInvTELNODORSetup.gf_DGVCompute(0, 0, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
            ' The rate reads this text box directly, so it is refreshed here as well as from the
            ' recognised-profit and deferred-tax handlers.
            gs_ComputeEffectiveTaxRate()
            blnLoadForm = False
        End If
    End Sub
#End Region
#Region "txtUnrealProfReconBF_TextChanged"
    Private Sub txtUnrealProfReconBF_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUnrealProfReconBF.TextChanged
        If blnLoadForm = False Then
            mblnDirty = Modified.Yes
            ErrorProvider.Clear()

            blnLoadForm = True
            ' Feeds AccUPRRecognisedBf in the unrealised profit grid (code 3); the same text is
            ' the subtrahend in the tax rate.
            If dgvUnrealProf.Rows.Count > 0 Then dgvUnrealProf.Rows(0).Cells("AccUPRRecognisedBf").Value = txtUnrealProfReconBF.Text
            If dtblUnrealProf.Rows.Count > 0 Then dtblUnrealProf.Rows(0)("AccUPRRecognisedBf") = clsExtended.IsDBNumberNull(txtUnrealProfReconBF.Text)
            pclsMInvTELNODORSetup.gf_DGVCompute(3, 0, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
            gs_ComputeEffectiveTaxRate()
            blnLoadForm = False
        End If
    End Sub
#End Region
#Region "txtDeferTax_TextChanged"
    Private Sub txtDeferTax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDeferTax.TextChanged
        If blnLoadForm = False Then
            mblnDirty = Modified.Yes
            ErrorProvider.Clear()

            blnLoadForm = True
            ' Feeds DTABalBf in the DTA grid (code 4); the same text is the numerator of the tax
            ' rate.
            If dgvDTA.Rows.Count > 0 Then dgvDTA.Rows(0).Cells("DTABalBf").Value = txtDeferTax.Text
            If dtblDTA.Rows.Count > 0 Then dtblDTA.Rows(0)("DTABalBf") = clsExtended.IsDBNumberNull(txtDeferTax.Text)
            pclsMInvTELNODORSetup.gf_DGVCompute(4, 0, dgvTranx, dtblTranx, dgvSales, dtblSales, dgvCost, dtblCosts, dgvUnrealProf, dtblUnrealProf, dgvDTA, dtblDTA, cboTaxRateCategory, dgvDisp, dtblDisp)
            gs_ComputeEffectiveTaxRate()
            blnLoadForm = False
        End If
    End Sub
#End Region
#End Region
#End Region

#Region "OTHERS FUNCTIONS/PROCEDURES"
#Region "gs_ComputeEffectiveTaxRate"
    ''' <summary>
    ''' Rate = deferred tax / (unrealised profit balance − recognised profit) × 100, rounded to 4
    ''' places. Example: 1000 and 700 give a net of 300, and a deferred tax of 100 gives 33.3333,
    ''' which is formatted by gf_NumBoxFormatNumber and shown with a percent sign.
    ''' </summary>
    Private Sub gs_ComputeEffectiveTaxRate()
        Try
            Dim dbNumDiffNet As Double = clsExtended.IsDBNumberNull(txtUnrealProf.Text) - clsExtended.IsDBNumberNull(txtUnrealProfReconBF.Text)
            ' A zero net would make the Double division give Infinity or NaN, so that case shows a
            ' fixed 0% instead.
            If Not dbNumDiffNet = 0.0 Then
                Dim dbNumEffectiveTaxRate As Double = clsExtended.IsDBNumberNull(txtDeferTax.Text) / dbNumDiffNet
                dbNumEffectiveTaxRate = dbNumEffectiveTaxRate * 100
                dbNumEffectiveTaxRate = Math.Round(dbNumEffectiveTaxRate, 4)
                lblEffectiveTaxRate.Text = "Effective Tax Rate : " & clsExtend.gf_NumBoxFormatNumber(dbNumEffectiveTaxRate) & "%"
            Else
                lblEffectiveTaxRate.Text = "Effective Tax Rate : 0%"
            End If
        Catch ex As Exception

        End Try

    End Sub
#End Region
#End Region


#Region "LINKING SETUP"
    ''' <summary>
    ''' Unchecking clears and disables the link combo, then runs cboLinkSetup_ValidatedDetail with
    ''' the checkbox as its argument. Checking only re-enables the combo and leaves its text empty
    ''' for the user to choose.
    ''' </summary>
    Private Sub chkLinkSetup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLinkSetup.CheckedChanged
        If blnLoadForm = False Then
            mblnDirty = Modified.Yes
            ErrorProvider.Clear()

            ' Held True so that clearing cboLinkSetup.Text does not run the edit handlers that
            ' check this flag.
            blnLoadForm = True
            If Not chkLinkSetup.Checked Then
                cboLinkSetup.Text = ""
                cboLinkSetup.Enabled = False
                cboLinkSetup_ValidatedDetail(chkLinkSetup)
            Else
                cboLinkSetup.Enabled = True
            End If
            blnLoadForm = False
        End If
    End Sub
#End Region

#Region "picBoxInfo_MouseMOve"
    ''' <summary>
    ''' Hiding the panel here lets the next MouseMove place it again at the new cursor position.
    ''' </summary>
    Private Sub picBoxTranxInfo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBoxTranxInfo.MouseLeave
        Me.BPanelTranx.Visible = False
    End Sub

    ''' <summary>
    ''' MouseMove fires repeatedly, but ps_pictureBox_Mouse places the panel only while it is
    ''' hidden, so the panel stays where it first appeared.
    ''' </summary>
    Private Sub picBoxTranxInfo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBoxTranxInfo.MouseMove
        ps_pictureBox_Mouse(e, Me.BPanelTranx, Me.picBoxTranxInfo)
    End Sub

    Private Sub picBoxDTAInfo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBoxDTAInfo.MouseLeave
        Me.BPanelDTA.Visible = False
    End Sub

    Private Sub picBoxDTAInfo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBoxDTAInfo.MouseMove
        ps_pictureBox_Mouse(e, Me.BPanelDTA, Me.picBoxDTAInfo)
    End Sub
#End Region

#Region "ps_pictureBox_Mouse"
    ''' <summary>
    ''' e.X and e.Y are relative to the picture box, so adding its Location gives the point in the
    ''' coordinates of the box's parent. That point is then passed on for placement.
    ''' </summary>
    Private Sub ps_pictureBox_Mouse(ByVal e As System.Windows.Forms.MouseEventArgs, _
                      ByRef objHelpBlendPanel As VbPowerPack.BlendPanel, ByRef objPictureBox As System.Windows.Forms.PictureBox)
        If objHelpBlendPanel.Visible = False Then
            Call Me.gf_ReallocateHelpPanelPosition(objPictureBox.Location.X + e.X, _
                                                   objPictureBox.Location.Y + e.Y, objHelpBlendPanel)
            objHelpBlendPanel.Visible = True
        End If
    End Sub

#End Region

#Region "gf_ReallocateHelpPanelPosition"
    ''' <summary>
    ''' Places the panel 15 pixels right of the point, or wholly to its left if that would pass the
    ''' form's width. Vertically it aligns its top with the point, or its bottom if it would pass
    ''' the form's height.
    ''' </summary>
    Private Sub gf_ReallocateHelpPanelPosition(ByRef iChartX As Integer, ByRef iChartY As Integer, ByRef objHelpBlendPanel As VbPowerPack.BlendPanel)
        Try
            'MAKE SURE DURING CHART OUT OF FORM EDGE WILL BE RETURN
            Dim iLabelX As Integer
            ' Example: form width 800, panel width 200, point X 650. 650+15+200 = 865 > 800, so X
            ' becomes 450.
            If iChartX + 15 + objHelpBlendPanel.Width > Me.Width Then
                iLabelX = iChartX - objHelpBlendPanel.Width
            Else : iLabelX = iChartX + 15
            End If
            Dim iLabelY As Integer
            ' Example: form height 600, panel height 150, point Y 500. 500+150 = 650 > 600, so Y
            ' becomes 350.
            If iChartY + objHelpBlendPanel.Height > Me.Height Then
                iLabelY = iChartY - objHelpBlendPanel.Height
            Else : iLabelY = iChartY
            End If
            objHelpBlendPanel.Location = New Point(iLabelX, iLabelY)
        Catch ex As Exception
            ' Any failure during placement puts the panel at a fixed point instead.
            objHelpBlendPanel.Location = New Point(300, 150)
        End Try

    End Sub
#End Region
End Class
