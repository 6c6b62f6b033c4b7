' Validates the intercompany transaction setup grids and stops an entity from being unticked while
' other data still uses it. The private gf_Validate checks the COA selection grid for half-filled
' rows and repeated account codes. The public overload checks journal debit and credit amounts and
' the variance segment lookup; the two overloads differ only by argument count. Both mark bad
' cells through ErrorText, switch to the tab holding the problem and return False.
' gf_ValidateDgDetail_DgCOA handles a detail row that is no longer ticked and counts where that
' entity is still referenced, then either re-ticks the row or deletes the entity's data
' everywhere; all three methods read entity Tags as "code|reference" strings.
Imports DrateTix
Imports FMergeControl
Imports System.Math

Partial Public Class clsTrxInterco
    Inherits clsData

#Region "Private procedure"

    Private Overloads Function gf_Validate(ByRef dgCOASelect As FMerge_DataGridViewEntry, ByRef TabEntityCOASelection As TabControl) As Boolean

        Dim i As Integer
        Dim j As Integer
        Dim strTmp() As String
        ' Holds each distinct triple of entity code, reference and account seen so far, so the
        ' later-row comparisons run only from the first occurrence of a triple.
        Dim dt_EntityCOA_Dup As DataTable
        Dim drow() As DataRow
        Dim lnc As Integer
        Dim strTmp1() As String

        Try
            ' The result starts True and turns False only when an error is counted or an exception
            ' is caught.
            gf_Validate = True
            Dim lngError As Integer
            lngError = 0

            dt_EntityCOA_Dup = New DataTable
            With dt_EntityCOA_Dup
                .Columns.Add("Fin_Entity_Main_Code", GetType(System.String))
                .Columns.Add("ReferenceEntity", GetType(System.String))
                .Columns.Add("Fin_COA_Code", GetType(System.String))
            End With

            With dgCOASelect
                If .Rows.Count > 0 Then
                    ' All marks are cleared first so that errors from an earlier run don't survive
                    ' once the user has fixed a row.
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells("Entity").ErrorText = ""
                        .Rows(i).Cells("AccountCode").ErrorText = ""
                    Next
                    For i = 0 To .Rows.Count - 1
                        ' A row with an entity but no account, or an account but no entity, counts
                        ' as an error; a fully empty row passes untouched.
                        If IsDBStrNull(.Rows(i).Cells("Entity").Tag) <> "" Then
                            If IsDBStrNull(.Rows(i).Cells("AccountCode").Tag) = "" Then
                                .Rows(i).Cells("AccountCode").ErrorText = clsError.resourcesError.GetString("TrxJournalAccCode")
                                lngError = lngError + 1
                            End If
                        End If
                        If IsDBStrNull(.Rows(i).Cells("AccountCode").Tag) <> "" Then
                            If IsDBStrNull(.Rows(i).Cells("Entity").Tag) = "" Then
                                .Rows(i).Cells("Entity").ErrorText = clsError.resourcesError.GetString("InvalidcboEntity")
                                lngError = lngError + 1
                            End If
                        End If
                        If IsDBStrNull(.Rows(i).Cells("Entity").Tag) <> "" And IsDBStrNull(.Rows(i).Cells("AccountCode").Tag) <> "" Then
                            ' The Entity Tag is split on the pipe and both parts are indexed, so a
                            ' Tag without a pipe throws, and the Catch below turns that into a
                            ' False result.
                            strTmp = Split(Trim(.Rows(i).Cells("Entity").Tag), "|")
                            If strTmp.Length > 0 Then
                                ' Example: rows 0 and 3 both hold entity "10|A" with account 4000.
                                ' Row 0 stores the triple and flags row 3 in the loops below. When
                                ' the outer loop reaches row 3, this Select finds the stored
                                ' triple, so row 3 is not compared again.
                                drow = dt_EntityCOA_Dup.Select("Fin_Entity_Main_Code = '" & strTmp(0) & "' AND ReferenceEntity = '" & strTmp(1) & "' AND Fin_COA_Code = '" & .Rows(i).Cells("AccountCode").Tag & "'")
                                If drow.Length = 0 Then
                                    Call dt_EntityCOA_Dup.Rows.Add()
                                    lnc = dt_EntityCOA_Dup.Rows.Count - 1
                                    dt_EntityCOA_Dup.Rows(lnc).Item("Fin_Entity_Main_Code") = strTmp(0)
                                    dt_EntityCOA_Dup.Rows(lnc).Item("ReferenceEntity") = strTmp(1)
                                    dt_EntityCOA_Dup.Rows(lnc).Item("Fin_COA_Code") = .Rows(i).Cells("AccountCode").Tag
                                    ' Any later row with the same account code is flagged DupCOA
                                    ' even when its entity differs, so an account code may appear
                                    ' only once in the whole grid.
                                    For j = i + 1 To .Rows.Count - 1
                                        If IsDBStrNull(.Rows(j).Cells("AccountCode").Tag) <> "" Then
                                            If .Rows(j).Cells("AccountCode").Tag = .Rows(i).Cells("AccountCode").Tag Then
                                                .Rows(i).Cells("AccountCode").ErrorText = clsError.resourcesError.GetString("DupCOA")
                                                .Rows(j).Cells("AccountCode").ErrorText = clsError.resourcesError.GetString("DupCOA")
                                                lngError = lngError + 1
                                            End If
                                        End If
                                    Next
                                    ' A later row with the same entity and the same account gets
                                    ' the stricter message. This loop runs after the DupCOA loop,
                                    ' so it overwrites that AccountCode text, and such a pair adds
                                    ' two to lngError.
                                    For j = i + 1 To .Rows.Count - 1
                                        If IsDBStrNull(.Rows(j).Cells("Entity").Tag) <> "" And IsDBStrNull(.Rows(j).Cells("AccountCode").Tag) <> "" Then
                                            strTmp1 = Split(Trim(.Rows(j).Cells("Entity").Tag), "|")
                                            If strTmp1.Length > 0 Then
                                                If strTmp1(0) = strTmp(0) And strTmp1(1) = strTmp(1) And .Rows(j).Cells("AccountCode").Tag = .Rows(i).Cells("AccountCode").Tag Then
                                                    .Rows(i).Cells("Entity").ErrorText = clsError.resourcesError.GetString("ErrDupCOACodeSameEntity")
                                                    .Rows(j).Cells("Entity").ErrorText = clsError.resourcesError.GetString("ErrDupCOACodeSameEntity")
                                                    .Rows(i).Cells("AccountCode").ErrorText = clsError.resourcesError.GetString("ErrDupCOACodeSameEntity")
                                                    .Rows(j).Cells("AccountCode").ErrorText = clsError.resourcesError.GetString("ErrDupCOACodeSameEntity")
                                                    lngError = lngError + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If
            End With

            ' Selecting TabpCOADefault brings the marked grid into view before the method returns
            ' False.
            If lngError > 0 Then
                Call TabEntityCOASelection.SelectTab("TabpCOADefault")
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            ' The exception is reported and the result is set to False, so the caller treats the
            ' grid as invalid.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Checks that journal amounts are not negative, then requires the variance segment lookup when
    ''' any journal line exists. Problems are shown on the grid or lookup through the ErrorProvider,
    ''' and the method switches to TabpCOAJournal.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgCOAJournal As FMerge_DataGridViewEntry, ByRef cboSegmentAllocateVariance As DrateTix.FMerge_LookUp, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef TabEntityCOASelection As TabControl) As Boolean

        Dim i As Integer
        Dim lngError As Integer
        Dim lngJournal As Integer

        Try
            gf_Validate = True
            ' Clearing first removes error icons left on the grid or lookup by a previous call.
            ErrorProvider.Clear()
            lngJournal = 0
            lngError = 0

            With dgCOAJournal
                If .Rows.Count > 0 Then

                    For i = 0 To .Rows.Count - 1

                        ' A row counts as a journal line when the Tags of its first two cells are
                        ' both non-empty. The count is only used after the amount checks have
                        ' passed.
                        If IsDBStrNull(.Rows(i).Cells.Item(0).Tag) > "" And IsDBStrNull(.Rows(i).Cells.Item(1).Tag) > "" Then
                            lngJournal = lngJournal + 1
                        End If

                        .Rows(i).Cells("Debit").ErrorText = ""
                        .Rows(i).Cells("Credit").ErrorText = ""

                        ' Only values below zero are rejected, so a zero debit or credit passes.
                        If IsDBNumberNull(.Rows(i).Cells("Debit").Value) < 0 Then
                            .Rows(i).Cells("Debit").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                            lngError = lngError + 1
                        End If


                        If IsDBNumberNull(.Rows(i).Cells("Credit").Value) < 0 Then
                            .Rows(i).Cells("Credit").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                            lngError = lngError + 1
                        End If


                    Next
                End If
            End With

            ' Amount errors take precedence, and the method leaves before the lookup check, so
            ' only one kind of problem is reported per call.
            If lngError <> 0 Then
                ErrorProvider.SetError(dgCOAJournal, clsError.resourcesError.GetString("FixErr"))
                Call TabEntityCOASelection.SelectTab("TabpCOAJournal")
                gf_Validate = False
                Exit Function
            End If

            If lngJournal > 0 Then

                ' The variance segment lookup becomes mandatory once at least one journal line
                ' exists; with no journal lines a blank lookup is accepted.
                If cboSegmentAllocateVariance.Text.Trim() = "" Then
                    Call TabEntityCOASelection.SelectTab("TabpCOAJournal")
                    ErrorProvider.SetError(cboSegmentAllocateVariance, clsError.resourcesError.GetString("DefineData"))
                    gf_Validate = False
                    Exit Function
                End If

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Handles a click on the Select cell of a detail entity row. It looks for the clicked entity
    ''' in the COA and contra tables, in either the entity or the deal role, and in the selection
    ''' and exclusion grids. If the entity is found, it either re-ticks the row or removes the
    ''' entity from all of them.
    ''' </summary>
    Public Function gf_ValidateDgDetail_DgCOA(ByRef ErrorProvider As ErrorProvider, ByRef dgCOA As FMerge_DataGridViewEntry, ByRef dgCOASelect As FMerge_DataGridViewEntry, ByRef dtCOA As DataTable, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef dtCOAContra As DataTable, ByRef ClickColumn As Integer, ByRef ClickRow As Integer, ByRef chkLockUnselect As CheckBox, ByRef dgCOAExclude As FMerge_DataGridViewEntry) As Boolean

        Dim i As Integer
        Dim strTmp() As String
        Dim drow() As DataRow
        Dim drow2() As DataRow
        Dim drcontra() As DataRow
        Dim drowdealcontra() As DataRow
        Dim drReturn As DialogResult
        Dim strMsg As String
        Dim strMsg1 As String
        Dim drReturn1 As DialogResult
        Dim lngEntityCode As Integer
        Dim strEntityReference As String
        Dim lngError As Integer

        Try

            ErrorProvider.Clear()
            lngError = 0

            ' The code and reference of the clicked row identify the entity in every lookup below.
            lngEntityCode = dgDetailEntry.Rows(ClickRow).Cells("Fin_Entity_Main_Code").Value
            strEntityReference = dgDetailEntry.Rows(ClickRow).Cells("EntityReference").Value

            ' A row that is still ticked needs no check, so the method leaves at once.
            If dgDetailEntry.Rows(ClickRow).Cells("Select").Value = True Then
                Exit Function
            Else

                ' Each filter that matches adds one to lngError, so the count records how many
                ' places use the entity, not how many rows match.
                If dtCOA.Rows.Count > 0 Then
                    'dtCOA 
                    drow = dtCOA.Select("Fin_Interco_EntityCode = '" & lngEntityCode & "' AND EntityReference = '" & strEntityReference & "'")
                    If drow.Length > 0 Then
                        lngError = lngError + 1
                    End If
                    ' The entity is also searched in its deal role, so being used only as a
                    ' counterparty still blocks unticking.
                    drow2 = dtCOA.Select("Fin_Interco_EntityDealCode = '" & lngEntityCode & "' AND DealEntityReference = '" & strEntityReference & "'")
                    If drow2.Length > 0 Then
                        lngError = lngError + 1
                    End If
                End If

                If dtCOAContra.Rows.Count > 0 Then
                    drcontra = dtCOAContra.Select("Fin_Interco_EntityCode = '" & lngEntityCode & "' AND EntityReference = '" & strEntityReference & "'")
                    If drcontra.Length > 0 Then
                        lngError = lngError + 1
                    End If
                    drowdealcontra = dtCOAContra.Select("Fin_Interco_EntityDealCode = '" & lngEntityCode & "' AND DealEntityReference = '" & strEntityReference & "'")
                    If drowdealcontra.Length > 0 Then
                        lngError = lngError + 1
                    End If
                End If

                With dgCOASelect
                    If .Rows.Count > 0 Then
                        ' To check if entity exist
                        For i = 0 To .Rows.Count - 1
                            'check entityCode and entityReference if empty.
                            If IsDBStrNull(.Rows(i).Cells("Entity").Tag) <> "" Then
                                ' The Tag uses the same "code|reference" format. The first match
                                ' ends the loop because one hit is enough to block.
                                strTmp = Split(Trim(.Rows(i).Cells("Entity").Tag), "|")
                                If strTmp.Length > 0 Then
                                    If strTmp(0) = lngEntityCode And strTmp(1) = strEntityReference Then
                                        lngError = lngError + 1
                                        Exit For
                                    End If
                                End If
                            End If
                        Next

                    End If
                End With

                With dgCOAExclude
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            'check entityCode and entityReference if empty.
                            If IsDBStrNull(.Rows(i).Cells("EntityI").Tag) <> "" Then
                                strTmp = Split(Trim(.Rows(i).Cells("EntityI").Tag), "|")
                                If strTmp.Length > 0 Then
                                    If strTmp(0) = lngEntityCode And strTmp(1) = strEntityReference Then
                                        lngError = lngError + 1
                                        Exit For
                                    End If
                                End If
                            End If

                            If IsDBStrNull(.Rows(i).Cells("EntityII").Tag) <> "" Then
                                strTmp = Split(Trim(.Rows(i).Cells("EntityII").Tag), "|")
                                If strTmp.Length > 0 Then
                                    If strTmp(0) = lngEntityCode And strTmp(1) = strEntityReference Then
                                        lngError = lngError + 1
                                        Exit For
                                    End If
                                End If
                            End If
                        Next

                    End If
                End With


                ' now check if any active entity then prompt remove the entity from selection tab 
                If lngError > 0 Then
                    ' With the lock box ticked, no removal is offered: an error is shown and the
                    ' row is ticked again after OK.
                    If chkLockUnselect.Checked = True Then
                        strMsg = "InvalidEntityExist"
                        drReturn = gclsError.gf_ErrorHandler(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        If drReturn = MsgBoxResult.Ok Then
                            dgDetailEntry.Rows(ClickRow).Cells("Select").Value = True
                        End If
                    Else
                        Dim intActiveEntity As Integer = 0
                        strMsg1 = ""
                        strMsg1 = "Do you want to remove this entity and all its records in Chart of Account Selection, Entity & Account Codes Exclusion or Interco Group Selection Tab? "
                        ' The user may remove the entity's records, or choose No or Cancel; both
                        ' of those re-tick the row.
                        drReturn1 = gclsError.gf_ErrorHandler(strMsg1, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Error, True)
                        If drReturn1 = MsgBoxResult.Yes Then
                            ' The clicked row read False above and so is not counted. Example:
                            ' three rows ticked before the click leave two here, and 2 > 1 lets
                            ' removal go ahead; with only two ticked, one remains and removal is
                            ' refused.
                            For i = 0 To dgDetailEntry.Rows.Count - 1
                                If dgDetailEntry.Rows(i).Cells("Select").Value = True Then
                                    intActiveEntity = intActiveEntity + 1
                                End If
                            Next
                            If intActiveEntity > 1 Then
                                Dim lnEntityCode As String
                                lnEntityCode = dgDetailEntry.Rows(ClickRow).Cells("Fin_Entity_Main_Code").Value
                                ' Each table is cleaned twice, once with the entity columns and
                                ' once with the deal columns, matching the two filters used in the
                                ' check above.
                                gf_DataGridCOASelectEntityDeletion(dgCOASelect, lnEntityCode, strEntityReference)
                                gf_DataGridEntityDeletion(dgCOAExclude, lnEntityCode, strEntityReference)
                                gf_DataTableEntityDeletion(dtCOA, lnEntityCode, strEntityReference, "Fin_Interco_EntityCode", "EntityReference")
                                gf_DataTableEntityDeletion(dtCOA, lnEntityCode, strEntityReference, "Fin_Interco_EntityDealCode", "DealEntityReference")
                                gf_DataTableEntityDeletion(dtCOAContra, lnEntityCode, strEntityReference, "Fin_Interco_EntityCode", "EntityReference")
                                gf_DataTableEntityDeletion(dtCOAContra, lnEntityCode, strEntityReference, "Fin_Interco_EntityDealCode", "DealEntityReference")
                                ' dgCOA is emptied after the entity's data has been removed.
                                dgCOA.Rows.Clear()
                            Else
                                ' Removal would leave fewer than two ticked entities, so the
                                ' message is shown and the row is ticked again.
                                strMsg1 = "The total entity not allow less than two"
                                gclsError.gf_ErrorHandler(strMsg1, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                                dgDetailEntry.Rows(ClickRow).Cells("Select").Value = True
                            End If
                        ElseIf drReturn1 = MsgBoxResult.No Then
                            dgDetailEntry.Rows(ClickRow).Cells("Select").Value = True
                        ElseIf drReturn1 = MsgBoxResult.Cancel Then
                            dgDetailEntry.Rows(ClickRow).Cells("Select").Value = True
                        End If

                    End If

                End If

            End If

        Catch ex As Exception
            ' The exception is reported and the Select cell is left as it was at that moment.
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

End Class
