' Holds trial-balance export and validation routines that share the report helper gclsReport and
' the Excel interop objects. The two export routines follow the same sequence: the report engine
' writes an .xls file, Excel reopens it, sheets are renamed and tidied, the book is saved, and
' gf_KillExcelProcess releases Excel on both the success and the failure paths. The forex rate
' check works only on grid cells. The three existence checks build SQL against the current company
' code and read the first returned table. All routines report through a Boolean and turn
' exceptions into False instead of raising them.
Imports DrateTix
Imports DrateTix.clsExtend
Imports FMergeControl
Imports MelbeTor
Imports Microsoft.Office.Interop
Imports Microsoft.Reporting.WinForms
Imports FMergeSecurity.clsSecurity
Imports System.Windows.Forms

Partial Public Class clsWProcessTB

#Region "Declarations"
#End Region

#Region "Function for Validate Default Effect COA Mapping - Second case, in case a new effect mapping has been added and used for Mapping Closing"

    ''' <summary>
    ''' Exports the supplied mapping dataset to an Excel file in the folder that contains sLocation
    ''' and adds an explanatory Error_Message sheet in front of it. The folder is handed back
    ''' through ByRef sNewLocation. The result is True unless an exception reaches the outer Catch.
    ''' </summary>
    Public Function gf_TBValideCOAMapEffectCOAMapSecond(ByRef sEntityCode As String, ByRef sLocation As String, ByRef sPeriodCode As String, _
                                                        ByRef sNewLocation As String, ByRef lDSDefaultEffectCOAMap As DataSet) As Boolean
        Dim objApp As Excel.ApplicationClass = Nothing
        Dim objBook As Excel.Workbook = Nothing
        Try
            ' Starts as True so that only the outer Catch can make the result False.
            gf_TBValideCOAMapEffectCOAMapSecond = True
            Dim sDatasetName As String, sReportfileName As String
            Dim sReportTitle As String = "", sCompanyName As String = "", sYearEnd As String
            Dim sFileName As String
            Dim rptMain As New ReportViewer
            gclsReport = New clsReportView

            Dim sGroupEntityDesc As String, sCurrentPeriod As String
            sFileName = ""

            Dim strDirectory() As String
            ' The fiscal period is zero-padded, so period "3" becomes "03" and file names sort by
            ' period.
            sCurrentPeriod = pclsPeriod.gf_RetrieveRecord(sPeriodCode, "FiscalPeriod")
            If sCurrentPeriod.Length = 1 Then
                sCurrentPeriod = "0" & sCurrentPeriod
            End If
            sGroupEntityDesc = pclsCommon.gf_RetrieveEntityShortDesc(sEntityCode)
            ' The name is built as Mapping_Error_<entity short desc>_<current
            ' year>_<period>_<timestamp>, with the timestamp to the minute in yyyyMMddHHmm form,
            ' so repeated exports in different minutes do not overwrite each other.
            sFileName = "Mapping_Error" & "_" & sGroupEntityDesc & "_" & clsData.CurrentYear & "_" & _
            sCurrentPeriod & "_" & Date.Now.ToString("yyyyMMddHHmm")
            ' Characters not allowed in file names are handled here, before the name is used to
            ' build both the export path and the Open path.
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sFileName)
            sReportfileName = "Rpt_MappingError_DefaultEffect.rdlc"
            sDatasetName = "DS_Temp_Rpt_QuanliyingSummary"
            sReportTitle = "Mapping Error Report"
            sCompanyName = gCompanyName
            sYearEnd = clsError.resourcesError.GetString("PLReportYearly")
            Dim sTempLocation As String = sLocation
            ' Drops the last path segment. "C:\Data\tb.xls" splits into C:, Data and tb.xls; the
            ' loop stops at Length-2 to give "C:\Data\", and the Substring removes the trailing
            ' backslash to leave "C:\Data".
            strDirectory = sTempLocation.Split("\"c)
            sNewLocation = ""
            If strDirectory.Length > 0 Then
                For simport As Integer = 0 To strDirectory.Length - 2
                    sNewLocation = sNewLocation & strDirectory(simport) & "\"
                Next
            End If
            ' When sLocation has no backslash the loop adds nothing and sNewLocation stays empty,
            ' so Substring(0, -1) raises and the outer Catch returns False.
            sNewLocation = sNewLocation.Substring(0, sNewLocation.Length - 1)

            ' The export only runs when the folder check passes. The Open below expects the file
            ' this export writes, under the same folder and name.
            If clsExtended.CheckFolderExists(sNewLocation) Then _
                gclsReport.gf_ExportExcel(rptMain, lDSDefaultEffectCOAMap, sReportTitle, sDatasetName, _
                sReportfileName, sCompanyName, sYearEnd, sNewLocation, sFileName)
            objApp = New Excel.ApplicationClass
            objBook = objApp.Workbooks.Open(sNewLocation & "\" & sFileName & ".xls")
            ' The report engine names its sheet after the report file, so the sheet is looked up
            ' by that name before being renamed.
            Dim objSheet1 As Excel.Worksheet = objBook.Sheets("Rpt_MappingError_DefaultEffect")
            objSheet1.Name = "Mapping_Error"
            ' Adds a sheet after the last worksheet. The lookup on the next line expects the new
            ' sheet to carry the name Sheet1.
            objBook.Sheets.Add(, objBook.Worksheets(objBook.Worksheets.Count))
            Dim objSheet2 As Excel.Worksheet = objBook.Sheets("Sheet1")
            objSheet2.Name = "Error_Message"
            objSheet2.Tab.ColorIndex = 6
            objSheet2.Range("A1").EntireRow.WrapText = False
            objSheet2.Cells(1, 1) = "Error Message"
            objSheet2.Cells(1, 1).Font.Bold = True
            objSheet2.Range("A3").EntireRow.WrapText = False
            objSheet2.Cells(3, 1) = "System detected that the default COA mapping is different from Effective COA Mapping. "
            objSheet2.Range("A4").EntireRow.WrapText = False
            objSheet2.Cells(4, 1) = "This error could occur if"
            objSheet2.Range("A6").EntireRow.WrapText = False
            objSheet2.Cells(6, 1) = "a) COA Mapping has been revised;"
            objSheet2.Range("A7").EntireRow.WrapText = False
            objSheet2.Cells(7, 1) = "b) The COA mapping which was intended to be effective from a particular financial period but was imported in another financial period"
            objSheet2.Range("A9").EntireRow.WrapText = False
            objSheet2.Cells(9, 1) = "Solution: To imported revised COA Mapping in current period."
            ' Moves the message sheet in front of the data sheet so it is the first tab.
            objSheet2.Move(Before:=objBook.Sheets("Mapping_Error"))
            Dim objSheet As Excel.Worksheet
            Try
                ' Gridlines are a window setting, so each sheet must be activated before the
                ' ActiveWindow change applies to it.
                For Each objSheet In objBook.Worksheets
                    objSheet.Activate()
                    objApp.ActiveWindow.DisplayGridlines = True
                    If objSheet.Name <> "Error_Message" Then
                        ' Row 2 is deleted before row 1 so that both of the original top two rows
                        ' go. Deleting row 1 first would shift row 2 up and remove row 3 instead.
                        objSheet.Range("A2", "A2").EntireRow.Delete()
                        objSheet.Range("A1", "A1").EntireRow.Delete()
                    End If
                Next
            Catch ex As Exception
                ' Excel is released here, but execution still continues to the Select and Save
                ' below. Any exception they raise is handled by the outer Catch, which returns
                ' False.
                clsExtended.gf_KillExcelProcess(objApp, objBook)
            End Try

            objSheet2.Select()

            ' Alerts are turned off only around the save, so any Excel prompt on saving the .xls
            ' does not block this call.
            objApp.DisplayAlerts = False
            objBook.Save()
            objApp.DisplayAlerts = True
            clsExtended.gf_KillExcelProcess(objApp, objBook)
        Catch ex As Exception
            ' objApp is Nothing when the failure happened before Excel was started, so there is
            ' nothing to release then.
            If objApp IsNot Nothing Then clsExtended.gf_KillExcelProcess(objApp, objBook)
            If ex.GetType.ToString = "System.IO.IOException" Then
                Dim strResult As String = ex.Message
                If strResult.Contains("The process cannot access the file") And strResult.Contains("because it is being used by another process") Then
                    strResult = "The process cannot access to the Excel file because it is already open"
                End If
            End If

            gf_TBValideCOAMapEffectCOAMapSecond = False
        End Try
    End Function

#End Region

#Region "Function for Load Equity Movement Report"
    ''' <summary>
    ''' Copies the two forex grids into a two-table dataset, exports it through the report engine,
    ''' tidies the resulting workbook and shows ExportSuccess. It returns False when both grids give
    ''' no rows or when any step throws.
    ''' </summary>
    Public Function gf_LoadEquityMovReport(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef strLocation As String, _
                                     ByRef dgvTBForex As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgvTBForexImported As DrateTix.FMerge_DataGridViewEntry, ByRef sType As String) As Boolean
        Dim objApp As Excel.ApplicationClass = Nothing
        Dim objBook As Excel.Workbook = Nothing
        Try
            Dim dsForexGainLoss As New DataSet
            Dim iTotalArrayData As Integer
            Dim sDatasetName As String, sReportfileName As String
            Dim sReportTitle As String, sCompanyName As String, sYearEnd As String
            Dim sFileName As String = ""
            Dim rptMain As New ReportViewer
            gclsReport = New clsReportView
            Dim i As Integer = 0

            iTotalArrayData = 0

            ' The tables are added in this order because the code below fills them by index:
            ' Tables(0) is the main grid and Tables(1) is the imported grid.
            Dim dtExportMain As DataTable = dsForexGainLoss.Tables.Add("dtExportMain")
            Dim dtExportImport As DataTable = dsForexGainLoss.Tables.Add("dtExportImport")

            With dtExportMain
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("Code", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Debit", GetType(Double))
                .Columns.Add("Credit", GetType(Double))
                .Columns.Add("Rate", GetType(String))
                .Columns.Add("ForexDebit", GetType(Double))
                .Columns.Add("ForexCredit", GetType(Double))
            End With

            With dtExportImport
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("Code", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Debit", GetType(Double))
                .Columns.Add("Credit", GetType(Double))
            End With

            i = 0
            With dgvTBForex
                If .Rows.Count > 0 Then
                    Dim iNullRow As Integer
                    For iNullRow = 0 To .Rows.Count - 1
                        ' A main-grid row is kept only when the Tag of cell 1, which feeds
                        ' Fin_COA_Code, is non-empty. The imported grid below tests the cell Value
                        ' instead.
                        If clsExtended.IsDBStrNull(.Rows(iNullRow).Cells(1).Tag) <> "" Then
                            dsForexGainLoss.Tables(0).Rows.Add()
                            i = dsForexGainLoss.Tables(0).Rows.Count - 1
                            dsForexGainLoss.Tables(0).Rows(i)("Fin_COA_Code") = .Rows(iNullRow).Cells(1).Tag
                            dsForexGainLoss.Tables(0).Rows(i)("Code") = .Rows(iNullRow).Cells(1).Value
                            dsForexGainLoss.Tables(0).Rows(i)("Description") = .Rows(iNullRow).Cells(2).Value
                            dsForexGainLoss.Tables(0).Rows(i)("Debit") = clsExtended.IsDBNumberNull(.Rows(iNullRow).Cells(3).Value)
                            dsForexGainLoss.Tables(0).Rows(i)("Credit") = clsExtended.IsDBNumberNull(.Rows(iNullRow).Cells(4).Value)
                            ' Rate is stored as a formatted string, while the two forex columns
                            ' hold numbers.
                            dsForexGainLoss.Tables(0).Rows(i)("Rate") = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(iNullRow).Cells(5).Value))

                            ' The forex amounts are the amount times the cell 5 rate, formatted
                            ' before storing. For example, Debit 1000 and Rate 3.5 give ForexDebit
                            ' 3500.
                            dsForexGainLoss.Tables(0).Rows(i)("ForexDebit") = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(iNullRow).Cells(3).Value) * clsExtended.IsDBNumberNull(.Rows(iNullRow).Cells(5).Value), False)
                            dsForexGainLoss.Tables(0).Rows(i)("ForexCredit") = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(iNullRow).Cells(4).Value) * clsExtended.IsDBNumberNull(.Rows(iNullRow).Cells(5).Value), False)
                        End If
                    Next
                End If
            End With

            i = 0
            With dgvTBForexImported
                If .Rows.Count > 0 Then
                    Dim iNullRow As Integer
                    For iNullRow = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(iNullRow).Cells(1).Value) <> "" Then
                            dsForexGainLoss.Tables(1).Rows.Add()
                            i = dsForexGainLoss.Tables(1).Rows.Count - 1
                            dsForexGainLoss.Tables(1).Rows(i)("Fin_COA_Code") = .Rows(iNullRow).Cells(1).Tag
                            dsForexGainLoss.Tables(1).Rows(i)("Code") = .Rows(iNullRow).Cells(1).Value
                            dsForexGainLoss.Tables(1).Rows(i)("Description") = .Rows(iNullRow).Cells(2).Value
                            dsForexGainLoss.Tables(1).Rows(i)("Debit") = clsExtended.IsDBNumberNull(.Rows(iNullRow).Cells(3).Value)
                            dsForexGainLoss.Tables(1).Rows(i)("Credit") = clsExtended.IsDBNumberNull(.Rows(iNullRow).Cells(4).Value)

                        End If
                    Next
                End If
            End With

            ' Counts rows across both tables. The export is skipped only when both are empty, and
            ' in that case no file is created and no Excel process is started.
            iTotalArrayData = iTotalArrayData + dtExportMain.Rows.Count
            iTotalArrayData = iTotalArrayData + dtExportImport.Rows.Count
            If iTotalArrayData = 0 Then
                gclsError.gf_ErrorHandler("NoDataExport")
                gf_LoadEquityMovReport = False
                Exit Function
            End If

            sReportfileName = "EquityMovementList.rdlc"
            sDatasetName = "DS_Temp_Rpt_QuanliyingSummary"
            sReportTitle = "COA"

            sCompanyName = cboEntity.Text

            sYearEnd = ""

            ' sType picks the file prefix; any other value leaves the prefix empty. For example,
            ' "OTB" gives Equity_Opening_<entity>_<year>_<period>_<timestamp>.
            Select Case sType
                Case "AcqTB"
                    sFileName = "Equity_Acq_"
                Case "OTB"
                    sFileName = "Equity_Opening_"
                Case "MTB"
                    sFileName = "Equity_"
                Case "Disp"
                    sFileName = "Equity_Disp_"
            End Select

            Dim sCurrentPeriod As String = clsData.CurrentPeriod
            If sCurrentPeriod.Length = 1 Then sCurrentPeriod = "0" & sCurrentPeriod
            sFileName = sFileName & cboEntity.Text & "_" & clsData.CurrentYear & "_" & sCurrentPeriod & "_" & Date.Now.ToString("yyyyMMddHHmm")
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sFileName)
            ' The report is written into strLocation under sFileName, and the Open below rebuilds
            ' that same path with the .xls extension.
            gclsReport.gf_ExecuteExcel2ReportPara(rptMain, dsForexGainLoss, sReportTitle, _
            sDatasetName, sReportfileName, sFileName, sCompanyName, sYearEnd, strLocation)

            objApp = New Excel.ApplicationClass
            objBook = objApp.Workbooks.Open(strLocation & "\" & sFileName & ".xls")
            ' The exported workbook is expected to contain sheets named Sheet1 and Sheet2. Only
            ' the second has its first row removed.
            Dim objSheet1 As Excel.Worksheet = objBook.Sheets("Sheet1")
            objSheet1.Name = "Equity_Movement"
            Dim objSheet2 As Excel.Worksheet = objBook.Sheets("Sheet2")
            With objSheet2
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "ImportTB_Equity"
            End With

            Dim objSheet As Excel.Worksheet
            For Each objSheet In objBook.Worksheets
                objSheet.Activate()
                objApp.ActiveWindow.DisplayGridlines = True
            Next
            objSheet1.Select()

            ' DisplayAlerts is not restored here because the Excel process is released right after
            ' the save.
            objApp.DisplayAlerts = False
            objBook.Save()
            clsExtended.gf_KillExcelProcess(objApp, objBook)
            gclsError.gf_ErrorHandler("ExportSuccess")
            Return True
        Catch ex As Exception
            If objApp IsNot Nothing Then clsExtended.gf_KillExcelProcess(objApp, objBook)
            ' The exception text is shown to the user with an exclamation icon before the method
            ' returns False.
            gclsError.gf_ErrorHandler(ex.Message, _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Exclamation, _
                                        True)
            gf_LoadEquityMovReport = False
        End Try
    End Function
#End Region

#Region "Function for validation in Forex Gain Loss - Make adjusment when opening, for Strategic foreign project"
    ''' <summary>
    ''' Flags every row whose rate in cell 5 is below zero and clears the error text on the other
    ''' rows, so errors from an earlier run disappear. Zero passes the check. For example, rates
    ''' 1.2, -0.5 and 0 give one error, and the method returns False.
    ''' </summary>
    Public Function gf_ValidateTBForexRate(ByRef dgvTBForex As DrateTix.FMerge_DataGridViewEntry, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider) As Boolean
        Try
            gf_ValidateTBForexRate = True
            ErrorProvider.Clear()
            Dim i As Integer
            Dim iCount As Integer = 0
            With dgvTBForex
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If clsExtended.IsDBNumberNull(.Rows(i).Cells(5).Value) < 0 Then
                            .Rows(i).Cells(5).ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                            iCount = iCount + 1
                        Else
                            .Rows(i).Cells(5).ErrorText = ""
                        End If
                    Next
                End If
            End With
            If iCount <> 0 Then
                ' The grid-level message is set only when at least one cell failed.
                ' ErrorProvider.Clear above removes the message from earlier runs.
                ErrorProvider.SetError(dgvTBForex, clsError.resourcesError.GetString("ErrFixErrToCont"))
                gf_ValidateTBForexRate = False
            End If
        Catch ex As Exception
            gf_ValidateTBForexRate = False
        End Try
    End Function
#End Region

#Region "Function For Validate Where Opening TB Exists"
    ''' <summary>
    ''' Returns True when Trx_TBImport holds rows for the current company, the selected entity, a
    ''' SubGroupCode that is null or 0, and the opening period code. That period code comes from
    ''' gf_retrieveMaxPeriod applied to the OBTB minimum year.
    ''' </summary>
    Public Function gf_ValidateOpeningExits(ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Try
            gf_ValidateOpeningExits = True
            Dim dbOBTB As New clsWProcessOBTB
            Dim sOpeningTB As String
            sOpeningTB = clsExtended.gf_retrieveMaxPeriod(dbOBTB.pf_getMinYear)
            ' Each value has its single quotes doubled before being placed inside a SQL string
            ' literal. The entity side of the ISNULL comparison is a literal, so it is never NULL
            ' and compares as the entity code itself.
            Dim sSQL As String = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "'" & _
            "AND       ISNULL(EntityCode,0)=ISNULL('" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "',0) AND       ISNULL(SubGroupCode,0)=0 AND Fin_Period_Code ='" & Replace(sOpeningTB, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                ' If no table comes back, the True set at the start stands.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidateOpeningExits = True
                        Else
                            gf_ValidateOpeningExits = False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateOpeningExits = False
        End Try
    End Function
#End Region

#Region "Function For Validate Where Pre Acq TB Exists"
    ''' <summary>
    ''' Same check as the opening-TB test, run against Trx_PreAcq_TBImport and limited to PreAcqType
    ''' 'NewAcq'. It returns True when rows exist, or when no table comes back.
    ''' </summary>
    Public Function gf_ValidatePreAcqExits(ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Try
            gf_ValidatePreAcqExits = True
            Dim sSQL As String = "SELECT * FROM Trx_PreAcq_TBImport WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND       ISNULL(EntityCode,0)=ISNULL('" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "',0) AND       ISNULL(SubGroupCode,0)=0 AND PreAcqType='NewAcq'"
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Return True
                        Else
                            gf_ValidatePreAcqExits = False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatePreAcqExits = False
        End Try
    End Function
#End Region

#Region "Function For Check On Opening Period"

    ''' <summary>
    ''' Returns True only when the given period belongs to the company's earliest fiscal year. For
    ''' example, a period in year code 5 returns True when the smallest Fin_Year_Code in M_Year is
    ''' also 5.
    ''' </summary>
    Public Function gf_CheckOnOpeningPeriod(ByRef sPeriodCode As String) As Boolean
        Dim ds As DataSet
        Dim sSQL As String
        Try
            gf_CheckOnOpeningPeriod = False
            Dim lYearCode As Integer = 0
            sSQL = "SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND Fin_Period_Code ='" & Replace(sPeriodCode, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' When the period is not found, lYearCode stays 0 and is compared to the
                        ' minimum year as 0.
                        If .Rows.Count > 0 Then lYearCode = .Rows(0).Item("Fin_Year_Code")
                    End With
                End If
            End With
            sSQL = "SELECT MIN(Fin_Year_Code) FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Both sides go through IsDBNumberNull so the MIN() result and the
                            ' stored year code are compared as numbers.
                            If clsExtended.IsDBNumberNull(.Rows(0).Item(0)) = clsExtended.IsDBNumberNull(lYearCode) Then
                                gf_CheckOnOpeningPeriod = True
                            Else
                                gf_CheckOnOpeningPeriod = False
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_CheckOnOpeningPeriod = False
        End Try
    End Function
#End Region
End Class
