' Sets up an inter-company investment transaction form when it loads and formats the grids inside
' its lookup dropdowns. The load handler configures two info providers and passes the form's
' grids, lookups, year-navigation buttons and date controls to gf_IntializeForm on
' pclsMInvTranSetupMain. It then clears the tabs, applies default button and control states, and
' zeroes the useful-life counters and flags. Last, it checks view rights and the opening year, and
' the form closes if either check fails. The DataCompleteBinding handlers run after a lookup's
' grid is bound. They hide code columns and give the visible column a caption and a width of 105.
Imports DrateTix
Imports FMergeBusiness

Partial Public Class M_InvTranSetup_Main
    Inherits DrateTix.bsForm

    Private Sub M_InvTranSetup_Main_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Adds a row to each schedule grid on close. Any exception is swallowed, so closing
            ' still finishes if the grids fail.
            dgvAmoSchedule.Rows.Add()
            dgvDispSchedule.Rows.Add()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub M_InvTranSetup_Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        blnDetailDirty = False
        ' Both providers get the same settings: no blinking, the same resource icon, and
        ' right-to-left layout.
        InfoProvider.BlinkStyle = ErrorBlinkStyle.NeverBlink
        InfoProvider.Icon = My.Resources.InfoProvider_Icon
        InfoProvider.RightToLeft = True
        InfoUsefulProvider.BlinkStyle = ErrorBlinkStyle.NeverBlink
        InfoUsefulProvider.Icon = My.Resources.InfoProvider_Icon
        InfoUsefulProvider.RightToLeft = True

        With pclsMInvTranSetupMain
            ' A single call hands over every lookup, grid, year-navigation button and date
            ' control, plus Me.Name. The arguments are positional, so their order must match the
            ' helper's parameter list.
            Call .gf_IntializeForm(dgvSummary, dgvJournalEntry, dgvAmoSchedule, cboPeriod, cboSellingEntity, cboBuyingEntity, _
                                   cboRevisePeriod, cboReviseYear, cboYearFilter, btnNextYear, btnPrevYear, btnFirstYear, _
                                   btnLastYear, dtUsefulLife, dtEditAdjMain, dtEditAdjDetail, cboInvestingCo, cboYear, _
                                   Me.Name, dgvDispSchedule, cboDispYearFilter, btnDispNextYear, btnDispPrevYear, _
                                   btnDispFirstYear, btnDispLastYear, dtDispAdjMain, dtDispAdjDetail, dtDispSchedule)
        End With

        ' Clearing and the default states come after the helper call, so they apply to controls
        ' the helper has already set up.
        clearTabControlData()

        ''Disable the "Tax" Button
        Call pS_invisibleTaxButton()

        ''Back to the default checked btn
        ps_rbtnCheckedChanged_Details(True)

        ''Set the default enable or disable controls
        ps_DisableEnableControl(True)

        ''Initialize the variables
        iTotalUsefuleLife = 0
        ' The useful-life and change-amount counters restart at zero, along with the load,
        ' generate and validate flags below.
        iPeriodLapsed = 0
        iRemainUsefulLife = 0
        iLatestChangeEachPeriodAmt = 0
        iLatestChangeLastPeriodAmt = 0
        btnEditAmo.Visible = False
        btnEditUP.Visible = False
        blnDetailDirty = False
        blnLoadForm = False
        blnGenerateAmortized = False
        blnSaveGenerateValidate = False

        mblnDirty = Modified.No

        'Check User Right
        If Not clsData.gf_ValidateAllowViewForm("AdvInterCoSetup", clsData.UserGroupId, False) Then
            ' Return ends this handler after Close, so the opening-year check below runs only
            ' when the user may view the form.
            Close()
            ' The rights check runs before the opening-year check, so a user without rights never
            ' sees the opening-year message.
            Return
        End If

        Call validateOpeningYear()
    End Sub

    Private Sub validateOpeningYear()

        ' Asks the common-use helper whether the opening year blocks transactions. If it does, the
        ' resource message is shown and the form closes after OK. Any exception is swallowed,
        ' which leaves the form open.
        Try
            Dim result As DialogResult
            Dim ErrorMessage As String = ""
            Dim blnError As Boolean = False
            blnError = pclsCommonUseCode.gf_checkOpeningYear()
            If blnError Then
                ErrorMessage = clsError.resourcesError.GetString("OpeningYearNoAllowTran")
                result = MessageBox.Show(ErrorMessage, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The box has only an OK button, so the normal way to dismiss it leads to the
                ' close.
                If result = Windows.Forms.DialogResult.OK Then
                    dgvAmoSchedule.Rows.Add()
                    Me.Close()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cboSellingEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboSellingEntity.DataCompleteBinding
        cboEntityDetailDataBinding(cboSellingEntity)
    End Sub

    Private Sub cboBuyingEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboBuyingEntity.DataCompleteBinding
        cboEntityDetailDataBinding(cboBuyingEntity)
    End Sub

    ''' <summary>
    ''' Shared by the selling and buying entity lookups. It hides both code columns and leaves
    ''' Description as the one visible column, captioned Entity. Each column name must exist in the
    ''' bound data, or Columns(name) returns Nothing and the setter throws.
    ''' </summary>
    Private Sub cboEntityDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Entity"
            .Columns("Description").Width = 105
        End With
    End Sub


    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        ' The period lookup also hides RowNo, so only the fiscal period shows.
        With cboPeriod.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Period_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("FiscalPeriod").HeaderText = "Financial Period"
            .Columns("FiscalPeriod").Width = 105
        End With
    End Sub

    Private Sub cboYear_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboYear.DataCompleteBinding
        With cboYear.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Year_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("FiscalYear").HeaderText = "Financial Year"
            .Columns("FiscalYear").Width = 105
        End With
    End Sub

    Private Sub cboRevisePeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboRevisePeriod.DataCompleteBinding
        ' The revise lookups also hide StartDate, leaving only the fiscal period or year visible.
        With cboRevisePeriod.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Period_Code").Visible = False
            .Columns("FiscalPeriod").HeaderText = "Fiscal Period"
            .Columns("FiscalPeriod").Width = 105
            .Columns("StartDate").Visible = False
        End With
    End Sub


    Private Sub cboReviseYear_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboReviseYear.DataCompleteBinding
        With cboReviseYear.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Year_Code").Visible = False
            .Columns("FiscalYear").HeaderText = "Fiscal Year"
            .Columns("FiscalYear").Width = 105
            .Columns("StartDate").Visible = False
        End With
    End Sub


    Private Sub cboYearFilter_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboYearFilter.DataCompleteBinding, cboDispYearFilter.DataCompleteBinding
        ' One handler serves both year filters. It uses sender itself as the lookup grid, so CType
        ' throws if sender is anything but an FMerge_LookUpDGV.
        Dim cboLookup As FMerge_LookUpDGV = CType(sender, FMerge_LookUpDGV)
        With cboLookup.dgvLookUp
            .Columns("Fin_Year_Code").Visible = False
            .Columns("FiscalYear").HeaderText = "Fiscal Year"
            .Columns("FiscalYear").Width = 105
            .Columns("StartDate").Visible = False
        End With
    End Sub

End Class
