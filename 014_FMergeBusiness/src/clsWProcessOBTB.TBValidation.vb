' Validates trial balance data before import. gf_TrialBalanceValidationThird checks forex grid
' rows against a pre-acquisition grid, a stored procedure result and each other. It marks each
' failing cell with ErrorText and returns how many marks it set. gf_TBValidation and
' gf_TBValidationMultiPeriod load the entity's chart-of-account mapping through
' gf_RetrieveTBValidation, test each source code with the private gf_TBValidation overload, and
' list unmapped codes in an error grid. gf_ValidateEquityExRate flags mapped rows whose rate is
' not positive. Grid columns are read by position: cell 1 holds the account, with its mapped code
' in Tag; cells 3 and 4 hold debit and credit; cell 5 holds the exchange rate.
Imports System.Windows.Forms

Partial Public Class clsWProcessOBTB

    ''' <summary>
    ''' Returns the number of ErrorText marks set, so 0 means the grid passed. An exception returns
    ''' 1. For non-MonthlyTB imports with the pre-acquisition box checked, it compares the grid with
    ''' dgvTBForexImported and txtCurRate. For MonthlyTB, it compares the grid with an earlier
    ''' NewAcq import and then checks it for duplicate rows. Other non-MonthlyTB calls only clear
    ''' old marks.
    ''' </summary>
    Public Function gf_TrialBalanceValidationThird(ByRef dgvTBForex As DrateTix.FMerge_DataGridViewEntry, ByRef dgvTBForexImported As DrateTix.FMerge_DataGridViewEntry, ByRef sEntityCode As String, ByRef sFinPeriodCode As String, ByRef chkImportPreAcq As CheckBox, ByRef txtCurRate As DrateTix.FMerge_NumberBox, Optional ByVal sImportType As String = "MonthlyTB") As Integer
        Dim lCounter As Integer
        Dim iLoop As Integer
        Dim dMonth As Integer
        Dim sFinYearCode As String
        Dim sTBBackup As String

        Try
            lCounter = 0

            ' Lets pending UI messages run before the loops below, which may take a while on large
            ' grids.
            Application.DoEvents()

            ' Clears marks from any earlier run, so only problems found by this call remain on
            ' cells 2 to 5.
            For iLoop = 0 To dgvTBForex.RowCount - 1
                dgvTBForex.Rows(iLoop).Cells(2).ErrorText = ""
                dgvTBForex.Rows(iLoop).Cells(3).ErrorText = ""
                dgvTBForex.Rows(iLoop).Cells(4).ErrorText = ""
                dgvTBForex.Rows(iLoop).Cells(5).ErrorText = ""
            Next

            ' The period for the NewAcq lookup is the caller's period, except for non-monthly
            ' imports without the pre-acquisition box. In that case it is the max period returned
            ' for the minimum year.
            If sImportType <> "MonthlyTB" Then
                If chkImportPreAcq.Checked = False Then
                    sFinYearCode = clsExtended.gf_retrieveMaxPeriod(pf_getMinYear())
                    sTBBackup = sFinYearCode
                Else
                    sTBBackup = sFinPeriodCode
                End If
            Else
                sTBBackup = sFinPeriodCode
            End If

            If sImportType <> "MonthlyTB" Then
                If chkImportPreAcq.Checked = True Then
                    With dgvTBForexImported
                        If .Rows.Count > 0 Then
                            Dim dblDebit As Double
                            Dim dblCredit As Double
                            Dim blnCheck As Boolean
                            ' Each imported row is compared only with the first grid row whose
                            ' cell 1 Value equals its own; blnCheck stops later matches. Example:
                            ' imported debit 1000 against grid debit 900 marks the grid's cell 3
                            ' and adds 1.
                            For dMonth = 0 To .Rows.Count - 1
                                dblDebit = clsExtended.IsDBNumberNull(.Rows(dMonth).Cells(3).Value)
                                dblCredit = clsExtended.IsDBNumberNull(.Rows(dMonth).Cells(4).Value)
                                blnCheck = True
                                If dgvTBForex.Rows.Count > 0 Then
                                    For iLoop = 0 To dgvTBForex.RowCount - 1
                                        If (.Rows(dMonth).Cells(1).Value = dgvTBForex.Rows(iLoop).Cells(1).Value) Then
                                            If (blnCheck = True) Then
                                                If (dblDebit <> clsExtended.IsDBNumberNull(dgvTBForex.Rows(iLoop).Cells(3).Value)) Then
                                                    dgvTBForex.Rows(iLoop).Cells(3).ErrorText = clsError.resourcesError.GetString("ImportDiffAcq")
                                                    lCounter = lCounter + 1
                                                End If
                                                If (dblCredit <> clsExtended.IsDBNumberNull(dgvTBForex.Rows(iLoop).Cells(4).Value)) Then
                                                    dgvTBForex.Rows(iLoop).Cells(4).ErrorText = clsError.resourcesError.GetString("ImportDiffAcq")
                                                    lCounter = lCounter + 1
                                                End If
                                                blnCheck = False
                                            End If
                                        End If
                                    Next
                                End If
                            Next
                            ' Every mapped grid row must carry the rate typed in txtCurRate.
                            ' Example: 1.35 against 1.30 marks cell 5. This check runs only when
                            ' dgvTBForexImported has rows.
                            If dgvTBForex.Rows.Count > 0 Then
                                For iLoop = 0 To dgvTBForex.RowCount - 1
                                    If clsExtended.IsDBNumberNothing(dgvTBForex.Rows(iLoop).Cells(1).Tag) <> Nothing Then
                                        If (clsExtended.IsDBNumberNull(dgvTBForex.Rows(iLoop).Cells(5).Value) <> clsExtended.IsDBNumberNull(txtCurRate.Text)) Then
                                            dgvTBForex.Rows(iLoop).Cells(5).ErrorText = clsError.resourcesError.GetString("ImportDiffAcqRate")
                                            lCounter = lCounter + 1
                                        End If

                                    End If

                                Next
                            End If
                        End If
                    End With
                End If
            Else

                'For comparison - Compare with NewAcq
                Dim dsTB As New DataSet
                ' Only whether rows exist matters here. blnImported turns on the comparison with
                ' the earlier NewAcq import.
                Dim blnImported As Boolean = False
                Dim sSQL As String

                sSQL = "SELECT * FROM Trx_PreAcq_TBImport WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND       Fin_Period_Code = '" & Replace(sTBBackup, "'", "''") & "' AND " & _
                        "PreAcqType = 'NewAcq'"
                dsTB = clsConnection.gf_ExecuteDataset(sSQL)
                With dsTB
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                blnImported = True
                            End If
                        End With
                    End If
                End With

                Dim sProcedure As String
                ' The codes are passed as strings into Int parameters, so ADO.NET converts them
                ' when the command runs. They must be numeric text.
                Dim pCGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
                Dim pEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                Dim pFinPeriodCode As New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)

                sProcedure = "Movement_Forex_ValidationTB_Third"
                pCGroupCode.Value = gCompanyCode
                pEntityCode.Value = sEntityCode
                pFinPeriodCode.Value = sTBBackup

                ' dsTB is reused for the procedure result. The code below reads its Fin_COA_Code,
                ' Debit, Credit and Forex_ImportRate columns.
                dsTB = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcedure, pCGroupCode, pEntityCode, pFinPeriodCode)

                ' The comparison runs only when a NewAcq import exists. The duplicate check
                ' further down runs either way.
                If blnImported = True Then
                    With dsTB
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    Dim blnTBAcqRate As Boolean
                                    Dim blnGainLoss As Boolean
                                    ' For each procedure row, blnGainLoss records whether some
                                    ' grid row with the same account has the same net amount.
                                    ' blnTBAcqRate records whether such a row also has the same
                                    ' rate. So blnTBAcqRate can only be True when blnGainLoss is.
                                    For dMonth = 0 To .Rows.Count - 1
                                        blnGainLoss = False
                                        blnTBAcqRate = False
                                        If (dgvTBForex.Rows.Count > 0) Then
                                            For iLoop = 0 To dgvTBForex.RowCount - 1
                                                If clsExtended.IsDBNumberNothing(dgvTBForex.Rows(iLoop).Cells(1).Tag) <> Nothing Then
                                                    If (clsExtended.IsDBNumberNothing(.Rows(dMonth).Item("Fin_COA_Code")) _
                                                        = clsExtended.IsDBNumberNothing(dgvTBForex.Rows(iLoop).Cells(1).Tag)) Then
                                                        ' Nets are compared rather than the separate sides.
                                                        ' Example: Debit 500 and Credit 200 give 300, which
                                                        ' matches a grid row with debit 300 and credit 0.
                                                        If (clsExtended.IsDBNumberNull(.Rows(dMonth).Item("Debit")) - clsExtended.IsDBNumberNull(.Rows(dMonth).Item("Credit")) = clsExtended.IsDBNumberNull(dgvTBForex.Rows(iLoop).Cells(3).Value) - clsExtended.IsDBNumberNull(dgvTBForex.Rows(iLoop).Cells(4).Value)) Then
                                                            blnGainLoss = True
                                                            'Rate has to match with any of the row
                                                            If (clsExtended.IsDBNumberNull(.Rows(dMonth).Item("Forex_ImportRate")) = clsExtended.IsDBNumberNull(dgvTBForex.Rows(iLoop).Cells(5).Value)) Then
                                                                blnTBAcqRate = True
                                                            End If
                                                        End If

                                                    End If

                                                End If
                                            Next
                                        End If

                                        'Difference in exchange rate between tb import and prev import tb (new acq)
                                        If blnGainLoss = True And blnTBAcqRate = False Then
                                            ' The net matched but no matching row had the same
                                            ' rate. Every grid row of that account gets its cell 5
                                            ' marked, not only the rows whose net matched.
                                            If dgvTBForex.Rows.Count > 0 Then
                                                For iLoop = 0 To dgvTBForex.RowCount - 1
                                                    If clsExtended.IsDBNumberNothing(dgvTBForex.Rows(iLoop).Cells(1).Tag) <> Nothing Then
                                                        If (clsExtended.IsDBNumberNothing(.Rows(dMonth).Item("Fin_COA_Code")) _
                                                            = clsExtended.IsDBNumberNothing(dgvTBForex.Rows(iLoop).Cells(1).Tag)) Then
                                                            dgvTBForex.Rows(iLoop).Cells(5).ErrorText = clsError.resourcesError.GetString("ImportDiffTBAcqRate")
                                                            lCounter = lCounter + 1
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        ElseIf blnGainLoss = False And blnTBAcqRate = False Then
                                            'If entire new account has taken as "Aquisition" or genuine data correction change in exchange rate
                                            Dim blnGainLoss_Error As Boolean = False
                                            ' This branch means no row of the account matched the
                                            ' net. Only sides greater than zero are marked.
                                            ' Example: debit 0 and credit 250 marks cell 4 alone
                                            ' and adds 1.
                                            If dgvTBForex.Rows.Count > 0 Then
                                                For iLoop = 0 To dgvTBForex.RowCount - 1
                                                    If clsExtended.IsDBNumberNothing(dgvTBForex.Rows(iLoop).Cells(1).Tag) <> Nothing Then
                                                        If (clsExtended.IsDBNumberNothing(.Rows(dMonth).Item("Fin_COA_Code")) = clsExtended.IsDBNumberNothing(dgvTBForex.Rows(iLoop).Cells(1).Tag)) Then
                                                            blnGainLoss_Error = True
                                                            If (clsExtended.IsDBNumberNull(dgvTBForex.Rows(iLoop).Cells(3).Value) > 0) Then
                                                                dgvTBForex.Rows(iLoop).Cells(3).ErrorText = clsError.resourcesError.GetString("ImportDiffTBAcq")
                                                                lCounter = lCounter + 1
                                                            End If
                                                            If (clsExtended.IsDBNumberNull(dgvTBForex.Rows(iLoop).Cells(4).Value) > 0) Then
                                                                dgvTBForex.Rows(iLoop).Cells(4).ErrorText = clsError.resourcesError.GetString("ImportDiffTBAcq")
                                                                lCounter = lCounter + 1
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                                ' The account has no grid row at all. The marks go
                                                ' on cells 3 and 4 of the grid's last row, adding 2.
                                                If (blnGainLoss_Error = False) Then
                                                    'If Row is Not Found for the imported Acct
                                                    dgvTBForex.Rows(dgvTBForex.Rows.Count - 1).Cells(3).ErrorText = clsError.resourcesError.GetString("ImportDiffTBAcq")
                                                    lCounter = lCounter + 1
                                                    dgvTBForex.Rows(dgvTBForex.Rows.Count - 1).Cells(4).ErrorText = clsError.resourcesError.GetString("ImportDiffTBAcq")
                                                    lCounter = lCounter + 1
                                                End If

                                            End If
                                        End If
                                    Next
                                End If
                            End With
                        End If
                    End With
                End If

                ' Flags exact duplicates: same Tag, debit, credit and rate. Each row is compared
                ' with every later row, scanning back from the end, and only the later row is
                ' marked. Each matching pair adds 3. With three identical rows, row 0 marks rows 1
                ' and 2, then row 1 marks row 2 again, for a total of 9.
                With dgvTBForex

                    If .Rows.Count > 0 Then
                        For iLoop = 0 To .Rows.Count - 1
                            If clsExtended.IsDBNumberNothing(.Rows(iLoop).Cells(1).Tag) <> Nothing Then
                                ' The last row has no later rows to compare with, so the outer
                                ' loop stops there.
                                If iLoop + 1 > .Rows.Count - 1 Then
                                    Exit For
                                End If
                                For dMonth = .Rows.Count - 1 To iLoop + 1 Step -1
                                    If clsExtended.IsDBNumberNothing(.Rows(dMonth).Cells(1).Tag) <> Nothing Then
                                        ' Tags are compared directly here, while the check above
                                        ' goes through IsDBNumberNothing.
                                        If (.Rows(iLoop).Cells(1).Tag = .Rows(dMonth).Cells(1).Tag) Then
                                            If (clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(3).Value) = clsExtended.IsDBNumberNull(.Rows(dMonth).Cells(3).Value)) Then
                                                If (clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(4).Value) = clsExtended.IsDBNumberNull(.Rows(dMonth).Cells(4).Value)) Then
                                                    If (clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(5).Value) = clsExtended.IsDBNumberNull(.Rows(dMonth).Cells(5).Value)) Then
                                                        .Rows(dMonth).Cells(3).ErrorText = clsError.resourcesError.GetString("InvalidDuplicateCode")
                                                        lCounter = lCounter + 1

                                                        .Rows(dMonth).Cells(4).ErrorText = clsError.resourcesError.GetString("InvalidDuplicateCode")
                                                        lCounter = lCounter + 1

                                                        .Rows(dMonth).Cells(5).ErrorText = clsError.resourcesError.GetString("InvalidDuplicateCode")
                                                        lCounter = lCounter + 1
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Next dMonth
                            End If
                        Next iLoop
                    End If
                End With

            End If

        Catch ex As Exception
            ' A failure returns a nonzero count, so callers treat the grid as not valid.
            lCounter = 1
            gclsError.gf_ErrorHandler(ex, True)
        End Try

        Return lCounter
    End Function
    ''' <summary>
    ''' Returns True only when every row of the first table in lExcelDataset has a "code" found as
    ''' an AccSource in the entity's mapping. Unmapped rows are listed by Code and Description in
    ''' dgvErrorlist, and label19 is set to prompt for the mapping.
    ''' </summary>
    Public Function gf_TBValidation(ByRef dgvImportedTB As DrateTix.FMerge_DataGridViewEntry, ByRef lExcelDataset As DataSet, ByRef dgvErrorlist As DrateTix.FMerge_DataGridView, ByRef sEntityCode As String, ByRef label19 As Label) As Boolean
        Dim dsMap As DataSet
        Dim dtError As DataTable
        Dim intErrorCount As Integer
        Try
            gf_TBValidation = True
            ' A fresh table for each call, so the error grid never shows entries from an earlier
            ' run.
            dtError = New DataTable("ErrorList")
            dtError.Rows.Clear()
            dtError.Columns.Clear()
            dtError.Columns.Add("Code", GetType(String))
            dtError.Columns.Add("Description", GetType(String))
            label19.Text = "Please assign chart of account mapping for the following item"
            intErrorCount = 0
            ' gf_RetrieveTBValidation takes dsMap ByRef and replaces this empty DataSet with the
            ' query result.
            dsMap = New DataSet
            ' If the mapping query fails, the error is reported and the validation returns False.
            Call gf_RetrieveTBValidation(dsMap, sEntityCode)
            ' If lExcelDataset has no table, Tables(0) throws and the catch returns False.
            With lExcelDataset.Tables(0)
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        Dim dr As DataRow = .Rows(i)
                        If Not gf_TBValidation(dsMap, dr("code")) Then
                            intErrorCount = intErrorCount + 1
                            Dim dtr As DataRow
                            dtr = dtError.NewRow
                            dtr("Code") = dr("Code")
                            dtr("Description") = dr("Description")
                            dtError.Rows.Add(dtr)
                        End If
                        dr = Nothing
                    Next
                End If
            End With
            ' The grid is bound even when no errors were found, so an earlier list is replaced by
            ' an empty one.
            If Not dgvErrorlist Is Nothing Then
                dgvErrorlist.DataSource = dtError
                dgvErrorlist.Refresh()
            End If
            ' One unmapped code is enough to fail. Otherwise the True set at the start is
            ' returned.
            If intErrorCount > 0 Then
                Return False
            End If
            Return gf_TBValidation
        Catch ex As Exception
            ' Any failure, including one rethrown while loading the mapping, ends as False without
            ' being shown in the error grid.
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Exceptions are reported and passed on to the caller.
    ''' </summary>
    Private Sub gf_RetrieveTBValidation(ByRef dsMap As DataSet, ByRef sEntityCode As String)
        Dim sSQL As String
        Try
            ' Quotes in both codes are doubled so the SQL text stays well formed. Every column of
            ' the entity's mapping rows is returned for the lookup below.
            sSQL = "SELECT * FROM Trx_COAMap WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "'"
            dsMap = clsConnection.gf_ExecuteDataset(sSQL)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Looks up sAccSource in the AccSource column of the mapping table. A missing table, an empty
    ''' table or any exception gives False, so with no mapping every code is reported. Example: code
    ''' A'1 becomes the filter AccSource = 'A''1'.
    ''' </summary>
    Private Function gf_TBValidation(ByRef dsMap As DataSet, ByRef sAccSource As String) As Boolean

        Try
            With dsMap
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim drMap() As DataRow
                            Dim sFilterSource As String
                            sFilterSource = sAccSource
                            sFilterSource = sFilterSource.Replace("'", "''")
                            drMap = .Select("AccSource = '" & sFilterSource & "'")
                            If drMap.Length > 0 Then
                                Return True
                            Else
                                ' Sets the return value and falls through to End Function, which
                                ' returns it.
                                gf_TBValidation = False
                            End If
                        Else
                            Return False
                        End If
                    End With

                Else
                    Return False
                End If
            End With

        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' ErrorType "Excel0" runs the same mapping check as gf_TBValidation on lDSPrevTBImport. "Map0"
    ''' or any other value returns True and leaves the error grid untouched.
    ''' </summary>
    Public Function gf_TBValidationMultiPeriod(ByRef lDSPrevTBImport As DataSet, ByRef dgvErrorlist As DrateTix.FMerge_DataGridView, ByRef ErrorType As String, ByRef sEntityCode As String) As Boolean
        Dim dsMap As DataSet
        Dim dtError As DataTable
        Dim intErrorCount As Integer
        Try
            gf_TBValidationMultiPeriod = True
            dtError = New DataTable("ErrorList")
            dtError.Rows.Clear()
            dtError.Columns.Clear()
            dtError.Columns.Add("Code", GetType(String))
            dtError.Columns.Add("Description", GetType(String))
            If ErrorType = "Map0" Then
            ElseIf ErrorType = "Excel0" Then
                intErrorCount = 0
                dsMap = New DataSet
                Call gf_RetrieveTBValidation(dsMap, sEntityCode)
                With lDSPrevTBImport.Tables(0)
                    If .Rows.Count > 0 Then
                        Dim i As Integer
                        For i = 0 To .Rows.Count - 1
                            Dim dr As DataRow = .Rows(i)
                            ' Rows here are looked up by their AccSource column rather than by
                            ' "code". Code and Description are still copied into the error list.
                            If Not gf_TBValidation(dsMap, dr("AccSource")) Then
                                intErrorCount = intErrorCount + 1
                                Dim dtr As DataRow
                                dtr = dtError.NewRow
                                dtr("Code") = dr("Code")
                                dtr("Description") = dr("Description")
                                dtError.Rows.Add(dtr)
                            End If
                            dr = Nothing
                        Next
                    End If
                End With
                If Not dgvErrorlist Is Nothing Then
                    dgvErrorlist.DataSource = dtError
                    dgvErrorlist.Refresh()
                End If
                If intErrorCount > 0 Then
                    Return False
                End If
            End If
            Return gf_TBValidationMultiPeriod
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the number of mapped rows whose exchange rate is not positive. Each such row has its
    ''' cell 5 marked with ErrorText.
    ''' </summary>
    Public Function gf_ValidateEquityExRate(ByRef dgvTBForex As DrateTix.FMerge_DataGridViewEntry) As Integer
        Dim lCounter As Integer
        Dim iLoop As Integer

        Try
            lCounter = 0

            With dgvTBForex
                ' Clears cells 1 to 5, one more column than gf_TrialBalanceValidationThird clears.
                For iLoop = 0 To .RowCount - 1
                    .Rows(iLoop).Cells(1).ErrorText = ""
                    .Rows(iLoop).Cells(2).ErrorText = ""
                    .Rows(iLoop).Cells(3).ErrorText = ""
                    .Rows(iLoop).Cells(4).ErrorText = ""
                    .Rows(iLoop).Cells(5).ErrorText = ""
                Next
            End With

            With dgvTBForex
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        ' Only rows with a mapped account, meaning a non-empty Tag, need a rate.
                        If clsExtended.IsDBStrNull(.Rows(iLoop).Cells(1).Tag) <> "" Then
                            ' A rate read as 0 or negative fails. Example: 0 marks cell 5 and adds
                            ' 1.
                            If (clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(5).Value) <= 0) Then
                                .Rows(iLoop).Cells(5).ErrorText = clsError.resourcesError.GetString("InvalidForex")
                                lCounter = lCounter + 1
                            End If
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' After a reported exception the count is reset to 0. gf_TrialBalanceValidationThird
            ' returns 1 in the same case.
            lCounter = 0
            gclsError.gf_ErrorHandler(ex, True)
        End Try

        Return lCounter
    End Function

End Class
