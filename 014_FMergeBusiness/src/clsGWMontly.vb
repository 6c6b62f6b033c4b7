' Builds the monthly goodwill, noncontrolling-interest and associate/JV share-of-result reports
' from choices made in lookup combos. The wide gf_IntializeForm overload fills the entity, period,
' type and investing-company lookups, and the type list it loads depends on the group checkbox.
' gf_Validate checks the selections and flags only the first missing one on the ErrorProvider.
' gf_ProcessReport maps the chosen type code to a title and RDLC file, then either hands goodwill
' to its own class or runs a stored procedure and shows the report. gf_ProcessReportGroup does the
' same for the group view with a single fixed layout.
Imports DrateTix
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient
Imports ICSharpCode
Imports MelbeTor
Public Class clsGWMontly
    Inherits clsData

#Region "Declare"
    ''' <summary>
    ''' Renders the returned DataSet into a report form in both process methods.
    ''' </summary>
    Private gclsReport As New clsReportView
    ''' <summary>
    ''' Filled from the system parameter during initialisation and shown beside the period lookup.
    ''' </summary>
    Public pgTransactionYearType As String
    Private pclsEntity As New clsEntity
    ''' <summary>
    ''' Used only to set up the entity lookup according to the group checkbox.
    ''' </summary>
    Private pclsTrxMIAsscociatesSchedule As New clsTrxMIAsscociatesSchedule
    ''' <summary>
    ''' Takes over the whole goodwill report, so no stored procedure runs here for that type.
    ''' </summary>
    Private pclsTrxGoodwillExchangeReserve As New clsTrxGoodwillExchangeReserve
#End Region
    ''' <summary>
    ''' These base overrides have empty bodies, so the Boolean ones return False and
    ''' gf_RetrieveRecord returns Nothing; the overloads below do the real work.
    ''' </summary>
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

    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As FMerge_LookUp, ByRef cboEnntity As FMerge_LookUp, ByRef lblFromPeriod As Label, ByRef cboType As FMerge_LookUp, ByRef chkIsGroup As CheckBox, ByRef cboGroup As FMerge_LookUp) As Boolean
        Try
            '-- get Trx Year Type From System Parameter
            pgTransactionYearType = gTransactionYearType
            ' Entity lookup is set up from the current checkbox state, before the type list is
            ' built from that same state.
            pclsTrxMIAsscociatesSchedule.gf_InitializeCboEntity(chkIsGroup, cboEnntity)

            ' Shares the type-list logic with the two-argument overload, so the list can be
            ' rebuilt when the checkbox changes.
            Call gf_IntializeForm(chkIsGroup, cboType)

            '-- set value cboFrom Period
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")

            '-- set value for lblFromPeriod => Ex: YE
            lblFromPeriod.Text = pgTransactionYearType

            With cboGroup
                .ConnectionString = clsConnection.strConnection
                ' DISTINCT collapses the repeats caused by several entity-history rows per
                ' company; the Fin_Entity_Main_Code alias is the column gf_ProcessReport reads
                ' from cboGroup.
                .SetQuerry = "Select DISTINCT Trx_Investing_Company.Investing_Company as Fin_Entity_Main_Code , M_Entity_Main.Description,Imediate_Holding_Company_Code FROM Trx_Investing_Company WITH (NOLOCK) " & _
                             "INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                             "     Trx_Investing_Company.Investing_Company = M_Entity_Main.Fin_Entity_Main_Code" & _
                             "      INNER JOIN Trx_Entity_History WITH (NOLOCK) ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code  "
                ' Limits the list to investing companies whose entity belongs to the current group
                ' code.
                .WhereClause = "WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                ' The combo shows descriptions; other columns are read by name through
                ' Text("column").
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    Overloads Function gf_IntializeForm(ByRef chkIsGroup As CheckBox, ByRef cboType As FMerge_LookUp) As Boolean
        '-----------------------------------
        '-- Purpose: Initilizing for cboType
        '-----------------------------------
        Try
            With cboType
                .ConnectionString = clsConnection.strConnection
                ' For a single entity the list has the two noncontrolling-interest types,
                ' Goodwill, and a fixed W_ProcessAssociate row added by UNION ALL; ISNULL turns a
                ' missing system parameter into the text 'NULL'.
                If Not chkIsGroup.Checked Then
                    .SetQuerry = "SELECT DISTINCT Code,M_MENU.Description ,ISNULL(ParameterType,'NULL') AS ParameterType " & _
                        "FROM M_MENU WITH (NOLOCK) LEFT JOIN M_SystemParameter WITH (NOLOCK) ON " & _
                        "     ParameterID = Code And M_SystemParameter.Description = M_MENU.Description " & _
                        "WHERE Code IN ('W_MinorityInterestShareofProfit','W_MIForeignExchangeReserve','W_Goodwill') AND Parent = 'ImportTBSubsidiary'" & _
                        " UNION ALL" & _
                        " SELECT 'W_ProcessAssociate' AS Code, 'Associates/JV - Equity - Share of Result' AS Description," & _
                        "        'NULL' AS ParameterType"
                Else
                    ' The group view offers only the two noncontrolling-interest types, matching
                    ' the two titles in gf_ProcessReportGroup.
                    .SetQuerry = "SELECT DISTINCT Code,M_MENU.Description ,ISNULL(ParameterType,'NULL') AS ParameterType " & _
                        "FROM M_MENU WITH (NOLOCK) LEFT JOIN M_SystemParameter WITH (NOLOCK) ON " & _
                        "     ParameterID = Code And M_SystemParameter.Description = M_MENU.Description " & _
                        "WHERE Code IN ('W_MinorityInterestShareofProfit','W_MIForeignExchangeReserve') AND Parent = 'ImportTBSubsidiary'"
                End If
                ' All filtering is already inside the query text, so no extra clause is added.
                .WhereClause = ""
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, _
                         ByRef cboFromPeriod As FMerge_LookUp, ByRef cboType As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                         ByRef cboGroup As FMerge_LookUp)
        Dim lds As DataSet
        Dim strSourceTableName As String
        Dim gv_strReportFileName As String
        Dim gv_strTitle As String
        Dim type As String
        Try
            ErrorProvider.Clear()
            gv_strTitle = ""
            gv_strReportFileName = ""
            ' Reads the Code column of the selected row, not the displayed description.
            type = cboType.Text("Code")
            ' A code not listed leaves the title and file name empty but the procedure still runs.
            ' Example: W_ProcessAssociate_piecemeal gets the "PM Acq" title with the shared
            ' associate journal layout.
            Select Case type
                Case "W_Goodwill"
                    ' Exit Sub skips the stored procedure and report code below for goodwill.
                    pclsTrxGoodwillExchangeReserve.gf_ProcessReport(MdiMain, Rpt_Container, cboEntity, cboGroup, cboFromPeriod)
                    Exit Sub
                Case "W_MinorityInterestShareofProfit"
                    gv_strTitle = "Noncontrolling Interest's Share of Result Report"
                    gv_strReportFileName = "Rpt_W_MinorityInterestShareofProfit_Monthly.rdlc"
                Case "W_MIForeignExchangeReserve"
                    gv_strTitle = "Noncontrolling Interest's Share in Exchange Reserve Report"
                    gv_strReportFileName = "Rpt_W_MIForeignExchangeReserve_Monthly.rdlc"
                Case "W_ProcessAssociate", "W_ProcessJVEquity"
                    gv_strTitle = "Associates or JV - Equity - Share of Result Report"
                    gv_strReportFileName = "Rpt_W_AssociateJournal_Monthly.rdlc"
                Case "W_ProcessAssociate_piecemeal"
                    gv_strTitle = "PM Acq - Associates/JV - Equity - Share of Result Report"
                    gv_strReportFileName = "Rpt_W_AssociateJournal_Monthly.rdlc"
                Case "W_ProcessAssociateDisposal"
                    gv_strTitle = "Disp/PM-Disp Associates/JV - Share of Result Report"
                    gv_strReportFileName = "Rpt_W_AssociateJournal_Monthly.rdlc"
            End Select

            ' The Int parameters are given lookup text values, so the selected codes must convert
            ' to integers when the command runs.
            Dim param1 As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim param2 As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)

            Dim param3 As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim param4 As New SqlClient.SqlParameter("@sType", SqlDbType.NVarChar, 100)
            Dim param5 As New SqlClient.SqlParameter("@InvestingCompany", SqlDbType.Int)
            ' Name of the report dataset the RDLC layout binds to.
            strSourceTableName = "DS_Temp_Rpt_QuanliyingSummary"

            param1.Value = gCompanyCode
            param2.Value = (cboEntity.Text("Fin_Entity_Main_Code"))
            param3.Value = (cboFromPeriod.Text("Fin_Period_Code"))
            param4.Value = type
            ' Only these three associate types pass the investing company; disposal and the
            ' noncontrolling-interest types send 0. Example: W_ProcessAssociateDisposal uses the
            ' associate layout but param5 is 0.
            If type = "W_ProcessAssociate" Or type = "W_ProcessJVEquity" Or type = "W_ProcessAssociate_piecemeal" Then
                param5.Value = (cboGroup.Text("Fin_Entity_Main_Code"))
            Else
                param5.Value = 0
            End If

            ' One procedure serves every non-goodwill type; @sType tells it which one.
            lds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_GoodwillMonthlyReport", param1, param2, param3, param4, param5)

            ' If the procedure returns no tables, nothing is shown and no message is raised.
            If lds.Tables.Count > 0 Then
                ' The entity's display text is handed to the report along with the title and
                ' layout.
                ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, lds, gv_strTitle, strSourceTableName, gv_strReportFileName, cboEntity.Text, ""))
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Group counterpart of gf_ProcessReport, with no investing-company parameter and no goodwill
    ''' branch.
    ''' </summary>
    Sub gf_ProcessReportGroup(ByRef ErrorProvider As ErrorProvider, ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container, _
                         ByRef cboFromPeriod As FMerge_LookUp, ByRef cboType As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp)
        Dim lds As DataSet
        Dim strSourceTableName As String
        Dim gv_strReportFileName As String
        Dim gv_strTitle As String
        Dim type As String
        Try
            ErrorProvider.Clear()
            gv_strTitle = ""
            type = cboType.Text("Code")
            ' One layout serves both group types; only the title changes, and any other code
            ' leaves it empty.
            gv_strReportFileName = "Rpt_GoodwillMonthlyReport_Group.rdlc"
            Select Case type
                Case "W_MinorityInterestShareofProfit"
                    gv_strTitle = "Noncontrolling Interest's Share of Result Report"
                Case "W_MIForeignExchangeReserve"
                    gv_strTitle = "Noncontrolling Interest's Share in Exchange Reserve Report"
            End Select

            Dim param1 As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim param2 As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)

            Dim param3 As New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim param4 As New SqlClient.SqlParameter("@sType", SqlDbType.NVarChar, 100)
            strSourceTableName = "DS_Temp_Rpt_QuanliyingSummary"

            param1.Value = gCompanyCode
            param2.Value = (cboEntity.Text("Fin_Entity_Main_Code"))
            param3.Value = (cboFromPeriod.Text("Fin_Period_Code"))
            param4.Value = type
            ' Same inputs as the entity report minus @InvestingCompany, sent to the group
            ' procedure.
            lds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_GoodwillMonthlyReport_Group", param1, param2, param3, param4)

            ' As above, the report opens only when at least one table comes back.
            If lds.Tables.Count > 0 Then
                ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, lds, gv_strTitle, strSourceTableName, gv_strReportFileName, cboEntity.Text, ""))
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order (period, type, entity, then investing company for some types)
    ''' and stop at the first failure, so at most one error is shown.
    ''' </summary>
    Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboType As FMerge_LookUp, _
                        ByRef cboEntity As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp) As Boolean
        Dim type As String
        Try
            ErrorProvider.Clear()
            ' Starts as True so that passing every check returns True.
            gf_Validate = True
            ' Only the period and group checks trim, so whitespace-only text passes the type and
            ' entity checks.
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If
            If cboType.Text = "" Then
                ErrorProvider.SetError(cboType, clsError.resourcesError.GetString("GW_Type"))
                gf_Validate = False
                Exit Function
            End If
            If cboEntity.Text = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
                gf_Validate = False
                Exit Function
            End If
            type = cboType.Text("Code")
            ' The investing company is required only for these three types, which are the ones
            ' that use cboGroup downstream.
            If type = "W_Goodwill" Or type = "W_ProcessAssociate" Or type = "W_ProcessJVEquity" Then
                If cboGroup.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidcboInvest"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
        End Try
    End Function
End Class
