Imports FMergeBusiness

Partial Class clsAutomationIntercoElimination
    Inherits clsData

#Region " GuiFunction "
    Private Function gf_InitializeExcelDetail(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
    ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOALedger As DrateTix.FMerge_DataGridViewEntry, _
    ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOAJournal As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim lDROutput As DataRow
        Dim lDRComplexEntity As DataRow
        Dim lDRAccMapping As DataRow
        Dim lDRAccExclude As DataRow
        Dim lDRAdjacc As DataRow
        Dim dtEntity As DataTable
        Dim dtComplexEntity As DataTable
        Dim dtAccMapping As DataTable
        Dim dtAccExclude As DataTable
        Dim dtAdjacc As DataTable
        Dim liListing As Integer
        Try
            gf_InitializeExcelDetail = True
            dtEntity = New DataTable
            dtComplexEntity = New DataTable
            dtAccMapping = New DataTable
            dtAccExclude = New DataTable
            dtAdjacc = New DataTable

            With lDSExport
                If .Tables.Count > 0 Then ' Get original table form DataSet, and assign back to local DataTable
                    dtEntity = .Tables(.Tables.IndexOf("dtExportEntity"))
                    dtComplexEntity = .Tables(.Tables.IndexOf("dtExportEntityAcc"))
                    dtAccMapping = .Tables(.Tables.IndexOf("dtExportControlLedgerAcc"))
                    dtAccExclude = .Tables(.Tables.IndexOf("dtExportEntityAccExclusion"))
                    dtAdjacc = .Tables(.Tables.IndexOf("dtExportAdjVarAcc"))
                End If
            End With

            dtEntity.Rows.Clear()
            dtComplexEntity.Rows.Clear()
            dtAccMapping.Rows.Clear()
            dtAccExclude.Rows.Clear()
            dtAdjacc.Rows.Clear() ' clear the existing rows in the datatable

#Region "Entity Listing"

            With dgDetailEntry
                If .Rows.Count > 0 Then
                    For liListing = 0 To .Rows.Count - 1
                        If .Rows(liListing).Cells("Select").Value = True Then
                            lDROutput = dtEntity.NewRow
                            lDROutput.Item("Entity") = .Rows(liListing).Cells("Description").Value
                            dtEntity.Rows.Add(lDROutput)
                        End If
                    Next
                End If
            End With
#End Region

#Region "Control Ledger Mapping"
            ''################################# Entity Mapping
            With dgCOASelect
                If .Rows.Count > 0 Then
                    For liListing = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(dgCOASelect.Rows(liListing).Cells("Entity").Tag) <> "" And clsExtended.IsDBStrNull(dgCOASelect.Rows(liListing).Cells("AccountCode").Tag) <> "" Then
                            lDRComplexEntity = dtComplexEntity.NewRow

                            If clsExtended.IsDBStrNull(dgCOASelect.Rows(liListing).Cells("Entity").Tag) <> "" Then
                                lDRComplexEntity.Item("Entity") = .Rows(liListing).Cells("Entity").Value
                            Else
                                lDRComplexEntity.Item("Entity") = ""
                            End If

                            If clsExtended.IsDBStrNull(.Rows(liListing).Cells("AccountCode").Tag) <> "" Then
                                lDRComplexEntity.Item("AccCode") = .Rows(liListing).Cells("AccountCode").Value
                                lDRComplexEntity.Item("AccDesc") = .Rows(liListing).Cells("AccountDesc").Value
                            Else
                                lDRComplexEntity.Item("AccCode") = ""
                                lDRComplexEntity.Item("AccDesc") = ""
                            End If

                            dtComplexEntity.Rows.Add(lDRComplexEntity)
                        End If
                    Next
                End If
            End With

            ''################################# Control Ledger Mapping
            With dgCOALedger
                If .Rows.Count > 0 Then
                    For liListing = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(dgCOALedger.Rows(liListing).Cells("AccCode").Tag) <> "" Then
                            lDRAccMapping = dtAccMapping.NewRow
                            If clsExtended.IsDBStrNull(dgCOALedger.Rows(liListing).Cells("AccCode").Tag) <> "" Then
                                lDRAccMapping.Item("AccCode") = .Rows(liListing).Cells("AccCode").Value
                                lDRAccMapping.Item("AccDesc") = .Rows(liListing).Cells("AccDesc").Value
                            Else
                                lDRAccMapping.Item("AccCode") = ""
                                lDRAccMapping.Item("AccDesc") = ""
                            End If

                            dtAccMapping.Rows.Add(lDRAccMapping)
                        End If
                    Next
                End If
            End With

            ''################################# Entity Exclusion
            With dgCOAExclude
                If .Rows.Count > 0 Then
                    For liListing = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(dgCOAExclude.Rows(liListing).Cells("EntityI").Tag) <> "" And clsExtended.IsDBStrNull(dgCOAExclude.Rows(liListing).Cells("EntityII").Tag) <> "" Then
                            lDRAccExclude = dtAccExclude.NewRow

                            If clsExtended.IsDBStrNull(dgCOAExclude.Rows(liListing).Cells("EntityI").Tag) <> "" Then
                                lDRAccExclude.Item("EntityI") = .Rows(liListing).Cells("EntityI").Value
                            Else
                                lDRAccExclude.Item("EntityI") = ""
                            End If

                            If clsExtended.IsDBStrNull(dgCOAExclude.Rows(liListing).Cells("EntityII").Tag) <> "" Then
                                lDRAccExclude.Item("EntityII") = .Rows(liListing).Cells("EntityII").Value
                            Else
                                lDRAccExclude.Item("EntityII") = ""
                            End If

                            If dgCOAExclude.Rows(liListing).Cells("Exclude").Value = True Then
                                lDRAccExclude.Item("ExcludeAll") = "Y"
                                lDRAccExclude.Item("AccCode") = ""
                                lDRAccExclude.Item("AccDesc") = ""
                            Else
                                lDRAccExclude.Item("ExcludeAll") = ""
                                If clsExtended.IsDBStrNull(dgCOAExclude.Rows(liListing).Cells("AccCode").Tag) <> "" Then
                                    lDRAccExclude.Item("AccCode") = .Rows(liListing).Cells("AccCode").Value
                                    lDRAccExclude.Item("AccDesc") = .Rows(liListing).Cells("AccDesc").Value
                                Else
                                    lDRAccExclude.Item("AccCode") = ""
                                    lDRAccExclude.Item("AccDesc") = ""
                                End If
                            End If
                            dtAccExclude.Rows.Add(lDRAccExclude)
                        End If
                    Next
                End If
            End With

#End Region

#Region "Adjustment Variance Mapping"
            ''################################# Adjustment Journal
            With dgCOAJournal
                If .Rows.Count > 0 Then
                    For liListing = 0 To .Rows.Count - 1
                        If clsExtended.IsDBStrNull(dgCOAJournal.Rows(liListing).Cells("AccountCode").Tag) <> "" Then
                            lDRAdjacc = dtAdjacc.NewRow
                            lDRAdjacc.Item("AccCode") = .Rows(liListing).Cells("AccountCode").Value
                            lDRAdjacc.Item("AccDesc") = .Rows(liListing).Cells("AccountDesc").Value
                            lDRAdjacc.Item("Debit") = clsExtended.IsDBNumberNull(.Rows(liListing).Cells("Debit").Value)
                            lDRAdjacc.Item("Credit") = clsExtended.IsDBNumberNull(.Rows(liListing).Cells("Credit").Value)
                            dtAdjacc.Rows.Add(lDRAdjacc)
                        End If
                    Next
                End If
            End With
#End Region
        Catch ex As Exception
            gf_InitializeExcelDetail = False
        End Try
    End Function

    Private Function gf_InitializeExcelList() As Boolean
        Dim lDRSubGroup As DataRow
        Dim lDRActEntity As DataRow
        Dim lDRSeg As DataRow
        Dim lDRSegEnti As DataRow
        Dim lDREntity As DataRow
        Dim lDRCOAList As DataRow
        Dim dtSubGroup As DataTable
        Dim dtActEnti As DataTable
        Dim dtSeg As DataTable
        Dim dtSegEnti As DataTable
        Dim dtEntity As DataTable
        Dim dtCOA As DataTable
        Dim lsSQL As String
        Dim lsDSSubGroup As DataSet
        Dim liListing As Integer

        Try
            gf_InitializeExcelList = True
            lsDSSubGroup = New DataSet
            dtSubGroup = New DataTable
            dtActEnti = New DataTable
            dtSeg = New DataTable
            dtSegEnti = New DataTable
            dtEntity = New DataTable
            dtCOA = New DataTable

            With lDSExport
                If .Tables.Count > 0 Then
                    dtSubGroup = .Tables(.Tables.IndexOf("dtExportSubGroupList"))
                    dtActEnti = .Tables(.Tables.IndexOf("dtExportActualEntityList"))
                    dtSeg = .Tables(.Tables.IndexOf("dtExportSegmentList"))
                    dtSegEnti = .Tables(.Tables.IndexOf("dtExportSegmentAdjVarEntityList"))
                    dtEntity = .Tables(.Tables.IndexOf("dtExportEntityList"))
                    dtCOA = .Tables(.Tables.IndexOf("dtExportCOAList"))
                End If
            End With

            dtSubGroup.Rows.Clear()
            dtActEnti.Rows.Clear()

            dtSeg.Rows.Clear()
            dtSegEnti.Rows.Clear()
            dtEntity.Rows.Clear()
            dtCOA.Rows.Clear()

#Region "Sub Group"
            lsSQL = "SELECT B.Description FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON B.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code WHERE Group_Code = '" & clsData.GroupId & "' AND IsGroup='True' ORDER BY B.Description"

            lsDSSubGroup = clsConnection.gf_ExecuteDataset(lsSQL)

            With lsDSSubGroup
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For liListing = 0 To .Rows.Count - 1
                                lDRSubGroup = dtSubGroup.NewRow
                                lDRSubGroup.Item("SubGroup") = .Rows(liListing).Item("Description")
                                dtSubGroup.Rows.Add(lDRSubGroup)
                            Next
                        End If
                    End With
                End If
            End With
#End Region

#Region "Actual Entity"
            lsSQL = "SELECT Description FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & clsData.GroupId & "' ORDER BY Description"

            lsDSSubGroup = clsConnection.gf_ExecuteDataset(lsSQL)

            With lsDSSubGroup
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For liListing = 0 To .Rows.Count - 1
                                lDRActEntity = dtActEnti.NewRow
                                lDRActEntity.Item("Entity") = .Rows(liListing).Item("Description")
                                dtActEnti.Rows.Add(lDRActEntity)
                            Next
                        End If
                    End With
                End If
            End With
#End Region

#Region "Segment"
            lsSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'IntercoSegment' ORDER BY ParameterID"
            lsDSSubGroup = clsConnection.gf_ExecuteDataset(lsSQL)
            With lsDSSubGroup
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For liListing = 0 To .Rows.Count - 1
                                lDRSeg = dtSeg.NewRow
                                lDRSeg.Item("SegmentAllocation") = .Rows(liListing).Item("Description")
                                dtSeg.Rows.Add(lDRSeg)
                            Next
                        End If
                    End With
                End If
            End With
#End Region

#Region "Segment Entity"
            lsSQL = ";WITH tblTemp(Type, Description) AS " & _
                           "    ( " & _
                                    "        SELECT 0, Description FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & clsData.GroupId & "' " & _
                                    "        UNION ALL " & _
                                    "        SELECT 1, Description FROM M_Industries WITH (NOLOCK) " & _
                                    "        WHERE GroupCode = '" & clsData.GroupId & "' AND IndustriesCode = 'ADJ' " & _
                                "    ) SELECT * FROM tblTemp ORDER BY Type, Description"
            lsDSSubGroup = clsConnection.gf_ExecuteDataset(lsSQL)

            With lsDSSubGroup
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For liListing = 0 To .Rows.Count - 1
                                lDRSegEnti = dtExportSegmentAdjVarEntityList.NewRow
                                lDRSegEnti.Item("Entity") = .Rows(liListing).Item("Description")
                                dtExportSegmentAdjVarEntityList.Rows.Add(lDRSegEnti)
                            Next
                        End If
                    End With
                End If
            End With
#End Region

#Region "Entity"
            lsSQL = "SELECT Description, 0 AS EntityReference FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & clsData.GroupId & "' " & _
                           "UNION ALL SELECT Description, 1 AS EntityReference FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'"

            lsDSSubGroup = clsConnection.gf_ExecuteDataset(lsSQL)
            With lsDSSubGroup
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For liListing = 0 To .Rows.Count - 1
                                lDREntity = dtEntity.NewRow
                                lDREntity.Item("Entity") = .Rows(liListing).Item("Description")
                                lDREntity.Item("EntityReference") = .Rows(liListing).Item("EntityReference")
                                dtEntity.Rows.Add(lDREntity)
                            Next
                        End If
                    End With
                End If
            End With
#End Region

            ' ################ Control Ledger Summary
#Region "COA Table"

            lsSQL = "SELECT COA_Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                        "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                        "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                        "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                        "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                        "WHERE A.GroupCode='" & clsData.GroupId & "' AND Fin_COA_Code<> '" & clsData.gCurrentPL & "' " & _
                        "ORDER BY CAST(COA_Code as NUMERIC)"

            lsDSSubGroup = clsConnection.gf_ExecuteDataset(lsSQL)

            With lsDSSubGroup
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For liListing = 0 To .Rows.Count - 1
                                lDRCOAList = dtCOA.NewRow
                                lDRCOAList.Item("AccCode") = .Rows(liListing).Item("COA_Code")
                                lDRCOAList.Item("AccDesc") = .Rows(liListing).Item("Description")
                                dtCOA.Rows.Add(lDRCOAList)
                            Next
                        End If
                    End With
                End If
            End With

#End Region

        Catch ex As Exception
            gf_InitializeExcelList = False
        End Try
    End Function

#End Region

End Class
