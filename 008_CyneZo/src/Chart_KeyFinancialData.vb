' Shows a drill-down chart of key financial data: each double-click on a point queries a more
' detailed or finer-period data set, and Back restores the previous view. Eight parallel stacks
' hold the query parameters of every displayed level. _chartHistory holds an XML snapshot of each
' replaced chart, and lChartDS holds one copied table per level; all of these grow by one entry
' per successful drill-down and shrink by one per Back. A double-click reads the top of the stacks
' and the clicked row of the last table, and derives the next parameters into the sSQLParam
' fields. ps_GenerateDrillDownChart then runs the report with them and pushes the new level. The
' stacks and lChartDS must already hold the starting level before the first double-click or Back,
' because both Peek and Pop them.
Imports System.IO
Imports DrateTix
Imports ChartFX.WinForms.DataProviders

Public Class Chart_KeyFinancialData
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Runs the report queries through gf_ProcessReport and supplies the adjusted quarter end
    ''' period used when drilling from years to quarters.
    ''' </summary>
    Private pclsRptKeyFinancialData As clsRptKeyFinancialData = New clsRptKeyFinancialData
    Private intReportId As Integer
    ''' <summary>
    ''' A value of 1 turns the 3D view on when a drill-down chart is drawn; any other value draws it
    ''' flat.
    ''' </summary>
    Private iChartOption As Integer
    ''' <summary>
    ''' Chooses the gallery in ps_GenerateDrillDownChart: 0 bar, 1 lines, 2 cylinder bar, 3 pie; for
    ''' 1 and 3 it also swaps which field is the row heading and which is the column heading.
    ''' </summary>
    Private iChartType As Integer
    ''' <summary>
    ''' Report type of the starting chart; Load uses it to limit the period radio buttons (0 or 1
    ''' monthly only, 2 quarterly or monthly, 3 any).
    ''' </summary>
    Private intMainReportType As Integer
    Private strReportTitle As String
    ''' <summary>
    ''' Target period granularity of the next drill-down, set by pf_TransactionType: 0 monthly, 2
    ''' quarterly, 3 yearly.
    ''' </summary>
    Private intDrillDownReportType As Integer

    ''' <summary>
    ''' These stacks run in parallel: index for index they describe the same displayed level, and
    ''' the top of each describes the chart on screen. _chartHistory holds one entry fewer, because
    ''' it only stores charts that were replaced.
    ''' </summary>
    Public _chartHistory As Stack(Of MemoryStream)
    Public _StackFinBIReportingCode As Stack(Of String)
    Public _StackFinEntity As Stack(Of String)
    Public _StackReportType As Stack(Of Integer)
    Public _StackDetailEntityLevel As Stack(Of Boolean)
    Public _StackDetailGrouping As Stack(Of Boolean)
    Public _StackDetailAcc As Stack(Of Boolean)
    Public _StackIsSubGroup As Stack(Of Boolean)
    Public _StackRangeDesc As Stack(Of String)
    ''' <summary>
    ''' Holds one table per level, named by its 1-based position; the last table holds the rows
    ''' behind the chart on screen and is searched by RowDesc3 on a double-click.
    ''' </summary>
    Public lChartDS As DataSet = New DataSet

    ''' <summary>
    ''' Working parameters for the next query. The ps_Retrieve methods fill them,
    ''' ps_GenerateDrillDownChart consumes them, and they are pushed onto the stacks only when the
    ''' query returns rows.
    ''' </summary>
    Private sSQLParamBIReportingCode As String
    Private sSQLParamFinEntity As String
    Private sSQLParamFinFromPeriod As String
    Private sSQLParamFinToPeriod As String
    Private iSQLParamReportType As Integer
    Private blnSQLParamIsDetailEntityLevel As Boolean
    Private blnSQLParamIsDetailGrouping As Boolean
    Private blnSQLParamIsDetailAcc As Boolean
    Private blnSQLParamIsSubGroup As Boolean
    Private sSQLParamRangeDesc As String


    ''' <summary>
    ''' The ByRef arguments are only read and copied into fields, so callers' variables are never
    ''' changed.
    ''' </summary>
    Sub New(ByRef objReportId As Integer, _
    ByRef objChartOption As Integer, _
    ByRef objChartType As Integer, _
    ByRef objMainReportType As Integer, _
    ByRef objReportTitle As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.intReportId = objReportId
        Me.iChartOption = objChartOption
        Me.iChartType = objChartType
        Me.intMainReportType = objMainReportType
        Me.strReportTitle = objReportTitle

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Saves the current chart as a bitmap; a cancelled dialog does nothing, and any export error
    ''' is reported in a message box rather than thrown.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnExport_Click() Handles tlbBsForm.ToolBarbtnExport_Click
        Try
            Dim dlg As New SaveFileDialog()
            dlg.Filter = "Bitmap (*.bmp)|*.bmp"
            dlg.FilterIndex = 1
            dlg.RestoreDirectory = True
            If (dlg.ShowDialog() = DialogResult.OK) Then
                Me.Chart1.Export(ChartFX.WinForms.FileFormat.Bitmap, dlg.FileName)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub tlbBsForm_ToolBarbtnPrint_Click() Handles tlbBsForm.ToolBarbtnPrint_Click
        Chart1.Printer.PrintPreview()
    End Sub

    ''' <summary>
    ''' Sets the period radio buttons from the starting report type, so that drill-downs can only
    ''' keep or refine the period. A monthly start leaves only Monthly usable.
    ''' </summary>
    Private Sub bsChart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If intMainReportType = 0 Or intMainReportType = 1 Then
            rdAnalysisYearly.Enabled = False
            rdQuarterly.Enabled = False
            rdMonthly.Checked = True
        End If

        ' Monthly stays enabled here so that quarters can be drilled down into months.
        If intMainReportType = 2 Then
            rdAnalysisYearly.Enabled = False
            rdQuarterly.Checked = True
        End If

        ' All three options stay enabled for a yearly start, with Yearly preselected.
        If intMainReportType = 3 Then
            rdAnalysisYearly.Checked = True
        End If

        Me.CenterToScreen()
    End Sub

    ''' <summary>
    ''' Adds the form caption as a bold red title docked on the chart.
    ''' </summary>
    Private Sub bsChart_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim tDockable As ChartFX.WinForms.TitleDockable = New ChartFX.WinForms.TitleDockable()
        tDockable.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        tDockable.Text = Me.Text
        tDockable.TextColor = System.Drawing.Color.FromArgb(255, 0, 0)
        Me.Chart1.Titles.AddRange(New ChartFX.WinForms.TitleDockable() {tDockable})
    End Sub

    ''' <summary>
    ''' Maps the checked radio button to the drill-down type. If none is checked,
    ''' intDrillDownReportType keeps its previous value.
    ''' </summary>
    Private Sub pf_TransactionType()
        If Me.rdMonthly.Checked = True Then
            intDrillDownReportType = 0
        ElseIf Me.rdQuarterly.Checked = True Then
            intDrillDownReportType = 2
        ElseIf Me.rdAnalysisYearly.Checked = True Then
            intDrillDownReportType = 3
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Snapshots the current chart as XML into a fresh stream, so that btnBack can import it back.
    ''' It must run before the chart's data source is replaced.
    ''' </summary>
    Private Sub PushChart()
        Dim m As New MemoryStream
        Me.Chart1.Export(ChartFX.WinForms.FileFormat.Xml, m)
        Me._chartHistory.Push(m)
    End Sub

    ''' <summary>
    ''' Drills one level deeper from the clicked point, using the parameters on top of the stacks as
    ''' the starting state.
    ''' </summary>
    Private Sub Chart1_MouseDoubleClick(ByVal sender As Object, ByVal e As ChartFX.WinForms.HitTestEventArgs) Handles Chart1.MouseDoubleClick
        Dim pblnTransactionDetails As Boolean
        Dim pblnDetailGroup As Boolean
        Dim pblnDetailAcc As Boolean

        ' A negative point index means no data point was hit, so the click is ignored.
        If e.Point >= 0 Then
            ' Points with an empty axis label have no row to look up, so they are skipped.
            If Not Chart1.AxisX.Labels(e.Point) = "" Then
                pblnTransactionDetails = Me._StackDetailEntityLevel.Peek
                pblnDetailGroup = Me._StackDetailGrouping.Peek
                pblnDetailAcc = Me._StackDetailAcc.Peek

                ' When all three detail flags are set, the chart is already at account level and
                ' has no deeper query, so the PDF beside the executable is opened instead.
                If pblnTransactionDetails = True And pblnDetailGroup = True And pblnDetailAcc = True Then
                    System.Diagnostics.Process.Start(Application.StartupPath & "\InvList.pdf")
                    Exit Sub
                Else
                    ' Order matters: the drill type must be set before parameters are derived,
                    ' because the derivation branches on it, and generation reads the fields that
                    ' the derivation fills.
                    pf_TransactionType()
                    ps_RetrievePreviousChartDataAndAssignVariable(e)
                    ps_GenerateDrillDownChart()
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Derives the next query parameters from the current level (stack tops), the clicked row of
    ''' the last table and the chosen drill type. When the drill type equals the current period
    ''' type, the detail flags advance one step. When the period is refined (for example quarterly
    ''' to monthly), the flags are kept and only the period and filter change.
    ''' </summary>
    Private Sub ps_RetrievePreviousChartDataAndAssignVariable(ByVal e As ChartFX.WinForms.HitTestEventArgs)
        Try
            Dim pblnIsPieChartType As Boolean = False
            Dim pblnTransactionDetails As Boolean
            Dim pblnDetailGroup As Boolean
            Dim pblnDetailAcc As Boolean

            ' Resets every parameter first so that nothing from an earlier click leaks into this
            ' query. Periods default to "0" when no matching row is found.
            sSQLParamBIReportingCode = ""
            sSQLParamFinEntity = ""
            sSQLParamFinFromPeriod = "0"
            sSQLParamFinToPeriod = "0"
            iSQLParamReportType = 0
            blnSQLParamIsDetailEntityLevel = False
            blnSQLParamIsDetailGrouping = False
            blnSQLParamIsDetailAcc = False
            blnSQLParamIsSubGroup = False
            sSQLParamRangeDesc = ""

            ' The stack tops describe the chart currently displayed, which is the level being
            ' drilled from.
            Dim pstrFinBIReportingCode As String = _StackFinBIReportingCode.Peek
            Dim pstrFinEntity As String = _StackFinEntity.Peek
            Dim piReportType As Integer = _StackReportType.Peek
            pblnTransactionDetails = Me._StackDetailEntityLevel.Peek
            pblnDetailGroup = Me._StackDetailGrouping.Peek
            pblnDetailAcc = Me._StackDetailAcc.Peek
            Dim pblnIsSubGroup = Me._StackIsSubGroup.Peek
            Dim pstrRangeDesc = Me._StackRangeDesc.Peek

            With Me.lChartDS
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.Count - 1)
                        Dim psFilterText As String

                        psFilterText = ""
                        ' The bar mapping and the pie/lines mapping put RowDesc3 on opposite
                        ' headings, so the clicked text comes from the axis label for pie and
                        ' lines and from the series name otherwise.
                        If Me.Chart1.Gallery = ChartFX.WinForms.Gallery.Pie Or Me.Chart1.Gallery = ChartFX.WinForms.Gallery.Lines Then
                            psFilterText = Me.Chart1.AxisX.Labels(e.Point)
                        Else
                            psFilterText = Me.Chart1.Series(e.Series).Text
                        End If

                        ' Quotes are doubled because the text is placed inside a quoted
                        ' DataTable.Select literal; for example O'Neil becomes O''Neil.
                        psFilterText = psFilterText.Replace("'", "''")

                        ' Only the first matching row is used; its period codes bound the next
                        ' query.
                        Dim pRowSelected() As DataRow = .Select("RowDesc3 = '" & psFilterText & "'")
                        If pRowSelected.Length > 0 Then

                            sSQLParamFinFromPeriod = CStr(pRowSelected(0).Item("FromPeriodCode"))
                            sSQLParamFinToPeriod = CStr(pRowSelected(0).Item("ToPeriodCode"))


                            ' When drilling from years into quarters, the clicked row's end period
                            ' is replaced by whatever gf_ProcessQuarterMaxPeriod returns, unless
                            ' that result is empty.
                            If piReportType = 3 And intDrillDownReportType = 2 Then
                                Dim pstr_Out As String

                                pstr_Out = pclsRptKeyFinancialData.gf_ProcessQuarterMaxPeriod(pRowSelected(0).Item("ToPeriodCode"))

                                If Not pstr_Out = "" Then
                                    sSQLParamFinToPeriod = pstr_Out
                                End If
                            End If
                        End If
                    End With
                End If
            End With

            ' Pie and Lines charts are grouped together as in the lookup above, and the flag is
            ' passed on to the row-lookup helpers.
            If Me.Chart1.Gallery = ChartFX.WinForms.Gallery.Pie Or Me.Chart1.Gallery = ChartFX.WinForms.Gallery.Lines Then
                pblnIsPieChartType = True
            End If

            ' Monthly-based reports can only drill monthly (the other radios are disabled), so the
            ' report type stays the same.
            If piReportType = 0 Or piReportType = 1 Then
                If intDrillDownReportType = 0 Then
                    iSQLParamReportType = piReportType
                End If

                ' The flags step through the detail levels: none set leads to entity level; entity
                ' leads to entity plus grouping, filtered by the clicked entity or group; entity
                ' plus grouping leads to accounts, filtered by the clicked range.
                If intDrillDownReportType = 0 Then
                    If pblnTransactionDetails = False And pblnDetailGroup = False And pblnDetailAcc = False Then
                        sSQLParamBIReportingCode = pstrFinBIReportingCode
                        sSQLParamFinEntity = pstrFinEntity
                        blnSQLParamIsDetailEntityLevel = True
                        blnSQLParamIsDetailGrouping = False
                        blnSQLParamIsDetailAcc = False
                        blnSQLParamIsSubGroup = pblnIsSubGroup
                        sSQLParamRangeDesc = ""
                    End If

                    ' The clicked row's code becomes the new entity or reporting code.
                    ' ps_RetrievePreviousEntityGroupCodeSameReportType also sets the subgroup
                    ' flag.
                    If pblnTransactionDetails = True And pblnDetailGroup = False And pblnDetailAcc = False Then
                        ps_RetrievePreviousEntityGroupCodeSameReportType(e, pblnIsPieChartType)
                        blnSQLParamIsDetailEntityLevel = True
                        blnSQLParamIsDetailGrouping = True
                        blnSQLParamIsDetailAcc = False
                        sSQLParamRangeDesc = ""
                    End If

                    ' Entity and reporting code carry over from the current level, and only the
                    ' range description comes from the clicked row.
                    If pblnTransactionDetails = True And pblnDetailGroup = True And pblnDetailAcc = False Then
                        sSQLParamBIReportingCode = pstrFinBIReportingCode
                        sSQLParamFinEntity = pstrFinEntity
                        blnSQLParamIsDetailEntityLevel = True
                        blnSQLParamIsDetailGrouping = True
                        blnSQLParamIsDetailAcc = True
                        blnSQLParamIsSubGroup = pblnIsSubGroup
                        ps_RetrievePreviousRangeDescSameReportType(e, pblnIsPieChartType)
                    End If
                End If

            End If

            ' A quarterly level drills either at the same quarterly type or down to months.
            ' Monthly drill-down sends report type 1, not 0.
            If piReportType = 2 Then
                If intDrillDownReportType = 2 Then
                    iSQLParamReportType = intDrillDownReportType
                End If

                If intDrillDownReportType = 0 Then
                    iSQLParamReportType = 1
                End If

                If intDrillDownReportType = 2 Then
                    If pblnTransactionDetails = False And pblnDetailGroup = False And pblnDetailAcc = False Then
                        sSQLParamBIReportingCode = pstrFinBIReportingCode
                        sSQLParamFinEntity = pstrFinEntity
                        blnSQLParamIsDetailEntityLevel = True
                        blnSQLParamIsDetailGrouping = False
                        blnSQLParamIsDetailAcc = False
                        blnSQLParamIsSubGroup = pblnIsSubGroup
                        sSQLParamRangeDesc = ""
                    End If

                    If pblnTransactionDetails = True And pblnDetailGroup = False And pblnDetailAcc = False Then
                        ps_RetrievePreviousEntityGroupCodeSameReportType(e, pblnIsPieChartType)
                        blnSQLParamIsDetailEntityLevel = True
                        blnSQLParamIsDetailGrouping = True
                        blnSQLParamIsDetailAcc = False
                        sSQLParamRangeDesc = ""
                    End If

                    If pblnTransactionDetails = True And pblnDetailGroup = True And pblnDetailAcc = False Then
                        sSQLParamBIReportingCode = pstrFinBIReportingCode
                        sSQLParamFinEntity = pstrFinEntity
                        blnSQLParamIsDetailEntityLevel = True
                        blnSQLParamIsDetailGrouping = True
                        blnSQLParamIsDetailAcc = True
                        blnSQLParamIsSubGroup = pblnIsSubGroup
                        ps_RetrievePreviousRangeDescSameReportType(e, pblnIsPieChartType)
                    End If
                End If

                ' Refining the period keeps the detail flags as they are, so the same level of
                ' detail is shown over the clicked period. At entity or range level, the clicked
                ' row still narrows the filter.
                If intDrillDownReportType = 0 Then
                    If pblnTransactionDetails = False And pblnDetailGroup = False And pblnDetailAcc = False Then
                        sSQLParamBIReportingCode = pstrFinBIReportingCode
                        sSQLParamFinEntity = pstrFinEntity
                        blnSQLParamIsDetailEntityLevel = pblnTransactionDetails
                        blnSQLParamIsDetailGrouping = pblnDetailGroup
                        blnSQLParamIsDetailAcc = pblnDetailAcc
                        blnSQLParamIsSubGroup = pblnIsSubGroup
                        sSQLParamRangeDesc = pstrRangeDesc
                    End If
                    If pblnTransactionDetails = True And pblnDetailGroup = False And pblnDetailAcc = False Then
                        ps_RetrievePreviousEntityGroupCodeSameReportType(e, pblnIsPieChartType)
                        blnSQLParamIsDetailEntityLevel = pblnTransactionDetails
                        blnSQLParamIsDetailGrouping = pblnDetailGroup
                        blnSQLParamIsDetailAcc = pblnDetailAcc
                        sSQLParamRangeDesc = pstrRangeDesc
                    End If

                    If pblnTransactionDetails = True And pblnDetailGroup = True And pblnDetailAcc = False Then
                        sSQLParamBIReportingCode = pstrFinBIReportingCode
                        sSQLParamFinEntity = pstrFinEntity
                        blnSQLParamIsDetailEntityLevel = pblnTransactionDetails
                        blnSQLParamIsDetailGrouping = pblnDetailGroup
                        blnSQLParamIsDetailAcc = pblnDetailAcc
                        blnSQLParamIsSubGroup = pblnIsSubGroup
                        ps_RetrievePreviousRangeDescSameReportType(e, pblnIsPieChartType)
                    End If
                End If
            End If

            ' A yearly level passes the chosen drill type straight through as the report type,
            ' whether it is yearly, quarterly or monthly.
            If piReportType = 3 Then

                iSQLParamReportType = intDrillDownReportType

                If intDrillDownReportType = 3 Then
                    If pblnTransactionDetails = False And pblnDetailGroup = False And pblnDetailAcc = False Then
                        sSQLParamBIReportingCode = pstrFinBIReportingCode
                        sSQLParamFinEntity = pstrFinEntity
                        blnSQLParamIsDetailEntityLevel = True
                        blnSQLParamIsDetailGrouping = False
                        blnSQLParamIsDetailAcc = False
                        blnSQLParamIsSubGroup = pblnIsSubGroup
                        sSQLParamRangeDesc = ""
                    End If

                    If pblnTransactionDetails = True And pblnDetailGroup = False And pblnDetailAcc = False Then
                        ps_RetrievePreviousEntityGroupCodeSameReportType(e, pblnIsPieChartType)
                        blnSQLParamIsDetailEntityLevel = True
                        blnSQLParamIsDetailGrouping = True
                        blnSQLParamIsDetailAcc = False
                        sSQLParamRangeDesc = ""
                    End If

                    If pblnTransactionDetails = True And pblnDetailGroup = True And pblnDetailAcc = False Then
                        sSQLParamBIReportingCode = pstrFinBIReportingCode
                        sSQLParamFinEntity = pstrFinEntity
                        blnSQLParamIsDetailEntityLevel = True
                        blnSQLParamIsDetailGrouping = True
                        blnSQLParamIsDetailAcc = True
                        blnSQLParamIsSubGroup = pblnIsSubGroup
                        ps_RetrievePreviousRangeDescSameReportType(e, pblnIsPieChartType)
                    End If
                End If

                ' Monthly and quarterly refinements from a yearly level share this branch; both
                ' keep the current flags.
                If intDrillDownReportType = 0 Or intDrillDownReportType = 2 Then
                    If pblnTransactionDetails = False And pblnDetailGroup = False And pblnDetailAcc = False Then
                        sSQLParamBIReportingCode = pstrFinBIReportingCode
                        sSQLParamFinEntity = pstrFinEntity
                        blnSQLParamIsDetailEntityLevel = pblnTransactionDetails
                        blnSQLParamIsDetailGrouping = pblnDetailGroup
                        blnSQLParamIsDetailAcc = pblnDetailAcc
                        blnSQLParamIsSubGroup = pblnIsSubGroup
                        sSQLParamRangeDesc = pstrRangeDesc
                    End If
                    If pblnTransactionDetails = True And pblnDetailGroup = False And pblnDetailAcc = False Then
                        ps_RetrievePreviousEntityGroupCodeSameReportType(e, pblnIsPieChartType)
                        blnSQLParamIsDetailEntityLevel = pblnTransactionDetails
                        blnSQLParamIsDetailGrouping = pblnDetailGroup
                        blnSQLParamIsDetailAcc = pblnDetailAcc
                        sSQLParamRangeDesc = pstrRangeDesc
                    End If

                    If pblnTransactionDetails = True And pblnDetailGroup = True And pblnDetailAcc = False Then
                        sSQLParamBIReportingCode = pstrFinBIReportingCode
                        sSQLParamFinEntity = pstrFinEntity
                        blnSQLParamIsDetailEntityLevel = pblnTransactionDetails
                        blnSQLParamIsDetailGrouping = pblnDetailGroup
                        blnSQLParamIsDetailAcc = pblnDetailAcc
                        blnSQLParamIsSubGroup = pblnIsSubGroup
                        ps_RetrievePreviousRangeDescSameReportType(e, pblnIsPieChartType)
                    End If
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Finds the clicked row in the last table and reads its IsSubGroup column. A subgroup's
    ''' RowCode becomes the reporting code with the entity cleared; otherwise RowCode becomes the
    ''' entity with the reporting code cleared. With no matching row, the parameters are left
    ''' untouched.
    ''' </summary>
    Private Sub ps_RetrievePreviousEntityGroupCodeSameReportType(ByVal e As ChartFX.WinForms.HitTestEventArgs, ByRef blnIsPieChartType As Boolean)
        With Me.lChartDS
            If .Tables.Count > 0 Then
                With .Tables(.Tables.Count - 1)
                    Dim psFilterText As String

                    psFilterText = ""
                    If blnIsPieChartType = True Then
                        psFilterText = Me.Chart1.AxisX.Labels(e.Point)
                    Else
                        psFilterText = Me.Chart1.Series(e.Series).Text
                    End If

                    psFilterText = psFilterText.Replace("'", "''")

                    Dim pRowSelected() As DataRow = .Select("RowDesc3 = '" & psFilterText & "'")

                    If pRowSelected.Length > 0 Then
                        blnSQLParamIsSubGroup = CBool(pRowSelected(0).Item("IsSubGroup"))
                        If blnSQLParamIsSubGroup = True Then
                            sSQLParamBIReportingCode = CStr(pRowSelected(0).Item("RowCode"))
                            sSQLParamFinEntity = ""
                            blnSQLParamIsSubGroup = True
                        Else
                            sSQLParamBIReportingCode = ""
                            sSQLParamFinEntity = CStr(pRowSelected(0).Item("RowCode"))
                            blnSQLParamIsSubGroup = False
                        End If

                    End If


                End With
            End If
        End With
    End Sub
    ''' <summary>
    ''' Takes RowDesc2 of the clicked row as the range description for the account-level query; with
    ''' no match it stays as already set.
    ''' </summary>
    Private Sub ps_RetrievePreviousRangeDescSameReportType(ByVal e As ChartFX.WinForms.HitTestEventArgs, ByRef blnIsPieChartType As Boolean)
        With Me.lChartDS
            If .Tables.Count > 0 Then
                With .Tables(.Tables.Count - 1)
                    Dim psFilterText As String

                    psFilterText = ""
                    If blnIsPieChartType = True Then
                        psFilterText = Me.Chart1.AxisX.Labels(e.Point)
                    Else
                        psFilterText = Me.Chart1.Series(e.Series).Text
                    End If

                    psFilterText = psFilterText.Replace("'", "''")
                    Dim pRowSelected() As DataRow = .Select("RowDesc3 = '" & psFilterText & "'")
                    If pRowSelected.Length > 0 Then
                        sSQLParamRangeDesc = CStr(pRowSelected(0).Item("RowDesc2"))
                    End If
                End With

            End If
        End With

    End Sub

    ''' <summary>
    ''' Runs the report with the prepared parameters. If rows come back, it stores a copy of them as
    ''' a new level, pushes the old chart and the new parameters, and redraws the chart from the
    ''' result.
    ''' </summary>
    Private Sub ps_GenerateDrillDownChart()
        Try

            Dim objDS As DataSet
            Dim strLabelDesc As String
            Dim bizRptDP As ChartFX.WinForms.DataProviders.CrosstabDataProvider
            Dim pdtTable As DataTable
            Dim i, j, pIndex As Integer
            Dim pNewRow As DataRow

            objDS = New DataSet

            strLabelDesc = ""

            objDS = pclsRptKeyFinancialData.gf_ProcessReport(sSQLParamFinFromPeriod, sSQLParamFinToPeriod, _
                sSQLParamFinEntity, sSQLParamBIReportingCode, iSQLParamReportType, intReportId, _
                blnSQLParamIsDetailEntityLevel, blnSQLParamIsDetailGrouping, _
                blnSQLParamIsDetailAcc, blnSQLParamIsSubGroup, sSQLParamRangeDesc, "")

            ' With no data set or no rows, nothing is pushed and the chart stays as it was, so the
            ' stacks, tables and history remain in step.
            If objDS Is Nothing Then
                Exit Sub
            End If

            If objDS.Tables(0).Rows.Count > 0 Then

                ' The x-axis title names the detail level from the flags; when no flag combination
                ' matches, it names the period by report type.
                If blnSQLParamIsDetailEntityLevel = True And blnSQLParamIsDetailGrouping = False And blnSQLParamIsDetailAcc = False Then
                    strLabelDesc = "Entity Level"
                ElseIf blnSQLParamIsDetailEntityLevel = True And blnSQLParamIsDetailGrouping = True And blnSQLParamIsDetailAcc = False Then
                    strLabelDesc = "Account Code Range"
                ElseIf blnSQLParamIsDetailEntityLevel = True And blnSQLParamIsDetailGrouping = True And blnSQLParamIsDetailAcc = True Then
                    strLabelDesc = "Account Code"
                Else
                    Select Case iSQLParamReportType
                        Case 0, 1
                            strLabelDesc = "Period"
                        Case 2
                            strLabelDesc = "Quarter"
                        Case 3
                            strLabelDesc = "Year"
                    End Select
                End If


                ' With 2 tables present, the new table is named "3" and becomes the third; btnBack
                ' later sees a count of 3 and removes table "3".
                pIndex = Me.lChartDS.Tables.Count
                pdtTable = New DataTable(CStr(pIndex + 1))

                ' Columns and rows are copied by value into a new table, because a DataTable that
                ' already belongs to objDS cannot be added to lChartDS.
                With objDS.Tables(0)
                    For i = 0 To .Columns.Count - 1
                        pdtTable.Columns.Add(.Columns(i).ColumnName, .Columns(i).DataType)
                    Next

                    For i = 0 To .Rows.Count - 1
                        pNewRow = pdtTable.NewRow

                        For j = 0 To .Columns.Count - 1
                            pNewRow.Item(j) = .Rows(i)(j)
                        Next

                        pdtTable.Rows.Add(pNewRow)
                    Next
                End With

                ' The old chart is snapshotted before the data source changes. The table and all
                ' eight parameter stacks then grow together, which keeps the one-pop-per-level
                ' contract of btnBack.
                PushChart()
                Me.lChartDS.Tables.Add(pdtTable)

                Me._StackFinBIReportingCode.Push(sSQLParamBIReportingCode)
                Me._StackFinEntity.Push(sSQLParamFinEntity)
                Me._StackReportType.Push(iSQLParamReportType)
                Me._StackDetailEntityLevel.Push(blnSQLParamIsDetailEntityLevel)
                Me._StackDetailGrouping.Push(blnSQLParamIsDetailGrouping)
                Me._StackDetailAcc.Push(blnSQLParamIsDetailAcc)
                Me._StackIsSubGroup.Push(blnSQLParamIsSubGroup)
                Me._StackRangeDesc.Push(sSQLParamRangeDesc)


                Chart1.AxisX.Title.Text = strLabelDesc

                If iChartOption = 1 Then
                    Chart1.View3D.Enabled = True
                Else
                    Chart1.View3D.Enabled = False
                End If

                Dim strTitle As String = ""

                strTitle = strReportTitle

                Chart1.AxisY.LabelsFormat.Decimals = 0
                Chart1.AxisY.LabelsFormat.Format = ChartFX.WinForms.AxisFormat.Number
                Chart1.AxisY.Title.Text = strTitle

                ' After a drill, coarser period choices are disabled, so later drill-downs cannot
                ' go back to a coarser period except through Back.
                If Me.rdMonthly.Checked = True Then
                    Me.rdAnalysisYearly.Enabled = False
                    Me.rdQuarterly.Enabled = False
                End If

                If Me.rdQuarterly.Checked = True Then
                    Me.rdAnalysisYearly.Enabled = False
                End If

                ' Chart types other than 0 to 3 leave the gallery as it is.
                If iChartType = 0 Then
                    Chart1.AllSeries.Gallery = ChartFX.WinForms.Gallery.Bar
                End If

                If iChartType = 1 Then
                    Chart1.AllSeries.Gallery = ChartFX.WinForms.Gallery.Lines
                End If

                If iChartType = 2 Then
                    Chart1.AllSeries.BarShape = ChartFX.WinForms.BarShape.Cylinder
                    Chart1.AllSeries.Gallery = ChartFX.WinForms.Gallery.Bar
                End If

                If iChartType = 3 Then
                    Chart1.AllSeries.Gallery = ChartFX.WinForms.Gallery.Pie
                    CType(Chart1.GalleryAttributes, ChartFX.WinForms.Galleries.Pie).ExplodingMode = ChartFX.WinForms.Galleries.ExplodingMode.All
                    CType(Chart1.GalleryAttributes, ChartFX.WinForms.Galleries.Pie).Shadows = True
                End If

                bizRptDP = New ChartFX.WinForms.DataProviders.CrosstabDataProvider

                bizRptDP.DataSource = objDS.Tables(0)

                Chart1.DataSourceSettings.Fields.Clear()

                ' For Pie and Lines, RowDesc1 and RowDesc3 swap roles. The double-click lookup
                ' mirrors this by reading the axis label instead of the series name.
                If iChartType = 3 Or iChartType = 1 Then
                    Chart1.DataSourceSettings.Fields.Add(New ChartFX.WinForms.FieldMap("RowDesc1", ChartFX.WinForms.FieldUsage.RowHeading))
                    Chart1.DataSourceSettings.Fields.Add(New ChartFX.WinForms.FieldMap("RowDesc3", ChartFX.WinForms.FieldUsage.ColumnHeading))
                    Chart1.DataSourceSettings.Fields.Add(New ChartFX.WinForms.FieldMap("Amount", ChartFX.WinForms.FieldUsage.Value))
                Else
                    Chart1.DataSourceSettings.Fields.Add(New ChartFX.WinForms.FieldMap("RowDesc3", ChartFX.WinForms.FieldUsage.RowHeading))
                    Chart1.DataSourceSettings.Fields.Add(New ChartFX.WinForms.FieldMap("RowDesc1", ChartFX.WinForms.FieldUsage.ColumnHeading))
                    Chart1.DataSourceSettings.Fields.Add(New ChartFX.WinForms.FieldMap("Amount", ChartFX.WinForms.FieldUsage.Value))
                End If

                ' The crosstab provider pivots the result table by the field map; the scale is
                ' recalculated for the new values.
                Chart1.DataSource = bizRptDP
                Chart1.RecalculateScale()

                ' At least two levels now exist, so Back has something to return to.
                btnBack.Visible = True

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns to the previous level. It pops one entry from every parameter stack, restores the
    ''' period radios for the level now on top, removes the last table, and imports the saved chart
    ''' snapshot.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Me._StackFinBIReportingCode.Pop()
            Me._StackFinEntity.Pop()
            Dim piReportType As Integer = Me._StackReportType.Pop
            Me._StackDetailEntityLevel.Pop()
            Me._StackDetailGrouping.Pop()
            Me._StackDetailAcc.Pop()
            Me._StackIsSubGroup.Pop()
            Me._StackRangeDesc.Pop()


            ' After the pop, Peek gives the report type of the level being returned to, which
            ' drives the radio button rules below.
            piReportType = Me._StackReportType.Peek

            ' Every option is first enabled and unchecked, then the same rules as Load are applied
            ' for the restored report type.
            Me.rdAnalysisYearly.Checked = False
            Me.rdAnalysisYearly.Enabled = True
            Me.rdQuarterly.Checked = False
            Me.rdQuarterly.Enabled = True
            Me.rdMonthly.Checked = False
            Me.rdMonthly.Enabled = True

            If piReportType = 0 Or piReportType = 1 Then
                Me.rdAnalysisYearly.Enabled = False
                Me.rdQuarterly.Enabled = False
                Me.rdMonthly.Checked = True
            End If

            If piReportType = 2 Then
                Me.rdAnalysisYearly.Enabled = False
                Me.rdQuarterly.Checked = True
            End If

            If piReportType = 3 Then
                Me.rdAnalysisYearly.Checked = True
            End If

            ' The last table is removed by name, which relies on the position-based naming used in
            ' ps_GenerateDrillDownChart.
            Dim pint As Integer
            pint = lChartDS.Tables.Count
            lChartDS.Tables.Remove(CStr(pint))
            Dim b As MemoryStream = Me._chartHistory.Pop()
            ' The stream is rewound because the export left its position at the end, and import
            ' reads from the current position.
            b.Position = 0L
            Me.Chart1.Import(ChartFX.WinForms.FileFormat.Xml, b)

            Dim p As Integer = 0
            p = lChartDS.Tables.Count
            ' A single remaining table means the starting level is shown again, so Back is hidden.
            If p = 1 Then
                btnBack.Visible = False
            End If

        Catch ex As Exception

        Finally
            ' The cursor is reset even when a pop, remove or import fails.
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
