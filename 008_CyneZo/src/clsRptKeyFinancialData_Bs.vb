' Drives a balance-sheet report of key financial data. It fills the selection lookups, checks the
' user's choices, then runs one of three stored-procedure families and hands the resulting DataSet
' to a shared report runner with a fixed RDLC layout. A form calls gf_IntializeForm to set up the
' lookups, then gf_Validate to confirm the selection and capture the chosen customize code, then
' one of the three process routines with that code. All three process routines share
' ps_ProcessReportDetail for the title and group/entity text, and share pclsPeriod to look up the
' end date shown on the report. Option Strict Off lets lookup text, grid cell values and parameter
' values convert implicitly.
Option Strict Off
Option Explicit On

Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConstant
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsEnum
Imports FMergeBusiness.clsExtended
Imports DrateTix.FMerge_DataGridViewEntry
Imports DrateTix.FMerge_LookUp
Imports FMergeBusiness.clsConnection
Imports DrateTix.FMerge_Label
Imports FmergeReport.clsReportView
Imports FmergeReport.Rpt_Container
Imports FMergeBusiness.clsPeriod
Imports DrateTix.FMerge_ComboBox
Imports DrateTix.FMerge_DateBox
Imports FMergeBusiness.clsGeneralParameters
Imports DrateTix.FMerge_TextBoxEntry
Imports FmergeReport.clsReportViewMergin_Download
Imports FMergeBusiness.clsMergin_Download
Imports DrateTix.FMerge_FileBrowser

Imports Microsoft.Reporting.WinForms
Imports Microsoft.Office.Interop


''' <summary>
''' Inherits clsData so the form framework can call the overridden members, while the real work
''' happens in the overloads below that take the form's controls by reference.
''' </summary>
Public Class clsRptKeyFinancialData_Bs
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Shared by all three process routines to render the RDLC, whether into a new form or into a
    ''' supplied viewer.
    ''' </summary>
    Private gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Holds clsData.TransactionYearType as captured by gf_IntializeForm and is shown in the period
    ''' label.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used only to look up a period's EndDate for the date line under the report title.
    ''' </summary>
    Dim pclsPeriod As New FMergeBusiness.clsPeriod

#Region "RIGHT AND LEFT HAND SIDE EMPTY routine"
    ''' <summary>
    ''' The base overrides are placeholders: each returns Nothing, which is False for a Boolean and
    ''' no data for the DataSet, so nothing happens through these entry points.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

        Return Nothing

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

        Return Nothing

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

        Return Nothing

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

        Return Nothing

    End Function

    Public Overrides Function gf_Validate() As Boolean

        Return Nothing

    End Function
#End Region
#Region "INITIALIZING FORM page load"
    ''' <summary>
    ''' Configures each lookup's connection, query, filter, order and returned column; the group and
    ''' entity queries are limited to the current clsData.GroupId, which is concatenated straight
    ''' into the WHERE text.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp,
                                     ByRef cboEnntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp,
                                     ByRef lblFromPeriod As Label) As Boolean
        Try
            ' Captured before the lookups are set so the period label below can show it.
            pgTransactionYearType = clsData.TransactionYearType

            'Retrieve Group info
            With cboGroup
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_BI_ReportingCode, Code, Description FROM M_BI_ReportingGroup_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

            'retrieve enntity
            With cboEnntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            'Retrieve Fromperiod
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType

            'Retreive Level
            With cboLevel
                .ConnectionString = strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "Where ParameterType='Level'"
                ' ReturnValue is ParameterID rather than Description, so the process routines read
                ' the level number itself through Text("ParameterID").
                .ReturnValue = "ParameterID"
            End With
            ' Preselects the level whose ParameterID is 4 as the default choice.
            cboLevel.ReturnID("4", "ParameterID")

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region
#Region "VALIDATE"
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As FMerge_LookUp,
                                ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp,
                                ByRef dgReportList As FMerge_DataGridViewEntry, ByRef intCustomize As Integer) As Boolean


        Try

            ErrorProvider.Clear()
            Dim gblnCancel As Boolean = True

            ' Period
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvalidPeriod"))
                gblnCancel = False
                Exit Function
            End If

            ' Group/Entity
            If cboGroup.Text.Trim = "" Then
                ' An error is raised only when both group and entity are blank; either one alone
                ' is enough, and ps_ProcessReportDetail later decides which one the report is
                ' about.
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidGroup"))
                    gblnCancel = False
                    Exit Function
                End If
            End If

            ' Level: null value
            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, resourcesError.GetString("InvalidLevel"))
                gblnCancel = False
                Exit Function
            End If

            'Grid List must have check box select

            Dim intCount As Integer = 0
            ' Counts checked rows and clears any earlier error on each Description cell, so a
            ' message from a previous attempt does not linger. intCustomize takes the code of each
            ' checked row in turn, so with several rows checked it ends holding the last one even
            ' though validation then fails.
            For i As Integer = 0 To dgReportList.RowCount - 1
                If dgReportList.Rows(i).Cells("Select").Value Then
                    intCount = intCount + 1
                    'Customize number
                    intCustomize = dgReportList.Rows(i).Cells("Fin_BI_KeyFinancial_Item_Code").Value
                End If
                dgReportList.Rows(i).Cells("Description").ErrorText = ""
            Next i

            With dgReportList
                If .Rows.Count > 0 Then
                    ' Exactly one row must be checked: with 0 or 2 checked rows this test fails,
                    ' and the message goes on the first row's Description cell rather than on a
                    ' checked row.
                    If intCount > 1 Or intCount = 0 Then
                        .Rows(0).Cells("Description").ErrorText = resourcesError.GetString("InvalidReportFormat")
                        gblnCancel = False
                        Exit Function
                    End If
                Else
                    ' An empty grid means there is no report format to choose from, so the error
                    ' is set on the grid itself.
                    ErrorProvider.SetError(dgReportList, resourcesError.GetString("NoRptFormat"))
                    gblnCancel = False
                    Exit Function
                End If

            End With

            Return gblnCancel

        Catch ex As Exception
            'Add this catch because we suppress ErrorHandle, then need to manually control to not run Save action
            Return False
        End Try

    End Function
#End Region
#Region "PROCESS_REPORT"
    ''' <summary>
    ''' Runs the standard balance sheet. ps_ProcessReportDetail fills sParameter with the report
    ''' title and sReportTitle with the group or entity name. The parameters are then read from the
    ''' lookups and the date line is built. Only after that is the stored procedure run and its
    ''' DataSet bound to the RDLC under the dataset name in strReportName.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromPeriod As FMerge_LookUp,
                                ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp,
                                ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef cboLevel As FMerge_LookUp,
                                ByRef intCustomize As Integer, Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)

        Dim ds As DataSet
        Dim strReportName, strReportFormatName, sParameter, sStoredProcedureName,
                                sReportTitle, tmpstr As String
        Dim parFinGroup, parreportcode, parEntity, parTo, parLevel, parRemoveZero, parShowAll, parproof, parCustomize As SqlClient.SqlParameter


        Try


            sParameter = ""
            sReportTitle = ""

            ' Each name must match the stored procedure's parameter list; all three process
            ' routines send the same nine parameters.
            parFinGroup = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            parreportcode = New SqlClient.SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            parEntity = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            parTo = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            parLevel = New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            parRemoveZero = New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            parShowAll = New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            parproof = New SqlClient.SqlParameter("@ProofOfMI", SqlDbType.Bit)
            parCustomize = New SqlClient.SqlParameter("@intCustomize", SqlDbType.Int)

            strReportFormatName = "Rpt_BI_KeyFinancialData_BS.rdlc"
            strReportName = "DS_Temp_Rpt_QuanliyingSummary"

            'Format Report title
            Call ps_ProcessReportDetail(cboGroup, cboEntity, sParameter, sReportTitle)

            'Assign value to parameters
            parFinGroup.Value = clsData.GroupId
            ' After validation either the group or the entity may be blank, so both codes go
            ' through clsExtended.IsDBNumberNull before reaching the Int parameters.
            parreportcode.Value = clsExtended.IsDBNumberNull(cboGroup.Text("Fin_BI_ReportingCode"))
            parEntity.Value = clsExtended.IsDBNumberNull(cboEntity.Text("Fin_Entity_Main_Code"))
            ' The chosen period's code becomes the end (To) period of the report and is reused
            ' below to fetch that period's end date.
            parTo.Value = cboFromPeriod.Text("Fin_Period_Code")
            parLevel.Value = cboLevel.Text("ParameterID")
            parRemoveZero.Value = chkRemoveZero.Checked
            parShowAll.Value = chkShowDetail.Checked
            ' The proof flag is always False in this class.
            parproof.Value = False
            ' Carries the row code captured by gf_Validate. The next step builds the subtitle from
            ' the BSReportTitle resource text, a space, and the period's EndDate formatted as day,
            ' full month name and four-digit year.
            parCustomize.Value = intCustomize


            'Set ReportDate
            tmpstr = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(parTo.Value, "EndDate")), "dd MMMM yyyy")

            'Stored procedure name
            sStoredProcedureName = "Finproc_Rpt_BI_KeyFinancialData_BS"

            'Execute store procedure to Load Data set
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(Data.CommandType.StoredProcedure, sStoredProcedureName,
                parFinGroup, parreportcode, parEntity, parTo, parLevel, parRemoveZero, parShowAll, parproof, parCustomize)


            ' Without a viewer the report opens in a new form through Rpt_Container and
            ' clsData.ShowForm; with one, it renders into the given viewer so the report can sit
            ' inside an existing screen.
            If rptViewer Is Nothing Then
                clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sParameter, strReportName,
                                             strReportFormatName, sReportTitle, tmpstr))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, ds, sParameter, strReportName,
                                             strReportFormatName, sReportTitle, tmpstr)
            End If

        Catch ex As Exception
            ' An error in any step goes to the shared error handler, and the steps after it are
            ' skipped. One example is a period whose EndDate CDate cannot convert.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region


#Region "PROCESS_REPORT Condensed"
    ''' <summary>
    ''' Condensed variant with the same parameters and layout. The radio button picks between a
    ''' year-to-period and a quarterly stored procedure, and the result always opens through
    ''' Rpt_Container.
    ''' </summary>
    Public Sub gf_ProcessReportCondensed(ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromPeriod As FMerge_LookUp,
                                ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp,
                                ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef cboLevel As FMerge_LookUp,
                                    ByRef rdYearToPeriod As RadioButton, ByRef intCustomize As Integer)

        Dim ds As DataSet
        Dim strReportName, strReportFormatName, sParameter, sStoredProcedureName,
                                sReportTitle, tmpstr As String
        Dim parFinGroup, parreportcode, parEntity, parTo, parLevel, parRemoveZero, parShowAll, parproof, parCustomize As SqlClient.SqlParameter


        Try


            sParameter = ""
            sReportTitle = ""

            parFinGroup = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            parreportcode = New SqlClient.SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            parEntity = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            parTo = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            parLevel = New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            parRemoveZero = New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            parShowAll = New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            parproof = New SqlClient.SqlParameter("@ProofOfMI", SqlDbType.Bit)
            parCustomize = New SqlClient.SqlParameter("@intCustomize", SqlDbType.Int)

            strReportFormatName = "Rpt_BI_KeyFinancialData_BS.rdlc"
            strReportName = "DS_Temp_Rpt_QuanliyingSummary"

            'Format Report title
            Call ps_ProcessReportDetail(cboGroup, cboEntity, sParameter, sReportTitle)

            'Assign value to parameters
            parFinGroup.Value = clsData.GroupId
            parreportcode.Value = clsExtended.IsDBNumberNull(cboGroup.Text("Fin_BI_ReportingCode"))
            parEntity.Value = clsExtended.IsDBNumberNull(cboEntity.Text("Fin_Entity_Main_Code"))
            parTo.Value = cboFromPeriod.Text("Fin_Period_Code")
            parLevel.Value = cboLevel.Text("ParameterID")
            parRemoveZero.Value = chkRemoveZero.Checked
            parproof.Value = False
            parShowAll.Value = chkShowDetail.Checked
            parCustomize.Value = intCustomize


            'Set stored procedure and ReportDate
            If rdYearToPeriod.Checked = True Then
                ' For year-to-period, the date line uses the end date of the period that
                ' gf_retrieveMaxPeriod returns for clsData.CurrentYear, not the selected period.
                ' @FinToPeriod still carries the selected period.
                sStoredProcedureName = "Finproc_Rpt_BI_KeyFinancialData_BS_CondensedYear"
                tmpstr = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(gf_retrieveMaxPeriod(clsData.CurrentYear), "EndDate")), "dd MMMM yyyy")

            Else
                ' Quarterly uses the selected period's end date for the date line, as the standard
                ' report does.
                sStoredProcedureName = "Finproc_Rpt_BI_KeyFinancialData_BS_CondensedQuarterly"
                tmpstr = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(cboFromPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMMM yyyy")
            End If

            'Execute store procedure to Load Data set
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(Data.CommandType.StoredProcedure, sStoredProcedureName,
                parFinGroup, parreportcode, parEntity, parTo, parLevel, parRemoveZero, parShowAll, parproof, parCustomize)

            clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sParameter, strReportName,
                                                         strReportFormatName, sReportTitle, tmpstr))

        Catch ex As Exception
            ' Failures go to the shared handler, so the caller gets no exception and no report.
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Sub
#End Region

#Region "PROCESS_REPORT_Period"
    ''' <summary>
    ''' Multiple-period variant that matches gf_ProcessReport except for the stored procedure name.
    ''' Its result is bound to the same RDLC and dataset name as the standard report.
    ''' </summary>
    Public Sub gf_ProcessReportMutiplePeriod(ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboFromPeriod As FMerge_LookUp,
                                ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp,
                                ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef cboLevel As FMerge_LookUp,
                                ByRef intCustomize As Integer, Optional ByRef rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing,
                                Optional ByRef blnGroup As Boolean = False)

        Dim ds As DataSet
        Dim strReportName, strReportFormatName, sParameter, sStoredProcedureName,
                                sReportTitle, tmpstr As String
        Dim parFinGroup, parreportcode, parEntity, parTo, parLevel, parRemoveZero, parShowAll, parproof, parCustomize As SqlClient.SqlParameter


        Try


            sParameter = ""
            sReportTitle = ""

            parFinGroup = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            parreportcode = New SqlClient.SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            parEntity = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            parTo = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            parLevel = New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            parRemoveZero = New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            parShowAll = New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            parproof = New SqlClient.SqlParameter("@ProofOfMI", SqlDbType.Bit)
            parCustomize = New SqlClient.SqlParameter("@intCustomize", SqlDbType.Int)

            strReportFormatName = "Rpt_BI_KeyFinancialData_BS.rdlc"
            strReportName = "DS_Temp_Rpt_QuanliyingSummary"

            'Format Report title
            Call ps_ProcessReportDetail(cboGroup, cboEntity, sParameter, sReportTitle)

            'Assign value to parameters
            parFinGroup.Value = clsData.GroupId
            parreportcode.Value = clsExtended.IsDBNumberNull(cboGroup.Text("Fin_BI_ReportingCode"))
            parEntity.Value = clsExtended.IsDBNumberNull(cboEntity.Text("Fin_Entity_Main_Code"))
            parTo.Value = cboFromPeriod.Text("Fin_Period_Code")
            parLevel.Value = cboLevel.Text("ParameterID")
            parRemoveZero.Value = chkRemoveZero.Checked
            parShowAll.Value = chkShowDetail.Checked
            parproof.Value = False
            parCustomize.Value = intCustomize


            'Set ReportDate
            tmpstr = clsError.resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(parTo.Value, "EndDate")), "dd MMMM yyyy")

            'Stored procedure name
            sStoredProcedureName = "Finproc_Rpt_BI_KeyFinancialData_BS_MultiplePeriod"

            'Execute store procedure to Load Data set
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(Data.CommandType.StoredProcedure, sStoredProcedureName,
                parFinGroup, parreportcode, parEntity, parTo, parLevel, parRemoveZero, parShowAll, parproof, parCustomize)


            ' Same choice as the standard report: a new form through Rpt_Container when no viewer
            ' is given, otherwise rendering into the supplied viewer.
            If rptViewer Is Nothing Then
                clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sParameter, strReportName,
                                             strReportFormatName, sReportTitle, tmpstr))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, ds, sParameter, strReportName,
                                             strReportFormatName, sReportTitle, tmpstr)
            End If

        Catch ex As Exception
            ' Failures go to the shared handler, so the caller gets no exception and no report.
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Sub
#End Region

#Region "Procedures"


    ''' <summary>
    ''' Decides whether the report is consolidated. The group's reporting code wins when present, so
    ''' with both group and entity chosen the report is consolidated and titled with the group name.
    ''' The parameter names differ from their content: sReportName receives the caller's sParameter
    ''' and holds the title, while strGroupName receives sReportTitle and holds the group or entity
    ''' display text.
    ''' </summary>
    Private Sub ps_ProcessReportDetail(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef sReportName As String, ByRef strGroupName As String)
        'Formatt Group/Entity between Group Level and Entity Level
        If cboGroup.Text("Fin_BI_ReportingCode") = "" Then
            sReportName = "Statement of Key Financial Data Financial Position"
            strGroupName = cboEntity.Text
        Else
            sReportName = "Consolidated Statement of Key Financial Data Financial Position"
            strGroupName = cboGroup.Text
        End If
    End Sub


#End Region


End Class
