' Fills the lookups and label of a cash-flow error-tracking report screen for monthly
' minority-interest transactions, checks the user's choices and runs the report. The form calls
' gf_IntializeForm once to bind the two entity lookups, the period lookup, the period label and
' the type lookup. gf_SelectAllEntity can then preset the entity range, and gf_Validate should
' pass before gf_ProcessReport is called. gf_ProcessReport turns the selections into
' stored-procedure parameters and hands the returned DataSet to the report viewer.
Imports System.Windows.Forms
Imports MelbeTor
Imports DrateTix

Public Class clsCFErrorTrack_MonthlyMI
    Inherits clsData

    ''' <summary>
    ''' Used only to look up the end date of the latest period for the report header.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod
    Dim gclsReport As New clsReportView
    ''' <summary>
    ''' Copied from the global setting when the form is initialized and shown in the period label;
    ''' gf_Validate reads the global directly rather than this field.
    ''' </summary>
    Public pgTransactionCashFlowYearType As String

#Region "Procedure Thats not being used"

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

#Region "Initialize Form"

    Public Overloads Function gf_IntializeForm(ByRef cboFromEntity As FMerge_LookUp, ByRef cboToEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboType As FMerge_LookUp) As Boolean
        Try
            pgTransactionCashFlowYearType = gTransactionCashFlowYearType

            ' Both entity lookups go through the same private overload, so they always offer the
            ' same list of entities.
            gf_IntializeForm(cboFromEntity)
            gf_IntializeForm(cboToEntity)
            clsExtended.gf_retrieveCashFlowLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionCashFlowYearType

            With cboType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT DISTINCT Code, ExtraDescription AS Description FROM M_Menu WITH (NOLOCK) "
                ' Limits the type choices to two menu codes; the selected Code is later sent as
                ' @TransType, so a new type needs a matching menu row.
                .WhereClause = "WHERE Code IN ('W_MIForeignExchangeReserve', 'W_MinorityInterestShareofProfit')"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Binds one entity lookup to the entities of the current company that have entity history
    ''' rows, excluding EntityTypeCode '5' and sorted by description.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp) As Boolean
        Try
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description FROM M_Entity_Main WITH (NOLOCK) INNER JOIN " &
                              "Trx_Entity_History WITH (NOLOCK) ON      Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"

                .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND EntityTypeCode <> '5'"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "Validate"
    ''' <summary>
    ''' Checks the lookups in screen order and stops at the first empty one, so only one error is
    ''' set per call. For example, with both entities chosen, no period and the global type
    ''' "Quarter", the period lookup gets the InvalidQuarter message and the type lookup is not
    ''' checked.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromEntity As FMerge_LookUp, ByRef cboToEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboType As FMerge_LookUp) As Boolean
        Try
            Dim str As String
            gf_Validate = True

            If cboFromEntity.Text = "" Then
                ErrorProvider.SetError(cboFromEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
                gf_Validate = False
                Exit Function
            End If

            If cboToEntity.Text = "" Then
                ErrorProvider.SetError(cboToEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
                gf_Validate = False
                Exit Function
            End If

            If cboPeriod.Text = "" Then
                ' The message for an empty period depends on the global type: "Year", "Quarter",
                ' or the general period message for any other value.
                If gTransactionCashFlowYearType = "Year" Then
                    str = clsError.resourcesError.GetString("InvalidYear")
                Else
                    If gTransactionCashFlowYearType = "Quarter" Then
                        str = clsError.resourcesError.GetString("InvalidQuarter")
                    Else
                        str = clsError.resourcesError.GetString("InvalidPeriod")
                    End If
                End If
                ErrorProvider.SetError(cboPeriod, str)

                gf_Validate = False
                Exit Function
            End If

            If cboType.Text = "" Then
                ErrorProvider.SetError(cboType, clsError.resourcesError.GetString("GW_Type"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' An exception counts as a failed check, so the caller does not go on to run the
            ' report.
            gf_Validate = False
        End Try
    End Function

#End Region

#Region "Process Report"

    Public Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, ByRef MdiMain As Form, ByRef Rpt_Container As Rpt_Container,
                               ByRef cboFromEntity As FMerge_LookUp, ByRef cboToEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboType As FMerge_LookUp)
        Try
            Dim dsRead As DataSet
            Dim sparam1, sparam2, sparam3, sparam4, sparam5 As SqlClient.SqlParameter
            Dim pstrStoredProcName, pstrReportTitle, HeaderTitle, ReportFileName, pstrReportFileName As String

            pstrStoredProcName = "Finproc_Rpt_CashFlowErrorTrackMonthlyMI"
            pstrReportTitle = "Cash Flow Error Tracking Report for Monthly Minority Interest Transaction"

            pstrReportFileName = "DS_Temp_Rpt_QuanliyingSummary"
            ReportFileName = "Rpt_CF_ErrorTracking_MonthlyMI.rdlc"
            ' The header date comes from the last period of the current year: gf_retrieveMaxPeriod
            ' gives its code, the period record gives its EndDate, and Format shows it as day,
            ' full month name and four-digit year.
            HeaderTitle = clsError.resourcesError.GetString("PLReportTitle") & " " &
                           Format(CDate(pclsPeriod.gf_RetrieveRecord(CInt(clsExtended.gf_retrieveMaxPeriod(gCurrentYear)), "EndDate")), "dd MMMM yyyy")

            sparam1 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sparam2 = New SqlClient.SqlParameter("@FromEntityCode", SqlDbType.Int)
            sparam3 = New SqlClient.SqlParameter("@ToEntityCode", SqlDbType.Int)
            sparam4 = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            sparam5 = New SqlClient.SqlParameter("@TransType", SqlDbType.NVarChar, 100)

            sparam1.Value = gCompanyCode
            ' Each lookup gives the value of the named column for its current selection, so the
            ' IDs sent do not depend on the descriptions shown.
            sparam2.Value = cboFromEntity.Text("Fin_Entity_Main_Code")
            sparam3.Value = cboToEntity.Text("Fin_Entity_Main_Code")
            sparam4.Value = cboPeriod.Text("Fin_Period_Code")
            sparam5.Value = cboType.Text("Code")

            dsRead = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, pstrStoredProcName, sparam1, sparam2, sparam3, sparam4, sparam5)
            ' The report is shown only when the procedure returns at least one table. Otherwise
            ' the call ends without a message.
            If dsRead.Tables.Count > 0 Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dsRead,
                             pstrReportTitle, pstrReportFileName, ReportFileName,
                             gCompanyName, HeaderTitle))
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

#End Region

#Region "Other Procedure"

    ''' <summary>
    ''' Presets the entity range to cover every entity the lookups can show. It takes the lowest and
    ''' highest entity codes from the same join and filter as the lookup query.
    ''' </summary>
    Public Sub gf_SelectAllEntity(ByRef cboFromEntity As FMerge_LookUp, ByRef cboToEntity As FMerge_LookUp)
        Try
            Dim ds As DataSet
            Dim strSql As String

            strSql = "SELECT MIN(M_Entity_Main.Fin_Entity_Main_Code) as Fin_Entity_Main_Code FROM M_Entity_Main WITH (NOLOCK) INNER JOIN " &
                     "Trx_Entity_History WITH (NOLOCK) ON      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " &
                     "WHERE Group_Code='" & gCompanyCode & "'  AND EntityTypeCode <> '5' "

            ds = clsConnection.gf_ExecuteDataset(strSql)
            With ds.Tables(0)
                ' With no matching entity, MIN returns one row holding NULL, so the IsDBNull check
                ' leaves the lookup unchanged instead of failing on CStr.
                If .Rows.Count > 0 AndAlso Not IsDBNull(.Rows(0).Item("Fin_Entity_Main_Code")) Then
                    cboFromEntity.Text = cboFromEntity.ReturnID(CStr(.Rows(0).Item("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
                End If
            End With

            strSql = "SELECT MAX(M_Entity_Main.Fin_Entity_Main_Code) as Fin_Entity_Main_Code FROM M_Entity_Main WITH (NOLOCK) INNER JOIN " &
                     "Trx_Entity_History WITH (NOLOCK) ON      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " &
                     "WHERE Group_Code='" & gCompanyCode & "'  AND EntityTypeCode <> '5' "


            ' The first DataSet is released before the variable is reused for the MAX query.
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(strSql)
            With ds.Tables(0)
                If .Rows.Count > 0 AndAlso Not IsDBNull(.Rows(0).Item("Fin_Entity_Main_Code")) Then
                    ' ReturnID maps the highest code back to the lookup's text, so the To lookup
                    ' shows that entity.
                    cboToEntity.Text = cboToEntity.ReturnID(CStr(.Rows(0).Item("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

#End Region

End Class
