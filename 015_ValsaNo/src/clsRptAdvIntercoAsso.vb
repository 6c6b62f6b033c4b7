' Supports the Advanced Interco unrealised profit (associate) report. One gf_IntializeForm
' overload fills the entity, type and period lookups, another fills the level lookup, and
' gf_ProcessUnrealisedProfitReport reads those selections, runs one of two stored procedures and
' passes the result to the report viewer. The entity lookup encodes each key as a numeric code
' plus a "|Yes" or "|No" suffix, and the report method splits it back into an entity code and a
' flag saying whether the entry is an entity reference. The level selection decides both the
' report layout and the journal-report parameter, so the two always agree.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports FMergeBusiness

Public Class clsRptAdvIntercoAsso
    Inherits clsData

    ''' <summary>
    ''' Viewer shared by every report run from this instance.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Year-type caption set during initialisation and shown in the period label.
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
    ''' To intialise the form.
    ''' </summary>
    ''' <returns>True or False</returns>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp _
                                     , ByRef cboEnntity As DrateTix.FMerge_LookUp _
                                     , ByRef lblFromPeriod As Windows.Forms.Label _
                                     , ByRef cboType As DrateTix.FMerge_LookUp) As Boolean
        Try
            pgTransactionYearType = clsData.TransactionYearType

            'Entity
            With cboEnntity
                .ConnectionString = clsConnection.strConnection
                ' Combines main entities and entity references of the current group into one list.
                ' Keys become, for example, "12|No" for an entity and "12|Yes" for a reference, so
                ' equal numeric codes from the two tables stay distinct. The bit column
                ' EntityReference lets the order-by list entities (False) before references
                ' (True).
                .SetQuerry = ";WITH tblTemp(Fin_Entity_Main_Code, Description, EntityReference, EnReference) AS  " _
                                & " ( " _
                                    & "      SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', Description, CAST('False' AS BIT), 'No' " _
                                    & "      FROM M_Entity_Main WITH (NOLOCK) " _
                                    & "      WHERE Group_Code = '" & clsData.GroupId & "' " _
                                    & "      UNION ALL " _
                                    & "      SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Description, CAST('True' AS BIT), 'Yes' " _
                                    & "      FROM M_EntityReference WITH (NOLOCK) " _
                                    & "      WHERE GroupCode = '" & clsData.GroupId & "' " _
                                & "  ) SELECT * FROM tblTemp"
                ' The group filter is already inside the common table expression, so no outer
                ' where clause is needed.
                .WhereClause = ""
                .OrderBy = "ORDER BY EntityReference, Description"
                .ReturnValue = "Description"
            End With

            ' Type
            With cboType
                .ConnectionString = clsConnection.strConnection
                ' Lists the elimination definitions configured for the current group; the selected
                ' Fin_AdvIntercoAsso_Code becomes the report's @Fin_AdvIntercoAsso_Code parameter.
                .SetQuerry = "SELECT Fin_AdvIntercoAsso_Code, Fin_Interco_Description " _
                            & "FROM M_AdvInterco_EliminationAsso_Main WITH (NOLOCK)"
                .WhereClause = "WHERE Groupcode='" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Fin_Interco_Description"
                .ReturnValue = "Fin_Interco_Description"
            End With

            'Period
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            ' Only one period lookup is offered, and its label shows the year type; the report
            ' later runs for this single period.
            lblFromPeriod.Text = pgTransactionYearType

        Catch ex As Exception
            ' An error in any lookup setup goes to the shared handler, and the lookups after the
            ' failing one in this block are left unconfigured.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' To intialise the form with Level
    ''' </summary>
    ''' <param name="cboLevel"></param>
    ''' <returns>True or False</returns>
    Public Overloads Function gf_IntializeForm(ByRef cboLevel As DrateTix.FMerge_LookUp) As Boolean

        Dim strsql As String
        Try

            ' Level
            With cboLevel
                .ConnectionString = clsConnection.strConnection
                ' Level options come from system parameters of type AdvIntercoUPReportOption,
                ' shown by Description and identified by ParameterID.
                .SetQuerry = "SELECT ParameterType, ParameterID, " _
                                & "Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "Where ParameterType='AdvIntercoUPReportOption'"
                .ReturnValue = "Description"

            End With
            ' ReturnID is called with "1" and the ParameterID column; "1" is the level value that
            ' gf_ProcessUnrealisedProfitReport maps to the details layout with @IsJournalReport
            ' False.
            cboLevel.ReturnID("1", "ParameterID")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' To prepare data for Unreal Profit Report
    ''' </summary>
    ''' <param name="Rpt_Container">Report Container</param>
    ''' <param name="cboFromPeriod">From Period </param>
    ''' <param name="cboType">Type</param>
    ''' <param name="cboEntity">Entity </param>
    ''' <param name="chkShowAll">Show All Checkbox</param>
    Public Sub gf_ProcessUnrealisedProfitReport(ByRef ErrorProvider As ErrorProvider, _
                                                ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                                ByRef cboType As DrateTix.FMerge_LookUp, _
                                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                ByRef chkShowAll As CheckBox, _
                                                ByRef bRetrieveNCIPercentageJournal As Boolean, _
                                                ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                                Optional ByRef sDealEntityCode As String = "0")

        Dim dsReportInfo As DataSet
        Dim sqlprmGroupCode As SqlParameter
        Dim sqlprmAdvInterco As SqlParameter
        Dim sqlprmEntityCode As SqlParameter
        Dim sqlprmDealEntityCode As SqlParameter
        Dim sqlprmFromPeriodCode As SqlParameter
        Dim sqlprmIsJournal As SqlParameter
        Dim sqlprmRetrieveNCIPercentageJournal As SqlParameter
        Dim sqlprmIsCallFromOther As SqlParameter
        Dim sqlprmIsJournalReport As SqlParameter
        Dim sqlprmBookIsReference As SqlParameter
        Dim sqlprmDealIsReference As SqlParameter

        Dim strTempTable As String
        Dim strQCextend As String
        Dim strDocName As String
        Dim strNameDoc As String
        Dim strTitleEntity As String
        Dim ssHeader As String
        Dim sLevel As String
        Try
            ErrorProvider.Clear()
            ' The level's ParameterID drives two later choices: the .rdlc layout here and
            ' @IsJournalReport below. "1" gives the details layout with False; any other value
            ' gives the journal layout with True.
            sLevel = cboLevel.Text("ParameterID")

            strNameDoc = "Advanced Interco Unrealised Profit (Associate) Supporting Schedule Report"

            '***** Level 2 Report
            If sLevel = "1" Then
                strDocName = "Rpt_AdvIntercoAsso_Details_UnrealProf.rdlc"
            Else
                strDocName = "Rpt_AdvIntercoAsso_Details_UnrealProf_Journal.rdlc"
            End If

            sqlprmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlprmAdvInterco = New SqlParameter("@Fin_AdvIntercoAsso_Code", SqlDbType.Int)
            sqlprmEntityCode = New SqlParameter("@FinEntity", SqlDbType.Int)
            sqlprmDealEntityCode = New SqlParameter("@FinDealEntity", SqlDbType.Int)
            sqlprmFromPeriodCode = New SqlParameter("@FinPeriod", SqlDbType.Int)
            sqlprmIsJournal = New SqlParameter("@IsJournal", SqlDbType.Int)
            sqlprmRetrieveNCIPercentageJournal = New SqlParameter("@RetrieveNCIPercentageJournal", SqlDbType.Bit)
            sqlprmIsCallFromOther = New SqlParameter("@IsCallFromOther", SqlDbType.Bit)
            sqlprmIsJournalReport = New SqlParameter("@IsJournalReport", SqlDbType.Bit)
            sqlprmBookIsReference = New SqlParameter("@BookEntityIsReference", SqlDbType.Bit)
            sqlprmDealIsReference = New SqlParameter("@DealEntityIsReference", SqlDbType.Bit)

            strTempTable = "DS_Temp_Rpt_QuanliyingSummary"

            ' The group code is clsData.GroupId, the same value used to filter every lookup on
            ' this screen.
            sqlprmGroupCode.Value = clsData.GroupId
            sqlprmAdvInterco.Value = cboType.Text("Fin_AdvIntercoAsso_Code")

            'Split value
            If Not cboEntity.Text.Trim() = "" Then
                ' Splits the encoded entity key: "25|Yes" gives @FinEntity 25 with
                ' @BookEntityIsReference True, and "25|No" gives False. Any suffix other than
                ' exactly "No" counts as a reference, while a key with no "|" or an empty
                ' selection falls back to entity 0 and False.
                Dim arrSplit() As String = Split(Trim(cboEntity.Text("Fin_Entity_Main_Code")), "|")
                If arrSplit.Length > 1 Then
                    sqlprmEntityCode.Value = arrSplit(0)
                    If arrSplit(1) = "No" Then
                        sqlprmBookIsReference.Value = False
                    Else
                        sqlprmBookIsReference.Value = True
                    End If
                Else
                    sqlprmEntityCode.Value = 0
                    sqlprmBookIsReference.Value = False
                End If
            Else
                sqlprmEntityCode.Value = 0
                sqlprmBookIsReference.Value = False
            End If

            'Deal Entity
            If Not sDealEntityCode = "0" Then
                Dim arrSplit() As String = Split(Trim(sDealEntityCode), "|")
                If arrSplit.Length > 1 Then
                    sqlprmDealEntityCode.Value = arrSplit(0)
                    If arrSplit(1) = "No" Then
                        sqlprmDealIsReference.Value = False
                    Else
                        sqlprmDealIsReference.Value = True
                    End If
                Else
                    sqlprmDealEntityCode.Value = 0
                    sqlprmDealIsReference.Value = False
                End If
            Else
                sqlprmDealEntityCode.Value = 0
                sqlprmDealIsReference.Value = False
            End If

            sqlprmFromPeriodCode.Value = cboFromPeriod.Text("Fin_Period_Code")
            ' IsJournal and IsCallFromOther are fixed at 0 for this screen, so only the NCI flag
            ' and the level change the procedure's mode.
            sqlprmIsJournal.Value = 0
            sqlprmRetrieveNCIPercentageJournal.Value = bRetrieveNCIPercentageJournal
            sqlprmIsCallFromOther.Value = 0

            If sLevel = "1" Then
                sqlprmIsJournalReport.Value = False
            Else
                sqlprmIsJournalReport.Value = True
            End If

            ssHeader = "Period " & cboFromPeriod.Text

            ' With Show All unchecked, the report covers one booking entity and is titled with its
            ' description. The detail procedure receives all eleven parameters, including both
            ' entity codes and both reference flags.
            If chkShowAll.Checked = False Then

                strTitleEntity = "In the book of entity - " & cboEntity.Text("Description")

                dsReportInfo = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure _
                                                                                , "Finproc_Rpt_AdvIntercoAsso_UnrealProfit_Details" _
                                                                                , New SqlParameter() {sqlprmGroupCode, sqlprmAdvInterco, _
                                                                                                     sqlprmEntityCode, sqlprmDealEntityCode, _
                                                                                                     sqlprmFromPeriodCode, sqlprmIsJournal, _
                                                                                                     sqlprmRetrieveNCIPercentageJournal, _
                                                                                                     sqlprmIsCallFromOther, sqlprmIsJournalReport, _
                                                                                                     sqlprmBookIsReference, sqlprmDealIsReference})
            Else
                ' With Show All checked, the split entity values are computed but not sent. The
                ' _All procedure gets only seven parameters, without entity codes or reference
                ' flags, and the title is the type's text.
                strTitleEntity = cboType.Text

                dsReportInfo = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure _
                                                                                , "Finproc_Rpt_AdvIntercoAsso_UnrealProfit_Details_All" _
                                                                                , New SqlParameter() {sqlprmGroupCode, sqlprmAdvInterco, _
                                                                                                     sqlprmFromPeriodCode, sqlprmIsJournal, _
                                                                                                     sqlprmRetrieveNCIPercentageJournal, _
                                                                                                     sqlprmIsCallFromOther, sqlprmIsJournalReport})
            End If


            ' The viewer is opened only when the procedure returned at least one table; otherwise
            ' the method ends without showing anything.
            If dsReportInfo.Tables.Count > 0 Then
                clsData.ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dsReportInfo, strTitleEntity, strTempTable, strDocName, strNameDoc, ssHeader))
            End If
        Catch ex As Exception
            ' A failure in reading selections, running either procedure or building the report
            ' goes to the shared error handler, and no report opens.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


End Class
