' Validates a segmented journal entry before it is saved. Header controls are checked first, then
' the detail grid, then each row's segment code against the group's profile, and last the year
' lock and record rules. A header failure stops at the first problem and marks one control through
' the ErrorProvider. Grid failures are counted across all rows and marked on individual cells, so
' every bad cell shows at once. The segment pass loads chart-of-account segmentation and the
' group's unallocated and unclassified codes once, then checks column 7, 8 or 9 of each row
' depending on the chosen segment type.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports FMergeControl.FMerge_Button
Imports FMergeControl.FMerge_DataGridViewEntry
Imports FMergeControl.FMerge_Label
Imports FMergeControl.FMerge_TextBox
Imports FMergeControl.FMerge_LookUp

Partial Public Class clsJournalEntryAddSgmt
    Inherits clsJournalEntry

#Region "Validation Function"
    ''' <summary>
    ''' Returns True only when every stage passes. When iFinCode is above zero, rows with that
    ''' Fin_JournalCode are left out of the duplicate-number check, so a record being resaved does
    ''' not clash with its own number.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef txtTotalDebit As DrateTix.FMerge_TextBox, ByRef txtTotalCredit As DrateTix.FMerge_TextBox, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtJournalNo As DrateTix.FMerge_TextBox, ByRef dtpDate As System.Windows.Forms.DateTimePicker, ByRef chkSegment As System.Windows.Forms.CheckBox, ByRef cboAggregate As DrateTix.FMerge_LookUp, ByRef cboSegmentType As DrateTix.FMerge_LookUp, ByRef cboLevelFour As DrateTix.FMerge_LookUp, ByRef txtTotalDr As DrateTix.FMerge_TextBox, ByRef txtTotalCr As DrateTix.FMerge_TextBox, ByRef txtRate As DrateTix.FMerge_NumberBox, Optional ByVal iFinCode As Integer = 0) As Boolean
        Try
            Dim iCountErr As Integer
            ' Clears only control-level marks from earlier calls; grid cells get their messages
            ' through ErrorText further down.
            ErrorProvider.Clear()

            ' A space anywhere rejects the number, leading or trailing included, e.g. "JV 001".
            If txtJournalNo.Text.Contains(" ") Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("JournalNoBlankSpace"))
                Return False
            End If

            Dim strSQL As String
            ' Single quotes are doubled before the number goes into the query text, so AB'1 is
            ' sent as 'AB''1'.
            If iFinCode > 0 Then
                strSQL = "SELECT JournalNo FROM Trx_Journal_Main WITH (NOLOCK) " & _
                         "WHERE GroupCode='" & gCompanyCode & "' AND Fin_JournalCode <> " & iFinCode & " AND JournalNo = '" & txtJournalNo.Text.Replace("'", "''") & "'"
            Else
                strSQL = "SELECT JournalNo FROM Trx_Journal_Main WITH (NOLOCK) " & _
                         "WHERE GroupCode='" & gCompanyCode & "' AND  JournalNo = '" & txtJournalNo.Text.Replace("'", "''") & "'"
            End If
            Dim dsChk As DataSet = clsConnection.gf_ExecuteDataset(strSQL)
            ' Any returned row means the number is already used in this group.
            If dsChk.Tables(0).Rows.Count > 0 Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNoExist"))
                Return False
            End If

            ' This check has no control of its own, so its message is shown on the journal number
            ' box.
            If gf_DetermineIsProfitAndLossExists() = False Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("ProfitAndLossBlank"))
                Return False
            End If

            ' Only one of investing company or entity is required; when both are empty, both
            ' controls are marked.
            If cboInvestingCo.Text = "" And cboEntity.Text = "" Then
                ErrorProvider.SetError(cboInvestingCo, resourcesError.GetString("TrxJournalEntity"))
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            ' Reuses the entity message for the aggregate lookup.
            If cboAggregate.Text = "" Then
                ErrorProvider.SetError(cboAggregate, resourcesError.GetString("TrxJournalEntity"))
                Return False
            End If

            ' Zero is rejected with its own message before the sign is checked: a rate of 0 gives
            ' ErrExchangeRate and -1.5 gives PositiveAmtOnly.
            If IsDBNumberNull(txtRate.Text) = 0 Then
                ErrorProvider.SetError(txtRate, resourcesError.GetString("ErrExchangeRate"))
                Return False
            ElseIf IsDBNumberNull(txtRate.Text) < 0 Then
                ErrorProvider.SetError(txtRate, resourcesError.GetString("PositiveAmtOnly"))
                Return False
            End If

            ' The totals are compared as text, so they must match character for character;
            ' "1000.00" and "1000" count as unbalanced.
            If txtTotalDebit.Text <> txtTotalCredit.Text Then
                ErrorProvider.SetError(txtTotalDebit, resourcesError.GetString("TrxJournalBalance"))
                Return False
            End If

            ' The second pair of totals is held to the same rule independently of the first pair.
            If txtTotalDr.Text <> txtTotalCr.Text Then
                ErrorProvider.SetError(txtTotalDr, resourcesError.GetString("TrxJournalBalance"))
                Return False
            End If

            ' Balanced totals can still fail here, because Or rejects the entry when either side
            ' is zero.
            If IsDBNumberNull(txtTotalDebit.Text) = 0 Or IsDBNumberNull(txtTotalCredit.Text) = 0 Then
                ErrorProvider.SetError(txtTotalDebit, resourcesError.GetString("TrxJournalBalanceInvalid"))
                Return False
            End If

            If IsDBNumberNull(txtTotalDr.Text) = 0 Or IsDBNumberNull(txtTotalCr.Text) = 0 Then
                ErrorProvider.SetError(txtTotalDr, resourcesError.GetString("TrxJournalBalanceInvalid"))
                Return False
            End If

            ' The blank-number check runs after the space and duplicate checks, so an empty number
            ' reaches the duplicate query first.
            If txtJournalNo.Text = "" Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNo"))
                Return False
            End If

            If cboSegmentType.Text.Trim = "" Then
                ErrorProvider.SetError(cboSegmentType, resourcesError.GetString("SegmentType"))
                Return False
            End If

            If cboLevelFour.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevelFour, resourcesError.GetString("NoLevelFourCOA"))
                Return False
            End If

            ' In the first grid pass, column 0 holds the account, 2 and 3 the two amounts, and 4 a
            ' rate checked below. Errors are counted rather than returned, so every row is marked
            ' before the method gives up.
            iCountErr = 0
            With dgvDetails
                For iIndex As Integer = 0 To .Rows.Count - 1 Step 1
                    ' An amount in either column needs an account in column 0. A row with both
                    ' amount cells set and no account adds two to the count, both marked on the
                    ' same cell.
                    If Not .Rows(iIndex).Cells(2).Value Is Nothing Then
                        If .Rows(iIndex).Cells(0).Value Is Nothing Or IsDBStrNull(.Rows(iIndex).Cells(0).Value) = "" Then
                            .Rows(iIndex).Cells(0).ErrorText = resourcesError.GetString("TrxJournalAccCode")
                            iCountErr += 1
                        End If
                    End If

                    If Not .Rows(iIndex).Cells(3).Value Is Nothing Then
                        If .Rows(iIndex).Cells(0).Value Is Nothing Or IsDBStrNull(.Rows(iIndex).Cells(0).Value) = "" Then
                            .Rows(iIndex).Cells(0).ErrorText = resourcesError.GetString("TrxJournalAccCode")
                            iCountErr += 1
                        End If
                    End If

                    ' Only rows where both amount cells hold a value, yet both read as empty text,
                    ' get the missing-amount message; a row where either cell is Nothing skips
                    ' this check.
                    If Not .Rows(iIndex).Cells(2).Value Is Nothing And Not .Rows(iIndex).Cells(3).Value Is Nothing Then
                        If IsDBStrNull(.Rows(iIndex).Cells(2).Value) = "" And IsDBStrNull(.Rows(iIndex).Cells(3).Value) = "" Then
                            .Rows(iIndex).Cells(2).ErrorText = resourcesError.GetString("TrxJournalAmount")
                            iCountErr += 1
                        End If
                    End If

                    ' Negative amounts are marked on the column that holds them, so a row can gain
                    ' errors on both amount columns.
                    If IsDBNumberNull(.Rows(iIndex).Cells(2).Value) < 0 Then
                        .Rows(iIndex).Cells(2).ErrorText = resourcesError.GetString("PositiveAmtOnly")
                        iCountErr += 1
                    End If

                    If IsDBNumberNull(.Rows(iIndex).Cells(3).Value) < 0 Then
                        .Rows(iIndex).Cells(3).ErrorText = resourcesError.GetString("PositiveAmtOnly")
                        iCountErr += 1
                    End If

                    ' Not applies after the comparison, so this reads "column 0's tag is not
                    ' zero". Only such rows must carry a non-zero value in column 4.
                    If Not IsDBNumberNothing(.Rows(iIndex).Cells(0).Tag) = 0 Then
                        If IsDBNumberNull(.Rows(iIndex).Cells(4).Value) = 0 Then
                            .Rows(iIndex).Cells(4).ErrorText = resourcesError.GetString("InvalidForex")
                            iCountErr += 1
                        End If
                    End If

                    If IsDBNumberNull(.Rows(iIndex).Cells(4).Value) < 0 Then
                        .Rows(iIndex).Cells(4).ErrorText = resourcesError.GetString("PositiveAmtOnly")
                        iCountErr += 1
                    End If
                Next
            End With

            ' Returns only after all rows have been checked and marked.
            If iCountErr > 0 Then
                Return False
            End If

            Dim dsData As DataSet
            Dim dsPattern As DataSet
            Dim strSQLData, strSQLPattern As String
            ' These "0" defaults stay in force when the group has no extra profile row, and the
            ' segment codes below are compared against them.
            Dim strUnallocatedIndustry As String = "0"
            Dim strUnclassifiedIndustry As String = "0"
            Dim strUnallocatedCountry As String = "0"
            Dim strUnclassifiedCountry As String = "0"

            dsData = New DataSet
            dsPattern = New DataSet

            ' Loads segmentation for every level-four account of the group that has an account
            ' type. The whole set is passed to gf_CheckDSUncUnaSec for each row, so the database
            ' is queried once rather than once per row.
            strSQLData = "SELECT Fin_COA_Code, BusinessSegment, CustomerLocation, CustomerAssets, AccountTypeCode " & _
                         "FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_Segmentation WITH (NOLOCK) " & _
                         "ON      M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                         "     INNER JOIN M_AccountType WITH (NOLOCK) " & _
                         "ON      M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode " & _
                         "WHERE M_COA_LevelFour.GroupCode = '" & GroupId & "' AND " & _
                         "      M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL"
            dsData = clsConnection.gf_ExecuteDataset(strSQLData)

            strSQLPattern = "SELECT UnallocatedIndustry, UnclassifiedIndustry, UnallocatedCountry, UnclassifiedCountry " & _
                            "FROM M_GroupProfile_Extra WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'"
            dsPattern = clsConnection.gf_ExecuteDataset(strSQLPattern)

            ' Only the first profile row is read.
            With dsPattern
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strUnallocatedIndustry = .Rows(0).Item("UnallocatedIndustry")
                            strUnclassifiedIndustry = .Rows(0).Item("UnclassifiedIndustry")
                            strUnallocatedCountry = .Rows(0).Item("UnallocatedCountry")
                            strUnclassifiedCountry = .Rows(0).Item("UnclassifiedCountry")
                        End If
                    End With
                End If
            End With

            ' The counter is reset for the segment pass, and rows whose column 0 tag is zero are
            ' skipped entirely.
            iCountErr = 0
            With dgvDetails
                For iIndex As Integer = 0 To .Rows.Count - 1 Step 1
                    With .Rows(iIndex)
                        If Not IsDBNumberNothing(.Cells(0).Tag) = 0 Then

                            ' The segment type code selects the column: IsIndustries checks 7,
                            ' IsLocation checks 8, IsAssets checks 9. Any other code checks
                            ' nothing.
                            If cboSegmentType.Text("Code") = "IsIndustries" Then

                                ' The True call is tried first, and the False call only when it
                                ' does not return True. In that branch the tag must be positive
                                ' and equal the profile's code: with UnclassifiedIndustry "12", a
                                ' tag of 12 passes, while 0 or 15 is marked.
                                If gf_CheckDSUncUnaSec(dsData, .Cells(0).Tag, 7, True) = True Then
                                    If Not IsDBNumberNothing(.Cells(7).Tag) > 0 Then
                                        .Cells(7).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                        iCountErr += 1
                                    ElseIf .Cells(7).Tag <> strUnclassifiedIndustry Then
                                        .Cells(7).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                        iCountErr += 1
                                    End If
                                ElseIf gf_CheckDSUncUnaSec(dsData, .Cells(0).Tag, 7, False) = True Then
                                    If Not IsDBNumberNothing(.Cells(7).Tag) > 0 Then
                                        .Cells(7).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iCountErr += 1
                                    ElseIf .Cells(7).Tag <> strUnallocatedIndustry Then
                                        .Cells(7).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iCountErr += 1
                                    End If
                                Else
                                    ' For other accounts the row needs a non-zero code that is
                                    ' neither special code. A zero or missing tag gets the literal
                                    ' "Not allow blank" message instead of a resource string.
                                    If Not IsDBNumberNothing(.Cells(7).Tag) = 0 Then
                                        If .Cells(7).Tag = strUnclassifiedIndustry Then
                                            .Cells(7).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                            iCountErr += 1
                                        ElseIf .Cells(7).Tag = strUnallocatedIndustry Then
                                            .Cells(7).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                            iCountErr += 1
                                        End If
                                    Else
                                        .Cells(7).ErrorText = "Not allow blank"
                                        iCountErr += 1
                                    End If
                                End If

                            ElseIf cboSegmentType.Text("Code") = "IsLocation" Then

                                ' Same three-way structure as the industry check, applied to
                                ' column 8 and the country codes from the profile.
                                If gf_CheckDSUncUnaSec(dsData, .Cells(0).Tag, 8, True) = True Then
                                    If Not IsDBNumberNothing(.Cells(8).Tag) > 0 Then
                                        .Cells(8).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                        iCountErr += 1
                                    ElseIf .Cells(8).Tag <> strUnclassifiedCountry Then
                                        .Cells(8).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                        iCountErr += 1
                                    End If
                                ElseIf gf_CheckDSUncUnaSec(dsData, .Cells(0).Tag, 8, False) = True Then
                                    If Not IsDBNumberNothing(.Cells(8).Tag) > 0 Then
                                        .Cells(8).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iCountErr += 1
                                    ElseIf .Cells(8).Tag <> strUnallocatedCountry Then
                                        .Cells(8).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iCountErr += 1
                                    End If
                                Else
                                    If Not IsDBNumberNothing(.Cells(8).Tag) = 0 Then
                                        If .Cells(8).Tag = strUnclassifiedCountry Then
                                            .Cells(8).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                            iCountErr += 1
                                        ElseIf .Cells(8).Tag = strUnallocatedCountry Then
                                            .Cells(8).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                            iCountErr += 1
                                        End If
                                    Else
                                        .Cells(8).ErrorText = "Not allow blank"
                                        iCountErr += 1
                                    End If
                                End If

                            ElseIf cboSegmentType.Text("Code") = "IsAssets" Then

                                ' Column 9 for assets is compared against the country codes, the
                                ' same ones used for location.
                                If gf_CheckDSUncUnaSec(dsData, .Cells(0).Tag, 9, True) = True Then
                                    If Not IsDBNumberNothing(.Cells(9).Tag) > 0 Then
                                        .Cells(9).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                        iCountErr += 1
                                    ElseIf .Cells(9).Tag <> strUnclassifiedCountry Then
                                        .Cells(9).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                        iCountErr += 1
                                    End If
                                ElseIf gf_CheckDSUncUnaSec(dsData, .Cells(0).Tag, 9, False) = True Then
                                    If Not IsDBNumberNothing(.Cells(9).Tag) > 0 Then
                                        .Cells(9).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iCountErr += 1
                                    ElseIf .Cells(9).Tag <> strUnallocatedCountry Then
                                        .Cells(9).ErrorText = resourcesError.GetString("InvalidUnallocatedCOA")
                                        iCountErr += 1
                                    End If
                                Else
                                    If Not IsDBNumberNothing(.Cells(9).Tag) = 0 Then
                                        If .Cells(9).Tag = strUnclassifiedCountry Then
                                            .Cells(9).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                            iCountErr += 1
                                        ElseIf .Cells(9).Tag = strUnallocatedCountry Then
                                            .Cells(9).ErrorText = resourcesError.GetString("InvalidUnallocated")
                                            iCountErr += 1
                                        End If
                                    Else
                                        .Cells(9).ErrorText = "Not allow blank"
                                        iCountErr += 1
                                    End If
                                End If

                            End If

                        End If
                    End With
                Next
            End With

            ' Year lock and record checks run only when no segment errors were found.
            If iCountErr > 0 Then
                Return False
            End If

            ' The year lock is judged from the entry date in dtpDate.
            If Not gf_ValidateYearLock(ErrorProvider, dtpDate, False) = True Then
                Return False
            End If

            ' iFinCode is passed along so the record check applies to the same journal that the
            ' duplicate query excluded.
            If gf_ValidateRecord(ErrorProvider, iFinCode, False, dtpDate) = False Then
                Return False
            End If

            Return True
        Catch ex As Exception
            ' Any exception is passed to the shared handler and turned into False, so the caller
            ' treats the entry as invalid.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function
#End Region

End Class
