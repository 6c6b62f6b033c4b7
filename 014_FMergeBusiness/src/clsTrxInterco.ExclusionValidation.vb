' Validates and applies intercompany exclusion settings that are entered in data grids. Two
' validators check the account-exclusion grid and the entity-selection grid. They mark problems as
' cell ErrorText or as an ErrorProvider error, and they return False when any problem is found.
' gf_ExcludeEntitiesCOA turns each exclusion row into DataTable.Select filters, and
' ps_ExcludeEntitiesCOADetail deletes the matching rows from the account and contra tables. A
' further check flags ledger account codes that also appear in the account-selection grid.
' Required-field checks read cell Values, while entity and account matching reads cell Tags, where
' each entity Tag is a "code|reference" string.
Imports System.Data.SqlClient
Imports DrateTix

Partial Public Class clsTrxInterco
    Inherits clsData

    ''' <summary>
    ''' Cells 0 to 4 are Entity I, Entity II, account code, an unnamed cell 3 and the
    ''' exclude-all-accounts checkbox, judging by the messages. The method returns True only when
    ''' the grid has rows and no error was counted. With an empty grid no Return runs, so the
    ''' function yields the Boolean default, False.
    ''' </summary>
    Public Function gf_ValidateDgDetail_dgCOAExclude(ByRef ErrorProvider As ErrorProvider, ByRef dgCOAExclude As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim intCertain, intAcode, intIndex, intIndex2 As Integer

            ErrorProvider.Clear()
            intCertain = 0
            intAcode = 0

            With dgCOAExclude
                If .Rows.Count > 0 Then
                    For intIndex = 0 To .Rows.Count - 1
                        ' Cell errors left over from the previous run are cleared for every row
                        ' before any row is checked. As a result, only the current problems stay
                        ' visible.
                        .Rows(intIndex).Cells(0).ErrorText = ""
                        .Rows(intIndex).Cells(1).ErrorText = ""
                        .Rows(intIndex).Cells(2).ErrorText = ""
                        .Rows(intIndex).Cells(3).ErrorText = ""
                        .Rows(intIndex).Cells(4).ErrorText = ""
                    Next

                    For intIndex = 0 To .Rows.Count - 1
                        ' intAcode is reset for each row and set to 1 only for a fully blank row:
                        ' cells 0 to 3 empty and the checkbox unchecked. Blank rows skip the
                        ' required-field checks.
                        intAcode = 0
                        If .Rows(intIndex).Cells(0).Value = "" Then
                            If .Rows(intIndex).Cells(1).Value = "" Then
                                If .Rows(intIndex).Cells(2).Value = "" Then
                                    If .Rows(intIndex).Cells(3).Value = "" Then
                                        If .Rows(intIndex).Cells(4).Value = False Then
                                            intAcode = 1
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        If intAcode = 0 Then
                            If clsExtended.IsDBStrNull(.Rows(intIndex).Cells(0).Value) = "" Then
                                .Rows(intIndex).Cells(0).ErrorText = "Please fill in Entity I"
                                intCertain += 1
                            End If

                            If clsExtended.IsDBStrNull(.Rows(intIndex).Cells(1).Value) = "" Then
                                .Rows(intIndex).Cells(1).ErrorText = "Please fill in Entity II"
                                intCertain += 1
                            End If

                            ' The account code is required only when the exclude-all box is
                            ' unchecked, because a checked box covers every account between the
                            ' two entities.
                            If .Rows(intIndex).Cells(4).Value = False Then
                                If clsExtended.IsDBStrNull(.Rows(intIndex).Cells(2).Value) = "" Then
                                    .Rows(intIndex).Cells(2).ErrorText = "Please define account code"
                                    intCertain += 1
                                End If
                            End If
                        End If

                        ' Each checked row is compared with every other row by their entity Tags.
                        ' The error is placed on the other row's checkbox cell, not on the checked
                        ' row itself. For example, if row 0 is (E1,E2,checked) and row 1 is
                        ' (E2,E1,account X), the reversed-pair test flags row 1. If both rows are
                        ' checked, each one flags the other.
                        If .Rows(intIndex).Cells(4).Value = True Then
                            For intIndex2 = 0 To .Rows.Count - 1
                                If intIndex <> intIndex2 Then
                                    ' Only the Entity II Tags are tested against Nothing here. The
                                    ' Entity I Tags are compared as they are.
                                    If Not .Rows(intIndex).Cells(1).Tag = Nothing And Not .Rows(intIndex2).Cells(1).Tag = Nothing Then
                                        If .Rows(intIndex).Cells(0).Tag = .Rows(intIndex2).Cells(0).Tag Then
                                            If .Rows(intIndex).Cells(1).Tag = .Rows(intIndex2).Cells(1).Tag Then
                                                .Rows(intIndex2).Cells(4).ErrorText = "All account codes between this 2 entities are excluded, " & vbCrLf & "please remove this row or uncheck the Exclude all Account Codes"
                                                intCertain += 1
                                            End If
                                        End If
                                    End If

                                    ' This second test catches the same entity pair entered in the
                                    ' opposite order, so excluding A/B also conflicts with B/A.
                                    If Not .Rows(intIndex).Cells(1).Tag = Nothing And Not .Rows(intIndex2).Cells(1).Tag = Nothing Then
                                        If .Rows(intIndex).Cells(0).Tag = .Rows(intIndex2).Cells(1).Tag Then
                                            If .Rows(intIndex).Cells(1).Tag = .Rows(intIndex2).Cells(0).Tag Then
                                                .Rows(intIndex2).Cells(4).ErrorText = "All account codes between this 2 entities are excluded, " & vbCrLf & "please remove this row or uncheck the Exclude all Account Codes"
                                                intCertain += 1
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next

                    If intCertain = 0 Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End With

        Catch ex As Exception
            ' Any exception is reported through the handler, and the validation result becomes
            ' False.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Counts the rows whose "Select" cell is checked. If fewer than two are checked, the error is
    ''' attached to the generate-exclusion button. An empty grid skips the count and keeps the True
    ''' result set at the start.
    ''' </summary>
    Public Function gf_ValidateDgDetail_dgEntityExclude(ByRef ErrorProvider As ErrorProvider, ByRef dgEntityExclude As FMerge_DataGridViewEntry, ByRef btnGenExclusion As Button) As Boolean
        Dim intCount As Integer
        Dim intIndex As Integer

        Try
            ErrorProvider.Clear()

            ' Assigning to the function name sets the default result. The later assignments
            ' replace it only when a check fails or an exception occurs.
            gf_ValidateDgDetail_dgEntityExclude = True

            With dgEntityExclude
                If .Rows.Count > 0 Then

                    For intIndex = 0 To .Rows.Count - 1
                        If .Rows(intIndex).Cells("Select").Value = True Then
                            intCount = intCount + 1
                        End If
                    Next

                    If intCount < 2 Then
                        ErrorProvider.SetError(btnGenExclusion, "Please select two or more entities")
                        gf_ValidateDgDetail_dgEntityExclude = False
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateDgDetail_dgEntityExclude = False
        End Try
    End Function

    Public Function gf_ExcludeEntitiesCOA(ByRef dgCOAExclude As FMerge_DataGridViewEntry, ByRef dtCOA As DataTable, ByRef dtCOAContra As DataTable) As Boolean
        Dim intIndex As Integer
        Dim strCOA As String
        Dim arrstrEntity1, arrstrEntity2 As String()
        Dim arrDrs, arrDrs1 As DataRow()

        Try

            With dgCOAExclude
                For intIndex = 0 To .Rows.Count - 1
                    ' A checked Exclude cell removes every account between the pair. An unchecked
                    ' one removes only the account whose code is in the AccCode Tag.
                    If .Rows(intIndex).Cells("Exclude").Value = True Then
                        arrstrEntity1 = Split(Trim(clsExtended.IsDBStrNull(.Rows(intIndex).Cells("EntityI").Tag)), "|")
                        arrstrEntity2 = Split(Trim(clsExtended.IsDBStrNull(.Rows(intIndex).Cells("EntityII").Tag)), "|")

                        If arrstrEntity1.Length > 1 Then
                            If arrstrEntity2.Length > 1 Then
                                ' Both Tags are read as "code|reference" and element 1 is
                                ' used, so a Tag without "|" is skipped.
                                strCOA = "Fin_Interco_EntityCode = '" & arrstrEntity1(0) & "' AND " & _
                                         "EntityReference = '" & arrstrEntity1(1) & "' AND " & _
                                         "Fin_Interco_EntityDealCode = '" & arrstrEntity2(0) & "' AND " & _
                                         "DealEntityReference = '" & arrstrEntity2(1) & "'"

                                arrDrs = dtCOA.Select(strCOA)
                                ps_ExcludeEntitiesCOADetail(arrDrs)

                                arrDrs1 = dtCOAContra.Select(strCOA)
                                ps_ExcludeEntitiesCOADetail(arrDrs1)

                            End If
                        End If

                        arrstrEntity1 = Split(Trim(clsExtended.IsDBStrNull(.Rows(intIndex).Cells("EntityII").Tag)), "|")
                        arrstrEntity2 = Split(Trim(clsExtended.IsDBStrNull(.Rows(intIndex).Cells("EntityI").Tag)), "|")

                        If arrstrEntity1.Length > 1 Then
                            If arrstrEntity2.Length > 1 Then
                                strCOA = "Fin_Interco_EntityCode = '" & arrstrEntity1(0) & "' AND " & _
                                         "EntityReference = '" & arrstrEntity1(1) & "' AND " & _
                                         "Fin_Interco_EntityDealCode = '" & arrstrEntity2(0) & "' AND " & _
                                         "DealEntityReference = '" & arrstrEntity2(1) & "'"

                                arrDrs = dtCOA.Select(strCOA)
                                ps_ExcludeEntitiesCOADetail(arrDrs)

                                arrDrs1 = dtCOAContra.Select(strCOA)
                                ps_ExcludeEntitiesCOADetail(arrDrs1)
                            End If
                        End If
                    Else
                        ' The unchecked case adds Fin_COA_Code to the same four-field filter, so
                        ' only that account's rows are deleted.
                        arrstrEntity1 = Split(Trim(clsExtended.IsDBStrNull(.Rows(intIndex).Cells("EntityI").Tag)), "|")
                        arrstrEntity2 = Split(Trim(clsExtended.IsDBStrNull(.Rows(intIndex).Cells("EntityII").Tag)), "|")

                        If arrstrEntity1.Length > 1 Then
                            If arrstrEntity2.Length > 1 Then
                                strCOA = "Fin_Interco_EntityCode = '" & arrstrEntity1(0) & "' AND " & _
                                         "EntityReference = '" & arrstrEntity1(1) & "' AND " & _
                                         "Fin_Interco_EntityDealCode = '" & arrstrEntity2(0) & "' AND " & _
                                         "DealEntityReference = '" & arrstrEntity2(1) & "' AND " & _
                                         "Fin_COA_Code = '" & .Rows(intIndex).Cells("AccCode").Tag & "'"

                                arrDrs = dtCOA.Select(strCOA)
                                ps_ExcludeEntitiesCOADetail(arrDrs)

                                arrDrs1 = dtCOAContra.Select(strCOA)
                                ps_ExcludeEntitiesCOADetail(arrDrs1)
                            End If
                        End If

                        ' The reverse direction of the single-account filter is the same as above
                        ' but with the entities swapped.
                        arrstrEntity1 = Split(Trim(clsExtended.IsDBStrNull(.Rows(intIndex).Cells("EntityII").Tag)), "|")
                        arrstrEntity2 = Split(Trim(clsExtended.IsDBStrNull(.Rows(intIndex).Cells("EntityI").Tag)), "|")

                        If arrstrEntity1.Length > 1 Then
                            If arrstrEntity2.Length > 1 Then
                                strCOA = "Fin_Interco_EntityCode = '" & arrstrEntity1(0) & "' AND " & _
                                         "EntityReference = '" & arrstrEntity1(1) & "' AND " & _
                                         "Fin_Interco_EntityDealCode = '" & arrstrEntity2(0) & "' AND " & _
                                         "DealEntityReference = '" & arrstrEntity2(1) & "' AND " & _
                                         "Fin_COA_Code = '" & .Rows(intIndex).Cells("AccCode").Tag & "'"

                                arrDrs = dtCOA.Select(strCOA)
                                ps_ExcludeEntitiesCOADetail(arrDrs)

                                arrDrs1 = dtCOAContra.Select(strCOA)
                                ps_ExcludeEntitiesCOADetail(arrDrs1)
                            End If
                        End If
                    End If
                Next
            End With

            ' True is returned even when no filter matched any row. False comes only from an
            ' exception.
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Calls Delete on every row in the array, working from the last element to the first. An empty
    ''' array deletes nothing. The arrays come from DataTable.Select, so deleting does not change
    ''' their contents while the loop runs.
    ''' </summary>
    Public Sub ps_ExcludeEntitiesCOADetail(ByRef objDr As DataRow())
        Dim intCount As Integer

        If objDr.Length > 0 Then
            For intCount = objDr.Length - 1 To 0 Step -1
                objDr(intCount).Delete()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Collects the distinct account codes used in the selection grid. It then marks each ledger
    ''' row whose AccCode Tag is one of those codes. It returns False and brings the ledger tab
    ''' forward when any ledger row is marked.
    ''' </summary>
    Public Function gf_ValidateDuplicateAccATAccSelControlLegAcc(ByRef dgCOASelect As FMerge_DataGridViewEntry, ByRef dgCOALedger As FMerge_DataGridViewEntry, ByRef TabEntityCOASelection As TabControl) As Boolean
        Dim dtDisctinctAccCode As DataTable
        Dim arrstr As String()
        Dim intIndex, intErrorCount, intRowIndex As Integer
        Dim drFind() As DataRow

        Try
            gf_ValidateDuplicateAccATAccSelControlLegAcc = True

            ' The one-column table is used only as a lookup set, so that each selected account
            ' code is stored once.
            dtDisctinctAccCode = New DataTable

            With dtDisctinctAccCode
                .Columns.Add("Fin_COA_Code", GetType(String))
            End With

            With dgCOASelect
                If .Rows.Count > 0 Then
                    For intIndex = 0 To .Rows.Count - 1
                        ' Only selection rows that have both an entity Tag and an account-code Tag
                        ' add to the set.
                        If Not clsExtended.IsDBStrNull(.Rows(intIndex).Cells("Entity").Tag) = "" And Not clsExtended.IsDBStrNull(.Rows(intIndex).Cells("AccountCode").Tag) = "" Then
                            arrstr = Split(Trim(.Rows(intIndex).Cells("Entity").Tag), "|")
                            If arrstr.Length > 0 Then
                                ' The Select lookup keeps the set distinct. A code that is already
                                ' present is not added again.
                                drFind = dtDisctinctAccCode.Select("Fin_COA_Code = '" & .Rows(intIndex).Cells("AccountCode").Tag & "'")
                                If drFind.Length = 0 Then
                                    dtDisctinctAccCode.Rows.Add()
                                    intRowIndex = dtDisctinctAccCode.Rows.Count - 1
                                    dtDisctinctAccCode.Rows(intRowIndex).Item("Fin_COA_Code") = .Rows(intIndex).Cells("AccountCode").Tag
                                End If
                            End If
                        End If
                    Next
                End If
            End With

            intErrorCount = 0
            With dgCOALedger
                If .Rows.Count > 0 Then
                    For intIndex = 0 To .Rows.Count - 1
                        ' Each ledger row's previous error is cleared before it is checked again,
                        ' so rows that were fixed lose their mark.
                        .Rows(intIndex).Cells("AccCode").ErrorText = ""
                        If Not clsExtended.IsDBStrNull(.Rows(intIndex).Cells("AccCode").Tag) = "" Then
                            drFind = dtDisctinctAccCode.Select("Fin_COA_Code = '" & .Rows(intIndex).Cells("AccCode").Tag & "'")
                            If drFind.Length > 0 Then
                                ' The message text comes from the error resource set under the key
                                ' "DupAccAccSelControlLed".
                                .Rows(intIndex).Cells("AccCode").ErrorText = clsError.resourcesError.GetString("DupAccAccSelControlLed")
                                intErrorCount = intErrorCount + 1
                            End If
                        End If
                    Next
                End If
            End With

            ' With no errors, the True set at the start is returned. Otherwise the ledger tab is
            ' selected so that the marked cells are visible.
            If Not intErrorCount = 0 Then
                TabEntityCOASelection.SelectTab("TabpCOALedger")
                Return False
            End If

        Catch ex As Exception
            ' An exception here only sets the result to False. Unlike the other methods in this
            ' class, it does not call the error handler.
            gf_ValidateDuplicateAccATAccSelControlLegAcc = False
        End Try
    End Function

End Class
