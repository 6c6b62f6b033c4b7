Imports System.Data.SqlClient
Imports FMergeBusiness
Imports DrateTix

''' <summary>
''' Shared OCI steps of the wizards and batches that post an OCI entry (Trx_OtherIncome_Main): the
''' OCI result grid, the OCI category of a transaction type, finding the earlier OCI entry of the
''' same subsidiary, period and aggregate code that a new run replaces, and the saved batch check.
''' </summary>
Public Class clsW_OCIMinorityShareofProfit

    ''' <summary>
    ''' Builds the read-only OCI result grid in the column order of the OCI entry, which
    ''' Trx_OthersComprehensiveIcome.gf_LoadWizardResult copies by index: category, sub-category,
    ''' description, amount, local amount, tax, local tax, sub group NCI, local sub group NCI, NCI.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef dgResult As FMerge_DataGridViewEntry) As Boolean
        Try
            With dgResult
                .Rows.Clear()
                .Columns.Clear()
                For Each sHeader As String In New String() {"Main Transaction", "Sub Transaction", "Description", "Amount", _
                                                            "Local Amount", "Tax (Inc)/Exp", "Local Tax", _
                                                            "Sub Group Noncontrolling Interest", _
                                                            "Local Sub Group Noncontrolling Interest", "NCI"}
                    Dim colResult As New DataGridViewTextBoxColumn
                    colResult.HeaderText = sHeader
                    colResult.ReadOnly = True
                    colResult.SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns.Add(colResult)
                Next
                For iCol As Integer = 3 To 9
                    .Columns(iCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Next
            End With
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills lDataSet with the group's OCI category and sub-category rows (MainDesc,
    ''' Fin_OtherCategoryCode, Description, Fin_OtherSubCategoryCode) whose category carries the
    ''' given transaction type (M_SystemParameter 'OCISubType'); the caller posts to the first.
    ''' </summary>
    Public Function gf_RetrieveRecord(ByRef iTransType As Integer, ByRef lDataSet As DataSet) As Boolean
        Try
            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.Text, _
                        "SELECT A.Fin_OtherCategoryCode, A.Description AS MainDesc, B.Fin_OtherSubCategoryCode, B.Description " & _
                        "FROM Trx_OtherCategory A WITH (NOLOCK) INNER JOIN Trx_OtherSubCategory B WITH (NOLOCK) ON " & _
                        "     A.Fin_OtherCategoryCode = B.Fin_OtherCategoryCode " & _
                        "WHERE A.GroupCode = @GroupCode AND A.TransType = @TransType " & _
                        "ORDER BY A.OtherCategoryCode, B.OtherSubCategoryCode", _
                        New SqlParameter("@GroupCode", clsData.GroupId), _
                        New SqlParameter("@TransType", CStr(iTransType)))
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks for the earlier OCI entry of this entity (or sub group when chkIsGroup is ticked),
    ''' investing company, period and aggregate code. When one is found and the user agrees (a
    ''' batch does not ask), its OCI number and code come back in sOCINo and sFinOCICode, so that
    ''' loading the new result into the OCI entry saves over it; otherwise both stay empty.
    ''' </summary>
    Public Function gf_ReversePreviousJournal(ByRef chkIsGroup As CheckBox, ByRef cboEntity As FMerge_LookUp, _
                                              ByRef cboGroup As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                              ByRef sAggregateCode As String, ByRef sFormName As String, _
                                              ByRef sOCINo As String, ByRef blnIsBatch As Boolean, _
                                              ByRef sFinOCICode As String) As Boolean
        Try
            sOCINo = ""
            sFinOCICode = ""

            Dim dsOCI As DataSet = pf_PreviousOCI(chkIsGroup.Checked, cboEntity, cboGroup, cboPeriod, sAggregateCode)
            If dsOCI.Tables.Count = 0 OrElse dsOCI.Tables(0).Rows.Count = 0 Then Return True

            If Not blnIsBatch Then
                If gclsError.gf_ErrorHandler("ReversePrevOCI", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False) <> DialogResult.OK Then
                    Return True
                End If
            End If

            sOCINo = clsExtended.IsDBStrNull(dsOCI.Tables(0).Rows(0).Item("OtherIncomeNo"))
            sFinOCICode = clsExtended.IsDBStrNull(dsOCI.Tables(0).Rows(0).Item("Fin_OtherIncomeCode"))
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The wizards' form of gf_ReversePreviousJournal. There is nothing to replace when the wizard
    ''' made no OCI lines. When the user has already agreed to overwrite the wizard's earlier
    ''' journal (blnOverWrite), its OCI entry is replaced without asking again.
    ''' </summary>
    Public Sub gs_ReversePreviousOCIJournal(ByRef chkIsGroup As CheckBox, ByRef cboEntity As FMerge_LookUp, _
                                            ByRef cboGroup As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                            ByRef sAggregateCode As String, ByRef sOCINo As String, _
                                            ByRef sFinOCICode As String, ByRef dgOCIResult As FMerge_DataGridViewEntry, _
                                            ByRef dgResult As FMerge_DataGridViewEntry, ByRef blnOverWrite As Boolean)
        sOCINo = ""
        sFinOCICode = ""
        If dgOCIResult.RowCount = 0 Then Exit Sub

        gf_ReversePreviousJournal(chkIsGroup, cboEntity, cboGroup, cboPeriod, sAggregateCode, "", sOCINo, blnOverWrite, sFinOCICode)
    End Sub

    Private Function pf_PreviousOCI(ByVal blnIsGroup As Boolean, ByRef cboEntity As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, _
                                    ByRef cboPeriod As FMerge_LookUp, ByVal sAggregateCode As String) As DataSet
        Dim sSQL As String = "SELECT Fin_OtherIncomeCode, OtherIncomeNo FROM Trx_OtherIncome_Main WITH (NOLOCK) " & _
                             "WHERE GroupCode = @GroupCode AND Fin_Period_Code = @Fin_Period_Code AND " & _
                             "      InvestingEntity = @InvestingEntity AND AggregateCode = @AggregateCode AND "
        If blnIsGroup Then
            sSQL = sSQL & "SubGroupCode = @EntityCode AND ISNULL(EntityCode, 0) = 0 "
        Else
            sSQL = sSQL & "EntityCode = @EntityCode AND ISNULL(SubGroupCode, 0) = 0 "
        End If
        sSQL = sSQL & "ORDER BY Fin_OtherIncomeCode DESC"

        Return clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.Text, sSQL, _
                    New SqlParameter("@GroupCode", clsData.GroupId), _
                    New SqlParameter("@Fin_Period_Code", clsExtended.IsDBNumberNull(cboPeriod.Text("Fin_Period_Code"))), _
                    New SqlParameter("@InvestingEntity", clsExtended.IsDBNumberNull(cboGroup.Text("Fin_Entity_Main_Code"))), _
                    New SqlParameter("@AggregateCode", sAggregateCode), _
                    New SqlParameter("@EntityCode", clsExtended.IsDBNumberNull(cboEntity.Text("Fin_Entity_Main_Code"))))
    End Function

    ''' <summary>
    ''' Returns 1 when a saved batch of this name exists for this screen in the current group, and
    ''' 0 otherwise or on any failure.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String, ByRef sFormName As String) As Integer
        Try
            Dim dsResult As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.Text, _
                        "SELECT COUNT(*) AS NoOfBatch FROM Trx_OtherIncome_Default WITH (NOLOCK) " & _
                        "WHERE GroupCode = @GroupCode AND BatchName = @BatchName AND W_Type = @W_Type", _
                        New SqlParameter("@GroupCode", clsData.GroupId), _
                        New SqlParameter("@BatchName", sBatchName), _
                        New SqlParameter("@W_Type", sFormName))
            If dsResult.Tables.Count > 0 AndAlso dsResult.Tables(0).Rows.Count > 0 Then
                If clsExtended.IsDBNumberNull(dsResult.Tables(0).Rows(0).Item("NoOfBatch")) > 0 Then Return 1
            End If
        Catch ex As Exception
        End Try
        Return 0
    End Function

End Class
