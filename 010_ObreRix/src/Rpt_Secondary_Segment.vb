' A parameter form for the secondary segment report. On load it fills the period, group, entity,
' level and two segment type/filter lookups through a shared profit-and-loss helper, then applies
' saved form settings. Group and entity exclude each other: text in one clears and locks the
' other. The Process button validates the segment options, then the common filters, starts a
' progress-bar thread and passes every selection to the helper to build the report in a new
' container. Selections are saved on closing only when the auto-save box is ticked.
Imports System.Threading
Imports DrateTix
Imports FMergeBusiness

Public Class Rpt_Secondary_Segment

    ''' <summary>
    ''' Shared by load, validation and processing; its pgTransactionYearType also decides which
    ''' period columns the lookup shows.
    ''' </summary>
    Private pclsProfitLoss As New clsProfitLoss
    ''' <summary>
    ''' Private main-form instance whose ErrorProvider receives validation errors; cursor changes
    ''' below go through mdiMain itself, not this instance.
    ''' </summary>
    Dim fMdiForm As New mdiMain

#Region "Form Event"



    ''' <summary>
    ''' The form created this instance, so it disposes it with itself.
    ''' </summary>
    Private Sub Rpt_Secondary_Segment_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub Rpt_Secondary_Segment_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A failed save is swallowed, so closing always goes ahead.
        Try
            If chkSaveUponClosing.Checked = True Then
                clsRptFormSetting.gs_Save_Rpt_Secondary_Segment(Me.Name, Me.rdSubGroup, Me.rdMainGroup, Me.cboSegmentTypeA, Me.cboFilterOptionA, Me.cboSegmentTypeB, Me.cboFilterOptionB, Me.cboGroup, Me.cboEntity, cboLevel, chkRemoveZero, chkShowDetail)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Rpt_Secondary_Segment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            'Test Div
            Dim cboTestDiv As New FMerge_LookUp

            With pclsProfitLoss
                ' The throwaway cboTestDiv only fills a parameter of this overload and is disposed
                ' right after.
                Call .gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboTestDiv, lblFromPeriod)
                Call .gf_IntializeForm(cboLevel)
                Call .gf_IntializeForm(cboSegmentTypeA, cboFilterOptionA, cboSegmentTypeB, cboFilterOptionB)
            End With
            cboTestDiv.Dispose()

            'Initialize Autosave option
            clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
            'Apply setting to controls ex. SplitContainer
            clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub Rpt_Secondary_Segment_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Runs in Shown, so a user group without "SegmentReports" rights sees the form open and
        ' then close.
        If clsData.gf_ValidateAllowViewForm("SegmentReports", clsData.UserGroupId, True) = False Then
            Me.Close()
        End If
    End Sub
#End Region

#Region "Lookup methods"
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Any non-empty text passes this test, even spaces, while the enable test below trims;
        ' entity text "  " therefore clears the group but leaves it enabled.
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
    ''' Mirrors the entity handler, so only one of group or entity can hold a value at a time.
    ''' </summary>
    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        With cboGroup
            If .Text > "" Then
                cboEntity.Text = ""
            End If

            If .Text.Trim = "" Then
                cboEntity.Enabled = True
            Else
                cboEntity.Enabled = False
            End If
        End With

    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub


    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' Column names differ per period type: "Year" and "Quarter" are matched exactly, and
            ' any other value falls back to the period layout.
            If pclsProfitLoss.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsProfitLoss.pgTransactionYearType = "Quarter" Then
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

    ''' <summary>
    ''' One handler serves five lookups, so the segment and filter lookups also get the "Detail
    ''' Level" header.
    ''' </summary>
    Private Sub cboSystemParameter_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding, cboFilterOptionB.DataCompleteBinding, cboSegmentTypeB.DataCompleteBinding, cboFilterOptionA.DataCompleteBinding, cboSegmentTypeA.DataCompleteBinding

        With CType(sender, DrateTix.FMerge_LookUpDGV).dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboLevel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevel.TextChanged
        ' Level 1 forces show-detail off and locks it; any other level only unlocks it and keeps
        ' whatever check state it had.
        If cboLevel.Text("ParameterID") = 1 Then
            chkShowDetail.Enabled = False
            chkShowDetail.Checked = False
        Else
            chkShowDetail.Enabled = True
        End If
    End Sub
#End Region

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        'Validate Filter Option AB
        Dim iCase As Integer
        Dim thrBackground As Thread
        With pclsProfitLoss
            ' Segment options are checked first; the common filters are validated only if they
            ' pass, and nothing starts unless both succeed.
            If .gf_ValidateSecondaryOption(fMdiForm.ErrorProvider, cboSegmentTypeA, cboFilterOptionA, cboSegmentTypeB, cboFilterOptionB) = True Then
                If .gf_Validate(fMdiForm.ErrorProvider, cboFromPeriod, cboGroup, cboEntity, cboLevel, Nothing, 0, Nothing, Nothing, Nothing, False) = True Then
                    mdiMain.Cursor = Cursors.WaitCursor
                    '' processBar
                    thrBackground = New Thread(New ThreadStart(AddressOf globalModule.BackgroundProcessBar))
                    thrBackground.Priority = ThreadPriority.Highest
                    ' A background thread cannot keep the application running if the form closes
                    ' while it is busy.
                    thrBackground.IsBackground = True
                    thrBackground.Start()


                    iCase = 1
                    ' The report is built synchronously on the UI thread, so the cursor reset
                    ' below waits until it returns.
                    .gf_ProcessSegmentSecondary(mdiMain, New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, iCase, rdMainGroup, cboSegmentTypeA, cboFilterOptionA, cboSegmentTypeB, cboFilterOptionB)
                    mdiMain.Cursor = Cursors.Default

                    ' DoEvents before and after stopping the loading circle lets pending window
                    ' messages run so the splash updates.
                    Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()
                End If

            End If
        End With
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Closing raises FormClosing, which saves the selections when auto-save is ticked.
        Me.Close()
    End Sub


End Class
