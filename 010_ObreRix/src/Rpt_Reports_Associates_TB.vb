' A Windows Forms screen collects a period range, an entity, a detail level and a remove-zero
' flag, then has the trial balance business object build the associates report into a new report
' container. On load, the trial balance and profit-and-loss objects fill the lookups and the level
' defaults to ID "1". The previous form settings are then applied by the form's name. The level
' lookup stays enabled only while the from and to periods match. Processing validates the periods
' and entity, then the level, and starts a background thread on BackgroundProcessBar before
' running the report.
Imports FMergeBusiness.clsProfitLoss
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsRptFormSetting
Imports System.Threading
Public Class Rpt_Reports_Associates_TB
#Region "Variable Declaration"
    ''' <summary>
    ''' Both business objects live as long as the form. pclsTrialBalance also supplies
    ''' pgTransactionYearType, which is read whenever a period lookup binds.
    ''' </summary>
    Dim pclsTrialBalance As New FMergeBusiness.clsTrialBalance
    Dim pclsProfitLoss As New FMergeBusiness.clsProfitLoss
    ''' <summary>
    ''' This is a private mdiMain instance used only for its ErrorProvider during validation and
    ''' disposed with this form. The cursor changes and the report parent use the mdiMain default
    ''' instance instead.
    ''' </summary>
    Dim fMdiForm As New mdiMain
#End Region
#Region "Form"
    Private Sub Rpt_Reports_Associates_TB_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Settings are written only when the checkbox is ticked. Any exception is swallowed,
            ' so a failed save never stops the form from closing.
            If chkSaveUponClosing.Checked = True Then
                gs_Save_Rpt_Reports_TB(Me.Name, cboEntity, cboLevel, chkRemoveZero, Me)
                gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Rpt_Reports_Associates_TB_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub
    Private Sub Rpt_Reports_Associates_TB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            pclsTrialBalance.gf_IntializeForm(cboFromPeriod, cboToPeriod, cboEntity, Nothing, chkRemoveZero, lblFromPeriod, lblToPeriod)
            pclsProfitLoss.gf_IntializeForm(cboLevel)
            ' The level starts at ID "1". periodTextValidated forces the same value whenever the
            ' periods differ.
            cboLevel.ReturnID("1", "ParameterID")
            gf_initializeCheckBox(chkSaveUponClosing)
            FormLoad_PreviousFormSetting(Me, Me.Name, False)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub Rpt_Reports_Associates_TB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The rights check runs once the form is shown. When it returns False, the form closes
        ' itself.
        If gf_ValidateAllowViewForm("TrialBalanceRpt", UserGroupId, True) = False Then
            Me.Close()
        End If
    End Sub
#End Region
#Region "LookUp"
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns.Item("Fin_Entity_Main_Code").Visible = False
            .Columns.Item("RowNo").Visible = False
            .Columns.Item("Description").HeaderText = "Entity Name"
            .Columns.Item("Description").Width = 105
        End With
    End Sub
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        cboPeriod_DataCompleteBinding(cboFromPeriod)
    End Sub
    Private Sub cboToPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod.DataCompleteBinding
        cboPeriod_DataCompleteBinding(cboToPeriod)
    End Sub
    ''' <summary>
    ''' The column layout depends on pgTransactionYearType. "Year" and "Quarter" each get their own
    ''' layout, and any other value is treated as single periods. Each named column must exist in
    ''' the bound lookup data, or Columns.Item throws.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal cboPeriod As DrateTix.FMerge_LookUp)
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsTrialBalance.pgTransactionYearType = "Year" Then
                .Columns.Item("Fin_Period_Code").Visible = False
                .Columns.Item("Fin_Year_Code").Visible = False
                .Columns.Item("FiscalYear").HeaderText = "Financial Year"
                .Columns.Item("FiscalYear").Width = 105
            ElseIf pclsTrialBalance.pgTransactionYearType = "Quarter" Then
                .Columns.Item("Fin_Period_Code").Visible = False
                .Columns.Item("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns.Item("Fin_Period_Code").Visible = False
                .Columns.Item("RowNo").Visible = False
                .Columns.Item("FiscalPeriod").HeaderText = "Financial Period"
                .Columns.Item("FiscalPeriod").Width = 105
            End If
        End With
    End Sub
    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        With cboLevel.frmLookUpDGV.dgvLookUp
            .Columns.Item("ParameterType").Visible = False
            .Columns.Item("ParameterID").Visible = False
            .Columns.Item("RowNo").Visible = False
            .Columns.Item("Description").HeaderText = "Detail Level"
            .Columns.Item("Description").Width = 105
        End With
    End Sub
#End Region
#Region "Events"
    Private Sub cboFromPeriod_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromPeriod.Validated
        periodTextValidated()
    End Sub

    Private Sub cboToPeriod_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboToPeriod.Validated
        periodTextValidated()
    End Sub
    Private Sub periodTextValidated()
        ' Nothing changes until both combos have text, so validating the first combo leaves the
        ' level alone. For example, from "P1" and to "P1" enables the level, while "P1" to "P3"
        ' resets it to "1" and locks it.
        If cboFromPeriod.Text <> "" And cboToPeriod.Text <> "" Then
            If cboFromPeriod.Text = cboToPeriod.Text Then
                cboLevel.Enabled = True
            Else
                cboLevel.ReturnID("1", "ParameterID")
                cboLevel.Enabled = False
            End If
        End If

    End Sub
#End Region
#Region "Procedure"

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim BackGroundProcessThread As Thread
        Try
            With pclsTrialBalance
                ' The level is checked only after the periods and entity pass, so errors from the
                ' two calls never show together.
                If .gf_Validate(fMdiForm.ErrorProvider, cboFromPeriod, cboToPeriod, cboEntity) = True Then
                    If .gf_Validate(fMdiForm.ErrorProvider, cboLevel) = True Then
                        mdiMain.Cursor = Cursors.WaitCursor

                        BackGroundProcessThread = Nothing
                        ' Each click creates a new thread. IsBackground means the thread cannot
                        ' keep the application alive after the main form exits.
                        BackGroundProcessThread = New Thread(AddressOf BackgroundProcessBar)
                        BackGroundProcessThread.Priority = ThreadPriority.Highest
                        BackGroundProcessThread.IsBackground = True
                        BackGroundProcessThread.Start()

                        ' The report runs synchronously on the UI thread. The cursor reset and the
                        ' splash close below therefore happen only after it returns.
                        .gf_ProcessAssociatesReport(ObreRix.mdiMain, New MelbeTor.Rpt_Container, cboFromPeriod, cboToPeriod, cboEntity, chkRemoveZero, cboLevel)

                        mdiMain.Cursor = Cursors.Default
                        Call CloseSplashForm()
                        ' DoEvents lets pending paint messages run now that the long call has
                        ' finished.
                        Application.DoEvents()


                    End If
                End If
            End With
        Catch ex As Exception
            mdiMain.Cursor = Cursors.Default
            ' The splash is closed only if it exists, because the exception may come before any
            ' splash was created.
            If SplashFrom IsNot Nothing Then Call CloseSplashForm()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Closing from the toolbar still raises FormClosing, so the save-on-close setting applies here
    ''' too.
    ''' </summary>
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
#End Region

End Class
