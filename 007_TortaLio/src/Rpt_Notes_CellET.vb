' Runs a notes report for one period and either a group or an entity, handing lookup setup,
' validation and report generation to a clsRptNotesCellET helper. The group and entity boxes
' exclude each other: filling one clears and disables the other. On Process, a background thread
' runs BackgroundProcessBar while the report is built on the form's own thread, and the loading
' circle is switched off afterwards. Settings are restored on load and saved on close when the
' save checkbox is ticked.
Imports System.Threading
Imports FMergeBusiness

Public Class Rpt_Notes_CellET

    ''' <summary>
    ''' Every form action goes through this one helper, and its pgTransactionYearType decides which
    ''' period lookup columns exist.
    ''' </summary>
    Private pclsRptNotesCellET As New clsRptNotesCellET
    ''' <summary>
    ''' Passed to both validation and report processing, so the same provider marks the offending
    ''' controls.
    ''' </summary>
    Private ErrorProvider As New ErrorProvider

#Region "Form Level Event"

    Private Sub Rpt_Notes_CellET_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'To save Default setting if user check checkbox 
        Try
            If chkSaveUponClosing.Checked = True Then
                clsRptFormSetting.gs_Save_Rpt_Notess_CellET(Me.Name, cboGroup, cboEntity)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Rpt_Notes_CellET_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Lookups are set up first, then the checkbox and the previously saved form settings are
        ' applied.
        pclsRptNotesCellET.gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, lblFromPeriod)

        'to initialize setting and checkbox
        clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)

    End Sub

    Private Sub Rpt_Notes_CellET_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' If the user's group may not view "NTFSRpt", the form closes itself as soon as it is
        ' shown.
        If clsData.gf_ValidateAllowViewForm("NTFSRpt", clsData.UserGroupId, False) = False Then Me.Close()
    End Sub

#End Region

#Region "Entity and Group lookout relationship"

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged

        'clear group text if entity has a value selected
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If

        'disable group
        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False
        End If

    End Sub

    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged

        'clear entity text if group has a value selected
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If

        'disable entity 
        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If

    End Sub

#End Region

#Region "Look Up Binding"

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        'Custom the looksup description
        With cboEntity.frmLookUpDGV.dgvLookUp
            ' Key and row-number columns are hidden so the lookup shows only the entity name.
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        'Custom the looksup description
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        'Custom the looksup description
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' Each year type binds different columns, so each branch hides and relabels only the
            ' columns that type provides.
            If pclsRptNotesCellET.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsRptNotesCellET.pgTransactionYearType = "Quarter" Then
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

#End Region

#Region "ToolBar Button Event"

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim loadThread As Thread

        Try
            Me.Cursor = Cursors.WaitCursor

            With pclsRptNotesCellET
                ' Nothing runs unless the period and the group or entity pass validation.
                If .gf_Validate(ErrorProvider, cboFromPeriod, cboGroup, cboEntity) = True Then
                    loadThread = Nothing
                    ' The thread starts before gf_ProcessReport, which blocks this thread until
                    ' the report has been built.
                    loadThread = New Thread(AddressOf BackgroundProcessBar)
                    loadThread.Priority = ThreadPriority.Highest
                    loadThread.IsBackground = True
                    loadThread.Start()
                    .gf_ProcessReport(ErrorProvider, New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity)
                    ' Runs only after gf_ProcessReport returns.
                    SplashFrom.LoadingCircle1.Active = False
                End If
            End With

            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            ' On failure, the loading circle and cursor are reset before the error message is
            ' shown.
            SplashFrom.LoadingCircle1.Active = False
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

End Class
