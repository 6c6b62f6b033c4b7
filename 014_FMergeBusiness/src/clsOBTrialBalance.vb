' Produces opening trial balance reports for one entity of the current company. gf_IntializeForm
' points the entity lookup at the company's entities, gf_Validate requires an entity and a level,
' and the five-argument gf_ProcessReport uses the level lookup to choose between a summary report
' and a details report. Both reports derive a single period from clsWProcessOBTB's minimum year
' and run a stored procedure with that period as both bounds. They then pass the DataSet to the
' report viewer with the entity text as the title.
Imports DrateTix
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class clsOBTrialBalance
    Inherits clsData

    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Each instance holds its own; its pf_getMinYear feeds the period that both report paths
    ''' compute.
    ''' </summary>
    Dim gclsWProcessOBTB As New clsWProcessOBTB

#Region "CRUD method"

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

    Public Overloads Function gf_IntializeForm(ByRef cboEnntity As FMerge_LookUp) As Boolean
        Try
            With cboEnntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                ' Unlike the group lookup of the proof-of-NCI screen, this lists every entity of
                ' the company, with no IsGroup filter.
                .WhereClause = "WHERE Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Sub gf_ProcessReport( _
            ByRef MdiMain As Windows.Forms.Form, _
            ByRef Rpt_Container As MelbeTor.Rpt_Container, _
            ByRef cboEntity As FMerge_LookUp, _
            ByRef chkRemoveZero As Windows.Forms.CheckBox)
        Try
            Dim DS As DataSet
            Dim paraGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim paraEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paraFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            Dim paraToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim paraLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim paraJournal As New SqlParameter("@bJournal", SqlDbType.Bit)
            Dim paraRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim paraDisposal As New SqlParameter("@Disposal", SqlDbType.Bit)

            Dim strFinPeriodCode As String
            Dim strReportHeader As String
            Dim strPathJrmxReport As String
            Dim strDataSetName As String

            ' gf_retrieveMaxPeriod is given the year from pf_getMinYear. The returned code fills
            ' both the from and the to parameter, so the report spans exactly one period. The
            ' string is converted to Int when the command runs.
            strFinPeriodCode = gf_retrieveMaxPeriod(gclsWProcessOBTB.pf_getMinYear)
            strReportHeader = "Trial Balance"
            strPathJrmxReport = "Rpt_TrialBalance.rdlc"
            strDataSetName = "DS_Temp_Rpt_QuanliyingSummary"

            paraGroup.Value = gCompanyCode
            paraEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            paraFromPeriod.Value = strFinPeriodCode
            paraToPeriod.Value = strFinPeriodCode
            ' The level goes out as the string "4" and is converted to Int by the parameter.
            ' Journal is on, and Disposal 0 is sent as a false bit.
            paraLevel.Value = "4"
            paraJournal.Value = True
            paraRemoveZero.Value = chkRemoveZero.Checked
            paraDisposal.Value = 0

            DS = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                  "Finproc_Rpt_TrialBalance", _
                                                  paraGroup, paraEntity, paraFromPeriod, _
                                                  paraToPeriod, paraLevel, paraJournal, _
                                                  paraRemoveZero, paraDisposal)


            ' Two empty columns are added to the first table before rendering, so every row
            ' carries RType and EntityHistoryCode as DBNull. If the procedure already returned a
            ' column of either name, Add throws and the catch reports it.
            With DS.Tables(0)
                .Columns.Add("RType")
                .Columns.Add("EntityHistoryCode")
            End With

            ' This overload takes no leading Boolean or company name. The entity text is passed as
            ' the title argument, and no subtitle text is given.
            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, DS, strReportHeader, strDataSetName, strPathJrmxReport, cboEntity.Text, ""))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Callers can always use this overload. It adds cboLevel to the summary overload's arguments
    ''' and uses it only to pick the report.
    ''' </summary>
    Public Sub gf_ProcessReport( _
            ByRef MdiMain As Windows.Forms.Form, _
            ByRef Rpt_Container As MelbeTor.Rpt_Container, _
            ByRef cboEntity As FMerge_LookUp, _
            ByRef chkRemoveZero As Windows.Forms.CheckBox, _
            ByRef cboLevel As FMerge_LookUp)
        Try
            ' A level whose ParameterID is "1" runs the summary trial balance and returns. Any
            ' other level falls through to the details report below.
            If cboLevel.Text("ParameterID") = "1" Then
                gf_ProcessReport(MdiMain, Rpt_Container, cboEntity, chkRemoveZero)
                Exit Sub
            End If
            Dim DS As DataSet
            Dim paraGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim paraEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paraFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            Dim paraToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim paraLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim paraRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)

            Dim strFinPeriodCode As String
            Dim strReportHeader As String
            Dim strPathJrmxReport As String
            Dim strDataSetName As String

            ' Same period derivation as the summary report, but this procedure takes no journal or
            ' disposal flag and no columns are added to its result.
            strFinPeriodCode = gf_retrieveMaxPeriod(gclsWProcessOBTB.pf_getMinYear)
            strReportHeader = "Opening Trial Balance Details"
            strPathJrmxReport = "Rpt_TrialBalance_Details.rdlc"
            strDataSetName = "DS_Temp_Rpt_QuanliyingSummary"

            paraGroup.Value = gCompanyCode
            paraEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            paraFromPeriod.Value = strFinPeriodCode
            paraToPeriod.Value = strFinPeriodCode
            paraLevel.Value = "4"
            paraRemoveZero.Value = chkRemoveZero.Checked

            ' The details procedure gets six parameters; @bJournal and @Disposal are omitted,
            ' unlike the summary call.
            DS = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                  "Finproc_Rpt_TrialBalance_Details", _
                                                  paraGroup, paraEntity, paraFromPeriod, _
                                                  paraToPeriod, paraLevel, paraRemoveZero)

            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, DS, strReportHeader, strDataSetName, strPathJrmxReport, cboEntity.Text, ""))

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Clear removes marks from an earlier attempt. Entity is checked before level and validation
    ''' stops at the first empty control, so only one error shows at a time.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidEntity"))
                gf_Validate = False
                Exit Function
            End If

            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, resourcesError.GetString("InvalidLevel"))
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Function

End Class
