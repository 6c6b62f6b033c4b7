' Runs the unrealised profit report for advanced intercompany details from a form where the user
' picks a period, category type, entity and detail level. Load checks the view right, fills the
' lookups through clsRptAdvIntercoDetails and then applies the previous form settings. Process
' validates the selections with both business objects, starts a splash thread and then runs the
' report on the form's own thread. Closing stores the current choices only when chkSaveUponClosing
' is ticked.
Imports FMergeBusiness
Public Class Rpt_AdvInterco_Details_UnrealProfit
    Private pclsRptAdvIntercoDetails As New clsRptAdvIntercoDetails
    Dim objErrorProvider As New ErrorProvider
    Dim pclsTrilBalance As New clsTrialBalance
    Private Sub Rpt_AdvInterco_Details_UnrealProfit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any error while saving is caught and dropped, so it can never stop the form from
        ' closing.
        Try
            If chkSaveUponClosing.Checked Then
                ' The period lookup is not passed here, so only type, show-all, entity and level
                ' are stored under the form name.
                clsRptFormSetting.gs_Save_Rpt_AdvInterco_Details_UnrealProfit(Me.Name, cboType, chkShowAll, cboEntity, cboLevel)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Rpt_AdvInterco_Details_UnrealProfit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The view right is checked before setup, so a setup error cannot skip it.
            If clsData.gf_ValidateAllowViewForm("AdvInterCoRpt", clsData.UserGroupId, True) = False Then
                Me.Close()
                Exit Sub
            End If
            pclsRptAdvIntercoDetails.gf_IntializeForm(cboFromPeriod, cboEntity, lblFromPeriod, cboType)
            ' Setting this to True raises CheckedChanged when the box was unchecked, which clears
            ' and disables cboEntity.
            chkShowAll.Checked() = True
            pclsRptAdvIntercoDetails.gf_IntializeForm(cboLevel)
            clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
            ' This runs after the defaults above, so any values it applies replace them.
            clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

  
    ''' <summary>
    ''' Hides the key and row-number columns and shows only the entity name and reference.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        ''''these place can specific the coloumn name , and the title name 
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
            ' The period grid's columns depend on pgTransactionYearType: "Year" shows the fiscal
            ' year, "Quarter" the quarter, and any other value the fiscal period; every branch
            ' hides Fin_Period_Code.
            If pclsRptAdvIntercoDetails.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsRptAdvIntercoDetails.pgTransactionYearType = "Quarter" Then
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
            .Columns("Fin_AdvInterco_Code").Visible = False
            .Columns("Fin_Interco_Description").HeaderText = "Category"
            .Columns("Fin_Interco_Description").Width = 105
        End With
    End Sub

    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        ''''these place can specific the coloumn name , and the title name 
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
            Me.Cursor = Cursors.WaitCursor
            Dim SplashThread As System.Threading.Thread = Nothing
            ' The thread is created up front but started only when both validations pass;
            ' otherwise it is never started.
            SplashThread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
            With pclsRptAdvIntercoDetails
                ' The level is checked separately through clsTrialBalance, so both must pass
                ' before anything runs.
                If .gf_Validate(objErrorProvider, cboFromPeriod, cboType, cboEntity, chkShowAll, Nothing) Then
                    If pclsTrilBalance.gf_Validate(objErrorProvider, cboLevel) Then
                        SplashThread.Priority = System.Threading.ThreadPriority.Highest
                        SplashThread.IsBackground = True
                        SplashThread.Start()
                        ' This call blocks the UI thread until the report is built, while the
                        ' background thread runs BackgroundProcessBar.
                        Call .gf_ProcessUnrealisedProfitReport(objErrorProvider, New MelbeTor.Rpt_Container, cboFromPeriod, cboType, cboEntity, chkShowAll, False, cboLevel, "0")
                        ' The loading circle is turned off only after the report call returns.
                        SplashFrom.LoadingCircle1.Active = False
                    End If
                End If
                ' The cursor is reset here whether validation passed or failed.
                Me.Cursor = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
            End With
        Catch ex As Exception
            ' On an error the cursor is reset, the loading circle stopped and the error shown.
            Me.Cursor = Cursors.Default
            ' SplashFrom is checked for Nothing because the error may come before the splash form
            ' exists.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Unchecking only re-enables the entity lookup; the text cleared when it was checked is not
    ''' restored.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        If chkShowAll.Checked Then
            cboEntity.Text = ""
            cboEntity.Enabled = False
        Else
            cboEntity.Enabled = True
        End If
    End Sub
End Class
