' Validates a journal entry before it is inserted, using the entry form's controls: grid rows,
' totals, lookups, journal number and date. The public gf_Validate runs checks in a fixed order
' and stops at the first failing stage. It puts the error on the ErrorProvider or on grid cells,
' and returns False. Along the way it calls the private gf_Validate overload for the duplicate
' journal-number check. It then queries the group's chart-of-accounts segmentation and its
' unallocated/unclassified codes to check the grid's classification columns. Year-lock, period and
' auto-reversal checks come last, and they need the next period date that is worked out first when
' auto-reversal or reclass is set.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports DrateTix
Imports System.Windows.Forms
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsConnection


Partial Public Class clsJournalEntry
    Inherits clsData

#Region " To Validate Function (Insert)"
    Public Overloads Function gf_Validate(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef txtTotalDebit As FMerge_TextBox, ByRef txtTotalCredit As FMerge_TextBox, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
    ByRef ErrorProvider As ErrorProvider, ByRef txtJournalNo As FMerge_TextBox, ByRef dtpDate As DateTimePicker, ByRef chkSegment As CheckBox, ByRef cboAggregate As FMerge_LookUp, Optional ByVal iFinCode As Integer = 0, Optional ByRef BatchErrorStatus As String = "", Optional ByRef blnAutoReversal As Boolean = False, Optional ByRef blnReclassType As Boolean = False) As Boolean

        ' Any exception from the checks or from the helpers is caught below, so callers only ever
        ' get True or False from this function.
        Try
            ' Clears errors left on controls by an earlier run, so only problems found in this run
            ' stay visible.
            ErrorProvider.Clear()

            'check if user keyin Journalno with blank spaces
            If txtJournalNo.Text.Contains(" ") Then
                ' Only this check and a few later ones (duplicate number, next-year period,
                ' dividend year, auto-reversal year lock) write text into BatchErrorStatus. The
                ' other failures return False and leave it as passed in.
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("JournalNoBlankSpace"))
                BatchErrorStatus = resourcesError.GetString("JournalNoBlankSpace")
                Return False
            End If

            ' Resolves to the private two-argument overload. A non-zero iFinCode lets a journal
            ' being edited keep its own number, while any other journal in the group with the same
            ' number fails here.
            If Not gf_Validate(iFinCode, txtJournalNo) Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNoExist"))
                BatchErrorStatus = resourcesError.GetString("TrxJournalNoExist")
                Return False
            End If

            If Not gf_DetermineIsProfitAndLossExists() Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("ProfitAndLossBlank"))
                Return False
            End If

            ' cboEntity validation
            If cboInvestingCo.Text = "" And cboEntity.Text = "" Then
                ' The entry needs at least one of investing company or entity. Both controls get
                ' the same error so the user sees which fields are involved.
                ErrorProvider.SetError(cboInvestingCo, resourcesError.GetString("TrxJournalEntity"))
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            ' cboAggregate Validation
            If cboAggregate.Text = "" Then
                ErrorProvider.SetError(cboAggregate, resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            ' The totals are compared as text, so they must be formatted the same way. For
            ' example, "1,000.00" and "1000.00" would count as unequal.
            If txtTotalDebit.Text <> txtTotalCredit.Text Then
                ErrorProvider.SetError(txtTotalDebit, resourcesError.GetString("TrxJournalBalance"))
                Return False
            End If

            ' A balanced journal whose totals are both zero or blank still fails here, so an empty
            ' entry cannot pass.
            If IsDBNumberNull(txtTotalDebit.Text) = 0 Or IsDBNumberNull(txtTotalCredit.Text) = 0 Then
                ErrorProvider.SetError(txtTotalDebit, resourcesError.GetString("TrxJournalBalanceInvalid"))
                Return False
            End If

            ' The blank-number check runs after the duplicate lookup, so that lookup can also run
            ' with an empty number.
            If txtJournalNo.Text = "" Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNo"))
                Return False
            End If

            ' The loop counts errors instead of returning at the first one, so every bad cell in
            ' the grid gets its ErrorText before the function returns.
            Dim iErrorCountAmt As Integer = 0

            For iIndex As Integer = 0 To dgvDetails.Rows.Count - 1
                ' Cells 2 and 3 hold the amounts. Any row with a value in either one needs a
                ' non-blank code in cell 0, otherwise cell 0 is flagged.
                If Not dgvDetails.Rows(iIndex).Cells(2).Value Is Nothing Then
                    If dgvDetails.Rows(iIndex).Cells(0).Value Is Nothing _
                    Or IsDBStrNull(dgvDetails.Rows(iIndex).Cells(0).Value) = "" Then
                        dgvDetails.Rows(iIndex).Cells(0).ErrorText = resourcesError.GetString("TrxJournalAccCode")
                        iErrorCountAmt += 1
                    End If
                End If
                If Not dgvDetails.Rows(iIndex).Cells(3).Value Is Nothing Then
                    If dgvDetails.Rows(iIndex).Cells(0).Value Is Nothing _
                    Or IsDBStrNull(dgvDetails.Rows(iIndex).Cells(0).Value) = "" Then
                        dgvDetails.Rows(iIndex).Cells(0).ErrorText = resourcesError.GetString("TrxJournalAccCode")
                        iErrorCountAmt += 1
                    End If
                End If

                ' When both amount cells hold values that are both blank strings, the row counts
                ' as having no amount and cell 2 is flagged.
                If Not dgvDetails.Rows(iIndex).Cells(2).Value Is Nothing And Not dgvDetails.Rows(iIndex).Cells(3).Value Is Nothing Then
                    If IsDBStrNull(dgvDetails.Rows(iIndex).Cells(2).Value) = "" And IsDBStrNull(dgvDetails.Rows(iIndex).Cells(3).Value) = "" Then
                        dgvDetails.Rows(iIndex).Cells(2).ErrorText = resourcesError.GetString("TrxJournalAmount")
                        iErrorCountAmt += 1
                    End If
                End If


                ' Negative amounts are rejected in either amount column. A row that is fully empty
                ' passes these checks.
                If IsDBNumberNull(dgvDetails.Rows(iIndex).Cells(2).Value) < 0 Then
                    dgvDetails.Rows(iIndex).Cells(2).ErrorText = resourcesError.GetString("PositiveAmtOnly")
                    iErrorCountAmt += 1
                End If

                If IsDBNumberNull(dgvDetails.Rows(iIndex).Cells(3).Value) < 0 Then
                    dgvDetails.Rows(iIndex).Cells(3).ErrorText = resourcesError.GetString("PositiveAmtOnly")
                    iErrorCountAmt += 1
                End If

            Next

            ' The classification checks below only run once every row has passed the basic checks.
            If iErrorCountAmt > 0 Then Return False

            '----------------------------------------------------------------------------------------------------------------
            'To check if coas are under the correct category of Unallocated and Unclassified
            '----------------------------------------------------------------------------------------------------------------
            Dim sUnallocatedIndustry As String = "0"
            ' If the group has no M_GroupProfile_Extra row, all four codes stay "0" and the
            ' comparisons below use that value.
            Dim sUnclassifiedIndustry As String = "0"
            Dim sUnallocatedCountry As String = "0"
            Dim sUnclassifiedCountry As String = "0"

            ' DsBS holds the segmentation rows for every COA of the current group. Each row's
            ' cell-0 Tag is looked up in it through gf_CheckDSUncUna.
            Dim DsBS As DataSet = New DataSet()
            Dim Ds As DataSet = New DataSet()
            Dim strSql As String

            'Retrieve the coas and update to the tag for later reference
            strSql = "SELECT Fin_COA_Code, BusinessSegment, CustomerLocation, CustomerAssets, " & _
                     "AccountTypeCode FROM M_COA_LevelFour WITH (NOLOCK) " & _
                     "INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                     "     M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                     "     INNER JOIN M_AccountType WITH (NOLOCK) ON " & _
                     "     M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode " & _
                     "WHERE M_COA_LevelFour.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                     "      M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL"

            ' The group code is embedded with single quotes doubled, so a value such as AB'1
            ' becomes AB''1 inside the SQL literal.
            DsBS = gf_ExecuteDataset(strSql)

            'Get all the unallocated and unclassified records
            strSql = "SELECT UnallocatedIndustry, UnclassifiedIndustry, UnallocatedCountry, UnclassifiedCountry FROM M_GroupProfile_Extra WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'"
            Ds = gf_ExecuteDataset(strSql)
            With Ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first profile row is used.
                            sUnallocatedIndustry = .Rows(0).Item("UnallocatedIndustry")
                            sUnclassifiedIndustry = .Rows(0).Item("UnclassifiedIndustry")
                            sUnallocatedCountry = .Rows(0).Item("UnallocatedCountry")
                            sUnclassifiedCountry = .Rows(0).Item("UnclassifiedCountry")
                        End If
                    End With
                End If
            End With

            ' The counter is reset so that only classification errors decide the result of this
            ' stage.
            iErrorCountAmt = 0

            With dgvDetails
                For iIndex As Integer = 0 To .Rows.Count - 1
                    With .Rows(iIndex)
                        ' Rows whose cell-0 Tag is zero or empty skip all three classification
                        ' checks.
                        If Not IsDBNumberNothing(.Cells(0).Tag) = 0 Then
                            '===========================================================================================================
                            ' check for Business Segment (column CustomerType). If businessSegment e.g.(Listed, unlisted, mutual fund) 
                            ' then class should be mapped to Unallocated and Unclassified
                            '===========================================================================================================
                            If gf_CheckDSUncUna(DsBS, .Cells(0).Tag, 4, True) Then
                                ' When gf_CheckDSUncUna reports the unclassified case for column
                                ' 4, the cell's Tag must be positive and must equal the group's
                                ' unclassified industry code. A missing tag and a different code
                                ' get the same message.
                                If Not IsDBNumberNothing(.Cells(4).Tag) > 0 Then
                                    .Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrorCountAmt += 1
                                ElseIf .Cells(4).Tag <> sUnclassifiedIndustry Then
                                    .Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrorCountAmt += 1
                                End If
                            Else
                                ' When the unallocated case applies instead, the same rule holds
                                ' with the unallocated industry code.
                                If gf_CheckDSUncUna(DsBS, .Cells(0).Tag, 4, False) Then
                                    If Not IsDBNumberNothing(.Cells(4).Tag) > 0 Then
                                        .Cells(4).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iErrorCountAmt += 1
                                    ElseIf .Cells(4).Tag <> sUnallocatedIndustry Then
                                        .Cells(4).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iErrorCountAmt += 1
                                    End If
                                Else
                                    ' When neither case applies, a set Tag must not be either
                                    ' special code. For example, with an unclassified industry
                                    ' code of 7, a Tag of 7 here is rejected.
                                    If Not IsDBNumberNothing(.Cells(4).Tag) = 0 Then
                                        If .Cells(4).Tag = sUnclassifiedIndustry Then
                                            .Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                            iErrorCountAmt += 1
                                        ElseIf .Cells(4).Tag = sUnallocatedIndustry Then
                                            .Cells(4).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                            iErrorCountAmt += 1
                                        End If
                                    End If
                                End If
                            End If

                            '===========================================================================================================
                            ' check for customer location(column customer location). If customer location e.g.(Asia, Oceania, Europe, Others) 
                            ' then class should be mapped to Unallocated and Unclassified
                            '===========================================================================================================
                            If gf_CheckDSUncUna(DsBS, .Cells(0).Tag, 5, True) Then
                                ' Column 5 follows the same three-way rule as column 4, but
                                ' compares against the group's country codes.
                                If Not IsDBNumberNothing(.Cells(5).Tag) > 0 Then
                                    .Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrorCountAmt += 1
                                ElseIf .Cells(5).Tag <> sUnclassifiedCountry Then
                                    .Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrorCountAmt += 1
                                End If
                            Else
                                If gf_CheckDSUncUna(DsBS, .Cells(0).Tag, 5, False) Then
                                    If Not IsDBNumberNothing(.Cells(5).Tag) > 0 Then
                                        .Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iErrorCountAmt += 1
                                    ElseIf .Cells(5).Tag <> sUnallocatedCountry Then
                                        .Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iErrorCountAmt += 1
                                    End If
                                Else
                                    If Not IsDBNumberNothing(.Cells(5).Tag) = 0 Then
                                        If .Cells(5).Tag = sUnclassifiedCountry Then
                                            .Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                            iErrorCountAmt += 1
                                        ElseIf .Cells(5).Tag = sUnallocatedCountry Then
                                            .Cells(5).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                            iErrorCountAmt += 1
                                        End If
                                    End If
                                End If
                            End If

                            '===========================================================================================================
                            ' check for customer assets (column customer assets). If customer asset (8) then class 
                            ' should be mapped to Unallocated and Unclassified
                            '===========================================================================================================
                            If gf_CheckDSUncUna(DsBS, .Cells(0).Tag, 6, True) Then
                                ' Column 6 uses the same three-way rule and compares against the
                                ' same country codes as column 5.
                                If Not IsDBNumberNothing(.Cells(6).Tag) > 0 Then
                                    .Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrorCountAmt += 1
                                ElseIf .Cells(6).Tag <> sUnclassifiedCountry Then
                                    .Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iErrorCountAmt += 1
                                End If
                            Else
                                If gf_CheckDSUncUna(DsBS, .Cells(0).Tag, 6, False) Then
                                    If Not IsDBNumberNothing(.Cells(6).Tag) > 0 Then
                                        .Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iErrorCountAmt += 1
                                    ElseIf .Cells(6).Tag <> sUnallocatedCountry Then
                                        .Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iErrorCountAmt += 1
                                    End If
                                Else
                                    If Not IsDBNumberNothing(.Cells(6).Tag) = 0 Then
                                        If .Cells(6).Tag = sUnclassifiedCountry Then
                                            .Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                            iErrorCountAmt += 1
                                        ElseIf .Cells(6).Tag = sUnallocatedCountry Then
                                            .Cells(6).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                            iErrorCountAmt += 1
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    End With
                Next
            End With
            ' Cell errors from this stage are left on the grid for the user to see.
            If iErrorCountAmt > 0 Then Return False

            ' dtp receives the next period end date from gf_retrieveNextPeriodEndDateAndCode. The
            ' later year-lock and auto-reversal checks read it.
            Dim dtp As New DateTimePicker
            Dim sMessage As String = ""

            Dim blnIsFinPeriodOK As Boolean

            ' The next-period checks only run for auto-reversal or reclass entries, because those
            ' post into the following period.
            If blnAutoReversal Or blnReclassType Then
                Dim cboSearch As New FMerge_LookUp
                gf_retrieveNextPeriodEndDateAndCode(dtpDate, dtp, Nothing, blnIsFinPeriodOK)
                ' DTP will always fail for Current FinYr End as NextFinYr's End Date will have a new Finyr Code.

                If Not blnIsFinPeriodOK Then
                    ErrorProvider.SetError(dtpDate, resourcesError.GetString("VerifyNextYear"))
                    BatchErrorStatus = resourcesError.GetString("VerifyNextYear")
                    Return False
                End If

                ' This runs after the period lookup succeeds, since it compares the entry date
                ' with the next period date held in dtp.
                If Not gf_ValidateYearForDividend(dgvDetails, dtpDate, dtp) Then
                    ErrorProvider.SetError(dtpDate, resourcesError.GetString("ValidateNextYearForDividend"))
                    BatchErrorStatus = resourcesError.GetString("ValidateNextYearForDividend")
                    Return False
                End If

            End If


            ' Year-lock and YL-record checks on the entry itself apply to every journal, whatever
            ' the flags.
            If Not gf_ValidateYearLock(ErrorProvider, dtpDate, False) Then
                Return False
            End If

            If Not gf_ValidateYLRecord(ErrorProvider, iFinCode, False, dtpDate, False, Nothing) Then
                Return False
            End If

            If blnAutoReversal Or blnReclassType Then
                ' The period taken from the next-period date must also be unlocked, because the
                ' reversing entry lands there.
                If gf_IsYearLock(gf_Period(dtp.Value)) Then
                    gclsError.gf_ErrorHandler("YearLockAutoReversal", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    BatchErrorStatus = resourcesError.GetString("YearLockAutoReversal")
                    Return False
                End If
            End If
            Dim strNewAutoRevJournalCode As String = ""
            Dim strNewAutoRevSubJrnlCode As String = ""

            ' Fills the two codes by reference. They stay empty when gf_CheckAutoReversal supplies
            ' nothing, and then the check below is skipped.
            gf_CheckAutoReversal(iFinCode, strNewAutoRevJournalCode, strNewAutoRevSubJrnlCode)

            If strNewAutoRevJournalCode <> "" Then
                ' The reversing journal is checked against dtp with the flag set to True. Any
                ' message it produces is shown through the error handler before returning False.
                If Not gf_ValidateYLRecord(ErrorProvider, strNewAutoRevJournalCode, False, dtp, True, sMessage) Then
                    gclsError.gf_ErrorHandler(sMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                    Return False
                End If
            End If

            ' True is reached only after every stage above has passed.
            Return True

        Catch ex As Exception
            ' The exception is reported through the shared handler and turned into a plain
            ' failure.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' This returns True unless a journal with the same number exists in the current group. Any
    ''' exception is passed on to the caller.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef sFinCode As String, ByRef txtJournalNo As FMerge_TextBox) As Boolean

        Dim iJournalCode As Integer
        Dim Ds As DataSet
        Dim strSql As String

        gf_Validate = True

        ' An empty code is treated as 0, meaning a new journal. A non-numeric code makes the
        ' conversion below throw, and that exception reaches the caller.
        If sFinCode = "" Then
            iJournalCode = 0
        Else
            iJournalCode = sFinCode
        End If

        ' For an existing journal (a positive code), its own row is excluded, so saving it again
        ' with an unchanged number does not count as a duplicate. For example, journal 15 numbered
        ' JV001 only fails if another journal in the group also uses JV001.
        If iJournalCode > 0 Then

            strSql = "SELECT JournalNo FROM Trx_Journal_Main WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & _
                   "' AND Fin_JournalCode <> " & iJournalCode & _
                   " AND JournalNo = '" & Replace(txtJournalNo.Text, "'", "''") & "'"

        Else
            ' A zero or negative code matches every journal in the group with this number.
            strSql = "SELECT JournalNo FROM Trx_Journal_Main WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & _
                   "' AND  JournalNo = '" & Replace(txtJournalNo.Text, "'", "''") & "'"

        End If

        ' The journal number is compared exactly as typed, including any surrounding spaces, apart
        ' from the quote doubling.
        Ds = gf_ExecuteDataset(strSql)

        With Ds
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' One matching row is enough to report a duplicate.
                        gf_Validate = False
                        Exit Function
                    End If
                End With
            End If
        End With

    End Function

#End Region

End Class
