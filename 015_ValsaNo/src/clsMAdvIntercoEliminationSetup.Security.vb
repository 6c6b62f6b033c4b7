Imports FMergeBusiness
Imports RalviRel
Imports DrateTix
Partial Public Class clsMAdvIntercoEliminationSetup
    Inherits clsData
    ''' <summary>
    ''' Excludes an interco elimination from the COA datagridview.
    ''' It goes through each Excluded interco entity selection from the datagridview (dgCOAExclude) 
    ''' and updates the COA Datagridview values of ExcludeFromEntity1, ExcludeFromEntity2 ,... ,ExcludeFromEntity5
    ''' appropriately.
    ''' Ex if dgCOAExclude contains a selection for entity1 / entity2 in the
    ''' DGEntity1/DGEntity2 pairing , then go to the COA Datagridview, for each interco accnt , make
    ''' sure that the entity pair: DGEntity1/DGEntity2 is marked as exclude if found.
    ''' </summary>
    ''' <param name="dgCOAExclude">Datagridview that containes the excluded entities.</param>
    ''' <param name="DsCoa">DataSet containing the grid interco view.</param>
    ''' <returns>Returns true/false.</returns>
    Public Function gf_ExcludeEntitiesCOA(ByRef dgCOAExclude As FMerge_DataGridViewEntry _
                                            , ByRef DsCoa As DataSet) As Boolean
        Dim i As Integer
        Dim strEntityI() As String
        Dim strEntityII() As String
        Dim drAry1() As DataRow
        Dim drAry2() As DataRow
        Dim drAryEntity() As DataRow
        Dim drAryDeal() As DataRow
        Try
            With dgCOAExclude
                For i = 0 To .Rows.Count - 1
                    ' A checked Exclude cell applies to every COA row of the entity pair. An
                    ' unchecked one narrows the match to the single COA code stored in the row's
                    ' InventoryCode tag.
                    If .Rows(i).Cells("Exclude").Value = True Then
                        'We are assuming that the user can only select to exclude one interco account at a time + its subs.
                        strEntityI = Split(Trim(IsDBStrNull(.Rows(i).Cells("EntityI").Tag)), "|")
                        ' Each entity tag holds "code|reference", so "E01|R1" gives the entity
                        ' code "E01" at index 0 and the reference "R1" at index 1.
                        strEntityII = Split(Trim(IsDBStrNull(.Rows(i).Cells("EntityII").Tag)), "|")
                        If strEntityI.Length > 1 Then
                            If strEntityII.Length > 1 Then
                                ' The match needs all four columns, so the row's entity must be
                                ' the main entity and the other entity the deal entity.
                                drAry1 = DsCoa.Tables(0).Select("Fin_Interco_EntityCode = '" & strEntityI(0) & "' " & _
                                                            "AND EntityReference = '" & strEntityI(1) & "' " & _
                                                            "AND Fin_Interco_EntityDealCode = '" & strEntityII(0) & "' " & _
                                                            "AND DealEntityReference = '" & strEntityII(1) & "'")
                                pclsTrxInterco.ps_ExcludeEntitiesCOADetail(drAry1)
                            End If
                        End If

                        ' The same pair is checked again with the roles swapped, EntityII as the
                        ' main entity and EntityI as the deal entity, so both directions of the
                        ' intercompany pair are caught.
                        strEntityI = Split(Trim(IsDBStrNull(.Rows(i).Cells("EntityII").Tag)), "|")
                        strEntityII = Split(Trim(IsDBStrNull(.Rows(i).Cells("EntityI").Tag)), "|")
                        If strEntityI.Length > 1 Then
                            If strEntityII.Length > 1 Then
                                drAry2 = DsCoa.Tables(0).Select("Fin_Interco_EntityCode = '" & strEntityI(0) & "' " & _
                                                            "AND EntityReference = '" & strEntityI(1) & "' " & _
                                                            "AND Fin_Interco_EntityDealCode = '" & strEntityII(0) & "' " & _
                                                            "AND DealEntityReference = '" & strEntityII(1) & "'")
                                pclsTrxInterco.ps_ExcludeEntitiesCOADetail(drAry2)
                            End If
                        End If
                    Else

                        ' The unchecked case uses the same lookup as above plus the COA code, so
                        ' only rows for that one account reach the detail routine.
                        strEntityI = Split(Trim(IsDBStrNull(.Rows(i).Cells("EntityI").Tag)), "|")
                        strEntityII = Split(Trim(IsDBStrNull(.Rows(i).Cells("EntityII").Tag)), "|")
                        If strEntityI.Length > 1 Then
                            If strEntityII.Length > 1 Then
                                drAryEntity = DsCoa.Tables(0).Select("Fin_Interco_EntityCode = '" & strEntityI(0) & "' " & _
                                                            "AND EntityReference = '" & strEntityI(1) & "' " & _
                                                            "AND Fin_Interco_EntityDealCode = '" & strEntityII(0) & "' " & _
                                                            "AND DealEntityReference = '" & strEntityII(1) & "' " & _
                                                            "AND Fin_COA_Code = '" & .Rows(i).Cells("InventoryCode").Tag & "'")
                                pclsTrxInterco.ps_ExcludeEntitiesCOADetail(drAryEntity)
                            End If
                        End If

                        ' This is the reverse direction of the pair for the same single COA code.
                        strEntityI = Split(Trim(IsDBStrNull(.Rows(i).Cells("EntityII").Tag)), "|")
                        strEntityII = Split(Trim(IsDBStrNull(.Rows(i).Cells("EntityI").Tag)), "|")
                        If strEntityI.Length > 1 Then
                            If strEntityII.Length > 1 Then
                                drAryDeal = DsCoa.Tables(0).Select("Fin_Interco_EntityCode = '" & strEntityI(0) & "' " & _
                                                            "AND EntityReference = '" & strEntityI(1) & "' " & _
                                                            "AND Fin_Interco_EntityDealCode = '" & strEntityII(0) & "' " & _
                                                            "AND DealEntityReference = '" & strEntityII(1) & "' " & _
                                                            "AND Fin_COA_Code = '" & .Rows(i).Cells("InventoryCode").Tag & "'")
                                pclsTrxInterco.ps_ExcludeEntitiesCOADetail(drAryDeal)
                            End If
                        End If
                    End If
                Next
            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks on the entity headers/setup if they are excluded from the FORM.
    ''' </summary>
    ''' <param name="dgDetailEntry">The Datagridview containing the entity headers</param>
    ''' <param name="dgEntityExclude">The Datagridview containing the excluded entity headers</param>
    ''' <returns>True/False.</returns>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry _
                                            , ByRef dgEntityExclude As FMerge_DataGridViewEntry) As Boolean
        Dim i, j As Integer
        Try
            ' The current cell is cleared first because Windows Forms will not hide the row that
            ' holds the current cell and throws instead.
            dgEntityExclude.CurrentCell = Nothing
            dgEntityExclude.Columns("Fin_Entity_Main_Code").Visible = False
            ' Every exclusion row is hidden first. A row ends up visible only if its entity is
            ' selected in dgDetailEntry.
            For i = 0 To dgEntityExclude.RowCount - 1
                dgEntityExclude.Rows(i).Visible = False
            Next
            With dgEntityExclude
                For i = 0 To dgDetailEntry.RowCount - 1
                    If dgDetailEntry.Rows(i).Cells("select").Value = True Then
                        For j = 0 To .RowCount - 1
                            ' Both the main code and the reference must match, because one entity
                            ' code can appear with several references.
                            If .Rows(j).Cells("Fin_Entity_Main_Code").Value = dgDetailEntry.Rows(i).Cells("Fin_Entity_Main_Code").Value _
                                And .Rows(j).Cells("EntityReference").Value = dgDetailEntry.Rows(i).Cells("EntityReference").Value Then
                                .Rows(j).Visible = True
                            End If
                        Next j
                    Else
                        For j = 0 To .RowCount - 1
                            If .Rows(j).Cells("Fin_Entity_Main_Code").Value = dgDetailEntry.Rows(i).Cells("Fin_Entity_Main_Code").Value _
                                And .Rows(j).Cells("EntityReference").Value = dgDetailEntry.Rows(i).Cells("EntityReference").Value Then
                                ' Exclusion rows for an unselected entity stay hidden and have
                                ' their Select cleared, so no choice is kept for an entity that is
                                ' not picked.
                                .Rows(j).Cells("Select").Value = False
                            End If
                        Next j
                    End If
                Next i
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Validates the User securities for this form.
    ''' </summary>
    ''' <param name="blnIsSave">If true, function will validate the save user security, 
    ''' otherwise it will check delete user security.</param>
    ''' <returns>True/False.</returns>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            ' The default True is always replaced by the result of the save or delete check. An
            ' exception reports the error and returns False, so a failed check counts as denied.
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                ' The save, delete and batch-process checks all use the same "AdvInterCoSetup"
                ' form key with the user's group.
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("AdvInterCoSetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("AdvInterCoSetup", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Validates the User securities for batch processing of interco elim.
    ''' </summary>
    ''' <returns>True/False.</returns>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            ' The default True is replaced by the process check result. An exception returns
            ' False.
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("AdvInterCoSetup", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
End Class
