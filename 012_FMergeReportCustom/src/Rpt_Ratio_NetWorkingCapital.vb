' Drives a ratio report form: radio buttons pick the period grouping (year-to-date periods,
' quarters or years) and ratio or percentage output, and lookup boxes pick the period range,
' entity or group, and account level. Both toolbar actions first refresh intReportType and
' blnPercentage from the radio buttons, then hand the form's controls to
' clsTrialBalance.gf_ProcessReportRatio. Process ignores the result, while Generate filters the
' returned rows and draws them as a column chart in a separate bsChart window. The period radio
' handlers reload the From and To lookups, the entity and group handlers keep those two filters
' exclusive, and the binding-complete handlers reshape each lookup grid.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class Rpt_Ratio_NetWorkingCapital
    Dim pclsTrialBalance As New FMergeBusiness.clsTrialBalance
    Dim pclsBalanceSheet As New FMergeBusiness.clsBalanceSheet
    Dim pclsExtended As New FMergeBusiness.clsExtended
    ''' <summary>
    ''' Report container passed to every gf_ProcessReportRatio call from this form, so both toolbar
    ''' actions work through the same instance.
    ''' </summary>
    Dim objReport As New MelbeTor.Rpt_Container
    ''' <summary>
    ''' Set only by pf_TransactionType, and read by the report call and by Generate's choice of
    ''' X-axis title.
    ''' </summary>
    Dim intReportType As Integer
    ''' <summary>
    ''' Set only by pf_Percentage, and passed to the report call.
    ''' </summary>
    Dim blnPercentage As Boolean = False

    ''' <summary>
    ''' If neither radio button is checked, blnPercentage keeps the value from the previous run.
    ''' </summary>
    Private Sub pf_Percentage()
        If rdPercentage.Checked Then blnPercentage = True
        If rdRatio.Checked Then blnPercentage = False
    End Sub

    ''' <summary>
    ''' If none of the three period radio buttons is checked, intReportType keeps its last value,
    ''' which starts as 0.
    ''' </summary>
    Private Sub pf_TransactionType()
        If rdYearToDate.Checked Then
            intReportType = MelbeTor.Rpt_Container.Rpt_TrialBalance_ReportType.All
        ElseIf rdYearToQuarter.Checked Then
            intReportType = MelbeTor.Rpt_Container.Rpt_TrialBalance_ReportType.Quarterly
        ElseIf rdAnalysisYearly.Checked Then
            intReportType = MelbeTor.Rpt_Container.Rpt_TrialBalance_ReportType.Annually
        End If
    End Sub

    ''' <summary>
    ''' Runs the report, keeps the ratio rows, and builds a chart with one column series per entity
    ''' and one X value per period.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnGenerate_Click() Handles tlbBsForm.ToolBarbtnGenerate_Click
        Cursor() = Cursors.WaitCursor
        Try
            Dim _bschart As New bsChart
            Dim strKeySeries2 As String = ""
            ' These two calls must come first, because the report call and the axis title both
            ' read the fields they set.
            pf_TransactionType()
            pf_Percentage()
            ' This call matches the one in ProcessClick except for the twelfth argument, which is
            ' True here and False there. Only this path reads the returned data set.
            Dim dtsRptData As DataSet = pclsTrialBalance.gf_ProcessReportRatio(Nothing, objReport, cboFromPeriod, _
                                                                              cboToPeriod, _
                                                                              cboEntity, cboGroup, _
                                                                              Nothing, Text, _
                                                                              chkGroupResult.Checked, cboLevel, chkRemoveZero, True, intReportType, blnPercentage, 0)

            ' With an empty first table nothing is shown and no message appears; the cursor is
            ' still restored by Finally.
            If dtsRptData.Tables(0).Rows.Count > 0 Then
                ' The area and the Entity series must both exist before binding, because the
                ' styling below addresses them by that name.
                _bschart.ChartControl.ChartAreas.Add("Entity")
                _bschart.ChartControl.Series.Add("Entity")
                Dim _dtvRatio As New DataView(dtsRptData.Tables(0))
                ' Keeps only rows whose Level4 is 'Ratio' and whose COA equals the fixed code, so
                ' account rows are left out of the chart.
                _dtvRatio.RowFilter = "Level4='Ratio' AND COA='ZZZZZZZZZZ'"
                ' The cross-table binding groups rows by Entity and adds one series per distinct
                ' value. It takes X from Period, Y from ImportDebit, and writes ImportDebit into
                ' each point's Label, so two entities over three periods give two series of three
                ' columns.
                _bschart.ChartControl.DataBindCrossTable(_dtvRatio, "Entity", "Period", "ImportDebit", "Label=ImportDebit")
                ' Both branches use column series with realistic lighting; the only difference is
                ' whether the area is drawn in 3D.
                If rd3dBarChart.Checked Then
                    _bschart.ChartControl.Series("Entity").ChartType = SeriesChartType.Column
                    _bschart.ChartControl.ChartAreas("Entity").Area3DStyle.Enable3D = True
                    _bschart.ChartControl.ChartAreas("Entity").Area3DStyle.LightStyle = LightStyle.Realistic
                Else
                    _bschart.ChartControl.Series("Entity").ChartType = SeriesChartType.Column
                    _bschart.ChartControl.ChartAreas("Entity").Area3DStyle.Enable3D = False
                    _bschart.ChartControl.ChartAreas("Entity").Area3DStyle.LightStyle = LightStyle.Realistic
                End If
                ' The X-axis title follows the grouping, so a quarterly run is titled Quarter.
                ' With any other intReportType value the title stays empty.
                Select Case intReportType
                    Case MelbeTor.Rpt_Container.Rpt_TrialBalance_ReportType.All
                        strKeySeries2 = "Period"
                    Case MelbeTor.Rpt_Container.Rpt_TrialBalance_ReportType.Quarterly
                        strKeySeries2 = "Quarter"
                    Case MelbeTor.Rpt_Container.Rpt_TrialBalance_ReportType.Annually
                        strKeySeries2 = "Year"
                End Select
                _bschart.ChartControl.ChartAreas("Entity").BackColor = Color.White
                _bschart.ChartControl.ChartAreas("Entity").BackGradientStyle = GradientStyle.TopBottom
                _bschart.ChartControl.ChartAreas("Entity").AxisX.Title = strKeySeries2
                _bschart.ChartControl.ChartAreas("Entity").AxisX.TitleFont = New System.Drawing.Font("Times New Roman", 16, System.Drawing.FontStyle.Bold)
                _bschart.ChartControl.ChartAreas("Entity").AxisX.TitleForeColor = Color.Black
                _bschart.ChartControl.ChartAreas("Entity").AxisX.Maximum = _bschart.ChartControl.ChartAreas("Entity").AxisX.Maximum - 2
                _bschart.ChartControl.ChartAreas("Entity").AxisX.Minimum = _bschart.ChartControl.ChartAreas("Entity").AxisX.Minimum - 1
                ' The Y-axis title is taken from whichever output radio button is checked, so it
                ' matches what blnPercentage sent to the report.
                If rdRatio.Checked Then
                    _bschart.ChartControl.ChartAreas("Entity").AxisY.Title = rdRatio.Text
                End If
                If rdPercentage.Checked Then
                    _bschart.ChartControl.ChartAreas("Entity").AxisY.Title = rdPercentage.Text
                End If
                _bschart.ChartControl.ChartAreas("Entity").AxisY.TitleFont = New System.Drawing.Font("Times New Roman", 16, System.Drawing.FontStyle.Bold)
                _bschart.ChartControl.ChartAreas("Entity").AxisY.TitleForeColor = Color.Black
                ' The form caption becomes both the chart window's caption and its main title.
                _bschart.Text = Me.Text
                _bschart.ChartControl.Series("Entity").IsValueShownAsLabel = True
                _bschart.ChartControl.Series("Entity").IsVisibleInLegend = True
                ' These custom properties are stored in the series' CustomProperties string, which
                ' the loop below copies to each entity series in one assignment.
                _bschart.ChartControl.Series("Entity")("PointWidth") = "0.8"
                _bschart.ChartControl.Series("Entity").IsValueShownAsLabel = True
                _bschart.ChartControl.Series("Entity")("BarLabelStyle") = "Center"
                _bschart.ChartControl.Series("Entity")("DrawingStyle") = "Cylinder"
                _bschart.ChartControl.Series("Entity")("EmptyPointValue") = "Zero"

                _bschart.ChartControl.BackGradientStyle = GradientStyle.VerticalCenter
                _bschart.ChartControl.Titles.Add(Me.Text)
                _bschart.ChartControl.Titles(0).Font = New System.Drawing.Font("Times New Roman", 26, System.Drawing.FontStyle.Bold)
                _bschart.ChartControl.Titles(0).ToolTip = "Title"
                _bschart.ChartControl.Palette = ChartColorPalette.SemiTransparent
                _bschart.ChartControl.IsSoftShadows = True
                _bschart.ChartControl.Series("Entity").MarkerSize = 4
                _bschart.ChartControl.Series("Entity").MarkerColor = Color.Yellow
                _bschart.ChartControl.Series("Entity").MarkerStyle = MarkerStyle.Circle
                _bschart.ChartControl.Series("Entity").XAxisType = AxisType.Primary
                ' Docked on the right, the legend lists one entry per entity series.
                _bschart.ChartControl.Legends.Add("Entity")
                _bschart.ChartControl.Legends("Entity").BackColor = Color.Transparent
                _bschart.ChartControl.Legends("Entity").Title = "Entity"
                _bschart.ChartControl.Legends("Entity").TitleForeColor = Color.Black
                _bschart.ChartControl.Legends("Entity").TitleAlignment = StringAlignment.Center
                _bschart.ChartControl.Legends("Entity").TitleSeparator = LegendSeparatorStyle.Line
                _bschart.ChartControl.Legends("Entity").TitleSeparatorColor = Color.Black
                _bschart.ChartControl.Legends("Entity").Docking = Docking.Right
                ' Each entity series made by the cross-table binding takes the styling set on
                ' the Entity series, which holds no points and is then removed.
                Dim serEntity As Series = _bschart.ChartControl.Series("Entity")
                ' Reading these from the Entity series lets styling be changed in one place above.
                For Each ser As Series In _bschart.ChartControl.Series
                    If ser IsNot serEntity Then
                        ser.ChartType = serEntity.ChartType
                        ser.IsValueShownAsLabel = serEntity.IsValueShownAsLabel
                        ser.IsVisibleInLegend = serEntity.IsVisibleInLegend
                        ser.CustomProperties = serEntity.CustomProperties
                        ser.MarkerSize = serEntity.MarkerSize
                        ser.MarkerColor = serEntity.MarkerColor
                        ser.MarkerStyle = serEntity.MarkerStyle
                        ser.XAxisType = serEntity.XAxisType
                    End If
                Next
                ' Removal happens after the loop, because removing a series while For Each
                ' enumerates the collection would throw.
                _bschart.ChartControl.Series.Remove(serEntity)
                ' Passing this form as owner keeps the chart window above it; Show does not block,
                ' so the form stays usable.
                _bschart.Show(Me)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor() = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same arguments as Generate but passes False as the twelfth one, and the return
    ''' value is not used.
    ''' </summary>
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Cursor() = Cursors.WaitCursor
        Try
            pf_TransactionType()
            pf_Percentage()
            Call pclsTrialBalance.gf_ProcessReportRatio(Nothing, objReport, cboFromPeriod, _
                                                        cboToPeriod, cboEntity, cboGroup, Nothing, Text, chkGroupResult.Checked, cboLevel, chkRemoveZero, False, intReportType, blnPercentage, 0)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor() = Cursors.Default
        End Try
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Unlike the other two period handlers, this one leaves the entity text as it is.
    ''' </summary>
    Private Sub rdAnalysisYearly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly.CheckedChanged
        If rdAnalysisYearly.Checked Then
            ' The bare word is set first because gf_retrieveLookUpPeriod receives the label text
            ' as its key. The From and To prefixes are added only after both lookups are loaded.
            lblFromPeriod.Text = "Year"
            lblToPeriod.Text = "Year"
            pclsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            pclsExtended.gf_retrieveLookUpPeriod(cboToPeriod, lblToPeriod.Text)
            lblFromPeriod.Text = "From " & lblFromPeriod.Text
            lblToPeriod.Text = "To " & lblToPeriod.Text
            cboFromPeriod.Focus()
            cboEntity.Enabled = True
            cboGroup.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The query type is reset to Normal both when this button is checked and when it is unchecked.
    ''' </summary>
    Private Sub rdYearToDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToDate.CheckedChanged
        Dim rd As RadioButton
        rd = sender
        cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        cboToPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        If rd.Checked = True Then
            lblFromPeriod.Text = FMergeBusiness.clsData.TransactionYearType
            ' The To label briefly holds the maximum period code, which serves as the lookup key.
            ' It is then replaced by the display text below.
            lblToPeriod.Text = pclsExtended.gf_retrieveMaxPeriod(FMergeBusiness.clsData.strTransactionYearType)
            pclsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            pclsExtended.gf_retrieveLookUpPeriod(cboToPeriod, lblToPeriod.Text)
            lblFromPeriod.Text = "From " & FMergeBusiness.clsData.TransactionYearType
            lblToPeriod.Text = "To " & FMergeBusiness.clsData.TransactionYearType
            cboFromPeriod.Focus()
            cboEntity.Enabled = True
            cboGroup.Enabled = True
            ' Clearing the entity text fires cboEntity_TextChanged, which re-enables the group
            ' lookup.
            cboEntity.Text = ""
        End If
    End Sub

    Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToQuarter.CheckedChanged
        Dim rd As RadioButton
        rd = sender
        If rd.Checked = True Then
            lblFromPeriod.Text = "Quarter"
            lblToPeriod.Text = "Quarter"
            pclsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            pclsExtended.gf_retrieveLookUpPeriod(cboToPeriod, lblToPeriod.Text)
            lblFromPeriod.Text = "From " & lblFromPeriod.Text
            lblToPeriod.Text = "To " & lblToPeriod.Text
            cboFromPeriod.Focus()
            cboEntity.Enabled = True
            cboGroup.Enabled = True
            cboEntity.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Fills the period, group, entity, remove-zero, level and list controls, then loads the To
    ''' lookup with an empty key and preselects the current year's last period by Fin_Period_Code.
    ''' </summary>
    Private Sub Rpt_Rpt_Ratio_NetWorkingCapital_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            pclsBalanceSheet.gf_IntializeForm(cboFromPeriod, _
                                                       cboGroup, _
                                                       cboEntity, _
                                                       chkRemoveZero, _
                                                       Nothing, _
                                                       cboLevel, _
                                                       lblFromPeriod)

            pclsExtended.gf_retrieveLookUpPeriod(cboToPeriod, "")
            cboToPeriod.ReturnID(pclsExtended.gf_retrieveMaxPeriod(FMergeBusiness.clsData.CurrentYear), _
                                "Fin_Period_Code")
            pclsBalanceSheet.gf_IntializeForm(dgReportList)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Entity and group are exclusive filters: text in one clears the other and disables it.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' The comparison with "" is true for any non-empty text, including spaces. For example,
        ' entering " " clears the group but, after Trim, leaves it enabled.
        If cboEntity.Text > "" Then
            ' Clearing the group fires its TextChanged handler, which re-enables this box before
            ' the lines below disable the group.
            cboGroup.Text = ""
        End If
        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors cboEntity_TextChanged with the roles swapped, so the two handlers call each other
    ''' once when one of them clears the other.
    ''' </summary>
    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If
        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        ' Runs after the lookup grid binds; it hides code and row-number columns and relabels the
        ' description column.
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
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
            ' ReturnValue names the key column of the loaded lookup, so the grid layout follows
            ' the period type. Any other value leaves the grid unchanged.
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

    Private Sub cboToPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod.DataCompleteBinding
        With cboToPeriod.frmLookUpDGV.dgvLookUp
            ' Same layouts as the From lookup, so the two period pickers look the same for each
            ' period type.
            Select Case cboToPeriod.ReturnValue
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
        ' Only the description column stays visible, labelled Account Level.
        With cboLevel.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Account Level"
            .Columns("Description").Width = 105
        End With
    End Sub

End Class
