' Opens an exported .xls workbook through Excel interop and turns its thirteen default sheets into
' the finished report layout. Each sheet is found by its default name, Sheet1 to Sheet13, and
' renamed from the sWs1 to sWs13 values. For every sheet except the first, the top row is deleted,
' some columns get a number format and some tabs get a colour. Gridlines are then switched on for
' every worksheet. The workbook is saved, and the Excel instance is handed to
' clsExtended.gf_KillExcelProcess on both the success path and the error path.
Imports FMergeBusiness

Partial Public Class clsAutomationCFTemplate
    Inherits clsData

    ''' <summary>
    ''' Returns True only when every step in the Try block finishes; any exception goes to Catch,
    ''' which has no Return, so Visual Basic yields the Boolean default False.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        ' A new Excel instance is started for each call and must reach gf_KillExcelProcess on
        ' every exit path.
        Dim app As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass()
        Dim wbTarget As Microsoft.Office.Interop.Excel.Workbook
        Dim ws1 As Microsoft.Office.Interop.Excel.Worksheet
        Dim ws2 As Microsoft.Office.Interop.Excel.Worksheet
        Dim ws3 As Microsoft.Office.Interop.Excel.Worksheet
        Dim ws4 As Microsoft.Office.Interop.Excel.Worksheet
        Dim ws5 As Microsoft.Office.Interop.Excel.Worksheet
        Dim ws6 As Microsoft.Office.Interop.Excel.Worksheet
        Dim ws7 As Microsoft.Office.Interop.Excel.Worksheet
        Dim ws8 As Microsoft.Office.Interop.Excel.Worksheet
        Dim ws9 As Microsoft.Office.Interop.Excel.Worksheet
        Dim ws10 As Microsoft.Office.Interop.Excel.Worksheet
        Dim ws11 As Microsoft.Office.Interop.Excel.Worksheet
        Dim ws12 As Microsoft.Office.Interop.Excel.Worksheet
        Dim ws13 As Microsoft.Office.Interop.Excel.Worksheet
        Try

            ' The file path is folder, backslash, name and ".xls", so "C:\Out" with "Report" opens
            ' "C:\Out\Report.xls"; the caller passes the name without its extension.
            wbTarget = app.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")
            ''Worksheets Deletion & Renaming
            ''3.1-Capital Analysis
            ws1 = wbTarget.Sheets.Item("Sheet1")
            ' Item throws if the workbook has no sheet with this default name, which sends control
            ' to Catch; unlike the other twelve, Sheet1 keeps its first row.
            With ws1
                .Name = sWs1
                .Tab.ColorIndex = 6
            End With
            ''3.2.A-MKPR_IB
            ws2 = wbTarget.Sheets.Item("Sheet2")
            With ws2
                ' Deleting the whole first row shifts all data up one row before the sheet is
                ' renamed.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = sWs2
            End With
            ''3.3.A-MKPR_NB
            ws3 = wbTarget.Sheets.Item("Sheet3")
            With ws3
                .Range("A1", "A1").EntireRow.Delete()
                ' The trailing 0 makes zero display as "0" rather than blank; 1234567 shows as
                ' 1,234,567, and decimals are rounded for display only.
                .Columns("I").NumberFormat = "###,###,###,###,###,##0"
                .Name = sWs3
                ' Sheets 3, 5, 7, 9 and 11 get palette index 5, while sheet 1 gets index 6.
                .Tab.ColorIndex = 5
            End With

            ''3.4.MKta_IB
            ws4 = wbTarget.Sheets.Item("Sheet4")
            With ws4
                .Range("A1", "A1").EntireRow.Delete()
                .Name = sWs4
            End With
            ''3.5.MKta_NB
            ws5 = wbTarget.Sheets.Item("Sheet5")
            With ws5
                .Range("A1", "A1").EntireRow.Delete()
                .Columns("G").NumberFormat = "###,###,###,###,###,##0"
                .Name = sWs5
                .Tab.ColorIndex = 5
            End With

            ''3.6.MTHLD_IB
            ws6 = wbTarget.Sheets.Item("Sheet6")
            With ws6
                .Range("A1", "A1").EntireRow.Delete()
                .Name = sWs6
            End With
            ''3.7.MTHLD_NB
            ws7 = wbTarget.Sheets.Item("Sheet7")
            With ws7
                .Range("A1", "A1").EntireRow.Delete()
                .Columns("G").NumberFormat = "###,###,###,###,###,##0"
                .Name = sWs7
                .Tab.ColorIndex = 5
            End With

            ''3.8.A-MKTG_IB
            ws8 = wbTarget.Sheets.Item("Sheet8")
            With ws8
                .Range("A1", "A1").EntireRow.Delete()
                .Name = sWs8
            End With
            ''3.9.L-Intangible
            ws9 = wbTarget.Sheets.Item("Sheet9")
            With ws9
                .Range("A1", "A1").EntireRow.Delete()
                .Columns("G").NumberFormat = "###,###,###,###,###,##0"
                .Name = sWs9
                .Tab.ColorIndex = 5
            End With

            '' 3.10 Deferred Expense - Amortized (0)
            ws10 = wbTarget.Sheets.Item("Sheet10")
            With ws10
                .Range("A1", "A1").EntireRow.Delete()
                .Name = sWs10
            End With
            '' 3.11 Deferred Expense - Non Ammortized (R)
            ws11 = wbTarget.Sheets.Item("Sheet11")
            With ws11
                .Range("A1", "A1").EntireRow.Delete()
                .Name = sWs11
                .Tab.ColorIndex = 5
            End With

            '' 3.12 Expense - accrued/ prepaid (P)
            ws12 = wbTarget.Sheets.Item("Sheet12")
            With ws12
                .Range("A1", "A1").EntireRow.Delete()
                .Name = sWs12
            End With

            '' 3.13 Deferred Revenue (Q)
            ws13 = wbTarget.Sheets.Item("Sheet13")
            With ws13
                .Range("A1", "A1").EntireRow.Delete()
                .Name = sWs13
            End With

            ''Show gridlines on all Worksheets
            For Each ws As Microsoft.Office.Interop.Excel.Worksheet In wbTarget.Worksheets
                ' DisplayGridlines belongs to the window and acts on its active sheet, so each
                ' sheet must be activated before the flag is set.
                ws.Activate()
                app.ActiveWindow.DisplayGridlines = True
            Next

            ''Select the first worksheet
            ws1.Select()
            ''Disable Messages
            app.DisplayAlerts = False
            ''Save and close workbook
            wbTarget.Save()
            ' The save above runs with alerts off so that no dialog blocks it, and this is the
            ' same cleanup call that Catch uses.
            clsExtended.gf_KillExcelProcess(app, wbTarget)
            Return True
        Catch ex As Exception
            ' Nothing is saved on this path; alerts are turned off before the shared cleanup call.
            app.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(app, wbTarget)
        End Try
    End Function
End Class
