' Produces two reports from SQL Server data: a journal transaction listing by COA code and an
' equity movement and rate listing. The gf_IntializeForm overloads fill FMerge_LookUp combos from
' M_SystemParameter and load the group's earliest financial year and its period granularity into
' public fields. The gf_Validate overloads check from/to ranges and required selections, but
' gf_ProcessReport does not repeat those checks itself. Each gf_ProcessReport overload turns combo
' selections into SqlParameters, runs a stored procedure, and passes the resulting DataSet to
' MelbeTor.clsReportView. That DataSet is either shown in a report container or exported to an
' .xls file that is then reshaped through Excel interop.
Imports DrateTix
Imports FmergeReport.clsReportView
Imports System.Windows.Forms

Imports FMergeSecurity.clsFieldFilter
Imports Microsoft.Reporting.WinForms
Imports System.IO
Imports System.Text
Imports Microsoft.Office.Interop
Imports System.Reflection

Public Class clsRpt_JournalListingBYCOA
    Inherits clsData

    ''' <summary>
    ''' Shared helper that fills the group, entity and year lookups for both initialization
    ''' overloads.
    ''' </summary>
    Private pclsRptJournalTransaction_BYCOA As New clsRptJournalTransaction_BYCOA
    ''' <summary>
    ''' Set by the five-argument gf_IntializeForm to "Year", "Quarter" or "Period" and copied into
    ''' both period labels; it stays Nothing until that method finds a M_GroupProfile row.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Fin_Year_Code of the group's earliest-starting year; the "0" default is kept when M_Year
    ''' returns no row.
    ''' </summary>
    Public sFirstYearCode As String = "0"

    ''' <summary>
    ''' Used to display or export reports; the Excel export overload replaces it with a new
    ''' instance, and later display calls then use that instance.
    ''' </summary>
    Private gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Used here only for gf_SaveExcelFile at the end of the Excel export.
    ''' </summary>
    Private pclsProfitLoss As New clsProfitLoss

    ''' <summary>
    ''' These base overrides have empty bodies, so the Boolean ones return False and
    ''' gf_RetrieveRecord returns Nothing; the real work sits in the overloads further down.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Calls the five-argument overload first, so the year type and earliest year are loaded before
    ''' the group, aggregate and lookup combos are set up.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboAgrGroup As FMerge_LookUp, ByRef cboAgrEntity As FMerge_LookUp, ByRef cboFromYear As FMerge_LookUp, ByRef lblFromPeriod As System.Windows.Forms.Label, ByRef cboToYear As FMerge_LookUp _
                                    , ByRef lblToPeriod As System.Windows.Forms.Label, ByRef cboView As FMerge_LookUp, ByRef cboSortBy As FMerge_LookUp) As Boolean
        Try
            gf_IntializeForm(cboEntity, cboFromYear, lblFromPeriod, cboToYear, lblToPeriod)
            ' cboGroup and cboAgrGroup go through the same initializer, and cboAgrEntity through
            ' the same entity initializer as cboEntity.
            pclsRptJournalTransaction_BYCOA.gf_initializecboGroup(cboGroup)
            pclsRptJournalTransaction_BYCOA.gf_initializecboGroup(cboAgrGroup)
            pclsRptJournalTransaction_BYCOA.gf_initializecboEntity(cboAgrEntity)

            ' cboView lists Report_Criteria rows, and gf_ProcessReport later reads the ParameterID
            ' of the chosen row to pick the report layout.
            With cboView
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "Where ParameterType='Report_Criteria'"
                .ReturnValue = "Description"
                .ReturnID("1", "ParameterID")

            End With

            ' cboSortBy lists JrTranxListByCOA rows, and the chosen ParameterID is sent to the
            ' procedure as the integer @SortBy.
            With cboSortBy
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "Where ParameterType='JrTranxListByCOA'"
                .ReturnValue = "Description"
                .ReturnID("1000", "ParameterID")

            End With

        Catch ex As Exception
            ' Errors are reported through gf_ErrorHandler and are not rethrown; the function's
            ' return value is never assigned here.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, ByRef cboFromYear As FMerge_LookUp, ByRef lblFromPeriod As System.Windows.Forms.Label, ByRef cboToYear As FMerge_LookUp, ByRef lblToPeriod As System.Windows.Forms.Label) As Boolean
        Dim dsYear As DataSet
        Dim sSQLstring As String
        Try

            '- FOR INIALIZE FROM YEAR TO
            dsYear = New DataSet
            ' Picks the year row with the smallest StartDate for the current group. Replace
            ' doubles single quotes so a code such as O'K becomes O''K inside the SQL literal.
            sSQLstring = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
            "      StartDate = (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK)" & _
            "                    WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "')"
            dsYear = clsConnection.gf_ExecuteDataset(sSQLstring)
            With dsYear
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' When several years share the minimum StartDate, the first row
                            ' returned wins.
                            sFirstYearCode = .Rows(0).Item("Fin_Year_Code")
                        End If
                    End With
                End If
            End With

            '-- FOR GET PERIOD TYPE
            sSQLstring = "SELECT * FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'"
            ' The first DataSet is disposed before the variable is reused for the profile query.
            dsYear.Dispose()
            dsYear = clsConnection.gf_ExecuteDataset(sSQLstring)
            With dsYear
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The first column for which IsDBNumberNull returns True decides the
                            ' type: Trans_Year gives "Year", then Trans_Quarter gives "Quarter",
                            ' otherwise "Period". With no profile row, the field keeps its earlier
                            ' value.
                            If clsExtended.IsDBNumberNull(.Rows(0).Item("Trans_Year")) = True Then
                                pgTransactionYearType = "Year"
                            Else
                                If clsExtended.IsDBNumberNull(.Rows(0).Item("Trans_Quarter")) = True Then
                                    pgTransactionYearType = "Quarter"
                                Else
                                    pgTransactionYearType = "Period"
                                End If
                            End If
                        End If
                    End With
                End If
            End With

            ' The combos are filled after pgTransactionYearType is known, so both labels show the
            ' type that was just read.
            pclsRptJournalTransaction_BYCOA.gf_initializecboEntity(cboEntity)
            pclsRptJournalTransaction_BYCOA.gf_IntializeForm(cboFromYear)
            lblFromPeriod.Text = pgTransactionYearType
            pclsRptJournalTransaction_BYCOA.gf_IntializeForm(cboToYear)
            lblToPeriod.Text = pgTransactionYearType

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Function gf_IntializeCboTBType(ByRef cboType As FMerge_LookUp) As Boolean
        Try

            With cboType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "Where ParameterType='EquityMovRateListing'"
                .ReturnValue = "Description"
                .ReturnID("1000", "ParameterID")
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Runs the shared range checks first, then requires a view and a sort order. It stops at the
    ''' first failing control, so at most one error icon is shown, and any exception yields False
    ''' with no icon.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboFromYear As FMerge_LookUp, ByRef cboToYear As FMerge_LookUp, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboToPeriod As FMerge_LookUp _
                                , ByRef cboView As FMerge_LookUp, ByRef cboSortBy As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            ' The nested overload clears the ErrorProvider again, which loses nothing because no
            ' error has been set yet.
            If gf_Validate(ErrorProvider, cboFromYear, cboToYear, cboFromPeriod, cboToPeriod) = False Then
                gf_Validate = False
                Exit Function
            End If
            If cboView.Text.Trim = "" Then
                ErrorProvider.SetError(cboView, clsError.resourcesError.GetString("InvalidRecordProceed"))
                gf_Validate = False
                Exit Function
            End If
            If cboSortBy.Text.Trim = "" Then
                ErrorProvider.SetError(cboSortBy, clsError.resourcesError.GetString("InvalidRecordProceed"))
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Each range is checked only when both ends are chosen, so leaving either side blank passes.
    ''' For example, if the from year starts after the to year, InvFromYear is set on cboFromYear.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboFromYear As FMerge_LookUp, ByRef cboToYear As FMerge_LookUp, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboToPeriod As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            If Not cboFromYear.Text.Trim = "" And Not cboToYear.Text.Trim = "" Then
                ' CDate throws on a StartDate that is not a date; the Catch then returns False
                ' without setting any error icon.
                If CDate(cboFromYear.Text("StartDate")) > CDate(cboToYear.Text("StartDate")) Then
                    ErrorProvider.SetError(cboFromYear, clsError.resourcesError.GetString("InvFromYear"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If Not cboFromPeriod.Text.Trim = "" And Not cboToPeriod.Text.Trim = "" Then
                ' Periods are compared as numbers through IsDBNumberNothing, so a from-period of
                ' 12 and a to-period of 3 fails with InvFromPeriod.
                If clsExtended.IsDBNumberNothing(cboFromPeriod.Text("Fin_Period_Code")) > clsExtended.IsDBNumberNothing(cboToPeriod.Text("Fin_Period_Code")) Then
                    ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvFromPeriod"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Used for the equity report: after the range checks, an entity and a TB type are required
    ''' unless their matching "all" box is checked.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboFromYear As FMerge_LookUp, ByRef cboToYear As FMerge_LookUp, ByRef cboFromPeriod As FMerge_LookUp _
                               , ByRef cboToPeriod As FMerge_LookUp, ByRef chkAllEntity As System.Windows.Forms.CheckBox, ByRef cboEntity As FMerge_LookUp, ByRef chkAllTB As System.Windows.Forms.CheckBox, ByRef cboType As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            If gf_Validate(ErrorProvider, cboFromYear, cboToYear, cboFromPeriod, cboToPeriod) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' The entity is checked before the TB type, so only the entity error shows when both
            ' are missing.
            If chkAllEntity.Checked = False Then
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("EntityAllEntity"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
            If chkAllTB.Checked = False Then
                If cboType.Text.Trim = "" Then
                    ErrorProvider.SetError(cboType, clsError.resourcesError.GetString("TBTypeAllTBType"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Journal listing by COA: it collects the selections into 14 stored-procedure parameters, runs
    ''' the listing procedure and shows the result in Rpt_Container.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As System.Windows.Forms.Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboFromYear As FMerge_LookUp, ByRef cboToYear As FMerge_LookUp, ByRef cboFromPeriod As FMerge_LookUp _
                           , ByRef cboToPeriod As FMerge_LookUp, ByRef cboAgrGroup As FMerge_LookUp, ByRef cboAgrEntity As FMerge_LookUp, ByRef cboView As FMerge_LookUp, ByRef chkAllGroup As System.Windows.Forms.CheckBox, ByRef chkExcludeAutoReversal As System.Windows.Forms.CheckBox, ByRef chkChangePLDivtoRE As System.Windows.Forms.CheckBox, ByRef cboSortBy As FMerge_LookUp)

        Dim dsRptData As DataSet
        Dim spRptDataFromYearCodeParam As SqlClient.SqlParameter
        Dim spRptDataFromPeriodCodeParam As SqlClient.SqlParameter
        Dim spRptDataToYearCodeParam As SqlClient.SqlParameter
        Dim spRptDataToPeriodCodeParam As SqlClient.SqlParameter
        Dim spRptDataGroupCodeParam As SqlClient.SqlParameter
        Dim spRptDataEntityCodeParam As SqlClient.SqlParameter
        Dim spRptDataAgentGroupCodeParam As SqlClient.SqlParameter
        Dim spRptDataAgentEntityCodeParam As SqlClient.SqlParameter
        Dim spRptDataAgrEntityCodeParam As SqlClient.SqlParameter
        Dim spRptDataCallFromOtherSPParam As SqlClient.SqlParameter
        Dim spRptDataAllGroupParam As SqlClient.SqlParameter
        Dim spRptDataExcludeAutoReversalParam As SqlClient.SqlParameter
        Dim spRptDataChangePLDivtoREParam As SqlClient.SqlParameter
        Dim spRptDataSortbyParam As SqlClient.SqlParameter

        Dim spParam(13) As SqlClient.SqlParameter

        Dim sReportType As String
        Dim sReportViewType As String
        Dim sReportFile As String
        Dim sDatasetName As String
        Dim sReportTitle As String
        Dim sUserName As String

        Try
            '-- For Report Title
            sReportTitle = ""

            '--- For Report Type
            sReportType = ""

            '-- For Report View Type
            sReportViewType = ""
            ' The view's ParameterID chooses the layout: "1" gives the summary .rdlc and any other
            ' value gives the detailed one. The same string is also passed on as the report type.
            sReportViewType = cboView.Text("ParameterID")

            '- Set Size for the Report Stored Procedure Parameters
            spRptDataGroupCodeParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' The NVarChar code parameters are sized to 20 characters.
            spRptDataFromYearCodeParam = New SqlClient.SqlParameter("@JournalFromYearCode", SqlDbType.NVarChar, 20)
            spRptDataFromPeriodCodeParam = New SqlClient.SqlParameter("@JournalFromPeriodCode", SqlDbType.NVarChar, 20)
            spRptDataToYearCodeParam = New SqlClient.SqlParameter("@JournalToYearCode", SqlDbType.NVarChar, 20)
            spRptDataToPeriodCodeParam = New SqlClient.SqlParameter("@JournalToPeriodCode", SqlDbType.NVarChar, 20)
            spRptDataEntityCodeParam = New SqlClient.SqlParameter("@JournalGroupCode", SqlDbType.NVarChar, 20)
            spRptDataAgentGroupCodeParam = New SqlClient.SqlParameter("@JournalEntityCode", SqlDbType.NVarChar, 20)
            spRptDataAgentEntityCodeParam = New SqlClient.SqlParameter("@JournalAggregateGroupCode", SqlDbType.NVarChar, 20)
            spRptDataAgrEntityCodeParam = New SqlClient.SqlParameter("@JournalAggregateEntityCode", SqlDbType.NVarChar, 20)
            spRptDataCallFromOtherSPParam = New SqlClient.SqlParameter("@FromOtherSP", SqlDbType.Bit)
            spRptDataAllGroupParam = New SqlClient.SqlParameter("@bAllGroup", SqlDbType.Bit)
            spRptDataExcludeAutoReversalParam = New SqlClient.SqlParameter("@ExcludeAutoReversal", SqlDbType.Bit)
            spRptDataChangePLDivtoREParam = New SqlClient.SqlParameter("@ChangePLDivtoRE", SqlDbType.Bit)
            spRptDataSortbyParam = New SqlClient.SqlParameter("@SortBy", SqlDbType.Int)

            '-- For Report Name
            If sReportViewType = "1" Then
                sReportFile = "Rpt_JournalListingBYCOA-Summary.rdlc"
                sReportTitle = "Journal Listing by COA Code (Summary)"
            Else
                sReportFile = "Rpt_JournalListingBYCOA.rdlc"
                sReportTitle = "Journal Listing by COA Code (Detailed)"
            End If
            '-- For Dataset Name
            sDatasetName = "DS_Temp_Rpt_QuanliyingSummary"
            ' Both layouts bind to the same dataset name, so they read the same procedure result
            ' set.
            sReportType = sReportViewType

            '- Set the parameter value
            spRptDataGroupCodeParam.Value = gCompanyCode
            ' A blank combo sends an empty string rather than DBNull, so the procedure gets "" for
            ' any unselected range end.
            If Not cboFromYear.Text.Trim = "" Then
                spRptDataFromYearCodeParam.Value = cboFromYear.Text("Fin_Year_Code")
            Else
                spRptDataFromYearCodeParam.Value = ""
            End If
            If Not cboFromPeriod.Text.Trim = "" Then
                spRptDataFromPeriodCodeParam.Value = cboFromPeriod.Text("Fin_Period_Code")
            Else
                spRptDataFromPeriodCodeParam.Value = ""
            End If
            If Not cboToYear.Text.Trim = "" Then
                spRptDataToYearCodeParam.Value = cboToYear.Text("Fin_Year_Code")
            Else
                spRptDataToYearCodeParam.Value = ""
            End If
            If Not cboToPeriod.Text.Trim = "" Then
                spRptDataToPeriodCodeParam.Value = cboToPeriod.Text("Fin_Period_Code")
            Else
                spRptDataToPeriodCodeParam.Value = ""
            End If


            ' The variable names do not match the procedure names: cboGroup feeds
            ' @JournalGroupCode, cboEntity feeds @JournalEntityCode, cboAgrGroup feeds
            ' @JournalAggregateGroupCode and cboAgrEntity feeds @JournalAggregateEntityCode.
            If Not cboGroup.Text.Trim = "" Then
                spRptDataEntityCodeParam.Value = cboGroup.Text("Fin_Entity_Main_Code")
            Else
                spRptDataEntityCodeParam.Value = ""
            End If
            If Not cboEntity.Text.Trim = "" Then
                spRptDataAgentGroupCodeParam.Value = cboEntity.Text("Fin_Entity_Main_Code")
            Else
                spRptDataAgentGroupCodeParam.Value = ""
            End If

            If Not cboAgrGroup.Text.Trim = "" Then
                spRptDataAgentEntityCodeParam.Value = cboAgrGroup.Text("Fin_Entity_Main_Code")
            Else
                spRptDataAgentEntityCodeParam.Value = ""
            End If
            If Not cboAgrEntity.Text.Trim = "" Then
                spRptDataAgrEntityCodeParam.Value = cboAgrEntity.Text("Fin_Entity_Main_Code")
            Else
                spRptDataAgrEntityCodeParam.Value = ""
            End If

            ' @FromOtherSP is always False on this path.
            spRptDataCallFromOtherSPParam.Value = False
            spRptDataAllGroupParam.Value = chkAllGroup.Checked
            spRptDataExcludeAutoReversalParam.Value = chkExcludeAutoReversal.Checked
            spRptDataChangePLDivtoREParam.Value = chkChangePLDivtoRE.Checked

            ' Unlike the other combos, the sort combo is read without a blank check; the
            ' seven-argument gf_Validate is the overload that rejects an empty sort order.
            spRptDataSortbyParam.Value = cboSortBy.Text("ParameterID")

            '-- For Report Username
            sUserName = GroupName

            '-- For parameter binding
            spParam(0) = spRptDataGroupCodeParam
            ' The array bound of 13 gives 14 slots, filled in declaration order.
            spParam(1) = spRptDataFromYearCodeParam
            spParam(2) = spRptDataFromPeriodCodeParam
            spParam(3) = spRptDataToYearCodeParam
            spParam(4) = spRptDataToPeriodCodeParam
            spParam(5) = spRptDataEntityCodeParam
            spParam(6) = spRptDataAgentGroupCodeParam
            spParam(7) = spRptDataAgentEntityCodeParam
            spParam(8) = spRptDataAgrEntityCodeParam
            spParam(9) = spRptDataCallFromOtherSPParam
            spParam(10) = spRptDataAllGroupParam
            spParam(11) = spRptDataExcludeAutoReversalParam
            spParam(12) = spRptDataChangePLDivtoREParam
            spParam(13) = spRptDataSortbyParam

            ' The DataSet returned here is passed straight on; no row-count check is made on this
            ' path.
            dsRptData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Trx_JournalTransactionListingBYCOAReport", spParam)

            ' The report is built and displayed in Rpt_Container using GroupName as the user name.
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dsRptData, sReportTitle, sDatasetName, sReportFile, sUserName, sReportType))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Equity report exported to Excel: it fetches the data, exports it to sLocation\sFileName.xls,
    ''' reshapes every worksheet through interop, then saves through clsProfitLoss.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As Form, ByRef cboFromYear As FMerge_LookUp, ByRef cboToYear As FMerge_LookUp, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboToPeriod As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboType As FMerge_LookUp _
                                      , ByRef sLocation As String, ByRef sFileName As String)
        Dim dsRptData As DataSet
        Dim sReportFile As String
        Dim sDatasetName As String
        Dim sReportTitle As String
        Dim sUserName As String
        Dim sHeader As String

        Dim xls As Excel.Application
        Dim wb As Excel.Workbook
        Dim sheet As Excel.Worksheet
        Dim pointer As IntPtr

        Dim Report As ReportViewer

        Try
            sReportTitle = ""
            sHeader = ""

            Report = New ReportViewer
            ' Replaces the shared gclsReport field with a fresh instance before exporting.
            gclsReport = New MelbeTor.clsReportView

            sReportFile = "Rpt_EquityMovRate.rdlc"
            sReportTitle = "Equity Movement and Rate Listing"
            '-- For Dataset Name
            sDatasetName = "DS_Temp_Rpt_QuanliyingSummary"

            sHeader = ""

            ' dsRptData is filled through the ByRef argument. If the helper fails, its error
            ' reaches the outer Catch.
            gf_ProcessEquityRateRptData(cboFromYear, cboToYear, cboFromPeriod, cboToPeriod, cboEntity, cboType, dsRptData)
            sUserName = GroupName

            ' A result with no tables ends silently; a table with zero rows shows the NoData
            ' message instead.
            If dsRptData.Tables.Count > 0 Then
                If dsRptData.Tables(0).Rows.Count > 0 Then

                    ' The export is written only when the folder exists; otherwise a message is
                    ' shown and nothing is opened.
                    If clsExtended.CheckFolderExists(sLocation) Then
                        gclsReport.gf_ExportExcel(Report, dsRptData, sReportTitle, sDatasetName, sReportFile, sUserName, sHeader, sLocation, sFileName)
                    Else
                        gclsError.gf_ErrorHandler("locationNotExists", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If

                    ' Reopens the file that gf_ExportExcel just wrote, adding ".xls" to sFileName,
                    ' in a hidden Excel instance.
                    xls = New Excel.ApplicationClass
                    wb = xls.Workbooks.Open(sLocation & "\" & sFileName & ".xls")

                    xls.Visible = False

                    ' Each sheet loses its first row three times; because rows shift up on each
                    ' delete, original rows 1 to 3 go. The sheet is then renamed from cell B2
                    ' (original B5) before column B is removed.
                    Try
                        'take a look at each sheet
                        For Each sheet In wb.Worksheets
                            sheet.Activate()
                            xls.ActiveWindow.DisplayGridlines = True
                            'get rid of top 3 rows
                            sheet.Range("A1", "A1").EntireRow.Delete()
                            sheet.Range("A1", "A1").EntireRow.Delete()
                            sheet.Range("A1", "A1").EntireRow.Delete()

                            'change the name of the worksheet
                            sheet.Name = sheet.Cells(2, 2).value
                            'get rid of empty column
                            sheet.Columns(2).delete()

                            xls.ActiveWindow.DisplayGridlines = True
                        Next
                    Catch ex As Exception
                        'clean up
                        clsExtended.gf_KillExcelProcess(xls, wb)
                    End Try

                    ' sheet holds the last worksheet visited by the loop. This call also runs
                    ' after the inner Catch has killed the Excel process, because that Catch does
                    ' not exit.
                    pclsProfitLoss.gf_SaveExcelFile(xls, sheet, wb, sLocation, sFileName, pointer)

                Else
                    gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoData"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If
            End If

        Catch ex As Exception
            ' The match is on the exact type name, so exception types derived from IOException go
            ' to the general handler.
            If ex.GetType.ToString = "System.IO.IOException" Then
                ' For an IOException about a locked file, the message is replaced with a shorter
                ' one saying the Excel file is already open.
                Dim sMsg As String = ex.Message

                If (sMsg.Contains("The process cannot access the file") = True) And (sMsg.Contains("because it is being used by another process") = True) Then
                    sMsg = "The process cannot access to the Excel file because it is already open"
                End If
                gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            Else
                gclsError.gf_ErrorHandler(ex, True)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Equity report shown on screen: it uses the same data helper and report file as the Excel
    ''' export, but displays the result in Rpt_Container.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromYear As FMerge_LookUp, ByRef cboToYear As FMerge_LookUp, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboToPeriod As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboType As FMerge_LookUp)

        Dim dsRptData As DataSet
        Dim sReportFile As String
        Dim sDatasetName As String
        Dim sReportTitle As String
        Dim sUserName As String
        Dim sHeader As String
        Dim sLogo As String

        Try
            sReportTitle = ""
            sHeader = ""
            sLogo = ""

            '-- For Report File
            sReportFile = "Rpt_EquityMovRate.rdlc"
            sReportTitle = "Equity Movement and Rate Listing"

            '-- For Dataset Name
            sDatasetName = "DS_Temp_Rpt_QuanliyingSummary"
            sHeader = ""

            gf_ProcessEquityRateRptData(cboFromYear, cboToYear, cboFromPeriod, cboToPeriod, cboEntity, cboType, dsRptData)
            sUserName = GroupName

            ' The empty sHeader goes in the slot where the COA overload passes the report type.
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dsRptData, sReportTitle, sDatasetName, sReportFile, sUserName, sHeader))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Shared data step for both equity report paths. It has no Try, so a failure surfaces in the
    ''' caller's Catch and inDataset keeps its prior value.
    ''' </summary>
    Private Sub gf_ProcessEquityRateRptData(ByRef cboFromYear As FMerge_LookUp, ByRef cboToYear As FMerge_LookUp, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboToPeriod As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboType As FMerge_LookUp, ByRef inDataset As DataSet)

        Dim spRptDataGroupCodeParam As SqlClient.SqlParameter
        Dim spRptDataFromYearCodeParam As SqlClient.SqlParameter
        Dim spRptDataFromPeriodCodeParam As SqlClient.SqlParameter
        Dim spRptDataToYearCodeParam As SqlClient.SqlParameter
        Dim spRptDataToPeriodCodeParam As SqlClient.SqlParameter
        Dim spRptDataEntityCodeParam As SqlClient.SqlParameter
        Dim spRptDataTypeParam As SqlClient.SqlParameter

        Dim spParam(6) As SqlClient.SqlParameter

        spRptDataGroupCodeParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
        spRptDataFromYearCodeParam = New SqlClient.SqlParameter("@RptFromYearCode", SqlDbType.NVarChar, 20)
        spRptDataFromPeriodCodeParam = New SqlClient.SqlParameter("@RptFromPeriodCode", SqlDbType.NVarChar, 20)
        spRptDataToYearCodeParam = New SqlClient.SqlParameter("@RptToYearCode", SqlDbType.NVarChar, 20)
        spRptDataToPeriodCodeParam = New SqlClient.SqlParameter("@RptToPeriodCode", SqlDbType.NVarChar, 20)
        spRptDataEntityCodeParam = New SqlClient.SqlParameter("@RptEntityCode", SqlDbType.NVarChar, 20)
        spRptDataTypeParam = New SqlClient.SqlParameter("@RptTBType", SqlDbType.NVarChar, 20)

        '- Set the parameter value
        spRptDataGroupCodeParam.Value = gCompanyCode

        ' As in the COA report, each blank combo sends "" instead of its code column.
        If Not cboFromYear.Text.Trim = "" Then
            spRptDataFromYearCodeParam.Value = cboFromYear.Text("Fin_Year_Code")
        Else
            spRptDataFromYearCodeParam.Value = ""
        End If

        If Not cboFromPeriod.Text.Trim = "" Then
            spRptDataFromPeriodCodeParam.Value = cboFromPeriod.Text("Fin_Period_Code")
        Else
            spRptDataFromPeriodCodeParam.Value = ""
        End If

        If Not cboToYear.Text.Trim = "" Then
            spRptDataToYearCodeParam.Value = cboToYear.Text("Fin_Year_Code")
        Else
            spRptDataToYearCodeParam.Value = ""
        End If

        If Not cboToPeriod.Text.Trim = "" Then
            spRptDataToPeriodCodeParam.Value = cboToPeriod.Text("Fin_Period_Code")
        Else
            spRptDataToPeriodCodeParam.Value = ""
        End If

        If Not cboEntity.Text.Trim = "" Then
            spRptDataEntityCodeParam.Value = cboEntity.Text("Fin_Entity_Main_Code")
        Else
            spRptDataEntityCodeParam.Value = ""
        End If

        If Not cboType.Text.Trim = "" Then
            ' The TB type is sent as its ParameterID string, while the COA sort order is sent as
            ' an integer.
            spRptDataTypeParam.Value = cboType.Text("ParameterID")
        Else
            spRptDataTypeParam.Value = ""
        End If

        '-- For parameter binding

        spParam(0) = spRptDataGroupCodeParam
        spParam(1) = spRptDataFromYearCodeParam
        spParam(2) = spRptDataFromPeriodCodeParam
        spParam(3) = spRptDataToYearCodeParam
        spParam(4) = spRptDataToPeriodCodeParam
        spParam(5) = spRptDataEntityCodeParam
        spParam(6) = spRptDataTypeParam

        ' The result reaches the caller only through the ByRef inDataset argument.
        inDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_EquityMovRateListing", spParam)
    End Sub

End Class
