' Prepares the notes-to-financial-statements report screen and runs its report. One
' gf_IntializeForm overload wires the period, group, entity and level lookups to their queries,
' and the other fills a grid of note setups with a "Select" checkbox column. gf_Validate checks
' those controls and passes back, through intCustomize, the Fin_Note of a ticked grid row.
' gf_ProcessReportMutiplePeriod turns the selections into stored-procedure parameters and a period
' label. It then renders the result, or merges it into a caller-held DataSet so that a later call
' with blnGroupLoad set can render all the merged results at once.
Option Explicit On
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports MelbeTor
Imports Microsoft.Reporting.WinForms
Imports DrateTix

Public Class clsRpt_NotesReport
    Inherits clsData
    ''' <summary>
    ''' Holds the current year, set during form initialisation and shown on the period label.
    ''' </summary>
    Public pgTransactionYearType As String
    Private gclsError As New FMergeBusiness.clsError
    Private gclsReport As New MelbeTor.clsReportView
    Private pclsPeriod As New FMergeBusiness.clsPeriod


#Region "Class Function"
    ''' <summary>
    ''' gf_DeleteRecord
    ''' To delete records
    ''' </summary>
    ''' <returns>boolean</returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_DeleteRecord() As Boolean
        ' The base-class overrides in this region do no work and report failure or no data; the
        ' overloads further down carry the screen's logic.
        Return False
    End Function
    ''' <summary>
    ''' gf_IntializeForm
    ''' Is to initialize form
    ''' </summary>
    ''' <returns>boolean</returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_IntializeForm() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' gf_RetrieveRecord
    ''' To retrieve record
    ''' </summary>
    ''' <returns>data set</returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function
    ''' <summary>
    ''' gf_SaveRecord
    ''' To save the record
    ''' </summary>
    ''' <returns>boolean</returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_SaveRecord() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' gf_Validate
    ''' Is to validate
    ''' </summary>
    ''' <returns>boolean</returns>
    ''' <remarks></remarks>
    Public Overrides Function gf_Validate() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' gf_IntializeForm
    ''' Is to initialize form and default parameter
    ''' </summary>
    ''' <param name="cboFromPeriod">Period</param>
    ''' <param name="cboGroup">Group</param>
    ''' <param name="cboEntity">Entity</param>
    ''' <param name="chkJournal">Journal</param>
    ''' <returns>boolean</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As FMerge_LookUp, _
                                    ByRef cboGroup As FMerge_LookUp, _
                                    ByRef cboEntity As FMerge_LookUp, _
                                    ByRef chkJournal As CheckBox, _
                                    ByRef lblFromPeriod As Label, _
                                    ByRef cboLevel As FMerge_LookUp) As Boolean


        Try
            ' Captures the current year once, so the label below shows the year the period lookup
            ' was built for.
            pgTransactionYearType = CurrentYear
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                             " FROM M_Entity_Main WITH (NOLOCK)" & _
                             " INNER JOIN M_Entity_Details WITH (NOLOCK)" & _
                             " ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "

                ' Only entities flagged IsGroup under the current group code appear in the group
                ' lookup; the entity lookup below uses the same group filter without that flag.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & intGroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"

            End With
            With cboEntity
                .ConnectionString = clsConnection.strConnection

                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) "
                .WhereClause = "Where Group_Code='" & intGroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            ' Fills the period lookup through the shared helper before the label is set from the
            ' captured year.
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType

            With cboLevel

                .ConnectionString = FMergeBusiness.clsConnection.strConnection

                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                ' Level choices come from system parameters of type Notes_Report_Criteria; the
                ' ParameterID picked here later sets both @intLevel and the report layout.
                .WhereClause = "WHERE ParameterType='Notes_Report_Criteria'"
                .ReturnValue = "Description"
            End With
            ' Preselects the level whose ParameterID is "1", so a level is already chosen when
            ' validation runs.
            cboLevel.ReturnID("1", "ParameterID")

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
    ''' <summary>
    ''' gf_IntializeForm
    ''' is to initialize form for dataview
    ''' </summary>
    ''' <param name="dgObject">datagirdview</param>
    ''' <returns>boolean</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_IntializeForm(ByRef dgObject As FMerge_DataGridViewEntry) As Boolean
        Dim dt As DataSet
        Try
            ' This local SqlParameter shares its name with the group member used elsewhere, so
            ' inside this method intGroupId means the parameter; its value is taken from GroupId.
            Dim intGroupId As New SqlParameter("@GroupCode", SqlDbType.Int)

            Dim pstrname As String = "Finproc_M_Notes_Setup_MainSelect"
            intGroupId.Value = GroupId
            dt = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, pstrname, intGroupId)

            With dgObject
                ' Binds the first result set of the notes setup procedure; the column names below
                ' must exist in that result or the indexer throws and the error handler reports
                ' it.
                .DataSource = dt.Tables(0)
                ' Fin_Note stays in the grid while hidden, because gf_Validate reads it from the
                ' ticked row.
                .Columns("Fin_Note").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("Notes_Main_Code").HeaderText = "Code"
                .Columns("Notes_Main_Code").Width = 160
                .Columns("Notes_Main_Code").ReadOnly = True
                .Columns("Notes_Main_Group").Visible = False
                .Columns("Header").Visible = False
                .Columns("CommentOne").Visible = False
                .Columns("CommentTwo").Visible = False
                .Columns("LoginId").Visible = False
                .Columns("Fin_UpdateTimeStamp").Visible = False
                .Columns("Notes_Main_Name").HeaderText = "Name"
                .Columns("Notes_Main_Name").Visible = False
                .Columns("Notes_Main_Description").HeaderText = "Description"
                .Columns("Notes_Main_Description").Width = 200
                .Columns("Notes_Main_Description").ReadOnly = True
            End With

            Dim NewCheckBoxColumn As New DataGridViewCheckBoxColumn()
            With NewCheckBoxColumn
                .HeaderText = ""
                ' gf_Validate looks this column up by the name "Select", so the two must match.
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With
            dgObject.Columns.Add(NewCheckBoxColumn)
            dgObject.Columns("Select").Width = 30
            ' Ticks the first note so a report format is already selected; an empty result leaves
            ' nothing ticked and validation will then fail.
            If dgObject.RowCount > 0 Then
                dgObject.Rows(0).Cells("Select").Value = True
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' gf_Validate
    ''' Is to validate form
    ''' </summary>
    ''' <param name="ErrorProvider">errorprovider</param>
    ''' <param name="cboFromPeriod">period</param>
    ''' <param name="cboGroup">group</param>
    ''' <param name="cboEntity">entity</param>
    ''' <returns>boolean</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                    ByRef cboFromPeriod As FMerge_LookUp, _
                                       ByRef cboGroup As FMerge_LookUp, _
                                       ByRef cboEntity As FMerge_LookUp, _
                                       ByRef cboLevel As FMerge_LookUp, _
                                       Optional ByVal dgReportList As FMerge_DataGridViewEntry = Nothing, _
                                       Optional ByRef intCustomize As Integer = 0 _
                                       ) As Boolean

        Try
            Dim intSelctedRow As Integer
            ErrorProvider.Clear()
            ' The result starts as True; each failed check sets it to False and leaves at once, so
            ' only the first problem found is flagged.
            gf_Validate = True
            If cboFromPeriod.Text.Trim = "" Then 'check valid period
                ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If
            ' A group or an entity is enough; only when both are empty is the error raised, and it
            ' is placed on the group lookup.
            If cboGroup.Text.Trim = "" Then
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidGroup")) 'check valid group
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, resourcesError.GetString("InvalidLevel")) 'check valid level
                gf_Validate = False
                Exit Function
            End If


            ' At least one report format must be selected
            Dim iProcessCount As Integer = 0
            ' Every row's error text is cleared during the same pass that counts the ticked rows,
            ' so a message left by an earlier run disappears once a row is ticked.
            For ictr = 0 To dgReportList.RowCount - 1
                If CBool(dgReportList.Rows(ictr).Cells("Select").Value) Then
                    iProcessCount += 1
                    ' With several rows ticked, the last one wins: if rows 0 and 2 are ticked,
                    ' intCustomize ends up with row 2's Fin_Note.
                    intCustomize = CInt(dgReportList.Rows(ictr).Cells("Fin_Note").Value)
                End If

                dgReportList.Rows(ictr).Cells("Notes_Main_Description").ErrorText = ""
            Next

            If iProcessCount = 0 Then
                ' The "no format selected" error is shown on the first row's description cell;
                ' with no rows at all, this indexing throws and the Catch below returns False.
                dgReportList.Rows(0).Cells("Notes_Main_Description").ErrorText = resourcesError.GetString("InvalidReportFormat")
                gf_Validate = False
                Exit Function
            End If

        Catch
            ' Any exception in the checks, including one from reading the grid, ends as a plain
            ' False without a message.
            gf_Validate = False
        End Try
    End Function
    ''' <summary>
    ''' gf_ProcessReportMutiplePeriod
    ''' is to construct query for the select Entity
    ''' </summary>
    ''' <param name="MdiMain">MdiMain</param>
    ''' <param name="Rpt_Container">form to hold reportviewer</param>
    ''' <param name="cboFromPeriod">period to run the report</param>
    ''' <param name="cboGroup">group</param>
    ''' <param name="cboEntity">entity</param>
    ''' <param name="chkRemoveZero">remove zero balance</param>
    ''' <param name="rdYearToPeriod">selected option rdYearToDate / rdYearToPeriod / rdYearToQuarter</param>
    ''' <param name="rptViewer">Reportviewer</param>
    ''' <remarks></remarks>
    Public Sub gf_ProcessReportMutiplePeriod(ByRef MdiMain As System.Windows.Forms.Form, _
                                              ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                            ByRef cboFromPeriod As FMerge_LookUp, _
                                            ByRef cboGroup As FMerge_LookUp, _
                                            ByRef cboEntity As FMerge_LookUp, _
                                            ByRef chkRemoveZero As CheckBox, _
                                            ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                            ByRef intCustomize As Integer, _
                                            ByRef cboLevel As FMerge_LookUp, _
                                            ByRef iProcessType As Integer, _
                                            ByRef blnShowHiddenRow As Boolean, _
                                            ByRef blnShowReportHiddenRow As Boolean, _
                                            Optional ByVal rptViewer As ReportViewer = Nothing, _
                                           Optional ByRef objMutipleReport As DataSet = Nothing, _
                                            Optional ByRef blnSkipLoading As Boolean = False, Optional ByRef blnGroupLoad As Boolean = False)

        Try
            Dim strEntity As String = Nothing
            Dim ds As DataSet
            Dim pstrGroup As SqlParameter
            Dim pstrParent As SqlParameter
            Dim pstrEntity As SqlParameter
            Dim pstrToPeriod As SqlParameter
            Dim pblnRemoveZero As SqlParameter
            Dim pblnGroupOnly As SqlParameter
            Dim pblnCashFlow As SqlParameter
            Dim pblnNote As SqlParameter
            Dim pRptType As SqlParameter
            Dim pintLevel As SqlParameter
            Dim pProcessType As SqlParameter
            Dim pShowHiddenRow As SqlParameter
            Dim pShowReportHiddenRow As SqlParameter

            Dim pReportName As String
            Dim pstrTitle As String
            Dim pstrDataMember As String
            Dim pstrQLeftName As String = ""
            Dim rptCriteria As String
            Dim rptDate As String

            ''For report layout
            If cboLevel.Text("ParameterID") = "3" Then
                ' Level ParameterID "3" switches to the landscape layout; every other level uses
                ' the portrait layout.
                pstrDataMember = "Rpt_NotesReport_Landscape.rdlc"
            Else
                pstrDataMember = "Rpt_NotesReport.rdlc"
            End If
            ''-----------------------------------------------------
            pReportName = "DS_Temp_Rpt_QuanliyingSummary"

            pstrGroup = New SqlParameter("@FinGroup", SqlDbType.Int)
            pstrParent = New SqlParameter("@FinParent", SqlDbType.Int)
            pstrEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            pstrToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            pblnRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            pblnGroupOnly = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            pblnCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            pblnNote = New SqlParameter("@Fin_Note", SqlDbType.Int)
            pRptType = New SqlParameter("@RptType", SqlDbType.Int)
            pintLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            pProcessType = New SqlParameter("@iProcessType", SqlDbType.Int)
            pShowHiddenRow = New SqlParameter("@ShowHiddenRow", SqlDbType.Bit)
            pShowReportHiddenRow = New SqlParameter("@ShowReportHiddenRow", SqlDbType.Bit)

            ' The parent parameter is sent as Nothing, and the group parameter carries the current
            ' group code.
            pstrGroup.Value = intGroupId
            pstrParent.Value = Nothing
            ' With no group chosen, the report runs for the single entity, bGroupOnly is True and
            ' the title is the non-consolidated one; otherwise the group's code, the consolidated
            ' title and bGroupOnly False are used.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                pstrEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                pstrTitle = "Notes to the Financial"
                pblnGroupOnly.Value = True

                strEntity = cboEntity.Text
            Else
                pstrTitle = "Consolidated Notes to the Financial"
                pstrEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                pblnGroupOnly.Value = False

                strEntity = cboGroup.Text
            End If

            ' The chosen period's code is the end period for the procedure and is also the key
            ' used to fetch the period end date shown on the report.
            pstrToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            pblnRemoveZero.Value = chkRemoveZero.Checked
            pblnCashFlow.Value = False
            pblnNote.Value = intCustomize
            ' rdYearToPeriod is whichever radio button the caller passes in, and its Name picks
            ' the mode: rdYearToDate gives type 1; any other name starts at type 2 and may be
            ' changed below.
            If rdYearToPeriod.Name = "rdYearToDate" Then
                pRptType.Value = "1" 'year to date
            Else
                pRptType.Value = "2" ' year to period
            End If
            pintLevel.Value = cboLevel.Text("ParameterID")
            pProcessType.Value = iProcessType
            pShowHiddenRow.Value = blnShowHiddenRow
            pShowReportHiddenRow.Value = blnShowReportHiddenRow

            ' On a normal run the procedure is executed here; when blnGroupLoad is set, no query
            ' runs and the DataSet already built up by earlier calls is rendered instead.
            If blnGroupLoad = False Then
                If rdYearToPeriod.Name = "rdYearToQuarter" Or rdYearToPeriod.Name = "rdYearToPeriod" Then

                    pstrQLeftName = " BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'"

                    If rdYearToPeriod.Name = "rdYearToQuarter" Then

                        ' In quarter mode the period lookup's text is used as the quarter code,
                        ' and this query lists that quarter's fiscal periods for the current year,
                        ' newest first.
                        Dim strSQL As String = " SELECT FiscalPeriod,M_Period.EndDate" & _
                                                           " FROM M_Period WITH (NOLOCK)" & _
                                                           " INNER JOIN M_Year ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code " & _
                                                           " WHERE M_Year.FiscalYear=@FiscalYear " & _
                                                                 " AND M_Period.Fin_Quater_Code= @QuarterCode" & _
                                                                 " AND M_Period.GroupCode=@GroupCode" & _
                                                           " ORDER BY FiscalPeriod DESC "

                        Dim pFiscalYear As New SqlParameter("@FiscalYear", SqlDbType.VarChar)
                        pFiscalYear.Value = CurrentYear
                        Dim pQuarterCode As New SqlParameter("@QuarterCode", SqlDbType.VarChar)
                        pQuarterCode.Value = cboFromPeriod.Text
                        Dim pGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
                        pGroupCode.Value = intGroupId

                        Dim objdataPeriod As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, pFiscalYear, pQuarterCode, pGroupCode)
                        If objdataPeriod.Tables(0).Rows.Count > 0 Then
                            ' Because rows are newest first, the last row is the earliest period
                            ' and row 0 the latest; periods 9, 8, 7 give BETWEEN '7' AND '9', and
                            ' the report date comes from period 9's end date.
                            pstrQLeftName = " BETWEEN '" & objdataPeriod.Tables(0).Rows(objdataPeriod.Tables(0).Rows.Count - 1)("FiscalPeriod") & "' " & _
                                                "          AND '" & objdataPeriod.Tables(0).Rows(0)("FiscalPeriod") & "'"

                            rptDate = Format(CDate(objdataPeriod.Tables(0).Rows(0)("EndDate")), "dd MMM yyyy")
                            ' A quarter run is sent as type 2; if the quarter returns no periods,
                            ' the type also stays 2 and rptDate is not assigned.
                            pRptType.Value = "2"
                        End If

                    End If
                    ' Period mode, the only remaining choice in this branch, dates the report by
                    ' the chosen period's end date and sends type 0.
                    If rdYearToPeriod.Name <> "rdYearToQuarter" Then
                        rptDate = Format(CDate(pclsPeriod.gf_RetrieveRecord(pstrToPeriod.Value, "EndDate")), "dd MMM yyyy")
                        pRptType.Value = "0"
                    End If

                Else
                    ' Year-to-date keeps type 1 and is also dated by the chosen period's end date.
                    rptDate = Format(CDate(pclsPeriod.gf_RetrieveRecord(pstrToPeriod.Value, "EndDate")), "dd MMM yyyy")

                End If

                ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_NotesReport_MultiplePeriod", pstrGroup, pstrParent, pstrEntity, pstrToPeriod, pblnRemoveZero, pblnGroupOnly, pblnCashFlow, pblnNote, pRptType, pintLevel, pProcessType, pShowHiddenRow, pShowReportHiddenRow)
                ' When blnSkipLoading is False the result is shown now; otherwise it is collected
                ' into objMutipleReport for a later group load.
                If blnSkipLoading = False Then


                    ' With no viewer supplied, the report is rendered into the container form,
                    ' which is then shown; a supplied viewer is filled in place instead.
                    If rptViewer Is Nothing Then
                        ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, pstrTitle, pReportName, pstrDataMember, strEntity, rptDate))
                    Else

                        gclsReport.gf_ExecuteReport(True, rptViewer, ds, pstrTitle, pReportName, pstrDataMember, strEntity, rptDate)
                    End If
                Else
                    ' Merging adds this run's rows to the caller's DataSet, so that DataSet must
                    ' already exist when blnSkipLoading is True.
                    objMutipleReport.Merge(ds)

                End If
            Else
                ' The heading of the merged report combines the PLReportYearly text with the
                ' chosen period's end date, such as "<text> 31 Dec 2020".
                rptCriteria = resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(pstrToPeriod.Value, "EndDate")), "dd MMM yyyy")
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, objMutipleReport, pstrTitle, pReportName, pstrDataMember, strEntity, rptCriteria))
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub 'End gf_ProcessReportMutiplePeriod

#End Region

End Class
