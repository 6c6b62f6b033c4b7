' Supports copying consolidation journal entries. It sets up the reporting-group and period
' lookups, then searches for an existing type 'J' budget journal that matches the chosen reporting
' group, date and aggregate codes. The Fin_BudgetReportingCode that gf_ReversePreviousJournal
' reads comes from the lookup configured in gf_IntializeForm, so setup must come first. The
' permission check uses the same "BudgetCopy" key as clsWCopyBudgetJrRptGrpData.
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Public Class clsWCopyConsoleJournalEntry
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Set from the shared TransactionYearType and displayed as the period label.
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
    ''' Uses the same reporting-group query as the budget copy wizard and fills the period lookup.
    ''' Errors are reported through gclsError and return False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As System.Windows.Forms.Label) As Boolean

        Try

            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType

            'Set Reporting Group Combobox
            With cboGroup
                .ConnectionString = strConnection

                .SetQuerry = "SELECT Fin_BudgetReportingCode, ReportingGroupCode, Description FROM M_BudgetReportingGroup_Main WITH (NOLOCK) "

                .WhereClause = "WHERE GroupCode = '" & GroupId & "' "

                .OrderBy = "ORDER BY ReportingGroupCode"
                .ReturnValue = "Description"
            End With

            gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType

            gf_IntializeForm = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_IntializeForm = False
        End Try

    End Function

    ''' <summary>
    ''' Looks for a type 'J' journal matching GroupId, the lookup's reporting code, the picker date
    ''' and sAggregateCode, and also MainJEJournalNo when one is given. If found, its key and number
    ''' are returned through sFinJournalCode and sJournalNo. Both outputs stay unchanged when
    ''' nothing matches. The result is True unless an exception occurs.
    ''' </summary>
    Public Function gf_ReversePreviousJournal(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef dtpDate As FMergeControl.FMerge_DatePicker, ByRef sMainJEJournalNo As String, ByRef sAggregateCode As String, _
                                              ByRef sJournalNo As String, ByRef CheckBatch As Boolean, ByRef sFinJournalCode As String) As Boolean

        Dim lDataSet As DataSet
        Dim iFound As Integer
        Dim cMsgBox As DialogResult
        Dim lDataRow As DataRow
        Dim sAggCode1, sAggCode2 As String
        Dim str As String

        Try

            gf_ReversePreviousJournal = True
            lDataSet = New DataSet()
            iFound = 0


            sAggCode1 = sAggregateCode

            sAggCode2 = sMainJEJournalNo

            str = "SELECT Fin_BudgetJournalCode, JournalNo FROM Trx_Budget_Journal_Main " & _
                  " WITH (NOLOCK) WHERE GroupCode='" & GroupId & "' AND SubGroupCode = '" & Replace(cboGroup.Text("Fin_BudgetReportingCode"), "'", "''") & "' AND " & _
                  "      JournalDate= CONVERT(DATETIME, CONVERT(CHAR(25), '" & dtpDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "', 106)) AND " & _
                  "      AggregateCode ='" & sAggCode1.Replace("'", "''") & "' " & _
                  "AND JournalType = 'J' "


            ' Narrows the search to MainJEJournalNo only when that argument is not empty.
            If Not sMainJEJournalNo = "" Then
                str = str & "AND MainJEJournalNo = '" & sAggCode2.Replace("'", "''") & "'"
            End If

            lDataSet = gf_ExecuteDataset(str)

            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'Check if journal have record or not
                        If .Rows.Count > 0 Then
                            ' Only the first returned row is used when several journals match.
                            lDataRow = .Rows(0)
                            iFound = 1
                            sFinJournalCode = IsDBStrNull(lDataRow("Fin_BudgetJournalCode"))
                            sJournalNo = IsDBStrNull(lDataRow("JournalNo"))

                        End If
                    End With
                End If
            End With

            'check if have journal need to reverse or not
            If iFound > 0 Then
                ' In batch mode the found journal is kept without asking. Interactively, the user
                ' must confirm it.
                If Not CheckBatch Then
                    cMsgBox = gclsError.gf_ErrorHandler("ReversePrevJournalGoodwill", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                    If cMsgBox = Windows.Forms.DialogResult.Yes Then

                        sFinJournalCode = sFinJournalCode
                        sJournalNo = sJournalNo

                    Else
                        ' Answering No clears both outputs, discarding the match.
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

    ''' <summary>
    ''' Returns False when UserGroupId is not allowed to run "BudgetCopy" or the check throws, and
    ''' True otherwise.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Dim blnResult As Boolean

        Try

            gf_ValidateBatchProcessUserSecurities = True

            blnResult = gf_ValidateAllowProcessForm("BudgetCopy", UserGroupId)
            If Not blnResult Then
                Return False
            End If

            gf_ValidateBatchProcessUserSecurities = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

End Class
