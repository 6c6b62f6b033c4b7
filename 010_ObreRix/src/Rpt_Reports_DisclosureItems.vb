''' <summary>
''' Windows form that produces disclosure-item profit and loss reports. Its overridden load, shown
''' and closing handlers prepare the controls, restore saved choices, check view permission and save
''' choices on exit. ProcessClick validates the selection, starts a background progress thread, then
''' calls one of the clsProfitLoss report builders, chosen by chkCompare and the checked analysis
''' option. Each builder gets a new Rpt_Container and the form's own combos and checkboxes.
''' </summary>
Public Class Rpt_Reports_DisclosureItems

#Region " Declare Variable "
    Dim pclsProfitLoss As New FMergeBusiness.clsProfitLoss
    ''' <summary>
    ''' Separate mdiMain instance whose ErrorProvider receives validation errors; it is disposed
    ''' with this form.
    ''' </summary>
    Private fMdiForm As New mdiMain
#End Region

#Region " Form Activities "
    Public Overrides Sub Rpt_Reports_IS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Settings are written only when the user has ticked save-upon-closing; gf_SaveDataSet
        ' then persists what was just stored.
        If Me.chkSaveUponClosing.Checked = True Then
            Call FMergeBusiness.clsRptFormSetting.gs_Save_Rpt_Reports_DisclosureItems(Me.Name, Me.rdYearToPeriod, Me.rdYearToQuarter, Me.rdYearToDate, Me.rdAnalysisYearly, Me.rdAnalysisQuarterly, Me.rdAnalysisComparison, Me.rdAnalysisComparisonYTD, Me.cboGroup, Me.cboEntity, Me.cboLevel, Me.chkRemoveZero, Me.chkShowDetail, Me.rdMultipleQuarterly)
            Call FMergeBusiness.clsRptFormSetting.gf_SaveDataSet()
        End If
    End Sub
 
    Private Sub Rpt_Reports_DisclosureItems_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub
 
    Public Overrides Sub Rpt_Reports_IS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Three overloads prepare the filter combos, the report grid (with "PL") and the
            ' details combo; an exception stops the rest of the setup and is shown in a message
            ' box.
            Call pclsProfitLoss.gf_IntializeForm(Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Me.lblFromPeriod)
            Call pclsProfitLoss.gf_IntializeForm(Me.dgReportList, "PL")
            Call pclsProfitLoss.gf_IntializeForm(Me.cboDetails)

            'Hide the Tableviewer
            Me.dgReportList.Visible = False
            chkCustomDetailTotalOnly.Visible = False

            ' Passing the checked radio as sender with no event args runs the same
            ' option-dependent control setup a user click would.
            If Me.rdYearToDate.Checked = True Then Call Me.rdCheck_Others(Me.rdYearToDate, Nothing)
            If Me.rdYearToPeriod.Checked = True Then Call Me.rdCheck_Others(Me.rdYearToPeriod, Nothing)

            Call FMergeBusiness.clsRptFormSetting.gf_initializeCheckBox(Me.chkSaveUponClosing)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
 
    Public Overrides Sub Rpt_Reports_IS_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim blnAllowView As Boolean

        ' Previous settings are restored before the permission check, so a denied user still
        ' briefly gets a populated form before it closes.
        Call FMergeBusiness.clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)
        blnAllowView = FMergeBusiness.clsData.gf_ValidateAllowViewForm("DisclosureRpt", FMergeBusiness.clsData.UserGroupId, True)
        If blnAllowView = False Then Me.Close()
    End Sub
 
#End Region

#Region " Report Processing Actviities "


    Public Overrides Sub ProcessClick()
        ' The progress thread is created before validation but started only once validation
        ' passes.
        Dim objThread As System.Threading.Thread = Nothing
        objThread = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Try
            Dim intUserGroupId As Integer
            ' Starts at 0 for the validation call; after validation it is replaced by the default
            ' report code from gf_RetrieveDefaultPLRptCode.
            intUserGroupId = 0
            If pclsProfitLoss.gf_Validate(fMdiForm.ErrorProvider, Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.cboLevel, Nothing, intUserGroupId, Nothing, Nothing, Nothing, False) = True Then
                '------------------------------
                '2. Set up for the form
                '------------------------------
                intUserGroupId = pclsProfitLoss.gf_RetrieveDefaultPLRptCode()
                mdiMain.Cursor = Cursors.WaitCursor
                objThread.Priority = System.Threading.ThreadPriority.Highest
                ' Background so the progress thread cannot keep the process alive after the form
                ' or application closes.
                objThread.IsBackground = True
                objThread.Start()
                If Me.chkCompare.Checked = False Then
                    ' Year-to-period and year-to-date share one builder; the checked radio passed
                    ' in tells it which range to use.
                    If Me.rdYearToPeriod.Checked = True Or Me.rdYearToDate.Checked = True Then
                        pclsProfitLoss.gf_ProcessReportDisclosureItem(mdiMain, New MelbeTor.Rpt_Container, Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Me.rdYearToPeriod, intUserGroupId, Me.chkCustomDetailTotalOnly, Nothing)
                    End If

                    If Me.rdYearToQuarter.Checked = True Then
                        pclsProfitLoss.gf_ProcessReportDisclosureItem(mdiMain, New MelbeTor.Rpt_Container, Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Me.rdYearToQuarter, intUserGroupId, Me.chkCustomDetailTotalOnly, Nothing)
                    End If

                    If Me.rdAnalysisComparison.Checked = True Then
                        ' The comparison options share one multiple-period builder and differ only
                        ' by stored procedure name: this one is monthly, the YTD option below uses
                        ' the cumulative one.
                        pclsProfitLoss.gf_ProcessReportMutiplePeriod_DisclosureItems(mdiMain, New MelbeTor.Rpt_Container, Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, intUserGroupId, Me.chkCustomDetailTotalOnly, "Finproc_Rpt_ProfitLossMultiplePeriodByMonthly_DisclosureItems", Nothing)
                    End If

                    If Me.rdMultipleQuarterly.Checked = True Then
                        pclsProfitLoss.gf_ProcessReportMutipleQuarterly_DisclosureItems(mdiMain, New MelbeTor.Rpt_Container, Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, intUserGroupId, Me.chkCustomDetailTotalOnly, Nothing)
                    End If

                    If Me.rdAnalysisComparisonYTD.Checked = True Then
                        pclsProfitLoss.gf_ProcessReportMutiplePeriod_DisclosureItems(mdiMain, New MelbeTor.Rpt_Container, Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, intUserGroupId, Me.chkCustomDetailTotalOnly, "Finproc_Rpt_ProfitLossMultiplePeriod_DisclosureItems", Nothing)
                    End If
                End If

                ' With compare ticked, the condensed builder runs instead of any of the
                ' single-view builders above.
                If Me.chkCompare.Checked = True Then
                    If Me.rdAnalysisYearly.Checked = True Then
                        pclsProfitLoss.gf_ProcessReportCondensed_DisclosureItems(mdiMain, New MelbeTor.Rpt_Container, Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Me.rdAnalysisYearly, intUserGroupId, Me.chkCustomDetailTotalOnly)
                    End If
                    If Me.rdAnalysisQuarterly.Checked = True Then
                        pclsProfitLoss.gf_ProcessReportCondensed_DisclosureItems(mdiMain, New MelbeTor.Rpt_Container, Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Me.rdAnalysisYearly, intUserGroupId, Me.chkCustomDetailTotalOnly)
                    End If
                End If
                ' Runs after the report calls return on this thread; clearing the loading circle
                ' and calling DoEvents lets the UI repaint.
                mdiMain.Cursor = Cursors.Default
                SplashFrom.LoadingCircle1.Active = False
                Application.DoEvents()
            End If

        Catch ex As Exception
            mdiMain.Cursor = Cursors.Default
            ' SplashFrom is checked for Nothing here because the failure may come before the
            ' progress thread has created it.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            MessageBox.Show(ex.Message)
        End Try
    End Sub
#End Region
End Class
