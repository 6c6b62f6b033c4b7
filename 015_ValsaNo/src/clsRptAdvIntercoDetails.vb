' Sets up the lookups on the advanced interco report form, checks its selections, and runs one of
' four stored procedures whose dataset is shown in the report viewer. The entity lookup's union
' query builds keys of the form "code|No" or "code|Yes". Both process methods split that key into
' an integer entity code and an is-reference bit, so the query and the parsing must change
' together. Both process methods choose a layout from the level lookup's ParameterID. They run the
' entity-specific procedure or its _All variant depending on chkShowAll. They read columns by name
' (Fin_Entity_Main_Code, Fin_AdvInterco_Code, ParameterID, Fin_Period_Code), so those columns must
' stay in the lookup queries. gf_Validate checks the same type, entity and period fields that the
' process methods read.
Imports FMergeBusiness
Imports FMergTools.clsConstant.Transaction
Public Class clsRptAdvIntercoDetails
    Inherits clsData
    ''' <summary>
    ''' One report viewer held by the instance and used by both process methods to build the report
    ''' form that is passed to ShowForm.
    ''' </summary>
    Private gclsReport As New MelbeTor.clsReportView

    ''' <summary>
    ''' Filled from clsData.TransactionYearType during initialisation and shown as the period label
    ''' text.
    ''' </summary>
    Public pgTransactionYearType As String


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
    ''' Configures the entity and type lookups from SQL text and loads the period list. The lookups
    ''' must be set up this way before either process method reads their columns. Any exception goes
    ''' to the shared error handler instead of the caller.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboEnntity As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As System.Windows.Forms.Label, ByRef cboType As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Cached first so the label assignment at the end uses the same value.
            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType
            With cboEnntity
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' Union of main entities and reference entities for the current group. Each row
                ' gets a key in the column named Fin_Entity_Main_Code: main entity 12 becomes
                ' "12|No" with EntityReference 0, and reference entity 7 becomes "7|Yes" with
                ' EntityReference 1. The process methods split this key on "|" to recover both the
                ' code and the reference flag.
                .SetQuerry = "" & _
                            ";WITH tblTemp(Fin_Entity_Main_Code, Description, EntityReference, EnReference) AS " & _
                            "  ( " & _
                            "      SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', Description, CAST('False' AS BIT), 'No' " & _
                            "      FROM M_Entity_Main WITH (NOLOCK) " & _
                            "      WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' " & _
                            "      UNION ALL " & _
                            "      SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Description, CAST('True' AS BIT), 'Yes' " & _
                            "      FROM M_EntityReference WITH (NOLOCK) " & _
                            "      WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' " & _
                            "  ) SELECT * FROM tblTemp"

                .WhereClause = ""
                ' EntityReference is a bit, so main entities (0) sort before reference entities
                ' (1), each group by description.
                .OrderBy = "ORDER BY EntityReference, Description"
                .ReturnValue = "Description"
            End With

            With cboType
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' Fin_AdvInterco_Code is not the ReturnValue but is read by name later to fill
                ' @FinAdvIntercoCode.
                .SetQuerry = "SELECT Fin_AdvInterco_Code, Fin_Interco_Description FROM M_AdvInterco_Elimination_Main WITH (NOLOCK)"
                .WhereClause = ("WHERE Groupcode='" & FMergeBusiness.clsData.GroupId & "'")
                .OrderBy = "ORDER BY Fin_Interco_Description"
                .ReturnValue = "Fin_Interco_Description"
            End With

            '@list the Financial Period
            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType
        Catch ex As System.Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the level lookup from the AdvIntercoUPReportOption parameter rows. Its ParameterID
    ''' decides summary or detailed output in both process methods.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboLevel As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboLevel
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = ("Where ParameterType='AdvIntercoUPReportOption'")
                .ReturnValue = "Description"
            End With

            ' ParameterID 1 is the value both process methods treat as the summary level.
            cboLevel.ReturnID("1", "ParameterID")

        Catch ex As System.Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Builds typed parameters from the form's controls and runs the details procedure or its _All
    ''' variant. If the returned dataset has tables, the report is shown with a header of entity or
    ''' type text plus "Period &lt;period text&gt;". sDealEntity defaults to "0", meaning no deal
    ''' entity.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboType As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef numTracehold As Double, _
                                ByRef chkShowAll As System.Windows.Forms.CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                Optional ByRef sDealEntity As String = "0")

        Try
            Dim sSQLAdvIntercoCode As System.Data.SqlClient.SqlParameter
            Dim sSQLEntityCode As System.Data.SqlClient.SqlParameter
            Dim sSQLGroupCode As System.Data.SqlClient.SqlParameter
            Dim sSQLDealEntityCode As System.Data.SqlClient.SqlParameter
            Dim sFinPeriod As System.Data.SqlClient.SqlParameter
            Dim sIsJournal As System.Data.SqlClient.SqlParameter
            Dim sTracehold As System.Data.SqlClient.SqlParameter
            Dim sIsCallFromOther As System.Data.SqlClient.SqlParameter
            Dim sBookEntityIsReference As System.Data.SqlClient.SqlParameter
            Dim sDealEntityIsReference As System.Data.SqlClient.SqlParameter
            Dim iLevel As System.Data.SqlClient.SqlParameter
            Dim DS As DataSet


            Dim ReportTitle As String
            Dim strDataSetName As String
            Dim strReportFilename As String
            Dim strReportPeriod As String
            Dim strReportEntity As String
            Dim BookEntityArr() As String
            Dim DealEntityArr() As String


            ErrorProvider.Clear()
            strReportFilename = ""
            ReportTitle = ""

            ' Only ParameterID "1" gives the summary layout; any other value, including an empty
            ' one, gives the detailed layout.
            If cboLevel.Text("ParameterID") = "1" Then
                ReportTitle = "Advanced Interco Report - Summary"
                strReportFilename = "Rpt_AdvInterco_Summary.rdlc"
            Else
                ReportTitle = "Advanced Interco Report - Detailed"
                strReportFilename = "Rpt_AdvInterco_Details.rdlc"
            End If

            ' All parameters are typed here, while their values come from lookup text columns. The
            ' Int and Bit types control how those strings are sent.
            iLevel = New SqlClient.SqlParameter("@iLevel", SqlDbType.Int)
            sSQLGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sSQLAdvIntercoCode = New SqlClient.SqlParameter("@FinAdvIntercoCode", SqlDbType.Int)
            sSQLEntityCode = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            sSQLDealEntityCode = New SqlClient.SqlParameter("@FinDealEntity", SqlDbType.Int)
            sFinPeriod = New SqlClient.SqlParameter("@FinPeriod", SqlDbType.Int)
            sIsJournal = New SqlClient.SqlParameter("@IsJournal", SqlDbType.Int)
            sTracehold = New SqlClient.SqlParameter("@Tracehold", SqlDbType.Decimal)
            sIsCallFromOther = New SqlClient.SqlParameter("@IsCallOther", SqlDbType.Bit)
            sBookEntityIsReference = New SqlClient.SqlParameter("@BookEntityIsReference", SqlDbType.Bit)
            sDealEntityIsReference = New SqlClient.SqlParameter("@DealEntityIsReference", SqlDbType.Bit)


            ' Same dataset name as in the unrealised profit method; the report layouts are bound
            ' by this name.
            strDataSetName = "DS_Temp_Rpt_QuanliyingSummary"

            ' Assign values
            sSQLGroupCode.Value = FMergeBusiness.clsData.GroupId
            sSQLAdvIntercoCode.Value = cboType.Text("Fin_AdvInterco_Code")

            ' The entity key is split on "|". For example, "12|Yes" gives @FinEntity 12 and
            ' @BookEntityIsReference True. An empty selection, or a key without a second part,
            ' sends entity 0 with the flag False.
            If cboEntity.Text.Trim <> "" Then
                BookEntityArr = Split(Trim(cboEntity.Text("Fin_Entity_Main_Code")), "|")
                If BookEntityArr.Length > 1 Then
                    sSQLEntityCode.Value = BookEntityArr(0)
                    ' Only an exact "No" clears the flag; any other second part sets it.
                    If BookEntityArr(1) = "No" Then
                        sBookEntityIsReference.Value = False
                    Else
                        sBookEntityIsReference.Value = True
                    End If
                Else
                    sSQLEntityCode.Value = 0
                    sBookEntityIsReference.Value = False
                End If
            Else
                sSQLEntityCode.Value = 0
                sBookEntityIsReference.Value = False
            End If

            ' The default "0" means no deal entity and sends code 0 with the flag False. Any other
            ' value is split like the book entity key, "code|No" or "code|Yes".
            If sDealEntity <> "0" Then
                DealEntityArr = Split(Trim(sDealEntity), "|")
                If DealEntityArr.Length > 0 Then
                    sSQLDealEntityCode.Value = DealEntityArr(0)
                    If DealEntityArr(1) = "No" Then
                        sDealEntityIsReference.Value = False
                    Else
                        sDealEntityIsReference.Value = True
                    End If
                Else
                    sSQLDealEntityCode.Value = 0
                    sDealEntityIsReference.Value = False
                End If
            Else
                sSQLDealEntityCode.Value = 0
                sDealEntityIsReference.Value = False
            End If


            sFinPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            ' This form always sends 0 for @IsJournal and @IsCallOther.
            sIsJournal.Value = 0
            ' The Double from the form goes into a Decimal parameter.
            sTracehold.Value = numTracehold
            sIsCallFromOther.Value = 0
            ' The same ParameterID that picked the layout is passed so the procedure returns the
            ' matching level of detail.
            iLevel.Value = cboLevel.Text("ParameterID")

            strReportPeriod = "Period " & cboFromPeriod.Text

            ' Unchecked means a single book entity: the header names the entity's description, and
            ' all 11 parameters go to the entity-specific procedure. Checked sends only group,
            ' type, period, journal flag, threshold and level to the _All procedure. The entity
            ' and deal-entity parameters built above are not used in that branch.
            If chkShowAll.Checked = False Then
                strReportEntity = "In the book of entity - " & cboEntity.Text("Description")

                Dim sParam() As System.Data.SqlClient.SqlParameter = _
                    {sSQLGroupCode, sSQLAdvIntercoCode, sSQLEntityCode, sSQLDealEntityCode, sFinPeriod, _
                     sIsJournal, sTracehold, sIsCallFromOther, sBookEntityIsReference, sDealEntityIsReference, iLevel}

                'Execute the SQL query
                DS = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_AdvInterco_Details", sParam)
            Else
                ' With all entities shown there is no entity to name, so the header shows the
                ' selected type instead.
                strReportEntity = cboType.Text

                Dim sParam() As System.Data.SqlClient.SqlParameter = _
                    {sSQLGroupCode, sSQLAdvIntercoCode, sFinPeriod, sIsJournal, sTracehold, iLevel}

                'Execute the SQL query
                DS = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_AdvInterco_Details_All", sParam)
            End If

            ' A dataset with no tables shows nothing, and no message is raised.
            If DS.Tables.Count > 0 Then
                FMergeBusiness.clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, DS, strReportEntity, strDataSetName, strReportFilename, ReportTitle, strReportPeriod))
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Checks type, then entity (only when chkShowAll is unchecked), then period, then the
    ''' Tracehold box (only when one is passed). It stops at the first empty field, sets that
    ''' control's error and returns False. True means every applicable field has text.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef cboType As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef chkShowAll As System.Windows.Forms.CheckBox, ByRef numTracehold As DrateTix.FMerge_NumberBox) As Boolean
        Try
            ErrorProvider.Clear()
            ' Set to True up front, so the early exits are the only paths that return False.
            gf_Validate = True

            If cboType.Text.Trim = "" Then
                ErrorProvider.SetError(cboType, FMergeBusiness.clsError.resourcesError.GetString("InvalidCategory"))
                gf_Validate = False
                Exit Function
            End If

            If chkShowAll.Checked = False Then
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboEntity, FMergeBusiness.clsError.resourcesError.GetString("InvalidEntity"))
                    gf_Validate = False
                    Exit Function
                End If
            End If


            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, FMergeBusiness.clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If


            ' Callers without a threshold box pass Nothing, and that check is skipped.
            If numTracehold IsNot Nothing Then
                If numTracehold.Text.Trim = "" Then
                    ErrorProvider.SetError(numTracehold, FMergeBusiness.clsError.resourcesError.GetString("InvalidTraceholdAmt"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As System.Exception

        End Try
    End Function

    ''' <summary>
    ''' Follows the same entity, deal-entity and show-all logic as gf_ProcessReport. Instead of a
    ''' threshold and level, it sends the NCI percentage journal flag and a journal-report flag
    ''' derived from the level. Both cases share one report title.
    ''' </summary>
    Public Sub gf_ProcessUnrealisedProfitReport(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                    ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboType As DrateTix.FMerge_LookUp, _
                                    ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkShowAll As System.Windows.Forms.CheckBox, _
                                    ByRef bRetrieveNCIPercentageJournal As Boolean, ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                    Optional ByRef sDealEntityCode As String = "0")
        Try
            Dim sSQLAdvIntercoCode As System.Data.SqlClient.SqlParameter
            Dim sSQLEntityCode As System.Data.SqlClient.SqlParameter
            Dim sSQLGroupCode As System.Data.SqlClient.SqlParameter
            Dim sSQLDealEntityCode As System.Data.SqlClient.SqlParameter
            Dim sFinPeriod As System.Data.SqlClient.SqlParameter
            Dim sIsJournal As System.Data.SqlClient.SqlParameter
            Dim sRetrieveNCIPercentageJournal As System.Data.SqlClient.SqlParameter
            Dim sIsCallFromOther As System.Data.SqlClient.SqlParameter
            Dim sIsJournalReport As System.Data.SqlClient.SqlParameter
            Dim sBookEntityIsReference As System.Data.SqlClient.SqlParameter
            Dim sDealEntityIsReference As System.Data.SqlClient.SqlParameter
            Dim DS As DataSet


            Dim ReportTitle As String
            Dim strDataSetName As String
            Dim strReportFilename As String
            Dim strReportPeriod As String
            Dim strReportEntity As String
            Dim BookEntityArr() As String
            Dim DealEntityArr() As String
            Dim sLevelCode As String

            ErrorProvider.Clear()

            sLevelCode = cboLevel.Text("ParameterID")
            ReportTitle = "Advanced Interco Unrealised Profit Supporting Schedule Report"

            ' Level "1" uses the plain unrealised profit layout; any other level uses the journal
            ' layout.
            If sLevelCode = "1" Then
                strReportFilename = "Rpt_AdvInterco_Details_UnrealProf.rdlc"
            Else
                strReportFilename = "Rpt_AdvInterco_Details_UnrealProf_Journal.rdlc"
            End If

            sSQLGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sSQLAdvIntercoCode = New SqlClient.SqlParameter("@FinAdvIntercoCode", SqlDbType.Int)
            sSQLEntityCode = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            sSQLDealEntityCode = New SqlClient.SqlParameter("@FinDealEntity", SqlDbType.Int)
            sFinPeriod = New SqlClient.SqlParameter("@FinPeriod", SqlDbType.Int)
            sIsJournal = New SqlClient.SqlParameter("@IsJournal", SqlDbType.Int)
            sRetrieveNCIPercentageJournal = New SqlClient.SqlParameter("@RetrieveNCIPercentageJournal", SqlDbType.Bit)
            ' This procedure family uses @IsCallFromOther while the details procedures use
            ' @IsCallOther, so each name must match its own procedure.
            sIsCallFromOther = New SqlClient.SqlParameter("@IsCallFromOther", SqlDbType.Bit)
            sIsJournalReport = New SqlClient.SqlParameter("@IsJournalReport", SqlDbType.Bit)
            sBookEntityIsReference = New SqlClient.SqlParameter("@BookEntityIsReference", SqlDbType.Bit)
            sDealEntityIsReference = New SqlClient.SqlParameter("@DealEntityIsReference", SqlDbType.Bit)


            strDataSetName = "DS_Temp_Rpt_QuanliyingSummary"

            ' Assign values
            sSQLGroupCode.Value = FMergeBusiness.clsData.GroupId
            sSQLAdvIntercoCode.Value = cboType.Text("Fin_AdvInterco_Code")

            If cboEntity.Text.Trim <> "" Then
                BookEntityArr = Split(Trim(cboEntity.Text("Fin_Entity_Main_Code")), "|")
                If BookEntityArr.Length > 1 Then
                    sSQLEntityCode.Value = BookEntityArr(0)
                    If BookEntityArr(1) = "No" Then
                        sBookEntityIsReference.Value = False
                    Else
                        sBookEntityIsReference.Value = True
                    End If
                Else
                    sSQLEntityCode.Value = 0
                    sBookEntityIsReference.Value = False
                End If
            Else
                sSQLEntityCode.Value = 0
                sBookEntityIsReference.Value = False
            End If

            If sDealEntityCode <> "0" Then
                DealEntityArr = Split(Trim(sDealEntityCode), "|")
                If DealEntityArr.Length > 0 Then
                    sSQLDealEntityCode.Value = DealEntityArr(0)
                    If DealEntityArr(1) = "No" Then
                        sDealEntityIsReference.Value = False
                    Else
                        sDealEntityIsReference.Value = True
                    End If
                Else
                    sSQLDealEntityCode.Value = 0
                    sDealEntityIsReference.Value = False
                End If
            Else
                sSQLDealEntityCode.Value = 0
                sDealEntityIsReference.Value = False
            End If

            sFinPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            sIsJournal.Value = 0
            sRetrieveNCIPercentageJournal.Value = bRetrieveNCIPercentageJournal
            sIsCallFromOther.Value = 0
            ' Follows the layout choice above: level "1" sends False, and any other level sends
            ' True.
            If sLevelCode = "1" Then
                sIsJournalReport.Value = False
            Else
                sIsJournalReport.Value = True
            End If

            strReportPeriod = "Period " & cboFromPeriod.Text

            ' The entity-specific procedure gets 11 parameters; the _All procedure gets 7, without
            ' the entity, deal-entity or reference flags.
            If chkShowAll.Checked = False Then
                strReportEntity = "In the book of entity - " & cboEntity.Text("Description")

                Dim sParam() As System.Data.SqlClient.SqlParameter = _
                    {sSQLGroupCode, sSQLAdvIntercoCode, sSQLEntityCode, sSQLDealEntityCode, sFinPeriod, _
                     sIsJournal, sRetrieveNCIPercentageJournal, sIsCallFromOther, sIsJournalReport, sBookEntityIsReference, sDealEntityIsReference}

                'Execute the SQL query
                DS = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_AdvInterco_UnrealProfit_Details", sParam)
            Else
                strReportEntity = cboType.Text

                Dim sParam() As System.Data.SqlClient.SqlParameter = _
                    {sSQLGroupCode, sSQLAdvIntercoCode, sFinPeriod, sIsJournal, sRetrieveNCIPercentageJournal, sIsCallFromOther, sIsJournalReport}

                'Execute the SQL query
                DS = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_AdvInterco_UnrealProfit_Details_All", sParam)
            End If

            If DS.Tables.Count > 0 Then
                FMergeBusiness.clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, DS, strReportEntity, strDataSetName, strReportFilename, ReportTitle, strReportPeriod))
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

End Class
