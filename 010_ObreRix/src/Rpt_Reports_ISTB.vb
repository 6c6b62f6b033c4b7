' Report-selection form where the user picks a period, entity, level and report rows, then runs a
' report. The process button first validates these controls through pclsProfitLoss and then hands
' the same controls to one of its report builders, each time with a new Rpt_Container. The builder
' that runs depends on the compare check box and the period-type radio buttons. Their
' CheckedChanged handlers reload the period lookup, relabel it and set or clear the compare box.
' Load fills the lookups, Shown restores saved settings and closes the form if the user group may
' not view it, and FormClosing saves the choices only when asked.
Imports FMergeBusiness
Imports MelbeTor
Imports FMergeControl
Imports System.Threading

Public Class Rpt_Reports_ISTB
    Inherits bsFormSingle
    Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    ''' <summary>
    ''' Shared by Load, which fills the lookups and report grid, and ProcessClick, which validates
    ''' and builds the report.
    ''' </summary>
    Dim pclsProfitLoss As New FMergeBusiness.clsProfitLoss
    ''' <summary>
    ''' Used only for its ErrorProvider during validation, and disposed with this form in the
    ''' Disposed handler.
    ''' </summary>
    Dim fMdiForm As New mdiMain

    ''' <summary>
    ''' The progress thread is created up front but started only after gf_Validate passes. The same
    ''' lintMode variable, starting at 0, goes to validation and then to whichever builder runs.
    ''' </summary>
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim task As Thread = Nothing
        task = New Thread(AddressOf BackgroundProcessBar)
        Dim l_LookUp As DrateTix.FMerge_LookUp = Nothing
        Try
            Dim lintMode As Integer = 0


            With pclsProfitLoss
                l_LookUp = New DrateTix.FMerge_LookUp
                If .gf_Validate(fMdiForm.ErrorProvider, _
                            cboFromPeriod, _
                            l_LookUp, _
                            cboEntity, _
                            cboLevel, _
                            dgReportList, _
                            lintMode _
                            ) Then
                    mdiMain.Cursor = Cursors.WaitCursor

                    ' IsBackground lets the process exit even if BackgroundProcessBar is still
                    ' running.
                    task.Priority = ThreadPriority.Highest
                    task.IsBackground = True
                    task.Start()

                    ' With compare off, year-to-period and year-to-date both call the TB builder
                    ' and pass rdYearToPeriod. Year-to-quarter calls the same builder but passes
                    ' rdYearToQuarter instead.
                    If chkCompare.Checked = False Then
                        If rdYearToPeriod.Checked Or rdYearToDate.Checked Then
                            .gf_ProcessReportWithTB(mdiMain, New Rpt_Container, cboFromPeriod, cboEntity, chkRemoveZero, _
                                            chkShowDetail, cboLevel, rdYearToPeriod, lintMode, _
                                            chkCustomDetailTotalOnly)
                        End If
                        If rdYearToQuarter.Checked Then
                            .gf_ProcessReportWithTB(mdiMain, New Rpt_Container, cboFromPeriod, cboEntity, chkRemoveZero, _
                                            chkShowDetail, cboLevel, rdYearToQuarter, lintMode, _
                                            chkCustomDetailTotalOnly)
                        End If
                    End If

                    ' Compare is only switched on by the yearly-analysis handler, so this
                    ' condensed path runs just for that choice.
                    If chkCompare.Checked Then
                        If rdAnalysisYearly.Checked Then
                            .gf_ProcessReportCondensedTB(mdiMain, New Rpt_Container, cboFromPeriod, cboEntity, chkRemoveZero, _
                                                chkShowDetail, cboLevel, rdAnalysisYearly, lintMode, _
                                                chkCustomDetailTotalOnly)
                        End If
                    End If
                    ' Restores the cursor and stops the loading circle once the builder returns.
                    ' DoEvents lets the UI repaint before the handler ends.
                    mdiMain.Cursor = Cursors.Default
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()

                End If
            End With

        Catch ex As Exception
            mdiMain.Cursor = Cursors.Default
            ' Unlike the success path, this checks SplashFrom for Nothing before stopping its
            ' loading circle. The exception text is then shown to the user.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            MessageBox.Show(ex.Message)
        Finally
            ' Disposed whether or not validation passed or an exception was raised.
            If l_LookUp IsNot Nothing Then l_LookUp.Dispose()
        End Try

    End Sub
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the radio buttons, lookups, check boxes and report grid only when chkSaveUponClosing
    ''' is ticked. Any exception is swallowed, so a failed save never blocks the close.
    ''' </summary>
    Private Sub Rpt_Reports_ISTB_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If chkSaveUponClosing.Checked Then
                clsRptFormSetting.gs_Save_Rpt_Reports_ISTB(Me.Name, rdYearToPeriod, rdYearToQuarter, rdYearToDate, _
                            rdAnalysisYearly, cboEntity, cboLevel, chkRemoveZero, _
                            chkShowDetail, dgReportList, _
                            chkCustomDetailTotalOnly)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Rpt_Reports_ISTB_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    ''' <summary>
    ''' One lookup object serves the period, entity and level initialization and is disposed
    ''' straight after. The report grid is loaded with the "PL" list.
    ''' </summary>
    Private Sub Rpt_Reports_ISTB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim l_LookUp As New DrateTix.FMerge_LookUp

            With pclsProfitLoss
                .gf_IntializeForm(cboFromPeriod, l_LookUp, cboEntity, _
                            chkRemoveZero, chkShowDetail, cboLevel, lblFromPeriod)
                .gf_IntializeForm(dgReportList, "PL")
            End With

            l_LookUp.Dispose()

            ' Runs the shared handler for whichever option starts checked, so the period lookup
            ' and its label match the initial selection.
            If rdYearToDate.Checked Then
                rdCheck_Others(rdYearToDate, Nothing)
            End If

            If rdYearToPeriod.Checked Then
                rdCheck_Others(rdYearToPeriod, Nothing)
            End If

            clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Previous settings are restored before the "PLReport" permission check for the current user
    ''' group. When that check fails, the form closes right after being shown.
    ''' </summary>
    Private Sub Rpt_Reports_IS_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim blnOK As Boolean
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, True)
        blnOK = clsData.gf_ValidateAllowViewForm("PLReport", clsData.UserGroupId)

        If blnOK = False Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Any edit to the entity text makes yearly analysis selectable again.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        rdAnalysisYearly.Enabled = True
    End Sub

    ''' <summary>
    ''' ReturnValue picks the column layout for the period lookup grid: code columns are hidden and
    ''' the visible column is relabelled. Each named column must exist in the bound data, or the
    ''' indexer throws.
    ''' </summary>
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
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
    ''' <summary>
    ''' Hides the code and row-number columns of the entity lookup and relabels its description.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Same layout treatment for the account-level lookup.
    ''' </summary>
    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        With cboLevel.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Account Level"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' A click anywhere in column 0 unchecks the Select cell of every row, whichever row was
    ''' clicked.
    ''' </summary>
    Private Sub dgReportList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick

        Select Case e.ColumnIndex
            Case 0

                For intCount As Integer = 0 To Me.dgReportList.RowCount - 1

                    Me.dgReportList.Rows(intCount).Cells("Select").Value = False
                Next

        End Select

    End Sub

    ''' <summary>
    ''' After any cell change, clears the error marks on every row's description cell. Exceptions
    ''' are ignored.
    ''' </summary>
    Private Sub dgReportList_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellValueChanged
        Try
            For intCount As Integer = 0 To Me.dgReportList.RowCount - 1

                Me.dgReportList.Rows(intCount).Cells("Custom_Rpt_Description").ErrorText = ""

            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each time visibility changes, ticks Select on the first row if the grid has any rows.
    ''' </summary>
    Private Sub Rpt_Reports_ISTB_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

        Try
            If Me.dgReportList.RowCount > 0 Then
                '2009-aug-04 [For Checkbox default checked]
                Me.dgReportList.Rows(0).Cells("Select").Value = True

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The label text "Year" is also the key passed to gf_retrieveLookUpPeriod. Compare is forced
    ''' on and locked, so ProcessClick takes the condensed path.
    ''' </summary>
    Private Sub rdAnalysisYearly_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly.CheckedChanged
        If rdAnalysisYearly.Checked Then
            lblFromPeriod.Text = "Year"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            cboFromPeriod.Focus()
            cboEntity.Enabled = True
            chkCompare.Checked = True
            chkCompare.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Shared by two buttons and called directly from Load. The rd.Checked guard makes only the
    ''' newly checked button act, since unchecking also raises CheckedChanged.
    ''' </summary>
    Public Sub rdCheck_Others(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdYearToPeriod.CheckedChanged, rdYearToDate.CheckedChanged
        Dim rd As System.Windows.Forms.RadioButton = sender
        If rd.Checked Then
            ' Year-to-period loads the lookup with "Montly" and labels it "Period". Year-to-date
            ' passes an empty string and takes its label from clsData.TransactionYearType.
            If rdYearToPeriod.Checked Then
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "Montly")
                lblFromPeriod.Text = "Period"
            Else
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
                lblFromPeriod.Text = clsData.TransactionYearType
            End If

            cboFromPeriod.Focus()
            cboEntity.Enabled = True
            ' Compare is cleared and locked, so ProcessClick uses the TB builder.
            chkCompare.Checked = False
            chkCompare.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' "Quarter" serves as both the label and the lookup key.
    ''' </summary>
    Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToQuarter.CheckedChanged
        Dim rd As System.Windows.Forms.RadioButton = sender
        If rd.Checked Then
            lblFromPeriod.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            cboFromPeriod.Focus()
            cboEntity.Enabled = True
        End If
        ' These two lines sit outside the Checked test, so they run whether the button became
        ' checked or unchecked.
        chkCompare.Checked = False
        chkCompare.Enabled = False
    End Sub

End Class
