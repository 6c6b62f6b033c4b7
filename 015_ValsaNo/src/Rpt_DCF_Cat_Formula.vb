' Runs a report dialog that collects a period, either a group or an entity, a type and an optional
' DCF category, then validates them and produces the report through clsRptDCFCatFormula. Loading
' fills the period, group and entity lookups through the non-cash helper and the type lookup
' through the report helper. It then applies stored form settings and closes the form if the user
' group may not view it. Group and entity exclude each other, a chosen type reloads the category
' lookup, and the show-all check disables that lookup. Closing stores the selections only when the
' save check is ticked.
Imports RalviRel.clsInputValidation
Imports MelbeTor

Public Class Rpt_DCF_Cat_Formula
    Inherits bsFormSingle
    ''' <summary>
    ''' Fills the period, group and entity lookups; its pgTransactionCashFlowYearType also decides
    ''' which period columns are shown.
    ''' </summary>
    Dim pclsNonCash As New FMergeBusiness.clsCFErrorTrack_NonCash
    ''' <summary>
    ''' Fills the type and category lookups, validates the selections and produces the report.
    ''' </summary>
    Dim pclsRptDCFCatFormula As New clsRptDCFCatFormula
    ''' <summary>
    ''' Passed to gf_Validate so invalid selections can be flagged against their controls.
    ''' </summary>
    Dim objError As New ErrorProvider

    Private Sub Rpt_DCF_Cat_Formula_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Settings for each control are recorded first and then written by gf_SaveDataSet. Any
            ' exception is swallowed, so a failed save never stops the form from closing.
            If Me.chkSaveUponClosing.Checked = True Then
                'Initial
                FMergeBusiness.clsRptFormSetting.gs_Save_Rpt_DCF_Cat_Formula(sFormName:=Me.Name, _
                                                                             cboGroup:=cboGroup, _
                                                                             cboEntity:=cboEntity, _
                                                                             cboType:=cboType, _
                                                                             chkShowAll:=chkShowAll, _
                                                                             cboDCFTranxCat:=cboDCFTranxCat)

                'Save the dataset
                FMergeBusiness.clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Rpt_DCF_Cat_Formula_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If the period lookup cannot be filled, the user is warned and the rest of Load is
        ' skipped, including the permission check below.
        If Not pclsNonCash.gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, lblFromPeriod) Then
            MsgBox("No Data. Combo Period ", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' A failed type lookup ends Load silently, again before stored settings are applied.
        If Not pclsRptDCFCatFormula.gf_IntializeForm(cboType) Then
            Exit Sub
        End If

        FMergeBusiness.clsRptFormSetting.gf_initializeCheckBox(Me.chkSaveUponClosing)
        ' Stored settings are applied only after the lookups are filled, so restored values have
        ' data behind them.
        FMergeBusiness.clsRptFormSetting.FormLoad_PreviousFormSetting(inForm:=Me, sFormName:=Me.Name, blnDetail:=False)

        'Get Function Code
        If Not FMergeBusiness.clsData.gf_ValidateAllowViewForm(sCode:="CashFlowRpt", _
                                                                sGroupId:=FMergeBusiness.clsData.UserGroupId) Then
            ' Rights are checked last; a user group without rights to the cash flow report gets
            ' the form closed straight from Load.
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' The comparison holds for any non-empty text, even spaces, while the test below trims.
        ' Typing " " clears the group yet leaves it enabled.
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If

        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the entity handler for the group box. Clearing the entity raises the entity's own
    ''' TextChanged, which re-enables the group before this handler disables the entity.
    ''' </summary>
    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If

        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        ' Once the lookup grid is bound, code and row-number columns are hidden so only the
        ' readable name shows.
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding

        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' Column names differ by period kind: "Year" and "Quarter" each have their own layout,
            ' and any other value is treated as single periods.
            If pclsNonCash.pgTransactionCashFlowYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsNonCash.pgTransactionCashFlowYearType = "Quarter" Then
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

    Private Sub cboType_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboType.DataCompleteBinding
        With cboType.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.TextChanged
        Dim strParameterID As String
        ' The old category is cleared before reloading, so a category from the previous type is
        ' never kept.
        cboDCFTranxCat.Text = ""

        Call pclsRptDCFCatFormula.gf_DCFTranxCat(cboType, cboDCFTranxCat)

        ' With no type chosen, the category label, lookup and show-all check are all hidden.
        If cboType.Text.Trim = "" Then
            cboDCFTranxCat.Enabled = False
            lblDCFTranxCat.Visible = False
            cboDCFTranxCat.Visible = False
            chkShowAll.Visible = False
        Else
            lblDCFTranxCat.Visible = True
            cboDCFTranxCat.Visible = True
            chkShowAll.Visible = True

            ' A ParameterID of "100" labels the lookup as transaction descriptions; any other ID
            ' labels it as categories.
            strParameterID = cboType.Text("ParameterID")
            If strParameterID = "100" Then
                lblDCFTranxCat.Text = "DCF Transaction Description"
            Else
                lblDCFTranxCat.Text = "DCF Category"
            End If
            ' Keeps the lookup's enabled state in step with show-all, which may already be ticked
            ' when the type changes.
            If chkShowAll.Checked = True Then
                cboDCFTranxCat.Enabled = False
            Else
                cboDCFTranxCat.Enabled = True
            End If
        End If
    End Sub

    Private Sub cboDCFTranxCat_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboDCFTranxCat.DataCompleteBinding
        With cboDCFTranxCat.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Code").Visible = False
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim bgThread As Threading.Thread = Nothing
            ' The thread is created on every click but started only after validation passes.
            bgThread = New Threading.Thread(AddressOf BackgroundProcessBar)

            With pclsRptDCFCatFormula
                If .gf_Validate(objError, cboFromPeriod, cboGroup, cboEntity, cboType, chkShowAll, cboDCFTranxCat) Then
                    'Begin
                    bgThread.Priority = Threading.ThreadPriority.Highest
                    bgThread.IsBackground = True
                    'Loading Form Background
                    bgThread.Start()

                    'Report
                    .gf_ProcessReport(New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, cboType, chkShowAll, cboDCFTranxCat)

                    'End Loading
                    SplashFrom.LoadingCircle1.Active = False
                End If
            End With

            Me.Cursor = Cursors.Default
            ' Lets pending UI messages run so the restored cursor and stopped splash display take
            ' effect.
            Application.DoEvents()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' On failure the splash display is stopped only if it exists, since the error may come
            ' before it is created.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            ' Show-all clears and disables the category, since every category is reported.
            ' Unticking re-enables the category only when a type is chosen.
            If chkShowAll.Checked = True Then
                cboDCFTranxCat.Text = ""
                cboDCFTranxCat.Enabled = False
            Else
                If cboType.Text.Trim = "" Then
                    cboDCFTranxCat.Text = ""
                    cboDCFTranxCat.Enabled = False
                Else
                    cboDCFTranxCat.Enabled = True
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub
End Class
