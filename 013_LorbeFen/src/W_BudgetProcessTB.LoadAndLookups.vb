' Sets up the budget trial-balance wizard form and its lookup grids. Load finds the form's saved
' default folder and prepares the Excel open dialog. It then passes the group, entity, plan and
' period lookups to pclsWBudgetProcessTB for initialization and shows only the intro page. Shown
' runs afterwards: it hides the All Period option for an opening year and closes the form if
' viewing BudgetTrans is not allowed. The DataCompleteBinding handlers shape each lookup grid once
' its data is bound, and leaving the entity lookup fills the closing and average currency rates.
Option Explicit On

Imports MelbeTor
Imports FmergeBusiness
Imports DrateTix
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Windows.Forms

Partial Public Class W_BudgetProcessTB
    Inherits System.Windows.Forms.Form

    Public WithEvents Label37 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents lblForexLine As System.Windows.Forms.Label
    Public WithEvents lblForex As System.Windows.Forms.Label
    Public WithEvents lblAverage2 As System.Windows.Forms.Label
    Public WithEvents lblClosing2 As System.Windows.Forms.Label
    Public WithEvents lblClosing1 As System.Windows.Forms.Label
    ''' <summary>
    ''' The txtCur* boxes receive the entity's Closing rate and the txtPL* boxes its Average rate,
    ''' both filled in cboEntity_Validating.
    ''' </summary>
    Public WithEvents txtPLCurRate As DrateTix.FMerge_NumberBox
    Public WithEvents txtPLCurDesc As DrateTix.FMerge_TextBox
    Public WithEvents txtPLCurCode As DrateTix.FMerge_TextBox
    Public WithEvents txtCurRate As DrateTix.FMerge_NumberBox
    Public WithEvents txtCurDesc As DrateTix.FMerge_TextBox
    Public WithEvents txtCurCode As DrateTix.FMerge_TextBox
    Public WithEvents lblDefCurrency As System.Windows.Forms.Label
    Public WithEvents Label49 As System.Windows.Forms.Label
    Public WithEvents Label51 As System.Windows.Forms.Label
    Public WithEvents Label52 As System.Windows.Forms.Label
    Public WithEvents Label53 As System.Windows.Forms.Label
    Public WithEvents Label58 As System.Windows.Forms.Label
    Public WithEvents Label57 As System.Windows.Forms.Label
    Public WithEvents txtRoundDiff As DrateTix.FMerge_NumberBox
    Public WithEvents txtExcDiff As DrateTix.FMerge_NumberBox
    Public WithEvents txtTotalCredit As DrateTix.FMerge_NumberBox
    Public WithEvents txtTotalDebit As DrateTix.FMerge_NumberBox
    Public WithEvents Label59 As System.Windows.Forms.Label
    Public WithEvents lblExDiffNotes As System.Windows.Forms.Label
    Public WithEvents pnlShowExcDiff As VbPowerPack.BlendPanel
    Public WithEvents Label60 As System.Windows.Forms.Label
    Public WithEvents txtCalculation As System.Windows.Forms.RichTextBox
    Public WithEvents txtFormula As System.Windows.Forms.RichTextBox
    Public WithEvents Label44 As System.Windows.Forms.Label
    Public WithEvents cboPlan As DrateTix.FMerge_LookUp
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents lblPLLine As System.Windows.Forms.Label
    Public WithEvents lblPL As System.Windows.Forms.Label
    Public WithEvents lblAllPeriodText As System.Windows.Forms.Label

    ''' <summary>
    ''' Runs after Load has built the wizard, so the permission check below closes a form that is
    ''' already populated. When gf_checkOpeningYear returns True, both the All Period checkbox and
    ''' its caption label are hidden, which leaves single-period selection as the only choice.
    ''' </summary>
    Private Sub W_BudgetProcessTB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        chkMultiplePeriod.Text = "All Period"
        Dim lgCheckOpening As Boolean = False
        lgCheckOpening = pclsCommonUseCode.gf_checkOpeningYear()
        If lgCheckOpening = True Then
            chkMultiplePeriod.Visible = False
            lblAllPeriodText.Visible = False

        End If
        ' Validate Allow View Form
        If clsData.gf_ValidateAllowViewForm("BudgetTrans", clsData.UserGroupId, True) = False Then
            Me.Close()
        End If

    End Sub

    Private Sub W_ProcessTB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The short assembly name and Me.Name are passed together when loading the saved folder.
        ' sConsoleDefaultDir is then used for txtLocation and for the dialog's InitialDirectory.
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly().GetName.Name
        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        clsExtended.CheckFolderExists(sConsoleDefaultDir)
        txtLocation.Text = sConsoleDefaultDir

        OpenFileDialog.InitialDirectory = sConsoleDefaultDir
        ' FilterIndex is 1-based, so index 1 selects the .xls entry, which matches DefaultExt. If
        ' the filter order changes, FilterIndex and DefaultExt must be changed with it.
        ' RestoreDirectory puts the process's current directory back after the dialog closes.
        OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
        OpenFileDialog.DefaultExt = "xls"
        OpenFileDialog.FilterIndex = 1
        OpenFileDialog.RestoreDirectory = True


        ' The column names used by the DataCompleteBinding handlers below must exist in the data
        ' that this initializer binds to each lookup.
        pclsWBudgetProcessTB.gf_IntializeForm(cboGroup, cboEntity, cboPlan, cboPeriod, lblPeriod, chkMultiplePeriod)

        ' Every wizard page is hidden first, and then only the intro group is shown, filling the
        ' form.
        Call WizardInvisible()
        With grpIntro
            .Visible = True
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent
        End With

    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        cboEntityDataBinding(cboGroup)
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        cboEntityDataBinding(cboEntity)
    End Sub

    ''' <summary>
    ''' Shared by the group and entity lookups, so both grids must expose Fin_Entity_Main_Code,
    ''' RowNo and Description. If either data source renames one of these columns, the matching line
    ''' below fails. ByRef is not needed here, because only the grid the lookup refers to is
    ''' changed.
    ''' </summary>
    Private Sub cboEntityDataBinding(ByRef cboLookup As FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' The column layout follows pgTransactionYearType. "Year" shows FiscalYear at width 105,
    ''' "Quarter" relabels Fin_Quater_Code, and any other value is treated as a monthly period list
    ''' showing FiscalPeriod. Each branch touches only the columns its data is expected to contain.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp

            If pclsWBudgetProcessTB.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            Else

                If pclsWBudgetProcessTB.pgTransactionYearType = "Quarter" Then

                    .Columns("Fin_Period_Code").Visible = False
                    ' In the Quarter branch the width is left at the grid's default, unlike the
                    ' other two branches.
                    .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
                Else

                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("RowNo").Visible = False
                    .Columns("FiscalPeriod").HeaderText = "Financial Period"
                    .Columns("FiscalPeriod").Width = 105

                End If
            End If
        End With
    End Sub


    ''' <summary>
    ''' Fires when focus leaves the entity lookup and never cancels the move. Both calls read the
    ''' current cboPeriod selection, so the rates match whatever period is chosen at that moment:
    ''' "Closing" fills the txtCur* boxes and "Average" fills the txtPL* boxes.
    ''' </summary>
    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating

        clsExtended.gf_retrieveBudgetCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc, cboPeriod, "Closing")
        clsExtended.gf_retrieveBudgetCurrency(cboEntity, txtPLCurRate, txtPLCurCode, txtPLCurDesc, cboPeriod, "Average")

    End Sub


    Private Sub cboPlan_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPlan.DataCompleteBinding
        With cboPlan.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BudgetPlan_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Code").HeaderText = "Code"
            .Columns("Code").Width = 70
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 50
        End With

    End Sub

    ''' <summary>
    ''' Both branches leave rbtnExport visible, so the checkbox really only toggles cboPeriod.
    ''' Checking it means all periods are used, so a single-period pick is disabled.
    ''' </summary>
    Private Sub chkMultiplePeriod_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMultiplePeriod.CheckedChanged
        If chkMultiplePeriod.Checked = True Then
            cboPeriod.Enabled = False
            rbtnExport.Visible = True
        Else
            cboPeriod.Enabled = True
            rbtnExport.Visible = True
        End If
    End Sub
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        ' txtLocation changes only on OK; on Cancel the earlier path, initially the default
        ' folder, is kept.
        If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtLocation.Text = OpenFileDialog.FileName
        End If


    End Sub
End Class
