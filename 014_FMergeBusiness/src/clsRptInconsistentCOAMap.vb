' Prepares and runs the inconsistent COA mapping report. The first gf_IntializeForm overload finds
' the group's earliest financial year and which period granularity applies. It then lets a
' clsRptJournalTransaction_BYCOA instance bind the entity and year lookups, and preselects the
' earliest and current years. The second overload resolves a fiscal year to its year code and its
' first and last period codes through ByRef arguments. gf_Validate checks entity, years and
' periods in a fixed order, and gf_ProcessReport reads codes from the same lookups into nine
' procedure parameters and hands the DataSet to the report viewer class.
Option Explicit On

Imports DrateTix

Public Class clsRptInconsistentCOAMap
    Inherits clsData

    'User Defined Variables
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Fin_Year_Code of the group's earliest year, filled by the first initializer. It stays "0"
    ''' when M_Year has no row for the group, and the from-year lookup is then asked to select code
    ''' "0".
    ''' </summary>
    Public sFirstYearCode As String = "0"

    'Declare Component
    Private gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Helper whose binding methods fill the entity and year lookups, so this report uses its
    ''' queries for them.
    ''' </summary>
    Private pclsRptJournalTransaction_BYCOA As New clsRptJournalTransaction_BYCOA

#Region "Overriden Methods"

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

#Region "Specific Methods"

    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cboFromYear As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Label, _
                                        ByRef cboToYear As DrateTix.FMerge_LookUp, ByRef lblToPeriod As Label) As Boolean

        Try
            Dim dsExist As New DataSet
            Dim strSql As String

            'Getting First FinYearCode
            strSql = "SELECT Fin_Year_Code " & _
                        "FROM M_Year WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & gCompanyCode & "' " & _
                        "AND       StartDate = (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK)                    " & _
                                                    "WHERE GroupCode = '" & gCompanyCode & "')"

            ' Only the year with the smallest StartDate for this group is wanted; if several share
            ' it, the first row returned wins.
            dsExist = clsConnection.gf_ExecuteDataset(strSql)

            With dsExist
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFirstYearCode = .Rows(0).Item("Fin_Year_Code")
                        End If
                    End With
                End If
            End With

            ' All group profile columns are read, but only Trans_Year and Trans_Quarter are used
            ' below.
            strSql = "SELECT * " & _
                        "FROM M_GroupProfile WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & gCompanyCode & "'"

            ' The first result is disposed before the variable is reused for the profile query.
            dsExist.Dispose()
            dsExist = clsConnection.gf_ExecuteDataset(strSql)

            With dsExist
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Trans_Year is tested before Trans_Quarter, so when IsDBNumberNull
                            ' reports True for both, the label is "Year". "Period" is used only
                            ' when neither test is True. With no profile row, the field keeps its
                            ' previous value, and both labels below show that value.
                            If clsExtended.IsDBNumberNull(.Rows(0).Item("Trans_Year")) = True Then
                                pgTransactionYearType = "Year"
                            ElseIf clsExtended.IsDBNumberNull(.Rows(0).Item("Trans_Quarter")) = True Then
                                pgTransactionYearType = "Quarter"
                            Else
                                pgTransactionYearType = "Period"
                            End If
                        End If
                    End With
                End If
            End With

            ' Each lookup is bound by the helper before ReturnID picks a row in it.
            Call pclsRptJournalTransaction_BYCOA.gf_initializecboEntity(cboEntity)

            Call pclsRptJournalTransaction_BYCOA.gf_IntializeForm(cboFromYear)
            Call cboFromYear.ReturnID(sFirstYearCode, "Fin_Year_Code") 'Set to Min Year
            lblFromPeriod.Text = pgTransactionYearType

            Call pclsRptJournalTransaction_BYCOA.gf_IntializeForm(cboToYear)
            ' The from year is matched on Fin_Year_Code, but the to year is matched on FiscalYear,
            ' because gCurrentYear is compared with FiscalYear values, as the next overload also
            ' does.
            Call cboToYear.ReturnID(gCurrentYear, "FiscalYear") 'Set the to period to the current period
            lblToPeriod.Text = pgTransactionYearType

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' All four arguments are ByRef outputs. A blank sYear is replaced by gCurrentYear and handed
    ''' back, and the three codes are blanked first, so a query that finds nothing leaves "" rather
    ''' than the caller's old value.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef sYear As String, ByRef sFinYearCode As String, ByRef sFinMinPeriodCode As String, ByRef sFinMaxPeriodCode As String) As Boolean

        Try
            Dim dsExist As New DataSet
            Dim strSql As String

            If sYear = "" Then sYear = gCurrentYear
            sFinYearCode = ""
            sFinMinPeriodCode = ""
            sFinMaxPeriodCode = ""

            Dim tmpYearDate As String
            tmpYearDate = sYear
            ' Quotes are doubled so the year can sit inside a SQL string literal; a value with one
            ' apostrophe gains a second.
            tmpYearDate = tmpYearDate.Replace("'", "''")

            'Getting FinYearCode of the Year
            strSql = "SELECT Fin_Year_Code " & _
                                     "FROM M_Year WITH (NOLOCK) " & _
                                     "WHERE GroupCode = '" & gCompanyCode & "' " & _
                                     "AND FiscalYear = '" & tmpYearDate & "'"

            ' The first matching row gives the year code. With no match, sFinYearCode stays "" and
            ' both period queries below filter on that empty code.
            dsExist = clsConnection.gf_ExecuteDataset(strSql)

            With dsExist
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinYearCode = .Rows(0).Item("Fin_Year_Code")
                        End If
                    End With
                End If
            End With

            'Getting FinPeriod
            strSql = "SELECT Fin_Period_Code " & _
                        "FROM M_Period WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & gCompanyCode & "' " & _
                        "AND Fin_Year_Code = '" & sFinYearCode & "' " & _
                        "AND       StartDate IN (SELECT MIN(StartDate) FROM M_Period WITH (NOLOCK)                     " & _
                                                    "WHERE GroupCode = '" & gCompanyCode & "' " & _
                                                    "AND Fin_Year_Code = '" & sFinYearCode & "')"

            ' The earliest-starting period of that year becomes the minimum code. IN lets several
            ' periods with the same StartDate match, and the first row returned is taken.
            dsExist = clsConnection.gf_ExecuteDataset(strSql)

            With dsExist
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinMinPeriodCode = .Rows(0).Item("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

            strSql = "SELECT Fin_Period_Code " & _
                       "FROM M_Period WITH (NOLOCK) " & _
                       "WHERE GroupCode = '" & gCompanyCode & "' " & _
                       "AND Fin_Year_Code = '" & sFinYearCode & "' " & _
                       "AND       StartDate IN (SELECT MAX(StartDate) FROM M_Period WITH (NOLOCK)                     " & _
                                                   "WHERE GroupCode = '" & gCompanyCode & "' " & _
                                                   "AND Fin_Year_Code = '" & sFinYearCode & "')"

            ' The same query with MAX gives the year's last period, with the same first-row rule
            ' on ties.
            dsExist = clsConnection.gf_ExecuteDataset(strSql)

            With dsExist
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinMaxPeriodCode = .Rows(0).Item("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                       ByRef cboEntity As DrateTix.FMerge_LookUp, _
                       ByRef chkAllEntities As CheckBox, _
                           ByRef cboFromYear As DrateTix.FMerge_LookUp, _
                           ByRef cboToYear As DrateTix.FMerge_LookUp, _
                           ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                           ByRef cboToPeriod As DrateTix.FMerge_LookUp) As Boolean


        Try


            ' Checks run in this order and stop at the first failure, leaving a single marker on
            ' the control that failed.
            ErrorProvider.Clear()
            gf_Validate = True

            ' An entity is required only when All Entities is unticked.
            If Not chkAllEntities.Checked Then
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidEntity"))
                    Return False
                End If
            End If

            With cboFromYear
                If .Text.Trim = "" Then
                    ErrorProvider.SetError(cboFromYear, clsError.resourcesError.GetString("ErrFromYear"))
                    Return False
                End If
            End With

            With cboToYear
                If .Text.Trim = "" Then
                    ErrorProvider.SetError(cboToYear, clsError.resourcesError.GetString("ErrToYear"))
                    Return False
                End If
            End With

            ' Years are ordered by the StartDate column of each lookup's selection, so equal start
            ' dates pass, and a from year that starts later is marked on the from lookup.
            If CDate(cboFromYear.Text("StartDate")) > CDate(cboToYear.Text("StartDate")) Then
                ErrorProvider.SetError(cboFromYear, clsError.resourcesError.GetString("InvFromYear"))
                Return False
            End If

            With cboFromPeriod
                If .Text.Trim = "" Then
                    ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                    Return False
                End If
            End With

            With cboToPeriod
                If .Text.Trim = "" Then
                    ErrorProvider.SetError(cboToPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                    Return False
                End If
            End With

            ' Periods are compared by the values IsDBNumberNothing returns for their
            ' Fin_Period_Code columns, without regard to which years are chosen.
            If clsExtended.IsDBNumberNothing(cboFromPeriod.Text("Fin_Period_Code")) > clsExtended.IsDBNumberNothing(cboToPeriod.Text("Fin_Period_Code")) Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvFromPeriod"))
                Return False
            End If

        Catch ex As Exception
            ' Any exception, such as CDate failing on a StartDate, makes the form invalid without
            ' setting a marker.
            Return False
        End Try

    End Function

    Public Sub gf_ProcessReport(ByRef MdiMain As Form, _
                                ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                   ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkAllEntities As CheckBox, _
                                   ByRef cboFromYear As DrateTix.FMerge_LookUp, ByRef cboToYear As DrateTix.FMerge_LookUp, _
                                 ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp, _
                                 ByRef chkImplicit As CheckBox, ByRef chkAllCOAMap As CheckBox, ByRef chkAssociateJV As CheckBox)

        Dim strReportObjectName, strReportPath, strReportDSName, strGroupName, strAccountMapping As String
        Dim dsReportData As DataSet

        Try
            strAccountMapping = ""
            strGroupName = ""

            'Declare Store Procedure parameter
            Dim sqlParamGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' The nine parameters follow the order and types that Finproc_Rpt_InconsistentCOAMap
            ' receives: year and period codes are Int, and the three flags are Bit.
            Dim sqlParamEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim sqlParamFromYearCode As New SqlClient.SqlParameter("@FromYearCode", SqlDbType.Int)
            Dim sqlParamFromPeriodCode As New SqlClient.SqlParameter("@FromPeriodCode", SqlDbType.Int)
            Dim sqlParamToYearCode As New SqlClient.SqlParameter("@ToYearCode", SqlDbType.Int)
            Dim sqlParamToPeriodCode As New SqlClient.SqlParameter("@ToPeriodCode", SqlDbType.Int)
            Dim sqlParamImplicit As New SqlClient.SqlParameter("@IncludeImplicit", SqlDbType.Bit)
            Dim SqlParamAllCOAMap As New SqlClient.SqlParameter("@AllCOAMap", SqlDbType.Bit)
            Dim SqlParamAssociateJV As New SqlClient.SqlParameter("@AssociateJV", SqlDbType.Bit)

            'Initialize variables
            strReportPath = "Rpt_InconsistentCOAMap.rdlc"
            strReportDSName = "DS_Temp_Rpt_QuanliyingSummary"
            strAccountMapping = ""
            strReportObjectName = "Inconsistent COA Mapping Listing Report"

            'Store Procedure parameter value
            sqlParamGroupCode.Value = gCompanyCode

            ' With All Entities ticked, entity code 0 and the group name "All Entities" are sent.
            ' Otherwise the selected entity's Fin_Entity_Main_Code is sent, and its display text
            ' becomes the group name.
            If Not chkAllEntities.Checked Then
                sqlParamEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                strGroupName = cboEntity.Text
            Else
                sqlParamEntityCode.Value = 0
                strGroupName = "All Entities"
            End If

            ' Codes come from the named columns of each lookup's current row; the period codes are
            ' the same columns gf_Validate compared.
            sqlParamFromYearCode.Value = cboFromYear.Text("Fin_Year_Code")
            sqlParamFromPeriodCode.Value = cboFromPeriod.Text("Fin_Period_Code")
            sqlParamToYearCode.Value = cboToYear.Text("Fin_Year_Code")
            sqlParamToPeriodCode.Value = cboToPeriod.Text("Fin_Period_Code")
            ' The checkbox states go straight into the Bit parameters.
            sqlParamImplicit.Value = chkImplicit.Checked
            SqlParamAllCOAMap.Value = chkAllCOAMap.Checked
            SqlParamAssociateJV.Value = chkAssociateJV.Checked

            dsReportData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_InconsistentCOAMap", _
                                                       sqlParamGroupCode, sqlParamEntityCode, sqlParamFromYearCode, _
                                                       sqlParamFromPeriodCode, sqlParamToYearCode, sqlParamToPeriodCode, _
                                                       sqlParamImplicit, SqlParamAllCOAMap, SqlParamAssociateJV)


            ' The call passes a leading True, the DataSet, the group name chosen above and the
            ' blank account mapping text to gf_ExecuteReport.
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dsReportData, strReportObjectName, strReportDSName, strReportPath, strGroupName, strAccountMapping))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Sub

#End Region


End Class
