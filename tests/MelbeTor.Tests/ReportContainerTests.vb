' Checks clsReportView's report and Excel output, the Rpt_Container menus and toolbar, the
' resource string lookup and the background progress screen. TrialBalance gives every test the
' same two-row data set. ViewerOf and MenuItem find controls on the returned form, and the licence
' tests write their files through LicenceFiles.
Imports MelbeTor
Imports Microsoft.Reporting.WinForms

<Collection("StartupPath")>
Public Class ReportContainerTests

    ''' <summary>
    ''' A table named "TB" with a text code and a Decimal amount; B200 is the second row and has a
    ''' negative amount.
    ''' </summary>
    Private Shared Function TrialBalance() As DataSet
        Dim ds As New DataSet
        Dim tb As DataTable = ds.Tables.Add("TB")
        tb.Columns.Add("AccCode")
        tb.Columns.Add("Amount", GetType(Decimal))
        tb.Rows.Add("A100", 12.5D)
        tb.Rows.Add("B200", -3D)
        Return ds
    End Function

    Private Shared Function ViewerOf(ByVal frm As Form) As ReportViewer
        ' Only direct children of the form are searched, and there must be exactly one viewer
        ' among them.
        Return frm.Controls.OfType(Of ReportViewer).Single()
    End Function

    Private Shared Function MenuItem(ByVal frm As Form, ByVal name As String) As ToolStripItem
        Dim menus As IEnumerable(Of ToolStripItem) = frm.Controls.OfType(Of MenuStrip).Single().Items.Cast(Of ToolStripItem)()
        ' Both the top-level items and one level of their drop-down items are searched; deeper
        ' sub-menus are not. Single throws if a name is missing or repeated.
        Dim items As IEnumerable(Of ToolStripItem) = menus.Concat(menus.OfType(Of ToolStripMenuItem).SelectMany(Function(m) m.DropDownItems.Cast(Of ToolStripItem)()))
        Return items.Single(Function(i) i.Name = name)
    End Function

    <Fact>
    Public Sub ExecuteReport_ShowsTheRowsAndParametersItIsHanded()
        ' The overload with a leading True takes the company and period as well, which become the
        ' ReportName, CompanyName and Period parameters.
        Dim frm As Form = New clsReportView().gf_ExecuteReport(True, New Rpt_Container, TrialBalance(), "Trial Balance", "dsTB", "Rpt_TrialBalance.rdlc", "Group Co", "Dec 2026")
        Try
            frm.Show()
            ' DoEvents lets the viewer process its pending messages before its controls are
            ' inspected.
            Application.DoEvents()
            Dim viewer As ReportViewer = ViewerOf(frm)

            Assert.Equal("Trial Balance", frm.Text)
            ' The .rdlc name is expected to be looked up as an embedded resource with a
            ' "FmergeReport." prefix.
            Assert.Equal("FmergeReport.Rpt_TrialBalance.rdlc", viewer.LocalReport.ReportEmbeddedResource)
            ' The rendered rows are read from the DataGridView found anywhere inside the viewer.
            Dim grid As DataGridView = LicenceFiles.FindAll(Of DataGridView)(viewer).Single()
            Assert.Equal(2, grid.Rows.Count)
            Assert.Equal("B200", grid.Rows(1).Cells("AccCode").Value)
            ' Each parameter is shown as name=first value, joined with "|", in the order
            ' GetParameters returns them.
            Dim shown As String = String.Join("|", viewer.LocalReport.GetParameters().Select(Function(p) p.Name & "=" & p.Values(0)))
            Assert.Equal("ReportName=Trial Balance|CompanyName=Group Co|Period=Dec 2026", shown)
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ExecuteReport_HidesExportAndToolbar_ForATrialLicence()
        Using files As New LicenceFiles
            files.WriteSecurity(True, "7012300000000000")
            ' This overload has no leading Boolean; with a trial licence the toolbar and the
            ' Actions and View menus are hidden. With an empty period, two parameters are expected
            ' rather than three.
            Dim frm As Form = New clsReportView().gf_ExecuteReport(New Rpt_Container, TrialBalance(), "Trial Balance", "dsTB", "Rpt_TrialBalance.rdlc", "Group Co", "")
            Try
                Assert.False(ViewerOf(frm).ShowToolBar)
                Assert.False(MenuItem(frm, "ActionsToolStripMenuItem").Available)
                Assert.False(MenuItem(frm, "ViewToolStripMenuItem").Available)
                Assert.Equal(2, ViewerOf(frm).LocalReport.GetParameters().Count)
            Finally
                frm.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PrintPreview_FindsTheViewerAndTurnsItsToolbarOn()
        Dim frm As Form = New clsReportView().gf_ExecuteReport(True, New Rpt_Container, TrialBalance(), "Trial Balance", "dsTB", "Rpt_TrialBalance.rdlc")
        Try
            frm.Show()
            ' The toolbar is turned off first so that the click has something to turn back on.
            ViewerOf(frm).ShowToolBar = False

            MenuItem(frm, "PrintPreviewToolStripMenuItem").PerformClick()

            Assert.True(ViewerOf(frm).ShowToolBar)
            Assert.True(DirectCast(MenuItem(frm, "ToolbarToolStripMenuItem"), ToolStripMenuItem).Checked)
            Assert.False(DirectCast(MenuItem(frm, "PrintPreviewToolStripMenuItem"), ToolStripMenuItem).Checked)
        Finally
            frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ExecuteExcel_WritesTheFileAndReportsSuccess()
        ' A random name gives each run its own folder, which is deleted recursively afterwards.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        Try
            Assert.True(New clsReportView().gf_ExecuteExcel(True, New ReportViewer, TrialBalance(), "Trial Balance", "dsTB", "Rpt_TrialBalance.rdlc", "Group Co", "Dec 2026", folder, "Group Co"))
            ' The file name comes from the last argument plus ".xls", and the file must contain
            ' the row code B200.
            Assert.Contains("B200", IO.File.ReadAllText(IO.Path.Combine(folder, "Group Co.xls")))
        Finally
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub ResourceStrings_AreFoundWithoutRegardToCase_AndMissingKeysShowTheirName()
        ' InitializeResources has to run before GetString. The lookup ignores case, so "exportpdf"
        ' finds the Export to PDF string.
        Rpt_Container.resourcesString.InitializeResources()

        Assert.Equal("Export to PDF", Rpt_Container.resourcesString.GetString("exportpdf"))
        Assert.Equal("[?:NoSuchKey]", Rpt_Container.resourcesString.GetString("NoSuchKey"))
    End Sub

    <Fact>
    Public Sub BackgroundProcessBar_ShowsTheProgressScreenUntilItsCircleIsTurnedOff()
        ' A background thread does not keep the test process alive if the progress screen never
        ' closes.
        Dim splash As New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        splash.IsBackground = True
        splash.Start()
        Dim waited As Integer = 0
        ' Polls every 50 ms for up to 10000 ms until the screen exists and is visible.
        While (GlobalModule.SplashFrom Is Nothing OrElse Not GlobalModule.SplashFrom.Visible) AndAlso waited < 10000
            Threading.Thread.Sleep(50)
            waited += 50
        End While
        Assert.True(GlobalModule.SplashFrom.Visible)
        Assert.True(splash.IsAlive)

        ' Turning the circle off is what ends the thread; Join then waits up to 10 seconds for it.
        GlobalModule.SplashFrom.LoadingCircle1.Active = False

        Assert.True(splash.Join(10000))
    End Sub
End Class
