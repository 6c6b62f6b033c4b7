' Sets up the lookup boxes of a report-package screen for financial-statement batches. Each method
' points a lookup at the shared connection and gives it a query, a filter, a sort order and a
' display column, mostly limited to the current group from clsData. The first gf_IntializeForm
' overload copies the transaction and cash-flow period types into public fields, and later methods
' read them, so it has to run before the period-label overload and the option-type setup. The
' chosen option type decides which period list is loaded. Option, period and group or entity
' together then pick the matching cash-flow reconciliation working. A separate journal-by-account
' path finds the group's earliest fiscal year and works out the period type from the group
' profile.
Imports DrateTix
Imports System.Data.SqlClient
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FmergeReport.clsReportView
Partial Public Class clsRptPackageFSBatch
    Inherits clsData
    Private gclsReport As New MelbeTor.clsReportView
#Region "Global Variable Declaration"
    ''' <summary>
    ''' Holds the period type ("Year", "Quarter" or anything else treated as periods) shown on
    ''' period labels. It is filled from clsData by the three-lookup gf_IntializeForm and
    ''' overwritten by gf_IntializeCBOJrCOA from the group profile.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Cash-flow period type copied from clsData. It decides which option types are offered and how
    ''' the period list is labelled for options 1000 and 3000.
    ''' </summary>
    Public pCashFlowTransactionYearType As String
    ''' <summary>
    ''' Stays "0" until gf_IntializeCBOJrCOA finds a year for the group. After that it holds the
    ''' code of the year with the earliest start date.
    ''' </summary>
    Public sFirstYearCode As String = "0"
    Private pclsPeriod As New clsPeriod
    Private pclsRptPackageCommon As New clsRptPackageCommon
    Private pclsAutomationCOA As New clsAutomationCOA
#End Region
#Region "Required Implementations"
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
    ''' <summary>
    ''' Must run before the other setup methods, because it fills the two period-type fields they
    ''' read. The batch list shows batch names of the current group sorted alphabetically.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboBatch As FMerge_LookUp) As Boolean
        Try

            pgTransactionYearType = clsData.TransactionYearType
            pCashFlowTransactionYearType = clsData.CashFlowTransactionYearType

            ' Group and entity lookups are shared with other screens through
            ' gf_IntializeCBOGrpEntity, so their queries are kept in one place.
            gf_IntializeCBOGrpEntity(cboGroup, cboEntity)

            With cboBatch
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT BatchName AS Description " _
                & "FROM Rpt_Package_FS_Batch_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY BatchName"
                .ReturnValue = "Description"
                .AllowTextValidating = False
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    Public Function gf_IntializeCBOGrpEntity(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp) As Boolean
        Try
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                ' The group list joins main and detail tables to get the description and keeps
                ' only entities flagged IsGroup. The entity list below reads M_Entity_Main alone
                ' and includes every entity of the group.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description  FROM M_Entity_Main WITH (NOLOCK) " _
                & "INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' These two lookups filter on clsData.intGroupId, while the rest of the class uses
                ' clsData.GroupId.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & clsData.intGroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) "
                .WhereClause = "Where Group_Code='" & clsData.intGroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' The label shows pgTransactionYearType, so it stays blank unless the three-lookup overload or
    ''' gf_IntializeCBOJrCOA has already set that field.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As FMerge_LookUp, ByRef lblFromPeriod As Label) As Boolean
        Try
            gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    Public Function gf_IntializeCBOLevel(ByRef cboLevel As FMerge_LookUp) As Boolean
        Try
            With cboLevel
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter"
                .WhereClause = "Where ParameterType='Level'"
                .ReturnValue = "ParameterID"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' sRptType limits the list to custom report formats of one type. The list is ordered by code
    ''' but shows the description.
    ''' </summary>
    Public Function gf_IntializeCBOFormatType(ByRef cboFormatType As FMerge_LookUp, ByRef sRptType As String) As Boolean
        Try
            With cboFormatType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_CustomReport, Custom_Rpt_Code, Custom_Rpt_Description FROM Trx_Custom_Report_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & clsData.GroupId & "' AND Custom_Rpt_Type = '" & sRptType & "'"
                .OrderBy = "ORDER BY Custom_Rpt_Code"
                .ReturnValue = "Custom_Rpt_Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Function gf_IntializeSOCIESOCFCbo(ByRef cboLevel As FMerge_LookUp, ByRef cboDetail As FMerge_LookUp, _
                                                ByRef cboOptionType As FMerge_LookUp) As Boolean
        Try
            With cboLevel
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='SOCIERptLevel'"
                .ReturnValue = "Description"
            End With

            With cboDetail
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='SOCIERptDetail'"
                .ReturnValue = "Description"
            End With

            ' Narrows the option types to the cash-flow period type. For "Quarter" the where
            ' clause becomes "WHERE ParameterType = 'CFReconWorkingToolOption' AND ParameterID IN
            ' (2000, 3000)". For "Year" only 3000 is allowed. Any other value, including an unset
            ' field, leaves all options.
            Dim sWhere As String = ""
            Select Case pCashFlowTransactionYearType
                Case "Year"
                    sWhere = " AND ParameterID = 3000"
                Case "Quarter"
                    sWhere = " AND ParameterID IN (2000, 3000)"
                Case Else
                    sWhere = ""
            End Select
            With cboOptionType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, ParameterID AS Code, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'CFReconWorkingToolOption'" & sWhere
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the period list whenever the option type changes. With no option chosen it exits
    ''' before touching the period box.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboOptionType As FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            If cboOptionType.Text.Trim = "" Then Exit Function
            Dim sValue As String
            sValue = cboOptionType.Text("ParameterID")
            ' The old period is cleared first. A period picked under a different option type may
            ' not exist in the new list.
            cboPeriod.Text = ""
            ' Options 1000 and 3000 use the cash-flow period type for both the label and the list.
            ' Option 2000 always uses quarters, whatever that type is. Any other ID leaves the
            ' period box empty.
            If sValue = "1000" Or sValue = "3000" Then
                gf_retrieveCashFlowLookUpPeriod(cboPeriod, "")
                lblPeriod.Text = pCashFlowTransactionYearType
            End If
            If sValue = "2000" Then
                lblPeriod.Text = "Quarter"
                gf_retrieveCashFlowLookUpPeriod(cboPeriod, lblPeriod.Text)
            End If
            ' Runs after the period source has been rebuilt. It passes the box's current text and
            ' its display column to ReturnID.
            cboPeriod.ReturnID(cboPeriod.Text, cboPeriod.ReturnValue)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Looks up the single reconciliation working for the chosen option, period and subgroup or
    ''' entity. It needs an option, a period and at least one of group or entity, and otherwise
    ''' returns without changes.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboOptionType As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                        ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                        ByRef cboCFReconDesc9 As FMerge_LookUp) As Boolean
        Try
            If cboOptionType.Text.Trim = "" Then Exit Function
            If cboPeriod.Text.Trim = "" Then Exit Function
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then Exit Function

            ' A blank group or entity becomes "0", which matches the ISNULL(...,0) tests in the
            ' query. For example, group blank and entity code 15 give SubGroupCode null or 0 and
            ' EntityCode 15.
            Dim sSubGroup As String = "0"
            Dim sEntity As String = "0"
            If cboGroup.Text.Trim <> "" Then sSubGroup = cboGroup.Text("Fin_Entity_Main_Code")
            If cboEntity.Text.Trim <> "" Then sEntity = cboEntity.Text("Fin_Entity_Main_Code")

            Dim sQuery As String = ""
            Dim sResult, sValue As String
            Dim dsTemp As New DataSet
            sResult = ""
            sValue = ""
            sQuery = "SELECT Fin_CF_ReconWorking_Code, Code, Description FROM Trx_CF_ReconWorking_Main WITH (NOLOCK) " _
                                                & "WHERE GroupCode = '" & clsData.GroupId & "' " _
                                                & "AND OptionType = '" & cboOptionType.Text("ParameterID") & "' " _
                                                & "AND       Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' " _
                                                & "AND       ISNULL(SubGroupCode,0) = '" & sSubGroup & "' " _
                                                & "AND ISNULL(EntityCode,0) = '" & sEntity & "'"
            ' The same filtered query becomes the lookup's source, so the box lists exactly the
            ' rows checked here. That is why WhereClause and OrderBy are cleared below.
            sResult = sQuery
            dsTemp = gf_ExecuteDataset(sQuery)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If several rows match, the first row returned is the one
                            ' preselected.
                            sValue = .Rows(0)("Fin_CF_ReconWorking_Code")
                        End If
                    End With
                End If
            End With

            With cboCFReconDesc9
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = sResult
                .WhereClause = ""
                .OrderBy = ""
                .ReturnValue = "Description"
                ' When nothing matches, the text is cleared so that a description from an earlier
                ' option or period is not left showing.
                If sValue <> "" Then
                    .ReturnID(sValue, "Fin_CF_ReconWorking_Code")
                Else
                    .Text = ""
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    Public Function gf_IntializeCBOYear(ByRef cboYear As FMerge_LookUp) As Boolean
        Try
            With cboYear
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Year_Code, FiscalYear, StartDate FROM M_Year WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & clsData.GroupId & "'"
                ' Years are ordered by start date rather than by the FiscalYear label, so the list
                ' follows the calendar.
                .OrderBy = "ORDER BY StartDate "
                .ReturnValue = "FiscalYear"
            End With
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Needs a year to be chosen first. Without one, the period lookup keeps whatever query it had
    ''' before.
    ''' </summary>
    Public Function gf_IntializeCBOPeriod(ByRef cboYear As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try

            Dim sCode As String
            If cboYear.Text.Trim <> "" Then
                sCode = cboYear.Text("Fin_Year_Code")
                With cboPeriod
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON B.Fin_Year_Code = A.Fin_Year_Code "
                    .WhereClause = "WHERE A.GroupCode = '" & clsData.GroupId & "'" _
                    & " AND B.Fin_Year_Code = '" & sCode & "' "
                    ' The cast sorts periods by number, so "10" comes after "9" and not between
                    ' "1" and "2" as it would as text.
                    .OrderBy = "ORDER BY CAST(FiscalPeriod AS INT)"
                    .ReturnValue = "FiscalPeriod"
                End With
            End If
        Catch ex As Exception

        End Try
    End Function
    Public Function gf_IntializeCBOJrCOA(ByRef cboFromYear As FMerge_LookUp, ByRef lblFromPeriod As Label, ByRef cboToYear As FMerge_LookUp, ByRef lblToPeriod As Label, ByRef cboView As FMerge_LookUp, ByRef cboSortBy As FMerge_LookUp) As Boolean
        Try
            Dim dsTemp As New DataSet
            Dim sQuery As String
            ' The subquery finds the group's earliest StartDate, and the outer query returns the
            ' code of the year that starts then. If two years share that date, the first row
            ' returned wins.
            sQuery = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' " _
                            & "AND       StartDate = (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK) " _
                            & "                   WHERE GroupCode = '" & clsData.GroupId & "')"
            dsTemp = gf_ExecuteDataset(sQuery)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFirstYearCode = .Rows(0)("Fin_Year_Code")
                        End If
                    End With
                End If
            End With

            sQuery = "SELECT * FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'"
            ' The first dataset is disposed before the variable is reused for the profile query.
            dsTemp.Dispose()
            dsTemp = gf_ExecuteDataset(sQuery)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The checks run in order: Trans_Year first, then Trans_Quarter, and
                            ' "Period" when neither equals -1. A profile with both flags set
                            ' therefore counts as "Year". With no profile row, the earlier value
                            ' is kept.
                            If clsExtended.IsDBNumberNull(.Rows(0)("Trans_Year")) = -1 Then
                                pgTransactionYearType = "Year"
                            ElseIf clsExtended.IsDBNumberNull(.Rows(0)("Trans_Quarter")) = -1 Then
                                pgTransactionYearType = "Quarter"
                            Else
                                pgTransactionYearType = "Period"
                            End If
                        End If
                    End With
                End If
            End With

            ' The from and to year boxes share one query. Their labels are set only after the
            ' period type has been worked out above, so they show the type just read from the
            ' profile.
            gf_IntializeCBOYear(cboFromYear)
            lblFromPeriod.Text = pgTransactionYearType

            gf_IntializeCBOYear(cboToYear)
            lblToPeriod.Text = pgTransactionYearType

            With cboView
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "Where ParameterType='Report_Criteria'"
                .ReturnValue = "Description"
            End With

            With cboSortBy
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "Where ParameterType='JrTranxListByCOA'"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
End Class
