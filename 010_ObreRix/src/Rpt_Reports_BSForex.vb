' Runs a balance-sheet forex report form. On load, one shared balance-sheet helper fills the
' period, entity and level lookups and the report list. On Shown, the form restores saved settings
' and closes itself if the user's group may not view BSReport. Process starts a background thread,
' validates the selections, then builds the year-to-date report or the yearly-analysis report,
' depending on which radio button is checked. The radio buttons reload the period lookup and lock
' the compare checkbox, and closing the form can save the current choices.
Imports DrateTix
Imports FMergeBusiness
Imports MelbeTor
Imports System.Threading
Public Class Rpt_Reports_BSForex
    Inherits bsFormSingle

    ''' <summary>
    ''' One helper instance serves both Load, which initialises the controls, and ProcessClick,
    ''' which validates and generates, so both work against the same object.
    ''' </summary>
    Private pclsBalanceSheet As New clsBalanceSheet
    ''' <summary>
    ''' This instance's ErrorProvider receives validation errors and is cleared whenever the entity
    ''' text changes; the instance is disposed together with this form.
    ''' </summary>
    Private fMdiForm As New mdiMain

    ''' <summary>
    ''' intResult starts at 0 and is handed first to validation and then to whichever report call
    ''' runs.
    ''' </summary>
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim thrRefresh As New Thread(AddressOf BackgroundProcessBar)
        Dim intResult As Integer
        Dim lkpLookup As FMerge_LookUp
        Try
            intResult = 0

            My.Forms.mdiMain.Cursor = Cursors.WaitCursor
            With pclsBalanceSheet
                lkpLookup = New FMerge_LookUp
                ' Highest priority lets the thread keep running beside the blocking work on the UI
                ' thread. As a background thread it does not keep the process alive after the
                ' application exits.
                thrRefresh.Priority = ThreadPriority.Highest
                thrRefresh.IsBackground = True
                thrRefresh.Start()
                ' Validation runs on the UI thread while the progress thread is already running.
                ' The loading circle is switched off at 469 when validation passes, and in the catch on an error.
                If .gf_Validate(fMdiForm.ErrorProvider, Me.cboFromPeriod, lkpLookup, Me.cboEntity, Me.cboLevel, dgReportList, intResult, True) = True Then
                    ' The two radio checks are separate Ifs, and each report call runs only when
                    ' its own radio button is checked.
                    If rdYearToDate.Checked = True Then
                        Call .gf_ProcessForexReport(My.Forms.mdiMain, New Rpt_Container, Me.cboFromPeriod, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, intResult, Me.chkCustomDetailTotalOnly, Nothing)
                    End If
                    If rdAnalysisYearly.Checked = True Then
                        Call .gf_ProcessForexReportCondensed(My.Forms.mdiMain, New Rpt_Container, Me.cboFromPeriod, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Me.rdAnalysisYearly, intResult, Me.chkCustomDetailTotalOnly)
                    End If

                    SplashFrom.LoadingCircle1.Active = False
                End If
            End With
            ' DoEvents processes pending window messages so the restored cursor is painted before
            ' the handler returns.
            My.Forms.mdiMain.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            My.Forms.mdiMain.Cursor = Cursors.Default
            ' The Nothing check keeps the error path from failing again when the splash form is
            ' not present.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            MessageBox.Show(ex.Message)
        Finally
            ' The lookup is released here whether or not an exception is raised above.
            If lkpLookup IsNot Nothing Then lkpLookup.Dispose()
        End Try
    End Sub
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub Rpt_Reports_BSForex_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Settings are written only when the user ticked the save box. Any error is swallowed,
            ' so a failed save does not stop the form from closing.
            If Me.chkSaveUponClosing.Checked Then
                Call clsRptFormSetting.gs_Save_Rpt_Reports_BSForex(Me.Name, Me.rdYearToDate, Me.rdAnalysisYearly, Me.cboEntity, Me.cboLevel, Me.chkRemoveZero, _
                                                             Me.chkShowDetail, Me.dgReportList, Me.chkCustomDetailTotalOnly)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Rpt_Reports_BSForex_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub
    ''' <summary>
    ''' The lookup exists only during initialisation, and Using disposes it even if an initialiser
    ''' throws. The second gf_IntializeForm overload prepares the report grid.
    ''' </summary>
    Private Sub Rpt_Reports_BSForex_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Using lkpLookup As New FMerge_LookUp
                With pclsBalanceSheet
                    .gf_IntializeForm(Me.cboFromPeriod, lkpLookup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Me.lblFromPeriod)
                    .gf_IntializeForm(Me.dgReportList)
                End With
            End Using
            Call clsRptFormSetting.gf_initializeCheckBox(Me.chkSaveUponClosing)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub Rpt_Reports_BSForex_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim fflg_AllowView As Boolean
        ' Saved settings are applied before the permission check, so a group without rights to
        ' BSReport sees the form close immediately after it is shown.
        Call clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, True)
        fflg_AllowView = clsData.gf_ValidateAllowViewForm("BSReport", clsData.UserGroupId, True)
        If Not fflg_AllowView Then Me.Close()
    End Sub

#Region "Control Handler"
    ''' <summary>
    ''' Any edit to the entity re-enables the yearly-analysis option and removes earlier validation
    ''' marks.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        rdAnalysisYearly.Enabled = True
        fMdiForm.ErrorProvider.Clear()
    End Sub
    ''' <summary>
    ''' Runs once the entity lookup grid is bound: the key columns are hidden and the description is
    ''' relabelled and widened.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With Me.cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' ReturnValue determines which columns the lookup holds, so the hidden and relabelled
            ' columns match the period type; any other value leaves the grid as bound.
            Select Case Me.cboFromPeriod.ReturnValue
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
    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        With Me.cboLevel.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Account Level"
            .Columns("Description").Width = 105
        End With
    End Sub
    ''' <summary>
    ''' A click anywhere in column 0 first unchecks Select on every row; clicks in other columns
    ''' change nothing.
    ''' </summary>
    Private Sub dgReportList_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick
        Dim rowIndex As Integer
        Select Case e.ColumnIndex
            Case 0
                For rowIndex = 0 To dgReportList.RowCount - 1
                    dgReportList.Rows(rowIndex).Cells("Select").Value = False
                Next
        End Select
    End Sub
    ''' <summary>
    ''' A change to any cell wipes the error text from the description column on every row.
    ''' </summary>
    Private Sub dgReportList_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellValueChanged
        Try
            Dim rowIndex As Integer
            For rowIndex = 0 To dgReportList.RowCount - 1
                dgReportList.Rows(rowIndex).Cells("Custom_Rpt_Description").ErrorText = ""
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Rpt_Reports_BSForex_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Each visibility change re-checks Select on the first row, provided the list has rows; an
        ' empty list is left alone.
        If dgReportList.RowCount > 0 Then
            dgReportList.Rows(0).Cells("Select").Value = True
        End If
    End Sub
#End Region

#Region "Radio Button Click"

    ''' <summary>
    ''' Despite its name this handles CheckedChanged, so it fires on both check and uncheck, but it
    ''' acts only when the button is checked. The label text "Year" is passed to the period
    ''' retriever, and compare is forced on and locked.
    ''' </summary>
    Private Sub rdAnalysisYearly_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly.CheckedChanged
        If rdAnalysisYearly.Checked Then
            lblFromPeriod.Text = "Year"
            Call clsExtended.gf_retrieveLookUpPeriod(Me.cboFromPeriod, Me.lblFromPeriod.Text)
            Me.cboFromPeriod.Focus()
            chkCompare.Checked = True
            chkCompare.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Wired only to rdYearToDate. The query type is reset to Normal on both check and uncheck. The
    ''' rest runs only when checked: it passes an empty period type to the retriever, sets the label
    ''' from the transaction year type, and forces compare off and locked.
    ''' </summary>
    Private Sub rdCheck_Others(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdYearToDate.CheckedChanged
        With CType(sender, RadioButton)
            cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
            If .Checked Then
                Call clsExtended.gf_retrieveLookUpPeriod(Me.cboFromPeriod, "")
                lblFromPeriod.Text = clsData.TransactionYearType
                Me.cboFromPeriod.Focus()
                chkCompare.Checked = False
                chkCompare.Enabled = False
            End If
        End With
    End Sub
#End Region
End Class
