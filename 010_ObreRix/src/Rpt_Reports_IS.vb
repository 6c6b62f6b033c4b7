Imports FMergeBusiness

''' <summary>
''' Statement of Profit or Loss report form: Process builds the report chosen by the report type
''' over clsProfitLoss, with the custom report ticked in the report list. Rpt_Reports_DisclosureItems
''' builds on it and overrides the load, shown, closing and process steps.
''' </summary>
Public Class Rpt_Reports_IS

#Region " Declare Variable "
    Dim pclsProfitLoss As New clsProfitLoss
    Dim fMdiForm As New mdiMain
#End Region

#Region "Form Events"
    ''' <summary>
    ''' Nothing runs unless validation passes; it returns the custom report ticked in the report
    ''' list in intCustomize, which every report call takes.
    ''' </summary>
    Public Overridable Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim objThread As New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Dim intCustomize As Integer
        Try
            If pclsProfitLoss.gf_Validate(fMdiForm.ErrorProvider, cboFromPeriod, cboGroup, cboEntity, cboLevel, dgReportList, intCustomize) = True Then
                mdiMain.Cursor = Cursors.WaitCursor
                ' The report is built on the UI thread, so the progress indicator runs on a
                ' background thread of its own.
                objThread.Priority = System.Threading.ThreadPriority.Highest
                objThread.IsBackground = True
                objThread.Start()
                ' Without comparison the period options pick the report; with comparison the
                ' condensed report takes rdAnalysisYearly, unchecked for the quarterly one.
                If chkCompare.Checked = False Then
                    If rdYearToPeriod.Checked = True Or rdYearToDate.Checked = True Then
                        pclsProfitLoss.gf_ProcessReport(mdiMain, New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdYearToPeriod, intCustomize, chkCustomDetailTotalOnly)
                    End If
                    If rdYearToQuarter.Checked = True Then
                        pclsProfitLoss.gf_ProcessReport(mdiMain, New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdYearToQuarter, intCustomize, chkCustomDetailTotalOnly)
                    End If
                    If rdAnalysisComparison.Checked = True Then
                        pclsProfitLoss.gf_ProcessReportMutiplePeriod(mdiMain, New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, intCustomize, chkCustomDetailTotalOnly, "Finproc_Rpt_ProfitLossMultiplePeriodByMonthly")
                    End If
                    If rdMultipleQuarterly.Checked = True Then
                        pclsProfitLoss.gf_ProcessReportMutiplePeriodQuarterly(mdiMain, New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, intCustomize, chkCustomDetailTotalOnly)
                    End If
                    If rdAnalysisComparisonYTD.Checked = True Then
                        pclsProfitLoss.gf_ProcessReportMutiplePeriod(mdiMain, New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, intCustomize, chkCustomDetailTotalOnly, "Finproc_Rpt_ProfitLossMultiplePeriod")
                    End If
                ElseIf rdAnalysisYearly.Checked = True Or rdAnalysisQuarterly.Checked = True Then
                    pclsProfitLoss.gf_ProcessReportCondensed(mdiMain, New MelbeTor.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdAnalysisYearly, intCustomize, chkCustomDetailTotalOnly)
                End If
                mdiMain.Cursor = Cursors.Default
                SplashFrom.LoadingCircle1.Active = False
                ' Lets the cursor and the stopped indicator repaint before the handler returns.
                Application.DoEvents()
            End If
        Catch ex As Exception
            mdiMain.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Settings are stored only when the user ticks the save box, then written out by
    ''' gf_SaveDataSet.
    ''' </summary>
    Public Overridable Sub Rpt_Reports_IS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If chkSaveUponClosing.Checked = True Then
            clsRptFormSetting.gs_Save_Rpt_Reports_IS(Me.Name, rdYearToPeriod, rdYearToQuarter, rdYearToDate, rdAnalysisYearly, rdAnalysisQuarterly, rdAnalysisComparison, rdAnalysisComparisonYTD,
                                                     cboGroup, cboEntity, cboLevel, cboDetails, chkRemoveZero, chkShowDetail, dgReportList, chkCustomDetailTotalOnly, rdMultipleQuarterly)
            clsRptFormSetting.gf_SaveDataSet()
        End If
    End Sub

    Private Sub Rpt_Reports_IS_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Public Overridable Sub Rpt_Reports_IS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            pclsProfitLoss.gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, lblFromPeriod)
            pclsProfitLoss.gf_IntializeForm(dgReportList, "PL")
            pclsProfitLoss.gf_IntializeForm(cboDetails)

            ' Runs the option handler for the option that starts checked, so the period list
            ' fits it.
            If rdYearToDate.Checked = True Then rdCheck_Others(rdYearToDate, Nothing)
            If rdYearToPeriod.Checked = True Then rdCheck_Others(rdYearToPeriod, Nothing)

            clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Earlier settings, the ticked custom report among them, are restored before the view right
    ''' is checked; without it the form closes at once.
    ''' </summary>
    Public Overridable Sub Rpt_Reports_IS_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, True)
        If clsData.gf_ValidateAllowViewForm("PLReport", clsData.UserGroupId, True) = False Then Me.Close()
    End Sub

    ''' <summary>
    ''' Entity and group exclude each other: text in one clears and locks the other.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        If cboEntity.Text > "" Then cboGroup.Text = ""
        cboGroup.Enabled = (cboEntity.Text.Trim = "")
    End Sub

    Private Sub cboGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        If cboGroup.Text > "" Then cboEntity.Text = ""
        cboEntity.Enabled = (cboGroup.Text.Trim = "")
    End Sub
#End Region

#Region "Report Type"
    ''' <summary>
    ''' A yearly report is always a comparison, so chkCompare is forced on and locked; ProcessClick
    ''' then takes the condensed report.
    ''' </summary>
    Private Sub rdAnalysisYearly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly.CheckedChanged
        If rdAnalysisYearly.Checked = True Then
            lblFromPeriod.Text = "Year"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            cboFromPeriod.Focus()
            rdCommonEvent()
            chkCompare.Checked = True
            chkCompare.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Monthly loads the monthly period list; year to date and both multiple period reports load
    ''' the default list labelled with TransactionYearType. None of them is a comparison.
    ''' </summary>
    Public Sub rdCheck_Others(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToPeriod.CheckedChanged, rdYearToDate.CheckedChanged, rdAnalysisComparison.CheckedChanged, rdAnalysisComparisonYTD.CheckedChanged
        Dim rdAnalysis As RadioButton = sender
        If rdAnalysis.Checked = True Then
            If rdYearToPeriod.Checked = True Then
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "Montly")
                lblFromPeriod.Text = "Period"
            Else
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
                lblFromPeriod.Text = clsData.TransactionYearType
            End If
            cboFromPeriod.Focus()
            rdCommonEvent()
            chkCompare.Checked = False
            chkCompare.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The quarter types load the quarter list; of them only rdAnalysisQuarterly is a comparison.
    ''' </summary>
    Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisQuarterly.CheckedChanged, rdMultipleQuarterly.CheckedChanged, rdYearToQuarter.CheckedChanged
        Dim rdAnalysis As RadioButton = sender
        If rdAnalysis.Checked = True Then
            lblFromPeriod.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            cboFromPeriod.Focus()
            rdCommonEvent()
            chkCompare.Checked = (rdAnalysis.Name = "rdAnalysisQuarterly")
            chkCompare.Enabled = False
        Else
            chkCompare.Checked = False
            chkCompare.Enabled = False
        End If
    End Sub

    Private Sub rdCommonEvent()
        If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
            cboEntity.Enabled = True
            cboGroup.Enabled = True
        ElseIf cboGroup.Text <> "" Then
            cboGroup.Enabled = True
            cboEntity.Enabled = False
        Else
            cboEntity.Enabled = True
            cboGroup.Enabled = False
        End If
    End Sub
#End Region

End Class
