''' <summary>
''' A filter form for a notes listing report: on load a helper object prepares the period, group and
''' entity lookups, saved settings are reapplied, and the form closes if the user group may not view
''' "NTFSRpt". Group and entity act as alternatives, so typing in one clears and disables the other.
''' The Process button has the same helper validate the choices, starts a busy indicator on a
''' background thread, builds the report into a new container, and then stops the indicator whether
''' or not the build succeeded. Closing with the save box ticked stores the group and entity
''' choices.
''' </summary>
Public Class Rpt_NotesListingV2

    Private pclsRptNotesReportListingV2 As New clsRptNotesReportListingV2

    Private ErrorProvider As New ErrorProvider
    Private fMdiForm As New Form
    Private pclsEntity As New FMergeBusiness.clsEntity

#Region "Form Events"
    Private Sub Rpt_NotesListingV2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Settings are stored only when the box is ticked, and any error while saving is
            ' caught so that closing goes ahead.
            If chkSaveUponClosing.Checked = True Then
                FMergeBusiness.clsRptFormSetting.gs_Save_Rpt_NotesListingV2(Me.Name, Me.cboGroup, Me.cboEntity)
                FMergeBusiness.clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Rpt_NotesListingV2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With pclsRptNotesReportListingV2
                .gf_IntializeForm(lblFromPeriod, cboFromPeriod, lblToPeriod, cboToPeriod, cboGroup, cboEntity)
                .gf_IntializeForm(cboFromPeriod)
            End With

            pclsEntity.DefaultGroup(cboGroup)

            FMergeBusiness.clsRptFormSetting.gf_initializeCheckBox(Me.chkSaveUponClosing)

            ' This runs after the helper and default-group setup, so saved values take precedence
            ' over those defaults.
            FMergeBusiness.clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)

            ' The permission check comes last, so a refused user sees the form set up and then
            ' closed at once.
            If FMergeBusiness.clsData.gf_ValidateAllowViewForm("NTFSRpt", FMergeBusiness.clsData.UserGroupId, True) = False Then
                Me.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
#End Region

#Region "Look Up Control"
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        cboPeriodDataCompleteBinding(cboFromPeriod)
    End Sub

    Private Sub cboToPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod.DataCompleteBinding
        cboPeriodDataCompleteBinding(cboToPeriod)
    End Sub

    ''' <summary>
    ''' Both period lookups share this handler. ReturnValue picks which code columns to hide and
    ''' which column to relabel. For example, "FiscalPeriod" hides Fin_Period_Code and RowNo. Any
    ''' other value leaves the grid unchanged.
    ''' </summary>
    Private Sub cboPeriodDataCompleteBinding(ByVal cboObj As DrateTix.FMerge_LookUp)
        With cboObj.frmLookUpDGV.dgvLookUp
            Select Case cboObj.ReturnValue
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

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' The `> ""` test is true for any non-empty text, including spaces. Typing "  " therefore
        ' clears the group. Because the trimmed text is empty, the group also stays enabled.
        If cboEntity.Text > "" Then cboGroup.Text = ""
        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False
        End If
    End Sub

    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ' Clearing the entity here raises its TextChanged handler, which sees empty text and
        ' enables the group. The group keeps any text it has, and the entity is then disabled
        ' below.
        If cboGroup.Text > "" Then cboEntity.Text = ""
        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If
    End Sub
#End Region

#Region "Report Process"

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try
            Me.Cursor = Cursors.WaitCursor

            With pclsRptNotesReportListingV2
                ' Nothing is built unless validation passes. The error provider is handed to the
                ' helper, which uses it when checking the selections.
                If .gf_Validate(Me.ErrorProvider, cboFromPeriod, cboToPeriod, cboGroup, cboEntity) = True Then
                    ' Display progress bar
                    Dim lathread As Threading.Thread = Nothing
                    ' The indicator runs on its own thread so it can keep animating while the
                    ' report call blocks this UI thread. IsBackground means the thread does not
                    ' keep the process alive.
                    lathread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
                    lathread.Priority = Threading.ThreadPriority.Highest
                    lathread.IsBackground = True
                    lathread.Start()

                    Try
                        ' A fresh container form is created for every run.
                        .gf_ProcessReport(fMdiForm, New MelbeTor.Rpt_Container, cboFromPeriod, cboToPeriod, cboGroup, cboEntity, Nothing)
                    Finally
                        ' This stops the indicator once the report call has finished or failed.
                        SplashFrom.LoadingCircle1.Active = False
                    End Try
                End If
            End With

            ' The cursor is reset here on the normal path, and in the handler below when an
            ' exception escapes.
            Me.Cursor = Cursors.Default

            Application.DoEvents()

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' Failures from validation or report building are reported here rather than
            ' propagating out of the toolbar event.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub
#End Region

End Class
