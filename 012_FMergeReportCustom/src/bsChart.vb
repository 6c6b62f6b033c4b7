''' <summary>
''' Shows a chart in a window and lets the user export it as a bitmap, preview a printout, or close
''' the form. Two charts can back the form: Chart1, and a framework chart that ChartControl creates
''' on first read. When created, that chart takes Chart1's bounds and anchoring on bpnlBsForm and
''' Chart1 is hidden. Export and Print act on the framework chart once it exists, otherwise on
''' Chart1.
''' </summary>
Public Class bsChart
    ''' <summary>
    ''' Stays Nothing until ChartControl is first read; Export and Print test it to pick the live
    ''' chart.
    ''' </summary>
    Private _ChartControl As System.Windows.Forms.DataVisualization.Charting.Chart

    ''' <summary>
    ''' The framework chart, for callers that build areas, series and legends by name. It is made
    ''' on first use and takes Chart1's place on the form; Export and Print then act on it.
    ''' </summary>
    Public ReadOnly Property ChartControl() As System.Windows.Forms.DataVisualization.Charting.Chart
        Get
            If _ChartControl Is Nothing Then
                _ChartControl = New System.Windows.Forms.DataVisualization.Charting.Chart
                ' Copying bounds and anchor makes the new chart fill Chart1's spot and resize the
                ' same way.
                _ChartControl.Bounds = Chart1.Bounds
                _ChartControl.Anchor = Chart1.Anchor
                Chart1.Visible = False
                bpnlBsForm.Controls.Add(_ChartControl)
            End If
            Return _ChartControl
        End Get
    End Property

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnExport_Click() Handles tlbBsForm.ToolBarbtnExport_Click
        Try
            Dim oSaveFile As New SaveFileDialog

            oSaveFile.Filter = "Bitmap (*.bmp)|*.bmp"
            oSaveFile.FilterIndex = 1
            oSaveFile.RestoreDirectory = True

            If oSaveFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Nothing here means ChartControl was never read, so Chart1 is still the one
                ' shown.
                If _ChartControl IsNot Nothing Then
                    _ChartControl.SaveImage(oSaveFile.FileName, System.Windows.Forms.DataVisualization.Charting.ChartImageFormat.Bmp)
                Else
                    Chart1.Export(ChartFX.WinForms.FileFormat.Bitmap, oSaveFile.FileName)
                End If
            End If

        Catch ex As Exception
            ' Failures from the dialog or the save are reported under the form's caption instead
            ' of propagating.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub tlbBsForm_ToolBarbtnPrint_Click() Handles tlbBsForm.ToolBarbtnPrint_Click
        If _ChartControl IsNot Nothing Then
            _ChartControl.Printing.PrintPreview()
        Else
            Chart1.Printer.PrintPreview()
        End If
    End Sub

    Private Sub bsChart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.CenterToScreen()
    End Sub

    Private Sub bsChart_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Shown fires once, so the title is added once, from Me.Text as it stands then.
        Dim _ChartTitle As New ChartFX.WinForms.TitleDockable
        _ChartTitle.Font = New Font("Microsoft Sans Serif", 16, FontStyle.Bold)
        _ChartTitle.Text = Me.Text
        _ChartTitle.TextColor = Color.FromArgb(255, 0, 0)
        Chart1.Titles.AddRange(New ChartFX.WinForms.TitleDockable() {_ChartTitle})
    End Sub
End Class
