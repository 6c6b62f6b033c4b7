' Collects report filters (period, group or entity, detail level, segmentation type and code, and
' the chosen report row) and runs a segment financial statement through one shared profit/loss
' business object. Load fills the lookup controls through that object, Shown calls
' FormLoad_PreviousFormSetting and then checks view permission, and closing can store the current
' filter state. Group and entity selection are mutually exclusive, and switching the segmentation
' radio buttons reloads the segmentation list. Processing validates in two stages, starts a
' background progress thread and then runs the report on the UI thread.
Imports DrateTix
Imports FMergeBusiness
Imports FMergeBusiness.clsProfitLoss
Imports FMergeBusiness.clsRptFormSetting
Imports System.Threading


Public Class Rpt_Reports_Segment_FinancialStatement
    Inherits bsFormSingle
    ''' <summary>
    ''' Single business object used for lookup initialization, validation and the report run; its
    ''' pgTransactionYearType also decides which period columns the lookup grid shows.
    ''' </summary>
    Dim pclsProfitLoss As New FMergeBusiness.clsProfitLoss
    ''' <summary>
    ''' Private mdiMain instance used only for its ErrorProvider during validation and disposed with
    ''' this form; cursor changes and report hosting go through mdiMain itself instead.
    ''' </summary>
    Dim fMdiForm As New mdiMain

#Region "Form Setting"
    ''' <summary>
    ''' Save report layout for this report 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Rpt_Reports_Segment_FinancialStatement_FormClosing(ByVal sender As Object, _
                                                             ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                                             Handles Me.FormClosing
        ' Any error while saving is swallowed, so a failed save never stops the form from closing.
        Try
            If chkSaveUponClosing.Checked = True Then
                ' The current radio, combo, checkbox and grid state is stored under the form name
                ' before gf_SaveDataSet is called, so the save step sees the updated values.
                gs_Save_Rpt_Reports_Segment_FinancialStatement(Me.Name, rdIndustries, rdLocation, rdAssets, _
                                            cboGroup, cboEntity, cboSegmentation, cboLevel, _
                                            chkShowDetail, chkRemoveZero, Me.dgReportList)
                gf_SaveDataSet()
            End If
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub
    Private Sub Rpt_Reports_Segment_FinancialStatement_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub
#End Region

#Region "Form Control"
    Private Sub Rpt_Reports_Segment_FinancialStatement_Load(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) _
                                             Handles MyBase.Load
        ' The lookup object is needed only by the first initialization call and is disposed once
        ' all four calls are done.
        Dim clsLookup As New DrateTix.FMerge_LookUp
        With pclsProfitLoss
            .gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, clsLookup, lblFromPeriod)
            .gf_IntializeForm(dgReportList, "Segment")
            .gf_IntializeForm(cboLevel)
            ' The same call is repeated whenever a segmentation radio button changes, so the
            ' segmentation list always matches the selected type.
            .gf_IntializeForm(cboSegmentation, rdIndustries, rdLocation, rdAssets)
        End With
        clsLookup.Dispose()
        Call gf_initializeCheckBox(Me.chkSaveUponClosing)
    End Sub

    Private Sub Rpt_Reports_Segment_FinancialStatement_Shown( _
                        ByVal sender As Object, _
                        ByVal e As System.EventArgs) _
                        Handles Me.Shown

        ' Settings are applied before the permission check, so a user without access still has
        ' settings applied before the form closes.
        Call FormLoad_PreviousFormSetting(Me, Me.Name, True)

        Dim blnAllowViewForm As Boolean
        ' The SegmentReports permission is checked for the current user group; if it is refused
        ' the form closes straight after it is shown.
        blnAllowViewForm = clsData.gf_ValidateAllowViewForm("SegmentReports", clsData.UserGroupId, True)
        If Not blnAllowViewForm Then
            Me.Close()
        End If
    End Sub

#End Region

#Region "Entity/Investing Company"

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, _
                                            ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) _
                                            Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            ' Internal code and row number columns are hidden, leaving only the entity name
            ' visible in the lookup.
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' The comparison is true for any non-empty text, including blanks. Typing an entity clears
        ' the group, whose handler re-enables entity, and the next lines then disable group. With
        ' text of only spaces, group is still cleared but stays enabled because the trimmed text
        ' is empty.
        If cboEntity.Text > "" Then cboGroup.Text = ""
        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False
        End If
    End Sub

#End Region

#Region "Group  "
    Private Sub cboInvestingCo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ' Mirrors the entity handler: a non-blank group clears and disables entity, and a cleared
        ' group enables it again.
        If cboGroup.Text > "" Then cboEntity.Text = ""
        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If
    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, _
                                           ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) _
                                           Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub
#End Region

#Region "From  Period"


    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, _
                                                  ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) _
                                                  Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' Column layout follows the transaction year type. The Quarter branch only renames the
            ' quarter column and sets no width, and any other type is treated as a period list.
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


#End Region

#Region "Detail Level"


    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, _
                                                    ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) _
                                                    Handles cboLevel.DataCompleteBinding
        With cboLevel.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Detail Level"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboLevel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevel.TextChanged
        ' When the chosen level's ParameterID is 1, show-detail is forced off and locked; any
        ' other level only unlocks it and leaves its checked state unchanged.
        If cboLevel.Text("ParameterID") = 1 Then
            chkShowDetail.Enabled = False
            chkShowDetail.Checked = False
        Else
            chkShowDetail.Enabled = True
        End If
    End Sub

#End Region

#Region "Segment Filtering"

    Private Sub cboSegmentation_DataCompleteBinding(ByVal sender As Object, _
                                                    ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) _
                                                    Handles cboSegmentation.DataCompleteBinding
        With cboSegmentation.frmLookUpDGV.dgvLookUp
            .Columns("Fin_SegmentationCode").Visible = False
            .Columns("SegmentCode").HeaderText = "Code"
            .Columns("Description").HeaderText = "Segmentation"
            .Columns("Description").Width = 105
        End With
    End Sub



#End Region

#Region "Report Setup setting"
    Private Sub dgReportList_CellClick(ByVal sender As Object, _
                                        ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
                                        Handles dgReportList.CellClick

        ' A click in the first column clears Select on every row, including the clicked one.
        Select Case e.ColumnIndex
            Case 0
                Dim intIndex As Integer
                For intIndex = 0 To Me.dgReportList.RowCount - 1
                    Me.dgReportList.Rows(intIndex).Cells("Select").Value = False
                Next
        End Select
    End Sub

    Private Sub dgReportList_CellValueChanged(ByVal sender As Object, _
                                        ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
                                        Handles dgReportList.CellValueChanged

        Try
            Dim intIndex As Integer
            ' After any cell edit, the error text on every row's description cell is cleared;
            ' exceptions here are ignored.
            For intIndex = 0 To Me.dgReportList.RowCount - 1
                Me.dgReportList.Rows(intIndex).Cells("Custom_Rpt_Description").ErrorText = ""
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Rpt_Reports_Segment_FinancialStatement_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Try
            ' Each time visibility changes, the first report row is selected again; an empty grid
            ' is skipped.
            If Me.dgReportList.RowCount > 0 Then
                Me.dgReportList.Rows(0).Cells("Select").Value = True
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " Run Reports"

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim intno As Integer
        Try
            ' intno starts at zero and the same variable is passed to the second validation and to
            ' the report run.
            intno = 0
            With pclsProfitLoss
                ' The segmentation type radio buttons are validated first; the period, group,
                ' entity, level, report grid and segmentation checks run only if that passes.
                If .gf_Validate(fMdiForm.ErrorProvider, Me.rdIndustries, Me.rdLocation, Me.rdAssets) Then
                    If .gf_Validate(fMdiForm.ErrorProvider, cboFromPeriod, cboGroup, cboEntity, cboLevel, _
                                          Me.dgReportList, intno, Nothing, Nothing, cboSegmentation, False) Then
                        '' start thread
                        Dim staThreadProcess As Thread
                        mdiMain.Cursor = Cursors.WaitCursor
                        staThreadProcess = Nothing
                        ' The progress thread is marked as a background thread so it cannot keep
                        ' the application alive. The report then runs on this thread, so the UI
                        ' thread stays busy until it returns.
                        staThreadProcess = New Thread(AddressOf BackgroundProcessBar)
                        staThreadProcess.Priority = ThreadPriority.Highest
                        staThreadProcess.IsBackground = True
                        staThreadProcess.Start()
                        '' end thread

                        .gf_ProcessReportSegmentListing(mdiMain, New MelbeTor.Rpt_Container, _
                                                        cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, _
                                                        cboLevel, Me, rdIndustries, rdLocation, rdAssets, _
                                                        cboSegmentation.Text("Fin_SegmentationCode"), intno, Nothing)
                        ' Once the report call returns, the cursor is restored and the loading
                        ' circle stopped, with DoEvents letting pending messages repaint the UI.
                        mdiMain.Cursor = Cursors.Default
                        Application.DoEvents()
                        SplashFrom.LoadingCircle1.Active = False
                        Application.DoEvents()
                    End If
                End If
            End With
        Catch ex As Exception
            ' On an error the cursor is reset, the loading circle turned off and the error shown.
            mdiMain.Cursor = Cursors.Default
            ' SplashFrom is checked before use here, unlike the success path.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub


    Private Sub rdFilterOption_CheckedChanged(ByVal sender As System.Object, _
                                               ByVal e As System.EventArgs) _
                                               Handles rdIndustries.CheckedChanged, rdLocation.CheckedChanged, rdAssets.CheckedChanged

        ' The old segmentation choice is cleared before the list reloads for the new type. The
        ' handler fires for both the button being unchecked and the one being checked, so a switch
        ' reloads twice.
        Me.cboSegmentation.Text = ""
        pclsProfitLoss.gf_IntializeForm(cboSegmentation, rdIndustries, rdLocation, rdAssets)
    End Sub
#End Region

End Class
