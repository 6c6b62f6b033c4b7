' Hosts one or more ReportViewer controls in a WinForms form and drives them from its menu:
' toolbar and print-layout toggles, printing, and exports of the rendered report to PDF or Excel
' files. Every handler finds its viewers by scanning Me.Controls and acts on each match in turn.
' The Excel export renders through LocalReport and writes the bytes to disk. It then reopens the
' file through Office interop to remove hyperlinks, set freeze panes, unmerge cells and rename
' sheets by report name, then saves, quits and ends the Excel process. The nested resourcesString
' class supplies message texts, and Load initializes it before any handler looks one up.
Imports Microsoft.Reporting.WinForms
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop



Public Class Rpt_Container
    ''' <summary>
    ''' Holds the Yes/No answer from the last export prompt. It is assigned a DialogResult from
    ''' MessageBox.Show and compared with MsgBoxResult.Yes, which matches because both enums give
    ''' Yes the value 6.
    ''' </summary>
    Private lngMessage As MsgBoxResult
    ''' <summary>
    ''' Array of Excel process ids that CheckExcellProcesses writes into by index, starting at 0.
    ''' </summary>
    Private ExcelProcessId() As Integer

    ''' <summary>
    ''' user32 call that writes into lpdwProcessId the id of the process owning the window handle.
    ''' The Excel export uses it to find and end Excel's process from the application's Hwnd.
    ''' </summary>
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As Integer, ByRef lpdwProcessId As IntPtr) As IntPtr

    ''' <summary>
    ''' Wraps one shared ResourceManager so message texts are looked up by key, with a marked
    ''' placeholder returned when a key cannot be resolved.
    ''' </summary>
    Public Class resourcesString

        ''' <summary>
        ''' This must run before GetString. The manager is shared across all instances and is
        ''' created from the "MelbeTor.Resources" base name in this assembly.
        ''' </summary>
        Public Shared Sub InitializeResources()
            Dim objAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            gResourcesManager = New Resources.ResourceManager("MelbeTor.Resources", objAssembly)
            ' With IgnoreCase set, keys that differ only in letter case, such as "ExportExcel" and
            ' "exportexcel", find the same entry.
            gResourcesManager.IgnoreCase = True
        End Sub

        ''' <summary>
        ''' Every failure lands in the Catch and yields a bracketed placeholder, so callers always
        ''' get a string to show. That includes a missing entry, which makes the manager return
        ''' Nothing, and a manager never initialized, whose call throws. Example: GetString("Foo")
        ''' with no such entry returns "[?:Foo]".
        ''' </summary>
        Public Shared Function GetString(ByVal key As String) As String
            Try
                Dim resString As String = gResourcesManager.GetString(key)
                ' VB's = treats Nothing and an empty string as equal, so a missing entry and an
                ' empty entry both take the placeholder path.
                If Nothing = resString Then
                    Throw New System.Exception()
                End If
                Return resString
            Catch
                ' Assigning to the function name sets the return value, and the function ends with
                ' it after the Catch.
                GetString = String.Format("[?:{0}]", key)
            End Try
        End Function

        Private Shared gResourcesManager As System.Resources.ResourceManager
    End Class

    ''' <summary>
    ''' Period basis of a report, as gf_ProcessReportRatio reads it: 0 year to date by period,
    ''' 1 by quarter, 2 by year.
    ''' </summary>
    Public Enum Rpt_TrialBalance_ReportType
        All = 0
        Quarterly = 1
        Annually = 2
    End Enum

    ''' <summary>
    ''' Switches each viewer to print layout and then runs the toolbar handler with this item as its
    ''' sender. When no viewer is found, the item is only unchecked.
    ''' </summary>
    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        Dim I As Integer
        Dim rptObject As ReportViewer
        For I = 0 To Me.Controls.Count - 1
            ' A viewer is recognized by comparing ToString with the full type name rather than by
            ' TypeOf, so only controls whose ToString yields exactly that text are handled. The
            ' implicit cast on the next line needs Option Strict Off.
            If Me.Controls(I).ToString = "Microsoft.Reporting.WinForms.ReportViewer" Then
                rptObject = Me.Controls(I)
                rptObject.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
                ' This is set before the call because ToolbarToolStripMenuItem_Click reads Checked
                ' from its sender, which here is this item. As a result, the toolbar is always
                ' shown in print layout.
                PrintPreviewToolStripMenuItem.Checked = True
                ToolbarToolStripMenuItem_Click(sender, e)
                ToolbarToolStripMenuItem.Checked = True
            End If
        Next
        ' After the loop the item is unchecked again, so it works as a one-shot command rather
        ' than a toggle.
        PrintPreviewToolStripMenuItem.Checked = False
    End Sub

    ''' <summary>
    ''' Sets ShowToolBar on each viewer from the Checked state of whichever menu item is the sender.
    ''' That sender is either this item or the print preview item.
    ''' </summary>
    Private Sub ToolbarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolbarToolStripMenuItem.Click
        Dim I As Integer
        Dim rpt As ReportViewer
        Dim CheckBox As System.Windows.Forms.ToolStripMenuItem = sender
        For I = 0 To Me.Controls.Count - 1
            If Me.Controls(I).ToString = "Microsoft.Reporting.WinForms.ReportViewer" Then
                rpt = Me.Controls(I)
                rpt.ShowToolBar = CheckBox.Checked
                rpt.Dock = DockStyle.Fill
                ' WinForms docks controls from the back of the z-order forward. Sending the menu
                ' strip to the back docks it first at the top, so the filled viewer takes only the
                ' space below it.
                MenuStrip.SendToBack()
            End If
        Next
    End Sub

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        Dim I As Integer
        Dim rptObject As ReportViewer
        For I = 0 To Me.Controls.Count - 1
            If Me.Controls(I).ToString = "Microsoft.Reporting.WinForms.ReportViewer" Then
                rptObject = Me.Controls(I)
                ' With several viewers, their print dialogs open one after another.
                rptObject.PrintDialog()

            End If
        Next
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        ' Disposing the form also disposes its child controls, including the hosted viewers.
        Me.Dispose()
    End Sub

    Private Sub Rpt_Container_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resources must be ready before any handler calls GetString. Without this step every
        ' message would fall back to the "[?:key]" placeholder.
        resourcesString.InitializeResources()
        ' Starts checked so the toolbar handler shows the toolbar when it reads this item's state.
        ToolbarToolStripMenuItem.Checked = True
    End Sub

    ''' <summary>
    ''' Renders each viewer to PDF and writes it to the temp folder. Any exception shows the
    ''' "ExportMail" message instead.
    ''' </summary>
    Private Sub EmailReportsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmailReportsToolStripMenuItem.Click
        Try


            Dim I As Integer
            Dim rpt As ReportViewer

            For I = 0 To Me.Controls.Count - 1
                If Me.Controls(I).ToString = "Microsoft.Reporting.WinForms.ReportViewer" Then

                    rpt = Me.Controls(I)
                    Dim warnings As Warning() = Nothing
                    Dim streamIds As String() = Nothing
                    Dim [mimeType] As String = ""
                    Dim strEncoding As String = ""
                    Dim extension As String = ""

                    ' Hyperlinks are switched off on the local report before each render, here and
                    ' in both other exports.
                    rpt.LocalReport.EnableHyperlinks = False

                    ' Passing Nothing as device info uses the renderer's defaults. The ByRef mime
                    ' type, encoding, extension, stream ids and warnings are filled in but not
                    ' read.
                    Dim bytes As Byte() = rpt.LocalReport.Render("PDF", Nothing, [mimeType], strEncoding, extension, streamIds, warnings)

                    ' The name is yyyyMMdd_ plus the viewer's control name, so a viewer named
                    ' rptTB gives yyyyMMdd_rptTB.pdf in the temp folder. FileMode.Create
                    ' overwrites an earlier file of the same name from the same day.
                    Dim FileName As String = IO.Path.Combine(IO.Path.GetTempPath, Format(Now, "yyyyMMdd") & "_" & rpt.Name & ".pdf")

                    Using fs As IO.FileStream = New IO.FileStream(FileName, IO.FileMode.Create)
                        fs.Write(bytes, 0, bytes.Length)
                    End Using

                End If
            Next
        Catch ex As Exception
            MessageBox.Show(resourcesString.GetString("ExportMail"), Application.ProductName + " " + Application.ProductVersion, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' For each viewer, the steps are in order: ask for a path, render to Excel bytes, and write
    ''' the file. Then ask whether to open it afterwards, reopen it in a hidden Excel to adjust its
    ''' sheets, save, close, quit, and end the Excel process. Finally, launch the file only if the
    ''' answer was Yes.
    ''' </summary>
    Private Sub ExportToExcelToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        ' Declared outside the Try so the Catch can still close the workbook and quit Excel when a
        ' later step throws.
        Dim objApp As Excel.ApplicationClass
        Dim objBooks As Excel.Workbook
        Try


            Dim I As Integer
            Dim rpt As ReportViewer
            ' Receives Excel's process id from GetWindowThreadProcessId after the workbook is
            ' closed.
            Dim ExcelId As IntPtr

            For I = 0 To Me.Controls.Count - 1
                If Me.Controls(I).ToString = "Microsoft.Reporting.WinForms.ReportViewer" Then
                    Dim warnings As Warning() = Nothing
                    Dim streamIds As String() = Nothing
                    Dim [mimeType] As String = ""
                    Dim strEncoding As String = ""
                    Dim extension As String = ""

                    rpt = Me.Controls(I)

                    SaveFileDialog.Filter = "Excel files (*.xls)|*.xls"
                    ' The default name carries the date, the hour and minute, and the viewer name,
                    ' e.g. yyyyMMdd_HHmm_rptTB. The filter limits the dialog to .xls files.
                    SaveFileDialog.FileName = Format(Now, "yyyyMMdd") & "_" & Format(Now, "HHmm") & "_" & rpt.Name

                    Dim result As DialogResult = SaveFileDialog.ShowDialog
                    ' Exit Sub leaves the whole handler, so cancelling for one viewer also skips
                    ' any later viewers.
                    If SaveFileDialog.FileName = "" Then Exit Sub
                    If result = DialogResult.Cancel Then Exit Sub

                    rpt.LocalReport.EnableHyperlinks = False

                    ' The Excel renderer produces the workbook bytes that the next lines write to
                    ' the chosen path, overwriting any file already there.
                    Dim bytes As Byte() = rpt.LocalReport.Render("Excel", Nothing, [mimeType], strEncoding, extension, streamIds, warnings)

                    Using fs As IO.FileStream = New IO.FileStream(SaveFileDialog.FileName, IO.FileMode.Create)
                        fs.Write(bytes, 0, bytes.Length)
                        fs.Flush()
                    End Using

                    ' The question is asked before Excel starts. The answer is kept in lngMessage
                    ' and only acted on after the file is saved and Excel is gone.
                    lngMessage = MessageBox.Show(resourcesString.GetString("ExportExcel"), Application.ProductName + " " + Application.ProductVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

                    ' Starts a separate Excel instance through interop. It stays invisible while
                    ' the code edits the file.
                    objApp = New Excel.ApplicationClass
                    objBooks = objApp.Workbooks.Open(SaveFileDialog.FileName)
                    Dim objSheet As Excel.Worksheet
                    objApp.Visible = False

                    For c As Integer = 1 To objBooks.Styles.Count
                        ' Excel collections are 1-based, so the loop runs from 1 to Count and
                        ' clears IncludeFont on every style in the workbook.
                        objBooks.Styles(c).IncludeFont = False
                    Next


                    ' On each sheet, hyperlinks are deleted from columns A to C, rows 4 to 5500.
                    ' Splits are cleared, gridlines are shown, and the first shaded row near the
                    ' top decides a row freeze.
                    For Each objSheet In objBooks.Worksheets
                        Dim ReportDetailrng As Excel.Range
                        ReportDetailrng = objSheet.Range("C4", "C5500")
                        ReportDetailrng.Hyperlinks.Delete()
                        ReportDetailrng = objSheet.Range("B4", "B5500")
                        ReportDetailrng.Hyperlinks.Delete()
                        ' After this line ReportDetailrng is column A from row 4, which the freeze
                        ' search below reads.
                        ReportDetailrng = objSheet.Range("A4", "A5500")
                        ReportDetailrng.Hyperlinks.Delete()

                        objSheet.Activate()
                        objApp.ActiveWindow.SplitRow = 0
                        objApp.ActiveWindow.SplitColumn = 0
                        objApp.ActiveWindow.DisplayGridlines = True

                        ''==========================Freeze Function====================================
                        Dim i1 As Integer
                        ' On a one-column range, Cells(n) is relative to its first cell, so i1
                        ' from 0 to 10 checks A3 down to A13 for fill color index 15. The freeze
                        ' row depends on whether the next cell is also shaded. Example: A5 (i1 =
                        ' 2) shaded alone gives A7. A5 and A6 both shaded give A8.
                        For i1 = 0 To 10


                            If ReportDetailrng.Cells(i1).Interior.ColorIndex = 15 Then

                                Dim rows As String
                                If (ReportDetailrng.Cells(i1 + 1).Interior.ColorIndex = 15) Then

                                    rows = "A" & i1 + 6

                                Else
                                    rows = "A" & i1 + 5
                                End If


                                objSheet.Activate()
                                ' Freezing at a column-A cell fixes only the rows above it. For A7
                                ' that is rows 1 to 6. Exit For keeps only the first match, and
                                ' with no match in A3 to A13 no freeze is set here.
                                ReportDetailrng = objSheet.Range(rows, rows)
                                ReportDetailrng.Activate()
                                objApp.ActiveWindow.FreezePanes = True

                                Exit For
                            End If
                        Next
                        ''==========================End Freeze Function ====================================
                    Next

                    ' The report name is the second-to-last dot-separated piece of the embedded
                    ' resource name. Example: "App.Reports.Rpt_TrialBalance.rdlc" gives
                    ' "Rpt_TrialBalance". A name with no dot gives index -1, which throws and ends
                    ' in the Catch.
                    Dim strValue As String = rpt.LocalReport.ReportEmbeddedResource
                    Dim arrValue() As String = Strings.Split(Strings.Trim(strValue), ".")

                    If arrValue.Length > 0 Then
                        Dim RptName As String = arrValue(arrValue.Length - 2)

                        ' For the two notes reports, each sheet is renamed from the text in A4 and
                        ' frozen at C8.
                        If (RptName = "Rpt_NotesReportV2" Or RptName = "Rpt_NotesReport_LandscapeV2") Then
                            For Each objSheet In objBooks.Worksheets
                                Dim str As String = ""
                                objSheet.Activate()
                                str = objSheet.Range("A4", "A4").Text

                                If str <> "" Then
                                    ' The length check keeps the name within Excel's 31-character
                                    ' sheet-name limit. Excel still rejects a name already used by
                                    ' another sheet or containing characters it forbids, and that
                                    ' error ends the export in the Catch.
                                    If str.Length > 0 And str.Length < 32 Then
                                        objSheet.Name = str
                                    End If
                                End If
                                'Freeze Page from Row 8 to Last Row
                                objApp.ActiveWindow.FreezePanes = False
                                ' FreezePanes uses the active cell at the moment it is set, so
                                ' panes are unfrozen first and C8 selected. Freezing then fixes
                                ' rows 1 to 7 and columns A and B.
                                objSheet.Range("C8").Select()
                                objApp.ActiveWindow.FreezePanes = True

                            Next

                        End If

                        If (RptName = "Rpt_BalanceSheet") Or (RptName = "Rpt_BalanceSheetForex") Then
                            Dim ws1 As Excel.Worksheet
                            ' Sheets.Item by name finds the sheet titled exactly as the report. It
                            ' throws if no such sheet exists, which ends the export in the Catch.
                            ws1 = objBooks.Sheets.Item(RptName)
                            Dim WorkSheetName As String = ""

                            Select Case RptName
                                Case "Rpt_BalanceSheet"
                                    WorkSheetName = "Rpt_SOFP"
                                Case "Rpt_BalanceSheetForex"
                                    WorkSheetName = "Rpt_SOFP_WithTBAmt"
                            End Select


                            ws1.Name = WorkSheetName
                        End If

                        ' For each listed report, every sheet is unfrozen, given a per-report
                        ' anchor cell and, for some, unmerge or wrap cleanup, and then refrozen at
                        ' that anchor. This replaces the freeze set by the shading search above. A
                        ' listed name with no Case below, such as Rpt_Goodwill8, is refrozen at
                        ' whatever cell is active.
                        If (RptName = "Rpt_ProfitLoss") Or (RptName = "Rpt_TrialBalance") Or (RptName = "Rpt_TrialBalance_Details") Or (RptName = "Rpt_TrialBalance_Disposal") Or (RptName = "Rpt_ProfitLoss_WithTBAmt") Or (RptName = "Rpt_JournalListing_New") Or (RptName = "Rpt_StatementComprehensiveIncome") Or (RptName = "Rpt_OCIDetailListing") Or (RptName = "Rpt_BalanceSheet") Or (RptName = "Rpt_BalanceSheetForex") Or (RptName = "Rpt_CashFlow") Or (RptName = "Rpt_CashFlowMultiplePeriod") Or (RptName = "Rpt_ProofOfMinorityInterest") Or (RptName = "Rpt_ProofOfAssociate") Or (RptName = "Rpt_ProofOfAssociate_Group") Or (RptName = "Rpt_Segmentation") Or (RptName = "Rpt_JournalListing_Industries_New") Or (RptName = "Rpt_JournalListing_Location_New") Or (RptName = "Rpt_JournalListing_Assets_New") Or (RptName = "Rpt_Segmentation_Listing") Or (RptName = "Rpt_JournalListing_ListingIndustries") Or (RptName = "Rpt_JournalListing_ListingLocation") Or (RptName = "Rpt_JournalListing_ListingAssets") Or (RptName = "Rpt_Ratio") Or (RptName = "Rpt_Budget") Or (RptName = "Rpt_Budget_Single") Or (RptName = "Rpt_Budget_Percent") Or (RptName = "Rpt_BudgetMix") Or (RptName = "Rpt_BudgetPP") Or (RptName = "Rpt_Budget_Advanced") Or (RptName = "Rpt_Budget_CompareTB") Or (RptName = "Rpt_HistoricalRate") Or (RptName = "Rpt_JournalTransaction_BYCOA") Or (RptName = "Rpt_Interco_Details") Or (RptName = "Rpt_IntercoL5_Details") Or (RptName = "Rpt_Interco_Matrix") Or (RptName = "Rpt_AdvInterco_Matrix") Or (RptName = "Rpt_InvTrans_ProofOfNCI") Or (RptName = "Rpt_ET_NonCash") Or (RptName = "Rpt_ET_Transfer") Or (RptName = "Rpt_CashFlowForex_SupportingReport") Or (RptName = "Rpt_CashFlowForex_Entity_SupportingReport") Or (RptName = "Rpt_Goodwill") Or (RptName = "Rpt_GoodwillPiecemealGW") Or (RptName = "Rpt_Goodwill4") Or (RptName = "Rpt_Goodwill2") Or (RptName = "Rpt_Goodwill3") Or (RptName = "Rpt_Goodwill5") Or (RptName = "Rpt_Goodwill10") Or (RptName = "Rpt_Goodwill7") Or (RptName = "Rpt_TBRawData_Compare") Or (RptName = "Rpt_Goodwill8") Or (RptName = "Rpt_Goodwill9") Or (RptName = "Rpt_ReversalMISupporting") Or (RptName = "Rpt_ReversalGWAmortisedSupporting") Or (RptName = "Rpt_GoodwillMonthlyReport_Group") Or (RptName = "Rpt_W_MinorityInterestShareofProfit_Monthly") Or (RptName = "Rpt_W_MIForeignExchangeReserve_Monthly") Or (RptName = "Rpt_W_AssociateJournal_Monthly") Or (RptName = "Rpt_GoodwillExchangeReserve") Or (RptName = "Rpt_GoodwillExchangeReserveDrillDown") Or (RptName = "Rpt_AdvInterco_Details_UnrealProf") Or (RptName = "Rpt_AdvInterco_Details_UnrealProf_Journal") Or (RptName = "Rpt_JournalTransactionListingReport") Or (RptName = "Rpt_CurrencyDetail_ListingReport") Or (RptName = "Rpt_CashFlowForex_Wizard_Supporting") Or (RptName = "Rpt_CashFlowForex_Wizard_Entity_Supporting") Or (RptName = "Rpt_TrialBalance_L5") Or (RptName = "Rpt_Sys_AuditTrial_GroupFile") Or (RptName = "Rpt_Sys_AuditTrial") Or (RptName = "Rpt_EntityListing") Or (RptName = "Rpt_Trx_OtherCategory") Or (RptName = "Rpt_Trx_OtherSubCategory") Or (RptName = "Rpt_Trx_SegmentInfo_TransactionListingReport") Or (RptName = "Rpt_GainLossGoowdwillJETranxListingReport") Or (RptName = "Rpt_JournalTransactionDrillDownListingReport") Or (RptName = "Rpt_GainLossJETransactionListingReport") Or (RptName = "Rpt_Trx_SegmentReclassTransactionListingReport") Or (RptName = "Rpt_BudgetJr_RptGrp_OmittedErrorTrack") Or (RptName = "Rpt_BudgetJr_RptGrp_OmittedErrorTrack_DrillDown") Or (RptName = "Rpt_AuditAdjustment_Summary") Or (RptName = "Rpt_AuditAdjustment_Summary_DrillDown") Or (RptName = "Rpt_Associates_TrialBalance_Details") Or (RptName = "Rpt_Associates_TrialBalance") Or (RptName = "Rpt_Associates_TrialBalance_L5") Or (RptName = "Rpt_InvestmentShareholdingHistory") Or (RptName = "Rpt_Associates_AcqDisp_TB") Or (RptName = "Rpt_Entity_HistoryListingReport") Or (RptName = "Rpt_ShareholdingPercentage") Or (RptName = "Rpt_SOCIE") Or (RptName = "Rpt_M_SOCIE_MainCategory") Or (RptName = "Rpt_M_SOCIE_TranxMain") Or (RptName = "Rpt_M_SOCIE_SubCategory") Or (RptName = "Rpt_M_SOCIE_TranxSub") Or (RptName = "Rpt_FinancialYearListing") Or (RptName = "Rpt_SOCIE_OCIPostingErrorTrack") Or (RptName = "Rpt_Notes_Comment_ListingV2") Or (RptName = "Rpt_Notes_JournalErrorTrackV2") Or (RptName = "Rpt_Notes_Journal_Omission_ETV2") Or (RptName = "Rpt_M_Notes_CategoryType") Or (RptName = "Rpt_M_Notes_Section") Or (RptName = "Rpt_OCIListing") Or (RptName = "Rpt_M_Notes_MainCategory") Or (RptName = "Rpt_M_Notes_MainTranx") Or (RptName = "Rpt_M_Notes_SubCategory") Or (RptName = "Rpt_M_Notes_SubTranx") Or (RptName = "Rpt_BudgetOnly") Or (RptName = "Rpt_M_NotesV2_Setup_Report") Or (RptName = "Rpt_Notes_CellETV2") Or (RptName = "Rpt_TBRawData") Or (RptName = "Rpt_InvTELNODOR_SupportSchedule") Or (RptName = "Rpt_CashFlow_Template") Or (RptName = "Rpt_CashFlowIntercoHierachy") Or (RptName = "Rpt_InvTran_SupportSchedule") Or (RptName = "Rpt_AdvIntercoAsso_Details_UnrealProf") Or (RptName = "Rpt_InvTrans_ProofOfNCI_DrillDown") Or (RptName = "Rpt_JournalEntryByCode_DrillDown") Or (RptName = "Rpt_M_NotesV2_TemplatePlanListingReport") Or (RptName = "Rpt_Trx_NotesV2_JournalListingReport") Or (RptName = "Rpt_M_NotesV2_VariancePost_ListingReport") Or (RptName = "Rpt_BudgetActualOnly") Or (RptName = "Rpt_Trx_NotesV2_VariancePost_JrListingReport") Or (RptName = "Rpt_RegionListing") Or (RptName = "Rpt_JournalListingBYCOA") Or (RptName = "Rpt_EquityMovRate") Or (RptName = "Rpt_IndustryListing") Or (RptName = "Rpt_IndustryGroupListing") Or (RptName = "Rpt_RegionMainListing") Or (RptName = "Rpt_IndustryGroupMainListing") Or (RptName = "Rpt_AdvIntercoAsso_Details_UnrealProf_Journal") Or (RptName = "Rpt_AdvanceIntecoDepnListingReport") Or (RptName = "Rpt_CF_ErrorTracking_MonthlyMI") Or (RptName = "Rpt_Pre_TB_ImportAdjustingJournal") Or (RptName = "Rpt_JournalListingBYCOA-Summary") Or (RptName = "Rpt_CashFlow_Condensed") Or (RptName = "Rpt_CashFlow_DrillDown") Or (RptName = "Rpt_CF_ReconWork") Or (RptName = "Rpt_DCF_Category_Formula") Or (RptName = "Rpt_DCF_ErrorTrack") Or (RptName = "Rpt_Group_HierachyListingReport") Or (RptName = "Rpt_CashFlow_TemptNonCashListing") Or (RptName = "Rpt_StatementOCIDrillDown") Or (RptName = "Rpt_OCIDetailListing") Or (RptName = "Rpt_OCITransactionListingReport") Or (RptName = "Rpt_EntityDetailListing") Or (RptName = "Rpt_JournalListing_SOPL") Or (RptName = "Rpt_InconsistentCOAMap") Or (RptName = "Rpt_CF_Subcate_Mov") Or (RptName = "Rpt_CF_ReconWork_Activity") Or (RptName = "Rpt_JrReversal_RegisterReport") Then
                            For Each objSheet In objBooks.Worksheets
                                objSheet.Activate()
                                objApp.ActiveWindow.FreezePanes = False
                                ' Select Case takes the first matching Case, so
                                ' Rpt_OCIDetailListing, which appears in two Cases, goes to D4.
                                ' Example of an anchor: Rpt_TrialBalance selects D5, leaving rows
                                ' 1 to 4 and columns A to C fixed.
                                Select Case RptName
                                    Case "Rpt_RegionListing", "Rpt_IndustryListing", "Rpt_IndustryGroupListing", "Rpt_IndustryGroupMainListing", "Rpt_RegionMainListing", "Rpt_OCIListing", "Rpt_Pre_TB_ImportAdjustingJournal", "Rpt_CashFlow_TemptNonCashListing"
                                        objSheet.Range("C4").Select()
                                    Case "Rpt_FinancialYearListing", "Rpt_M_NotesV2_Setup_Report", "Rpt_M_SOCIE_MainCategory", "Rpt_M_SOCIE_TranxMain", "Rpt_JournalListingBYCOA-Summary", "Rpt_JournalListingBYCOA", "Rpt_CF_ReconWork"
                                        objSheet.Range("B4").Select()
                                    Case "Rpt_CF_ErrorTracking_MonthlyMI"
                                        objSheet.Range("B6").Select()
                                    Case "Rpt_AdvanceIntecoDepnListingReport", "Rpt_DCF_ErrorTrack"
                                        objSheet.Range("B5").Select()
                                    Case "Rpt_M_Notes_MainCategory", "Rpt_M_Notes_MainTranx", "Rpt_M_Notes_SubCategory", "Rpt_M_Notes_SubTranx", "Rpt_CashFlow_Template", "Rpt_M_SOCIE_SubCategory", "Rpt_M_SOCIE_TranxSub", "Rpt_M_NotesV2_TemplatePlanListingReport", "Rpt_Trx_NotesV2_VariancePost_JrListingReport"
                                        objSheet.Range("C4").Select()
                                    Case "Rpt_Trx_NotesV2_JournalListingReport"
                                        ' Unmerges A1:I20000 and turns off wrapping on the first
                                        ' two rows up to column IV. It sets their fill color index
                                        ' to 0 before anchoring at C4.
                                        objSheet.Range("A1", "I20000").UnMerge()
                                        objSheet.Range("A1", "IV2").WrapText = False
                                        objSheet.Range("A1", "IV2").Interior.ColorIndex = 0
                                        objSheet.Range("C4").Select()

                                    Case "Rpt_M_NotesV2_VariancePost_ListingReport", "Rpt_InconsistentCOAMap"
                                        objSheet.Range("E4").Select()
                                    Case "Rpt_ShareholdingPercentage"
                                        objSheet.Range("B5").Select()
                                    Case "Rpt_SOCIE_OCIPostingErrorTrack", "Rpt_CashFlowIntercoHierachy", "Rpt_DCF_Category_Formula", "Rpt_EquityMovRate"
                                        objSheet.Range("C5").Select()
                                    Case "Rpt_TrialBalance"
                                        objSheet.Range("D5").Select()
                                    Case "Rpt_Associates_TrialBalance", "Rpt_StatementOCIDrillDown", "Rpt_OCIDetailListing"
                                        objSheet.Range("D4").Select()
                                    Case "Rpt_Associates_AcqDisp_TB"
                                        objSheet.Range("D5").Select()
                                    Case "Rpt_M_Notes_CategoryType", "Rpt_M_Notes_Section", "Rpt_CashFlow", "Rpt_CashFlow_Condensed"
                                        objSheet.Range("B5").Select()
                                    Case "Rpt_CashFlowMultiplePeriod"
                                        objSheet.Range("C5").Select()
                                    Case "Rpt_CF_Subcate_Mov"
                                        objSheet.Range("A1").EntireRow.WrapText = False
                                        objSheet.Range("A2").EntireRow.WrapText = False
                                        objSheet.Range("A3").EntireRow.WrapText = False
                                        objSheet.Range("A4").EntireRow.WrapText = False
                                        objSheet.Range("D7").Select()
                                    Case "Rpt_TrialBalance_Details", "Rpt_Associates_TrialBalance_Details"
                                        objSheet.Range("A5", "D13500").UnMerge()
                                        objSheet.Range("D6").Select()
                                    Case "Rpt_CF_ReconWork_Activity"
                                        objSheet.Range("D6").Select()
                                        ' Besides anchoring at D6, this renames each sheet of this
                                        ' report to CF_Tranx.
                                        objSheet.Name = "CF_Tranx"
                                    Case "Rpt_BalanceSheet", "Rpt_StatementComprehensiveIncome", "Rpt_ProfitLoss", "Rpt_TrialBalance_Disposal", "Rpt_Segmentation", "Rpt_Segmentation_Listing", "Rpt_InvTrans_ProofOfNCI", "Rpt_SOCIE", "Rpt_BudgetActualOnly", "Rpt_BudgetOnly"
                                        objSheet.Range("C6").Select()
                                    Case "Rpt_ProofOfAssociate", "Rpt_ProofOfMinorityInterest"
                                        ' IV65536 is the bottom-right cell of an .xls sheet, so
                                        ' wrapping is turned off across the whole sheet. The fill
                                        ' change starts at row 6.
                                        objSheet.Range("A1", "IV65536").WrapText = False
                                        objSheet.Range("A6", "IV65536").Interior.ColorIndex = 0
                                        objSheet.Range("C6").Select()
                                    Case "Rpt_ProofOfAssociate_Group"
                                        objSheet.Range("A1", "IV65536").WrapText = False
                                        objSheet.Range("A7", "IV65536").Interior.ColorIndex = 0
                                        objSheet.Range("C7").Select()
                                    Case "Rpt_BalanceSheetForex", "Rpt_ProfitLoss_WithTBAmt", "Rpt_Ratio", "Rpt_Budget", "Rpt_Budget_Single", "Rpt_Budget_Percent", "Rpt_BudgetMix", "Rpt_BudgetPP", "Rpt_Budget_Advanced", "Rpt_Budget_CompareTB"
                                        objSheet.Range("C7").Select()
                                    Case "Rpt_JournalListing_Industries_New", "Rpt_JournalListing_Location_New", "Rpt_JournalListing_Assets_New", "Rpt_JournalListing_ListingIndustries", "Rpt_JournalListing_ListingLocation", "Rpt_JournalListing_ListingAssets"
                                        objSheet.Range("D5").Select()
                                    Case "Rpt_JournalListing_New"
                                        objSheet.Range("D5").Select()
                                        objSheet.Name = "Rpt_GL_Listing"
                                    Case "Rpt_JournalListing_SOPL"
                                        objSheet.Range("D5").Select()
                                        objSheet.Name = "Rpt_GL_Listing_SOPL"
                                    Case "Rpt_JournalTransaction_BYCOA"
                                        objSheet.Range("D8").Select()
                                    Case "Rpt_OCIDetailListing", "Rpt_HistoricalRate", "Rpt_Interco_Details", "Rpt_EntityDetailListing"
                                        objSheet.Range("A4").Select()
                                    Case "Rpt_Notes_Journal_Omission_ETV2", "Rpt_InvTrans_ProofOfNCI_DrillDown", "Rpt_Group_HierachyListingReport"
                                        objSheet.Range("B4").Select()
                                    Case "Rpt_Notes_Comment_ListingV2"
                                        objSheet.Range("B4").Select()
                                    Case "Rpt_IntercoL5_Details"
                                        objSheet.Range("D7").Select()
                                    Case "Rpt_Interco_Matrix", "Rpt_AdvInterco_Matrix"
                                        objSheet.Range("B6").Select()
                                    Case "Rpt_ET_NonCash", "Rpt_Goodwill", "Rpt_GoodwillPiecemealGW", "Rpt_Goodwill4", "Rpt_Goodwill2", "Rpt_Goodwill3", "Rpt_Goodwill5", "Rpt_Goodwill10", "Rpt_Goodwill7", "Rpt_Goodwill9", "Rpt_ReversalMISupporting", "Rpt_ReversalGWAmortisedSupporting", "Rpt_GoodwillMonthlyReport_Group", "Rpt_W_AssociateJournal_Monthly", "Rpt_AdvInterco_Details_UnrealProf", "Rpt_GainLossGoowdwillJETranxListingReport", "Rpt_GainLossJETransactionListingReport", "Rpt_AdvInterco_Details_UnrealProf_Journal", "Rpt_AdvIntercoAsso_Details_UnrealProf_Journal", "Rpt_AdvIntercoAsso_Details_UnrealProf"

                                        ' These reports have A4:Z20000 unmerged before anchoring.
                                        ' A freeze inside a merged block would not follow the
                                        ' intended row and column split.
                                        objSheet.Range("A4", "Z20000").UnMerge()
                                        objSheet.Range("A4").Select()
                                    Case "Rpt_Notes_JournalErrorTrackV2"
                                        objSheet.Range("A4", "Z20000").UnMerge()
                                        objSheet.Range("A4", "Z20000").WrapText = False
                                        objSheet.Range("B4").Select()
                                    Case "Rpt_InvTELNODOR_SupportSchedule", "Rpt_InvTran_SupportSchedule"
                                        objSheet.Range("A5", "Z20000").UnMerge()
                                        objSheet.Range("A5", "Z20000").WrapText = False
                                        objSheet.Range("C5").Select()
                                    Case "Rpt_Trx_OtherCategory", "Rpt_Entity_HistoryListingReport"
                                        objSheet.Range("A4", "Z20000").UnMerge()
                                        objSheet.Range("B4").Select()
                                    Case "Rpt_Trx_OtherSubCategory"
                                        objSheet.Range("A4", "Z20000").UnMerge()
                                        objSheet.Range("C4").Select()
                                    Case "Rpt_InvestmentShareholdingHistory"
                                        objSheet.Range("A5", "Z20000").UnMerge()
                                        objSheet.Range("C5").Select()
                                    Case "Rpt_BudgetJr_RptGrp_OmittedErrorTrack_DrillDown"
                                        objSheet.Range("A4", "Z20000").UnMerge()
                                        objSheet.Range("A4", "Z20000").WrapText = False
                                        objSheet.Range("A4").Select()
                                    Case "Rpt_CashFlowForex_Wizard_Supporting", "Rpt_CashFlowForex_SupportingReport", "Rpt_BudgetJr_RptGrp_OmittedErrorTrack", "Rpt_AuditAdjustment_Summary"
                                        objSheet.Range("A5", "Z20000").UnMerge()
                                        objSheet.Range("A5", "Z20000").WrapText = False
                                        objSheet.Range("A5").Select()
                                    Case "Rpt_CashFlowForex_Entity_SupportingReport", "Rpt_AuditAdjustment_Summary_DrillDown"
                                        objSheet.Range("A5", "Z20000").UnMerge()
                                        objSheet.Range("C5").Select()
                                    Case "Rpt_CashFlowForex_Wizard_Entity_Supporting"
                                        objSheet.Range("A5", "Z20000").UnMerge()
                                        objSheet.Range("E5").Select()
                                    Case "Rpt_W_MinorityInterestShareofProfit_Monthly", "Rpt_W_MIForeignExchangeReserve_Monthly", "Rpt_EntityListing", "Rpt_TBRawData_Compare"
                                        objSheet.Range("C4").Select()
                                    Case "Rpt_GoodwillExchangeReserve"
                                        objSheet.Range("B7").Select()
                                    Case "Rpt_GoodwillExchangeReserveDrillDown"
                                        ' Unmerges from row 3 and turns off wrapping only in the
                                        ' header block A3:D4 and in column A from row 6, then
                                        ' anchors at C6.
                                        objSheet.Range("A3", "I20000").UnMerge()
                                        objSheet.Range("A3", "D4").WrapText = False
                                        objSheet.Range("A6", "A20000").WrapText = False
                                        objSheet.Range("C6").Select()
                                    Case "Rpt_TrialBalance_L5", "Rpt_Associates_TrialBalance_L5"
                                        objSheet.Range("A6", "I20000").UnMerge()
                                        objSheet.Range("A6", "I20000").WrapText = False
                                        objSheet.Range("E6").Select()
                                    Case "Rpt_ET_Transfer"
                                        objSheet.Range("E5").Select()
                                    Case "Rpt_JournalTransactionListingReport", "Rpt_CurrencyDetail_ListingReport", "Rpt_Trx_SegmentInfo_TransactionListingReport", "Rpt_Trx_SegmentReclassTransactionListingReport", "Rpt_JournalTransactionDrillDownListingReport", "Rpt_JournalEntryByCode_DrillDown"
                                        objSheet.Range("A3", "I20000").UnMerge()
                                        objSheet.Range("A3", "I20000").WrapText = False
                                        objSheet.Range("A4").Select()
                                    Case "Rpt_JrReversal_RegisterReport"
                                        objSheet.Range("A3", "I20000").UnMerge()
                                        objSheet.Range("E4").Select()
                                    Case "Rpt_OCITransactionListingReport"
                                        objSheet.Range("D4", "I20000").UnMerge()
                                        objSheet.Range("D4", "I20000").WrapText = False
                                        objSheet.Range("A4").Select()
                                    Case "Rpt_Sys_AuditTrial_GroupFile", "Rpt_Sys_AuditTrial"
                                        objSheet.Range("A1", "I20000").UnMerge()
                                        objSheet.Range("A1", "IV2").WrapText = False
                                        objSheet.Range("A1", "IV2").Interior.ColorIndex = 0
                                        objSheet.Range("A4").Select()
                                    Case "Rpt_Notes_CellETV2"
                                        objSheet.Range("A1", "IV2").WrapText = False
                                        objSheet.Range("A1", "IV2").Interior.ColorIndex = 0
                                        objSheet.Range("H4").Select()
                                    Case "Rpt_CashFlow_DrillDown"
                                        objSheet.Range("B7").Select()
                                    Case "Rpt_TBRawData"
                                        objSheet.Range("F4").Select()
                                End Select
                                objApp.ActiveWindow.FreezePanes = True
                            Next
                            ' Rpt_AuditAdjustment_Summary gets a second pass after freezing. It
                            ' unmerges A4:I20000, which reaches one row higher than the A5:Z20000
                            ' unmerge in its Case.
                            If RptName = "Rpt_AuditAdjustment_Summary" Then
                                For Each objSheet In objBooks.Worksheets
                                    objSheet.Activate()
                                    objSheet.Range("A4", "I20000").UnMerge()
                                Next
                            End If
                        End If
                    End If


                    ' The first sheet is selected before saving so it is the sheet shown when the
                    ' file is next opened.
                    objSheet = objBooks.Sheets(1)

                    objSheet.Select()
                    ' With alerts off, SaveAs replaces the file at the same path without a
                    ' confirmation dialog. Alerts are switched back on right after.
                    objApp.DisplayAlerts = False
                    Dim iWorkbookPath As String = objBooks.Path
                    ' A workbook path containing "http" is saved in place with Save. Otherwise the
                    ' workbook is saved again to the path chosen in the dialog.
                    If (iWorkbookPath.Contains("http") = False) Then
                        objBooks.SaveAs(SaveFileDialog.FileName, True)
                    Else
                        objBooks.Save()
                    End If
                    objApp.DisplayAlerts = True


                    objBooks.Close()
                    objApp.Quit()

                    ' This runs after Quit but before objApp is set to Nothing, since it needs the
                    ' application's window handle to find the owning process.
                    GetWindowThreadProcessId(objApp.Hwnd, ExcelId)

                    objApp = Nothing : objBooks = Nothing : objSheet = Nothing


                    ' Looks up the Excel process by the id found above and kills it, so no hidden
                    ' Excel instance stays behind holding the file.
                    Dim oProcess As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessById(ExcelId.ToInt32)
                    Debug.WriteLine(ExcelId)
                    oProcess.Kill()

                    Dim processStartInfo As New System.Diagnostics.ProcessStartInfo()
                    ' Only a Yes to the earlier prompt opens the saved file, through the shell's
                    ' default program for its extension.
                    If lngMessage = MsgBoxResult.Yes Then
                        processStartInfo.UseShellExecute = True
                        processStartInfo.FileName = SaveFileDialog.FileName
                        System.Diagnostics.Process.Start(processStartInfo)
                    End If

                End If
            Next
        Catch ex As Exception
            ' Excel still open from a step that threw is closed without saving, quit and its
            ' process ended, so no hidden Excel keeps the file.
            If objApp IsNot Nothing Then
                Try
                    If objBooks IsNot Nothing Then objBooks.Close(False)
                    objApp.Quit()
                    Dim iProcessId As IntPtr
                    GetWindowThreadProcessId(objApp.Hwnd, iProcessId)
                    System.Diagnostics.Process.GetProcessById(iProcessId.ToInt32).Kill()
                Catch
                End Try
            End If
            ' Only the file-in-use message is reworded, e.g. when the chosen .xls is still open in
            ' Excel and the write fails. It is matched by its English text; any other message is
            ' shown unchanged.
            Dim strError = ex.Message
            If strError.Contains("The process cannot access the file") And strError.Contains("because it is being used by another process") Then
                strError = "The process cannot access to the Excel file because it is already open"
            End If
            MsgBox(strError)
        End Try
    End Sub

    ''' <summary>
    ''' Records the ids of all running processes named "excel" into ExcelProcessId in enumeration
    ''' order, from index 0.
    ''' </summary>
    Private Sub CheckExcellProcesses()

        Dim Instances As Process() = Process.GetProcessesByName("excel")
        Dim instance As Process
        Dim i As Integer = 0
        For Each instance In Instances

            ExcelProcessId.SetValue(instance.Id, i)
            i += 1
        Next

    End Sub


    ''' <summary>
    ''' Asks for a path, renders each viewer to PDF and writes the file, overwriting an existing
    ''' one. It then asks whether to open it. Any exception ends the handler without a message.
    ''' </summary>
    Private Sub ExportToPDFToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportToPDFToolStripMenuItem.Click
        Try

            Dim I As Integer
            Dim rpt As ReportViewer

            For I = 0 To Me.Controls.Count - 1
                If Me.Controls(I).ToString = "Microsoft.Reporting.WinForms.ReportViewer" Then
                    Dim warnings As Warning() = Nothing
                    Dim streamIds As String() = Nothing
                    Dim [mimeType] As String = ""
                    Dim strEncoding As String = ""
                    Dim extension As String = ""

                    rpt = Me.Controls(I)
                    SaveFileDialog.Filter = "PDF files (*.pdf)|*.pdf"
                    ' The default name is yyyyMMdd_ plus the viewer's control name, without the
                    ' time part the Excel export adds.
                    SaveFileDialog.FileName = Format(Now, "yyyyMMdd") & "_" & rpt.Name

                    Dim result As DialogResult = SaveFileDialog.ShowDialog
                    ' Exit Sub leaves the whole handler, so a cancel also skips any further
                    ' viewers.
                    If SaveFileDialog.FileName = "" Then Exit Sub
                    If result = DialogResult.Cancel Then Exit Sub

                    rpt.LocalReport.EnableHyperlinks = False
                    Dim bytes As Byte() = rpt.LocalReport.Render("PDF", Nothing, [mimeType], strEncoding, extension, streamIds, warnings)

                    Using fs As IO.FileStream = New IO.FileStream(SaveFileDialog.FileName, IO.FileMode.Create)

                        fs.Write(bytes, 0, bytes.Length)
                        fs.Flush()
                    End Using

                    lngMessage = MessageBox.Show(resourcesString.GetString("ExportPDF"), Application.ProductName + " " + Application.ProductVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                    ' On Yes the PDF opens in the shell's default program for .pdf files.
                    If lngMessage = MsgBoxResult.Yes Then
                        Dim processStartInfo As New System.Diagnostics.ProcessStartInfo()
                        processStartInfo.UseShellExecute = True
                        processStartInfo.FileName = SaveFileDialog.FileName
                        System.Diagnostics.Process.Start(processStartInfo)
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Once the form is shown, each viewer's own export button is hidden, so exports run only
    ''' through this form's menu handlers.
    ''' </summary>
    Private Sub Rpt_Container_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim I As Integer
        Dim rpt As ReportViewer
        For I = 0 To Me.Controls.Count - 1
            If Me.Controls(I).ToString = "Microsoft.Reporting.WinForms.ReportViewer" Then
                rpt = Me.Controls(I)
                ' Runs on Shown rather than Load, after the viewers on the form have been created
                ' and added to Me.Controls.
                rpt.ShowExportButton = False
            End If
        Next
    End Sub

End Class
