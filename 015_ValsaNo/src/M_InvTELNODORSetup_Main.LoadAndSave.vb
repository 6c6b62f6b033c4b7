' Lets the user set up, save and move between records of this setup form, handing every control,
' grid and data table to a single clsMInvTELNODORSetup instance that does the initialising,
' validating, saving and clearing. Load builds the screen and then drops it if the user group may
' not view "AdvInterCoSetup". Each toolbar handler runs gf_ValidateUserSecurities, then
' gf_Validate, then gf_SaveRecord, in that order, stopping at the first False. After a save, the
' form either closes, rebuilds itself for a new record, or rebuilds and then moves up.
' blnLoadForm, mblnDirty and iDeleteDirty are the shared flags these paths set and reset.
Imports FMergeBusiness
Imports RalviRel

Partial Public Class M_InvTELNODORSetup_Main
    Inherits bsForm

    Public WithEvents cboBuyingEntity As DrateTix.FMerge_LookUp
    Public WithEvents cboSellingEntity As DrateTix.FMerge_LookUp
    Public WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Public WithEvents txtDesc As DrateTix.FMerge_TextBox
    Public WithEvents txtCode As DrateTix.FMerge_TextBox
    Public WithEvents tabAdvanceInterco As System.Windows.Forms.TabControl
    Public WithEvents cboTaxExp As DrateTix.FMerge_LookUp
    Public WithEvents cboDeferTax As DrateTix.FMerge_LookUp
    Public WithEvents cboTaxRateCategory As DrateTix.FMerge_LookUp
    Public WithEvents cboUnrealProf As DrateTix.FMerge_LookUp
    Public WithEvents cboPurchaseOriCost As DrateTix.FMerge_LookUp
    Public WithEvents cboSales As DrateTix.FMerge_LookUp
    Public WithEvents cboTranxYearFilter As DrateTix.FMerge_LookUp
    Friend WithEvents dgvTranx As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents txtEstProjectValueBf As DrateTix.FMerge_NumberBox
    Public WithEvents txtAccProjectCostBf As DrateTix.FMerge_NumberBox
    Public WithEvents txtEstProjectCostBf As DrateTix.FMerge_NumberBox
    Public WithEvents txtAccProjectSalesBf As DrateTix.FMerge_NumberBox
    Public WithEvents txtUnrealProfReconBF As DrateTix.FMerge_NumberBox
    Public WithEvents cboInvestingCo As DrateTix.FMerge_LookUp
    Public WithEvents cboYear As DrateTix.FMerge_LookUp
    Public WithEvents txtUnrealProf As DrateTix.FMerge_NumberBox
    Public WithEvents txtDeferTax As DrateTix.FMerge_NumberBox
    Public WithEvents cboSalesYearFilter As DrateTix.FMerge_LookUp
    Friend WithEvents dgvSales As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents cboCostYearFilter As DrateTix.FMerge_LookUp
    Friend WithEvents dgvCost As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents cboUnrealProfYearFilter As DrateTix.FMerge_LookUp
    Friend WithEvents dgvUnrealProf As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents cboDTAYearFilter As DrateTix.FMerge_LookUp
    Friend WithEvents dgvDTA As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents cboLinkSetup As DrateTix.FMerge_LookUp
    Friend WithEvents chkLinkSetup As System.Windows.Forms.CheckBox
    Public WithEvents cboTaxExpRealisation As DrateTix.FMerge_LookUp
    Public WithEvents cboDispYearFilter As DrateTix.FMerge_LookUp
    Friend WithEvents dgvDisp As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkCompleted As System.Windows.Forms.CheckBox

#Region "**********Class Variables and Objects**********"

    ''' <summary>
    ''' Single business object for the form's lifetime; the form keeps no record logic of its own
    ''' and passes its controls and tables to it on every call.
    ''' </summary>
    Private pclsMInvTELNODORSetup As New clsMInvTELNODORSetup
    ''' <summary>
    ''' Set to No after Load and after each successful save; the Up handler passes it to
    ''' clsData.gf_NavigateRecord, and only a Yes answer from that call leads to the save path.
    ''' </summary>
    Private mblnDirty As clsData.Modified

    ' True until Load has set the screen up, so the amount boxes' handlers skip the designer's "0".
    Private blnLoadForm As Boolean = True
    ''' <summary>
    ''' Handed to every gf_Validate call, which reports field errors through it.
    ''' </summary>
    Private ErrorProvider As New System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' Passed to every gf_Validate call alongside the controls.
    ''' </summary>
    Private blnTransactionSave As Boolean

    ''' <summary>
    ''' These tables are handed to gf_IntializeForm together with the grids; dtblDisp is also passed
    ''' to every gf_SaveRecord call.
    ''' </summary>
    Private dtblTranx As DataTable
    Private dtblSales As DataTable
    Private dtblCosts As DataTable
    Private dtblUnrealProf As DataTable
    Private dtblDTA As DataTable
    Private dtblDisp As DataTable

    ''' <summary>
    ''' Passed to both gf_Validate and gf_SaveRecord in each save path.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' Cleared to 0 after a save-and-new or a save-then-up, once the form has been rebuilt.
    ''' </summary>
    Private iDeleteDirty As Integer

    ' Summary row on screen, for the up and down buttons.
    Private iCurRow As Integer
    ' Set when a grid cell's value changes; the end-edit handler recomputes once and clears it.
    Private bCellIsChange As Boolean
    ' 1 while the close button is being handled.
    Private iClickTime As Integer
    ' The setup this record brings its balances forward from.
    Private sFinLinkInvTELNODORSetupCode As String

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    ' The set-up TabInfomation_Click runs for the summary tab; the screen counts as loading until it ends.
    Private Sub M_InvTELNODORSetup_Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clears the screen before the business object fills the lookups, grids and tables, so
        ' initialisation starts from blank controls.
        ClearForm()
        pclsMInvTELNODORSetup.gf_IntializeForm(dgvSummary, dgvTranx, dgvSales, dgvCost, dgvUnrealProf, dgvDTA, cboPeriod, cboSellingEntity, cboBuyingEntity, cboTranxYearFilter, _
                          cboSalesYearFilter, cboCostYearFilter, cboUnrealProfYearFilter, cboDTAYearFilter, _
                          dtblTranx, dtblSales, dtblCosts, dtblUnrealProf, dtblDTA, cboInvestingCo, cboYear, cboLinkSetup, Name, dgvDisp, cboDispYearFilter, dtblDisp)
        ' blnLoadForm is cleared only after the tab data is reset and the details option is
        ' applied, so the amount boxes' handlers ignore everything set during initialisation.
        clearTabControlData() : ps_rbtnCheckedChanged_Details(True) : blnLoadForm = False
        ' Marked unmodified after all set-up work, so a freshly opened screen counts as having no
        ' changes.
        mblnDirty = clsData.Modified.No

        'Check User Right
        If Not clsData.gf_ValidateAllowViewForm("AdvInterCoSetup", clsData.UserGroupId, False) Then
            ' The rights check runs after initialisation; a user without view rights sees the form
            ' close straight after loading.
            Close()
        End If
    End Sub

#Region "*********Toolbar Router*********"

    ''' <summary>
    ''' Save and close: on a successful save the form is closed; if validation fails nothing else
    ''' happens, and if the save fails the form stays open with the cursor and spinner reset.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        ' Used only to start the progress indicator; the indicator is stopped later through
        ' SplashFrom.LoadingCircle1 rather than through this thread.
        Dim oThread As System.Threading.Thread
        With pclsMInvTELNODORSetup

            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, txtCode, txtDesc, sFinCode, cboPeriod, cboSellingEntity, cboBuyingEntity, cboSales, cboPurchaseOriCost, cboUnrealProf, cboTaxRateCategory, cboDeferTax, cboTaxExp, tabAdvanceInterco, cboInvestingCo, chkLinkSetup, cboLinkSetup, txtEstProjectValueBf, txtAccProjectSalesBf, txtEstProjectCostBf, txtAccProjectCostBf, dgvSales, dgvCost, cboTaxExpRealisation, blnTransactionSave) Then
                    Me.Cursor = Cursors.WaitCursor
                    'Display progress Indicator
                    oThread = Nothing
                    oThread = New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
                    oThread.Priority = Threading.ThreadPriority.Highest
                    ' A background thread, so the indicator cannot keep the process alive once the
                    ' form and application close.
                    oThread.IsBackground = True
                    oThread.Start()
                    If .gf_SaveRecord(sFinCode, dgvTranx, dgvSales, dgvCost, dgvUnrealProf, dgvDTA, cboSellingEntity, cboBuyingEntity, cboPeriod, txtCode, txtDesc, txtEstProjectValueBf, txtAccProjectSalesBf, txtEstProjectCostBf, txtAccProjectCostBf, cboSales, cboPurchaseOriCost, cboUnrealProf, txtUnrealProf, txtUnrealProfReconBF, cboTaxRateCategory, cboDeferTax, txtDeferTax, cboTaxExp, cboInvestingCo, Me.Name, chkLinkSetup, cboLinkSetup, cboTaxExpRealisation, dtblDisp, chkCompleted) Then
                        ' Cleared before Close so the form is no longer marked modified when it
                        ' closes.
                        mblnDirty = clsData.Modified.No
                        Me.Close()
                    End If

                    ' Runs whether or not the save succeeded, turning off the spinner started
                    ' above; DoEvents lets the UI repaint around the change.
                    Me.Cursor = Cursors.Default
                    Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()

                End If
            End If

        End With
    End Sub


    ''' <summary>
    ''' Save and new: same checks and save as save-and-close, then the form is rebuilt exactly as
    ''' Load builds it, ready for a blank record; errors go to gclsError after the loading flag,
    ''' cursor and spinner are reset.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            Dim oThread As System.Threading.Thread
            With pclsMInvTELNODORSetup
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, txtCode, txtDesc, sFinCode, cboPeriod, cboSellingEntity, cboBuyingEntity, cboSales, cboPurchaseOriCost, cboUnrealProf, cboTaxRateCategory, cboDeferTax, cboTaxExp, tabAdvanceInterco, cboInvestingCo, chkLinkSetup, cboLinkSetup, txtEstProjectValueBf, txtAccProjectSalesBf, txtEstProjectCostBf, txtAccProjectCostBf, dgvSales, dgvCost, cboTaxExpRealisation, blnTransactionSave) Then
                        Me.Cursor = Cursors.WaitCursor
                        'Display progress Indicator
                        oThread = Nothing
                        oThread = New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
                        oThread.Priority = Threading.ThreadPriority.Highest
                        oThread.IsBackground = True
                        oThread.Start()

                        If .gf_SaveRecord(sFinCode, dgvTranx, dgvSales, dgvCost, dgvUnrealProf, dgvDTA, cboSellingEntity, cboBuyingEntity, cboPeriod, txtCode, txtDesc, txtEstProjectValueBf, txtAccProjectSalesBf, txtEstProjectCostBf, txtAccProjectCostBf, cboSales, cboPurchaseOriCost, cboUnrealProf, txtUnrealProf, txtUnrealProfReconBF, cboTaxRateCategory, cboDeferTax, txtDeferTax, cboTaxExp, cboInvestingCo, Me.Name, chkLinkSetup, cboLinkSetup, cboTaxExpRealisation, dtblDisp, chkCompleted) Then

                            ' blnLoadForm is set before ClearForm and the rebuild, so the amount
                            ' boxes' handlers skip the values written while the screen is reset;
                            ' it is cleared again further down.
                            .gf_ClearForm(Me)
                            blnLoadForm = True
                            ClearForm() ' Reinitialize form

                            ' Same initialisation call as Load, so the grids, lookups and data
                            ' tables are rebuilt for the next record.
                            .gf_IntializeForm(dgvSummary, dgvTranx, dgvSales, dgvCost, dgvUnrealProf, dgvDTA, _
                            cboPeriod, cboSellingEntity, cboBuyingEntity, cboTranxYearFilter, cboSalesYearFilter, _
                            cboCostYearFilter, cboUnrealProfYearFilter, cboDTAYearFilter, dtblTranx, dtblSales, _
                            dtblCosts, dtblUnrealProf, dtblDTA, cboInvestingCo, cboYear, cboLinkSetup, Me.Name, dgvDisp, _
                            cboDispYearFilter, dtblDisp)

                            'Clearing of pending flags and variables
                            tabInfomation.SelectTab("tabpDetails")
                            ' Mirrors Load: the details tab is selected, tab data cleared and the
                            ' details option applied before the focus moves to the code box.
                            clearTabControlData()
                            ps_rbtnCheckedChanged_Details(True)
                            txtCode.Focus()
                            iDeleteDirty = 0
                            blnLoadForm = False

                            ' Set last, after every reset step, so the new blank record starts
                            ' unmodified.
                            mblnDirty = clsData.Modified.No
                        End If
                        ' Reached after a failed save as well, so the cursor and spinner are
                        ' always reset once validation has passed.
                        Me.Cursor = Cursors.Default
                        Application.DoEvents()
                        SplashFrom.LoadingCircle1.Active = False
                        Application.DoEvents()
                    End If
                End If
            End With
        Catch ex As System.Exception
            ' Clears the loading flag so an exception during the rebuild does not leave the amount
            ' boxes' handlers disabled.
            blnLoadForm = False
            Me.Cursor = Cursors.Default
            ' SplashFrom is checked first because the exception may come before or after the
            ' indicator thread was started.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            Application.DoEvents()
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Move up: when gf_NavigateRecord answers Yes, the current record is validated, saved and the
    ''' form rebuilt before moving; if validation or the save fails, the form does not move at all.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMInvTELNODORSetup

            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, txtCode, txtDesc, sFinCode, cboPeriod, cboSellingEntity, cboBuyingEntity, cboSales, cboPurchaseOriCost, cboUnrealProf, cboTaxRateCategory, cboDeferTax, cboTaxExp, tabAdvanceInterco, cboInvestingCo, chkLinkSetup, cboLinkSetup, txtEstProjectValueBf, txtAccProjectSalesBf, txtEstProjectCostBf, txtAccProjectCostBf, dgvSales, dgvCost, cboTaxExpRealisation, blnTransactionSave) Then
                        'Save record when click on up arrow
                        If .gf_SaveRecord(sFinCode, dgvTranx, dgvSales, dgvCost, dgvUnrealProf, dgvDTA, cboSellingEntity, cboBuyingEntity, cboPeriod, txtCode, txtDesc, txtEstProjectValueBf, txtAccProjectSalesBf, txtEstProjectCostBf, txtAccProjectCostBf, cboSales, cboPurchaseOriCost, cboUnrealProf, txtUnrealProf, txtUnrealProfReconBF, cboTaxRateCategory, cboDeferTax, txtDeferTax, cboTaxExp, cboInvestingCo, Me.Name, chkLinkSetup, cboLinkSetup, cboTaxExpRealisation, dtblDisp, chkCompleted) Then

                            ' Same reset sequence as save-and-new, with blnLoadForm raised during
                            ' the rebuild and cleared at the end.
                            .gf_ClearForm(Me)
                            blnLoadForm = True
                            ClearForm() ' Reinitialize form

                            .gf_IntializeForm(dgvSummary, dgvTranx, dgvSales, dgvCost, dgvUnrealProf, dgvDTA, _
                            cboPeriod, cboSellingEntity, cboBuyingEntity, cboTranxYearFilter, cboSalesYearFilter, _
                            cboCostYearFilter, cboUnrealProfYearFilter, cboDTAYearFilter, dtblTranx, dtblSales, _
                            dtblCosts, dtblUnrealProf, dtblDTA, cboInvestingCo, cboYear, cboLinkSetup, Me.Name, dgvDisp, _
                            cboDispYearFilter, dtblDisp)

                            'Clearing of pending flags and variables
                            tabInfomation.SelectTab("tabpDetails")
                            clearTabControlData()
                            ps_rbtnCheckedChanged_Details(True)
                            txtCode.Focus()
                            iDeleteDirty = 0
                            ' Cleared before NavigateUp so the record loaded next starts
                            ' unmodified.
                            mblnDirty = clsData.Modified.No
                            blnLoadForm = False

                            'Proceed to load the next record
                            NavigateUp()
                        End If
                    End If
                End If
            Else
                ' Any answer other than Yes moves up without validating or saving the current
                ' record.
                NavigateUp()
            End If
        End With
    End Sub

#End Region

End Class
