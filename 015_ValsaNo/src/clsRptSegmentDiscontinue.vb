' Drives a segment discontinue report screen: it fills the entity, period and level lookups,
' checks that the user has picked values, then runs a stored procedure and hands the resulting
' DataSet to a report viewer. The form's controls are passed in by reference, and the class keeps
' only the year type and its helper objects. gf_IntializeForm must run first, because it sets
' pgTransactionYearType, which later becomes the period caption of the report. gf_Validate should
' come before gf_ProcessReport, since gf_ProcessReport reads the lookup values without checking
' them.
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports MelbeTor
Imports DrateTix
Public Class clsRptSegmentDiscontinue
    Inherits clsData
    Private gclsError As New clsError
    ''' <summary>
    ''' Financial year type copied from clsData during initialization, used for both period labels
    ''' and the report subtitle; it is Nothing until gf_IntializeForm has run.
    ''' </summary>
    Public pgTransactionYearType As String
    Private gclsReport As New MelbeTor.clsReportView


    ''' <summary>
    ''' These parameterless overrides have no body, so each returns its type's default (False or
    ''' Nothing); the real work is in the overloads below that take the form's controls.
    ''' </summary>
    Public Overloads Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overloads Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overloads Overrides Function gf_RetrieveRecord() As System.Data.DataSet
    End Function

    Public Overloads Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overloads Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' Returns True unless a step throws, in which case the error handler is called and False is
    ''' returned.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                               ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Label, _
                                               ByRef cboToPeriod As DrateTix.FMerge_LookUp, ByRef lblToPeriod As Label, _
                                               ByRef cboLevel As DrateTix.FMerge_LookUp) As Boolean
        Try
            'khai tao gia tri ban dau
            gf_IntializeForm = True
            'Lay thong tin financial year type
            pgTransactionYearType = clsData.TransactionYearType
            'Lay thong tin von chu
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description " & _
                                "FROM M_Entity_Main WITH (NOLOCK) "
                ' The entity list is limited to the current group by putting clsData.GroupId
                ' straight into the WHERE text.
                .WhereClause = "Where Group_Code='" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Description"
                ' Description is what the lookup shows; gf_ProcessReport still gets the entity
                ' code by indexing Text with "Fin_Entity_Main_Code".
                .ReturnValue = "Description"
            End With

            'Lay thong tin tu period
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType
            'lay thong tin period to
            clsExtended.gf_retrieveLookUpPeriod(cboToPeriod, "")
            lblToPeriod.Text = pgTransactionYearType

            'Lay thong tin report level
            If Not cboLevel Is Nothing Then
                With cboLevel
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT ParameterType, ParameterID, Description " & _
                                "FROM M_SystemParameter WITH (NOLOCK) "
                    .WhereClause = "Where ParameterType='Level'"
                    .ReturnValue = "ParameterID"
                End With
                ' Preselects level 4; VB converts the integer to the string "4".
                cboLevel.Text = 4
            End If

        Catch ex As Exception
            gf_IntializeForm = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Sub gf_ProcessReport(ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, _
                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                ByRef cboToPeriod As DrateTix.FMerge_LookUp, _
                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                 ByRef cboLevel As DrateTix.FMerge_LookUp, _
                 ByRef chkRemoveZero As System.Windows.Forms.CheckBox, _
                 ByRef chkShowAcc As System.Windows.Forms.CheckBox, _
                 ByRef rdIndustries As System.Windows.Forms.RadioButton, _
                 ByRef rdLocation As System.Windows.Forms.RadioButton, _
                 ByRef rdAssets As System.Windows.Forms.RadioButton, _
                 ByRef frmParentForm As Form)
        Try
            Dim Para_GroupID As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paraYearType As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim paraFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            Dim paraToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim paraLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim paraRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim paraShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim paraCashFlow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim paraSegmentType As New SqlParameter("@SegmentType", SqlDbType.NVarChar)

            ' strEntity and the rdlc and data source names are passed to the viewer together with
            ' the DataSet.
            Dim strRdlcFile, strDataSource, strEntity, strReportName As String

            strRdlcFile = "Rpt_SegmentDiscontinue.rdlc"
            strDataSource = "DS_Temp_Rpt_QuanliyingSummary"

            Para_GroupID.Value = intGroupId
            strReportName = "Segment Discontinue Report"
            strEntity = cboEntity.Text
            ' Despite its name, paraYearType carries @EntityCode, filled from the code column of
            ' the chosen entity.
            paraYearType.Value = cboEntity.Text("Fin_Entity_Main_Code")
            paraToPeriod.Value = cboToPeriod.Text("Fin_Period_Code")
            paraFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paraLevel.Value = cboLevel.Text("ParameterID")
            paraRemoveZero.Value = chkRemoveZero.Checked
            ' The cash flow flag is always sent as False from this screen.
            paraCashFlow.Value = False
            paraShowAcc.Value = chkShowAcc.Checked
            ' Industries gives "BizSeg" and Location gives "CustLoc"; every other case, including
            ' no button checked, falls to "AssetsLoc", so rdAssets itself is never read.
            If rdIndustries.Checked Then
                paraSegmentType.Value = "BizSeg"
            ElseIf rdLocation.Checked Then
                paraSegmentType.Value = "CustLoc"
            Else
                paraSegmentType.Value = "AssetsLoc"
            End If


            ' All nine parameters are sent in one array to Finproc_Rpt_SegmentDiscountinue, and
            ' the returned DataSet goes straight to the report.
            Dim ds As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                            "Finproc_Rpt_SegmentDiscountinue", _
                            New SqlParameter() {Para_GroupID, paraYearType, paraFromPeriod, paraToPeriod, _
                        paraLevel, paraRemoveZero, paraCashFlow, paraShowAcc, paraSegmentType})
            gclsReport.frmParentForm = frmParentForm
            ' The subtitle joins the year type and the to-period text with a space, so "FY" and
            ' "P12" give "FY P12".
            clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, strReportName, strDataSource, strRdlcFile, strEntity, _
                                        pgTransactionYearType & " " & cboToPeriod.Text))

        Catch ex As Exception
            ' Any failure, whether in the query or the viewer, is passed to the error handler and
            ' no report form is shown.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order (from period, to period, entity, level) and stop at the first
    ''' blank one, so only one error mark is shown at a time.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                                    ByRef cboToPeriod As DrateTix.FMerge_LookUp, _
                                                    ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                    ByRef cboLevel As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Clears marks left by an earlier run, so that a control that has since been fixed no
            ' longer shows an error.
            ErrorProvider.Clear()
            gf_Validate = True
            If (cboFromPeriod.Text.Trim = "") Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            If (cboToPeriod.Text.Trim = "") Then
                ErrorProvider.SetError(cboToPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            If (cboEntity.Text.Trim = "") Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidEntity"))
                gf_Validate = False
                Exit Function
            End If

            If Not cboLevel Is Nothing Then
                If (cboLevel.Text.Trim = "") Then
                    ErrorProvider.SetError(cboLevel, clsError.resourcesError.GetString("InvalidLevel"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
        
        Catch ex As Exception
            ' An exception during the checks returns False without setting any message on the
            ' ErrorProvider.
            gf_Validate = False
        End Try
    End Function

End Class
