' Drives a report screen that checks chart-of-accounts mapping errors for selected entities and
' exports each result to an Excel workbook. The period setup stores the transaction year type in
' pgTransactionYearType, which the minimum-period query later reads, so that setup must run before
' any period default is computed. The grid setup adds Progress, Status and Select columns by name,
' and the selection check and the export's error reporting depend on those names. A run validates
' the periods and the selection, fills a DataSet from a stored procedure for one entity, exports
' it through the shared report object, then reopens the .xls with Excel interop to reshape every
' sheet and saves it.
Imports System.Windows.Forms.Control
Imports FMerge.Utility.ExcelFunction
Imports System.IO

Public Class clsReportsCOAErrorMapping
    Inherits clsData

    ''' <summary>
    ''' Copied from the global year type during period setup. "Year" hides both period pickers,
    ''' "Quarter" switches the minimum-period query to its quarter form, and any other value uses
    ''' the per-period query. It stays empty until that setup runs, so gf_RetrieveMinPeriodCode
    ''' would take the per-period branch.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' Used only to turn the entity code into the short description that goes into the export file
    ''' name.
    ''' </summary>
    Dim pclsCommon As clsCommon

    Sub New()
        pclsCommon = New clsCommon
    End Sub

    ''' <summary>
    ''' These base-class overrides have empty bodies, so in VB they return the type default: False
    ''' for the Boolean ones and Nothing for gf_RetrieveRecord. The screen works through the
    ''' overloads further down instead.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    '''   Intialize the form
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef cboToPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef lblFromPeriod As Windows.Forms.Label, _
                                    ByRef lblToPeriod As Windows.Forms.Label _
                                    ) As Boolean
        Try
            pgTransactionYearType = gTransactionYearType
            ' Both lookups are loaded through the same helper with the same empty second argument.
            ' Only the From lookup is given a default below; the To lookup keeps whatever the
            ' helper leaves selected.
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = "From " & pgTransactionYearType

            clsExtended.gf_retrieveLookUpPeriod(cboToPeriod, "")
            lblToPeriod.Text = "To " & pgTransactionYearType

            ' With yearly transactions there is no period choice to make, so both labels and both
            ' lookups are hidden. For any other type the From lookup is set to the earliest period
            ' of the current fiscal year, or to "0" when no such period is found.
            If pgTransactionYearType = "Year" Then
                lblFromPeriod.Visible = False
                cboFromPeriod.Visible = False

                lblToPeriod.Visible = False
                cboToPeriod.Visible = False

            Else
                'Set the first period of the current year as from period
                cboFromPeriod.ReturnID(gf_RetrieveMinPeriodCode(), "Fin_Period_Code")
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Returns the code of the earliest-starting period in the current fiscal year for the current
    ''' company. It returns "0" when the query yields no row, and also on any exception, so callers
    ''' cannot tell a missing period from a failed query.
    ''' </summary>
    Private Function gf_RetrieveMinPeriodCode() As String
        Try
            Dim lsMinPeriodCode As String = "0"
            Dim lssql As String = ""
            Dim lDs As New DataSet
            Dim lsCurrYear As String = gCurrentYear
            ' Single quotes are doubled so the year can sit inside the quoted SQL literals used in
            ' both branches.
            lsCurrYear = lsCurrYear.Replace("'", "''")

            If pgTransactionYearType = "Quarter" Then
                ' The CTE's column list renames MaxFinPeriodCode and MaxStartDate to
                ' Fin_Period_Code and StartDate, so each quarter becomes one row carrying its
                ' highest period code and latest start date. The outer query takes the quarter
                ' whose latest start is the smallest, which is the last period of the first
                ' quarter. For example, with periods 1, 2 and 3 in Q1 and 4, 5 and 6 in Q2, the
                ' rows are (Q1, 3) and (Q2, 6), and the result is 3.
                lssql = ";WITH #Quarter " & _
                        "(Fin_Year_Code, FiscalYear, Fin_Quater_Code, Fin_Period_Code, StartDate) AS " & _
                        "    ( " & _
                        "        SELECT A.Fin_Year_Code, FiscalYear, Fin_Quater_Code, MAX(Fin_Period_Code) AS MaxFinPeriodCode, " & _
                        "               MAX(B.StartDate) AS MaxStartDate " & _
                        "        FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                        "        WHERE B.GroupCode = '" & gCompanyCode & "' " & _
                        "        GROUP BY A.Fin_Year_Code, FiscalYear, Fin_Quater_Code " & _
                        "    ) " & _
                        "SELECT Fin_Period_Code FROM #Quarter WHERE FiscalYear = '" & lsCurrYear & "' AND " & _
                        "      StartDate = (SELECT MIN(StartDate) FROM #Quarter " & _
                        "                   WHERE FiscalYear = '" & lsCurrYear & "')"
            Else
                ' Picks the period whose StartDate equals the minimum StartDate for the same
                ' company and year. If two periods share that date, several rows come back and
                ' only the first is read below.
                lssql = "SELECT Fin_Period_Code FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON " & _
                        "     A.Fin_Year_Code = B.Fin_Year_Code " & _
                        "WHERE A.GroupCode = '" & gCompanyCode & "' AND FiscalYear = '" & lsCurrYear & "' AND " & _
                        "      A.StartDate = (SELECT MIN(A.StartDate) " & _
                        "                     FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON " & _
                        "                          A.Fin_Year_Code = B.Fin_Year_Code " & _
                        "                     WHERE FiscalYear = '" & lsCurrYear & "' AND " & _
                        "                           A.GroupCode = '" & gCompanyCode & "')"
            End If

            lDs = clsConnection.gf_ExecuteDataset(lssql)

            With lDs
                ' Both the table and the row count are checked, so an empty result leaves the "0"
                ' default in place. Item(0) is assigned to a String through implicit conversion.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            lsMinPeriodCode = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

            Return lsMinPeriodCode
        Catch ex As Exception
            Return "0"
        End Try
    End Function

    ''' <summary>
    '''     Intialize the Control
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, ByRef IEntityType As Integer) As Boolean
        Dim dtSummary As DataTable
        Dim lDS As DataSet
        ' Both parameters are typed Int, so GroupId and IEntityType must convert to integers when
        ' the procedure runs.
        Dim lParam_GroupID As New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
        Dim lParam_IEntityType As New SqlClient.SqlParameter("@IEntityType", SqlDbType.Int)
        Dim spName As String = "Finproc_M_Entity_MainSelect"

        Try
            lParam_GroupID.Value = GroupId
            lParam_IEntityType.Value = IEntityType

            '=> Execute the stored procedure
            lDS = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                    spName, _
                                    New  _
                                    SqlClient.SqlParameter() _
                                    {lParam_GroupID, lParam_IEntityType})
            '<== end 

            dtSummary = New DataTable

            '=> Fill tables to the dataset
            With lDS
                ' The DataView sorts by Description and then GroupName, and ToTable("") copies the
                ' rows in that order with the same columns. If no table comes back, an empty
                ' DataTable is bound, and the named-column lookups below then fail.
                If .Tables.Count > 0 Then
                    dtSummary = .Tables(0).Clone
                    Dim dtView As DataView
                    dtView = New DataView(.Tables(0))
                    dtView.Sort = "Description, GroupName"
                    dtSummary = dtView.ToTable("")

                End If
            End With
            '<== end 

            With dgvSummary
                '=> Reset columns
                .Columns.Clear()

                '=> Load datasource into datagridview
                With dgvSummary
                    .DataSource = dtSummary
                    .Refresh()

                    ' These names must exist in the Finproc_M_Entity_MainSelect result. A missing
                    ' one throws, and the rest of the grid setup is then skipped by the Catch,
                    ' which reports the error.
                    .Columns("Fin_Entity_Main_Code").Visible = False
                    .Columns("Group_Code").Visible = False
                    .Columns("GroupName").Visible = False
                    .Columns("TrxDate").Visible = False
                    .Columns("Imediate_Holding_Company_Code").Visible = False

                    .Columns("Description").HeaderText = "Company"
                    .Columns("EntityType").HeaderText = "Entity Type"

                    ' The header lengths give these widths: "Entity Type" has 11 characters, so
                    ' 55, and "Company" has 7, so 280. The EntityType width is then overridden to
                    ' 125 a few lines down.
                    .Columns("EntityType").Width = Len(.Columns("EntityType").HeaderText) * 5
                    .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 40

                    .Columns("Description").ReadOnly = True
                    .Columns("GroupName").ReadOnly = True
                    .Columns("EntityType").ReadOnly = True

                    .Columns("EntityType").Width = 125
                    .Columns("IsGroup").Visible = False

                    '===> Add component column : progress bar
                    .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn())

                    ' Insert at index 8 needs the bound table to supply at least 8 columns,
                    ' otherwise it throws. The Name is what other methods use to reach these
                    ' cells, and "Progress" (8 characters × 15) gives a width of 120.
                    .Columns(8).HeaderText = "Progress"
                    .Columns(8).Name = "Progress"
                    .Columns(8).Width = Len(.Columns(8).HeaderText) * 15
                    .Columns(8).ReadOnly = True
                    '<== end added 

                    '===> Add component column : Status textbox
                    .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox())

                    ' Named "Status" so validation and the export's error handler can write row
                    ' messages here. Its width is 6 × 30 = 180.
                    .Columns(9).HeaderText = "Status"
                    .Columns(9).Name = "Status"
                    .Columns(9).Width = Len(.Columns(9).HeaderText) * 30
                    .Columns(9).ReadOnly = True
                    '<== end added 

                    '===> Add component column : Process checkbox
                    .Columns.Insert(10, New DataGridViewCheckBoxColumn)

                    ' The only inserted column left editable, because the user ticks entities to
                    ' process here. Its width is 6 × 11 = 66.
                    .Columns(10).HeaderText = "Select"
                    .Columns(10).Width = Len(.Columns(10).HeaderText) * 11
                    .Columns(10).Name = "Select"
                    .Columns(10).ReadOnly = False
                End With
                '<== end

                .RowHeadersVisible = False

            End With

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    '''   Validate before processing
    ''' </summary>
    ''' <returns>A boolean value: True is validated successfully, Else false</returns>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As Windows.Forms.ErrorProvider, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboToPeriod As DrateTix.FMerge_LookUp, _
                                ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Dim lds As New DataSet
        Dim lsFromPeriodCode As String
        Dim lsToPeriodCode As String
        Dim lsFromPeriodStartDate As String = ""
        Dim lsToPeriodStartDate As String = ""
        Dim strSQL As String
        Try
            ' Starting at True means the function returns True when every check below passes
            ' without an early Return.
            ErrorProvider.Clear()
            gf_Validate = True

            '=> Validate From Period
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
            '<== end

            '=> Validate To Period
            If cboToPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboToPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
            '<== end

            lsFromPeriodCode = cboFromPeriod.Text("Fin_Period_Code")
            ' These codes are what the two M_Period queries look up; a quote in a code is doubled
            ' before it goes into the SQL literal.
            lsToPeriodCode = cboToPeriod.Text("Fin_Period_Code")

            '=> Check From Period is really available in M_Period
            strSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), StartDate, 106))) " & _
                     "FROM M_Period WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & gCompanyCode & "' AND Fin_Period_Code = '" & Replace(lsFromPeriodCode, "'", "''") & "'"
            ' Style 106 renders the start date as day, abbreviated month and year, and the result
            ' is trimmed. A code that does not exist for this company returns no row, which leaves
            ' the date string empty.
            lds = clsConnection.gf_ExecuteDataset(strSQL)
            With lds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            lsFromPeriodStartDate = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With
            '<== end

            '=> Check To Period is really available in M_Period
            strSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), StartDate, 106))) " & _
                     "FROM M_Period WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & gCompanyCode & "' AND Fin_Period_Code = '" & Replace(lsToPeriodCode, "'", "''") & "'"
            lds = clsConnection.gf_ExecuteDataset(strSQL)
            With lds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            lsToPeriodStartDate = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With
            '<== end

            If lsFromPeriodStartDate = "" Then
                ' Both lookups run before either result is checked, and From is reported first. So
                ' when both periods are invalid, only the From lookup shows an error.
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            If lsToPeriodStartDate = "" Then
                ErrorProvider.SetError(cboToPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            '=> Validate to period
            If CDate(lsFromPeriodStartDate) > CDate(lsToPeriodStartDate) Then
                ' CDate parses the formatted text back into dates. Equal start dates pass, and a
                ' From period that starts after the To period is flagged on the From lookup.
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("EndDateErr"))
                Return False
            End If

            ' The grid check runs last because it clears the ErrorProvider and resets the row
            ' Status and Progress cells. It only runs once the period checks have passed. An
            ' exception anywhere above, such as a failed CDate, returns False with no message.
            If gf_Validate(ErrorProvider, dgvDetails) = False Then
                Return False
            End If
            '<== end

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' VALIDATE WHAT ROW IS SELECTED TO RUN MERGE 
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As Windows.Forms.ErrorProvider, _
                                ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim lintCount As Integer
        Dim lintSelect As Integer
        Dim llSelect As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()
            With dgvDetails
                ' Every row is reset to an empty white Status and zero Progress, so a new run
                ' starts from a blank grid. This reset happens even when the check below then
                ' fails.
                For lintCount = 0 To .Rows.Count - 1 Step 1
                    .Rows(lintCount).Cells("Status").Value = ""
                    .Rows(lintCount).Cells("Progress").Value = 0
                    .Rows(lintCount).Cells("Status").Style.BackColor = Color.White
                Next
                'Count the number of record checked
                lintSelect = 0
                If .Rows.Count > 0 Then
                    For lintCount = 0 To .Rows.Count - 1
                        ' An untouched checkbox cell holds Nothing, which converts to False. The
                        ' loop exits at the first ticked row, so lintSelect ends as 0 or 1 and
                        ' works only as a found flag.
                        llSelect = .Rows(lintCount).Cells("Select").Value

                        If llSelect = True Then
                            lintSelect = lintSelect + 1
                            Exit For
                        End If
                    Next
                End If

                If lintSelect = 0 Then
                    ' The error icon is attached to the grid itself, not to any particular row.
                    ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("SelectRecordProceed"))
                    Return False
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    '''   Retrieve the effective COA mapping errors
    ''' </summary>
    Public Function gf_ProcessData(ByRef sEntityCode As String, ByRef sFromPeriodCode As String, ByRef sToPeriodCode As String, _
                                   ByRef chkIgnoreZeroTB As CheckBox, ByRef chkVerifyTBDesc As CheckBox, ByRef lDSEffectCOAMapError As DataSet) As Boolean

        ' All code parameters are typed Int while the values arrive as strings. They are converted
        ' when the command executes, and a non-numeric code makes the call fail, which is caught
        ' and returns False.
        Dim lParam_GroupId As New Data.SqlClient.SqlParameter("@GroupCode", Data.SqlDbType.Int)
        Dim lParam_EntityCode As New Data.SqlClient.SqlParameter("@EntityCode", Data.SqlDbType.Int)
        Dim lParam_FromPeriodCode As New Data.SqlClient.SqlParameter("@FromPeriodCode", Data.SqlDbType.Int)
        Dim lParamToPeriodCode As New Data.SqlClient.SqlParameter("@ToPeriodCode", Data.SqlDbType.Int)
        Dim lParam_IgnoreTBZeroAmt As New Data.SqlClient.SqlParameter("@IgnoreTBZeroAmt", Data.SqlDbType.Bit)
        Dim lParam_VerifyTBDesc As New Data.SqlClient.SqlParameter("@VerifyTBDesc", Data.SqlDbType.Bit)
        Dim spName As String = "Finproc_Rpt_EffectiveCOAMapError"

        Try

            lParam_GroupId.Value = GroupId

            lParam_EntityCode.Value = sEntityCode
            lParam_FromPeriodCode.Value = sFromPeriodCode
            lParamToPeriodCode.Value = sToPeriodCode
            ' The checkbox states go to the procedure as bit flags.
            lParam_IgnoreTBZeroAmt.Value = chkIgnoreZeroTB.Checked
            lParam_VerifyTBDesc.Value = chkVerifyTBDesc.Checked

            ' The result goes back through the ByRef DataSet, which the caller then passes to
            ' gf_LoadCOAMappingErrorReport. True only means the call completed; the DataSet may
            ' still contain no rows.
            lDSEffectCOAMapError = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                      spName, _
                                      New  _
                                      SqlClient.SqlParameter() _
                                      {lParam_GroupId, lParam_EntityCode, lParam_FromPeriodCode, lParamToPeriodCode, lParam_IgnoreTBZeroAmt, lParam_VerifyTBDesc})

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    '''  Export the Effective COA Mapping Errors to excel file
    ''' </summary>
    Public Function gf_LoadCOAMappingErrorReport(ByRef sEntityCode As String, ByRef lDSEffectCOAMapError As DataSet, ByRef sFileName As String, _
                                         ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, _
                                         ByRef blnContinue As Boolean, ByRef sLocation As String) As Boolean

        Dim lsReportIdentifier As String = ""
        Dim lsCompanyName As String = ""
        Dim lsEntityDesc As String
        Dim lsReportTitle As String
        Dim lsDSDescription As String
        Dim lsTemplateName As String
        ' A viewer is created only to hand to the export call; it is never shown.
        Dim lrptView As New Microsoft.Reporting.WinForms.ReportViewer

        Try
            ' The global report object is replaced on every call.
            gclsReport = New clsReportView
            lsEntityDesc = pclsCommon.gf_RetrieveEntityShortDesc(sEntityCode)
            ' The name combines the entity short description and CurrentYear, for example
            ' "COA_Mapping_Check_ABC_" followed by the year. It is then passed through the
            ' special-character helper, and because sFileName is ByRef the caller gets the name
            ' that is used.
            sFileName = "COA_Mapping_Check_" & lsEntityDesc & "_" & CurrentYear

            '=> Replace invalid char in file name if any
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            '=> Export
            lsTemplateName = "Rpt_EffectiveCOAMapError.rdlc"
            lsDSDescription = "DS_Temp_Rpt_QuanliyingSummary"
            lsReportIdentifier = "Effective COA Mapping Error Report"
            lsCompanyName = gCompanyName
            lsReportTitle = clsError.resourcesError.GetString("PLReportYearly")

            '=> Check if the Location txt is exist => export to excel file on it
            If clsExtended.CheckFolderExists(sLocation) Then
                ' The workbook is written only when the folder exists. The path opened below is
                ' built from the same location and name with ".xls" appended.
                gclsReport.gf_ExportExcel(lrptView, lDSEffectCOAMapError, lsReportIdentifier, lsDSDescription, lsTemplateName, lsCompanyName, lsReportTitle, sLocation, sFileName)
            End If

            '=> Reformat columns
            Dim ObjExcel As New Microsoft.Office.Interop.Excel.Application
            Dim objsheet As Microsoft.Office.Interop.Excel.Worksheet
            ' The path must match the one the export writes to. If the folder check above failed,
            ' nothing was exported and this Open fails: Excel is ended and the error goes to the
            ' outer Catch.
            Dim objWorkBook As Microsoft.Office.Interop.Excel.Workbook
            Try
                objWorkBook = ObjExcel.Workbooks.Open(sLocation & "\" & sFileName & ".xls")
                ObjExcel.Visible = False

                ' Each sheet is reshaped in the same way: its first column is deleted, it is
                ' renamed from its new A1 text, and its top four rows are removed.
                For Each objsheet In objWorkBook.Worksheets
                    objsheet.Activate()
                    ObjExcel.ActiveWindow.DisplayGridlines = True

                    objsheet.Columns(1).delete()
                    Dim rngSheetName As Microsoft.Office.Interop.Excel.Range = objsheet.Range("A1", "A1500")
                    ' A1 is read after column 1 was deleted, so the name comes from the cell that
                    ' was first in column B. If Excel rejects the name, for example because it is
                    ' too long, repeated or contains forbidden characters, control goes to the
                    ' inner Catch.
                    objsheet.Name = "Error_" & rngSheetName.Cells(1).text
                    Dim rngLineID As Microsoft.Office.Interop.Excel.Range
                    Dim lsLineID As String

                    rngLineID = rngSheetName
                    lsLineID = rngLineID.Cells(2).text
                    ObjExcel.ActiveWindow.DisplayGridlines = True

                    ' Rows are deleted from 4 down to 1 so that each deletion leaves the rows
                    ' still to be deleted in place. Deleting 1 first would shift the other rows up
                    ' before they are removed.
                    objsheet.Range("A4", "A4").EntireRow.Delete()
                    objsheet.Range("A3", "A3").EntireRow.Delete()
                    objsheet.Range("A2", "A2").EntireRow.Delete()
                    objsheet.Range("A1", "A1").EntireRow.Delete()
                Next

            Catch ex As Exception
                ' Excel is shut down before rethrowing, so no hidden instance stays open. The
                ' outer Catch then decides whether the row gets a message.
                clsExtended.gf_KillExcelProcess(ObjExcel, objWorkBook)
                Throw
            End Try

            '=> Save Excel file
            If Not gf_SaveExcelFile(ObjExcel, objsheet, objWorkBook, sLocation, sFileName) Then
                Return False
            End If

            ' On success the caller's own blnContinue value is returned unchanged, so the caller's
            ' flag decides whether processing goes on.
            Return blnContinue
            '<== end

        Catch ex As Exception

            ' Only an IOException reaches the grid; any other exception just returns False. The
            ' locked-file wording is replaced only when both phrases appear in the message.
            If ex.GetType.ToString = "System.IO.IOException" Then
                Dim lsReason As String = ex.Message
                If lsReason.Contains("The process cannot access the file") And lsReason.Contains("because it is being used by another process") Then
                    lsReason = "The process cannot access to the Excel file because it is already open"
                End If

                ' iRowIndex must be a valid row of dgvDetails, and the "Status" column must exist,
                ' as added during grid setup.
                With dgvDetails.Rows(iRowIndex)
                    With .Cells("Status")
                        .Value = lsReason
                        .Style.BackColor = Color.LightGoldenrodYellow
                    End With
                End With
            End If
            Return False
        End Try

    End Function

    ''' <summary>
    '''  Function to save Excel file having many sheet
    ''' </summary>
    Private Function gf_SaveExcelFile(ByRef objExcel As Microsoft.Office.Interop.Excel.Application, _
                                ByRef objWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, _
                                ByRef objWorkBook As Microsoft.Office.Interop.Excel.Workbook, _
                                ByRef sLocation As String, _
                                ByRef sFileName As String) As Boolean
        Try
            ' The first sheet is selected so the saved workbook opens on it.
            objWorkSheet = objWorkBook.Sheets(1)
            objWorkSheet.Select()
            ' Alerts are turned off so that saving over an existing file does not stop on an
            ' overwrite prompt. They are turned back on before Excel is closed.
            objExcel.DisplayAlerts = False
            ' The opened workbook's own path decides the branch: an "http" path is saved in place,
            ' and any other path is written to the local location and name.
            Dim strPath = objWorkBook.Path
            'Handle export to a SharePoint web document
            If Not strPath.Contains("http") Then
                objWorkBook.SaveAs(sLocation & "\" & sFileName & ".xls", True)
            Else
                objWorkBook.Save()
            End If

            objExcel.DisplayAlerts = True

            ' Excel is closed here on both the success path and the failure path, so callers must
            ' not use these objects after this call.
            clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)

            Return True
        Catch ex As Exception
            clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)

            ' Only IOException failures are shown to the user, as a warning; every failure returns
            ' False.
            If ex.GetType.ToString = "System.IO.IOException" Then
                gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    '''   Validate the import location
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As Windows.Forms.ErrorProvider,
                                ByRef txtImportLocation As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True

            ErrorProvider.Clear()

            ' A blank location is reported first and given focus. A folder that does not exist is
            ' reported without moving focus.
            If txtImportLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtImportLocation.Focus()
                Return False
            ElseIf clsExtended.CheckFolderExists(txtImportLocation.Text) = False Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("locationNotExists"))
                Return False
            End If


            ' Reached only when both checks pass, so this returns the True set at the start.
            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

End Class
