' Windows form that collects a period, an investing-company group and an entity, then runs the
' investment shareholding history report through a shared report helper. Load initialises the
' lookups through that helper, checks the user group's view right and restores saved settings.
' Process validates the choices, shows a spinner on a background thread and hands the controls to
' the helper. Two check boxes work together to enable, disable and clear the group and entity
' lookups, and closing can save the current choices.
Imports System.Data.Sql
Imports System.Windows.Forms.MessageBox
Imports System.Windows.Forms
Imports System.Threading
Imports FMergeBusiness
Imports MelbeTor
Public Class Rpt_InvestmentShareholdingHistory
    ''' <summary>
    ''' One helper instance for the form's lifetime, used first by Load to fill the lookups and
    ''' later by Process to validate and run.
    ''' </summary>
    Dim pclsRptInvestmentShareholdingHistory As New clsRptInvestmentShareholdingHistory

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' Created before validation but started only after it passes, so a failed validation shows
        ' no spinner.
        Dim SplashThread As New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Try
            Me.Cursor = Cursors.WaitCursor
            With pclsRptInvestmentShareholdingHistory
                If .gf_Validate(mdiMain.ErrorProvider, cboFromPeriod, cboGroup, cboEntity, chkAllTransaction, chkAllEntities) Then
                    ' As a background thread it does not keep the process alive if the form or
                    ' application exits.
                    SplashThread.Priority = Threading.ThreadPriority.Highest
                    SplashThread.IsBackground = True
                    Call SplashThread.Start()
                    ' Each run gets a new Rpt_Container to show the report.
                    .gf_ProcessReport(New Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkAllTransaction, chkAllEntities)
                    ' Reached only when the report call returns normally; the Catch stops the
                    ' spinner itself.
                    SplashFrom.LoadingCircle1.Active = False
                End If
            End With
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            ' Resetting the cursor keeps the wait cursor from sticking; the spinner is stopped
            ' and the error is shown.
            Me.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub Rpt_InvestmentShareholdingHistory_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Settings are saved only when this box is ticked; any error while saving is ignored,
            ' so the form still closes.
            If chkSaveUponClosing.Checked Then
                clsRptFormSetting.gs_Save_Rpt_InvestmentShareholdingHistory(Me.Name, cboGroup, chkAllTransaction, chkAllEntities, cboEntity)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Rpt_InvestmentShareholdingHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim pblnResult As Boolean
        Try
            With pclsRptInvestmentShareholdingHistory
                .gf_IntializeForm(cboEntity, cboGroup, cboFromPeriod, lblFromPeriod)
            End With
            ' Sets the default to all entities; when this changes the box's state, its
            ' CheckedChanged handler clears and disables cboEntity.
            chkAllEntities.Checked = True
            clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
            clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)
            ' The form may only stay open if the user group may view "EntityProfile"; otherwise it
            ' closes right away, as it also does on any load error.
            pblnResult = clsData.gf_ValidateAllowViewForm("EntityProfile", clsData.UserGroupId, True)
            If Not pblnResult Then Me.Close()
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Me.Close()
        End Try
    End Sub

    Private Sub cboLookUp_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged, cboFromPeriod.TextChanged, cboEntity.TextChanged
        ' Clears the marks left by the last failed validation as soon as the user edits any
        ' lookup.
        mdiMain.ErrorProvider.Clear()
    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        ' Runs after the group lookup grid binds, hiding the code and row number columns and
        ' keeping only a labelled description.
        Dim dgv As DataGridView = cboGroup.frmLookUpDGV.dgvLookUp
        dgv.Columns.Item("FIn_Entity_Main_Code").Visible = False
        dgv.Columns.Item("RowNo").Visible = False
        dgv.Columns.Item("Description").HeaderText = "Investing Company"
        dgv.Columns.Item("Description").Width = 105
        dgv = Nothing
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        Dim dgv As DataGridView = cboEntity.frmLookUpDGV.dgvLookUp
        dgv.Columns.Item("Fin_Entity_Main_Code").Visible = False
        dgv.Columns.Item("RowNo").Visible = False
        dgv.Columns.Item("Description").HeaderText = "Entity"
        dgv.Columns.Item("Description").Width = 250
        dgv = Nothing
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        Dim dgv As DataGridView = cboFromPeriod.frmLookUpDGV.dgvLookUp
        ' Which columns to set depends on the lookup's ReturnValue; for "FiscalYear" both code
        ' columns are hidden and FiscalYear is relabelled "Financial Year". Any other value leaves
        ' the grid as bound.
        Select Case cboFromPeriod.ReturnValue
            Case "FiscalYear"
                dgv.Columns.Item("Fin_Period_Code").Visible = False
                dgv.Columns.Item("Fin_Year_Code").Visible = False
                dgv.Columns.Item("FiscalYear").HeaderText = "Financial Year"
                dgv.Columns.Item("FiscalYear").Width = 105
            Case "Fin_Quater_Code"
                dgv.Columns.Item("Fin_Period_Code").Visible = False
                dgv.Columns.Item("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Case "FiscalPeriod"
                dgv.Columns.Item("Fin_Period_Code").Visible = False
                dgv.Columns.Item("RowNo").Visible = False
                dgv.Columns.Item("FiscalPeriod").HeaderText = "Financial Period"
                dgv.Columns.Item("FiscalPeriod").Width = 105
        End Select
        dgv = Nothing
    End Sub

    Private Sub chkAllEntities_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllEntities.CheckedChanged
        With cboEntity
            If chkAllEntities.Checked Then
                .Text = ""
                .Enabled = False
            Else
                .Enabled = True
            End If
        End With
    End Sub

    Private Sub chkAllTransaction_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllTransaction.CheckedChanged
        If chkAllTransaction.Checked Then
            chkAllEntities.Checked = False
            cboEntity.Enabled = False
            cboEntity.Text = ""
            cboGroup.Enabled = False
            cboGroup.Text = ""
        Else
            ' Unticking also clears all entities and enables both lookups, so the user must either
            ' pick an entity or tick all entities again.
            chkAllEntities.Checked = False
            cboEntity.Enabled = True
            cboGroup.Enabled = True
        End If
    End Sub
End Class
