' Drives a Windows Forms report screen that lists notes cell error tracking for one period, either
' for a group of entities or for a single entity. The screen works through the overloads that take
' its controls. The expected order is gf_IntializeForm to wire the lookups, then gf_Validate, then
' gf_ProcessReport. gf_ProcessReport reads those same lookups, calls a stored procedure and hands
' the resulting dataset to the shared report viewer.
Imports FMergeBusiness.clsMenu
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsReferences
Imports FMergeBusiness.clsGlobalData
Imports FMergeBusiness.clsError
Imports MelbeTor
Imports FMergeBusiness
Imports System.Data
Imports System.Data.SqlClient

Public Class clsRptNotesCellET
    Inherits clsData
    ''' <summary>
    ''' Report helper that gf_ProcessReport reuses to render each run.
    ''' </summary>
    Private gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Year type captured at initialisation from TransactionYearType and shown on the period label.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used only to preselect a default group once the group lookup is configured.
    ''' </summary>
    Private pclsEntity As New clsEntity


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

    ''' <summary>
    ''' Points both lookups at the database and limits them to the current group. The group lookup
    ''' joins entity main with its details and keeps only rows flagged IsGroup, while the entity
    ''' lookup lists every entity of the group. Both return Description. The period lookup is filled
    ''' next and its label takes the year type. DefaultGroup runs last, after the group lookup's
    ''' query is in place. Exceptions are reported through gclsError rather than rethrown.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEnntity As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Label) As Boolean
        Try
            pgTransactionYearType = TransactionYearType
            With cboGroup
                .ConnectionString = strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description  FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "Where M_Entity_Main.Group_Code='" & GroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With
            With cboEnntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType
            pclsEntity.DefaultGroup(cboGroup)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, ByRef Rpt_Container As Rpt_Container, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp)
        Try
            Dim rptDataSet As DataSet
            Dim paraGroupCode As SqlParameter
            Dim paraEntityCode As SqlParameter
            Dim paraGroupOnly As SqlParameter

            Dim paraFromPeriodCode As SqlParameter
            Dim rptTitle As String = "NTFS Cell Error Tracking V2"
            Dim strReportDS As String = "Rpt_Notes_CellETV2.rdlc"
            Dim strDataSetName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim strHeaderPrinting As String

            'See Whether the printout is by Grouped or By Single Entity

            ErrorProvider.Clear()
            ' These names and types are what the stored procedure receives: the codes go as
            ' integers and the mode flag as a bit.
            paraGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paraEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            paraGroupOnly = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paraFromPeriodCode = New SqlParameter("@FinPeriodCode", SqlDbType.Int)

            paraGroupCode.Value = intGroupId
            ' Example: with the group lookup blank and an entity chosen, @EntityCode gets the
            ' entity's Fin_Entity_Main_Code, @bGroupOnly is True and the header is the entity
            ' lookup's text. With a group chosen, the group's code goes into @EntityCode,
            ' @bGroupOnly is False and the group's text becomes the header.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paraEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                paraGroupOnly.Value = True
                strHeaderPrinting = cboEntity.Text
            Else
                paraEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                strHeaderPrinting = cboGroup.Text
                paraGroupOnly.Value = False
            End If

            paraFromPeriodCode.Value = cboFromPeriod.Text("Fin_Period_Code")
            rptDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Notes_CellErrorTrackV2", _
                                                       paraGroupCode, paraEntityCode, paraGroupOnly, paraFromPeriodCode)
            ' Checking the table count first means Tables(0) is never read on a result with no
            ' tables.
            If rptDataSet.Tables.Count > 0 Then
                ' A first table with no rows gives a "NoErrorFound" message instead of opening an
                ' empty report.
                If rptDataSet.Tables(0).Rows.Count > 0 Then
                    ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, rptDataSet, rptTitle, strDataSetName, strReportDS, strHeaderPrinting, ""))
                Else
                    If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                        gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                    Else
                        gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                    End If
                End If
            Else
                ' When no table comes back, the error icon goes on whichever lookup supplied the
                ' code in the branch above.
                If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                    ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("rptEntityNoRecord"))
                Else
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("rptGroupNoRecord"))
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub




    ''' <summary>
    ''' Flags only the first failing control and stops there. A blank period is checked first, then
    ''' group and entity together. One of group or entity is enough, because gf_ProcessReport falls
    ''' back from the group to the entity.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, (clsError.resourcesError.GetString("InvalidPeriod")))
                gf_Validate = False

                Exit Function
            End If

            If cboGroup.Text.Trim = "" AndAlso cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, (clsError.resourcesError.GetString("InvalidGroup")))
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception

        End Try

    End Function

End Class
