' Drives the DCF category formula report screen. It sets up the type lookup and the
' transaction/category lookup, checks the screen's selections, then runs a stored procedure and
' passes the result to a report viewer. gf_DCFTranxCat must run after a type is chosen, because
' the query it sets on the second lookup depends on that type's ParameterID. gf_ProcessReport
' reads the same controls without checking them, so it relies on gf_Validate having returned True
' first. Exceptions are routed to gclsError rather than passed back to the caller.
Imports FMergeBusiness
Imports FMergeBusiness.clsDAO
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports MelbeTor

Public Class clsRptDCFCatFormula
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Renders the dataset returned by the stored procedure into the report container in
    ''' gf_ProcessReport.
    ''' </summary>
    Private gclsReport As New clsReportView
    ''' <summary>
    ''' Used only to look up the end date of the selected period, which goes into the report
    ''' subtitle.
    ''' </summary>
    Private pclsPeriod As New FMergeBusiness.clsPeriod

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

#Region " Screen  - Rpt_DCF_Category_Formula "

    ''' <summary>
    ''' Points the type lookup at system parameters whose ParameterType is DCFType, ordered by
    ''' ParameterID and showing their Description. Any setup failure goes to gclsError.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboType As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'DCFType'"
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"
                ' ParameterID "100" is also the value that gf_DCFTranxCat and gf_Validate test to
                ' choose the transaction-description branch over the category branch.
                .ReturnID("100", "ParameterID")
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the second lookup's query from the type currently chosen, so it has to run again
    ''' whenever cboType changes. Both branches alias their financial code column as Fin_Code, which
    ''' gf_ProcessReport reads whatever the type.
    ''' </summary>
    Public Sub gf_DCFTranxCat(ByRef cboType As DrateTix.FMerge_LookUp, ByRef cboDCFTranxCat As DrateTix.FMerge_LookUp)
        Dim strType As String
        strType = cboType.Text("ParameterID")
        With cboDCFTranxCat
            .ConnectionString = clsConnection.strConnection
            ' Example: a type whose ParameterID is "100" lists rows from M_DCF_TranxDesc. Any
            ' other ParameterID, including an empty one when no type is chosen, lists rows from
            ' M_DCF_Category_Main.
            If strType = "100" Then
                .SetQuerry = "SELECT Fin_DCF_TranxDesc_Code AS Fin_Code, Code, Description FROM M_DCF_TranxDesc WITH (NOLOCK)"
            Else
                .SetQuerry = "SELECT Fin_DCF_Category_Code AS Fin_Code, Code, Description FROM M_DCF_Category_Main WITH (NOLOCK)"
            End If
            ' Both tables are filtered to the GroupId inherited from clsData, which is written
            ' into the clause as a quoted literal.
            .WhereClause = "WHERE GroupCode='" & GroupId & "'"
            .OrderBy = "ORDER BY Code"
            .ReturnValue = "Description"
        End With
    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, so at most one control
    ''' shows an error mark. Returns True only when every field check passes and the current group
    ''' has at least one DCF category.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboType As DrateTix.FMerge_LookUp, ByRef chkShowAll As System.Windows.Forms.CheckBox, _
                                ByRef cboDCFTranxCat As DrateTix.FMerge_LookUp) As Boolean
        Dim ds As System.Data.DataSet
        Dim strSQL As String
        Dim strType As String
        Dim strErrorString As String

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
                ' A group or an entity alone is enough. The error mark goes on the group lookup
                ' only when both are blank.
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidCFGroup"))
                gf_Validate = False
                Exit Function
            End If

            'Check DCF Type
            If cboType.Text.Trim = "" Then
                ErrorProvider.SetError(cboType, clsError.resourcesError.GetString("SelectDCFType"))
                gf_Validate = False
                Exit Function
            End If

            'Check DCF Transaction Description / DCF Category
            If chkShowAll.Checked = False Then
                ' A specific transaction description or category is required only when Show All is
                ' unchecked. The message key follows the same ParameterID test used in
                ' gf_DCFTranxCat.
                If cboDCFTranxCat.Text.Trim = "" Then
                    strType = cboType.Text("ParameterID")
                    strErrorString = ""
                    If strType = "100" Then
                        strErrorString = "NoDCFTranxDesc"
                    Else
                        strErrorString = "NoDCFCategory"
                    End If
                    ErrorProvider.SetError(cboDCFTranxCat, clsError.resourcesError.GetString(strErrorString))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'Check DCF Category
            strSQL = "SELECT * FROM M_DCF_Category_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & clsData.GroupId & "'"
            ' This check does not depend on the screen selections. Even with every field filled,
            ' the report is refused when the current GroupId has no rows in M_DCF_Category_Main. A
            ' missing table and an empty table both raise the InvNoDCFCategoryCreate warning.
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
            ' Any exception during the checks or the query counts as a failed validation.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Maps the screen selections onto the seven parameters of Finproc_Rpt_DCF_CategoryFormula. It
    ''' then builds the subtitle from the period end date, runs the procedure and hands the dataset,
    ''' with the rdlc file name, to gclsReport for display.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef Rpt_Container As Rpt_Container, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboType As DrateTix.FMerge_LookUp, _
                                ByRef chkShowAll As System.Windows.Forms.CheckBox, _
                                ByRef cboDCFTranxCat As DrateTix.FMerge_LookUp)
        Dim ds As System.Data.DataSet
        Dim spGroup As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
        Dim spEntity As New SqlClient.SqlParameter("@EntityID", SqlDbType.Int)
        Dim spGroupOnly As New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
        Dim spFinToPeriod As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
        Dim spDCFType As New SqlClient.SqlParameter("@DCFType", SqlDbType.Int)
        Dim spbShowAll As New SqlClient.SqlParameter("@bShowAll", SqlDbType.Bit)
        Dim spFinCode As New SqlClient.SqlParameter("@Fin_Code", SqlDbType.Int)

        Dim strReportName As String
        Dim strRptFile As String
        Dim strDatasetName As String
        Dim strSPName As String
        Dim strTitle As String
        Dim strEntity As String
        Dim strSubTitle As String

        Try
            strSubTitle = ""
            strSPName = "Finproc_Rpt_DCF_CategoryFormula"
            strTitle = ""

            With spGroup
                .SqlDbType = SqlDbType.Int
                .Value = clsData.GroupId
            End With

            ' A group selection takes precedence over an entity. When the group lookup has a
            ' Fin_Entity_Main_Code, that code is sent with bGroupOnly True and the group's text
            ' labels the report. Otherwise the entity's code is sent with bGroupOnly False.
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

            With spDCFType
                .SqlDbType = SqlDbType.Int
                .Value = cboType.Text("ParameterID")
            End With

            With spbShowAll
                .SqlDbType = SqlDbType.Bit
                .Value = chkShowAll.Checked
            End With

            ' With Show All checked, Fin_Code is sent as 0 and the second lookup is not read.
            ' Otherwise that lookup's Fin_Code column supplies the value, so it must hold a
            ' selection.
            If spbShowAll.Value = True Then
                With spFinCode
                    .SqlDbType = SqlDbType.Int
                    .Value = 0
                End With
            Else
                With spFinCode
                    .SqlDbType = SqlDbType.Int
                    .Value = cboDCFTranxCat.Text("Fin_Code")
                End With
            End If

            'Retrieve header
            strSubTitle = clsError.resourcesError.GetString("BSReportTitle") & " " & _
                         Format(CDate(pclsPeriod.gf_RetrieveRecord(spFinToPeriod.Value, "EndDate")), "dd MMMM yyyy")

            'Prepare Datasource 
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPName, _
                                                                spGroup, spEntity, spGroupOnly, spFinToPeriod, spDCFType, _
                                                                spbShowAll, spFinCode)

            'Get Data source Name 
            strDatasetName = "DS_Temp_Rpt_QuanliyingSummary"

            'Get Report Name 
            strReportName = "DCF Category Formula Report"

            'Get file name
            strRptFile = "Rpt_DCF_Category_Formula.rdlc"

            ' The subtitle joins the BSReportTitle resource text with the period's EndDate,
            ' formatted as day, full month name and four-digit year. If CDate cannot convert the
            ' looked-up value, the exception lands in the catch below. The report opens even when
            ' the procedure returns no rows.
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, strReportName, strDatasetName, strRptFile, strEntity, strSubTitle))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
#End Region

End Class
