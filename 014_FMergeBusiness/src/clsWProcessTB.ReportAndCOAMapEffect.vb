' Turns a grid of missing chart-of-accounts (COA) codes into a report and exports it to Excel. For
' a subgroup upload the report is written straight to the chosen location. Otherwise it is
' exported to a temporary workbook, copied into the target workbook as a "Missing_COA" sheet, and
' the temporary file is deleted. A second routine finds the latest effective COA record for an
' entity on or before a period, passes its code to a validation stored procedure, and hands back
' the result set and its row count. Both routines use the shared clsData.GroupId and report errors
' through gclsError.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Partial Public Class clsWProcessTB

#Region "Get mis income statement"

    ''' <summary>
    ''' Returns True on success and False on any handled failure; when blnIsBatch is True, every
    ''' message box is suppressed. Code and Description are copied into a one-table dataset that
    ''' feeds COAMissingList.rdlc.
    ''' </summary>
    Public Function gf_LoadReport(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByVal strLocation As String, _
                                  ByRef dgvErrorList As DrateTix.FMerge_DataGridView, _
                                  ByRef bSubGroupUpload As Boolean, _
                                  Optional ByRef blnIsBatch As Boolean = False) As Boolean

        Try

            'Purpose: Show Dataset to Report
            Dim dtsCustomers As New DataSet()
            Dim rptCustomers As New Microsoft.Reporting.WinForms.ReportViewer()
            ' gclsReport is a class-level field, replaced on every call.
            gclsReport = New MelbeTor.clsReportView()

            'set up dataset and report viewer
            Dim dtTempListError As DataTable = New DataTable()
            ' Columns are filled by index 0 and 1 below, so this column order must match the
            ' report's Code and Description fields.
            With dtTempListError

                .Columns.Add("Code", GetType(System.String))
                .Columns.Add("Description", GetType(System.String))
                'create temp datatable for dtsCustomers dast
            End With

            'here assign the datatable to datatable(0)
            dtsCustomers.Tables.Add(dtTempListError)

            With dgvErrorList
                'findout whether row is cleared
                'if user open report after erase all row in datagrid , row count still equal 1 )
                If .Rows.Count > 0 Then
                    ' Only the first row's first cell is tested; if it is blank, nothing is copied
                    ' and the report gets an empty table. Rows are added in step with idx, so
                    ' Rows(idx) is always the row just added.
                    If clsExtended.IsDBStrNull(.Rows(0).Cells(0).Value) <> "" Then
                        For idx = 0 To .Rows.Count - 1
                            'Add to report dts with Rows
                            dtsCustomers.Tables(0).Rows.Add()

                            'finally assign datagrid to dts
                            dtsCustomers.Tables(0).Rows(idx)(0) = .Rows(idx).Cells("Code").Value
                            dtsCustomers.Tables(0).Rows(idx)(1) = .Rows(idx).Cells("Description").Value
                        Next
                    End If
                Else

                    ' When the grid shows no rows, DataSource is read late-bound and must expose
                    ' Rows with "Code" and "Description" items.
                    If .DataSource.Rows.Count > 0 Then
                        If clsExtended.IsDBStrNull(.DataSource.Rows(0).item(0)) <> "" Then
                            For idx = 0 To .DataSource.Rows.Count - 1
                                'Add to report dts with Rows

                                dtsCustomers.Tables(0).Rows.Add()
                                'finally assign datagrid to dts
                                dtsCustomers.Tables(0).Rows(idx)(0) = .DataSource.Rows(idx).item("Code")
                                dtsCustomers.Tables(0).Rows(idx)(1) = .DataSource.Rows(idx).item("Description")

                            Next
                        End If

                    End If
                End If

            End With

            Dim clintReportName As String = "COAMissingList.rdlc"
            Dim clintDataSetName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim strReportTile As String

            Dim sMemberLists As String = "COA"
            Dim sSelectionFormula As String = cboEntity.Text
            Dim strpPpreparedBy As String = ""

            ' A subgroup upload writes the report directly to strLocation, titled with the
            ' entity's text.
            If bSubGroupUpload = True Then
                strReportTile = "Missing COA mapping for " + cboEntity.Text

                gclsReport.gf_ExecuteExcel(True, rptCustomers, dtsCustomers, _
                                           sMemberLists, clintDataSetName, _
                                           clintReportName, sSelectionFormula, _
                                           strpPpreparedBy, strLocation, _
                                           strReportTile)

            Else

                Try
                    ' FileMode.Open throws if the file is missing or locked by another process;
                    ' both cases end here with False.
                    Dim fs As New FileStream(strLocation, FileMode.Open)
                    fs.Close()

                Catch ex As Exception
                    If Not blnIsBatch Then gclsError.gf_ErrorHandler("File is opened. Please close it.", _
                                           MessageBoxButtons.OK, _
                                           MessageBoxIcon.Exclamation, True)

                    Return False
                End Try

                'Export Report
                strReportTile = "bjFgIbNcMdEvRbGkEjbbdbkbkb1"
                ' Splits the target path into folder and file name; for example "C:\Out\TB.xlsx"
                ' gives strFileName "TB.xlsx" and strLocation "C:\Out\". The loop stops at
                ' Length-2, so the file name is left out.
                Dim strTemp() As String = strLocation.Split("\")
                Dim strFileName As String = strTemp(strTemp.Length - 1)
                strLocation = ""
                strLocation = strTemp(0) & "\"
                Dim idx As Integer
                For idx = 1 To strTemp.Length - 2
                    strLocation += strTemp(idx) & "\"
                Next

                gclsReport.gf_ExecuteExcel(True, rptCustomers, dtsCustomers, _
                                           sMemberLists, clintDataSetName, _
                                           clintReportName, sSelectionFormula, _
                                           strpPpreparedBy, strLocation, _
                                           strReportTile)

                ' Two Excel instances are used: xlApp holds the temporary report and xlApp2 holds
                ' the target workbook, each released separately below.
                Dim xlApp As New Excel.ApplicationClass
                Dim xlApp2 As New Excel.ApplicationClass

                'Delete excel
                Dim wb2 As Excel.Workbook
                Dim wb As Excel.Workbook
                Try

                    wb2 = xlApp.Workbooks.Open(strLocation & strReportTile & ".xls")
                    wb = xlApp2.Workbooks.Open(strLocation & strFileName)

                    Dim rngPasteTarget As Excel.Worksheet
                    Dim rngOriginal As Excel.Worksheet
                    Dim rngOriginalData As Excel.Worksheet

                    ' An existing Missing_COA sheet is deleted first, so a rerun replaces it
                    ' rather than clashing on the name. Alerts are off to skip the delete prompt,
                    ' and a missing sheet is ignored.
                    Try
                        rngPasteTarget = wb.Sheets("Missing_COA")
                        xlApp2.DisplayAlerts = False
                        rngPasteTarget.Delete()
                        xlApp2.DisplayAlerts = True
                    Catch ex As Exception
                        'Do nothing
                    End Try

                    rngOriginal = wb2.Sheets.Item("COAMissingList")

                    ''Copy value
                    rngOriginal.Columns("A:B").Copy()
                    ' The new sheet is named at insertion so it can be fetched by name on the next
                    ' line.
                    wb.Sheets.Add.name = "Missing_COA"
                    rngOriginalData = wb.Sheets.Item("Missing_COA")
                    rngOriginalData.Tab.ColorIndex = 3

                    rngOriginalData.Paste()
                    rngOriginalData.Columns("A").ColumnWidth = 30
                    rngOriginalData.Columns("A").WrapText = True
                    rngOriginalData.Columns("B").ColumnWidth = 70
                    rngOriginalData.Columns("B").WrapText = True

                    ' Moves the sheet after the last worksheet so it is always the final tab.
                    rngOriginalData.Move(After:=wb.Worksheets(wb.Worksheets.Count()))
                    ' Alerts are turned off before Save so no overwrite or format prompt blocks
                    ' the automated save.
                    xlApp2.DisplayAlerts = False
                    xlApp.DisplayAlerts = False
                    wb.Save()

                    ' The temporary workbook is closed before File.Delete so its file is no longer
                    ' held open by Excel.
                    Call clsExtended.gf_KillExcelProcess(xlApp, wb2)
                    If File.Exists(strLocation & strReportTile + ".xls") Then File.Delete(strLocation & strReportTile + ".xls")
                    Call clsExtended.gf_KillExcelProcess(xlApp2, wb)

                Catch ex As Exception
                    If Not blnIsBatch Then gclsError.gf_ErrorHandler(ex.Message, _
                                            MessageBoxButtons.OK, _
                                            MessageBoxIcon.Exclamation, True)

                    ' On failure, both instances are shut down with alerts off, so no prompt
                    ' blocks the close; alerts are then restored.
                    xlApp2.DisplayAlerts = False
                    xlApp.DisplayAlerts = False
                    Call clsExtended.gf_KillExcelProcess(xlApp, wb2)
                    Call clsExtended.gf_KillExcelProcess(xlApp2, wb)
                    xlApp2.DisplayAlerts = True
                    xlApp.DisplayAlerts = True

                    Return False
                End Try

            End If

            ' Both export branches reach this success message, which is shown only outside batch
            ' runs.
            If Not blnIsBatch Then gclsError.gf_ErrorHandler("ExportSuccess", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information, False)

        Catch ex As Exception
            If Not blnIsBatch Then gclsError.gf_ErrorHandler(ex.Message, _
                                     MessageBoxButtons.OK, _
                                     MessageBoxIcon.Exclamation, True)



            Return False

        End Try

        Return True
    End Function

#End Region

    ''' <summary>
    ''' Returns False when no effective COA record is found or an exception occurs, otherwise True.
    ''' Through ByRef it returns the stored procedure's dataset and its first table's row count.
    ''' </summary>
    Public Function gf_TBValideCOAMapEffectCOAMap(ByRef sEntityCode As String, ByRef sPeriodCode As String, ByRef lDSDefaultEffectCOAMap As DataSet, _
                                   ByRef iDefaultEffectCOAMap As Integer) As Boolean
        Try
            ' Assigning to the function name sets the return value that Exit Function and the
            ' normal end return.
            gf_TBValideCOAMapEffectCOAMap = True

            Dim lDSData As New DataSet
            Dim lParamGroupCode As SqlClient.SqlParameter
            Dim lParamEntityCode As SqlClient.SqlParameter
            Dim lParamFin_EffectiveCOA_Code As SqlClient.SqlParameter
            Dim lsqlCmd As String
            Dim lsFin_EffectiveCOA_Code As String

            ' iDefaultEffectCOAMap is reset to 0 so callers see 0 after an early return.
            lsFin_EffectiveCOA_Code = "0"
            iDefaultEffectCOAMap = 0

            ' Single quotes are doubled so each value fits inside the quoted SQL literals below.
            Dim lsGroupId As String = Replace(CStr(clsData.GroupId), "'", "''")
            Dim lsEntityCode As String = Replace(sEntityCode, "'", "''")
            Dim lsPeriodCode As String = Replace(sPeriodCode, "'", "''")

            ' The innermost query finds the latest StartDate among periods that have a record for
            ' this group and entity with Fin_Period_Code <= the requested period. The middle query
            ' maps that StartDate back to a period code, and the outer query fetches the record
            ' for that period. For example, with records at P01 and P03 and a request for P04,
            ' P03's record is chosen.
            lsqlCmd = "SELECT * FROM Trx_EffectiveCOA_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & lsGroupId & "' " & _
                        "AND EntityCode = '" & lsEntityCode & "' " & _
                        "AND       Fin_Period_Code = (SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK)                          " & _
                            "WHERE GroupCode = '" & lsGroupId & "' " & _
                            "AND                                StartDate = (SELECT MAX(StartDate)                                             " & _
                                            "FROM Trx_EffectiveCOA_Main A WITH (NOLOCK) INNER JOIN                                                  " & _
                                                 "M_Period B WITH (NOLOCK) ON A.Fin_Period_Code = B.Fin_Period_Code                                             " & _
                                            "WHERE A.GroupCode = '" & lsGroupId & "' " & _
                                            "AND                                                   EntityCode = '" & lsEntityCode & "' " & _
                                            "AND                                                   A.Fin_Period_Code <= '" & lsPeriodCode & "'))"

            lDSData = clsConnection.gf_ExecuteDataset(lsqlCmd)
            With lDSData
                ' If no table comes back, the code carries on with the default "0"; only an empty
                ' table stops it with False.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If several records match, only the first row's code is used.
                            lsFin_EffectiveCOA_Code = .Rows(0)("Fin_EffectiveCOA_Code")
                        Else
                            gf_TBValideCOAMapEffectCOAMap = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            ' All three parameters are typed Int, so the string entity code and COA code are
            ' converted when the command runs.
            lParamGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            lParamEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            lParamFin_EffectiveCOA_Code = New SqlClient.SqlParameter("@Fin_EffectiveCOA_Code", SqlDbType.Int)

            Dim lsStoreName = "Movement_Validate_COAMapEffectiveCOAMap"
            lParamGroupCode.Value = clsData.GroupId
            lParamEntityCode.Value = sEntityCode
            lParamFin_EffectiveCOA_Code.Value = lsFin_EffectiveCOA_Code

            lDSDefaultEffectCOAMap = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, lsStoreName, _
                                                New SqlClient.SqlParameter() {lParamGroupCode, lParamEntityCode, lParamFin_EffectiveCOA_Code})
            With lDSDefaultEffectCOAMap
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' The row count is the number of mapping rows the procedure returned; it
                        ' stays 0 if no table comes back.
                        iDefaultEffectCOAMap = .Rows.Count
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any exception returns False, leaving the output arguments as far as they were set
            ' before the failure.
            gf_TBValideCOAMapEffectCOAMap = False
        End Try
    End Function

End Class
