' Builds the detailed intercompany report from a report form. The parameterless overload of
' gf_IntializeForm fills the entity lookup, type lookup and period lookup, and sets the year-type
' label. gf_Validate checks the same controls that gf_ProcessReport later reads. gf_ProcessReport
' turns those controls into SqlParameters, runs a stored procedure chosen by the show-all box, and
' passes the DataSet to the report view. Both report overloads share gf_ProcessReportCommon, which
' splits the "code|No" and "code|Yes" keys built by the entity lookup's query back into an entity
' code and a reference flag.
Imports DrateTix
Imports MelbeTor
Imports System.Windows.Forms

''' <summary>
''' Overrides the five clsData members with fixed results, so the report work goes through the
''' Overloads versions below, which take the form's controls.
''' </summary>
Public Class clsRptIntercoDetails
    Inherits clsData

#Region " Declarations "

    '-- Report viewer control object variables
    Private gclsReport As New clsReportView

    ''' <summary>
    ''' Copy of the global transaction year type, taken when the form is initialised and shown in
    ''' the period label.
    ''' </summary>
    Public pgTransactionYearType As String

    Private pclsEntity As New clsEntity
    Private pclsPeriod As New clsPeriod

#End Region

#Region " Public Function gf_DeleteRecord() As Boolean Implements Interface methods  "
    ''' <summary>
    ''' Always returns False; nothing is deleted.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

        Return False

    End Function
#End Region

#Region " Public Function gf_IntializeForm() As Boolean Implements Interface methods  "
    Public Overrides Function gf_IntializeForm() As Boolean

        Return False

    End Function
#End Region

#Region " Public Function gf_RetrieveRecord() As DataSet Implements Interface methods  "
    ''' <summary>
    ''' Always returns Nothing; no record is loaded by this class.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As DataSet

        Return Nothing

    End Function
#End Region

#Region " Public Function gf_SaveRecord() As Boolean Implements Interface methods  "
    Public Overrides Function gf_SaveRecord() As Boolean

        Return False

    End Function
#End Region

#Region " Public Function gf_Validate() As Boolean Implements Interface methods  "
    Public Overrides Function gf_Validate() As Boolean

        Return False

    End Function
#End Region

#Region " Public Function gf_IntializeForm() As Boolean Implements Interface methods  "
    ''' <summary>
    ''' Sets the entity and type lookups' connection, query, ordering and return column, then loads
    ''' the period lookup and the year-type label. Returns True when every step succeeds. On an
    ''' exception the error handler is called and the function ends without a Return, so the result
    ''' is the default False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As FMerge_LookUp, ByRef cboEnntity As FMerge_LookUp, _
                                                ByRef lblFromPeriod As Label, ByRef cboType As FMerge_LookUp) As Boolean

        Try
            '-- Retrieve the Group's Year Type. Possible values Annual or Quarterly.
            '-- Based of these value initialize the forms controls accordingly.  
            pgTransactionYearType = gTransactionYearType
            Dim strSqlCommand As String

            With cboEnntity
                .ConnectionString = clsConnection.strConnection
                ' Merges main entities and reference entities of the group into one list. The key
                ' column carries the source: code 12 from M_Entity_Main becomes "12|No", and code
                ' 12 from M_EntityReference becomes "12|Yes". This lets equal codes from the two
                ' tables stay distinct, and gf_ProcessReportCommon splits the key back apart. The
                ' bit column EntityReference is 0 for main rows and 1 for reference rows.
                strSqlCommand = ";WITH tblTemp(Fin_Entity_Main_Code, Description, EntityReference, EnReference) AS " & _
                                  "  (" & _
                                  "       SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', Description, CAST('False' AS BIT), 'No'" & _
                                  "       FROM M_Entity_Main WITH (NOLOCK)" & _
                                  "       WHERE Group_Code = '" & GroupId & "'" & _
                                  "       UNION ALL" & _
                                  "       SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Description, CAST('True' AS BIT), 'Yes'" & _
                                  "       FROM M_EntityReference WITH (NOLOCK)" & _
                                  "       WHERE GroupCode = '" & GroupId & "'" & _
                                  "   ) SELECT * FROM tblTemp"
                .SetQuerry = strSqlCommand
                ' Left empty because the group filter is already inside the CTE; a WHERE added
                ' here would apply to the outer SELECT from tblTemp.
                .WhereClause = ""
                ' Sorting on the bit first lists all main entities (0) before reference entities
                ' (1), each block alphabetical by Description.
                .OrderBy = "ORDER BY EntityReference, Description"
                .ReturnValue = "Description"
            End With


            With cboType
                .ConnectionString = clsConnection.strConnection
                'Warning.  This cannot be change. the connection is with custom select statement 
                strSqlCommand = "SELECT Fin_Interco_Code,Fin_Interco_Description FROM Trx_Interco_Main"
                .SetQuerry = strSqlCommand
                ' Single quotes in the company code are doubled so they stay inside the SQL
                ' literal; for example, a code A'B is written as 'A''B'.
                .WhereClause = "WHERE Groupcode='" & Replace(gCompanyCode, "'", "''") & "'"
                .OrderBy = "ORDER BY Fin_Interco_Description"
                .ReturnValue = "Fin_Interco_Description"

            End With

            '-- initialize period
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")

            ' The label shows the year type rather than a period, so the user sees whether periods
            ' are annual or quarterly.
            lblFromPeriod.Text = pgTransactionYearType

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

#Region "Public Function gf_ProcessReport() As Boolean Implements Interface methods  "
    ''' <summary>
    ''' Produces the Rpt_Interco_Details report. When chkShowAll is unchecked, it calls the
    ''' per-entity procedure with all nine parameters. When checked, it calls the _All procedure
    ''' with only group, type, period, journal flag and threshold, so the entity parameters are
    ''' filled but not sent. The report opens only if the DataSet holds at least one table. Errors
    ''' go to the shared handler.
    ''' </summary>
    Public Overloads Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, _
                                         ByRef Rpt_Container As Rpt_Container, _
                                         ByRef cboFromPeriod As FMerge_LookUp, _
                                         ByRef cboType As FMerge_LookUp, _
                                         ByRef cboEntity As FMerge_LookUp, _
                                         ByRef numTracehold As Double, _
                                         ByRef chkShowAll As System.Windows.Forms.CheckBox, _
                                         Optional ByRef sDealEntity As String = "0")

        Dim objReport As DataSet
        Dim ParamEntity As SqlClient.SqlParameter
        Dim paramBookEntityIsReference As SqlClient.SqlParameter

        Dim paramDealEntity As SqlClient.SqlParameter
        Dim paramDealEntityIsReference As SqlClient.SqlParameter
        Dim ParaMTypeCode As SqlClient.SqlParameter
        Dim ParaMGroup As SqlClient.SqlParameter

        Dim ParamFromPeriod As SqlClient.SqlParameter
        Dim ParamIsJournal As SqlClient.SqlParameter
        Dim ParaMTracehol As SqlClient.SqlParameter

        Dim strTempTable As String
        Dim strReportPath As String
        Dim strReportTitle As String
        Dim strReportHeader As String
        Dim strReportSubTitle As String

        Try

            ErrorProvider.Clear()

            '-- prepare report caption 
            strReportTitle = "Detailed Interco Report"

            '-- Prepare report path
            strReportPath = "Rpt_Interco_Details.rdlc"

            '-- Prepare parameters for store procedure
            ParaMTypeCode = New SqlClient.SqlParameter("@sInterCoCode", SqlDbType.NVarChar, 100)
            ParaMGroup = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ParamEntity = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            paramDealEntity = New SqlClient.SqlParameter("@FinDealEntity", SqlDbType.Int)
            ParamFromPeriod = New SqlClient.SqlParameter("@FinPeriod", SqlDbType.Int)
            ParamIsJournal = New SqlClient.SqlParameter("@IsJournal", SqlDbType.Int)
            ParaMTracehol = New SqlClient.SqlParameter("@Tracehold", SqlDbType.Decimal)
            paramBookEntityIsReference = New SqlClient.SqlParameter("@BookEntityIsReference", SqlDbType.Bit)
            paramDealEntityIsReference = New SqlClient.SqlParameter("@DealEntityIsReference", SqlDbType.Bit)

            '-- the temporary table that contains the result.
            strTempTable = "DS_Temp_Rpt_QuanliyingSummary"

            '-- Pass values to parameters.
            ParaMTypeCode.Value = cboType.Text("Fin_Interco_Code")
            ParaMGroup.Value = gCompanyCode

            ' Fills the four book- and deal-entity parameters. With the default sDealEntity of
            ' "0", the deal entity goes as 0 with a reference flag of False.
            gf_ProcessReportCommon(cboEntity, ParamEntity, paramBookEntityIsReference, sDealEntity, paramDealEntity, paramDealEntityIsReference)

            ParamFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            ' The journal flag is fixed at 0 in both report overloads; no control sets it.
            ParamIsJournal.Value = 0
            ParaMTracehol.Value = numTracehold

            '-- the report subtitle
            strReportSubTitle = "Period " & cboFromPeriod.Text

            ' The entity name appears in the header only in the per-entity branch; the show-all
            ' branch uses the interco type instead.
            If Not chkShowAll.Checked Then

                strReportHeader = "In the book of entity - " & cboEntity.Text("Description")
                'both
                objReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                     "Finproc_Rpt_Interco_Details", _
                                                     ParaMGroup, _
                                                     ParaMTypeCode, _
                                                     ParamEntity, _
                                                      paramDealEntity, _
                                                    ParamFromPeriod, ParamIsJournal, ParaMTracehol, _
                                                    paramBookEntityIsReference, paramDealEntityIsReference)


            Else
                strReportHeader = cboType.Text

                objReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                      "Finproc_Rpt_Interco_Details_All", _
                                                      ParaMGroup, _
                                                      ParaMTypeCode, _
                                                      ParamFromPeriod, ParamIsJournal, ParaMTracehol)

            End If


            '-- Show report
            If objReport.Tables.Count > 0 Then
                ' Reached only when the procedure returned at least one table; the report view's
                ' result is handed to ShowForm.
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, objReport, strReportHeader, strTempTable, strReportPath, strReportTitle, strReportSubTitle))
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    Public Overloads Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, _
                                             ByRef Rpt_Container As Rpt_Container, _
                                             ByRef cboFromPeriod As FMerge_LookUp, _
                                             ByRef cboType As FMerge_LookUp, _
                                             ByRef cboEntity As FMerge_LookUp, _
                                             ByRef numTracehold As Double, _
                                             ByRef chkShowAll As System.Windows.Forms.CheckBox, _
                                              ByRef cboLevel As FMerge_LookUp, _
                                                ByRef chkRemoveZero As System.Windows.Forms.CheckBox, _
                                             Optional ByRef sDealEntity As String = "0")

        Dim objReport As DataSet
        Dim ParamEntity As SqlClient.SqlParameter
        Dim paramBookEntityIsReference As SqlClient.SqlParameter

        Dim paramDealEntity As SqlClient.SqlParameter
        Dim paramDealEntityIsReference As SqlClient.SqlParameter
        Dim ParaMTypeCode As SqlClient.SqlParameter
        Dim ParaMGroup As SqlClient.SqlParameter

        Dim ParamFromPeriod As SqlClient.SqlParameter
        Dim ParamIsJournal As SqlClient.SqlParameter
        Dim ParaMTracehol As SqlClient.SqlParameter
        Dim ParamRemoveZero As SqlClient.SqlParameter

        Dim strTempTable As String
        Dim strReportPath As String
        Dim strReportTitle As String
        Dim strReportHeader As String
        Dim strReportSubTitle As String


        Try
            ' For example, ParameterID "1" gives Rpt_Interco_Details.rdlc; any other value
            ' continues to Rpt_IntercoL5_Details.rdlc below.
            If cboLevel.Text("ParameterID") = "1" Then
                ' The caller's sDealEntity is not forwarded; the literal "0" is passed, so the
                ' level 1 report always has deal entity 0.
                gf_ProcessReport(ErrorProvider, Rpt_Container, cboFromPeriod, cboType, cboEntity, numTracehold, chkShowAll, "0")
                Exit Sub

            End If

            ErrorProvider.Clear()

            '-- prepare report caption 
            strReportTitle = "Detailed Level 5 Interco Report"

            '-- Prepare report path
            strReportPath = "Rpt_IntercoL5_Details.rdlc"

            '-- Prepare parameters for store procedure
            ParaMTypeCode = New SqlClient.SqlParameter("@sInterCoCode", SqlDbType.NVarChar, 100)
            ParaMGroup = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ParamEntity = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            paramDealEntity = New SqlClient.SqlParameter("@FinDealEntity", SqlDbType.Int)
            ParamFromPeriod = New SqlClient.SqlParameter("@FinPeriod", SqlDbType.Int)
            ParamIsJournal = New SqlClient.SqlParameter("@IsJournal", SqlDbType.Int)
            ParamRemoveZero = New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            ParaMTracehol = New SqlClient.SqlParameter("@Tracehold", SqlDbType.Decimal)
            paramBookEntityIsReference = New SqlClient.SqlParameter("@BookEntityIsReference", SqlDbType.Bit)
            paramDealEntityIsReference = New SqlClient.SqlParameter("@DealEntityIsReference", SqlDbType.Bit)


            '-- the temporary table that contains the result.
            strTempTable = "DS_Temp_Rpt_QuanliyingSummary"

            '-- Pass values to parameters.
            ParaMTypeCode.Value = cboType.Text("Fin_Interco_Code")
            ParaMGroup.Value = gCompanyCode

            gf_ProcessReportCommon(cboEntity, ParamEntity, paramBookEntityIsReference, sDealEntity, paramDealEntity, paramDealEntityIsReference)

            ParamFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            ParamIsJournal.Value = 0
            ' The checkbox's Boolean is stored in a Bit parameter: checked sends 1, unchecked
            ' sends 0.
            ParamRemoveZero.Value = chkRemoveZero.Checked
            ParaMTracehol.Value = numTracehold

            '-- the report subtitle
            strReportSubTitle = "Period " & cboFromPeriod.Text


            ' Same branch as the basic overload: unchecked sends entity parameters to the
            ' per-entity Level 5 procedure.
            If Not chkShowAll.Checked Then

                strReportHeader = "In the book of entity - " & cboEntity.Text("Description")
                'both
                objReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                     "Finproc_Rpt_IntercoL5_Details", _
                                                     ParaMGroup, _
                                                     ParaMTypeCode, _
                                                     ParamEntity, _
                                                      paramDealEntity, _
                                                    ParamFromPeriod, ParamIsJournal, _
                                                       ParamRemoveZero, ParaMTracehol, _
                                                    paramBookEntityIsReference, paramDealEntityIsReference)


            Else
                strReportHeader = cboType.Text

                ' Unlike the basic _All call, the Level 5 _All procedure also receives the
                ' remove-zero flag.
                objReport = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                      "Finproc_Rpt_IntercoL5_Details_All", _
                                                      ParaMGroup, _
                                                      ParaMTypeCode, _
                                                      ParamFromPeriod, ParamIsJournal, ParamRemoveZero, ParaMTracehol)

            End If

            '-- Show report
            If objReport.Tables.Count > 0 Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, objReport, strReportHeader, strTempTable, strReportPath, strReportTitle, strReportSubTitle))
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Decodes the entity lookup and the deal entity string into code and reference-flag
    ''' parameters. A blank lookup, or a key with no "|", gives entity 0 and False. The deal entity
    ''' value "0" gives 0 and False. Values are written into the caller's parameter objects, which
    ''' both report overloads then pass to the procedures.
    ''' </summary>
    Private Sub gf_ProcessReportCommon(ByRef cboEntity As FMerge_LookUp, ByRef paramEntity As SqlClient.SqlParameter, _
                                       ByRef paramBookEntityIsReference As SqlClient.SqlParameter, _
                                       ByRef sDealEntity As String, _
                                       ByRef paramDealEntity As SqlClient.SqlParameter, _
                                       ByRef paramDealEntityIsReference As SqlClient.SqlParameter)


        '---- set values for entity
        If cboEntity.Text.Trim() <> "" Then
            ' Reads the combined key built by the entity query; for example, "12|Yes" splits into
            ' "12" and "Yes".
            Dim arrEntity() As String = Split(Trim(cboEntity.Text("Fin_Entity_Main_Code")), "|")
            If arrEntity.Length > 1 Then
                paramEntity.Value = arrEntity(0)
                ' Only the exact text "No" clears the flag; any other second part, such as "Yes",
                ' sets the reference flag to True.
                If arrEntity(1) = "No" Then
                    paramBookEntityIsReference.Value = False
                Else
                    paramBookEntityIsReference.Value = True
                End If
            Else
                paramEntity.Value = 0
                paramBookEntityIsReference.Value = False
            End If
        Else
            paramEntity.Value = 0
            paramBookEntityIsReference.Value = False
        End If


        '---- set values for deal entity
        If sDealEntity <> "0" Then

            ' The deal entity uses the same "code|Yes/No" layout as the lookup key; for example,
            ' "7|No" gives deal entity 7 with a reference flag of False.
            Dim arrTemp() As String = Split(Trim(sDealEntity), "|")
            If arrTemp.Length > 0 Then
                paramDealEntity.Value = arrTemp(0)
                If arrTemp(1) = "No" Then
                    paramDealEntityIsReference.Value = False
                Else
                    paramDealEntityIsReference.Value = True
                End If

            Else
                paramDealEntity.Value = 0
                paramDealEntityIsReference.Value = False
            End If
        Else
            paramDealEntity.Value = 0
            paramDealEntityIsReference.Value = False
        End If
    End Sub

#End Region

#Region " Public function gf_Validate() As Boolean  "
    ''' <summary>
    ''' Checks, in order, the interco type, the entity, the period and the threshold. It stops at
    ''' the first empty one, sets that control's error from the resource strings and returns False.
    ''' Only one error icon is shown at a time, and the result is True when all checks pass.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                 ByRef cboFromPeriod As FMerge_LookUp, _
                                 ByRef cboType As FMerge_LookUp, _
                                 ByRef cboEntity As FMerge_LookUp, _
                                 ByRef chkShowAll As System.Windows.Forms.CheckBox, _
                                 ByRef numTracehold As FMerge_NumberBox) As Boolean

        Try
            '-- Initialise error provider and assume that the validation passes
            ErrorProvider.Clear()
            gf_Validate = True

            '-- Check the interco type
            If cboType.Text.Trim() = "" Then
                ErrorProvider.SetError(cboType, clsError.resourcesError.GetString("InvalidCategory"))
                gf_Validate = False
                Exit Function
            End If

            '-- Check the entity 
            If Not chkShowAll.Checked Then
                ' The entity is required only when not showing all entities, because the _All
                ' procedures take no entity parameter.
                If cboEntity.Text.Trim() = "" Then
                    ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidEntity"))
                    gf_Validate = False
                    Exit Function

                End If

            End If

            '-- check value date (fromperiod ) 
            If cboFromPeriod.Text.Trim() = "" Then

                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            '-- check tracehol. 
            If numTracehold.Text.Trim() = "" Then
                ' Only checks that the threshold text is non-blank; the number itself is not
                ' parsed here.
                ErrorProvider.SetError(numTracehold, clsError.resourcesError.GetString("InvalidTraceholdAmt"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception

        End Try

    End Function
#End Region
End Class
