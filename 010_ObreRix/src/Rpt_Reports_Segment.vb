''' <summary>
''' Runs the segment report screen: on load it fills the period, group, entity and level lookups and
''' the report grid through a shared clsProfitLoss object, and on Shown it restores the saved layout
''' and closes again if the user group may not view segment reports. Group and entity exclude each
''' other, and the detail level decides whether Show Detail can be used. The Process button
''' validates in two stages, starts a progress thread, and builds an Industries, Location or Assets
''' report from the checked radio button. On closing, the control values are saved only when the
''' save checkbox is ticked.
''' </summary>
Public Class Rpt_Reports_Segment
    Private pclsProfitLoss As New FMergeBusiness.clsProfitLoss
    Private fMdiForm As New mdiMain

    Private Sub Rpt_Reports_Segment_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If chkSaveUponClosing.Checked = True Then
                ' The settings are collected and written only if the user ticked the save box. Any
                ' exception is swallowed, so a failed save never stops the form from closing.
                FMergeBusiness.clsRptFormSetting.gs_Save_Rpt_Reports_Segment(Me.Name, _
                                                                            rdIndustries, _
                                                                            rdLocation, _
                                                                            rdAssets, _
                                                                            rdSubGroup, _
                                                                            rdMainGroup, _
                                                                            cboGroup, _
                                                                            cboEntity, _
                                                                            cboLevel, _
                                                                            chkRemoveZero, _
                                                                            chkShowDetail, _
                                                                            dgReportList)
                ' The values are collected first and then persisted as one data set.
                FMergeBusiness.clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Rpt_Reports_Segment_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' fMdiForm is a separate mdiMain instance owned by this form, used only for its
        ' ErrorProvider during validation, so it is disposed together with the form.
        fMdiForm.Dispose()
    End Sub

    Private Sub Rpt_Reports_Segment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim pclsLookUp As New DrateTix.FMerge_LookUp
        With pclsProfitLoss
            ' Three overloads share one initialisation object: the first fills the period, group
            ' and entity lookups and the check boxes, the second loads the report list for
            ' "Segment", and the third fills the level lookup.
            .gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, pclsLookUp, lblFromPeriod)
            .gf_IntializeForm(dgReportList, "Segment")
            .gf_IntializeForm(cboLevel)
        End With
        ' The lookup helper is only needed by the first initialisation call and is released once
        ' loading is done.
        pclsLookUp.Dispose()

        FMergeBusiness.clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
    End Sub

    Private Sub Rpt_Reports_Segment_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The saved layout is restored before the permission check. A denied user therefore sees
        ' the form briefly before it closes, and FormClosing still runs for it.
        FMergeBusiness.clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, True)
        If Not FMergeBusiness.clsData.gf_ValidateAllowViewForm("SegmentReports", FMergeBusiness.clsData.UserGroupId, True) Then
            Me.Close()
        End If
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        Dim dgv As DataGridView
        dgv = cboEntity.frmLookUpDGV.dgvLookUp

        ' The entity lookup hides its code and row number and shows only the renamed Description
        ' column.
        dgv.Columns("Fin_Entity_Main_Code").Visible = False

        dgv.Columns("RowNo").Visible = False
        dgv.Columns("Description").HeaderText = "Entity Name"
        dgv.Columns("Description").Width = 105
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' Any non-empty text, even spaces, clears the group. Only trimmed-blank text re-enables
        ' it, so a space-only entity leaves the group empty but editable.
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If
        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False
        End If

    End Sub

    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ' The mirror of the entity rule. Typing "A" here clears the entity, which raises the
        ' entity's TextChanged with empty text and re-enables this box. Control then returns here,
        ' and since the text is non-blank the entity is disabled, so at most one of the two
        ' carries a value.
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If
        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If
    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        Dim dgv As DataGridView
        dgv = cboGroup.frmLookUpDGV.dgvLookUp

        ' Unlike the entity lookup, there is no RowNo column to hide here.
        dgv.Columns("Fin_Entity_Main_Code").Visible = False

        dgv.Columns("Description").HeaderText = "Group"
        dgv.Columns("Description").Width = 105
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        Dim dgv As DataGridView
        dgv = cboFromPeriod.frmLookUpDGV.dgvLookUp
        ' The column names in the period lookup depend on pgTransactionYearType. "Year" and
        ' "Quarter" each have their own layout, and any other value is treated as period-based. In
        ' Quarter mode only the code is hidden and the width is left unchanged.
        If pclsProfitLoss.pgTransactionYearType = "Year" Then
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("Fin_Year_Code").Visible = False
            dgv.Columns("FiscalYear").HeaderText = "Financial Year"
            dgv.Columns("FiscalYear").Width = 105
        ElseIf pclsProfitLoss.pgTransactionYearType = "Quarter" Then
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
        Else
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("RowNo").Visible = False
            dgv.Columns("FiscalPeriod").HeaderText = "Financial Period"
            dgv.Columns("FiscalPeriod").Width = 105
        End If
    End Sub
    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        Dim dgv As DataGridView
        dgv = cboLevel.frmLookUpDGV.dgvLookUp

        dgv.Columns("ParameterType").Visible = False
        dgv.Columns("ParameterID").Visible = False
        dgv.Columns("RowNo").Visible = False
        dgv.Columns("Description").HeaderText = "Detail Level"
        dgv.Columns("Description").Width = 105
    End Sub

    Private Sub cboLevel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevel.TextChanged
        ' When the level's ParameterID reads as 1, Show Detail is unchecked and locked. Any other
        ' level re-enables it but keeps whatever checked state it has.
        If cboLevel.Text("ParameterID") = 1 Then
            chkShowDetail.Enabled = False
            chkShowDetail.Checked = False
        Else
            chkShowDetail.Enabled = True
        End If
    End Sub

    Private Sub dgReportList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick
        ' Only a click in column 0 acts. Row-header clicks (index -1) and clicks in other columns
        ' leave the selection alone, and the loop clears Select in every row, including the
        ' clicked one.
        Select Case e.ColumnIndex
            Case 0
                Dim i As Integer
                For i = 0 To dgReportList.RowCount - 1
                    dgReportList.Rows(i).Cells("Select").Value = False
                Next
        End Select
    End Sub

    Private Sub dgReportList_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellValueChanged
        Try
            Dim iRow As Integer
            ' Any edit in the grid removes the error text from the Custom_Rpt_Description column
            ' in all rows, so earlier marks vanish as soon as the user changes something.
            For iRow = 0 To dgReportList.RowCount - 1
                dgReportList.Rows(iRow).Cells("Custom_Rpt_Description").ErrorText = ""
            Next
        Catch ex As Exception
        End Try
        
    End Sub

    Private Sub Rpt_Reports_Segment_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Try
            ' This runs on every visibility change, hiding included. It marks the first row as
            ' selected without clearing the others, and an empty grid is skipped.
            If dgReportList.RowCount > 0 Then
                dgReportList.Rows(0).Cells("Select").Value = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try
            Dim intErrorHandling As Integer = 0


            With pclsProfitLoss
                ' The first stage checks the three segment radio buttons. The second checks the
                ' period, group or entity, level and report selection. Only when both pass does
                ' any processing or progress display start.
                If .gf_Validate(fMdiForm.ErrorProvider, rdIndustries, rdLocation, rdAssets) Then
                    If .gf_Validate(fMdiForm.ErrorProvider _
                                    , cboFromPeriod _
                                    , cboGroup _
                                    , cboEntity _
                                    , cboLevel _
                                    , dgReportList _
                                    , intErrorHandling _
                                    , Nothing _
                                    , Nothing _
                                    , Nothing _
                                    , False) Then

                        mdiMain.Cursor = Cursors.WaitCursor
                        'Start the background process
                        Dim grThread As System.Threading.Thread
                        grThread = Nothing
                        ' The progress animation runs on its own high-priority thread while the
                        ' report is built on this thread. IsBackground keeps that thread from
                        ' holding the application open.
                        grThread = New System.Threading.Thread(AddressOf globalModule.BackgroundProcessBar)
                        grThread.Priority = System.Threading.ThreadPriority.Highest
                        grThread.IsBackground = True
                        grThread.Start()


                        ' The first checked button wins, in the order Industries, Location,
                        ' Assets. rdMainGroup is passed to every builder, but rdSubGroup is not.
                        If rdIndustries.Checked Then
                            .gf_ProcessReportIndrustries(mdiMain _
                                                                   , New MelbeTor.Rpt_Container _
                                                                   , cboFromPeriod _
                                                                   , cboGroup _
                                                                   , cboEntity _
                                                                   , chkRemoveZero _
                                                                   , chkShowDetail _
                                                                   , cboLevel _
                                                                   , Me _
                                                                   , rdMainGroup _
                                                                   , intErrorHandling _
                                                                   , Nothing)
                        ElseIf rdLocation.Checked Then
                            .gf_ProcessReportLocation(mdiMain _
                                        , New MelbeTor.Rpt_Container _
                                        , cboFromPeriod _
                                        , cboGroup _
                                        , cboEntity _
                                        , chkRemoveZero _
                                        , chkShowDetail _
                                        , cboLevel _
                                        , Me _
                                        , rdMainGroup _
                                        , intErrorHandling _
                                        , Nothing)
                        ElseIf rdAssets.Checked Then
                            .gf_ProcessReportAssets(mdiMain _
                                        , New MelbeTor.Rpt_Container _
                                        , cboFromPeriod _
                                        , cboGroup _
                                        , cboEntity _
                                        , chkRemoveZero _
                                        , chkShowDetail _
                                        , cboLevel _
                                        , Me _
                                        , rdMainGroup _
                                        , intErrorHandling _
                                        , Nothing)

                        End If

                        ' Restoring the cursor and pumping messages before and after stopping the
                        ' loading circle lets the UI repaint once the work is finished.
                        mdiMain.Cursor = Cursors.Default
                        System.Windows.Forms.Application.DoEvents()
                        SplashFrom.LoadingCircle1.Active = False
                        System.Windows.Forms.Application.DoEvents()

                    End If
                End If
            End With
        Catch ex As Exception
            ' A failure during validation or report building resets the cursor, stops the loading
            ' circle and shows the error.
            mdiMain.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            System.Windows.Forms.Application.DoEvents()
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' Closing through the toolbar goes through FormClosing, so the save-on-close rule applies
        ' here as well.
        Me.Close()
    End Sub

End Class
