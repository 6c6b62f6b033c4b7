''' <summary>
''' Drives a trial-balance raw data comparison report screen. One overload of gf_IntializeForm binds
''' the entity, version and view lookups to their SQL queries, and the gf_Validate overload checks
''' those selections. Then gf_ProcessReport or gf_ProcessOBTBReport turns the selected codes into
''' stored procedure parameters and displays the resulting report. The base-class overrides are
''' empty stubs, so the working logic lives in the overloads that receive the form's controls. The
''' process methods read the Fin_Entity_Main_Code, Fin_Period_Code and ParameterID columns from
''' lookups, so they rely on those lookups having been configured by the initialize step first.
''' </summary>
Public Class clsRptReportsTBRawDataCompare
    Inherits clsData
    'Declaration
    Private gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Copied from the global gTransactionYearType during form initialization and shown in the
    ''' period label.
    ''' </summary>
    Public pgTransactionYearType As String

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Checks the screen's selections in a fixed order and stops at the first problem, putting its
    ''' message on the offending control through the ErrorProvider. It returns True only when every
    ''' check passes. A Nothing period lookup skips the period check, so a caller without a period
    ''' control can pass Nothing.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                  ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef cboBased As DrateTix.FMerge_LookUp, _
                                  ByRef cboCompareVerOne As DrateTix.FMerge_LookUp, _
                                  ByRef cboCompareVerTwo As DrateTix.FMerge_LookUp, _
                                  ByRef cboView As DrateTix.FMerge_LookUp) As Boolean

        Try
            ' Clearing first removes messages left from an earlier attempt, so only the current
            ' failure is marked.
            ErrorProvider.Clear()
            Dim strBased As String
            Dim strCompareVerOne As String
            Dim strCompareVerTwo As String

            ' Assumed valid until a check fails; each failing branch sets False and exits
            ' immediately.
            gf_Validate = True

            If Not cboFromPeriod Is Nothing Then
                If cboFromPeriod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidEntity"))
                gf_Validate = False
                Exit Function
            End If

            If cboBased.Text.Trim = "" Then
                ErrorProvider.SetError(cboBased, clsError.resourcesError.GetString("InvBaseVer"))
                gf_Validate = False
                Exit Function
            End If

            If cboCompareVerOne.Text.Trim = "" Then
                ErrorProvider.SetError(cboCompareVerOne, clsError.resourcesError.GetString("InvCompareVer1"))
                gf_Validate = False
                Exit Function
            End If

            If cboCompareVerTwo.Text.Trim = "" Then
                ErrorProvider.SetError(cboCompareVerTwo, clsError.resourcesError.GetString("InvCompareVer2"))
                gf_Validate = False
                Exit Function
            End If

            'check based and compare version
            strBased = cboBased.Text("ParameterID")
            strCompareVerOne = cboCompareVerOne.Text("ParameterID")
            strCompareVerTwo = cboCompareVerTwo.Text("ParameterID")

            ' The three versions must be pairwise distinct. For example, base 1, version one 2 and
            ' version two 1 pass the first two tests and fail at the third, which flags the
            ' version-two control.
            If strCompareVerOne = strBased Then
                ErrorProvider.SetError(cboCompareVerOne, clsError.resourcesError.GetString("ErrCompareVer1SameBase"))
                gf_Validate = False
                Exit Function
            End If
            ' When version one equals version two, the error is placed on the version-one control
            ' rather than on version two.
            If strCompareVerOne = strCompareVerTwo Then
                ErrorProvider.SetError(cboCompareVerOne, clsError.resourcesError.GetString("ErrCompareVer1SameVer2"))
                gf_Validate = False
                Exit Function
            End If

            If strCompareVerTwo = strBased Then
                ErrorProvider.SetError(cboCompareVerTwo, clsError.resourcesError.GetString("ErrCompareVer2SameBase"))
                gf_Validate = False
                Exit Function
            End If

            ' The view is checked last, so an empty view is reported only after the versions are
            ' known to be distinct.
            If cboView.Text.Trim = "" Then
                ErrorProvider.SetError(cboView, clsError.resourcesError.GetString("InvalidView"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Binds each lookup on the screen to its query before use; the period lookup and its label are
    ''' optional and skipped when Nothing.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef cboEnntity As DrateTix.FMerge_LookUp, _
                                     ByRef lblFromPeriod As Label, _
                                     ByRef cboBased As DrateTix.FMerge_LookUp, _
                                     ByRef cboCompareVerOne As DrateTix.FMerge_LookUp, _
                                     ByRef cboCompareVerTwo As DrateTix.FMerge_LookUp, _
                                     ByRef cboView As DrateTix.FMerge_LookUp) As Boolean
        Try

            ' Cached here so the label shows the year type that was current when the form was
            ' initialized.
            pgTransactionYearType = gTransactionYearType
            ' -------------------------------------------------------------------------------
            ' Query for Entity
            ' -------------------------------------------------------------------------------
            With cboEnntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                ' Entities are limited to the current company by concatenating gCompanyCode into
                ' the filter text.
                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                ' The lookup displays Description, while the process methods later read
                ' Fin_Entity_Main_Code from the same lookup for the stored procedure.
                .ReturnValue = "Description"
            End With

            If Not cboFromPeriod Is Nothing Then
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            End If
            If Not lblFromPeriod Is Nothing Then
                lblFromPeriod.Text = pgTransactionYearType
            End If

            ' All three version lookups share one query over TBRawDataVersion parameters. Each is
            ' then given its own ReturnID value (100, 200, 300) against the ParameterID column,
            ' after that shared setup has been applied.
            gf_IntializeForm(cboBased)
            cboBased.ReturnID("100", "ParameterID")

            gf_IntializeForm(cboCompareVerOne)
            cboCompareVerOne.ReturnID("200", "ParameterID")

            gf_IntializeForm(cboCompareVerTwo)
            cboCompareVerTwo.ReturnID("300", "ParameterID")

            With cboView
                .ConnectionString = clsConnection.strConnection
                ' The view lookup lists TBRawView system parameters in ParameterID order, and its
                ' ParameterID later feeds the @TBRawView argument.
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='TBRawView'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
                .ReturnID("1000", "ParameterID")
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Shared setup for version lookups, so the base and both comparison versions offer the same
    ''' list. Errors go to the common error handler instead of propagating.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboVersion As DrateTix.FMerge_LookUp) As Boolean

        Try

            ' -------------------------------------------------------------------------------
            ' Query for Version
            ' -------------------------------------------------------------------------------
            With cboVersion
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='TBRawDataVersion'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs the period-based comparison. It converts each selection into an Int SqlParameter, calls
    ''' Finproc_Rpt_TBRawDataCompare, and renders the result with the entity's displayed text passed
    ''' to the report. Any exception from a lookup read or the query goes to the shared error
    ''' handler, and no report is shown.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As Form, _
                                ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboBased As DrateTix.FMerge_LookUp, _
                                ByRef cboCompareVerOne As DrateTix.FMerge_LookUp, _
                                ByRef cboCompareVerTwo As DrateTix.FMerge_LookUp, _
                                ByRef cboView As DrateTix.FMerge_LookUp)


        Dim dstData As DataSet
        Dim param1, param2, param3, param4, param5, param6, param7 As SqlClient.SqlParameter
        Dim strDataSetName As String
        Dim strReportPath As String
        Dim strReportTitle As String

        Try
            param1 = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            param2 = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            param3 = New SqlClient.SqlParameter("@FinFromPeriod", SqlDbType.Int)
            param4 = New SqlClient.SqlParameter("@iBase", SqlDbType.Int)
            param5 = New SqlClient.SqlParameter("@iCompareVer1", SqlDbType.Int)
            param6 = New SqlClient.SqlParameter("@iCompareVer2", SqlDbType.Int)
            param7 = New SqlClient.SqlParameter("@TBRawView", SqlDbType.Int)

            strReportTitle = "TB Raw Data Comparison Report"
            strReportPath = "Rpt_TBRawData_Compare.rdlc"
            strDataSetName = "DS_Temp_Rpt_QuanliyingSummary"

            'retrieve the values
            param1.Value = gCompanyCode
            ' Each lookup is read by the column the stored procedure needs: the entity code, the
            ' period code, and the ParameterID of each version and of the view.
            param2.Value = cboEntity.Text("Fin_Entity_Main_Code")
            param3.Value = cboFromPeriod.Text("Fin_Period_Code")
            param4.Value = cboBased.Text("ParameterID")
            param5.Value = cboCompareVerOne.Text("ParameterID")
            param6.Value = cboCompareVerTwo.Text("ParameterID")
            param7.Value = cboView.Text("ParameterID")

            ' Whatever rows come back, including none, are handed straight to the report viewer.
            dstData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                        "Finproc_Rpt_TBRawDataCompare", _
                                                        New SqlClient.SqlParameter() {param1, _
                                                                                        param2, _
                                                                                        param3, _
                                                                                        param4, _
                                                                                        param5, _
                                                                                        param6, _
                                                                                        param7})

            ' The rendered report form is shown through ShowForm; the entity text and an empty
            ' string fill the last two report arguments.
            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dstData, strReportTitle, strDataSetName, strReportPath, cboEntity.Text, ""))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as gf_ProcessReport, but for opening balances. There is no period parameter, so
    ''' six parameters go to Finproc_Rpt_OBTBRawDataCompare.
    ''' </summary>
    Public Sub gf_ProcessOBTBReport(ByRef MdiMain As Form, _
                                ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboBased As DrateTix.FMerge_LookUp, _
                                ByRef cboCompareVerOne As DrateTix.FMerge_LookUp, _
                                ByRef cboCompareVerTwo As DrateTix.FMerge_LookUp, _
                                ByRef cboView As DrateTix.FMerge_LookUp)


        Dim dstData As DataSet
        Dim param1, param2, param3, param4, param5, param6 As SqlClient.SqlParameter
        Dim strDataSetName As String
        Dim strReportPath As String
        Dim strReportTitle As String

        Try
            param1 = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            param2 = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            param3 = New SqlClient.SqlParameter("@iBase", SqlDbType.Int)
            param4 = New SqlClient.SqlParameter("@iCompareVer1", SqlDbType.Int)
            param5 = New SqlClient.SqlParameter("@iCompareVer2", SqlDbType.Int)
            param6 = New SqlClient.SqlParameter("@TBRawView", SqlDbType.Int)

            strReportTitle = "Opening TB Raw Data Comparison Report"
            ' The layout path and dataset name match gf_ProcessReport, so both procedures feed the
            ' same report layout and only the title tells them apart.
            strReportPath = "Rpt_TBRawData_Compare.rdlc"
            strDataSetName = "DS_Temp_Rpt_QuanliyingSummary"

            'retrieve the values
            param1.Value = gCompanyCode
            param2.Value = cboEntity.Text("Fin_Entity_Main_Code")
            param3.Value = cboBased.Text("ParameterID")
            param4.Value = cboCompareVerOne.Text("ParameterID")
            param5.Value = cboCompareVerTwo.Text("ParameterID")
            param6.Value = cboView.Text("ParameterID")

            dstData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                        "Finproc_Rpt_OBTBRawDataCompare", _
                                                        New SqlClient.SqlParameter() {param1, _
                                                                                        param2, _
                                                                                        param3, _
                                                                                        param4, _
                                                                                        param5, _
                                                                                        param6})

            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dstData, strReportTitle, strDataSetName, strReportPath, cboEntity.Text, ""))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
