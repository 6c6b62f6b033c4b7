' A form for choosing a period range, an entity or group, an account level and one ratio report
' from a grid, which then prints that report or charts its values by period and entity. Both
' toolbar buttons run the same two validations and then call pf_TransactionType, pf_ReportType and
' pf_Percentage in that order to fill the form-level fields passed to gf_ProcessReportRatio. The
' chart button uses the returned DataSet and pivots it into one row per period and one column per
' entity. The radio handlers reload the period lookups, the entity and group boxes exclude each
' other, and settings are restored on Shown and saved on closing.
Imports FMergeBusiness
Imports MelbeTor
Public Class Rpt_Liquidity_Ratios

#Region "Public Variable"

    Dim pclsTrialBalance As New clsTrialBalance
    Dim pclsBalanceSheet As New clsBalanceSheet
    ''' <summary>
    ''' Validates the form inputs and fills the report list grid with its rows.
    ''' </summary>
    Dim pclsTrxRatio As New clsTrxRatio
    Dim pclsExtended As New clsExtended
    ''' <summary>
    ''' Passed to gf_ProcessReportRatio on both the chart and the report path.
    ''' </summary>
    Private objReport As New Rpt_Container
    ''' <summary>
    ''' 0 year-to-date, 1 year-to-quarter, 2 yearly analysis, 3 period-to-date, set by
    ''' pf_TransactionType; it keeps its previous value if no time-basis radio is checked.
    ''' </summary>
    Dim intReportType As Integer
    Dim blnPercentage As Boolean = False
    ''' <summary>
    ''' Taken from the Ratio_Rpt_Type cell of the selected grid row.
    ''' </summary>
    Dim inType As Integer
    ''' <summary>
    ''' Assigned from the selected row's description by pf_ReportType, then given a suffix by
    ''' pf_Percentage.
    ''' </summary>
    Dim strReportTitle As String
    Dim intReportId As Integer
    Dim objError As New ErrorProvider
#End Region

#Region "Function Sub Routine"


#End Region

#Region "Function"

    ''' <summary>
    ''' Sets the percentage flag and appends the checked mode's caption in brackets to the title, so
    ''' a description "Quick" with rdRatio text "Ratio" becomes "Quick(Ratio)". It must run after
    ''' pf_ReportType, which reassigns the title this appends to.
    ''' </summary>
    Private Sub pf_Percentage()

        If rdPercentage.Checked = True Then
            blnPercentage = True
            strReportTitle = strReportTitle + "(" + rdPercentage.Text + ")"

        End If

        If rdRatio.Checked = True Then
            blnPercentage = False
            strReportTitle = strReportTitle + "(" + rdRatio.Text + ")"
        End If

    End Sub

    ''' <summary>
    ''' Maps the checked time-basis radio to intReportType; the values decide the X axis title in
    ''' the chart handler.
    ''' </summary>
    Private Sub pf_TransactionType()
        If rdYearToDate.Checked Then    'True means the first radio button is pressed
            intReportType = 0
        ElseIf rdYearToQuarter.Checked Then
            intReportType = 1
        ElseIf rdAnalysisYearly.Checked Then
            intReportType = 2
        ElseIf rdPeriodToDate.Checked Then
            intReportType = 3
        End If
    End Sub

    'Get Report Name
    Private Sub pf_ReportType()
        ' Scans every row, so if more than one row has Select ticked, the last one supplies the
        ' type, title and id.
        Dim intCounter As Integer

        For intCounter = 0 To dgReportList.RowCount - 1
            If dgReportList.Rows(intCounter).Cells("Select").Value() = True Then

                inType = dgReportList.Rows(intCounter).Cells("Ratio_Rpt_Type").Value
                strReportTitle = dgReportList.Rows(intCounter).Cells("Ratio_Rpt_Description").Value
                intReportId = dgReportList.Rows(intCounter).Cells("Fin_RatioReport").Value
            End If
        Next
    End Sub

#End Region

#Region "ToolBar"

    Private Sub tlbBsForm_ToolBarbtnGenerate_Click() Handles tlbBsForm.ToolBarbtnGenerate_Click
        Me.Cursor = Cursors.WaitCursor
        Try
            ' First checks the period, group, entity and level controls, then that a report row is
            ' chosen; failures are reported through objError and nothing is produced.
            If pclsTrxRatio.gf_Validate(Me.objError, Me.cboFromPeriod, Me.cboToPeriod, Me.lblFromPeriod, Me.lblToPeriod, Me.cboGroup, Me.cboEntity, Me.cboLevel) Then

                If pclsTrxRatio.gf_Validate(Me.objError, Me.dgReportList) Then

                    Dim ld_ds As DataSet
                    Dim lfrm_chart As New bsChart

                    Dim strNote As String = ""

                    '----------------------------
                    'Determine the data query criteria 
                    '----------------------------
                    pf_TransactionType()
                    ' pf_ReportType resets the title before pf_Percentage appends to it; reversing
                    ' the two would drop the suffix.
                    pf_ReportType()
                    pf_Percentage()

                    '--------------------------------
                    ld_ds = pclsTrialBalance.gf_ProcessReportRatio( _
                    Nothing, objReport, Me.cboFromPeriod, Me.cboToPeriod, Me.cboEntity, Me.cboGroup, inType, strReportTitle, _
                    Me.chkAllEntity.Checked, Me.cboLevel, Me.chkRemoveZero, True, intReportType, blnPercentage, intReportId)

                    ' This call differs from ProcessClick only by passing True instead of False; a
                    ' Nothing result ends the handler with no message, and Finally still restores
                    ' the cursor.
                    If ld_ds Is Nothing Then Exit Sub

                    ' Only the first table is used; an empty table yields no chart and no message.
                    If ld_ds.Tables(0).Rows.Count > 0 Then


                        Dim ldv_data As New DataView(ld_ds.Tables(0))
                        Dim ldt_dgList, ldt_period, ldt_chart, ldt_entity As DataTable
                        Dim llngCounter As Integer


                        'Filter account code 
                        If rdPercentage.Checked Then
                            ' Keeps only the rows holding the value for the chosen mode, marked by
                            ' Level4 and the fixed COA value.
                            ldv_data.RowFilter = "Level4='Percentage' AND COA='ZZZZZZZZZZ'"
                        Else
                            ldv_data.RowFilter = "Level4='Ratio' AND COA='ZZZZZZZZZZ'"
                        End If


                        ' Period-to-date and year-to-date both plot periods, so 0 and 3 share the
                        ' "Period" axis title.
                        Select Case intReportType
                            Case 0, 3
                                strNote = "Period"
                            Case 1
                                strNote = "Quarter"
                            Case 2
                                strNote = "Year"
                        End Select


                        lfrm_chart.Text = strReportTitle
                        lfrm_chart.Chart1.AxisX.Title.Text = strNote


                        If Me.rd3dBarChart.Checked = True Then
                            lfrm_chart.Chart1.View3D.Enabled = True
                        Else : lfrm_chart.Chart1.View3D.Enabled = False
                        End If

                        Dim lstr_YTitle As String = ""
                        ' Ratio mode shows five decimals as plain numbers; percentage mode shows
                        ' three decimals in percent format, which is why the values are divided by
                        ' 100 below.
                        If rdRatio.Checked = True Then
                            lstr_YTitle = rdRatio.Text
                            lfrm_chart.Chart1.AxisY.LabelsFormat.Decimals = 5

                            lfrm_chart.Chart1.AxisY.LabelsFormat.Format = ChartFX.WinForms.AxisFormat.Number

                        End If

                        If rdPercentage.Checked = True Then
                            lstr_YTitle = rdPercentage.Text
                            lfrm_chart.Chart1.AxisY.LabelsFormat.Decimals = 3

                            lfrm_chart.Chart1.AxisY.LabelsFormat.Format = ChartFX.WinForms.AxisFormat.Percentage

                        End If

                        lfrm_chart.Chart1.AxisY.Title.Text = lstr_YTitle


                        ldt_dgList = New DataTable
                        ' Distinct entity, period code, period name and value rows from the
                        ' filtered view.
                        ldt_dgList = ldv_data.ToTable("View", True, "Entity", "Fin_OutputPeriod_Code", "Period", "ImportDebit")


                        ' The period table gives the chart rows and the entity table gives the
                        ' series columns.
                        ldt_period = ldt_dgList.DefaultView.ToTable("Period", True, "Fin_OutputPeriod_Code", "Period")
                        ldt_entity = ldt_dgList.DefaultView.ToTable(True, "Entity")

                        ldt_chart = New DataTable

                        ' This clone is replaced by the sorted copy below, so chart rows follow
                        ' Fin_OutputPeriod_Code order rather than the order the data arrived in.
                        ldt_chart = ldt_period.Clone

                        Dim ldv_data1 As New DataView(ldt_period)
                        ldv_data1.Sort = "Fin_OutputPeriod_Code"

                        ldt_chart = ldv_data1.ToTable("")


                        ' Pivot table bound to the chart: a text Period column followed by one
                        ' Double column per entity.
                        Dim ldt_distinct As New DataTable("Distinct")
                        ldt_distinct.Columns.Add("Period", GetType(String))

                        With ldt_entity
                            If .Rows.Count > 0 Then
                                For llngCounter = 0 To .Rows.Count - 1
                                    Dim lstr_string As String = .Rows(llngCounter).Item("Entity")

                                    ' Single quotes are doubled here and again for the entity
                                    ' lookup below, so the column name and the key used to fill it
                                    ' stay identical.
                                    lstr_string = lstr_string.Replace("'", "''")


                                    ldt_distinct.Columns.Add(lstr_string, GetType(Double))
                                Next llngCounter
                            End If
                        End With

                        With ldt_chart
                            If .Rows.Count > 0 Then
                                For llngCounter = 0 To .Rows.Count - 1
                                    ' Adds one row per sorted period with its trimmed name; cells
                                    ' stay empty until the next loop fills them.
                                    Dim ldr_addNew As DataRow = ldt_distinct.NewRow
                                    ldr_addNew.Item("Period") = Trim(clsExtended.IsDBStrNull(.Rows(llngCounter).Item("Period")))
                                    ldt_distinct.Rows.Add(ldr_addNew)
                                Next
                            End If

                        End With

                        With ldt_dgList
                            If .Rows.Count > 0 Then
                                For llngCounter = 0 To .Rows.Count - 1

                                    Dim lstr_Entity As String = .Rows(llngCounter).Item("Entity")
                                    lstr_Entity = lstr_Entity.Replace("'", "''")

                                    Dim lstr_period As String = .Rows(llngCounter).Item("Period")
                                    ' The period is embedded in a Select filter string, so its
                                    ' quotes are doubled; a name A'B becomes 'A''B' in the filter.
                                    lstr_period = lstr_period.Replace("'", "''")


                                    ' If two period codes share a name, only the first matching
                                    ' row receives the value; a period with no match is skipped.
                                    Dim ldr_new() As DataRow = ldt_distinct.Select("Period = '" & lstr_period & "'")

                                    If ldr_new.Length > 0 Then
                                        ' The value is null-checked through IsDBNumberNull before
                                        ' it is stored.
                                        ldr_new(0)(lstr_Entity) = clsExtended.IsDBNumberNull(.Rows(llngCounter).Item("ImportDebit"))
                                        If rdPercentage.Checked Then
                                            ' In percentage mode 45 is stored as 0.45 so the
                                            ' percent axis format displays 45%; zero is left as
                                            ' is.
                                            If clsExtended.IsDBNumberNull(ldr_new(0)(lstr_Entity)) <> 0 Then
                                                ldr_new(0)(lstr_Entity) = ldr_new(0)(lstr_Entity) / 100
                                            End If
                                        End If

                                    End If


                                Next
                            End If
                        End With

                        ' Binds the pivot to the chart and shows it modeless, owned by this form.
                        lfrm_chart.Chart1.DataSource = ldt_distinct
                        lfrm_chart.Show(Me)



                    End If

                End If

            End If
        Catch ex As Exception
            ' Any failure goes to the shared error handler; Finally restores the cursor even after
            ' an early Exit Sub.
            gclsError.gf_ErrorHandler(ex, True)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Runs the same validation and field setup as the chart button but passes False and ignores
    ''' the returned DataSet; output is left to gf_ProcessReportRatio with objReport.
    ''' </summary>
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click

        Me.Cursor = Cursors.WaitCursor
        Try
            If pclsTrxRatio.gf_Validate(Me.objError, Me.cboFromPeriod, Me.cboToPeriod, Me.lblFromPeriod, lblToPeriod, Me.cboGroup, Me.cboEntity, Me.cboLevel) Then
                If pclsTrxRatio.gf_Validate(Me.objError, Me.dgReportList) Then

                    '------------------------
                    'Determine the data query options
                    '----------------------------
                    pf_TransactionType()
                    pf_ReportType()
                    pf_Percentage()

                    'Print out report
                    pclsTrialBalance.gf_ProcessReportRatio( _
                    Nothing, objReport, Me.cboFromPeriod, Me.cboToPeriod, Me.cboEntity, Me.cboGroup, inType, strReportTitle, Me.chkAllEntity.Checked, Me.cboLevel, Me.chkRemoveZero, False, intReportType, blnPercentage, intReportId)

                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally : Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Close()
    End Sub

#End Region

    ''' <summary>
    ''' When chkSaveUponClosing is checked, stores the radio, combo, grid and checkbox states and
    ''' saves them; exceptions are swallowed so closing continues.
    ''' </summary>
    Public Overridable Sub Rpt_Liquidity_Ratios_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If chkSaveUponClosing.Checked Then
                clsRptFormSetting.gs_Save_Rpt_Liquidity_Ratios(Me.Name, Me.rdYearToDate, Me.rdPeriodToDate, Me.rdYearToQuarter, Me.rdAnalysisYearly, Me.cboGroup, Me.cboEntity, Me.chkAllEntity, Me.rd2dBarChart, Me.rd3dBarChart, Me.rdRatio, Me.rdPercentage, dgReportList, cboLevel, chkRemoveZero)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Labels are first set to "Year" because gf_retrieveLookUpPeriod takes the label text as the
    ''' lookup type, then rewritten to "From year" and "To year".
    ''' </summary>
    Private Sub rdAnalysisYearly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly.CheckedChanged
        If rdAnalysisYearly.Checked = True Then
            Me.lblFromPeriod.Text = "Year"
            Me.lblToPeriod.Text = "Year"
            clsExtended.gf_retrieveLookUpPeriod(Me.cboFromPeriod, Me.lblFromPeriod.Text)
            clsExtended.gf_retrieveLookUpPeriod(Me.cboToPeriod, Me.lblToPeriod.Text)
            Me.lblFromPeriod.Text = "From " & lblFromPeriod.Text.ToLower()
            Me.lblToPeriod.Text = "To " & lblToPeriod.Text.ToLower().ToLower()
            Me.cboFromPeriod.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Shared by year-to-date and period-to-date; it also fires when a radio is unchecked, so the
    ''' work is guarded by Checked. The To box is loaded with an empty type, and for year-to-date
    ''' with a "Period" year type the From box defaults to the first period of the current year.
    ''' </summary>
    Private Sub rdYearToDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToDate.CheckedChanged, rdPeriodToDate.CheckedChanged

        Dim lRDB As RadioButton
        lRDB = CType(sender, RadioButton)

        cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        cboToPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal

        If lRDB.Checked = True Then
            Me.lblFromPeriod.Text = clsData.TransactionYearType

            Select Case lRDB.Name

                Case "rdYearToDate"
                    clsExtended.gf_retrieveLookUpPeriod(Me.cboFromPeriod, Me.lblFromPeriod.Text)
                    clsExtended.gf_retrieveLookUpPeriod(Me.cboToPeriod, "")
                    If clsData.TransactionYearType = "Period" Then Me.cboFromPeriod.ReturnID(clsExtended.gf_retrieveMinPeriod(clsData.CurrentYear), "Fin_Period_Code")

                Case "rdPeriodToDate"
                    clsExtended.gf_retrieveLookUpPeriod(Me.cboFromPeriod, Me.lblFromPeriod.Text)
                    clsExtended.gf_retrieveLookUpPeriod(Me.cboToPeriod, "")


            End Select

            ' The labels come from the transaction year type rather than the lookup type, so both
            ' read like "From period" and "To period".
            Me.lblFromPeriod.Text = "From " & clsData.TransactionYearType.ToLower()
            Me.lblToPeriod.Text = "To " & clsData.TransactionYearType.ToLower()
            Me.cboFromPeriod.Focus()
        End If


    End Sub

    ''' <summary>
    ''' Same label-as-lookup-type sequence as the yearly handler, using "Quarter".
    ''' </summary>
    Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToQuarter.CheckedChanged
        ' handles completed during changed of Checked properties for  radio control 
        Dim lrdb As RadioButton
        lrdb = CType(sender, RadioButton)
        If lrdb.Checked = True Then
            Me.lblFromPeriod.Text = "Quarter"
            Me.lblToPeriod.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(Me.cboFromPeriod, Me.lblFromPeriod.Text)
            clsExtended.gf_retrieveLookUpPeriod(Me.cboToPeriod, Me.lblToPeriod.Text)
            Me.lblFromPeriod.Text = "From " & lblFromPeriod.Text.ToLower()
            Me.lblToPeriod.Text = "To " & lblToPeriod.Text.ToLower()
            Me.cboFromPeriod.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Takes the MDI parent from Tag, fills the lookups and report grid, renames the toolbar
    ''' buttons to Chart and Report, then calls the year-to-date handler directly, which loads the
    ''' period lookups if rdYearToDate is checked.
    ''' </summary>
    Private Sub Rpt_Liquidity_Ratios_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.MdiParent = Me.Tag

            Call Me.pclsBalanceSheet.gf_IntializeForm(Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Nothing, Me.cboLevel, Me.lblFromPeriod)

            Call Me.pclsTrxRatio.gf_IntializeForm(Me.dgReportList, "Liquidity")

            Me.tlbBsForm.Controls(0).Controls("btnGenerate").Text = "Chart"
            Me.tlbBsForm.Controls(0).Controls("btnProcess").Text = "Report"
            rdYearToDate_CheckedChanged(rdYearToDate, Nothing)

            Call clsRptFormSetting.gf_initializeCheckBox(Me.chkSaveUponClosing)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Sub
    ''' <summary>
    ''' Restores saved settings first, then closes the form if the user group may not view
    ''' "RatioAnalysis".
    ''' </summary>
    Public Overridable Sub Rpt_Reports_Ratio_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, True)

        If clsData.gf_ValidateAllowViewForm("RatioAnalysis", clsData.UserGroupId, True) = False Then Me.Close()
    End Sub

    ''' <summary>
    ''' A click in column 0 clears every row's Select flag; a click in column 1 opens the formula
    ''' dialog for the first selected row with its id, formula and description.
    ''' </summary>
    Private Sub dgReportList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick
        If dgReportList.RowCount <= 0 Then Exit Sub
        Select Case e.ColumnIndex
            Case 0
                Dim llngCounter As Integer
                For llngCounter = 0 To dgReportList.RowCount - 1
                    dgReportList.Rows(llngCounter).Cells("Select").Value = False
                Next
            Case 1
                Dim frm_FormulaList As New Trx_Ratio_Formula
                frm_FormulaList.ShowInTaskbar = False
                frm_FormulaList.StartPosition = FormStartPosition.CenterScreen
                frm_FormulaList.Fin_RatioReport = dgReportList.SelectedRows(0).Cells("Fin_RatioReport").Value
                frm_FormulaList.RatioFormula = dgReportList.SelectedRows(0).Cells("Ratio_Rpt_Formula").Value
                frm_FormulaList.Text = dgReportList.SelectedRows(0).Cells("Ratio_Rpt_Description").Value
                frm_FormulaList.ShowDialog()
        End Select
    End Sub

    ''' <summary>
    ''' Each time visibility changes the first row is ticked, so a report is selected by default.
    ''' </summary>
    Private Sub dgReportList_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If dgReportList.RowCount > 0 Then dgReportList.Rows(0).Cells("Select").Value = True

    End Sub

    ''' <summary>
    ''' Entity and group exclude each other: any entity text clears the group, disables it and the
    ''' all-entity box, and unticks all-entity; blank entity re-enables both.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        If Me.cboEntity.Text > "" Then Me.cboGroup.Text = ""
        If Me.cboEntity.Text.Trim = "" Then
            Me.cboGroup.Enabled = True
            Me.chkAllEntity.Enabled = True
        Else
            Me.cboGroup.Enabled = False
            Me.chkAllEntity.Enabled = False
            Me.chkAllEntity.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' The mirror rule for group: any group text clears and disables the entity box.
    ''' </summary>
    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        If Me.cboGroup.Text > "" Then Me.cboEntity.Text = ""
        If Me.cboGroup.Text.Trim = "" Then Me.cboEntity.Enabled = True Else Me.cboEntity.Enabled = False
    End Sub

    ''' <summary>
    ''' Hides the code and row number columns in the entity lookup and titles its description
    ''' column.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105

        End With
    End Sub
    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' The columns to hide depend on ReturnValue, which follows the lookup type loaded by the radio
    ''' handlers; any other value leaves the grid unchanged.
    ''' </summary>
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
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
    ''' The same column setup as the From period lookup, applied to the To box.
    ''' </summary>
    Private Sub cboToPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod.DataCompleteBinding
        With cboToPeriod.frmLookUpDGV.dgvLookUp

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

    ''' <summary>
    ''' Shows only the description column in the account level lookup, titled "Account Level".
    ''' </summary>
    Private Sub cboLevel_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        With cboLevel.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Account Level"
            .Columns("Description").Width = 105
        End With
    End Sub
End Class
