' Prepares and runs the Proof of Associate or JV - Equity report for the current company. The
' overload of gf_IntializeForm that takes the period, entity, group and level lookups binds each
' of them to its query and copies gTransactionYearType into pgTransactionYearType. The
' two-parameter overload rebinds the entity lookup whenever the group checkbox changes.
' gf_Validate checks the selections, and gf_ProcessReport turns them into stored procedure
' parameters and passes the returned data to the report viewer. pgTransactionYearType is filled by
' that first overload, so it must run before gf_ProcessReport for the period caption to start with
' the year type.
#Region "Imports"
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Data
Imports System.Windows.Forms.Application
#End Region


Public Class clsProofOfAssociate
    Inherits clsData

    '---------------------------------------------------------------------------------------------------
    ' Description:  Variable Declaration
    ' Date       :  11 Aug 2008
    '---------------------------------------------------------------------------------------------------
#Region "Variables"
    ''' <summary>
    ''' Report viewer helper owned by this instance; gf_ProcessReport uses it to build the report
    ''' form that clsData.ShowForm then displays.
    ''' </summary>
    Private gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Year type text shown in lblFromPeriod and placed in front of the period text in the report
    ''' caption; it is Nothing until the lookup-binding overload of gf_IntializeForm runs.
    ''' </summary>
    Public pgTransactionYearType As String
#End Region
#Region "Function/Sub Routine List"
    '---------------------------------------------------------------------------------------------------
    ' Description:  List Of All Subroutine & Function In This Class
    ' Date       :  11 Aug 2008
    '---------------------------------------------------------------------------------------------------
#Region "General Function"
    '---------------------------------------------------------------------------------------------------
    ' 1. Function Private 
    '---------------------------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------------------
    ' 2. Function Public 
    '---------------------------------------------------------------------------------------------------
    'Inherits From Class Cls Data
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function
    Public Overrides Function gf_SaveRecord() As Boolean
    End Function
    Public Overrides Function gf_RetrieveRecord() As DataSet
    End Function
    Public Overrides Function gf_Validate() As Boolean
    End Function
    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    ''' <summary>
    ''' Configures each lookup by setting its connection, query, filter, sort and return column.
    ''' Entity and group both list M_Entity_Main rows of the current company, and the group lookup
    ''' is narrowed to IsGroup rows.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboEnntity As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Windows.Forms.Label) As Boolean

        Try
            pgTransactionYearType = gTransactionYearType
            With cboEnntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"

                ' Single quotes in gCompanyCode are doubled so the code stays inside the quoted
                ' SQL literal; a code O'B is written as 'O''B'.
                .WhereClause = "WHERE Group_Code='" & Replace(gCompanyCode, "'", "''") & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            With cboGroup
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code,Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "WHERE Group_Code = '" & Replace(gCompanyCode, "'", "''") & "' AND IsGroup='True'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            ' The period lookup is filled by the shared clsExtended helper, and the label beside
            ' it shows the year type copied at the top of this method.
            Call clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType
            '---------------------------------------------------------------------------------------------------
            ' Level
            '--------------------------------------------------------------------------------------------------- 
            With cboLevel
                .ConnectionString = strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType='Report_Criteria'"
                .ReturnValue = "Description"
            End With
            ' Level returns Description, so its default is given by the text Summary;
            ' gf_ProcessReport still reads the ParameterID column of whichever row is selected.
            cboLevel.Text = "Summary"

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Rebinds only the entity lookup. When unchecked it lists every entity of the company by its
    ''' main description. When checked it lists only IsGroup entities and takes the description from
    ''' M_Entity_Details through the join on Fin_Entity_Main_Code.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef chkIsGroup As Windows.Forms.CheckBox, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean

        Try
            With cboEntity
                .ConnectionString = strConnection

                If chkIsGroup.Checked = False Then
                    .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                    .WhereClause = "WHERE Group_Code='" & Replace(gCompanyCode, "'", "''") & "'"
                    .OrderBy = "ORDER BY Description"
                Else
                    .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                                 " FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                                 " ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                    .WhereClause = "WHERE M_Entity_Main.Group_Code='" & Replace(gCompanyCode, "'", "''") & "' AND M_Entity_Main.IsGroup='True'"
                    .OrderBy = "ORDER BY M_Entity_Details.Description"
                End If
                .ReturnValue = "Description"
            End With

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Clears earlier markers, then checks period, entity and level, and also group when chkIsGroup
    ''' is unchecked, in that order. The first empty one gets the resource message on its control
    ''' and the method returns False, so each call shows at most one marker.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef chkIsGroup As CheckBox) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidEntity"))
                Return False
            End If
            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, resourcesError.GetString("InvalidLevel"))
                Return False
            End If

            ' Group is required only when unchecked, because in that case gf_ProcessReport uses
            ' the group name as the report subtitle.
            If chkIsGroup.Checked = False Then
                If cboGroup.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidGroup"))
                    Return False
                End If
            End If
            Return gf_Validate

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Maps the form's selections to eight stored procedure parameters, runs the procedure and
    ''' shows the report. The group checkbox decides only the layout file and the subtitle.
    ''' </summary>
    Overloads Sub gf_ProcessReport(ByRef MdiMain As Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                    ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                    ByRef chkRemoveZero As CheckBox, _
                                    ByRef chkShowDetail As CheckBox, _
                                    ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                    ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef chkIsGroup As CheckBox)
        Dim dsData As DataSet
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmFinParent As SqlClient.SqlParameter
        Dim prmEntityCode As SqlClient.SqlParameter
        Dim prmInvestingCompany As SqlClient.SqlParameter
        Dim prmPeriod As SqlClient.SqlParameter
        Dim prmLevel As SqlClient.SqlParameter
        Dim paramRemoveZero As SqlClient.SqlParameter
        Dim paramShowAcc As SqlClient.SqlParameter
        Dim strTableName, strReportName As String
        Dim strProcedure As String
        Dim strReportTitle As String
        Dim strSubTitleName As String

        Try
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmFinParent = New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            prmEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            prmInvestingCompany = New SqlClient.SqlParameter("@InvestingCompany", SqlDbType.Int)
            prmPeriod = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            prmLevel = New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowAcc = New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)

            strTableName = "DS_Temp_Rpt_QuanliyingSummary"
            strReportTitle = "Proof of Associate or JV - Equity"
            ' Checked gives the group layout with the entity name as subtitle; unchecked gives the
            ' standard layout with the group name. Both layouts read table
            ' DS_Temp_Rpt_QuanliyingSummary filled by the same procedure.
            If chkIsGroup.Checked = True Then
                strReportName = "Rpt_ProofOfAssociate_Group.rdlc"
                strSubTitleName = cboEntity.Text
            Else
                strReportName = "Rpt_ProofOfAssociate.rdlc"
                strSubTitleName = cboGroup.Text
            End If
            strProcedure = "Finproc_Rpt_ProofOfAssociate_Group"

            prmGroupCode.Value = gCompanyCode
            prmFinParent.Value = Nothing
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' With no group selected the investing company is sent as 0; otherwise the group's
            ' Fin_Entity_Main_Code is read from the lookup.
            If cboGroup.Text.Trim <> "" Then
                prmInvestingCompany.Value = cboGroup.Text("Fin_Entity_Main_Code")
            Else
                prmInvestingCompany.Value = 0
            End If
            ' Period and level go in as codes read from lookup columns, not as their displayed
            ' text.
            prmPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramShowAcc.Value = chkShowDetail.Checked

            dsData = gf_ExecuteStoredProcedureDataSet(Data.CommandType.StoredProcedure, strProcedure, prmGroupCode, prmFinParent, prmEntityCode, prmInvestingCompany, prmPeriod, prmLevel, paramRemoveZero, paramShowAcc)

            ' The period caption joins the year type and the period text with one space, so year
            ' type A and period P give "A P".
            clsData.ShowForm(Me.gclsReport.gf_ExecuteReport(True, Rpt_Container, dsData, strReportTitle, strTableName, strReportName, strSubTitleName, pgTransactionYearType & " " & cboFromPeriod.Text))

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region
#End Region



End Class
