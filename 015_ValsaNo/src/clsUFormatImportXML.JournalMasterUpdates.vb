' Fills in or corrects columns and rows of a DataSet read from import XML, always working on the
' named tables in place. One routine walks holding-company links in the entity history table to
' build comma-separated ownership chains and writes the matching chain into each blank
' Relationship of the entity formula table. Another copies a sub-group or entity code into
' AllocateSegmentVariance on intercompany rows that have extra detail. The rest add a
' chart-of-accounts level-one row 96 when it is absent, or delete or re-prefix the record for one
' journal type. Each returns True unless it catches an exception, and the three direct edits set
' the class field blnCompressXML only when they actually change the data.
Option Explicit On

Imports System.Data.SqlClient
Imports FMergeBusiness

Imports FMergeBusiness.SQLData
Imports FMergeBusiness.SQLData_CF
Imports FMergeBusiness.SQLData_Others
Imports FMergeBusiness.SQLData_Consolidation
Imports FMergeBusiness.SQLData_Unify
Imports FMergeBusiness.SQLData_ReportingPackage

Imports Microsoft.Office.Interop
Imports RalviRel

Partial Public Class clsUFormatImportXML



    ''' <summary>
    ''' Returns False without reporting when any step throws, so rows changed before the failure
    ''' stay changed. Rows whose Formula is 'Based' are marked first, so the blank-Relationship
    ''' search below skips them.
    ''' </summary>
    Private Function gf_UpdateFormulaRelationshipNewColumnData(ByRef lDataset As DataSet) As Boolean
        Try

            gf_UpdateFormulaRelationshipNewColumnData = True

            Dim dtTransaction As New DataTable
            Dim dtEntity As New DataTable
            Dim dtAllLayer As New DataTable
            Dim dtSpecifyParent As New DataTable

            Dim tblTemp As DataTable
            Dim intRow As Integer
            Dim drTemp() As DataRow

            ' Work table of one link per layer: ParentID is the holding company of EntityID, and
            ' RowIndex is the layer number counted upward from the entity being resolved.
            With dtAllLayer
                .Columns.Add("ParentID", GetType(String))
                .Columns.Add("EntityID", GetType(String))
                .Columns.Add("RowIndex", GetType(Integer))
            End With

            ' Holds every chain that can be built from the layers: FinCode is the comma-separated
            ' path from ParentID down to EntityID, and RowIndex is the layer of the topmost
            ' parent.
            With dtSpecifyParent
                .Columns.Add("FinCode", GetType(String))
                .Columns.Add("ParentID", GetType(String))
                .Columns.Add("EntityID", GetType(String))
                .Columns.Add("RowIndex", GetType(Integer))
            End With

            ' Both tables must be in the DataSet under these names; otherwise IndexOf gives -1,
            ' the lookup throws and the function returns False.
            With lDataset
                dtEntity = .Tables(.Tables.IndexOf("M_Entity_Formula"))
                dtTransaction = .Tables(.Tables.IndexOf("Trx_Entity_History"))
            End With

            If dtEntity.Rows.Count > 0 Then


                drTemp = dtEntity.Select("Formula = 'Based'")
                If drTemp.Length > 0 Then
                    For intRow = 0 To drTemp.Length - 1
                        drTemp(intRow).Item("Relationship") = "Based"
                    Next
                End If

                ' Picks rows whose Relationship is null or empty. The 'Based' rows set just above
                ' already fail this test.
                drTemp = dtEntity.Select("ISNULL(Relationship,'') <> 'Based' AND ISNULL(Relationship,'') = ''")

                If drTemp.Length > 0 Then


                    Dim strEntity As String
                    Dim strInvest As String
                    Dim drNewRow As DataRow
                    Dim intLayerCount As Integer
                    Dim lastLayerRowIndex As Integer
                    Dim intNewRow As Integer
                    Dim intLastLayerParentCount As Integer
                    Dim intParentChildCount As Integer
                    Dim drParentRow() As DataRow
                    Dim drNextSearchPartent() As DataRow
                    Dim drNextSearchLayer() As DataRow
                    Dim strParentIDInClause As String
                    Dim strEntityIDInClause As String

                    For intRow = 0 To drTemp.Length - 1


                        ' Both codes are later placed inside quoted filter text, so they are
                        ' compared as strings against the history columns.
                        strEntity = FMergeBusiness.clsExtended.IsDBNumberNothing(drTemp(intRow).Item("EntityCode"))
                        strInvest = FMergeBusiness.clsExtended.IsDBNumberNothing(drTemp(intRow).Item("InvestingCode"))

                        ' Both work tables are cleared for each formula row, so chains from one
                        ' entity never leak into the next.
                        lastLayerRowIndex = 1
                        dtAllLayer.Rows.Clear()
                        dtSpecifyParent.Rows.Clear()

                        ' Layer 1 is only the first history row for the entity that has a non-zero
                        ' immediate holding company; any further rows for that entity are ignored.
                        drParentRow = dtTransaction.Select("Fin_Entity_Main_Code = '" & strEntity & "' AND ISNULL(Imediate_Holding_Company_Code,0) <> 0")
                        If drParentRow.Length > 0 Then
                            tblTemp = dtAllLayer
                            tblTemp.Rows.Add()
                            With tblTemp
                                intNewRow = .Rows.Count - 1
                                .Rows(intNewRow).Item("ParentID") = FMergeBusiness.clsExtended.IsDBNumberNothing(drParentRow(0).Item("Imediate_Holding_Company_Code"))
                                .Rows(intNewRow).Item("EntityID") = FMergeBusiness.clsExtended.IsDBNumberNothing(drParentRow(0).Item("Fin_Entity_Main_Code"))
                                .Rows(intNewRow).Item("RowIndex") = 1
                            End With
                        End If

                        ' Climbs at most 31 more layers, so a chain can be at most 32 links long.
                        ' If layer 1 found nothing, dtAllLayer stays empty, every pass does
                        ' nothing and lastLayerRowIndex stays 1.
                        For intLayerCount = 2 To 32

                            If dtAllLayer.Rows.Count > 0 Then

                                ' Both IN lists start with '0' so they are never empty even if no
                                ' rows are appended, and the trailing comma is cut off after the
                                ' loops.
                                strParentIDInClause = "'0',"
                                strEntityIDInClause = "'0',"
                                ' The parents found on the previous layer become the entities
                                ' searched for on this layer.
                                drNextSearchPartent = dtAllLayer.Select("RowIndex = '" & (intLayerCount - 1).ToString & "'")

                                If drNextSearchPartent.Length > 0 Then
                                    For intLastLayerParentCount = 0 To drNextSearchPartent.Length - 1
                                        strParentIDInClause = strParentIDInClause & "'" & drNextSearchPartent(intLastLayerParentCount).Item("ParentID") & "',"
                                    Next
                                End If

                                ' Collects every entity already on the chain, at any layer, so a
                                ' holding company that points back to one of them is not followed.
                                ' This stops a loop such as A held by B, B held by A.
                                With dtAllLayer
                                    For intLastLayerParentCount = 0 To .Rows.Count - 1
                                        strEntityIDInClause = strEntityIDInClause & "'" & .Rows(intLastLayerParentCount).Item("EntityID") & "',"
                                    Next

                                End With
                                strParentIDInClause = strParentIDInClause.Remove(strParentIDInClause.Length - 1)
                                strEntityIDInClause = strEntityIDInClause.Remove(strEntityIDInClause.Length - 1)

                                ' For example, with E held by A and A held by B, layer 2 looks for
                                ' history rows of A and finds B. B is taken only if it is not
                                ' already an EntityID, and E is one.
                                drParentRow = dtTransaction.Select("Fin_Entity_Main_Code IN (" & strParentIDInClause & ") AND ISNULL(Imediate_Holding_Company_Code,0) <> 0 AND Imediate_Holding_Company_Code NOT IN (" & strEntityIDInClause & ")")
                                ' As on layer 1, only the first matching row is kept, so each
                                ' layer holds at most one link.
                                If drParentRow.Length > 0 Then
                                    tblTemp = dtAllLayer
                                    tblTemp.Rows.Add()
                                    With tblTemp
                                        intNewRow = .Rows.Count - 1
                                        .Rows(intNewRow).Item("ParentID") = FMergeBusiness.clsExtended.IsDBNumberNothing(drParentRow(0).Item("Imediate_Holding_Company_Code"))
                                        .Rows(intNewRow).Item("EntityID") = FMergeBusiness.clsExtended.IsDBNumberNothing(drParentRow(0).Item("Fin_Entity_Main_Code"))
                                        .Rows(intNewRow).Item("RowIndex") = intLayerCount
                                    End With
                                End If
                                ' Set before the empty check below, so when the climb stops
                                ' lastLayerRowIndex names the first empty layer. The second loop
                                ' just finds no rows there.
                                lastLayerRowIndex = intLayerCount

                                ' Stops the climb once a layer adds no link, since later layers
                                ' could only search from nothing.
                                drParentRow = dtAllLayer.Select("RowIndex = '" & intLayerCount & "'")
                                If drParentRow.Length = 0 Then
                                    Exit For
                                End If

                            End If

                        Next

                        ' Turns the links into chains, bottom layer first, so each layer can
                        ' extend chains that are already complete one layer down.
                        For intLayerCount = 1 To lastLayerRowIndex

                            If intLayerCount = 1 Then
                                '-- First Layer --------------

                                drParentRow = dtAllLayer.Select("RowIndex = '" & intLayerCount & "'")
                                If drParentRow.Length > 0 Then
                                    For intLastLayerParentCount = 0 To drParentRow.Length - 1
                                        tblTemp = dtSpecifyParent
                                        tblTemp.Rows.Add()
                                        With tblTemp
                                            intNewRow = .Rows.Count - 1
                                            ' A single link gives a two-code chain, for example
                                            ' "A,E" with ParentID A and EntityID E.
                                            .Rows(intNewRow).Item("FinCode") = drParentRow(intLastLayerParentCount).Item("ParentID") & "," & drParentRow(intLastLayerParentCount).Item("EntityID")
                                            .Rows(intNewRow).Item("ParentID") = drParentRow(intLastLayerParentCount).Item("ParentID")
                                            .Rows(intNewRow).Item("EntityID") = drParentRow(intLastLayerParentCount).Item("EntityID")
                                            .Rows(intNewRow).Item("RowIndex") = intLayerCount
                                        End With
                                    Next

                                End If

                            Else
                                ' Every layer above the first adds its own direct link in the same
                                ' way as layer 1.
                                drParentRow = dtAllLayer.Select("RowIndex = '" & intLayerCount & "'")
                                If drParentRow.Length > 0 Then
                                    For intLastLayerParentCount = 0 To drParentRow.Length - 1
                                        tblTemp = dtSpecifyParent
                                        tblTemp.Rows.Add()
                                        With tblTemp
                                            intNewRow = .Rows.Count - 1
                                            .Rows(intNewRow).Item("FinCode") = drParentRow(intLastLayerParentCount).Item("ParentID") & "," & drParentRow(intLastLayerParentCount).Item("EntityID")
                                            .Rows(intNewRow).Item("ParentID") = drParentRow(intLastLayerParentCount).Item("ParentID")
                                            .Rows(intNewRow).Item("EntityID") = drParentRow(intLastLayerParentCount).Item("EntityID")
                                            .Rows(intNewRow).Item("RowIndex") = intLayerCount
                                        End With
                                    Next

                                    ' Each link on this layer is also joined to every chain one
                                    ' layer down whose top parent is this link's entity.
                                    For intLastLayerParentCount = 0 To drParentRow.Length - 1
                                        drNextSearchLayer = dtSpecifyParent.Select("RowIndex = '" & (intLayerCount - 1).ToString & "'")
                                        If drNextSearchLayer.Length > 0 Then
                                            For intParentChildCount = 0 To drNextSearchLayer.Length - 1
                                                ' Compares the two fields as objects, so a match
                                                ' needs equal values, not only equal text.
                                                If drParentRow(intLastLayerParentCount).Item("EntityID") = drNextSearchLayer(intParentChildCount).Item("ParentID") Then
                                                    tblTemp = dtSpecifyParent
                                                    tblTemp.Rows.Add()
                                                    With tblTemp
                                                        intNewRow = .Rows.Count - 1
                                                        ' Continuing the example, link (B,A) meets chain
                                                        ' "A,E" with ParentID A and adds "B,A,E" with
                                                        ' ParentID B and EntityID E. This lets the investing
                                                        ' company reach the entity through any number of
                                                        ' layers.
                                                        .Rows(intNewRow).Item("FinCode") = drParentRow(intLastLayerParentCount).Item("ParentID") & "," & drNextSearchLayer(intParentChildCount).Item("FinCode")
                                                        .Rows(intNewRow).Item("ParentID") = drParentRow(intLastLayerParentCount).Item("ParentID")
                                                        .Rows(intNewRow).Item("EntityID") = drNextSearchLayer(intParentChildCount).Item("EntityID")
                                                        .Rows(intNewRow).Item("RowIndex") = intLayerCount
                                                    End With
                                                End If
                                            Next
                                        End If
                                    Next

                                End If

                            End If

                        Next

                        ' Looks for a chain running from the investing company down to this
                        ' entity. With investing code B in the example it finds "B,A,E".
                        drParentRow = dtSpecifyParent.Select("ParentID = '" & strInvest & "' AND EntityID = '" & strEntity & "'")
                        If drParentRow.Length > 0 Then
                            ' Exactly one match writes that path; several matches write an empty
                            ' string; no match leaves Relationship as it was.
                            If drParentRow.Length = 1 Then
                                drTemp(intRow).Item("Relationship") = drParentRow(0).Item("FinCode")
                            Else
                                drTemp(intRow).Item("Relationship") = ""
                            End If
                        End If

                    Next

                End If

            End If

        Catch ex As Exception

            ' No error is reported here, unlike the direct-edit routines below.
            gf_UpdateFormulaRelationshipNewColumnData = False

        End Try

    End Function

    ''' <summary>
    ''' Only main rows that have at least one extra-detail row with the same Fin_Interco_Code are
    ''' changed; other rows keep their AllocateSegmentVariance. Failure returns False without
    ''' reporting.
    ''' </summary>
    Private Function gf_UpdateIntercoAllocateSegmentVarianceColumnData(ByRef lDataset As DataSet) As Boolean
        Try
            gf_UpdateIntercoAllocateSegmentVarianceColumnData = True

            Dim tblMainData As New DataTable
            Dim tblExtraDetail As New DataTable

            With lDataset
                tblMainData = CType(.Tables(.Tables.IndexOf("Trx_Interco_Main")), DataTable)
                tblExtraDetail = CType(.Tables(.Tables.IndexOf("Trx_Interco_Detail_Extra")), DataTable)
            End With

            With tblMainData
                If .Rows.Count > 0 Then
                    Dim intLoop As Integer
                    Dim drTemp() As DataRow
                    For intLoop = 0 To .Rows.Count - 1

                        ' The code value is put inside quotes, so the match is made on its text
                        ' form.
                        drTemp = tblExtraDetail.Select("Fin_Interco_Code = '" & .Rows(intLoop).Item("Fin_Interco_Code") & "'")
                        If drTemp.Length > 0 Then

                            ' The sub-group code is written first, when it is non-zero.
                            If clsExtended.IsDBNumberNothing(.Rows(intLoop).Item("Fin_SubGroupCode")) <> 0 Then
                                .Rows(intLoop).Item("AllocateSegmentVariance") = .Rows(intLoop).Item("Fin_SubGroupCode")
                            End If

                            ' The entity code is written after it, so a non-zero entity code
                            ' replaces the sub-group code. For example, sub-group 5 and entity 12
                            ' leave 12.
                            If clsExtended.IsDBNumberNothing(.Rows(intLoop).Item("Fin_EntityCode")) <> 0 Then
                                .Rows(intLoop).Item("AllocateSegmentVariance") = .Rows(intLoop).Item("Fin_EntityCode")
                            End If

                        End If

                    Next

                End If
            End With

        Catch ex As Exception
            ' Rows already changed before the exception keep their new values.
            gf_UpdateIntercoAllocateSegmentVarianceColumnData = False
        End Try
    End Function

    ''' <summary>
    ''' Adds the level-one account row with code 96 only when no row has that code, so calling it
    ''' again changes nothing.
    ''' </summary>
    Private Function gf_DirectInsertM_COA_LevelOne_Item96(ByRef lDataset As DataSet, ByRef sMainTableName As String) As Boolean
        Try
            gf_DirectInsertM_COA_LevelOne_Item96 = True

            With lDataset
                Dim drTemp() As DataRow
                With .Tables(.Tables.IndexOf(sMainTableName))

                    ' The match is made on the text '96', while the new row below stores the
                    ' number 96 in the same column.
                    drTemp = .Select("COA_LevelOne_Code = '96'")

                    If drTemp.Length = 0 Then
                        Dim dr As DataRow = .NewRow

                        ' The new key is one above the highest existing key. For example, with
                        ' keys 0 to 9 it gets 10.
                        dr.Item("Fin_COA_LevelOne_Code") = CInt(clsExtended.IsDBNumberNull(.Compute("MAX(Fin_COA_LevelOne_Code)", ""))) + 1
                        ' GroupCode is copied from the first group-profile row, so that table must
                        ' have at least one row or the lookup throws.
                        dr.Item("GroupCode") = lDataset.Tables(lDataset.Tables.IndexOf("M_GroupProfile")).Rows(0).Item("GroupCode")
                        dr.Item("COA_LevelOne_Code") = 96
                        dr.Item("COA_Level_Code") = 96
                        dr.Item("Description") = "Results from discontinued operations"
                        dr.Item("Type") = "PL"
                        ' The timestamp comes from the existing first row, so an empty table
                        ' throws here before the new row is added, and the function returns False.
                        dr.Item("Fin_UpdateTimeStamp") = .Rows(0).Item("Fin_UpdateTimeStamp")
                        .Rows.Add(dr)

                        ' The flag is set only when a row was actually added.
                        blnCompressXML = True
                    End If
                End With
            End With

        Catch ex As Exception
            ' Unlike the first two routines, this one also passes the exception to the shared
            ' error handler.
            gf_DirectInsertM_COA_LevelOne_Item96 = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Deletes only the first row whose TypeJournal equals the given type; any later matches stay.
    ''' When none match, nothing happens and the result is still True.
    ''' </summary>
    Private Function gf_DirectDeleteMJournalMasterRecord(ByRef lDataset As DataSet, ByRef sMainTableName As String, ByRef sJournalType As String) As Boolean

        Try
            gf_DirectDeleteMJournalMasterRecord = True
            With lDataset
                Dim dr() As DataRow
                With .Tables(.Tables.IndexOf(sMainTableName))
                    ' The journal type is put inside quotes in the filter text, so the match is
                    ' made on its text form.
                    dr = .Select("TypeJournal = '" & sJournalType & "'")
                    If dr.Length > 0 Then
                        ' Delete marks the row as deleted in the table, so the change can be seen
                        ' as a deletion when the data is saved.
                        dr(0).Delete()

                        ' The flag is raised only when a row was deleted.
                        blnCompressXML = True
                    End If
                End With
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DirectDeleteMJournalMasterRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Changes the Prefix of the first row for the journal type, and only when it still equals
    ''' sOldPrefix. A prefix already changed, or some other value, is left alone. The ByRef
    ''' arguments are read and never assigned.
    ''' </summary>
    Private Function gf_DirectUpdateMJournalMasterRecord(ByRef lDataset As DataSet, ByRef sMainTableName As String, ByRef sOldPrefix As String _
                                                         , ByRef sNewPrefix As String, ByRef sJournalType As String) As Boolean

        Try
            gf_DirectUpdateMJournalMasterRecord = True
            With lDataset
                Dim dr() As DataRow
                With .Tables(.Tables.IndexOf(sMainTableName))
                    dr = .Select("TypeJournal = '" & sJournalType & "'")
                    If dr.Length <> 0 Then
                        ' Only the first matching row is checked, even if several rows share the
                        ' journal type.
                        If dr(0).Item("Prefix") = sOldPrefix Then
                            dr(0).Item("Prefix") = sNewPrefix

                            ' The flag is set only when the prefix was replaced.
                            blnCompressXML = True
                        End If
                    End If
                End With
            End With

        Catch ex As Exception
            ' The exception is reported before False is returned, the reverse order of the insert
            ' routine, with no effect on the result.
            gclsError.gf_ErrorHandler(ex, True)
            gf_DirectUpdateMJournalMasterRecord = False
        End Try

    End Function

End Class
