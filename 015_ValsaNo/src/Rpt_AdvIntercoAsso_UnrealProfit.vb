' Collects a period, category, entity and detail level, validates them, and runs the
' unrealised-profit report while a background thread shows a splash loading indicator. On load the
' helper objects fill the lookups, Show All is set to checked, saved settings are restored, and
' the form closes if the user group may not view it. Each lookup's binding-complete handler hides
' key columns and relabels the visible ones. On closing, the current choices are saved only when
' the save-upon-closing box is ticked.
Imports FMergeBusiness
Imports MelbeTor
Imports FMergeControl
Imports DrateTix
Imports System.Threading

Public Class Rpt_AdvIntercoAsso_UnrealProfit
    ''' <summary>
    ''' Shared by Load, the period grid formatting and Process; its pgTransactionYearType decides
    ''' which period columns are shown.
    ''' </summary>
    Private pclsRptAdvIntercoAsso As New clsRptAdvIntercoAsso              'Create an object of clsRptAdvIntercoAsso class
    Private pclsRptAdvIntercoDetails As New clsRptAdvIntercoDetails              'Create an object of clsRptAdvIntercoDetails class
    ''' <summary>
    ''' This one ErrorProvider is passed to every validation and to the report call, so all error
    ''' marks appear on this form's controls.
    ''' </summary>
    Private objErrorProvider As New ErrorProvider                                           'Create a new instance of the Error Provider
    Private pclsTrilBalance As New clsTrialBalance                          'Create an object of clsTrialBalance class

    Private Sub Rpt_AdvIntercoAsso_UnrealProfit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any exception while saving is caught and ignored, so a failed save does not stop the
        ' form from closing.
        Try
            If chkSaveUponClosing.Checked = True Then
            clsRptFormSetting.gs_Save_Rpt_AdvIntercoAsso_UnrealProfit(Me.Name, cboType, chkShowAll, cboEntity, cboLevel)
            clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Rpt_AdvIntercoAsso_UnrealProfit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        pclsRptAdvIntercoAsso.gf_IntializeForm(cboFromPeriod, cboEntity, lblFromPeriod, cboType)

        ' If this changes the box's state, it raises chkShowAll_CheckedChanged, which clears and
        ' disables cboEntity.
        chkShowAll.Checked = True

        pclsRptAdvIntercoDetails.gf_IntializeForm(cboLevel)

        'initialise the Save upon closing check box
        clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        'Retrieve previous setting if available
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)
        'Check if user allowed to this view this form
        If clsData.gf_ValidateAllowViewForm("AdvInterCoRpt", clsData.UserGroupId, True) = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 200
            .Columns("EntityReference").Visible = False
            .Columns("EnReference").HeaderText = "Entity Reference"
            .Columns("EnReference").Width = 40
        End With
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp

            ' The period lookup returns different columns per year type (Year, Quarter, or
            ' anything else as period); each name used must exist in that mode's grid, or the
            ' Columns lookup fails.
            If pclsRptAdvIntercoAsso.pgTransactionYearType = "Year" Then    'Transaction year flag
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsRptAdvIntercoAsso.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                'Format the look up grid view
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105

            End If

        End With
    End Sub

    Private Sub cboType_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboType.DataCompleteBinding
        With cboType.frmLookUpDGV.dgvLookUp
            .Columns("Fin_AdvIntercoAsso_Code").Visible = False
            .Columns("Fin_Interco_Description").HeaderText = "Category"
            .Columns("Fin_Interco_Description").Width = 105
        End With
    End Sub

    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        With cboLevel.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try
            Cursor = Cursors.WaitCursor                                     'set the cursor into waiting mode
            Dim childThread As Thread = Nothing                         'initialize the childThread
            ' The thread is created before validation but started only when both validations pass;
            ' otherwise it is discarded unstarted.
            childThread = New Thread(AddressOf BackgroundProcessBar)    'initialize the childThread memory location
            'Validate the mandatory fields
            If pclsRptAdvIntercoDetails.gf_Validate(objErrorProvider, cboFromPeriod, cboType, cboEntity, chkShowAll, Nothing) = True Then
                If pclsTrilBalance.gf_Validate(objErrorProvider, cboLevel) = True Then
                    ' Marked as background so the splash thread cannot keep the application alive
                    ' after the form closes.
                    childThread.Priority = ThreadPriority.Highest          '----------------------------------
                    childThread.IsBackground = True                         'Process the thread in the background
                    childThread.Start()                                     '----------------------------------

                    ' The report runs synchronously on the UI thread while the splash animates on
                    ' the child thread; "0" and False are passed as fixed arguments.
                    pclsRptAdvIntercoAsso.gf_ProcessUnrealisedProfitReport(objErrorProvider, New MelbeTor.Rpt_Container, cboFromPeriod, cboType, cboEntity, chkShowAll, False, cboLevel, "0")

                    ' Deactivates the splash's loading circle once the report call returns.
                    SplashFrom.LoadingCircle1.Active = False               'Close the thread
                End If
            End If
            Cursor = Cursors.Default
            ' Lets pending window messages run so the restored cursor is shown at once.
            Application.DoEvents()
        Catch ex As Exception
            Cursor = Cursors.Default
            ' Checked for Nothing here, since the failure may come before the splash exists.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        ' Unchecking re-enables the entity box but does not bring back the text cleared when it
        ' was checked.
        If chkShowAll.Checked = True Then
            cboEntity.Text = ""
            cboEntity.Enabled = False
        Else
            cboEntity.Enabled = True
        End If
    End Sub
End Class
