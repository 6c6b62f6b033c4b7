' Wizard form that collects a group entity, period, share-holding detail level and an optional
' investing company, loads matching OCI journal rows into dgJournal, then validates and saves
' them. Every handler works through one shared pclsWOCISubgroup instance, which fills the lookups
' and grid and does the checks, the save and the report. Pages are chained by WizardStep0.NextTo:
' intro, WizardSubsi, WizardJournal, WizardProgress, and each page's CloseFromNext sets
' IsValidating to keep the user on the page or let them move on. The grid reloads whenever the
' entity, investing company or single-layer option changes, so edits made in the grid are lost
' when any of these change.
Imports DrateTix
Imports DrateTix.UI.Wizard
Imports FMergeBusiness

Public Class W_OCISubgroup
    ''' <summary>
    ''' Shared by all handlers; its pgTransactionYearType decides which period lookup columns are
    ''' shown.
    ''' </summary>
    Dim pclsWOCISubgroup As New clsWOCISubgroup
    Private Sub W_OCISubgroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnValid As Boolean
        With pclsWOCISubgroup
            ' Lookups are filled and the default aggregate code is set before the permission
            ' check, so a denied user's form is closed only after this setup has run.
            .gf_IntializeForm(cboEntity, cboPeriod, lblPeriod, cboShareHolding)
        End With
        txtAggregateCode2.Text = "Subgroup OCI"
        blnValid = clsData.gf_ValidateAllowViewForm("OCIWizardBatch", clsData.UserGroupId, False)
        If Not blnValid = True Then
            Me.Close()
            Exit Sub
        End If
    End Sub
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' A blank entity is ignored, so clearing the entity keeps the current investing company
        ' list and grid.
        If Not cboEntity.Text.Trim = "" Then
            With pclsWOCISubgroup
                ' The investing company list is rebuilt for the new entity and its old choice is
                ' cleared, because it may not belong to this entity.
                .gf_IntializeForm(cboEntity, cboInvestingCo)
                cboInvestingCo.Text = ""
                ' Only a grid that already has rows is reloaded here; an empty grid is filled when
                ' the journal page is first shown.
                If dgJournal.Rows.Count > 0 Then
                    .gf_WizardOCIDataInitialize(dgJournal, cboPeriod, cboEntity, cboShareHolding, chkSingleLayer, "")
                End If
            End With
        End If
    End Sub
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        Call cboGroupDetailDataBinding(cboEntity)
    End Sub
    ''' <summary>
    ''' Used by both the entity and investing company lookups, which share the same columns: the
    ''' code is hidden and Description is shown as "Group".
    ''' </summary>
    Private Sub cboGroupDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        With cboLookup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' Each period granularity binds different columns: "Year" shows FiscalYear, "Quarter"
            ' shows Fin_Quater_Code, and any other value shows FiscalPeriod, with the remaining
            ' key columns hidden.
            If pclsWOCISubgroup.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsWOCISubgroup.pgTransactionYearType = "Quarter" Then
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
    Private Sub cboSystemParameter_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboShareHolding.DataCompleteBinding
        Dim cboTemp As DrateTix.FMerge_LookUpDGV
        ' Unlike the other binding handlers, this one reads the grid from the sender, which is
        ' assigned to a lookup grid form here.
        cboTemp = sender
        With cboTemp.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestingCo.DataCompleteBinding
        Call cboGroupDetailDataBinding(cboInvestingCo)
    End Sub
    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestingCo.TextChanged
        Call cboInvestingCo_TextChangedDetail()
    End Sub
    Private Sub cboInvestingCo_TextChangedDetail()
        ' A blank investing company loads rows without that filter by passing ""; otherwise the
        ' Fin_Entity_Main_Code column of the chosen lookup row is passed.
        If cboInvestingCo.Text.Trim = "" Then
            With pclsWOCISubgroup
                .gf_WizardOCIDataInitialize(dgJournal, cboPeriod, cboEntity, cboShareHolding, chkSingleLayer, "")
            End With
        Else
            With pclsWOCISubgroup
                .gf_WizardOCIDataInitialize(dgJournal, cboPeriod, cboEntity, cboShareHolding, chkSingleLayer, cboInvestingCo.Text("Fin_Entity_Main_Code"))
            End With
        End If
    End Sub
    Private Sub chkJournal_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkJournal.CheckedChanged
        Dim intI As Integer

        ' Every row's Select cell is set to match the header check box, so checking it selects all
        ' rows and unchecking it clears them all.
        For intI = 0 To dgJournal.Rows.Count - 1
            If chkJournal.Checked Then
                dgJournal.Rows(intI).Cells("Select").Value = True
            Else
                dgJournal.Rows(intI).Cells("Select").Value = False
            End If
        Next intI
    End Sub
    Private Sub chkSingleLayer_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSingleLayer.CheckedChanged
        ' The grid is reloaded with the current investing company filter so it reflects the new
        ' single-layer setting.
        Call cboInvestingCo_TextChangedDetail()
    End Sub
    Private Sub dgJournal_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgJournal.CellBeginEdit
        ' Gives the helper the column of the first selected cell and the row being edited before
        ' the edit starts.
        If dgJournal.SelectedCells.Count > 0 Then
            With pclsWOCISubgroup
                .gf_NewDgvLookupColumn(dgJournal, dgJournal.SelectedCells(0).ColumnIndex, e.RowIndex)
            End With
        End If
    End Sub
    Private Sub dgJournal_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgJournal.CellEndEdit
        With dgJournal
            If .Rows.Count > 0 Then
                Select Case e.ColumnIndex
                    ' Only column 6 is reformatted: its value goes through
                    ' clsExtended.IsDBNumberNull and then gf_NumBoxFormatNumber, so the cell is
                    ' rewritten in number format after each edit.
                    Case 6
                        .Rows(e.RowIndex).Cells(6).Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells(6).Value))
                End Select
            End If
        End With
    End Sub
    Private Sub WizardSubsi_CloseFromBack(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardSubsi.CloseFromBack
        ' Going back to the intro page clears IsCancel; the later pages set it to True.
        WizardStep0.NextTo(WizardIntro)
        WizardStep0.IsCancel = False
    End Sub
    Private Sub WizardSubsi_CloseFromNext(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardSubsi.CloseFromNext
        ' Errors from an earlier attempt are cleared first. Checks then run in order: entity,
        ' aggregate code, share holding, year lock. The first failure marks its control and keeps
        ' the user on the page.
        ErrorProvider.Clear()
        If cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboInvestingCo"))
            WizardSubsi.IsValidating = False
        ElseIf txtAggregateCode2.Text = "" Then
            ErrorProvider.SetError(txtAggregateCode2, clsError.resourcesError.GetString("InvalidAggregateCode"))
            WizardSubsi.IsValidating = False
        ElseIf cboShareHolding.Text = "" Then
            ErrorProvider.SetError(cboShareHolding, clsError.resourcesError.GetString("InvalidShareHolding"))
            WizardSubsi.IsValidating = False
        ElseIf clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
            WizardSubsi.IsValidating = False
        Else
            WizardSubsi.IsValidating = True
            WizardStep0.NextTo(WizardJournal)
            WizardStep0.IsCancel = True
        End If
    End Sub
    Private Sub WizardJournal_CloseFromBack(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardJournal.CloseFromBack
        WizardStep0.NextTo(WizardSubsi)
        WizardStep0.IsCancel = True
    End Sub
    Private Sub WizardJournal_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardJournal.ShowFromNext
        Try
            ' The grid is filled only on the first visit. Coming back after a Back step keeps the
            ' rows and any edits; later reloads come from the entity, investing company and
            ' single-layer handlers.
            If dgJournal.RowCount > 0 Then Exit Sub
            With pclsWOCISubgroup
                .gf_WizardOCIDataInitialize(dgJournal, cboPeriod, cboEntity, cboShareHolding, chkSingleLayer, "")
            End With
        Catch ex As Exception
        End Try
    End Sub
    Private Sub WizardJournal_CloseFromNext(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardJournal.CloseFromNext
        With pclsWOCISubgroup
            ' The journal page can be left only when gf_ValidateRecords accepts the grid;
            ' otherwise the wizard stays on it.
            If .gf_ValidateRecords(dgJournal, ErrorProvider, True) = False Then
                WizardJournal.IsValidating = False
                Exit Sub
            End If
        End With
        WizardJournal.IsValidating = True
        WizardStep0.NextTo(WizardProgress)
        WizardStep0.IsCancel = True
    End Sub
    Private Sub WizardProgress_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext
        Try

        Catch ex As Exception

        End Try
    End Sub
    Private Sub WizardProgress_CloseFromBack(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardProgress.CloseFromBack
        WizardStep0.NextTo(WizardJournal)
        WizardStep0.IsCancel = True
    End Sub
    Private Sub WizardProgress_CloseFromNext(ByVal sender As Object, ByVal e As PageEventArgs) Handles WizardProgress.CloseFromNext
        Try
            Dim T As Threading.Thread
            Dim blnValid As Boolean
            ErrorProvider.Clear()
            ' Saving needs process rights on the same form key that Load checked for view rights.
            blnValid = clsData.gf_ValidateAllowProcessForm("OCIWizardBatch", clsData.UserGroupId)
            If Not blnValid = True Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If
            ' A second gf_ValidateRecords overload checks the rows against the entity, aggregate
            ' code and period just before saving.
            If pclsWOCISubgroup.gf_ValidateRecords(dgJournal, cboEntity, txtAggregateCode2, cboPeriod) = False Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            T = Nothing
            ' The progress thread runs at Highest priority as a background thread, so it cannot
            ' keep the process alive. The save itself runs on this UI thread.
            T = New Threading.Thread(AddressOf BackgroundProcessBar)

            With T
                .Priority = Threading.ThreadPriority.Highest
                .IsBackground = True
                .Start()
            End With

            Try
                Me.Cursor = Cursors.WaitCursor
                ' After a failed save the page stays open. The Finally block still runs after Exit
                ' Sub, so the cursor reset and the LoadingCircle stop happen again there.
                If pclsWOCISubgroup.gf_SaveOCIRecords(dgJournal, cboPeriod, Me.Name, cboEntity, txtAggregateCode2) = False Then
                    WizardProgress.IsValidating = False
                    Me.Cursor = Cursors.Default
                    System.Windows.Forms.Application.DoEvents()
                    '' Set ProgressBar
                    GlobalModule.SplashFrom.LoadingCircle1.Active = False
                    System.Windows.Forms.Application.DoEvents()

                    Exit Sub
                End If
            Catch ex As Exception

            Finally
                ' Change cursor back to normal.
                Me.Cursor = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
                '' Set ProgressBar
                GlobalModule.SplashFrom.LoadingCircle1.Active = False
                System.Windows.Forms.Application.DoEvents()

            End Try
            ' Reached when the save returns True, and also when it throws, because the inner Catch
            ' absorbs the exception; the form then closes.
            WizardProgress.IsValidating = True
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnWorking_Click(sender As Object) Handles btnWorking.Click
        Dim blnValid As Boolean
        ' The report needs view-only rights on the "OCIRpt" key, which is a different key from the
        ' one the wizard uses.
        blnValid = clsData.gf_ValidateViewOnlyForm("OCIRpt", clsData.UserGroupId)
        If Not blnValid = True Then Exit Sub
        With pclsWOCISubgroup
            If .gf_ValidateRecords(dgJournal, ErrorProvider, False) = False Then
                Exit Sub
            End If
            ' Rows are checked with the False flag instead of True as on the journal page, then
            ' passed with a new report container and the entity to gf_ProcessReport.
            .gf_ProcessReport(ErrorProvider, New MelbeTor.Rpt_Container, dgJournal, cboEntity)
        End With
    End Sub
End Class
