' Configures lookup combo boxes for the data extract and export template setup screen and checks
' the current user group's rights on that screen. Each lookup gets the shared connection string
' and a query on M_SystemParameter filtered by one ParameterType and ordered by ParameterID. The
' data format lookup depends on the data source lookup: the selected source's ParameterID picks a
' fixed list of format IDs that narrows the query, so a source should be chosen before the format
' lookup is set up. Exceptions go to the shared error handler and are not rethrown.
Option Explicit On

Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports DrateTix.FMerge_LookUp

Public Class clsDataExtractExportTemptSetupCommon
    Inherits FMergeBusiness.clsData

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
    ''' Points the report group entity lookup at the parameter rows of type
    ''' DataExtractExportRptGrpEntity, using ParameterID as both key and code.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboRptGrpEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboRptGrpEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, ParameterID AS Code, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'DataExtractExportRptGrpEntity'"
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Same setup as the report group lookup, but for the budget or actual choice, drawn from
    ''' parameter type DataExtractExportBudgetJrActual.
    ''' </summary>
    Public Function gf_IntializeCboBudgetJrActual(ByRef cboBudgetJrActual As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboBudgetJrActual
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, ParameterID AS Code, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'DataExtractExportBudgetJrActual'"
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Overloads Function gf_IntializeForm(ByRef cboDataSource As DrateTix.FMerge_LookUp, ByRef cboDataFormat As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Reads the ParameterID column of the source lookup's current selection, which decides
            ' which formats may be offered.
            Dim strDataSource As String = cboDataSource.Text("ParameterID")
            Dim strDataFormatID As String = ""

            ' Each known source code maps to a quoted, comma-separated list that is spliced into
            ' the SQL IN clause; for example, source "130" gives "'1420', '1430'", so the filter
            ' becomes ParameterID IN ('1420', '1430').
            Select Case strDataSource
                Case "100"
                    strDataFormatID = "'1120', '1160', '1220', '1225', '1228', '1250', '1255', '1259', '1270', '1276', '1278'"
                Case "120"
                    strDataFormatID = "'1130', '1170', '1320', '1330', '1360'"
                Case "130"
                    strDataFormatID = "'1420', '1430'"
                Case "150"
                    strDataFormatID = "'1140', '1180', '1520', '1525', '1528', '1550', '1555', '1559'"
                Case "170"
                    strDataFormatID = "'1760', '1770', '1780'"
                Case "300"
                    strDataFormatID = "'3100', '3160', '3230', '3250', '3270', '3320', '3350', '3380'"
                Case "200"
                    strDataFormatID = "'2120', '2160', '2220', '2225', '2228', '2250', '2255', '2259', '2270', '2276', '2278'"
                Case "220"
                    strDataFormatID = "'2130', '2170', '2320', '2330', '2360'"
                Case "400"
                    strDataFormatID = "'4100', '4220', '4250', '4260', '4315', '4335', '4365', '4430', '4460', '4480', '4525', '4545', '4575', '4620', '4650', '4680', '4715', '4765', '4785'"
                Case "500"
                    strDataFormatID = "'5200', '5500', '5620', '5630', '5700', '5800'"
                Case "600"
                    strDataFormatID = "'6120', '6130', '6250', '6280'"
                ' An unlisted source still produces a single quoted literal, so the IN clause is
                ' never empty, which SQL would reject.
                Case Else
                    strDataFormatID = "''"
            End Select

            With cboDataFormat
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, ParameterID AS Code, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'DataExtractExportDataFormat' AND ParameterID IN (" & strDataFormatID & ")"
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' blnIsSave selects the save check; otherwise the delete check runs, both against the form key
    ''' DataExtractExpSetup and the current user group. The ByRef argument is only read.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("DataExtractExpSetup", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("DataExtractExpSetup", clsData.UserGroupId)
            End If
        Catch ex As Exception
            ' Any exception during the check denies the action by returning False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the process right for batch runs on the same form key; an exception also returns
    ''' False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("DataExtractExpSetup", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
End Class
