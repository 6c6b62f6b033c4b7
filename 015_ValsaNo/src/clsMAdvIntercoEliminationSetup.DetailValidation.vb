' Validates the advanced intercompany elimination setup grids, and guards the clearing of a Select
' tick on an entity or inventory item that other grids still reference. The two private functions
' check the percentage-elimination grid and the user-defined-percentage grid. They write a message
' into each offending cell's ErrorText, then switch the tab control to the page holding the errors
' and return False. The two public functions run after a tick is cleared and look up the cleared
' code in the dependent grids. If the code is in use, they either restore the tick (when the lock
' checkbox is on) or ask whether to remove it from those grids, and they refuse unless at least
' two other selections remain ticked. All four pass exceptions to gclsError instead of letting
' them propagate.
Imports DrateTix
Imports FMergeBusiness
Imports FMergeBusiness.clsError
Imports System.Windows.Forms
Partial Public Class clsMAdvIntercoEliminationSetup
    Inherits clsData

    ''' <summary>
    ''' Checks each row of the percentage-elimination grid that has a selling entity chosen; such a
    ''' row needs a tax category and a percentage no greater than 100. Rows with no selling entity
    ''' are skipped entirely.
    ''' </summary>
    Private Function gf_ValidateElimination(ByRef dgvElimination As FMerge_DataGridViewEntry, ByRef TabEntityCOASelection As TabControl) As Boolean
        Try
            ' The result starts as True and is turned False only by flagged cells or an exception,
            ' so an empty grid passes.
            gf_ValidateElimination = True
            Dim ErrorCount As Integer = 0
            With dgvElimination
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' The combo-style cells are read from Tag, while the percentage is read
                        ' from its typed Value.
                        If clsExtended.IsDBStrNull(.Rows(i).Cells("SellEntity").Tag) <> "" Then
                            If clsExtended.IsDBStrNull(.Rows(i).Cells("TaxCategory").Tag) = "" Then
                                .Rows(i).Cells("TaxCategory").ErrorText = resourcesError.GetString("MissTaxRateCat")
                                ErrorCount = ErrorCount + 1
                            End If
                            ' An empty percentage and one above 100 share the same message, and
                            ' only the upper bound is tested: 0 and 100 pass, 100.5 is flagged.
                            If clsExtended.IsDBStrNull(.Rows(i).Cells("Percentage").Value) = "" Then
                                .Rows(i).Cells("Percentage").ErrorText = resourcesError.GetString("InvAdvIntercoPercentage")
                                ErrorCount = ErrorCount + 1
                            ElseIf clsExtended.IsDBNumberNull(.Rows(i).Cells("Percentage").Value) > 100 Then
                                .Rows(i).Cells("Percentage").ErrorText = resourcesError.GetString("InvAdvIntercoPercentage")
                                ErrorCount = ErrorCount + 1
                            End If
                        End If
                    Next
                End If
            End With
            ' ErrorCount is used only as a yes/no flag; selecting the tab brings the flagged cells
            ' into view.
            If ErrorCount <> 0 Then
                TabEntityCOASelection.SelectTab("TabpPercentageElimination")
                gf_ValidateElimination = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateElimination = False
        End Try
    End Function

    ''' <summary>
    ''' Validates the user-defined percentage grid in two passes: first each row must be complete,
    ''' then no two complete rows may repeat the same EntityI/EntityII pair. The duplicate pass runs
    ''' only when the first pass found nothing.
    ''' </summary>
    Private Function gf_ValidateUserDefinePercentage(ByRef dgvUserDefinePercentage As FMerge_DataGridViewEntry, ByRef TabEntityCOASelection As TabControl) As Boolean
        Try
            gf_ValidateUserDefinePercentage = True
            Dim ErrorCount As Integer = 0
            With dgvUserDefinePercentage
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Clearing the three cells first stops messages from an earlier run from
                        ' lingering on rows that are now correct.
                        .Rows(i).Cells("EntityI").ErrorText = ""
                        .Rows(i).Cells("EntityII").ErrorText = ""
                        .Rows(i).Cells("Percentage").ErrorText = ""

                        ' A row is incomplete if any one of EntityI, EntityII or a nonzero
                        ' percentage is present without the others. The three blocks check this
                        ' from each side, so one missing cell can be flagged and counted more than
                        ' once. That is harmless because only a nonzero count is tested.
                        If clsExtended.IsDBStrNull(.Rows(i).Cells("EntityI").Tag) <> "" Then
                            If clsExtended.IsDBStrNull(.Rows(i).Cells("EntityII").Tag) = "" Then
                                .Rows(i).Cells("EntityII").ErrorText = resourcesError.GetString("InvalidcboEntity")
                                ErrorCount = ErrorCount + 1
                            End If
                            If clsExtended.IsDBStrNull(.Rows(i).Cells("Percentage").Value) = "" Then
                                .Rows(i).Cells("Percentage").ErrorText = resourcesError.GetString("InvAdvIntercoPercentage")
                                ErrorCount = ErrorCount + 1
                            ElseIf clsExtended.IsDBNumberNull(.Rows(i).Cells("Percentage").Value) > 100 Then
                                .Rows(i).Cells("Percentage").ErrorText = resourcesError.GetString("InvAdvIntercoPercentage")
                                ErrorCount = ErrorCount + 1
                            End If
                        End If

                        If clsExtended.IsDBStrNull(.Rows(i).Cells("EntityII").Tag) <> "" Then
                            If clsExtended.IsDBStrNull(.Rows(i).Cells("EntityI").Tag) = "" Then
                                .Rows(i).Cells("EntityI").ErrorText = resourcesError.GetString("InvalidcboEntity")
                                ErrorCount = ErrorCount + 1
                            End If
                            If clsExtended.IsDBStrNull(.Rows(i).Cells("Percentage").Value) = "" Then
                                .Rows(i).Cells("Percentage").ErrorText = resourcesError.GetString("InvAdvIntercoPercentage")
                                ErrorCount = ErrorCount + 1
                            ElseIf clsExtended.IsDBNumberNull(.Rows(i).Cells("Percentage").Value) > 100 Then
                                .Rows(i).Cells("Percentage").ErrorText = resourcesError.GetString("InvAdvIntercoPercentage")
                                ErrorCount = ErrorCount + 1
                            End If
                        End If

                        ' A percentage on its own demands both entities; for example, a row
                        ' holding 25 with no entities gets an error on both EntityI and EntityII.
                        If clsExtended.IsDBNumberNull(.Rows(i).Cells("Percentage").Value) <> 0 Then
                            If clsExtended.IsDBStrNull(.Rows(i).Cells("EntityI").Tag) = "" Then
                                .Rows(i).Cells("EntityI").ErrorText = resourcesError.GetString("InvalidcboEntity")
                                ErrorCount = ErrorCount + 1
                            End If
                            If clsExtended.IsDBStrNull(.Rows(i).Cells("EntityII").Tag) = "" Then
                                .Rows(i).Cells("EntityII").ErrorText = resourcesError.GetString("InvalidcboEntity")
                                ErrorCount = ErrorCount + 1
                            End If
                            If clsExtended.IsDBNumberNull(.Rows(i).Cells("Percentage").Value) > 100 Then
                                .Rows(i).Cells("Percentage").ErrorText = resourcesError.GetString("InvAdvIntercoPercentage")
                                ErrorCount = ErrorCount + 1
                            End If
                        End If
                    Next
                End If
            End With
            ' Returning here keeps the duplicate check from running while rows are still
            ' incomplete.
            If ErrorCount <> 0 Then
                TabEntityCOASelection.SelectTab("TabpUserDefinePercentage")
                gf_ValidateUserDefinePercentage = False
                Exit Function
            End If

            'Validation for duplicate selling & buying entity
            ErrorCount = 0
            ' Each complete row i is compared with every later complete row j, and a match needs
            ' both tags equal, so (A,B) and (B,A) are not duplicates. If rows 0, 2 and 5 all hold
            ' (A,B), the pairs (0,2), (0,5) and (2,5) are each counted, and all three rows get the
            ' message on EntityI.
            With dgvUserDefinePercentage
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(.Rows(i).Cells("EntityI").Tag) <> "" And clsExtended.IsDBStrNull(.Rows(i).Cells("EntityII").Tag) <> "" Then
                            ' The last row has no later rows to compare against.
                            If i <> .Rows.Count - 1 Then
                                For j As Integer = i + 1 To .Rows.Count - 1
                                    If clsExtended.IsDBStrNull(.Rows(j).Cells("EntityI").Tag) <> "" And clsExtended.IsDBStrNull(.Rows(j).Cells("EntityII").Tag) <> "" Then
                                        ' The tags are Objects compared with the late-bound =
                                        ' operator, which compares their values.
                                        If (.Rows(i).Cells("EntityI").Tag = .Rows(j).Cells("EntityI").Tag) And (.Rows(i).Cells("EntityII").Tag = .Rows(j).Cells("EntityII").Tag) Then
                                            .Rows(i).Cells("EntityI").ErrorText = resourcesError.GetString("ErrSellingBuyingDuplicate")
                                            .Rows(j).Cells("EntityI").ErrorText = resourcesError.GetString("ErrSellingBuyingDuplicate")
                                            ErrorCount = ErrorCount + 1
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End With
            ' The same tab is shown as for the first pass because both checks concern one grid.
            If ErrorCount <> 0 Then
                TabEntityCOASelection.SelectTab("TabpUserDefinePercentage")
                gf_ValidateUserDefinePercentage = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserDefinePercentage = False
        End Try
    End Function

#Region "gf_ValidateDgDetail_DgCOA"

    '   Procedure/Function:gf_ValidateDgDetail_DgCOA 
    '   Input             :dgDetailEntry,dgCOASelection
    '   Description       :Validate datagrid control mandatory on cell leave
    '   Created date      :06072011
#End Region
    ''' <summary>
    ''' Runs after the Select tick is cleared on a row of the detail entity grid. It decides whether
    ''' that entity, identified by both its main code and its reference code, is still used in the
    ''' account grid or the elimination grid. If it is, the function either restores the tick or
    ''' removes the entity from the dependent grids.
    ''' </summary>
    Public Function gf_ValidateDgDetail_DgCOA(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgCOA As DrateTix.FMerge_DataGridViewEntry, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef ClickColumn As Integer, ByRef ClickRow As Integer, ByRef chkLockUnselect As CheckBox, ByRef dgCOAAll As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, ByRef dgElimination As DrateTix.FMerge_DataGridViewEntry, ByRef dgUserDefinePercentage As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Dim k As Integer
        Dim ErrorCount As Integer
        Dim ErrorMessage As String
        Dim ClickEntityRefCode As String
        Dim Response As DialogResult
        Try
            ' Clears icons left on the error provider by a previous check.
            ErrorProvider.Clear()

            'Keep in detail data grid view and checking as per ref. code and entity code
            ErrorCount = 0
            ' The main code is held as an Integer for numeric comparison with the grid tags; a
            ' value that cannot convert raises an exception that the Catch block reports.
            k = dgDetailEntry.Rows(ClickRow).Cells("Fin_Entity_Main_Code").Value
            ClickEntityRefCode = dgDetailEntry.Rows(ClickRow).Cells("EntityReference").Value

            ' A ticked row needs no check; only an unticked one can leave references behind.
            If dgDetailEntry.Rows(ClickRow).Cells("Select").Value = True Then
                Exit Function
            End If

            ' The first match in dgCOA, on either the book side or the deal side, is enough. Both
            ' code and reference must match, so the same code under another reference is not
            ' counted.
            With dgCOA
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        If (clsExtended.IsDBNumberNull(.Rows(i).Cells("BookEntity").Tag) = k) And (clsExtended.IsDBStrNull(.Rows(i).Cells("BookEntityReference").Value) = ClickEntityRefCode) Then
                            ErrorCount = ErrorCount + 1
                            Exit For
                        ElseIf (clsExtended.IsDBNumberNull(.Rows(i).Cells("DealEntity").Tag) = k) And (clsExtended.IsDBStrNull(.Rows(i).Cells("DealEntityReference").Tag) = ClickEntityRefCode) Then
                            ErrorCount = ErrorCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            'The entity is also checked against the elimination setup (in elimination tab)
            If ErrorCount = 0 Then
                ' The elimination grid is searched only when dgCOA had no match, since a single
                ' use is enough to stop a silent untick.
                With dgElimination
                    If .Rows.Count > 0 Then
                        For j As Integer = 0 To .Rows.Count - 1
                            If (clsExtended.IsDBStrNull(.Rows(j).Cells("SellEntity").Tag) = k) And (clsExtended.IsDBStrNull(.Rows(j).Cells("EntityReference").Value) = ClickEntityRefCode) Then
                                ErrorCount = ErrorCount + 1
                                Exit For
                            End If

                        Next
                    End If
                End With
            End If

            ' With the lock checkbox ticked, a referenced entity cannot be removed; the tick is
            ' put back once the message is acknowledged.
            If ErrorCount > 0 Then
                If chkLockUnselect.Checked = True Then
                    ErrorMessage = ""
                    ErrorMessage = "InvalidEntityExisttAdvInterco"
                    Response = gclsError.gf_ErrorHandler(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    If Response = DialogResult.OK Then
                        dgDetailEntry.Rows(ClickRow).Cells("Select").Value = True
                    End If
                Else
                    ' The selected entities are counted only after the user answers Yes.
                    Dim TotalSelectEntity As Integer = 0
                    ErrorMessage = ""
                    ErrorMessage = "Do you want to remove this entity and all its Entity & Account Codes Exclusion or Interco Group Selection Tab? "
                    Response = gclsError.gf_ErrorHandler(ErrorMessage, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Error, True)
                    If Response = DialogResult.Yes Then
                        Dim EntityCodewithRef As String

                        '-----------------------------------
                        For i As Integer = 0 To dgDetailEntry.Rows.Count - 1
                            ' The clicked row is already unticked at this point, so this counts
                            ' the entities that would remain selected.
                            If dgDetailEntry.Rows(i).Cells("Select").Value = True Then TotalSelectEntity = TotalSelectEntity + 1
                        Next

                        ' For example, with four ticked before the click the count is 3 and
                        ' removal goes ahead; with two ticked the count is 1 and the tick is
                        ' restored.
                        If TotalSelectEntity > 1 Then
                            ' The same code and reference used in the search are handed to each
                            ' grid's helper. The two account grids also get their book and deal
                            ' reference column names, and the elimination grid gets its reference
                            ' column.
                            EntityCodewithRef = dgDetailEntry.Rows(ClickRow).Cells("Fin_Entity_Main_Code").Value
                            gf_DataGridEntityDeletion(dgUserDefinePercentage, EntityCodewithRef, ClickEntityRefCode)
                            gf_DataGridEntityDeletion(dgCOAExclude, EntityCodewithRef, ClickEntityRefCode)
                            Call gf_DataGridEntityDelete(dgCOAAll, EntityCodewithRef, "BookEntityReference", "DealEntityReference", ClickEntityRefCode)
                            Call gf_DataGridEntityDelete(dgCOA, EntityCodewithRef, "BookEntityReference", "DealEntityReference", ClickEntityRefCode)
                            Call gf_DataGridEntityDeleteEntity(dgElimination, EntityCodewithRef, "EntityReference", ClickEntityRefCode)

                        Else
                            ' In this branch nothing is removed, and the tick is restored after
                            ' the message.
                            ErrorMessage = "The total entity not allow less than two"
                            gclsError.gf_ErrorHandler(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            dgDetailEntry.Rows(ClickRow).Cells("Select").Value = True
                            Exit Function
                        End If
                        '---------------------------------------------

                    ElseIf Response = DialogResult.No Then
                        ' No and Cancel both keep the entity selected and leave every grid
                        ' unchanged.
                        dgDetailEntry.Rows(ClickRow).Cells("Select").Value = True
                    ElseIf Response = DialogResult.Cancel Then
                        dgDetailEntry.Rows(ClickRow).Cells("Select").Value = True
                    End If
                End If
            End If

        Catch ex As Exception
            ' The exception is reported and not rethrown, so the caller carries on.
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    '   Procedure/Function:gf_ValidateDgDetail_DgCOAElimination
    '   Input             :dgCOASelect,dgCOAAll
    '   Description       :Validate datagrid control mandatory on cell leave
    '   Created date      :06072011
#Region "gf_ValidateDgDetail_DgCOAElimination"

    ''' <summary>
    ''' Inventory counterpart of gf_ValidateDgDetail_DgCOA: when a stock code's Select tick is
    ''' cleared in dgCOASelect, it checks whether the code is still used in dgCOAAll. It then locks,
    ''' removes or restores in the same way, but touches only dgCOAExclude and dgCOAAll.
    ''' </summary>
    Public Function gf_ValidateDgDetail_DgCOAElimination(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, ByRef ClickColumn As Integer, ByRef ClickRow As Integer, ByRef chkInvLockUnselect As CheckBox, ByRef dgCOAAll As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Dim ErrorCount As Integer
        Dim IdxDtl As Integer
        Dim ErrorMessage As String
        Dim Response As DialogResult
        Try
            ErrorProvider.Clear()

            ErrorCount = 0
            'for idx in detail to check inv code is exist in the grid tag elimination or not
            IdxDtl = dgCOASelect.Rows(ClickRow).Cells("Fin_Adv_StockCode").Value

            ' As with entities, only an unticked row is checked.
            If dgCOASelect.Rows(ClickRow).Cells("Select").Value = True Then
                Exit Function
            End If

            'If the inventory exist in tag tab
            With dgCOAAll
                ' Columns 2 and 3 are read by index rather than by name and compared numerically
                ' with the stock code; a match in either ends the search.
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        If clsExtended.IsDBNumberNull(.Rows(i).Cells(2).Tag) = IdxDtl Then
                            ErrorCount += 1
                            Exit For
                        ElseIf clsExtended.IsDBNumberNull(.Rows(i).Cells(3).Tag) = IdxDtl Then
                            ErrorCount += 1
                            Exit For
                        End If
                    Next
                End If

            End With

            ' Unlike the entity version, the stock code is checked only against dgCOAAll; no
            ' elimination grid is consulted.
            If ErrorCount > 0 Then
                If chkInvLockUnselect.Checked = True Then
                    Response = gclsError.gf_ErrorHandler("InvalidInvExisttAdvInterco", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    If Response = DialogResult.OK Then
                        dgCOASelect.Rows(ClickRow).Cells("Select").Value = True
                    End If
                Else
                    Dim TotalSelectInventory As Integer = 0
                    ErrorMessage = ""
                    ErrorMessage = "Do you want to remove this inventory and all its Entity & Account Codes Exclusion or Interco Group Selection Tab? "
                    Response = gclsError.gf_ErrorHandler(ErrorMessage, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Error, True)
                    If Response = DialogResult.Yes Then
                        Dim InventoryCode As String
                        '-----------------------------------
                        For i As Integer = 0 To dgCOASelect.Rows.Count - 1
                            ' Counting works as for entities: the cleared row is excluded, so at
                            ' least two other items must remain ticked for removal to proceed.
                            If dgCOASelect.Rows(i).Cells("Select").Value = True Then TotalSelectInventory = TotalSelectInventory + 1
                        Next

                        If TotalSelectInventory > 1 Then
                            ' The stock code is the only key passed; no reference code is involved
                            ' for inventory.
                            InventoryCode = dgCOASelect.Rows(ClickRow).Cells("Fin_Adv_StockCode").Value
                            gf_DataGridEntityDeleteInventory(dgCOAExclude, InventoryCode)
                            gf_DataGridEntityDeleteInventory(dgCOAAll, InventoryCode)

                        Else
                            ' With fewer than two remaining, nothing is removed and the tick is
                            ' restored.
                            dgCOASelect.Rows(ClickRow).Cells("Select").Value = True
                            Exit Function
                        End If
                        '---------------------------------------------

                    ElseIf Response = DialogResult.No Then
                        ' No and Cancel restore the tick and change no grid.
                        dgCOASelect.Rows(ClickRow).Cells("Select").Value = True
                    ElseIf Response = DialogResult.Cancel Then
                        dgCOASelect.Rows(ClickRow).Cells("Select").Value = True
                    End If
                End If
            End If

        Catch ex As Exception
            ' Reported and not rethrown, as in the other functions.
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

#End Region

End Class
