' Prepares a form that imports trial balance data from Excel files, setting up its file dialog,
' grids and intro page on load and closing it on show when the user's group fails the view check.
' The lookup controls for entity, period, investment history and shareholding percentage hide key
' columns and relabel headers once their grids bind. Validating the entity or the period refreshes
' the closing and average rates in two sets of currency boxes. Validating the entity also reloads
' its investment history and, when that list is visible, its shareholding percentages. The browse
' button copies the chosen file path into the location box.
Imports ValsaNo
Imports System.Windows.Forms
Imports FMergeBusiness
Imports System.ComponentModel
Imports DrateTix
Imports System.Drawing
Partial Public Class W_ProcessOBTB
    Inherits System.Windows.Forms.Form

    Public WithEvents rbtnNewAcq As System.Windows.Forms.RadioButton
    Public WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Public WithEvents chkImportPreAcq As System.Windows.Forms.CheckBox
    Public WithEvents lblAcqTrialBalanceSelectLine As System.Windows.Forms.Label
    Public WithEvents lblAcqTrialBalanceSelect As System.Windows.Forms.Label
    Public WithEvents lblProcessType As System.Windows.Forms.Label
    Public WithEvents lblProcessTypeLine As System.Windows.Forms.Label
    Public WithEvents rbtnDeletePreAcq As System.Windows.Forms.RadioButton
    Public WithEvents rbtnOpeningBalance As System.Windows.Forms.RadioButton
    Public WithEvents rbtnImportPreAcq As System.Windows.Forms.RadioButton
    Public WithEvents lblEntityInvestInfo As System.Windows.Forms.Label
    Public WithEvents cboEntityInvestInfo As DrateTix.FMerge_LookUp
    Public WithEvents lblImportTBTitle As System.Windows.Forms.Label
    Public WithEvents lblImportTB As System.Windows.Forms.Label
    Public WithEvents Label83 As System.Windows.Forms.Label
    Public WithEvents Label63 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label55 As System.Windows.Forms.Label
    Public WithEvents Label62 As System.Windows.Forms.Label

    ''' *****************************************************************
    '''  Purpose : Initialize Value that the Form need
    ''' *****************************************************************

#Region "Form Open Handle"

    ''' <summary>
    ''' Setup runs inside a Try whose Catch is empty, so an exception at any step silently skips
    ''' every later step, such as showing the intro group.
    ''' </summary>
    Private Sub W_ProcessOBTB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            txtLocation.Text = System.Windows.Forms.Application.StartupPath

            'Open File DialogBox
            With OpenFileDialog
                .InitialDirectory = Application.StartupPath
                ' The filter holds two pairs of description and pattern; FilterIndex is 1-based,
                ' so index 1 preselects the .xls entry.
                .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                .DefaultExt = "xls"
                .FilterIndex = 1
                .RestoreDirectory = True
            End With

            'Initialize Form 
            pclsWProcessOBTB.gf_IntializeForm(cboEntity, cboPeriod, dgvTBForex, lblExchangeDifference, lblExchangeDifference02, Me.Text)

            'Initialize Form 
            pclsWProcessOBTB.gf_IntializeForm(Nothing, Nothing, dgvTBForexImported, Nothing, Nothing, Nothing)

            dgvTBForexImported.ReadOnly = True

            ' Columns are addressed by position, so this depends on the column order that
            ' gf_IntializeForm creates. Column 2 absorbs column 5's width before column 5 is
            ' hidden, which keeps the visible width unchanged: widths of 100 and 60 give 160.
            dgvTBForexImported.Columns(2).Width = dgvTBForexImported.Columns(2).Width + dgvTBForexImported.Columns(5).Width
            dgvTBForexImported.Columns(5).Visible = False
            dgvTBForexImported.Columns(6).Visible = False
            dgvTBForexImported.Columns(7).Visible = False

            ' The default option is checked before WizardInvisible runs; the intro group is then
            ' shown filling the form.
            rbtnOpeningBalance.Checked = True
            Call WizardInvisible()

            With Me.grpIntro
                .Visible = True
                .Dock = System.Windows.Forms.DockStyle.Fill
                .BackColor = System.Drawing.Color.Transparent
            End With

            Label1.Text = Me.Text

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The menu label is chosen by the form's Name: the two listed names use one label and any
    ''' other name uses the second.
    ''' </summary>
    Private Sub W_ProcessOBTB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim istrMenuLabel As String = ""

        If Me.Name = "W_ProcessOBTB" Or Me.Name = "W_ProcessOBTB_SubGroup" Then
            istrMenuLabel = "HistGrpStructSubsi"
        Else : istrMenuLabel = "GrpRestructuring"
        End If
        Dim booVal As Boolean
        booVal = clsData.gf_ValidateAllowViewForm(istrMenuLabel, clsData.UserGroupId, False)

        ' A False result closes the form right after it is displayed.
        If booVal = False Then
            Me.Close()
        End If
    End Sub
#End Region

#Region "LookUp Handling "

    ''' <summary>
    ''' Columns(name) returns Nothing for a name missing from the bound data, so setting a property
    ''' here would throw if the lookup's columns change.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With CType(cboEntity.frmLookUpDGV.dgvLookUp, DataGridView)
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With CType(cboPeriod.frmLookUpDGV.dgvLookUp, DataGridView)
            .Columns("Fin_Period_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("FiscalPeriod").HeaderText = "Financial Period"
            .Columns("FiscalPeriod").Width = 105
        End With
    End Sub

    Private Sub cboEntityInvestInfo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntityInvestInfo.DataCompleteBinding
        With cboEntityInvestInfo.frmLookUpDGV.dgvLookUp
            .Columns("InvestingCompanyCode").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("TrxDate").HeaderText = "Date"
            .Columns("Percentage").HeaderText = "Percentage / No Share Purchased"
        End With
    End Sub

    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        ' The closing rate fills the main rate boxes and the average rate fills the PL boxes. Both
        ' are looked up for the period selected in cboPeriod, here and again when the period is
        ' validated.
        Call clsExtended.gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc, cboPeriod, "Closing")
        Call clsExtended.gf_RetrieveCurrency(cboEntity, txtPLCurRate, txtPLCurCode, txtPLCurDesc, cboPeriod, "Average_Rate")

        ' The history lookup is keyed on the Fin_Entity_Main_Code value of the selected entity.
        Call pclsWProcessOBTB.gf_RetrieveEntityHistoryInfo(cboEntity.Text("Fin_Entity_Main_Code"), cboEntityInvestInfo, False)

        ' The percentage list is cleared and reloaded only while it is visible; a hidden list
        ' keeps whatever it held for the previous entity.
        If cboPercentageShareholding.Visible = True Then
            cboPercentageShareholding.Text = ""
            Call pclsWProcessTB.gf_InitialiazeOCIPercentage(cboPercentageShareholding, cboEntity)
        End If
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        Call clsExtended.gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc, cboPeriod, "Closing")
        Call clsExtended.gf_RetrieveCurrency(cboEntity, txtPLCurRate, txtPLCurCode, txtPLCurDesc, cboPeriod, "Average_Rate")
    End Sub

    Private Sub cboEntityInvestInfo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntityInvestInfo.Validating
        Try
            ' Record retrieval into the date picker runs only for a non-empty selection, and any
            ' exception it raises is swallowed.
            If cboEntityInvestInfo.Text <> "" Then
                pclsJournal.gf_RetrieveRecord(dtpDate)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cboPercentageShareholding_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPercentageShareholding.DataCompleteBinding
        With cboPercentageShareholding.frmLookUpDGV.dgvLookUp
            .Columns("RowNo").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Percentage").HeaderText = "% of Shareholding"
            .Columns("Percentage").Width = 105
        End With
    End Sub
    
#End Region

#Region "Browse File "

    ''' <summary>
    ''' The path changes only on OK; a cancel keeps the previous value, which starts as the startup
    ''' path set in Load.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If OpenFileDialog.ShowDialog() = DialogResult.OK Then
            txtLocation.Text = OpenFileDialog.FileName
        End If
    End Sub

#End Region

End Class
