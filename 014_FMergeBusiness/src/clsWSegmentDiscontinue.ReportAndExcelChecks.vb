' Looks up segment mappings in the database, exports a period-by-period Excel template, and reads
' and checks Excel sheets that come back for import. The lookup functions build SQL text in which
' every single quote inside a value is doubled, run it through gf_ExecuteDataset, and read only
' the first row of the first returned table. Errors go to the shared error handler, and the
' function then returns False or 0 instead of throwing. gf_ExecuteReport writes the column names
' Code, Description and Segment into its export table, and pf_ImportExcelFileValidation expects
' the first data row of an imported sheet to carry those same labels in that order.
Imports DrateTix
Imports DrateTix.FMerge_LookUpEdit
Imports FMergeSecurity

Imports DrateTix.FMerge_DBImage
Imports DrateTix.FMerge_MoneyTextbox

Imports System.Text.RegularExpressions
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports System.IO


Imports DrateTix.FMerge_SearchSegment
Imports DrateTix.FMerge_COALookup
Imports DrateTix.FMerge_COATBLookup
Imports ICSharpCode.SharpZipLib.Zip
Imports Microsoft.SqlServer.Server
Imports DrateTix.FMerge_TBLookup
Imports System.Security.AccessControl
Imports DrateTix.FMerge_alpha_NumericTextbox
Imports DrateTix.FMerge_ucurrency_Datagridview
Imports System.Runtime.InteropServices

Partial Public Class clsWSegmentDiscontinue
    Inherits clsWProcessTB

#Region "Parameters"
#End Region
#Region "Check Import UnClassified Unallocated"

    ''' <summary>
    ''' Returns True when at least one COA map row for the company, entity and account source joins
    ''' to a segmentation row for the requested flag. intType selects the flag: 1 is
    ''' BusinessSegment, 2 is CustomerLocation and 3 is CustomerAssets. When no row is found,
    ''' execution leaves the Try without a Return, so the function gives Boolean's default value,
    ''' False. The ByRef parameters are only read.
    ''' </summary>
    Private Function gf_CheckImportUnClassifiedUnallocated(ByRef blnUnClassified As Boolean,
                                                           ByRef sAccSource As String, ByRef cboEntity As DrateTix.FMerge_LookUp,
                                                           ByRef intType As Integer) As Boolean
        '------------------------------------------------------
        'Summary: Function to check if the data exist in table
        '------------------------------------------------------
        Try
            Dim blnCheck As Boolean = False
            Dim strSQL As String = ""
            If blnUnClassified = True Then
                ' Unclassified check: matches mapped accounts whose segmentation flag is stored as
                ' the text 'FALSE'. Every account type qualifies here.
                strSQL = "SELECT * FROM Trx_COAMap WITH (NOLOCK)" & _
                                        " INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON " & _
                                        "      Trx_COAMap.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                                        "     INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                                        "     M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode" & _
                                        " WHERE Trx_COAMap.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                                        "       EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                                        "       AccSource = '" & Replace(sAccSource, "'", "''") & "' AND M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND "
                Select Case intType
                    Case 1
                        strSQL = strSQL & "M_Segmentation.BusinessSegment = 'FALSE'"
                    Case 2
                        strSQL = strSQL & "M_Segmentation.CustomerLocation = 'FALSE'"
                    Case 3
                        strSQL = strSQL & "M_Segmentation.CustomerAssets = 'FALSE'"
                End Select
            Else
                ' Allocated check: adds a join to M_AccountType and keeps only the eight listed
                ' account type codes. It then matches flags stored as the text 'TRUE'.
                strSQL = "SELECT * FROM Trx_COAMap WITH (NOLOCK)" & _
                                            " INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON " & _
                                        "      Trx_COAMap.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                                        "     INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                                        "     M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                                        "     INNER JOIN M_AccountType WITH (NOLOCK) ON " & _
                                        "     M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode" & _
                                        " WHERE Trx_COAMap.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                                        "       EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                                        "       AccSource = '" & Replace(sAccSource, "'", "''") & "' AND M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND " & _
                                        "       AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "
                Select Case intType
                    Case 1
                        strSQL = strSQL & "M_Segmentation.BusinessSegment = 'TRUE'"
                    Case 2
                        strSQL = strSQL & "M_Segmentation.CustomerLocation = 'TRUE'"
                    Case 3
                        strSQL = strSQL & "M_Segmentation.CustomerAssets = 'TRUE'"
                End Select
            End If

            ' Existence is all that matters, so one row in the first table is enough for True.
            ' SELECT * pulls every joined column even though none of them is read.
            Dim ldstTemp As DataSet = gf_ExecuteDataset(strSQL)
            With ldstTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Return True
                        End If
                    End With

                End If
            End With


        Catch ex As Exception
            ' Any failure in building or running the query is reported and treated the same as no
            ' data found.
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function
#End Region

#Region "Retrieve Fin Segment Code"
    ''' <summary>
    ''' Returns the Fin_SegmentCode of the first matching Trx_COA_SegmentDiscontinue_Main row, or 0
    ''' when none matches or the query fails. iType becomes the stored SegmentType: 1 is BizSeg, 2
    ''' is CustLoc and 3 is AssetsLoc. The query has no ORDER BY, so when several rows match, it
    ''' does not fix which one is returned.
    ''' </summary>
    Private Function gf_RetrieveFinSegmentCode(ByRef sAccSource As String, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                   ByRef sFinPeriodCode As String, ByRef iType As Integer, _
                                                   ByRef dtblSegment As DataTable, ByRef sDescription As String, _
                                                   ByRef sImportMethod As String, ByRef sImportPeriodCode As String) As Integer
        '-------------------------------------------------------------------------------------
        'Summary : This function used for retrieving the max financial segment code number
        '-------------------------------------------------------------------------------------
        Try
            Dim iFinSegCode As Integer = 0
            Dim dstTemp As DataSet
            ' sSQL first holds the segmentation code list built from dtblSegment. The assignment
            ' below reads this value into its IN (...) clause before replacing sSQL with the full
            ' query, so the two steps must stay in this order.
            Dim sSQL As String = gf_pivotSegmentCode(dtblSegment)
            Dim sSegmentType As String
            Select Case iType
                Case 1
                    sSegmentType = "BizSeg"
                Case 2
                    sSegmentType = "CustLoc"
                Case 3
                    sSegmentType = "AssetsLoc"
            End Select
            ' Each optional column (segmentation code, import description, import method and
            ' import period) matches when the stored value is empty or null, or when it equals the
            ' argument. A stored row with blanks therefore matches any value in that column.
            ' SegmentType is inserted without quote doubling because it comes only from the fixed
            ' Select Case values.
            sSQL = "SELECT Fin_SegmentCode FROM Trx_COA_SegmentDiscontinue_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                    "       ISNULL(EntityCode,0) = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                    "       Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "' AND SegmentType = '" & sSegmentType & "' AND " & _
                    "       AccSource = '" & Replace(sAccSource, "'", "''") & "' AND " & _
                    "       ((ISNULL(Fin_SegmentationCode,'') = '') OR (ISNULL(Fin_SegmentationCode,'') IN (" & sSQL & "))) AND " & _
                    "       (ISNULL(ImportDescription,'') = '' OR ISNULL(ImportDescription,'') = '" & Replace(sDescription, "'", "''") & "') AND " & _
                    "       (ISNULL(ImportMethod,'') = '' OR ISNULL(ImportMethod,'') = '" & Replace(sImportMethod, "'", "''") & "') AND " & _
                    "       (ISNULL(ImportPeriod,0) = 0 OR ISNULL(ImportPeriod,0) = '" & Replace(sImportPeriodCode, "'", "''") & "')"
            dstTemp = gf_ExecuteDataset(sSQL)
            With dstTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is read. Its value is converted implicitly to
                            ' Integer.
                            iFinSegCode = .Rows(0)("Fin_SegmentCode")
                        End If
                    End With
                End If
            End With

            Return iFinSegCode

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return 0
        End Try
    End Function
#End Region

#Region "Retrieve Segment Code"
    ''' <summary>
    ''' Looks up a numeric code from a description. iType 1 searches M_Industries within the current
    ''' company. Any other value searches M_Country, with no company filter. The first column of the
    ''' first row is returned, and 0 is returned when nothing matches or an error occurs. For
    ''' example, sSegment O'Neil is sent as 'O''Neil'.
    ''' </summary>
    Private Function gf_RetrieveSegmentCode(ByRef sSegment As String, ByRef iType As Integer) As Integer
        '---------------------------------------------------------------------------------------------------------------
        'Summary:This Function is used for retrieving the segment code by giving the segment description and its type
        '---------------------------------------------------------------------------------------------------------------
        Try
            Dim iSegCode As Integer = 0
            Dim ssql As String
            Dim dstTemp As DataSet
            If iType = 1 Then
                ssql = "SELECT Fin_IndustriesCode FROM M_Industries WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Description = '" & sSegment.Replace("'", "''") & "'"
            Else
                ssql = "SELECT Fin_CountryCode FROM M_Country WITH (NOLOCK) WHERE Description = '" & sSegment.Replace("'", "''") & "'"
            End If
            dstTemp = gf_ExecuteDataset(ssql)
            With dstTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iSegCode = (.Rows(0)(0))
                        End If
                    End With
                End If
            End With
            Return iSegCode
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return 0
        End Try
    End Function
#End Region

#Region "Generate Report"
    ''' <summary>
    ''' Builds a one-table dataset and has it rendered to Excel through the RDLC report. The file at
    ''' sExportPath\sExportFileName.xls is then reopened in Excel to rename its first sheet. Returns
    ''' True on success; any failure along the way is reported and gives False.
    ''' </summary>
    Public Function gf_ExecuteReport(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef chkMultiple As CheckBox, ByRef sExportPath As String, ByRef sExportFileName As String) As Boolean

        '---------------------------------------
        'Summary :Get the data and export to excel
        '---------------------------------------        
        Try

            Dim inDataset = New DataSet("inDataset")
            ' Six string columns. Only TransactionType gets a real value; the other five cells
            ' hold a single space, which leaves the rows ready to be filled in by the user.
            Dim dtblData As DataTable = inDataset.Tables.Add("Export")
            With dtblData

                Dim dcCode As New DataColumn("Code", GetType(String))
                .Columns.Add(dcCode)

                Dim dcDesc As New DataColumn("Description", GetType(String))
                .Columns.Add(dcDesc)

                Dim dcSegment As New DataColumn("Segment", GetType(String))
                .Columns.Add(dcSegment)

                Dim dcTransactionType As New DataColumn("TransactionType", GetType(String))
                .Columns.Add(dcTransactionType)

                Dim dcDebit As New DataColumn("Debit", GetType(String))
                .Columns.Add(dcDebit)

                Dim dcCredit As New DataColumn("Credit", GetType(String))
                .Columns.Add(dcCredit)


            End With

            Dim ssql As String
            Dim strFilter As String
            Dim dstData As DataSet
            Dim dtblDataSet As DataTable
            ' pgTransactionYearType selects the period query. Year takes the last period of the
            ' selected period's year. Quarter takes the last period of each quarter in that year.
            ' Any other value takes every period of the year.
            If pgTransactionYearType = "Year" Then
                strFilter = "WITH #Year(Fin_Year_Code, Fin_Period_Code) AS " &
                            "    ( 	        SELECT M_Year.Fin_Year_Code, MAX(M_Period.Fin_Period_Code) AS MaxFinPeriodCode " &
                            "        FROM M_Year WITH (NOLOCK) LEFT OUTER JOIN M_Period WITH (NOLOCK) ON " &
                            "             M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " &
                            "        WHERE M_Period.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' " &
                            "        GROUP BY M_Year.Fin_Year_Code " &
                            "    ) " &
                            "SELECT Fin_Period_Code, FiscalYear AS FiscalPeriod " &
                            "FROM #Year INNER JOIN M_Year WITH (NOLOCK) ON #Year.Fin_Year_Code = M_Year.FIn_Year_Code " &
                            "WHERE M_Year.Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " &
                            "                              WHERE Fin_Period_Code = '" & clsExtended.IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code")) & "') AND "
                ' In Year mode the CTE keeps only the year's maximum period. With Multiple
                ' unchecked, a row appears only when the selected period is that last period. With
                ' Multiple checked, a row appears only when the last period is less than or equal
                ' to the selected period.
                If chkMultiple.Checked Then
                    strFilter = strFilter & " Fin_Period_Code <= '" & clsExtended.IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code")) & "'"
                Else
                    strFilter = strFilter & " Fin_Period_Code = '" & clsExtended.IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code")) & "'"
                End If



            ElseIf pgTransactionYearType = "Quarter" Then
                strFilter = "WITH tblQuarter (Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code) AS " & _
                            "    ( " & _
                            "        SELECT M_Year.Fin_Year_Code, M_Period.Fin_Quater_Code, MAX(M_Period.Fin_Period_Code) AS MaxFinPeriodCode " & _
                            "        FROM M_Year WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON " & _
                            "             M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " & _
                            "        WHERE M_Period.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' " & _
                            "        GROUP BY M_Year.Fin_Year_Code, M_Period.Fin_Quater_Code " & _
                            "    ) " & _
                            "SELECT M_Period.Fin_Period_Code, M_Period.Fin_Quater_Code AS FiscalPeriod " & _
                            "FROM tblQuarter INNER JOIN M_Period WITH (NOLOCK) ON tblQuarter.Fin_Period_Code = M_Period.Fin_Period_Code " & _
                            "WHERE M_Period.Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                            "                                WHERE Fin_Period_Code = '" & clsExtended.IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code")) & "') AND "
                ' With Multiple checked, a quarter is listed only when its last period code is
                ' less than or equal to the selected one. Picking a period in the middle of Q3
                ' therefore lists Q1 and Q2 but not Q3.
                If chkMultiple.Checked Then
                    strFilter = strFilter & " M_Period.Fin_Period_Code <= '" & clsExtended.IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code")) & "' "
                Else
                    strFilter = strFilter & " M_Period.Fin_Period_Code = '" & clsExtended.IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code")) & "' "
                End If
                ' StartDate ordering keeps the generated rows in calendar order. The Year branch
                ' has no ORDER BY; it returns at most one row.
                strFilter = strFilter & "ORDER BY StartDate"

            Else
                strFilter = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period WITH (NOLOCK) " & _
                            "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                            "      Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                            "                       WHERE Fin_Period_Code = '" & clsExtended.IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code")) & "')  AND "
                If chkMultiple.Checked Then
                    strFilter = strFilter & " Fin_Period_Code <= '" & clsExtended.IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code")) & "' "
                Else
                    strFilter = strFilter & " Fin_Period_Code = '" & clsExtended.IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code")) & "' "
                End If
                strFilter = strFilter & "ORDER BY StartDate"
            End If
            dstData = gf_ExecuteDataset(strFilter)
            With dstData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' One export row per returned period. For example, the Quarter mode
                            ' with FiscalPeriod 2 gives the TransactionType "Quarter 2".
                            For iCtr As Integer = 0 To .Rows.Count - 1

                                Dim drData As DataRow = dtblData.NewRow
                                drData(0) = " "
                                drData(1) = " "
                                drData(2) = " "
                                drData(3) = pgTransactionYearType & " " & .Rows(iCtr)("FiscalPeriod")
                                drData(4) = " "
                                drData(5) = " "
                                dtblData.Rows.Add(drData)
                            Next
                        End If
                    End With
                End If
            End With

            Dim rptMergeView As New Microsoft.Reporting.WinForms.ReportViewer()
            gclsReport = New MelbeTor.clsReportView()
            Dim RDLCName As String = "Rpt_SegmentDiscontinue_Matrix.rdlc"
            Dim strDataSource As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim strHDRsection As String
            ' The header section name passed to the report depends on the Multiple checkbox.
            If chkMultiple.Checked Then
                strHDRsection = "MultiplePeriod"
            Else
                strHDRsection = "SinglePeriod"
            End If
            Dim dteDatefollow As String = ""
            Dim strRemarks As String
            ' Renders inDataset through Rpt_SegmentDiscontinue_Matrix.rdlc under the data source
            ' name given here and exports it. The interop step below opens the exported file at
            ' sExportPath\sExportFileName.xls.
            gclsReport.gf_ExecuteExcel(True, rptMergeView, inDataset, strHDRsection, strDataSource, RDLCName, dteDatefollow, strRemarks, sExportPath, sExportFileName)

            Dim x1 As Microsoft.Office.Interop.Excel.Application = Nothing
            Dim y1 As Microsoft.Office.Interop.Excel.Workbook = Nothing
            Dim z1 As Microsoft.Office.Interop.Excel.Worksheet = Nothing
            Dim pid As IntPtr
            Dim proc As Process

            x1 = New Microsoft.Office.Interop.Excel.Application()
            ' The process id is read from the window handle while x1 still refers to the running
            ' application, so the Excel process can be ended below. Quit alone does not end it
            ' while interop references remain.
            GetWindowThreadProcessId(x1.Hwnd, pid)
            Try
                ' Excel is kept hidden while the exported workbook is opened.
                y1 = x1.Workbooks.Open(sExportPath & "\" & sExportFileName & ".xls")
                x1.Visible = False
                z1 = y1.Worksheets(1)

                ' The first worksheet is renamed to TB.
                z1.Name = "TB"

                ' Alerts are switched off so that saving over the file that was just opened does
                ' not raise an overwrite prompt. They are switched back on before closing.
                x1.DisplayAlerts = False
                y1.SaveAs(sExportPath & "\" & sExportFileName & ".xls", True)
                x1.DisplayAlerts = True
                y1.Close()
                x1.Quit()
            Catch
                ' If any interop step fails, the Excel process found earlier is ended so it does
                ' not stay open. The rethrow sends the error to the outer handler, which returns
                ' False.
                If pid <> IntPtr.Zero Then Process.GetProcessById(pid.ToInt32).Kill()
                Throw
            End Try
            x1 = Nothing
            y1 = Nothing
            z1 = Nothing

            ' The process is ended even after a normal Quit. This runs only after the references
            ' above have been cleared.
            proc = Process.GetProcessById(pid.ToInt32)
            Debug.WriteLine(pid)
            proc.Kill()


            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function
#End Region


    ''' <summary>
    ''' Returns True when the folder already exists, or when it was created and given a Read allow
    ''' rule for Everyone. An existing folder keeps its permissions unchanged. If creating the
    ''' folder or setting its permissions fails, the exception text is only stored in a local
    ''' variable and the function returns False.
    ''' </summary>
    Public Function CheckFolderExists(ByVal sDBPath As String)
        If Not Directory.Exists(sDBPath) Then
            Try
                Directory.CreateDirectory(sDBPath)

                ' construct a FileSystemAccessRule object
                ' and add it to the directory security
                AddDirectorySecurity(sDBPath, "Everyone", FileSystemRights.Read, AccessControlType.Allow)

                Return True
            Catch ex As Exception
                Dim sErr As String
                sErr = ex.ToString
                Return False
            End Try
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Reads the directory's current access control list, appends one rule for the account, and
    ''' writes the list back. This three-argument FileSystemAccessRule sets no inheritance flags, so
    ''' the rule covers the directory itself and not the files created in it. FileName is treated as
    ''' a directory path.
    ''' </summary>
    Private Sub AddDirectorySecurity(ByVal FileName As String, ByVal Account As String, ByVal Rights As FileSystemRights, ByVal ControlType As AccessControlType)

        ' Create a new DirectoryInfo object.
        Dim dInfo As New DirectoryInfo(FileName)

        ' Get a DirectorySecurity object that represents the 
        ' current security settings.
        Dim dSecurity As DirectorySecurity = dInfo.GetAccessControl

        ' Add the FileSystemAccessRule to the security settings. 
        dSecurity.AddAccessRule(New FileSystemAccessRule(Account, Rights, ControlType))

        ' Set the new access settings.
        dInfo.SetAccessControl(dSecurity)

    End Sub

    ''' <summary>
    ''' Reads a worksheet through the ACE OLE DB provider. Excel 12.0 Xml targets .xlsx files.
    ''' HDR=YES takes the first sheet row as column names, and IMEX=1 reads mixed-type columns as
    ''' text. The filters refer to F1 and F2, the names the provider gives to columns whose header
    ''' cell is empty. ExcelSheetName is placed inside brackets, so it must name a sheet or range
    ''' the provider accepts, for example Sheet1$.
    ''' </summary>
    Public Function ExcelConnectionMP(ByRef strLocation As String, ByRef lDataset As DataSet, ByRef ExcelSheetName As String) As Boolean
        'F1, F2
        Dim StrFile As String = "Provider=Microsoft.ACE.OLEDB.12.0" + _
                                "; Data Source=" + strLocation + _
                                "; Extended Properties=" + """" + "Excel 12.0 Xml;HDR=YES;IMEX=1;" + """"
        ' The result starts as True. Only an exception sets it to False, so the early exit below
        ' still returns True.
        ExcelConnectionMP = True
        Dim ExcelConn As New OleDbConnection(StrFile)
        Dim ExcelComm As New OleDbCommand()
        Dim ExcelData As New OleDbDataAdapter()
        Dim Dataset As New DataSet()

        Try
            ExcelComm.CommandText = "SELECT * FROM [" + ExcelSheetName + "]"
            ExcelData.SelectCommand = ExcelComm
            ExcelData.SelectCommand.Connection = ExcelConn


            Dim MyDataset As DataSet = New DataSet()

            ExcelConn.Open()
            ' First read: the whole sheet goes into a scratch dataset. It is used only to look for
            ' rows that have a value in column F2 but an empty F1.
            ExcelData.Fill(MyDataset, "ImportTable")
            ExcelConn.Close()


            Dim drGIFG() As DataRow

            ' The empty test must match F1's column type: numeric columns are compared with 0 and
            ' all other columns with an empty string. As a result, a numeric F1 holding 0 also
            ' counts as empty.
            If MyDataset.Tables(0).Columns(0).DataType.ToString = "System.Double" Or MyDataset.Tables(0).Columns(0).DataType.ToString = "System.Decimal" Or MyDataset.Tables(0).Columns(0).DataType.ToString = "System.Int32" Or MyDataset.Tables(0).Columns(0).DataType.ToString = "System.Int16" Or MyDataset.Tables(0).Columns(0).DataType.ToString = "System.Int64" Then
                drGIFG = MyDataset.Tables(0).Select("ISNULL(F1,0) = 0 AND ISNULL(F2,'') <> ''")
            Else
                drGIFG = MyDataset.Tables(0).Select("ISNULL(F1,'') = '' AND ISNULL(F2,'') <> ''")
            End If
            ' When any row has F2 filled but F1 empty, lDataset is not filled at all. Otherwise
            ' the sheet is read again, keeping only rows where both F1 and F2 are neither null nor
            ' empty, and those rows are appended to the caller's ImportTable. For example, a row
            ' with a blank code and the description Sales stops the whole import.
            If drGIFG.Length = 0 Then
                ExcelComm.CommandText = "SELECT * FROM [" + ExcelSheetName + "] WHERE IsNull([F1])=False AND IsNull([F2])=False AND IsEmpty([F1])=False AND IsEmpty([F2])=False"

                ExcelData.SelectCommand = ExcelComm
                ExcelData.SelectCommand.Connection = ExcelConn

                ExcelConn.Open()
                ExcelData.Fill(lDataset, "ImportTable")
                ExcelConn.Close()
            Else
            End If
        Catch ex As Exception
            ' Any provider or query error, such as a missing file or sheet, is shown as
            ' InvalidIncorrectFile and returns False.
            ExcelConnectionMP = False
            gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Closing here also covers an exception thrown between Open and Close. Calling Close
            ' on an already closed OleDbConnection does nothing.
            ExcelComm.Dispose()
            ExcelConn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Checks that the first table has at least one row, and that the first row's first three cells
    ''' read Code, Description and Segment. This means the template's header labels are expected as
    ''' data, not as column names. Each failed check shows its message and uses Exit Try to skip the
    ''' remaining checks.
    ''' </summary>
    Public Function pf_ImportExcelFileValidation(ByRef lExcelDataset As DataSet) As Boolean
        'Check Template format is correct or not
        Try
            pf_ImportExcelFileValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            pclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            pf_ImportExcelFileValidation = False
                            Exit Try
                        End If
                        ' The comparisons are case-sensitive text matches, so a header of "code"
                        ' fails as InvalidFile.
                        If .Rows(0)(0) <> "Code" Then
                            pclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            pf_ImportExcelFileValidation = False
                            Exit Try
                        End If
                        If .Rows(0)(1) <> "Description" Then
                            pclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            pf_ImportExcelFileValidation = False
                            Exit Try
                        End If
                        If .Rows(0)(2) <> "Segment" Then
                            pclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            pf_ImportExcelFileValidation = False
                            Exit Try
                        End If
                    End With
                Else
                    ' A dataset with no tables gets a different message from one with a wrong
                    ' header.
                    pclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    pf_ImportExcelFileValidation = False
                End If
            End With
        Catch ex As Exception
            ' Any exception during the checks is reported as InvalidFile and returns False.
            pclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
            pf_ImportExcelFileValidation = False
        End Try
    End Function

End Class
