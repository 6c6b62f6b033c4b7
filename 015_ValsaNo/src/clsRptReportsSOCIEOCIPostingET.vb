' Produces the SOCIE report that tracks OCI posting errors for one period, for either a group or a
' single entity. gf_IntializeForm sets up the group, entity and period lookups, and the
' gf_Validate overload requires a period plus a group or an entity. gf_ProcessReport then calls
' Finproc_Rpt_SOCIE_OCIPostingErrorTrack. It shows the report only when rows come back and
' otherwise reports that no error was found. The heading always uses the monthly label with the
' period's end date.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports FMergeBusiness
Imports MelbeTor

Public Class clsRptReportsSOCIEOCIPostingET
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Same roles as in the other SOCIE report: a report runner, a year-type caption, and helpers
    ''' for the default group and the period end date.
    ''' </summary>
    Private gclsReport As New clsReportView
    Public pgTransactionYearType As String
    Private pclsEntity As New clsEntity
    Private pclsPeriod As New clsPeriod

#Region "Other Functions"

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
#End Region

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet


    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean

    End Function
    ''' <summary>
    ''' Sets up the same group, entity and period lookups as the main SOCIE report, without any
    ''' level or detail choices. Failures go to the error handler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEnntity As DrateTix.FMerge_LookUp, _
                                 ByRef lblFromPeriod As Label) As Boolean
        Try
            pgTransactionYearType = clsData.TransactionYearType
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description  FROM M_Entity_Main WITH (NOLOCK)" & _
                            " INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "WHERE M_Entity_Main.Group_Code='" & clsData.GroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With
            With cboEnntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "WHERE Group_Code='" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
            'Get Default
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType

            pclsEntity.DefaultGroup(cboGroup)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Builds five parameters, runs the tracking procedure and shows the report only if data comes
    ''' back. The ErrorProvider is only cleared here; nothing is marked on it.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef Rpt_Container As Rpt_Container, _
                              ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                               ByRef cboGroup As DrateTix.FMerge_LookUp, _
                               ByRef cboEntity As DrateTix.FMerge_LookUp)
        Try
            ErrorProvider.Clear()
            Dim strAccountType As String

            'Declare Sql Parameter
            Dim RptTemp As String = ""

            ' @GroupCode is the current group id; @FinEntity holds either the selected group's
            ' code or the entity's code.
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmFinParent As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim prmIsSubGroup As New SqlParameter("@IsSubGroup", SqlDbType.Bit)
            Dim prmEntityCode As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmFromPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)

            Dim RptTitle As String
            Dim RptFileName As String
            Dim DsName As String


            RptTitle = "SOCIE - OCI Posting Error Tracking"
            RptFileName = "Rpt_SOCIE_OCIPostingErrorTrack.rdlc"
            DsName = "DS_Temp_Rpt_QuanliyingSummary"

            prmGroupCode.Value = clsData.GroupId
            prmFinParent.Value = Nothing

            ' Filled group text means the group is tracked (@IsSubGroup True); otherwise the
            ' entity's code is used with @IsSubGroup False.
            If cboGroup.Text.Trim() <> "" Then
                prmIsSubGroup.Value = True
                prmEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")

            Else
                prmIsSubGroup.Value = False
                prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            prmFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")


            ' The account heading checks the group's code rather than its text, so it follows the
            ' same choice as the branch above whenever the two agree.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                strAccountType = cboEntity.Text
            Else
                strAccountType = cboGroup.Text
            End If


            ' Whatever the period, the heading uses the monthly label and the selected period's
            ' EndDate.
            RptTemp = clsError.resourcesError.GetString("PLReportMonthly") & " " & (Format(CDate(pclsPeriod.gf_RetrieveRecord(prmFromPeriod.Value, "EndDate")), "dd MMM yyyy"))

            Dim ds As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_SOCIE_OCIPostingErrorTrack", prmGroupCode, prmFinParent, prmIsSubGroup, prmEntityCode, prmFromPeriod)
            'Show Report

            If ds.Tables.Count > 0 Then
                ' An empty first table gives an exclamation message instead of a report. If no
                ' table is returned at all, nothing is shown.
                If ds.Tables(0).Rows.Count > 0 Then
                    clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, ds, RptTitle, DsName, RptFileName, strAccountType, RptTemp))
                Else
                    gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Returns False, with a mark on the first failing control, when the period is blank or when
    ''' both group and entity are blank.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                 ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                 ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                 ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            If cboFromPeriod.Text.Trim() = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            ' Only one of group or entity is needed. When both are missing, the error is always
            ' placed on the group lookup.
            If cboGroup.Text.Trim() = "" Then
                If cboEntity.Text.Trim() = "" Then
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                    Return False
                End If
            End If

        Catch ex As Exception
        End Try

    End Function


End Class
