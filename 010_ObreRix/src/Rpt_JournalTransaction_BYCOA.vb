' A Windows Forms report screen that collects journal report filters (group or entity, a level-4
' chart-of-accounts entry, from/to year and period, detail level and three option check boxes) and
' hands them to pclsRptJournalTransaction_BYCOA, which fills the lookups, validates the input and
' builds the report. On load the helper initializes the lookups, then saved settings are restored
' while bIsFromLoad is still True, so period rebuilding can tell setup changes from user edits.
' Each DataCompleteBinding handler only hides key columns and retitles the visible ones. Group and
' entity clear and disable each other. The process button validates, starts a background thread
' and then runs the report on the UI thread.
Imports FMergeBusiness

Public Class Rpt_JournalTransaction_BYCOA
    ''' <summary>
    ''' Single helper instance for the form; its pgTransactionYearType and sFirstYearCode are read
    ''' back each time a period lookup is rebuilt.
    ''' </summary>
    Dim pclsRptJournalTransaction_BYCOA As New clsRptJournalTransaction_BYCOA
    ''' <summary>
    ''' Stays True until Load finishes or fails, so year text changes raised during setup and
    ''' settings restore reach the period initializer flagged as load-time changes.
    ''' </summary>
    Dim bIsFromLoad As Boolean = True
    ''' <summary>
    ''' A separate mdiMain instance whose ErrorProvider is used by validation; it is disposed
    ''' together with this form.
    ''' </summary>
    Dim fMdiForm As New mdiMain

    Private Sub Rpt_JournalTransaction_BYCOA_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub Rpt_JournalTransaction_BYCOA_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try

            ' Settings are saved only when the user ticks this box, and any exception while saving
            ' is caught so the form still closes.
            If chkSaveUponClosing.Checked = True Then
                ' The stored values are group, entity, COA, detail and the three check boxes under
                ' the form name; the year and period lookups are not among the arguments.
                clsRptFormSetting.gs_Save_Rpt_JournalTransaction_BYCOA(Me.Name, cboGroup, cboEntity, cboCOALevel4, cboDetails, chkRemoveZero, chkDividendPLPreYear, chkExcludeAutoReversal)
                clsRptFormSetting.gf_SaveDataSet()
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Rpt_JournalTransaction_BYCOA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' The helper fills the lookups and period labels before saved settings are restored,
            ' so restored values have lists to match.
            Call pclsRptJournalTransaction_BYCOA.gf_IntializeForm(cboGroup, cboEntity, cboCOALevel4, cboFromYear, lblFromPeriod, cboToYear, lblToPeriod, cboDetails)
            ' The dividend option starts hidden and unticked; cboCOALevel4_TextChanged shows it
            ' only for the retained earnings account.
            chkDividendPLPreYear.Visible = False
            chkDividendPLPreYear.Checked = False

            Call clsRptFormSetting.gf_initializeCheckBox(Me.chkSaveUponClosing)

            ' Restoring saved values fires the TextChanged handlers below while bIsFromLoad is
            ' still True.
            Call clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)
            bIsFromLoad = False
        Catch ex As Exception
            ' Cleared on the error path too, so later year changes are treated as user edits.
            bIsFromLoad = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub Rpt_JournalTransaction_BYCOA_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim bAllowViewForm As Boolean
        ' Checked on Shown rather than Load: if the user's group may not view "JEntryListing", the
        ' form closes right after it appears.
        bAllowViewForm = clsData.gf_ValidateAllowViewForm("JEntryListing", clsData.UserGroupId, True)
        If bAllowViewForm = False Then Me.Close()
    End Sub
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Group and entity exclude each other. For example, picking an entity blanks cboGroup,
        ' which fires cboInvestingCo_TextChanged; there an empty group re-enables cboEntity. The
        ' entity box then disables the group.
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
    ''' Mirror of cboEntity_TextChanged for the group lookup, whatever the handler name says.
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
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        ' Hides the key column so the group grid shows only a titled description.
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboFromYear_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromYear.DataCompleteBinding
        cboYear_DataCompleteBinding(cboFromYear)
    End Sub
    Private Sub cboToYear_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToYear.DataCompleteBinding
        cboYear_DataCompleteBinding(cboToYear)
    End Sub
    ''' <summary>
    ''' Shared by the from and to year lookups; hides the code, start date and row number columns,
    ''' leaving the fiscal year visible.
    ''' </summary>
    Private Sub cboYear_DataCompleteBinding(ByRef cboYearLookUp As DrateTix.FMerge_LookUp)
        With cboYearLookUp.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Year_Code").Visible = False
            .Columns("StartDate").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("FiscalYear").HeaderText = "Financial Year"
            .Columns("FiscalYear").Width = 105
        End With
    End Sub
    Private Sub cboFromYear_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFromYear.TextChanged
        ' The third argument tells the helper which end of the range this period lookup belongs
        ' to: True for from, False for to.
        cboYearTextChangedDetail(cboFromYear, cboFromPeriod, True)
    End Sub
    Private Sub cboToYear_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboToYear.TextChanged
        cboYearTextChangedDetail(cboToYear, cboToPeriod, False)
    End Sub
    Private Sub cboYearTextChangedDetail(ByRef cboYearLookUp As DrateTix.FMerge_LookUp, ByRef cboPeriodLookUp As DrateTix.FMerge_LookUp, ByRef bIsFrom As Boolean)
        Try
            ' Rebuilds the period lookup for the chosen year. It passes bIsFromLoad and the
            ' helper's year type and first-year code, so the helper sees both the setup state and
            ' the year context.
            pclsRptJournalTransaction_BYCOA.gf_InitializePeriodLookUp(cboYearLookUp, cboPeriodLookUp, bIsFrom, bIsFromLoad, pclsRptJournalTransaction_BYCOA.pgTransactionYearType, pclsRptJournalTransaction_BYCOA.sFirstYearCode)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        cboPeriodLookUp_DataCompleteBinding(cboFromPeriod)
    End Sub

    Private Sub cboToPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod.DataCompleteBinding
        cboPeriodLookUp_DataCompleteBinding(cboToPeriod)
    End Sub
    Private Sub cboPeriodLookUp_DataCompleteBinding(ByRef cboPeriodLookUp As DrateTix.FMerge_LookUp)
        With cboPeriodLookUp.frmLookUpDGV.dgvLookUp
            ' ReturnValue names the column the period lookup returns, which follows the kind of
            ' list loaded (year, quarter or period). Each case hides that list's key columns. For
            ' example, a lookup returning "Fin_Quater_Code" hides Fin_Period_Code and retitles the
            ' quarter column.
            Select Case cboPeriodLookUp.ReturnValue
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
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboDetails_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboDetails.DataCompleteBinding
        ' Hides the parameter keys and row number so only the detail level description shows.
        With cboDetails.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboCOALevel4_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboCOALevel4.DataCompleteBinding
        With cboCOALevel4.frmLookUpDGV.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Code"
            .Columns("Level4").HeaderText = "Description"
        End With
    End Sub
    Private Sub cboCOALevel4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCOALevel4.TextChanged
        ' The dividend option shows only when the lookup's Fin_COA_Code matches
        ' clsData.gRetainedEarning. For any other account, or an empty selection, it is hidden and
        ' unticked, so a hidden tick is not passed to the report.
        If cboCOALevel4.Text.Trim <> "" Then
            If cboCOALevel4.Text("Fin_COA_Code") = clsData.gRetainedEarning Then
                chkDividendPLPreYear.Visible = True
            Else
                chkDividendPLPreYear.Visible = False
                chkDividendPLPreYear.Checked = False
            End If
        Else
            chkDividendPLPreYear.Visible = False
            chkDividendPLPreYear.Checked = False
        End If
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        'Creating a Thread
        Dim BackProcessLoadingThread As System.Threading.Thread = Nothing
        ' The thread is created up front but started only after validation succeeds.
        BackProcessLoadingThread = New Threading.Thread(AddressOf BackgroundProcessBar)
        Try
            With pclsRptJournalTransaction_BYCOA
                ' Problems are reported through fMdiForm's ErrorProvider; nothing below runs when
                ' validation returns False.
                If .gf_Validate(fMdiForm.ErrorProvider, cboGroup, cboEntity, cboCOALevel4, cboFromYear, cboToYear, cboFromPeriod, cboToPeriod, cboDetails) = True Then
                    mdiMain.Cursor = Cursors.WaitCursor
                    ' As a background thread it cannot keep the process alive on exit.
                    ' BackgroundProcessBar runs there while the report is built on the UI thread
                    ' below.
                    BackProcessLoadingThread.Priority = System.Threading.ThreadPriority.Highest
                    BackProcessLoadingThread.IsBackground = True

                    BackProcessLoadingThread.Start()

                    ' Calls ReturnID on both period lookups with their current text and return
                    ' column before the report is built from them.
                    cboFromPeriod.ReturnID(cboFromPeriod.Text, cboFromPeriod.ReturnValue)
                    cboToPeriod.ReturnID(cboToPeriod.Text, cboToPeriod.ReturnValue)

                    ' Passes a new Rpt_Container and every filter control, not extracted values,
                    ' to the helper.
                    .gf_ProcessReport(mdiMain, New MelbeTor.Rpt_Container, cboGroup, cboEntity, cboCOALevel4, cboFromYear, cboToYear, cboFromPeriod, cboToPeriod, cboDetails, chkRemoveZero, chkDividendPLPreYear, chkExcludeAutoReversal)
                    mdiMain.Cursor = Cursors.Default
                    ' Stops the loading animation on SplashFrom and pumps pending messages so the
                    ' UI repaints after the long call.
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()
                End If
            End With
        Catch ex As Exception
            ' On error the cursor is reset and the animation stopped, guarded against SplashFrom
            ' being Nothing, before the shared handler reports the exception.
            mdiMain.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub


End Class
