' Supports a copy-journal-entry wizard: it sets up the reporting-group and period lookups, looks
' for an existing key-financial journal matching a group, date, aggregate code and optional main
' journal number, and checks whether the user's group may open the wizard.
' gf_ReversePreviousJournal returns its match through ByRef strings that the caller reads
' afterwards. Interactive runs ask the user whether to keep the match; batch runs keep it without
' asking.
Imports System.Data.SqlClient
Public Class clsWCopyJournalEntryData
    Inherits FMergeBusiness.clsData

    Private pclsWReversalJournalEntryRatio As FMergeBusiness.clsWReversalJournalEntryRatio

    ''' <summary>
    ''' Set by gf_IntializeForm and shown in the period label.
    ''' </summary>
    Public pgTransactionYearType As String

    Public Sub New()
        pclsWReversalJournalEntryRatio = New FMergeBusiness.clsWReversalJournalEntryRatio
    End Sub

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
    ''' Sets up the reporting group and period lookups and shows the year type. Exceptions are
    ''' reported through the error handler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label) As Boolean

        Try

            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType

            'Initialize Group
            With (cboGroup)
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Fin_BI_ReportingCode, Code, Description FROM M_BI_ReportingGroup_Main WITH (NOLOCK) "
                ' GroupId resolves through the inherited clsData, the same value other queries
                ' reach as FMergeBusiness.clsData.GroupId.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' "
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboPeriod)

            lblPeriod.Text = pgTransactionYearType
            gf_IntializeForm = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_IntializeForm = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True unless an exception occurs. The matched journal code and number come back in
    ''' sFinJournalCode and sJournalNo; they are left as passed in when nothing matches and blanked
    ''' when the user declines.
    ''' </summary>
    Public Function gf_ReversePreviousJournal(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef dtpDate As FMergeControl.FMerge_DatePicker, ByRef sMainJEJournalNo As String, ByRef sAggregateCode As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sJournalNo As String, ByRef CheckBatch As Boolean, ByRef sFinJournalCode As String) As Boolean
        Dim i As Integer
        Dim ldtsJournal As New DataSet
        Dim msg As DialogResult
        Dim lstrSQL As String
        Dim lstrAggregateCode As String = sAggregateCode
        Dim lstrMainJEJournalNo As String = sMainJEJournalNo

        Try
            gf_ReversePreviousJournal = True

            ' The date is written with the invariant culture as day, English short month and
            ' four-digit year, the layout CONVERT style 106 reads, so matching does not depend on
            ' the machine's locale.
            lstrSQL = "SELECT Fin_BI_KeyFinan_Journal_Code, JournalNo FROM Trx_BI_KeyFinancial_Journal_Main  WITH (NOLOCK) " & _
                      "WHERE GroupCode='" & FMergeBusiness.clsData.GroupId & "' AND Fin_BI_ReportingCode = '" & lf_QuoteText(cboGroup.Text("Fin_BI_ReportingCode")) & "' AND" & _
                      "       JournalDate= CONVERT(DATETIME, CONVERT(CHAR(25), '" & dtpDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "', 106)) AND" & _
                      "       AggregateCode ='" & lstrAggregateCode.Replace("'", "''") & "'"

            ' The main journal number filter is added only when one is given; an empty value
            ' leaves that column unfiltered.
            If sMainJEJournalNo <> "" Then
                lstrSQL = lstrSQL & "AND MainJEJournalNo = '" & lstrMainJEJournalNo.Replace("'", "''") & "'"
            End If

            ldtsJournal = FMergeBusiness.clsConnection.gf_ExecuteDataset(lstrSQL)

            With ldtsJournal
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Only the first matching row is used; i records that a match was found
                        ' and stays 0 otherwise.
                        If .Rows.Count > 0 Then
                            i = 1
                            sFinJournalCode = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0).Item("Fin_BI_KeyFinan_Journal_Code"))
                            sJournalNo = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(0).Item("JournalNo"))
                        End If
                    End With
                End If
            End With

            If i > 0 Then
                ' Interactive runs ask through the ReversePrevJournalGoodwill message, and
                ' answering No blanks both outputs so the caller sees no previous journal.
                If CheckBatch = False Then
                    msg = gclsError.gf_ErrorHandler("ReversePrevJournalGoodwill", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)

                    If msg = Windows.Forms.DialogResult.Yes Then
                        sFinJournalCode = sFinJournalCode
                        sJournalNo = sJournalNo
                    Else
                        sFinJournalCode = ""
                        sJournalNo = ""
                    End If
                Else
                    sFinJournalCode = sFinJournalCode
                    sJournalNo = sJournalNo
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ReversePreviousJournal = False
        End Try
    End Function

    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        'Validate current user system admin or group security
        'System admin is allowed to access all the process form
        Try
            gf_ValidateBatchProcessUserSecurities = True

            ' Same permission check pattern, keyed on KeyFinCopyJEWizard for the user's group.
            gf_ValidateBatchProcessUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowProcessForm("KeyFinCopyJEWizard", FMergeBusiness.clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Doubles single quotes for embedding in a SQL literal; Nothing or DBNull gives an empty
    ''' string.
    ''' </summary>
    Private Shared Function lf_QuoteText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function
End Class
