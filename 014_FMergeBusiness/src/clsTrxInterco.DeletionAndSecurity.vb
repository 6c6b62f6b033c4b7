' Removes rows tied to one entity code and entity reference pair from grids and data tables,
' blocks deleting an intercompany code that detail rows still use, checks the user group's save,
' delete and process rights on the "InterCoSetup" form, and loads account and control-ledger rows
' into one grid. The grid helpers match rows by splitting cell Tags on "|" and comparing the first
' two parts. The table helper does the same match through a DataTable.Select filter. The row
' loader keeps one running grid index across both source tables, so control-ledger rows follow
' account rows.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports DrateTix
Imports Microsoft.Office.Interop

Partial Public Class clsTrxInterco
    Inherits clsData

#Region "Private Methods"
    
    ''' <summary>
    ''' Removes a row when the Tag of cell 0 or cell 1, split on "|", has sEntity as its first part
    ''' and sEntityReference as its second, e.g. "E01|R1" for "E01" and "R1". A row is checked only
    ''' when both Tags are non-empty. Returns True once the loop ends, including for an empty grid,
    ''' and False after reporting an error.
    ''' </summary>
    Private Function gf_DataGridEntityDeletion(ByRef dgdataGridView As FMerge_DataGridViewEntry, ByRef sEntity As String, ByRef sEntityReference As String) As Boolean
        Try
            With dgdataGridView
                If .RowCount > 0 Then
                    ' The loop walks backward so that RemoveAt only shifts rows that were already
                    ' visited.
                    For iCtr As Integer = .RowCount - 1 To 0 Step -1
                        If IsDBStrNull(.Rows(iCtr).Cells(0).Tag) <> "" And IsDBStrNull(.Rows(iCtr).Cells(1).Tag) <> "" Then
                            Dim sVal1 As String() = Split(Trim(.Rows(iCtr).Cells(0).Tag), "|")
                            Dim sVal2 As String() = Split(Trim(.Rows(iCtr).Cells(1).Tag), "|")
                            If sVal1.Length > 0 Then
                                If sVal2.Length > 0 Then
                                    ' A Tag with no "|" splits into a single part. The Length > 1
                                    ' tests keep such a Tag from matching and from indexing past
                                    ' the array.
                                    If (sVal1.Length > 1 AndAlso sVal1(0) = sEntity AndAlso sVal1(1) = sEntityReference) OrElse (sVal2.Length > 1 AndAlso sVal2(0) = sEntity AndAlso sVal2(1) = sEntityReference) Then
                                        dgdataGridView.Rows.RemoveAt(iCtr)
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End With
            gf_DataGridEntityDeletion = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_DataGridEntityDeletion = False
        End Try
    End Function

    ''' <summary>
    ''' Works like gf_DataGridEntityDeletion, but it matches only on cell 0's Tag. Rows whose cell 1
    ''' Tag is empty can still be removed here.
    ''' </summary>
    Private Function gf_DataGridCOASelectEntityDeletion(ByRef dgdataGridView As FMerge_DataGridViewEntry, ByRef sEntity As String, ByRef sEntityReference As String) As Boolean
        Try
            With dgdataGridView
                If .RowCount > 0 Then
                    For iCtr As Integer = .RowCount - 1 To 0 Step -1
                        If IsDBStrNull(.Rows(iCtr).Cells(0).Tag) <> "" Then
                            Dim sVal1 As String() = Split(Trim(IsDBStrNull(.Rows(iCtr).Cells(0).Tag)), "|")
                            If sVal1.Length > 1 Then
                                If sVal1(0) = sEntity AndAlso sVal1(1) = sEntityReference Then
                                    dgdataGridView.Rows.RemoveAt(iCtr)
                                End If
                            End If
                        End If
                    Next
                End If
            End With
            gf_DataGridCOASelectEntityDeletion = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_DataGridCOASelectEntityDeletion = False
        End Try
    End Function

    Private Function gf_DataTableEntityDeletion(ByRef objDataTable As DataTable, ByRef sEntity As String, ByRef sEntityReference As String, ByRef sEntityColName As String, ByRef sEntityReferenceColName As String) As Boolean
        Try
            With objDataTable
                If .Rows.Count > 0 Then
                    ' Single quotes in the values are doubled so the filter stays valid. For
                    ' example, O'Brien becomes 'O''Brien'. The column names are inserted as given.
                    Dim objRows() As DataRow = .Select(sEntityColName & " = '" & Replace(sEntity, "'", "''") & "' AND " & sEntityReferenceColName & " = '" & Replace(sEntityReference, "'", "''") & "'")
                    If objRows.Length > 0 Then
                        ' Select returns a separate array, so marking rows deleted does not
                        ' disturb this loop. Delete only marks a row that was loaded from the
                        ' source, and it takes effect when changes are accepted or saved.
                        For iCtr As Integer = objRows.Length - 1 To 0 Step -1
                            objRows(iCtr).Delete()
                        Next
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Function

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Allows deletion of sFinCode only when no rows in Trx_Interco_Detail_Default_Main reference
    ''' it. If any row does, it shows the "LevelThreeFour" message and returns False.
    ''' </summary>
    Public Function gf_ValidateDeleteRecord(ByRef sFinCode As String) As Boolean
        Try
            ' The result is set to True first, so an empty code and a lookup with no rows both
            ' report the delete as allowed.
            gf_ValidateDeleteRecord = True
            If sFinCode = "" Then Exit Function
            Dim objDataSet As New DataSet
            Dim sSQL As String

            ' The code is embedded in the SQL with single quotes doubled. NOLOCK reads without
            ' shared locks, so it can see uncommitted rows.
            sSQL = "SELECT * FROM Trx_Interco_Detail_Default_Main WITH (NOLOCK) WHERE Fin_Interco_Code = '" & Replace(sFinCode, "'", "''") & "'"

            objDataSet = clsConnection.gf_ExecuteDataset(sSQL)
            With objDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            gf_ValidateDeleteRecord = False
                            Exit Function
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' A failed lookup refuses the delete rather than allowing it.
            gf_ValidateDeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' blnIsSave chooses between the save-permission check (True) and the delete-permission check
    ''' (False). Both use the same form name and the current UserGroupId.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            Dim sFormName As String
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                sFormName = "InterCoSetup"
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(sFormName, UserGroupId)
            Else
                sFormName = "InterCoSetup"
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(sFormName, UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the process permission for the "InterCoSetup" form for UserGroupId. Any exception is
    ''' reported and yields False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try

            Dim sFormName As String = "InterCoSetup"
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm(sFormName, UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Appends one grid row per row of dtCOA, labelled "Account Selection", then one per row of
    ''' dtCOAContra, labelled "Control Ledger Account Selection". Codes go into cell Tags and
    ''' descriptions into cell Values.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgCOA As FMerge_DataGridViewEntry, ByRef dtCOA As DataTable, ByRef dtCOAContra As DataTable) As Boolean
        Try
            Dim iCtr As Integer
            Dim iRow As Integer
            With dtCOA
                If .Rows.Count > 0 Then
                    ' All rows for the table are added in one call and then filled by position
                    ' through iRow.
                    dgCOA.Rows.Add(.Rows.Count)
                    For iCtr = 0 To .Rows.Count - 1
                        ' iRow starts at 0 and carries on into the second table. For example, 3
                        ' account rows and 2 contra rows fill grid rows 0–2 and then 3–4.
                        Dim dgRow As DataGridViewRow = dgCOA.Rows(iRow)
                        dgRow.Cells("OptionType").Value = "Account Selection"
                        dgRow.Cells("BookEntity").Value = .Rows(iCtr)("DescEntity")
                        dgRow.Cells("BookEntity").Tag = .Rows(iCtr)("Fin_Interco_EntityCode")
                        dgRow.Cells("DealEntity").Value = .Rows(iCtr)("DescEntityDeal")
                        dgRow.Cells("DealEntity").Tag = .Rows(iCtr)("Fin_Interco_EntityDealCode")
                        dgRow.Cells("AccCode").Value = .Rows(iCtr)("COA_Code")
                        ' AccCode and AccDesc both carry Fin_COA_Code as their Tag, so the account
                        ' code can be read from either cell.
                        dgRow.Cells("AccCode").Tag = .Rows(iCtr)("Fin_COA_Code")
                        dgRow.Cells("AccDesc").Value = .Rows(iCtr)("Description")
                        dgRow.Cells("AccDesc").Tag = .Rows(iCtr)("Fin_COA_Code")
                        dgRow.Cells("BookEntityReference").Value = .Rows(iCtr)("EntityReference")
                        dgRow.Cells("DealEntityReference").Value = .Rows(iCtr)("DealEntityReference")
                        iRow += 1
                    Next iCtr
                End If
            End With

            With dtCOAContra
                If .Rows.Count > 0 Then
                    ' These rows are added after the account rows, and iRow continues from where
                    ' the first loop stopped.
                    dgCOA.Rows.Add(.Rows.Count)
                    For iCtr = 0 To .Rows.Count - 1
                        Dim dgRow As DataGridViewRow = dgCOA.Rows(iRow)
                        dgRow.Cells("OptionType").Value = "Control Ledger Account Selection"
                        dgRow.Cells("BookEntity").Value = .Rows(iCtr)("DescEntity")
                        dgRow.Cells("BookEntity").Tag = .Rows(iCtr)("Fin_Interco_EntityCode")
                        dgRow.Cells("DealEntity").Value = .Rows(iCtr)("DescEntityDeal")
                        dgRow.Cells("DealEntity").Tag = .Rows(iCtr)("Fin_Interco_EntityDealCode")
                        dgRow.Cells("AccCode").Value = .Rows(iCtr)("COA_Code")
                        dgRow.Cells("AccCode").Tag = .Rows(iCtr)("Fin_COA_Code")
                        dgRow.Cells("AccDesc").Value = .Rows(iCtr)("Description")
                        dgRow.Cells("AccDesc").Tag = .Rows(iCtr)("Fin_COA_Code")
                        dgRow.Cells("BookEntityReference").Value = .Rows(iCtr)("EntityReference")
                        dgRow.Cells("DealEntityReference").Value = .Rows(iCtr)("DealEntityReference")
                        iRow += 1
                    Next iCtr
                End If
            End With
        Catch ex As Exception

        End Try
    End Function

#End Region

End Class
