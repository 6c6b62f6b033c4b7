' Builds and shows trial balance and ratio reports for the company in gCompanyCode. Each
' gf_Process method reads codes from lookup controls and check boxes, fills SqlParameters, and
' runs a stored procedure through clsConnection. It then passes the DataSet, a title, an .rdlc
' path and a data source name to the shared clsReportView, whose result goes to ShowForm.
' gf_IntializeForm gives the entity and period lookups their queries and data, so it runs before
' any report. The report methods read the lookups without checking them, so the gf_Validate
' overloads are where empty selections are caught. Two gf_ProcessReport overloads, and
' gf_ProcessReportRatio with bData set, return the DataSet instead of showing it, and give Nothing
' when anything fails.
Imports System.Data.SqlClient
Imports DrateTix
Imports MelbeTor

''' <summary>
''' Inherits clsData, whose required overrides have empty bodies here; all report work is done by
''' the overloads further down.
''' </summary>
Public Class clsTrialBalance
    Inherits clsData

    ''' <summary>
    ''' One report helper per instance, shared by every method in this class that displays a report.
    ''' </summary>
    Dim gclsReport As New clsReportView
    ''' <summary>
    ''' Filled from the global gTransactionYearType by gf_IntializeForm and used there to caption
    ''' the period labels; it holds Nothing until that method has run.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used only by gf_ProcessReportRatio, to look up the EndDate of the to-period for the monthly
    ''' and yearly captions.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod

    ''' <summary>
    ''' These overrides have empty bodies, so each returns its type's default: False for the Boolean
    ''' ones and Nothing for gf_RetrieveRecord.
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
    ''' Checks the from, to and entity selections in that order and stops at the first whose text is
    ''' empty or only spaces. That control gets the resource message and the method returns False.
    ''' Clearing the provider first removes marks left by an earlier call.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            ' The result is set to True before any check, so True is what comes back when every
            ' selection has text.
            gf_Validate = True
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
            If cboToPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboToPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidEntity"))
                Return False
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Single-check version for screens that only pick a level; it uses the same clear-then-mark
    ''' pattern with the InvalidLevel message.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboLevel As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, clsError.resourcesError.GetString("InvalidLevel"))
                Return False
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Prepares a report screen: it records the year type, points the entity lookup at
    ''' M_Entity_Main for the current group, loads both period lookups and captions their labels
    ''' with From or To followed by the year type. Errors go to gclsError.gf_ErrorHandler with True
    ''' rather than back to the caller.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp, ByRef cboEnntity As DrateTix.FMerge_LookUp, ByRef chkJournal As CheckBox, ByRef chkRemoveZero As CheckBox, ByRef lblFromPeriod As Label, ByRef lblToPeriod As Label) As Boolean
        Try
            pgTransactionYearType = gTransactionYearType

            ' Rows are limited to Group_Code equal to gCompanyCode and sorted by Description. The
            ' report methods later read Fin_Entity_Main_Code from this lookup, so the query has to
            ' keep selecting that column.
            With cboEnntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            ' Both period lookups are loaded the same way through clsExtended with an empty second
            ' argument; the report methods read a Fin_Period_Code value from each.
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            clsExtended.gf_retrieveLookUpPeriod(cboToPeriod, "")
            lblFromPeriod.Text = "From " & pgTransactionYearType
            lblToPeriod.Text = "To " & pgTransactionYearType
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Summary trial balance: all eight procedure arguments come from the screen or from fixed
    ''' values, and the result goes to Rpt_TrialBalance.rdlc. The entity lookup's display text
    ''' becomes the entity caption and the period caption is empty. Any exception ends the method
    ''' with nothing shown and nothing passed to the caller.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkJournal As CheckBox, ByRef chkRemoveZero As CheckBox)
        Dim dsReport As DataSet
        Try
            Dim prmGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            Dim prmToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim prmJournal As New SqlParameter("@bJournal", SqlDbType.Bit)
            Dim prmRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim prmDisposal As New SqlParameter("@Disposal", SqlDbType.Bit)

            Dim strReportTitle As String = "Trial Balance"
            Dim strReportPath As String = "Rpt_TrialBalance.rdlc"
            ' Every report in this class uses this same data source name, each with its own .rdlc
            ' file.
            Dim strDataSource As String = "DS_Temp_Rpt_QuanliyingSummary"

            prmGroup.Value = gCompanyCode
            ' Text given a column name returns that column of the lookup's selection; the Int
            ' parameter needs the entity code, not its description.
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmToPeriod.Value = cboToPeriod.Text("Fin_Period_Code")
            ' The level is fixed at 4 here and in the other non-ratio reports; only
            ' gf_ProcessReportRatio takes it from a level lookup. The parameter converts the
            ' string to Int.
            prmLevel.Value = "4"
            ' Journal and zero-removal follow the check boxes, while disposal is always off for
            ' this report.
            prmJournal.Value = chkJournal.Checked
            prmRemoveZero.Value = chkRemoveZero.Checked
            prmDisposal.Value = 0

            dsReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_TrialBalance", prmGroup, prmEntity, prmFromPeriod, prmToPeriod, prmLevel, prmJournal, prmRemoveZero, prmDisposal)
            ' Two extra string columns with no values are appended to the first table. Columns.Add
            ' throws if the result already has a column of either name, which would end the method
            ' without a report. The string-code overload below adds the same pair, so both produce
            ' the same table shape.
            dsReport.Tables(0).Columns.Add("RType")
            dsReport.Tables(0).Columns.Add("EntityHistoryCode")
            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsReport, strReportTitle, strDataSource, strReportPath, cboEntity.Text, ""))
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Level-aware entry point: a level whose ParameterID is 1 reuses the summary overload above,
    ''' and any other level runs the details procedure into Rpt_TrialBalance_Details.rdlc.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkJournal As CheckBox, ByRef chkRemoveZero As CheckBox,
                                ByRef cboLevel As DrateTix.FMerge_LookUp)
        Dim dsReport As DataSet
        Try
            ' Example: ParameterID 1 runs Finproc_Rpt_TrialBalance with the journal check box
            ' applied. ParameterID 2 runs Finproc_Rpt_TrialBalance_Details, which receives no
            ' journal flag, so chkJournal has no effect on that path. Exit Sub stops the details
            ' code from also running after the summary.
            If cboLevel.Text("ParameterID") = "1" Then
                gf_ProcessReport(MdiMain, Rpt_Container, cboFromPeriod, cboToPeriod, cboEntity, chkJournal, chkRemoveZero)
                Exit Sub
            End If

            Dim prmGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            Dim prmToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim prmRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)

            Dim strReportTitle As String = "Trial Balance Details"
            Dim strReportPath As String = "Rpt_TrialBalance_Details.rdlc"
            Dim strDataSource As String = "DS_Temp_Rpt_QuanliyingSummary"

            prmGroup.Value = gCompanyCode
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmToPeriod.Value = cboToPeriod.Text("Fin_Period_Code")
            prmLevel.Value = "4"
            prmRemoveZero.Value = chkRemoveZero.Checked

            ' Unlike the summary path, no RType or EntityHistoryCode columns are added to this
            ' result.
            dsReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_TrialBalance_Details", prmGroup, prmEntity, prmFromPeriod, prmToPeriod, prmLevel, prmRemoveZero)
            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsReport, strReportTitle, strDataSource, strReportPath, cboEntity.Text, ""))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Acquisition trial balance for one transaction picked in cboSelection. Both period arguments
    ''' come from the same Trx_Date, so the procedure gets a single period. The title is Trial
    ''' Balance followed by the selection's Description.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboSelection As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox)
        Dim dsReport As DataSet
        Try
            Dim prmGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            ' This procedure takes its entity argument as @EntityCode rather than @FinEntity.
            Dim prmEntity As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            Dim prmToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim prmTrxDate As New SqlParameter("@TrxDate", SqlDbType.NVarChar, 100)
            Dim prmPreAcqType As New SqlParameter("@PreAcqType", SqlDbType.NVarChar, 50)

            prmGroup.Value = gCompanyCode
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' From and to are both the period that clsExtended.gf_Period returns for Trx_Date.
            ' CDate parses the value with the current culture, so a value it cannot parse ends the
            ' method with nothing shown.
            prmFromPeriod.Value = clsExtended.gf_Period(CDate(cboSelection.Text("Trx_Date")))
            prmToPeriod.Value = clsExtended.gf_Period(CDate(cboSelection.Text("Trx_Date")))
            ' The date is sent as text in day, abbreviated month, four-digit year form, well
            ' inside the 100-character NVarChar size.
            prmTrxDate.Value = CDate(cboSelection.Text("Trx_Date")).ToString("dd MMM yyyy")
            prmPreAcqType.Value = cboSelection.Text("PreAcqType")

            dsReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Acquisition_TrialBalance", prmGroup, prmEntity, prmFromPeriod, prmToPeriod, prmTrxDate, prmPreAcqType)

            Dim strReportTitle = "Trial Balance " + cboSelection.Text("Description")
            Dim strReportPath As String = "Rpt_TrialBalance.rdlc"
            Dim strDataSource As String = "DS_Temp_Rpt_QuanliyingSummary"

            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsReport, strReportTitle, strDataSource, strReportPath, cboEntity.Text, ""))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Disposal trial balance for one transaction in cboSelection. Only the to-period is sent,
    ''' taken from Trx_Date, and the journal flag is always on regardless of any check box.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboSelection As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef bDisposal As Boolean)
        Dim dsReport As DataSet
        Try
            Dim strReportPath As String = "Rpt_TrialBalance_Disposal.rdlc"
            Dim strDataSource As String = "DS_Temp_Rpt_QuanliyingSummary"

            Dim prmGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim prmJournal As New SqlParameter("@bJournal", SqlDbType.Bit)
            Dim prmRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim prmSType As New SqlParameter("@sType", SqlDbType.Int)
            Dim prmDisposalType As New SqlParameter("@sDisposalType", SqlDbType.NVarChar, 50)
            Dim prmTrxDate As New SqlParameter("@TrxDate", SqlDbType.DateTime)
            Dim prmFromOther As New SqlParameter("@FromOther", SqlDbType.Bit)

            prmGroup.Value = gCompanyCode
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmToPeriod.Value = clsExtended.gf_Period(CDate(cboSelection.Text("Trx_Date")))
            prmLevel.Value = "4"
            prmJournal.Value = True
            prmRemoveZero.Value = chkRemoveZero.Checked

            Dim strTitle As String
            With cboSelection
                ' A DisposalType of exactly NewDisposal gives sType 1 and the Disposal title. Any
                ' other value, including empty, gives sType 2 and the Piecemeal title. The raw
                ' DisposalType text is also passed on as its own argument.
                If .Text("DisposalType") = "NewDisposal" Then
                    prmSType.Value = 1
                    strTitle = "Disposal Trial Balance"
                Else
                    prmSType.Value = 2
                    strTitle = "Piecemeal Disposal Trial Balance"
                End If
                prmDisposalType.Value = .Text("DisposalType")
                ' Here the date goes to the procedure as a DateTime, not as formatted text as in
                ' the acquisition report.
                prmTrxDate.Value = CDate(.Text("Trx_Date"))
            End With

            ' FromOther is always False when this report is run from here.
            prmFromOther.Value = False

            dsReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_TrialBalance_Disposal", prmGroup, prmEntity, prmToPeriod, prmLevel, prmJournal, prmRemoveZero,
                                                        prmSType, prmDisposalType, prmTrxDate, prmFromOther)
            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsReport, strTitle, strDataSource, strReportPath, cboEntity.Text, ""))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs Finproc_Initialize_TrialBalance and returns its DataSet without showing anything.
    ''' Journal and zero-removal are forced on and disposal off. It returns Nothing on any
    ''' exception, so callers have to test for Nothing before using the result.
    ''' </summary>
    Public Function gf_ProcessReport(ByVal cboFromPeriod As DrateTix.FMerge_LookUp, ByVal cboToPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp) As DataSet
        Dim dsReport As DataSet
        Try
            Dim prmGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            Dim prmToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim prmJournal As New SqlParameter("@bJournal", SqlDbType.Bit)
            Dim prmRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim prmDisposal As New SqlParameter("@Disposal", SqlDbType.Bit)

            prmGroup.Value = gCompanyCode
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmFromPeriod.Value = cboToPeriod.Text("Fin_Period_Code")
            prmToPeriod.Value = cboToPeriod.Text("Fin_Period_Code")
            prmLevel.Value = "4"
            prmJournal.Value = 1
            prmRemoveZero.Value = 1
            prmDisposal.Value = 0

            dsReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Initialize_TrialBalance", prmGroup, prmEntity, prmFromPeriod, prmToPeriod, prmLevel, prmJournal, prmRemoveZero, prmDisposal)
            Return dsReport
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' String-code version of the summary query: codes are passed as given, journal is on, zero
    ''' rows are kept and disposal is off. The same two empty columns are added as in the displayed
    ''' summary, so the returned table matches the one Rpt_TrialBalance.rdlc receives. The ByRef
    ''' strings are only read. It returns Nothing on failure.
    ''' </summary>
    Public Function gf_ProcessReport(ByRef cboFromPeriod As String, ByRef cboToPeriod As String, ByRef cboEntity As String) As DataSet
        Dim dsReport As DataSet
        Try
            Dim prmGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            Dim prmToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim prmJournal As New SqlParameter("@bJournal", SqlDbType.Bit)
            Dim prmRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim prmDisposal As New SqlParameter("@Disposal", SqlDbType.Bit)

            prmGroup.Value = gCompanyCode
            prmEntity.Value = cboEntity
            prmFromPeriod.Value = cboFromPeriod
            prmToPeriod.Value = cboToPeriod
            prmLevel.Value = "4"
            prmJournal.Value = True
            prmRemoveZero.Value = False
            prmDisposal.Value = 0

            dsReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_TrialBalance", prmGroup, prmEntity, prmFromPeriod, prmToPeriod, prmLevel, prmJournal, prmRemoveZero, prmDisposal)
            dsReport.Tables(0).Columns.Add("RType")
            dsReport.Tables(0).Columns.Add("EntityHistoryCode")
            Return dsReport
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Ratio report: picks the entity scope from the group and entity lookups and sends the level,
    ''' type, ratio and percentage options to Finproc_Rpt_Ratio. It builds a period caption from
    ''' intReportType. With bData False the report is shown and Nothing returned; with bData True
    ''' the DataSet is returned and nothing is shown. Any failure returns Nothing.
    ''' </summary>
    Public Function gf_ProcessReportRatio(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef intType As Integer, ByRef strTitle As String, ByRef blnAllEntity As Boolean, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox, Optional bData As Boolean = False, Optional intReportType As Integer = 0, Optional bPercentage As Boolean = False, Optional intRatioReport As Integer = 0) As DataSet
        Dim dsReport As DataSet
        Try
            Dim strPeriodDesc As String = ""
            Dim strEntity As String = ""

            Dim prmGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmGroupCode As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim prmEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            Dim prmToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim prmRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim prmType As New SqlParameter("@intType", SqlDbType.Int)
            Dim prmReportType As New SqlParameter("@ReportType", SqlDbType.Int)
            Dim prmPercentage As New SqlParameter("@Percentage", SqlDbType.Int)
            Dim prmRatio As New SqlParameter("@Fin_RatioReport", SqlDbType.Int)
            Dim prmAllEntity As New SqlParameter("@bAllEntity", SqlDbType.Bit)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)

            Dim strReportPath As String = "Rpt_Ratio.rdlc"
            Dim strDataSource As String = "DS_Temp_Rpt_QuanliyingSummary"
            ' strTitle is used unchanged; strEntity and strPeriodDesc become the report's two
            ' captions.
            Dim strReportTitle As String = strTitle

            prmGroup.Value = gCompanyCode
            ' The three scope checks run in order, and a later match overwrites an earlier one.
            ' Group chosen with blnAllEntity False: parent and entity are both the group code, and
            ' bAllEntity is 1.
            If cboGroup.Text.Trim <> "" And blnAllEntity = False Then
                prmGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                prmEntity.Value = prmGroupCode.Value
                strEntity = cboGroup.Text("Description")
                prmAllEntity.Value = 1
            End If

            ' Group chosen with blnAllEntity True: parent is 0, entity is the group code, and
            ' bAllEntity is still 1.
            If cboGroup.Text.Trim <> "" And blnAllEntity = True Then
                prmGroupCode.Value = 0
                prmEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                strEntity = cboGroup.Text("Description")
                prmAllEntity.Value = 1
            End If

            ' A chosen entity overrides either group case: parent 0, its own code, bAllEntity 0,
            ' and its description as caption. If neither lookup has text, these four parameters
            ' keep no value and the entity caption stays empty.
            If cboEntity.Text.Trim <> "" Then
                prmGroupCode.Value = 0
                prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                strEntity = cboEntity.Text("Description")
                prmAllEntity.Value = 0
            End If

            prmFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmToPeriod.Value = cboToPeriod.Text("Fin_Period_Code")
            prmRemoveZero.Value = chkRemoveZero.Checked
            prmType.Value = intType
            prmReportType.Value = intReportType
            prmPercentage.Value = bPercentage
            prmRatio.Value = intRatioReport
            ' Unlike the other reports, the level here comes from the level lookup's ParameterID
            ' instead of the fixed 4.
            prmLevel.Value = cboLevel.Text("ParameterID")

            ' Caption by report type, with dates formatted dd MMM yyyy. Types 0 and 3 use the
            ' monthly label with the to-period's EndDate, 1 uses the quarterly label, and 2 the
            ' yearly label with the to-period's EndDate. Any other type leaves the caption empty.
            Select Case intReportType
                Case 0, 3
                    strPeriodDesc = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmToPeriod.Value, "EndDate")), "dd MMM yyyy")
                Case 1
                    Dim StrQuery As String
                    ' For quarterly reports the from lookup's displayed text serves as the quarter
                    ' code, matched within gCurrentYear and the current group. Sorting
                    ' FiscalPeriod descending puts the quarter's last period first, so row 0 gives
                    ' the quarter's closing EndDate.
                    StrQuery = " SELECT FiscalPeriod,M_Period.EndDate FROM M_Period WITH (NOLOCK)" _
                                + " INNER JOIN M_Year ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code " _
                                + " WHERE M_Year.FiscalYear=@FiscalYear " _
                                + " AND M_Period.Fin_Quater_Code=@QuaterCode" _
                                + " AND M_Period.GroupCode=@GroupCode" _
                                + " ORDER BY FiscalPeriod DESC "

                    Dim prmFiscalYear As New SqlParameter("@FiscalYear", SqlDbType.NVarChar, 50)
                    Dim prmQuaterCode As New SqlParameter("@QuaterCode", SqlDbType.NVarChar, 50)
                    Dim prmQueryGroup As New SqlParameter("@GroupCode", SqlDbType.Int)
                    prmFiscalYear.Value = gCurrentYear
                    prmQuaterCode.Value = cboFromPeriod.Text
                    prmQueryGroup.Value = gCompanyCode

                    Dim dsQuery As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, StrQuery, prmFiscalYear, prmQuaterCode, prmQueryGroup)
                    ' If no period matches, Rows(0) throws, and the method returns Nothing without
                    ' running the ratio procedure.
                    strPeriodDesc = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(dsQuery.Tables(0).Rows(0).Item("EndDate")), "dd MMM yyyy")
                Case 2
                    strPeriodDesc = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(prmToPeriod.Value, "EndDate")), "dd MMM yyyy")
            End Select

            dsReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Ratio", prmGroup, prmGroupCode, prmEntity, prmFromPeriod, prmToPeriod, prmRemoveZero, prmType, prmReportType, prmPercentage, prmRatio, prmAllEntity, prmLevel)
            If bData = False Then
                ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsReport, strReportTitle, strDataSource, strReportPath, strEntity, strPeriodDesc))
                Return Nothing
            End If
            Return dsReport
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Associates trial balance summary: the same inputs as the main summary without the journal
    ''' flag, sent to Finproc_Rpt_Associates_TrialBalance and shown through
    ''' Rpt_Associates_TrialBalance.rdlc. No extra columns are added.
    ''' </summary>
    Public Sub gf_ProcessAssociatesReport(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox)
        Dim dsReport As DataSet
        Try
            Dim prmGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            Dim prmToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim prmRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim prmDisposal As New SqlParameter("@Disposal", SqlDbType.Bit)

            Dim strReportTitle As String = "Associates Trial Balance"
            Dim strReportPath As String = "Rpt_Associates_TrialBalance.rdlc"
            Dim strDataSource As String = "DS_Temp_Rpt_QuanliyingSummary"

            prmGroup.Value = gCompanyCode
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmToPeriod.Value = cboToPeriod.Text("Fin_Period_Code")
            prmLevel.Value = "4"
            prmRemoveZero.Value = chkRemoveZero.Checked
            prmDisposal.Value = 0

            dsReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Associates_TrialBalance", prmGroup, prmEntity, prmFromPeriod, prmToPeriod, prmLevel, prmRemoveZero, prmDisposal)
            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsReport, strReportTitle, strDataSource, strReportPath, cboEntity.Text, ""))
        Catch ex As Exception

        End Try
    End Sub

    Public Sub gf_ProcessAssociatesReport(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox,
                                ByRef cboLevel As DrateTix.FMerge_LookUp)
        Dim dsReport As DataSet
        Try
            ' ParameterID 1 falls back to the associates summary above. Other levels run the
            ' associates details procedure, which receives no disposal flag.
            If cboLevel.Text("ParameterID") = "1" Then
                gf_ProcessAssociatesReport(MdiMain, Rpt_Container, cboFromPeriod, cboToPeriod, cboEntity, chkRemoveZero)
                Exit Sub
            End If

            Dim prmGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            Dim prmToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim prmRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)

            Dim strReportTitle As String = "Associates Trial Balance Details"
            Dim strReportPath As String = "Rpt_Associates_TrialBalance_Details.rdlc"
            Dim strDataSource As String = "DS_Temp_Rpt_QuanliyingSummary"

            prmGroup.Value = gCompanyCode
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmToPeriod.Value = cboToPeriod.Text("Fin_Period_Code")
            prmLevel.Value = "4"
            prmRemoveZero.Value = chkRemoveZero.Checked

            dsReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Associates_TrialBalance_Details", prmGroup, prmEntity, prmFromPeriod, prmToPeriod, prmLevel, prmRemoveZero)
            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsReport, strReportTitle, strDataSource, strReportPath, cboEntity.Text, ""))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Associates or JV report for one acquisition or disposal row in cboSelection. The selection
    ''' supplies the date, associate type and entity history code, and its Description completes the
    ''' title.
    ''' </summary>
    Public Sub gf_ProcessAssociatesAcqDispReport(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboSelection As DrateTix.FMerge_LookUp)
        Dim dsReport As DataSet
        Try
            Dim prmGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmTrxDate As New SqlParameter("@TrxDate", SqlDbType.NVarChar, 100)
            Dim prmAssociateType As New SqlParameter("@AssociateType", SqlDbType.NVarChar, 20)
            Dim prmEntityHisCode As New SqlParameter("@EntityHistoryCode", SqlDbType.Int)

            Dim strReportTitle = "Associates or JV Trial Balance - " + cboSelection.Text("Description")
            ' Every slash in the title becomes the word or; for example, a Description of
            ' Acquisition/Disposal gives Associates or JV Trial Balance - Acquisition or Disposal.
            strReportTitle = strReportTitle.Replace("/", " or ")
            Dim strReportPath As String = "Rpt_Associates_AcqDisp_TB.rdlc"
            Dim strDataSource As String = "DS_Temp_Rpt_QuanliyingSummary"

            prmGroup.Value = gCompanyCode
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' Trx_Date is passed exactly as the lookup gives it, without CDate or formatting,
            ' unlike the other transaction reports. EntityHistoryCode is converted to Int by its
            ' parameter.
            prmTrxDate.Value = cboSelection.Text("Trx_Date")
            prmAssociateType.Value = cboSelection.Text("AssociateType")
            prmEntityHisCode.Value = cboSelection.Text("EntityHistoryCode")

            dsReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Associates_AcqDisp_TrialBalance", prmGroup, prmEntity, prmTrxDate, prmAssociateType, prmEntityHisCode)
            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsReport, strReportTitle, strDataSource, strReportPath, cboEntity.Text, ""))
        Catch ex As Exception

        End Try
    End Sub

End Class
