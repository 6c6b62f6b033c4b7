' Sets up the group, entity and period lookups on a report form, checks the user's choices, and
' runs one of two stored procedures to show a journal error-tracking report. The gf_IntializeForm
' overload gives each lookup its query, connection and ordering, and sets the period label. The
' gf_Validate overload marks only the first missing choice on the ErrorProvider. gf_ProcessReport
' reads codes back from the same lookups, turns the checkboxes and radio buttons into SQL
' parameters, and passes the resulting DataSet to the report viewer held in gclsReport.
Imports System.Data.SqlClient
Imports DrateTix
Imports FMergeBusiness

Public Class clsNotesJournalErrorTrack
    Inherits clsData

    ''' <summary>
    ''' Built in the constructor; it is used only to apply the default group to cboGroup during form
    ''' setup.
    ''' </summary>
    Dim pclsEntity As clsEntity
    ''' <summary>
    ''' Turns the stored-procedure DataSet into the displayed report in gf_ProcessReport.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView
    Sub New()
        MyBase.new()
        pclsEntity = New clsEntity
    End Sub
    ''' <summary>
    ''' The parameterless base-class overrides return False (gf_RetrieveRecord assigns nothing), so
    ''' callers get their behaviour from the overloads below instead.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
        Return False
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        Return False
    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        Return False
    End Function

    Public Overrides Function gf_Validate() As Boolean
        Return False
    End Function
    Public Overloads Function gf_IntializeForm(ByRef lblPeriod As System.Windows.Forms.Label, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            'cboGroup Setup
            With cboGroup
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' The group lookup pairs each Fin_Entity_Main_Code with its description from
                ' M_Entity_Details.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                                 "     M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                ' GroupId is placed in the text directly, and IsGroup='True' limits this list to
                ' group-type entities.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With
            ' Called only after the lookup's query properties have been set.
            pclsEntity.DefaultGroup(cboGroup)
            'cboEntity Setup
            With cboEntity
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                ' DISTINCT is needed because the join to Trx_Entity_History can return one row per
                ' history record for the same entity. Only entities that have history appear.
                .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                             "     Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code='" & GroupId & "' "
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            'cboPeriod setup
            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            ' The label shows TransactionYearType so the user sees which year type the periods
            ' belong to.
            lblPeriod.Text = TransactionYearType
            ' This is the only place True is set. Any exception is caught silently and leaves the
            ' function returning False.
            gf_IntializeForm = True
        Catch ex As Exception

        End Try
    End Function
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                           ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                           ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                           ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                            ByRef chkAllEntity As System.Windows.Forms.CheckBox) As Boolean

        Try
            ErrorProvider.Clear()
            ' The result starts as True. Each failed check sets it False and exits, so only the
            ' first problem is flagged.
            gf_Validate = True
            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If
            'Validate Group Entity
            If Not chkAllEntity.Checked Then
                ' When "all entities" is unchecked, a group or an entity is enough. Only both
                ' being blank fails, and the error is shown on cboGroup. For example, group blank
                ' with entity "A" passes.
                If cboGroup.Text.Trim = "" Then
                    If cboEntity.Text.Trim = "" Then
                        ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                        gf_Validate = False
                        Exit Function
                    End If

                End If
            End If
        Catch ex As Exception

        End Try


    End Function
    ''' <summary>
    ''' parameter: cboPeriod,cboGroup, cboEntity, chkAllEntity,chkAllGroupNEntity,rbt Buttons
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub gf_ProcessReport(ByRef sFormName As String, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                            ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                            ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                            ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                            ByRef chkAllEntity As System.Windows.Forms.CheckBox, _
                                            ByRef chkAllGroupNEntity As System.Windows.Forms.CheckBox, _
                                            ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, _
                                            ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, _
                                            ByRef rdYearToDate As System.Windows.Forms.RadioButton)

        Try
            ' Clears markers left by an earlier validation before running the report.
            ErrorProvider.Clear()
            '---Set Parameters

            Dim sReportTitle, sDATASET_NAME, sREPLACE_TEXT As String
            sReportTitle = ""
            sDATASET_NAME = ""
            sREPLACE_TEXT = ""
            ' An exact match on the form name picks the error-track report. Any other name gets
            ' the omission variant, with its own title, .rdlc file and stored procedure.
            If sFormName = "Rpt_NotesJournal_ErrorTrackV2" Then
                sReportTitle = "Notes to Financial Statement Journal Entry Error Tracking Report"
                sDATASET_NAME = "Rpt_Notes_JournalErrorTrack.rdlc"
                sREPLACE_TEXT = "Finproc_Rpt_NotesJournalErrorTrack"
            Else
                sReportTitle = "Notes to Financial Statement Journal Setup Omission Error Tracking Report"
                sDATASET_NAME = "Rpt_Notes_Journal_Omission_ErrorTrack.rdlc"
                sREPLACE_TEXT = "Finproc_Rpt_NotesJournalOmissionErrorTrack"
            End If

            Dim sparam_GroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sparam_SubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim sparam_EntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim sparam_bAllEntity As New SqlParameter("@bAllEntity", SqlDbType.Bit)
            Dim sparam_bIncludeGrp As New SqlParameter("@bIncludeGrp", SqlDbType.Bit)
            Dim sparam_TransMonthly As New SqlParameter("@TransMonthly", SqlDbType.Bit)
            Dim sparam_TransQuanterly As New SqlParameter("@TransQuarterly", SqlDbType.Bit)
            Dim sparam_TransYearToDate As New SqlParameter("@TransYearToDate", SqlDbType.Bit)
            Dim sparam_Fin_Period_Code As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            ' Passed to the report viewer together with the DataSet.
            Dim sTempTBName As String = "DS_Temp_Rpt_QuanliyingSummary"

            '---Fill Data to parameters
            sparam_GroupCode.Value = GroupId
            ' "All entities" sends zero for both codes and includes no group rows. The group and
            ' entity lookups are ignored.
            If chkAllEntity.Checked Then
                sparam_SubGroupCode.Value = 0
                sparam_EntityCode.Value = 0
                sparam_bAllEntity.Value = True
                sparam_bIncludeGrp.Value = False
            Else
                ' A blank group means a single entity is reported. For example, if the entity code
                ' is 12, the parameters are SubGroupCode 0, EntityCode 12, bAllEntity False and
                ' bIncludeGrp False.
                If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                    sparam_SubGroupCode.Value = 0
                    sparam_EntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                    sparam_bAllEntity.Value = False
                    sparam_bIncludeGrp.Value = False
                Else
                    ' A chosen group sends its code as SubGroupCode with EntityCode 0.
                    ' chkAllGroupNEntity then decides bIncludeGrp.
                    sparam_SubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                    sparam_EntityCode.Value = 0
                    sparam_bAllEntity.Value = False
                    sparam_bIncludeGrp.Value = chkAllGroupNEntity.Checked
                End If
            End If

            ' Each radio button's checked state is sent as its own bit, so the stored procedure
            ' gets three flags rather than one mode value.
            sparam_TransMonthly.Value = rdYearToPeriod.Checked
            sparam_TransQuanterly.Value = rdYearToQuarter.Checked
            sparam_TransYearToDate.Value = rdYearToDate.Checked

            ' An empty period code sets the parameter value to Nothing instead of passing an empty
            ' string to an Int parameter.
            If cboPeriod.Text("Fin_Period_Code") <> "" Then
                sparam_Fin_Period_Code.Value = cboPeriod.Text("Fin_Period_Code")
            Else
                sparam_Fin_Period_Code.Value = Nothing
            End If

            Dim rptObjects As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sREPLACE_TEXT, sparam_GroupCode, sparam_SubGroupCode, sparam_EntityCode, sparam_bAllEntity, sparam_bIncludeGrp, sparam_TransMonthly, sparam_TransQuanterly, sparam_TransYearToDate, sparam_Fin_Period_Code)
            ' The report is shown only when at least one table comes back; otherwise the method
            ' ends without output.
            If rptObjects.Tables.Count > 0 Then
                ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, rptObjects, sReportTitle, sTempTBName, sDATASET_NAME, " ", ""))
            End If
        Catch ex As Exception
            ' Unlike the other overloads, failures here are passed to the shared handler rather
            ' than swallowed.
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Sub

End Class
