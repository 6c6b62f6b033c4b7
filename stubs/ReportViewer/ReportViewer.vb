' Stand-in for the report viewer control (Microsoft.Reporting.WinForms.ReportViewer). A report
' renderer can't be rebuilt here: the viewer shows the parameters of its LocalReport and the rows
' of each data source in a grid, prints them as text, and raises Drillthrough when a row is
' double-clicked, handing on that row's values as the parameters of the report to drill into.
Imports System.ComponentModel
Imports System.Drawing.Printing

Namespace Microsoft.Reporting.WinForms

    Public Enum ZoomMode
        FullPage
        PageWidth
        Percent
    End Enum

    Public Enum DisplayMode
        Normal
        PrintLayout
    End Enum

    Public Class DrillthroughEventArgs
        Inherits CancelEventArgs

        Private mReportPath As String
        Private mReport As Report

        Public Sub New(ByVal reportPath As String, ByVal report As Report)
            mReportPath = reportPath
            mReport = report
        End Sub

        Public ReadOnly Property ReportPath() As String
            Get
                Return mReportPath
            End Get
        End Property

        Public ReadOnly Property Report() As Report
            Get
                Return mReport
            End Get
        End Property
    End Class

    Public Delegate Sub DrillthroughEventHandler(ByVal sender As Object, ByVal e As DrillthroughEventArgs)

    Public Class ReportViewer
        Inherits UserControl

        Private mLocalReport As New LocalReport
        Private mShowToolBar As Boolean = True
        Private mShowPrintButton As Boolean = True
        Private mShowRefreshButton As Boolean = True
        Private WithEvents tlsBar As New ToolStrip
        Private WithEvents btnPrint As New ToolStripButton("Print")
        Private WithEvents btnRefresh As New ToolStripButton("Refresh")
        Private lblParameters As New Label
        Private tabData As New TabControl

        Public Event Drillthrough As DrillthroughEventHandler

        Public Sub New()
            tlsBar.Items.AddRange(New ToolStripItem() {btnPrint, btnRefresh})
            lblParameters.Dock = DockStyle.Top
            lblParameters.AutoSize = True
            tabData.Dock = DockStyle.Fill
            Controls.Add(tabData)
            Controls.Add(lblParameters)
            Controls.Add(tlsBar)
            ZoomMode = ZoomMode.PageWidth
            ZoomPercent = 100
        End Sub

        Public ReadOnly Property LocalReport() As LocalReport
            Get
                Return mLocalReport
            End Get
        End Property

        Public Property ShowToolBar() As Boolean
            Get
                Return mShowToolBar
            End Get
            Set(ByVal value As Boolean)
                mShowToolBar = value
                tlsBar.Visible = value
            End Set
        End Property

        Public Property ShowPrintButton() As Boolean
            Get
                Return mShowPrintButton
            End Get
            Set(ByVal value As Boolean)
                mShowPrintButton = value
                btnPrint.Visible = value
            End Set
        End Property

        Public Property ShowRefreshButton() As Boolean
            Get
                Return mShowRefreshButton
            End Get
            Set(ByVal value As Boolean)
                mShowRefreshButton = value
                btnRefresh.Visible = value
            End Set
        End Property

        ''' <summary>
        ''' These flags only hold their values and nothing here reads them, while in the real viewer
        ''' each one shows or hides the matching part of the viewer.
        ''' </summary>
        Public Property ShowContextMenu() As Boolean = True
        Public Property ShowCredentialPrompts() As Boolean = True
        Public Property ShowDocumentMapButton() As Boolean = True
        Public Property ShowExportButton() As Boolean = True
        Public Property ShowParameterPrompts() As Boolean = True
        Public Property ShowProgress() As Boolean = True
        Public Property ShowPromptAreaButton() As Boolean = True
        Public Property ShowBackButton() As Boolean = True
        Public Property ShowFindControls() As Boolean = True
        Public Property ShowStopButton() As Boolean = True
        ''' <summary>
        ''' The zoom settings are stored but never applied here; the real viewer scales its rendered
        ''' pages by them.
        ''' </summary>
        Public Property ZoomMode() As ZoomMode
        Public Property ZoomPercent() As Integer

        ''' <summary>
        ''' The plain viewer has one layout: the print layout shows the same grids.
        ''' </summary>
        Public Sub SetDisplayMode(ByVal mode As DisplayMode)
        End Sub

        ''' <summary>
        ''' Drops the report and its data, and clears the display.
        ''' </summary>
        Public Sub Reset()
            mLocalReport = New LocalReport
            lblParameters.Text = ""
            tabData.TabPages.Clear()
        End Sub

        ''' <summary>
        ''' Shows the report's parameters and one grid per data source.
        ''' </summary>
        Public Sub RefreshReport()
            Dim lines As New List(Of String)
            For Each p As ReportParameterInfo In mLocalReport.GetParameters()
                lines.Add(p.Name & ": " & String.Join(", ", p.Values))
            Next
            lblParameters.Text = String.Join(Environment.NewLine, lines)
            tabData.TabPages.Clear()
            For Each ds As ReportDataSource In mLocalReport.DataSources
                Dim grid As New DataGridView
                grid.Dock = DockStyle.Fill
                grid.ReadOnly = True
                grid.AllowUserToAddRows = False
                grid.DataSource = ds.Value
                AddHandler grid.CellDoubleClick, AddressOf grid_CellDoubleClick
                Dim page As New TabPage(ds.Name)
                page.Controls.Add(grid)
                tabData.TabPages.Add(page)
            Next
        End Sub

        Private Sub grid_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 Then Exit Sub
            Dim grid As DataGridView = DirectCast(sender, DataGridView)
            Dim target As New LocalReport
            target.ReportEmbeddedResource = mLocalReport.ReportEmbeddedResource
            Dim params As New List(Of ReportParameter)
            For Each col As DataGridViewColumn In grid.Columns
                params.Add(New ReportParameter(col.DataPropertyName, Convert.ToString(grid.Rows(e.RowIndex).Cells(col.Index).Value)))
            Next
            target.SetParameters(params)
            ' The path handed on is the current report's own resource, and the target reuses the
            ' same definition, whereas the real viewer passes the path of the drillthrough target
            ' named in the report.
            OnDrillthrough(New DrillthroughEventArgs(mLocalReport.ReportEmbeddedResource, target))
        End Sub

        Protected Overridable Sub OnDrillthrough(ByVal e As DrillthroughEventArgs)
            RaiseEvent Drillthrough(Me, e)
        End Sub

        ''' <summary>
        ''' Asks for a printer and prints the report as text.
        ''' </summary>
        Public Function PrintDialog() As DialogResult
            Using doc As New PrintDocument, dlg As New PrintDialog
                Dim lines() As String = mLocalReport.ToText().Split(New String() {Environment.NewLine}, StringSplitOptions.None)
                Dim index As Integer = 0
                AddHandler doc.PrintPage, Sub(s As Object, ev As PrintPageEventArgs)
                                              Dim y As Single = ev.MarginBounds.Top
                                              While index < lines.Length AndAlso y < ev.MarginBounds.Bottom
                                                  ev.Graphics.DrawString(lines(index), Font, Brushes.Black, ev.MarginBounds.Left, y)
                                                  y += Font.GetHeight(ev.Graphics)
                                                  index += 1
                                              End While
                                              ev.HasMorePages = index < lines.Length
                                          End Sub
                dlg.Document = doc
                Dim result As DialogResult = dlg.ShowDialog(Me)
                If result = DialogResult.OK Then doc.Print()
                Return result
            End Using
        End Function

        Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click
            PrintDialog()
        End Sub

        Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
            RefreshReport()
        End Sub

        ''' <summary>
        ''' The viewer names itself by its type alone; the report container finds its viewers so.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return GetType(ReportViewer).FullName
        End Function
    End Class

End Namespace
