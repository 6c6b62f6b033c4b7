' Collects cash flow report options (a starting period, either a group or a single entity, a
' level, a method and nine intercompany check boxes) and passes them to the processing methods of
' clsCashFlow. Group and entity exclude each other: text in one clears and locks the other, and it
' also sets or clears the "all" check box, which drives the nine boxes. Each analysis radio button
' reloads the period lookup, relabels it and sets chkCompare. Settings saved on closing are
' restored at the end of loading. The view check runs on Shown, so the form closes after it has
' appeared.
Imports FMergeBusiness

Public Class Rpt_Reports_CF
    Inherits DrateTix.bsFormSingle

#Region "Global classes and fields"
    ''' <summary>
    ''' Shared by loading, validation and every report run, so one instance keeps whatever state its
    ''' initialisation set up, such as the transaction year type read on load.
    ''' </summary>
    Dim pclsCashFlow As New clsCashFlow
    Dim pclsProfitLoss As New clsProfitLoss
    ''' <summary>
    ''' A private mdiMain instance, used only for its ErrorProvider in validation and processing;
    ''' this form owns it and disposes it in the Disposed handler.
    ''' </summary>
    Dim fMdiForm As New mdiMain
#End Region

#Region "Form closing event"
    Private Sub Rpt_Reports_CF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyClass.FormClosing
        Try
            If chkSaveUponClosing.Checked = True Then
                ' Saves only when the user asked, first writing the current radio, combo and check
                ' box choices under this form's name and then persisting the data set. Any error
                ' is swallowed so it can never stop the form from closing.
                Call clsRptFormSetting.gs_Save_Rpt_Reports_CF(Me.Name, rdYearToDate, rdAnalysisYearly, rdAnalysisQuarterly, rdAnalysisComparison, cboGroup, cboEntity, cboLevel, cboMethod, chkAll, chkIntercoCF1, chkIntercoCF2, chkIntercoCF3, chkIntercoCF4, chkIntercoCF5, chkIntercoCF6, chkIntercoCF7, chkIntercoCF8, chkIntercoCF9)
                Call clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Form disposed event"
    Private Sub Rpt_Reports_CF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Disposes the private mdiMain created with the form's fields, since nothing else holds a
        ' reference to it.
        fMdiForm.Dispose()
    End Sub
#End Region

#Region "Form loading event"
    Private Sub Rpt_Reports_CF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load starts from an entity-style state: "all" off and the nine intercompany boxes
        ' cleared, before any saved setting is applied.
        chkAll.Checked = False
        Call gs_ClearIntercoChkBox(False)

        '------------------------------------------------------------------------------------------
        'this is to call a function to initialize all the combobox
        '------------------------------------------------------------------------------------------        

        Call pclsCashFlow.gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, lblFromPeriod, cboMethod)
        Call pclsProfitLoss.gf_IntializeForm(cboLevel)

        ' When the cash flow year type is "Year", the multi-period comparison option is hidden, so
        ' only year-to-date, yearly and quarterly runs stay available.
        If pclsCashFlow.pgTransactionCashFlowYearType = "Year" Then
            rdAnalysisComparison.Visible = False
        End If

        '------------------------------------------------------------------------------------------
        'this is to call a sub to initialize the controls of the checkbox,
        'i.e to set to the color and font of the label
        '------------------------------------------------------------------------------------------
        Call clsRptFormSetting.gf_initializeCheckBox(Me.chkSaveUponClosing)

        '------------------------------------------------------------------------------------------
        'this is to call a function to execute the previously save setting for this form
        '------------------------------------------------------------------------------------------
        Call clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)
    End Sub
#End Region

#Region "Form Shown event"
    Private Sub Rpt_Reports_CF_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'this function is to check whether the current user is allow to view the selected form
        If clsData.gf_ValidateAllowViewForm("CashFlowRpt", clsData.UserGroupId, False) = False Then
            ' Closing here raises FormClosing, so settings are still saved if chkSaveUponClosing
            ' is checked.
            Me.Close()
        End If
    End Sub
#End Region

#Region "Entity / Create By Text changes event"
    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' The string comparison is true for any non-empty text, including spaces only; such text
        ' clears the group, but the Trim test below then leaves the group enabled.
        If cboEntity.Text > "" Then
            ' Clearing the group also fires the group TextChanged handler, which skips its first
            ' block on empty text and re-enables this entity box. Unchecking "all" fires its
            ' handler, which clears and unlocks the nine boxes.
            cboGroup.Text = ""
            chkAll.Checked = False
            ' Repeats the clearing because, when "all" was already off, no CheckedChanged fires
            ' and the nine boxes would keep their old state.
            Call gs_ClearIntercoChkBox(False)
        End If

        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False

        End If
    End Sub
#End Region

#Region "Investing Company / Handled By Text changes event"
    Private Sub cboInvestingCo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
            ' A group selection always includes every intercompany box: checking "all" ticks the
            ' nine boxes and locks them. The call below forces them ticked even when "all" was
            ' already on.
            chkAll.Checked = True
            Call gs_ClearIntercoChkBox(True)
        End If

        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If
    End Sub
#End Region

#Region "cboEntity / cboGroup Data Complete Binding Event"

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            ' The code and row-number columns are hidden so the lookup shows only the entity name.
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

#End Region

#Region "cboFromPeriod Data Complete Binding Event"

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' ReturnValue names the column set the current period lookup returns, so each case
            ' hides the key columns of that shape. Each named column must exist in the bound data,
            ' or the access throws, and this handler has no error trap.
            Select Case cboFromPeriod.ReturnValue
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

#End Region

#Region "Select record from FMerge_LookUp"

    Private Sub cboLookUp_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding, cboMethod.DataCompleteBinding
        Dim plookUpDGV As DrateTix.FMerge_LookUpDGV
        ' One handler serves both the level and method lookups, so the grid is reached through the
        ' sender rather than a named control. Both get the same "Detail Level" header.
        plookUpDGV = sender
        With plookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105

        End With
    End Sub

#End Region

#Region "Print report event"
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The thread is created before validation but started only after validation passes, so a
        ' failed check never shows the progress display.
        Dim SplashThread As New System.Threading.Thread(AddressOf globalModule.BackgroundProcessBar)
        Try

            '----------------------------------------------------------
            'this do the validation to check for blank field data
            '----------------------------------------------------------
            With pclsCashFlow
                ' Nothing runs unless this returns True; the error provider of the private mdiMain
                ' instance receives the messages for blank fields.
                If .gf_Validate(fMdiForm.ErrorProvider, cboFromPeriod, cboGroup, cboEntity, cboLevel, cboMethod) = True Then

                    '----------------------------------------------------------
                    'this sub is to start the process bar
                    '----------------------------------------------------------
                    mdiMain.Cursor = Cursors.WaitCursor
                    SplashThread.Priority = System.Threading.ThreadPriority.Highest
                    SplashThread.IsBackground = True
                    SplashThread.Start()

                    '----------------------------------------------------------------------
                    'this is to call a function to return the code of the selected item
                    '----------------------------------------------------------------------
                    cboFromPeriod.ReturnID(cboFromPeriod.Text, cboFromPeriod.ReturnValue)

                    '----------------------------------------------------------------------------
                    'this is to call a function to insert the values into the temp table
                    '----------------------------------------------------------------------------
                    If rdYearToDate.Checked = True Then
                        Call pclsCashFlow.gf_ProcessReport(fMdiForm.ErrorProvider, mdiMain, New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, cboLevel, cboMethod, _
                        chkIntercoCF1, chkIntercoCF2, chkIntercoCF3, chkIntercoCF4, chkIntercoCF5, chkIntercoCF6, chkIntercoCF7, chkIntercoCF8, chkIntercoCF9)
                    End If

                    If rdAnalysisYearly.Checked = True Or rdAnalysisQuarterly.Checked = True Then
                        ' The yearly button is passed so the condensed routine can tell a yearly
                        ' run from a quarterly one.
                        Call pclsCashFlow.gf_ProcessReportCondensed(fMdiForm.ErrorProvider, mdiMain, New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, _
                        rdAnalysisYearly, cboLevel, cboMethod, chkIntercoCF1, chkIntercoCF2, chkIntercoCF3, chkIntercoCF4, chkIntercoCF5, chkIntercoCF6, chkIntercoCF7, chkIntercoCF8, chkIntercoCF9)
                    End If

                    If rdAnalysisComparison.Checked = True Then
                        Call pclsCashFlow.gf_ProcessReportMutliplePeriod(fMdiForm.ErrorProvider, mdiMain, New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, cboLevel, cboMethod, _
                        chkIntercoCF1, chkIntercoCF2, chkIntercoCF3, chkIntercoCF4, chkIntercoCF5, chkIntercoCF6, chkIntercoCF7, chkIntercoCF8, chkIntercoCF9)
                    End If

                    mdiMain.Cursor = Cursors.Default
                    SplashFrom.LoadingCircle1.Active = False
                    ' Lets pending UI messages run so the cursor change and the stopped loading
                    ' circle repaint at once.
                    System.Windows.Forms.Application.DoEvents()

                End If
            End With
        Catch ex As Exception
            ' The cursor and loading circle are reset on failure too. SplashFrom is checked for
            ' Nothing here because an exception can occur before the progress thread ever creates
            ' it.
            mdiMain.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then
                SplashFrom.LoadingCircle1.Active = False
            End If
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Close Form Event"
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
#End Region

#Region "Check Yearly radio button"
    ''' <summary>
    ''' Wired to CheckedChanged despite its name, so it runs both when the button is checked and
    ''' when it is unchecked. Only the checked case acts.
    ''' </summary>
    Private Sub rdAnalysisYearly_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly.CheckedChanged
        If rdAnalysisYearly.Checked = True Then
            lblFromPeriod.Text = "Year"
            ' The label text "Year" doubles as the period type passed to the lookup, so the label
            ' and the query must stay in step.
            Call clsExtended.gf_retrieveCashFlowLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)

            ' Keeps the group/entity lock in step after the lookup reload: both stay open when
            ' both are empty, otherwise only the one already holding text stays editable.
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                cboEntity.Enabled = True
                cboGroup.Enabled = True
            ElseIf cboGroup.Text <> "" Then
                cboGroup.Enabled = True
                cboEntity.Enabled = False
            Else
                cboEntity.Enabled = True
                cboGroup.Enabled = False
            End If

            cboFromPeriod.Focus()
            ' Yearly analysis always compares periods, so the box is forced on and locked.
            chkCompare.Checked = True
            chkCompare.Enabled = False
        End If
    End Sub
#End Region

#Region "check Year to date radio button"
    ''' <summary>
    ''' Shared by the year-to-date and comparison buttons. The cast sender lets the handler react
    ''' only for whichever of the two became checked.
    ''' </summary>
    Private Sub rdYearToDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdYearToDate.CheckedChanged, rdAnalysisComparison.CheckedChanged
        Dim rbYearToDate As RadioButton = DirectCast(sender, RadioButton)
        ' Resets the period lookup to a normal query whenever either button changes, checked or
        ' not.
        cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        If rbYearToDate.Checked = True Then
            ' An empty type loads the default period list, and the label then shows the configured
            ' transaction year type instead of a fixed word.
            Call clsExtended.gf_retrieveCashFlowLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = clsData.strCashFlowTransactionYearType
            cboFromPeriod.Focus()


            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                cboEntity.Enabled = True
                cboGroup.Enabled = True
            ElseIf cboGroup.Text <> "" Then
                cboGroup.Enabled = True
                cboEntity.Enabled = False
            Else
                cboGroup.Enabled = False
                cboEntity.Enabled = True
            End If

            ' Year-to-date and comparison runs never use the compare option, so it is cleared and
            ' locked.
            chkCompare.Checked = False
            chkCompare.Enabled = False
        End If
    End Sub
#End Region

#Region "Check Quarterly radio button"
    Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdAnalysisQuarterly.CheckedChanged
        ' The local variable shadows the form field of the same name with the sender, so the
        ' checks below read the event's own button.
        Dim rdAnalysisQuarterly As RadioButton = DirectCast(sender, RadioButton)
        If rdAnalysisQuarterly.Checked = True Then
            lblFromPeriod.Text = "Quarter"
            Call clsExtended.gf_retrieveCashFlowLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            cboFromPeriod.Focus()

            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                cboEntity.Enabled = True
                cboGroup.Enabled = True
            ElseIf cboGroup.Text <> "" Then
                cboGroup.Enabled = True
                cboEntity.Enabled = False
            Else
                cboEntity.Enabled = True
                cboGroup.Enabled = False
            End If

            If rdAnalysisQuarterly.Name = "rdAnalysisQuarterly" Then
                chkCompare.Checked = True
                chkCompare.Enabled = False
            End If

        Else
            ' When quarterly is unchecked, the compare box is cleared and locked. The handler of
            ' the newly checked button may then set it again.
            chkCompare.Checked = False
            chkCompare.Enabled = False
        End If

    End Sub
#End Region

#Region "Clear All company Checkbox"
    ''' <summary>
    ''' Sets the nine boxes only and leaves their Enabled state alone, unlike the "all" handler.
    ''' Callers use it to force the value even when "all" did not change.
    ''' </summary>
    Private Sub gs_ClearIntercoChkBox(ByRef blnCheck As Boolean)
        chkIntercoCF1.Checked = blnCheck
        chkIntercoCF2.Checked = blnCheck
        chkIntercoCF3.Checked = blnCheck
        chkIntercoCF4.Checked = blnCheck
        chkIntercoCF5.Checked = blnCheck
        chkIntercoCF6.Checked = blnCheck
        chkIntercoCF7.Checked = blnCheck
        chkIntercoCF8.Checked = blnCheck
        chkIntercoCF9.Checked = blnCheck
    End Sub
#End Region

#Region "Select All Event"
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            ' Checked means every intercompany box is included and locked. Unchecked clears and
            ' unlocks them, so the user picks individually. Errors are ignored.
            If chkAll.Checked = True Then
                chkIntercoCF1.Checked = True
                chkIntercoCF2.Checked = True
                chkIntercoCF3.Checked = True
                chkIntercoCF4.Checked = True
                chkIntercoCF5.Checked = True
                chkIntercoCF6.Checked = True
                chkIntercoCF7.Checked = True
                chkIntercoCF8.Checked = True
                chkIntercoCF9.Checked = True

                chkIntercoCF1.Enabled = False
                chkIntercoCF2.Enabled = False
                chkIntercoCF3.Enabled = False
                chkIntercoCF4.Enabled = False
                chkIntercoCF5.Enabled = False
                chkIntercoCF6.Enabled = False
                chkIntercoCF7.Enabled = False
                chkIntercoCF8.Enabled = False
                chkIntercoCF9.Enabled = False

            Else
                chkIntercoCF1.Checked = False
                chkIntercoCF2.Checked = False
                chkIntercoCF3.Checked = False
                chkIntercoCF4.Checked = False
                chkIntercoCF5.Checked = False
                chkIntercoCF6.Checked = False
                chkIntercoCF7.Checked = False
                chkIntercoCF8.Checked = False
                chkIntercoCF9.Checked = False

                chkIntercoCF1.Enabled = True
                chkIntercoCF2.Enabled = True
                chkIntercoCF3.Enabled = True
                chkIntercoCF4.Enabled = True
                chkIntercoCF5.Enabled = True
                chkIntercoCF6.Enabled = True
                chkIntercoCF7.Enabled = True
                chkIntercoCF8.Enabled = True
                chkIntercoCF9.Enabled = True
            End If

        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
