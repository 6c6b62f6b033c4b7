' Drives a key-financial-data chart form: the user picks a period scope, a reporting group or an
' entity, a period range, one report item from a grid and a chart style, then clicks Generate. The
' pf_ helpers turn the radio buttons and grid ticks into the integer codes and title held in the
' form fields. The Generate handler passes those codes to clsRptKeyFinancialData.gf_ProcessReport
' and copies the result into a new Chart_KeyFinancialData window. That window's drill-down stacks
' are seeded with the starting level. The period radio-button handlers reload the period lookups
' and labels, and the closing and shown handlers save and restore the form's settings.
Imports ChartFX.WinForms.DataProviders
Imports ChartFX.WinForms
Imports FMergeBusiness
Public Class Rpt_KeyFinancialData
    Private pclsRptKeyFinancialData As clsRptKeyFinancialData = New clsRptKeyFinancialData()
    Private intReportType As Integer
    Private strReportTitle As String
    Private intReportId As Integer
    Private iChartType As Integer
    Private iChartOption As Integer
    ''' <summary>
    ''' Passed to gf_Validate, which uses it to flag invalid inputs.
    ''' </summary>
    Private objError As New ErrorProvider

    ''' <summary>
    ''' Called only from Generate, before intReportType is read. If no radio button is checked, the
    ''' value from the previous run is kept (0 on the first run).
    ''' </summary>
    Private Sub pf_TransactionType()
#Region " Report Type "

        ' 0 - Year to date
        ' 1 - Current Month
        ' 2 - Current Quarter
        ' 3 - Current Year
        If rdYearToDate.Checked = True Then
            intReportType = 0
        ElseIf rdMonthly.Checked = True Then
            intReportType = 1
        ElseIf rdQuarterly.Checked = True Then
            intReportType = 2
        ElseIf rdAnalysisYearly.Checked = True Then
            intReportType = 3
        Else
            'N/A
        End If
#End Region
    End Sub

    ''' <summary>
    ''' Scans every row and keeps the title and item code of the last ticked row. If no row is
    ''' ticked, the previous values stay; gf_Validate receives the grid before this runs.
    ''' </summary>
    Private Sub pf_ReportType()


        Dim iIndex As Integer
        With Me.dgReportList
            For iIndex = 0 To .RowCount - 1
                If .Rows(iIndex).Cells("Select").Value = True Then
                    strReportTitle = .Rows(iIndex).Cells("Description").Value
                    intReportId = .Rows(iIndex).Cells("Fin_BI_KeyFinancial_Item_Code").Value
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Codes match the order of the chart style radio buttons; iChartType is passed to the chart
    ''' form's constructor.
    ''' </summary>
    Private Sub pf_ChartType()
        '0 - Bar Chart
        '1 - Line Chart
        '2 - Cylinder Chart
        '3 - Pie Chart

        If rdBar.Checked = True Then
            iChartType = 0
        ElseIf rdLine.Checked = True Then
            iChartType = 1
        ElseIf rdCylinder.Checked = True Then
            iChartType = 2
        ElseIf rdPie.Checked = True Then
            iChartType = 3
        Else
            'do nothing
        End If
    End Sub
    ''' <summary>
    ''' Only the 3D flag is applied here, through View3D; iChartOption itself is passed on to the
    ''' chart form.
    ''' </summary>
    Private Sub pf_ChartOption()
        '0 - 2d bar chart
        '1 - 3d bar chart

        If rd2dBarChart.Checked = True Then
            iChartOption = 0
        ElseIf rd3dBarChart.Checked = True Then
            iChartOption = 1
        Else
            'do nothing
        End If
    End Sub

    ''' <summary>
    ''' Validates the inputs, resolves the selections, fetches the data set and opens a new chart
    ''' window. The cursor is restored in Finally on every path, including the early Exit Sub.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnGenerate_Click() Handles tlbBsForm.ToolBarbtnGenerate_Click
        Me.Cursor = Cursors.WaitCursor
        Try

            If pclsRptKeyFinancialData.gf_Validate(objError, cboFromPeriod, cboToPeriod, lblFromPeriod, lblToPeriod, cboYearToPeriod, cboGroup, cboEntity, dgReportList) = True Then

                Dim dsReport As DataSet
                Dim strReportLevel As String = ""
                Dim strReportingGroup As String = ""
                Dim strEntity As String = ""
                Dim strYearEndPeriod As String = ""
                ' These must run before strReportingGroup and the gf_ProcessReport arguments are
                ' built, because they fill the fields used below.
                Call pf_TransactionType()
                Call pf_ReportType()
                Call pf_ChartType()
                Call pf_ChartOption()

                ' The lookups are read by column name, so the codes are passed on, not the
                ' displayed descriptions.
                strReportingGroup = clsExtended.IsDBStrNull(cboGroup.Text("Fin_BI_ReportingCode"))
                strEntity = clsExtended.IsDBStrNull(cboEntity.Text("Fin_Entity_Main_Code"))
                Dim IsSubGroup As Boolean
                ' A group and an entity exclude each other through the TextChanged handlers. For
                ' example, a group code of "G1" with no entity gives IsSubGroup = True.
                If strReportingGroup <> "" Then
                    IsSubGroup = True
                Else
                    IsSubGroup = False
                End If

                ' The year-end period is only sent for the yearly analysis (type 3); for types 0
                ' to 2 it stays empty.
                strYearEndPeriod = ""
                If intReportType = 3 Then
                    strYearEndPeriod = cboYearToPeriod.Text("Fin_Period_Code")
                End If

                ' The three False flags are the same detail flags pushed below as the base entries
                ' of the DetailEntityLevel, DetailGrouping and DetailAcc stacks.
                dsReport = pclsRptKeyFinancialData.gf_ProcessReport(cboFromPeriod.Text("Fin_Period_Code"), _
                                                                    cboToPeriod.Text("Fin_Period_Code"), _
                                                                   strEntity, strReportingGroup, _
                                                                    intReportType, intReportId, _
                                                                    False, False, False, IsSubGroup, "", strYearEndPeriod)
                If dsReport Is Nothing Then
                    Exit Sub
                End If

                ' An empty result shows no chart and no message.
                If dsReport.Tables(0).Rows.Count > 0 Then

                    Dim i, j As Integer

                    Dim dtTable As DataTable
                    Dim drTemp As DataRow
                    Dim strPeriodLabel As String = ""

                    ' Axis caption follows the scope: year-to-date and monthly share "Period",
                    ' quarterly uses "Quarter", yearly uses "Year".
                    Select Case intReportType
                        Case 0, 1
                            strPeriodLabel = "Period"
                        Case 2
                            strPeriodLabel = "Quarter"
                        Case 3
                            strPeriodLabel = "Year"
                    End Select

                    Dim lForm As New Chart_KeyFinancialData(intReportId, iChartOption, iChartType, intReportType, strReportTitle)
                    ' The copy keeps the source column names and types, and goes into the chart
                    ' form's own data set under the table name "1". The chart itself is bound to
                    ' the original table through the crosstab provider further down.
                    dtTable = New DataTable("1")
                    With dsReport.Tables(0)
                        For i = 0 To .Columns.Count - 1
                            dtTable.Columns.Add(.Columns(i).ColumnName, .Columns(i).DataType)
                        Next
                        For i = 0 To .Rows.Count - 1
                            drTemp = dtTable.NewRow
                            For j = 0 To .Columns.Count - 1
                                drTemp(j) = .Rows(i).Item(j)
                            Next
                            dtTable.Rows.Add(drTemp)
                        Next
                    End With

                    lForm.lChartDS.Tables.Add(dtTable)
                    ' Each stack gets one entry describing this first level, so the chart form
                    ' starts with the current selection at its base. _chartHistory starts empty.
                    lForm._chartHistory = New Generic.Stack(Of IO.MemoryStream)
                    lForm._StackFinBIReportingCode = New Generic.Stack(Of String)
                    lForm._StackFinEntity = New Generic.Stack(Of String)
                    lForm._StackReportType = New Generic.Stack(Of Integer)

                    lForm._StackDetailEntityLevel = New Generic.Stack(Of Boolean)
                    lForm._StackDetailGrouping = New Generic.Stack(Of Boolean)
                    lForm._StackDetailAcc = New Generic.Stack(Of Boolean)
                    lForm._StackIsSubGroup = New Generic.Stack(Of Boolean)
                    lForm._StackRangeDesc = New Generic.Stack(Of String)

                    lForm._StackFinBIReportingCode.Push(strReportingGroup)
                    lForm._StackFinEntity.Push(strEntity)
                    lForm._StackReportType.Push(intReportType)
                    lForm._StackDetailEntityLevel.Push(False)
                    lForm._StackDetailGrouping.Push(False)
                    lForm._StackDetailAcc.Push(False)
                    lForm._StackIsSubGroup.Push(IsSubGroup)
                    lForm._StackRangeDesc.Push("")

                    lForm.Text = strReportTitle

                    lForm.Chart1.AxisX.Title.Text = strPeriodLabel
                    ' The 3D view follows the 3D option button alone, whichever chart style is
                    ' chosen.
                    If rd3dBarChart.Checked Then
                        lForm.Chart1.View3D.Enabled = True
                    Else
                        lForm.Chart1.View3D.Enabled = False
                    End If

                    Dim sYaxis As String = ""
                    sYaxis = strReportTitle
                    lForm.Chart1.AxisY.LabelsFormat.Decimals = 0
                    lForm.Chart1.AxisY.LabelsFormat.Format = AxisFormat.Number
                    lForm.Chart1.AxisY.Title.Text = sYaxis

                    If rdBar.Checked Then
                        lForm.Chart1.AllSeries.Gallery = Gallery.Bar
                    End If

                    If rdLine.Checked Then
                        lForm.Chart1.AllSeries.Gallery = Gallery.Lines
                    End If

                    ' A cylinder chart is a bar gallery with cylinder-shaped bars.
                    If rdCylinder.Checked Then
                        lForm.Chart1.AllSeries.BarShape = BarShape.Cylinder
                        lForm.Chart1.AllSeries.Gallery = Gallery.Bar
                    End If

                    If rdPie.Checked Then
                        lForm.Chart1.AllSeries.Gallery = Gallery.Pie
                        ' GalleryAttributes is cast to the pie attributes only after Gallery is
                        ' set to Pie.
                        CType(lForm.Chart1.GalleryAttributes, Galleries.Pie).ExplodingMode = Galleries.ExplodingMode.Automatic
                        CType(lForm.Chart1.GalleryAttributes, Galleries.Pie).Shadows = True
                    End If


                    Dim dp As CrosstabDataProvider = New CrosstabDataProvider()
                    dp.DataSource = dsReport.Tables(0)

                    ' Pie and line charts label each series by RowDesc1 and put RowDesc3 on the X
                    ' axis. Bar and cylinder charts swap the two, so with RowDesc1 holding item
                    ' names and RowDesc3 holding periods, bars are grouped by item with one series
                    ' per period.
                    If rdPie.Checked Or rdLine.Checked Then
                        lForm.Chart1.DataSourceSettings.Fields.Add(New FieldMap("RowDesc1", FieldUsage.Label))
                        lForm.Chart1.DataSourceSettings.Fields.Add(New FieldMap("RowDesc3", FieldUsage.XValue))
                        lForm.Chart1.DataSourceSettings.Fields.Add(New FieldMap("Amount", FieldUsage.Value))
                    Else
                        lForm.Chart1.DataSourceSettings.Fields.Add(New FieldMap("RowDesc3", FieldUsage.Label))
                        lForm.Chart1.DataSourceSettings.Fields.Add(New FieldMap("RowDesc1", FieldUsage.XValue))
                        lForm.Chart1.DataSourceSettings.Fields.Add(New FieldMap("Amount", FieldUsage.Value))
                    End If

                    ' The data source is set after the field maps, so the crosstab provider builds
                    ' series from those maps.
                    lForm.Chart1.DataSource = dp
                    lForm.Show()
                End If

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Settings are saved only when the checkbox is ticked. Any exception is caught and discarded,
    ''' so the form still closes.
    ''' </summary>
    Private Sub Rpt_KeyFinancialData_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If chkSaveUponClosing.Checked = True Then
                clsRptFormSetting.gs_Save_Rpt_KeyFinancialData(Me.Name, _
                                                  rdYearToDate, rdMonthly, rdQuarterly, _
                                                rdAnalysisYearly, _
                                                cboGroup, cboEntity, _
                                                rd2dBarChart, rd3dBarChart, rdBar, rdLine, _
                                                rdCylinder, rdPie, dgReportList)


                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Yearly analysis shows the extra year-to-period lookup and switches both range lookups to
    ''' years. The year-to-period lookup is filled before gf_InitializeYearToPeriodLookUp links it
    ''' to cboToPeriod.
    ''' </summary>
    Private Sub rdAnalysisYearly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly.CheckedChanged


        If rdAnalysisYearly.Checked Then
            cboYearToPeriod.Visible = True

            lblFromPeriod.Text = "year"

            lblToPeriod.Text = "year"

            pclsRptKeyFinancialData.gf_IntializeYearLookUp(cboFromPeriod, True)

            pclsRptKeyFinancialData.gf_IntializeYearLookUp(cboToPeriod, False)

            clsExtended.gf_retrieveLookUpPeriod(cboYearToPeriod, "Period")

            pclsRptKeyFinancialData.gf_InitializeYearToPeriodLookUp(cboToPeriod, cboYearToPeriod, True)


            cboFromPeriod.Focus()
        Else

            cboYearToPeriod.Visible = False

        End If


    End Sub

    ''' <summary>
    ''' Shared by the year-to-date and monthly buttons. CheckedChanged fires for the button being
    ''' unchecked too, so the Checked test keeps the work to the newly selected one. QuerryType is
    ''' reset to Normal on both events.
    ''' </summary>
    Private Sub rdYearToDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdMonthly.CheckedChanged, rdYearToDate.CheckedChanged
        Dim rdButton As RadioButton = CType(sender, System.Windows.Forms.RadioButton)

        cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        cboToPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal

        If rdButton.Checked Then
            cboYearToPeriod.Visible = False
            lblFromPeriod.Text = "Period"

            Select Case rdButton.Name
                Case "rdYearToDate"
                    ' The label text "Period" is passed as the lookup kind before it is
                    ' lower-cased below; cboToPeriod gets an empty kind.
                    clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
                    clsExtended.gf_retrieveLookUpPeriod(cboToPeriod, "")
                    ' Year-to-date presets the start to the earliest period of the current year,
                    ' so the range runs from year start to the chosen end.
                    cboFromPeriod.ReturnID(clsExtended.gf_retrieveMinPeriod(clsData.CurrentYear), "Fin_Period_Code")
                Case "rdMonthly"
                    clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
                    clsExtended.gf_retrieveLookUpPeriod(cboToPeriod, "")

            End Select


            lblFromPeriod.Text = lblFromPeriod.Text.ToLower
            ' The to-label copies the from-label, so both read "period".
            lblToPeriod.Text = lblFromPeriod.Text.ToLower
            cboFromPeriod.Focus()
        End If


    End Sub


    ''' <summary>
    ''' Quarter lookups are loaded with the capitalised label as the kind, then both labels are
    ''' lower-cased for display.
    ''' </summary>
    Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdQuarterly.CheckedChanged
        Dim rdButton As RadioButton = CType(sender, System.Windows.Forms.RadioButton)

        If rdButton.Checked Then
            cboYearToPeriod.Visible = False

            lblFromPeriod.Text = "Quarter"
            lblToPeriod.Text = "Quarter"

            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            clsExtended.gf_retrieveLookUpPeriod(cboToPeriod, lblToPeriod.Text)

            lblFromPeriod.Text = lblFromPeriod.Text.ToLower
            lblToPeriod.Text = lblToPeriod.Text.ToLower
            cboFromPeriod.Focus()
        End If

    End Sub

    Private Sub Rpt_KeyFinancialData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The parent MDI form is expected in Tag, set by the code that opens this form.
            Me.MdiParent = Tag

            pclsRptKeyFinancialData.gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, lblFromPeriod)

            pclsRptKeyFinancialData.gf_IntializeForm(dgReportList)

            tlbBsForm.Controls(0).Controls("btnGenerate").Text = "Chart"

            ' Called directly with rdYearToDate as sender, so the cast inside succeeds. The period
            ' lookups are only filled if that button is already checked at load time.
            rdYearToDate_CheckedChanged(rdYearToDate, Nothing)

            Call clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    Private Sub Rpt_KeyFinancialData_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        ' Previous settings are restored first. The view-permission check then closes the form if
        ' the user's group may not view it.
        Call clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, True)

        If clsData.gf_ValidateAllowViewForm("KeyFinanceRpt", clsData.UserGroupId, True) = False Then
            Me.Close()
        End If


    End Sub

    ''' <summary>
    ''' A click in the first two columns clears the Select value on every row. The grid's own
    ''' handling of that click decides which single row ends up ticked for pf_ReportType.
    ''' </summary>
    Private Sub dgReportList_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick
        Dim iIndex As Integer
        If dgReportList.RowCount <= 0 Then Exit Sub

        Select Case e.ColumnIndex
            Case 0, 1
                With dgReportList
                    For iIndex = 0 To .RowCount - 1
                        .Rows(iIndex).Cells("Select").Value = False
                    Next
                End With

        End Select
    End Sub

    ''' <summary>
    ''' Ticks the first report item whenever the form's visibility changes and the grid has rows, so
    ''' a default item exists.
    ''' </summary>
    Private Sub dgReportList_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        If dgReportList.RowCount > 0 Then
            dgReportList.Rows(0).Cells("Select").Value = True
        End If
    End Sub

    Private Sub cboEntity_TextChanged(sender As Object, e As System.EventArgs) Handles cboEntity.TextChanged
        ' Any non-empty entity text clears the group, whose own TextChanged then re-enables the
        ' entity box. A non-blank entity disables the group lookup, and clearing the entity
        ' enables it again.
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
    ''' Mirror of the entity handler, keeping the group and the entity mutually exclusive.
    ''' </summary>
    Private Sub cboInvestingCo_TextChanged(sender As Object, e As System.EventArgs) Handles cboGroup.TextChanged
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If

        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If
    End Sub


    Private Sub cboEntity_DataCompleteBinding(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboGroup_DataCompleteBinding(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BI_ReportingCode").Visible = False
            .Columns("Description").HeaderText = "Reporting Group"
            .Columns("Description").Width = 105
        End With
    End Sub


    Private Sub cboFromPeriod_DataCompleteBinding(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        gs_PeriodLookUpDataCompleteBinding(cboFromPeriod)

    End Sub

    Private Sub cboToPeriod_DataCompleteBinding(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod.DataCompleteBinding
        gs_PeriodLookUpDataCompleteBinding(cboToPeriod)

    End Sub

    ''' <summary>
    ''' Column layout depends on which value the lookup returns: year, quarter or period lists. Any
    ''' other ReturnValue leaves the grid untouched.
    ''' </summary>
    Private Sub gs_PeriodLookUpDataCompleteBinding(ByRef objLookUp As DrateTix.FMerge_LookUp)
        With objLookUp.frmLookUpDGV.dgvLookUp
            Select Case objLookUp.ReturnValue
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
    ''' In yearly mode, each change of the end year re-links the year-to-period lookup to it.
    ''' </summary>
    Private Sub cboToPeriod_TextChanged(sender As Object, e As System.EventArgs) Handles cboToPeriod.TextChanged

        If rdAnalysisYearly.Checked = True Then
            pclsRptKeyFinancialData.gf_InitializeYearToPeriodLookUp(cboToPeriod, cboYearToPeriod, False)
        End If

    End Sub

    Private Sub cboYearToPeriod_DataCompleteBinding(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboYearToPeriod.DataCompleteBinding
        gs_PeriodLookUpDataCompleteBinding(cboYearToPeriod)

    End Sub
End Class
