' Drives the DCF error tracking report screen, which lists items missing a DCF category for the
' chosen period and group or entity. gf_Validate checks that a period and a group or entity are
' selected, and that the current group has DCF categories. gf_ProcessReport then turns the same
' selections into parameters for Finproc_Rpt_DCF_ErrorTrack. The viewer opens only when the
' procedure returns rows; otherwise a no-record message is attached to the group or entity lookup
' through the ErrorProvider the caller passes in.
Imports FMergeBusiness
Imports FMergeBusiness.clsDAO
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports MelbeTor
Public Class clsRptDCFErrorTrack
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Renders the dataset into the report container, but only when gf_ProcessReport finds rows.
    ''' </summary>
    Private gclsReport As New clsReportView

#Region " Override Business class "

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
#End Region

#Region " Screen  - Rpt_DCF_Category_Template "

    ''' <summary>
    ''' Runs the checks in order and stops at the first failure, leaving at most one error mark. Any
    ''' exception also returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean

        Dim ds As System.Data.DataSet
        Dim strSQL As String

        Try
            ' Initialise Error Provider
            ErrorProvider.Clear()

            ' Initialise Return Value
            gf_Validate = True

            ' Initialise Dataset
            ds = New System.Data.DataSet

            ' Check whether 'Valid Consolidation Period' does not exist
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidCFPeriod"))
                gf_Validate = False
                Exit Function
            End If

            ' Check whether 'Valid Consolidation Group' does not exist
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                ' Only one of group or entity is needed to pass. The mark goes on the group lookup
                ' when both are empty.
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidCFGroup"))
                gf_Validate = False
                Exit Function
            End If

            'Check DCF Category
            strSQL = "SELECT * FROM M_DCF_Category_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & clsData.GroupId & "'"
            ' Refuses the report when the current GroupId has no DCF categories at all, whether
            ' the query returns no table or an empty one. In that case it shows the
            ' InvNoDCFCategoryCreate warning instead of marking a control.
            ds = clsConnection.gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("InvNoDCFCategoryCreate", , MessageBoxIcon.Warning)
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                Else
                    gclsError.gf_ErrorHandler("InvNoDCFCategoryCreate", , MessageBoxIcon.Warning)
                    gf_Validate = False
                    Exit Function
                End If

            End With

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Takes the ErrorProvider because an empty result is reported on a control, not in a message
    ''' box. The lookups must already have passed gf_Validate, since their Text columns are read
    ''' here without checks.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef Rpt_Container As Rpt_Container, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp)
        Dim ds As System.Data.DataSet
        Dim spGroup As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
        Dim spEntity As New SqlClient.SqlParameter("@EntityID", SqlDbType.Int)
        Dim spGroupOnly As New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
        Dim spFinToPeriod As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
        Dim strReportName As String
        Dim strRptFile As String
        Dim strDatasetName As String
        Dim strSPName As String
        Dim strTitle As String
        Dim strEntity As String
        Dim strSubTitle As String

        Try
            strSubTitle = ""
            strSPName = "Finproc_Rpt_DCF_ErrorTrack"
            strTitle = ""

            With spGroup
                .SqlDbType = SqlDbType.Int
                .Value = clsData.GroupId
            End With

            ' A group selection takes precedence. Its Fin_Entity_Main_Code is sent with bGroupOnly
            ' True and its text labels the report. With no group code, the entity's code is sent
            ' with bGroupOnly False.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                With spEntity
                    .SqlDbType = SqlDbType.Int
                    .Value = cboEntity.Text("Fin_Entity_Main_Code")
                End With
                With spGroupOnly
                    .SqlDbType = SqlDbType.Bit
                    .Value = False
                End With
                strEntity = cboEntity.Text
            Else
                With spEntity
                    .SqlDbType = SqlDbType.Int
                    .Value = cboGroup.Text("Fin_Entity_Main_Code")
                End With
                With spGroupOnly
                    .SqlDbType = SqlDbType.Bit
                    .Value = True
                End With
                strEntity = cboGroup.Text
            End If

            With spFinToPeriod
                .SqlDbType = SqlDbType.Int
                .Value = cboFromPeriod.Text("Fin_Period_Code")
            End With

            ' The subtitle is fixed text; unlike the category formula report, no period end date
            ' is looked up.
            strSubTitle = "Missing DCF Category"

            'Prepare Datasource 
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPName, _
                                                                spGroup, spEntity, spGroupOnly, spFinToPeriod)

            'Get Data source Name 
            strDatasetName = "DS_Temp_Rpt_QuanliyingSummary"

            'Get Report Name 
            strReportName = "DCF Error Tracking Report"

            'Get file name
            strRptFile = "Rpt_DCF_ErrorTrack.rdlc"

            ' Example: a period with no tracked errors for the chosen group returns an empty first
            ' table, so nothing opens and the group lookup gets rptGroupNoRecord. The same
            ' selection made through an entity marks the entity lookup with rptEntityNoRecord
            ' instead. This branch uses the same group-code test as the parameter setup, so the
            ' mark lands on whichever control supplied the code.
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, strReportName, strDatasetName, strRptFile, strEntity, strSubTitle))
                        Else
                            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("rptEntityNoRecord"))
                            Else
                                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("rptGroupNoRecord"))
                            End If
                        End If
                    End With
                Else
                    ' A result with no tables at all is handled the same way as an empty table.
                    If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("rptEntityNoRecord"))
                    Else
                        ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("rptGroupNoRecord"))
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
#End Region

End Class
