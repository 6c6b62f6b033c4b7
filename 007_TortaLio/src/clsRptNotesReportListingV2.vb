' Drives the report screen for the notes comment listing over a range of periods, for a group of
' entities or a single entity. The public gf_IntializeForm configures the group and entity
' lookups, then fills the from and to period lookups through a private overload that also labels
' them with the year type. gf_Validate checks both periods and that a group or an entity is
' chosen. gf_ProcessReport then builds stored procedure parameters from the same lookups and
' passes the returned dataset straight to the report viewer.
Imports FMergeBusiness.clsMenu
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsReferences
Imports FMergeBusiness.clsGlobalData
Imports FMergeBusiness.clsError
Imports MelbeTor
Imports FMergeBusiness
Imports System.Data
Imports System.Data.SqlClient

Public Class clsRptNotesReportListingV2
    Inherits clsData
    ''' <summary>
    ''' Report helper used by gf_ProcessReport to render the listing.
    ''' </summary>
    Private gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Year type captured at initialisation from clsData.strTransactionYearType. The period labels
    ''' read it, and so does the single-lookup overload when choosing a default.
    ''' </summary>
    Public pgTransactionYearType As String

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

    ''' <summary>
    ''' The group lookup joins entity main with its details and keeps only IsGroup rows of
    ''' clsData.intGroupId. The entity lookup lists every entity of that group, and both return
    ''' Description. pgTransactionYearType is assigned before anything else because the private
    ''' overload called for each period reads it for its label.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef lblFromPeriod As Label, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef lblToPeriod As Label, ByRef cboToPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            pgTransactionYearType = clsData.strTransactionYearType
            With cboGroup
                .ConnectionString = strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description  FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "Where M_Entity_Main.Group_Code='" & clsData.intGroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With
            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) "
                .WhereClause = "Where Group_Code='" & clsData.intGroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            ' Both calls bind to the private two-argument overload, so the from and to lookups get
            ' the same period list and the same label text.
            gf_IntializeForm(lblFromPeriod, cboFromPeriod)
            gf_IntializeForm(lblToPeriod, cboToPeriod)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills one period lookup and labels it with pgTransactionYearType. It depends on that field
    ''' already being set by the public overload.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef lblPeriod As Label, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Presets a period lookup to the first entry when the year type is "Quarter" or "Period". The
    ''' text becomes "1" and ReturnID is asked to resolve it against the lookup's return column. Any
    ''' other year type, including one never assigned, leaves the lookup untouched.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboFromPeriod
                If pgTransactionYearType = "Quarter" Then
                    .Text = "1"
                    .ReturnID(.Text, .ReturnValue)
                ElseIf pgTransactionYearType = "Period" Then
                    .Text = "1"
                    .ReturnID(.Text, .ReturnValue)
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks the from period, then the to period, then group and entity together, flagging only
    ''' the first failing control. Example: from filled and to blank puts the icon on cboToPeriod,
    ''' returns False and skips the group check. An exception also yields False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, (clsError.resourcesError.GetString("InvalidPeriod")))
                gf_Validate = False
                Exit Function
            End If

            If cboToPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboToPeriod, (clsError.resourcesError.GetString("InvalidPeriod")))
                gf_Validate = False
                Exit Function
            End If

            If cboGroup.Text.Trim = "" AndAlso cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, (clsError.resourcesError.GetString("InvalidGroup")))
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Builds the parameters from the lookups and runs the listing procedure. Unlike the cell error
    ''' screen, there is no table or row check here: whatever dataset comes back is handed to the
    ''' viewer with an empty filter.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        'declaration
        Try
            Dim rptDataSet As DataSet
            Dim paraGroupCode As SqlParameter
            Dim paraEntityCode As SqlParameter
            Dim paraGroupOnly As SqlParameter
            Dim paraFromPeriodCode As SqlParameter
            Dim paraToPeriodCode As SqlParameter
            Dim rptTitle As String
            Dim rptFilter As String = ""
            Dim strReportDS As String
            Dim strDataSetName As String
            Dim strHeaderPrinting As String

            'See Whether the printout is by Grouped or By Single Entity
            rptTitle = "Notes to the Financial Comment Listing"
            strReportDS = "Rpt_Notes_Comment_ListingV2.rdlc"
            strDataSetName = "DS_Temp_Rpt_QuanliyingSummary"

            paraGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paraEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            paraFromPeriodCode = New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            paraToPeriodCode = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paraGroupOnly = New SqlParameter("@bGroupOnly", SqlDbType.Bit)

            paraGroupCode.Value = intGroupId
            ' A blank group code falls back to the entity's code with @bGroupOnly True. Otherwise
            ' the group's code is sent with @bGroupOnly False. The header text follows the same
            ' choice.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paraEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                paraGroupOnly.Value = True
                strHeaderPrinting = cboEntity.Text
            Else
                paraEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paraGroupOnly.Value = False
                strHeaderPrinting = cboGroup.Text
            End If
            ' Both period bounds come from the Fin_Period_Code column of their lookups and are
            ' sent as separate integer parameters.
            paraFromPeriodCode.Value = cboFromPeriod.Text("Fin_Period_Code")
            paraToPeriodCode.Value = cboToPeriod.Text("Fin_Period_Code")

            rptDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_NotesReport_ListingV2", _
                paraGroupCode, paraEntityCode, paraFromPeriodCode, paraToPeriodCode, paraGroupOnly)
            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, rptDataSet, rptTitle, strDataSetName, strReportDS, strHeaderPrinting, rptFilter))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
End Class
