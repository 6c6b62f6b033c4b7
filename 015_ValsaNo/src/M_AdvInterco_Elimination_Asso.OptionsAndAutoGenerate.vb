' Drives the option check boxes, tab checks and two generate buttons of the intercompany
' elimination association form. The show-all box filters the shareholding grid, and the select-all
' boxes tick or untick every row of their grids. The unrealised-profit boxes enable and disable
' one another. Changing tab checks that enough entities and stock codes are ticked. Exclusion
' generation fills dgCOAExclude from dgEntityExclude, and auto-generation pairs ticked entities
' with ticked stock codes, drops excluded combinations and fills dgCOA (one row per entity pair)
' and dgCOAAll (one row per pair and code).
Imports DralaNorBusiness.clsBusinessRules
Imports DralaNorBusiness.clsData.Modified
Imports DralaNorBusiness.clsEnterpriseServices
Imports DralaNorBusiness.clsExtended
Imports DralaNorBusiness.clsInitiate
Imports System.Data.DbType

Imports DralaNorBusiness.clsData
Imports DralaNorBusiness.clsSysSecurity
Imports System.Data.SqlClient
Imports System.Windows.Forms.ErrorProvider
Imports DralaNorBusiness
Imports DralaNorBusiness.clsJournalEntry
Imports DrateTix
Imports System.Drawing.Color
Imports System.Data.DataSet
Imports System.Data.DataTable

Partial Public Class M_AdvInterco_Elimination_Asso
    Inherits bsForm

    ''' <summary>
    ''' With show-all off, only rows missing a percentage or a tax category stay visible, so the
    ''' user sees what still needs filling in; with it on, every row is shown again. Nothing happens
    ''' while bExitLoad is True.
    ''' </summary>
    Private Sub chkEliminationShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEliminationShowAll.CheckedChanged
        Dim iRow As Integer
        If chkEliminationShowAll.Checked = False Then
            If bExitLoad = False Then
                With dgvShareholding
                    If .RowCount > 0 Then
                        For iRow = 0 To .RowCount - 1
                            ' A row with Percentage "10" but a blank TaxCategory stays visible; a
                            ' row with both filled is hidden.
                            If clsExtended.IsDBStrNull(.Rows(iRow).Cells("Percentage").Value) = "" Or clsExtended.IsDBStrNull(.Rows(iRow).Cells("TaxCategory").Value) = "" Then
                                .Rows(iRow).Visible = True
                            Else
                                .Rows(iRow).Visible = False
                            End If
                        Next
                    End If
                End With
                bExitLoad = False
            End If
        Else
            If bExitLoad = False Then
                With dgvShareholding
                    If .RowCount > 0 Then
                        For iRow = 0 To .RowCount - 1
                            .Rows(iRow).Visible = True
                        Next
                    End If
                End With
                bExitLoad = False
            End If
        End If

    End Sub

    Private Sub chkIsGroup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIsGroup.CheckedChanged
        ' The aggregate text is blanked before gf_IntializeForm runs, so no value typed for the
        ' previous group setting is kept.
        cboAggregate.Text = ""
        pclsJournal.gf_IntializeForm(chkIsGroup, cboAggregate)

    End Sub

    ''' <summary>
    ''' Sets the Select cell of every dgDetailEntry row to match chkSelectAll. The cell is selected
    ''' before the write and deselected after it.
    ''' </summary>
    Private Sub chkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        Dim iRowCount As Integer
        With dgDetailEntry
            If .Rows.Count > 0 Then
                For iRowCount = 0 To .Rows.Count - 1
                    .Rows(iRowCount).Cells("Select").Selected = True
                    If chkSelectAll.Checked = True Then
                        .Rows(iRowCount).Cells("Select").Value = True
                    Else
                        .Rows(iRowCount).Cells("Select").Value = False
                    End If
                    .Rows(iRowCount).Cells("Select").Selected = False
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same as the entity select-all, but for the stock code grid dgCOASelect, with no selection of
    ''' the cell around the write.
    ''' </summary>
    Private Sub chkInvSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInvSelectAll.CheckedChanged
        Dim iRowCount As Integer
        With dgCOASelect
            If .Rows.Count > 0 Then
                For iRowCount = 0 To .Rows.Count - 1
                    If chkInvSelectAll.Checked = True Then
                        .Rows(iRowCount).Cells("Select").Value = True
                    Else
                        .Rows(iRowCount).Cells("Select").Value = False
                    End If
                Next
            End If
        End With
    End Sub

    Private Sub chkUnrealProfAutoReversal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUnrealProfAutoReversal.CheckedChanged
        Call chkUnrealProfAutoReversalDetail(chkUnrealProfAutoReversal)
    End Sub

    Private Sub chkUnrealProfReclassType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUnrealProfReclassType.CheckedChanged
        Call chkUnrealProfAutoReversalDetail(chkUnrealProfReclassType)
    End Sub
    ''' <summary>
    ''' Shared by the auto-reversal and reclass-type boxes: ticking either one disables the reminder
    ''' box and the other of the pair, and unticking re-enables both. The branch is chosen by
    ''' comparing the control's Name string, so renaming chkUnrealProfAutoReversal would send it
    ''' down the reclass branch.
    ''' </summary>
    Private Sub chkUnrealProfAutoReversalDetail(ByRef chkObj As CheckBox)
        If chkObj.Checked = True Then
            ChkUnrealProfReminder.Enabled = False
            If chkObj.Name = "chkUnrealProfAutoReversal" Then
                chkUnrealProfReclassType.Enabled = False
            Else
                chkUnrealProfAutoReversal.Enabled = False
            End If
        Else
            ChkUnrealProfReminder.Enabled = True
            If chkObj.Name = "chkUnrealProfAutoReversal" Then
                chkUnrealProfReclassType.Enabled = True
            Else
                chkUnrealProfAutoReversal.Enabled = True
            End If
        End If
        ' Any change to these options marks the form as modified.
        mblnDirty = clsData.Modified.modified
    End Sub

    ''' <summary>
    ''' The reminder is the counterpart of the two options above: while it is ticked, neither auto
    ''' reversal nor reclass type can be chosen.
    ''' </summary>
    Private Sub ChkUnrealProfReminder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkUnrealProfReminder.CheckedChanged
        If ChkUnrealProfReminder.Checked = True Then
            chkUnrealProfAutoReversal.Enabled = False
            chkUnrealProfReclassType.Enabled = False
        Else
            chkUnrealProfAutoReversal.Enabled = True
            chkUnrealProfReclassType.Enabled = True
        End If

        mblnDirty = clsData.Modified.modified
    End Sub

    ''' <summary>
    ''' Guards the later tabs: entering tab index 2 to 7 needs at least two ticked entities, and
    ''' indexes 3, 4 and 7 also need at least one ticked default stock code. On failure an error is
    ''' shown and the user is sent back to the tab where the selection is made.
    ''' </summary>
    Private Sub TabEntityCOASelection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabEntityCOASelection.SelectedIndexChanged
        Dim intTotalEntCount, n, n_D, intTotalCOACount As Integer

        If TabEntityCOASelection.SelectedIndex = 2 Or _
            TabEntityCOASelection.SelectedIndex = 3 Or _
            TabEntityCOASelection.SelectedIndex = 4 Or _
            TabEntityCOASelection.SelectedIndex = 5 Or _
            TabEntityCOASelection.SelectedIndex = 6 Or _
            TabEntityCOASelection.SelectedIndex = 7 Then
            ' Count the total Entity
            intTotalEntCount = 0
            With dgDetailEntry
                If .RowCount > 0 Then
                    For n_D = 0 To .RowCount - 1
                        If .Rows(n_D).Cells("Select").Value = True Then
                            intTotalEntCount = intTotalEntCount + 1
                        End If
                    Next
                End If
            End With

            ' Intercompany pairs need two different entities, so one ticked entity gives nothing
            ' to pair; the check is on fewer than two.
            If intTotalEntCount < 2 Then
                gclsError.gf_ErrorHandler("The total entity not allow less than one," & vbCrLf & _
                                          "please select entity more than one.", MessageBoxButtons.OK, _
                                          MessageBoxIcon.Error, True)
                TabEntityCOASelection.SelectTab("TabpEntity")
                Exit Sub
            End If

            If TabEntityCOASelection.SelectedIndex = 3 Or _
              TabEntityCOASelection.SelectedIndex = 4 Or _
              TabEntityCOASelection.SelectedIndex = 7 Then
                intTotalCOACount = 0
                With dgCOASelect
                    If .RowCount > 0 Then
                        For n = 0 To .RowCount - 1
                            If .Rows(n).Cells("Select").Value = True Then
                                intTotalCOACount = intTotalCOACount + 1
                            End If
                        Next
                    End If
                End With
                If intTotalCOACount = 0 Then
                    gclsError.gf_ErrorHandler("No default inventory code is selected at Inventory Code Selection Section.", _
                                                MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    TabEntityCOASelection.SelectTab("TabpCOADefault")
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the elimination combinations: ticked entities are deduplicated, each is paired with
    ''' every other ticked entity in both directions, and each pair is crossed with each ticked
    ''' stock code whose code is not 0. Excluded combinations are then removed, and the result fills
    ''' two grids.
    ''' </summary>
    Private Sub btnAutoGen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoGen.Click
        Dim iRowCount, intEntMapCount, intCnextEntCode, intCntEntCode, intCOACode As Integer
        Dim strCNextEntDesc, strCntEntDesc, strCOACode, strCOADesc, strCNextEntRef, strCntEntRef As String
        Dim drvNewEntity As DataRowView

        ' Stops before any grid is touched if the user lacks batch-process rights.
        If pclsMAdvIntercoEliminationAsso.gf_ValidateBatchProcessUserSecurities = False Then
            Exit Sub
        End If

        '****************************** Clear the DG Data ******************************
        dgCOA.Rows.Clear()
        dgCOAAll.Rows.Clear()


        ' Check the Exclude Entity Selection, add entity into DataGrid 
        If pclsTrxInterco.gf_ValidateDgDetail_dgCOAExclude(objErrorProvider, dgCOAExclude) = False Then
            TabEntityCOASelection.SelectTab("TabpCOAExclude")
            Exit Sub
        End If

        '############################# Declaration: Temp DataSet and Temp DataTable ###########################
        Dim dsEliminationCustAll As New DataSet("COA")
        Dim dtEliminationCustAll As DataTable
        Dim dtAllEntity As New DataTable

        dtEliminationCustAll = dsEliminationCustAll.Tables.Add("COA")

        With dtEliminationCustAll
            .Columns.Add("DescEntity", GetType(System.String))
            .Columns.Add("Fin_Interco_EntityCode", GetType(System.String))
            .Columns.Add("DescEntityDeal", GetType(System.String))
            .Columns.Add("Fin_Interco_EntityDealCode", GetType(System.String))

            .Columns.Add("COA_Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
            .Columns.Add("Fin_COA_Code", GetType(System.String))
            .Columns.Add("EntityReference", GetType(System.String))
            .Columns.Add("DealEntityReference", GetType(System.String))
        End With

        With dtAllEntity
            .Columns.Add("EntityCode", GetType(System.String))
            .Columns.Add("EntityDesc", GetType(System.String))
            .Columns.Add("EntityReference", GetType(System.String))
        End With

        ' Sorting the view on EntityCode is what allows Find below to look up an entity code.
        Dim dtviewAllEntity As DataView = _
            dtAllEntity.DefaultView
        dtviewAllEntity.Sort = "EntityCode"

        '#####################################################################################################

        ' Get all selected Ent from Detail Entry Selection
        With Me.dgDetailEntry
            If .RowCount > 0 Then
                For iRowCount = 0 To .RowCount - 1
                    If CBool(.Rows(iRowCount).Cells("Select").Value) = True Then

                        ' check into temp table, if haven exists, then insert
                        intEntMapCount = dtviewAllEntity.Find( _
                                    DralaNorBusiness.clsExtended.IsDBNumberNull( _
                                    .Rows(iRowCount).Cells("Fin_Entity_Main_Code").Value))
                        If intEntMapCount = -1 Then
                            drvNewEntity = dtviewAllEntity.AddNew()

                            drvNewEntity("EntityCode") = IsDBNumberNull(.Rows(iRowCount).Cells("Fin_Entity_Main_Code").Value)
                            drvNewEntity("EntityDesc") = IsDBStrNull(.Rows(iRowCount).Cells("Description").Value)
                            drvNewEntity("EntityReference") = IsDBStrNull(.Rows(iRowCount).Cells("EntityReference").Value)

                            ' EndEdit commits the new row into dtAllEntity, so the next Find sees
                            ' it.
                            drvNewEntity.EndEdit()
                        End If
                    End If
                Next
            End If
        End With

        ' 000000000000000000000000000 Group A with Group B 000000000000000000000000000

        ' Declare Temp Table
        Dim iRowCountNext, iRowCountStockCode As Integer, iCountRecord As Integer
        Dim CustomersRow As DataRow
        Dim dtTempEntity As DataTable

        ' Iterates the underlying table in insertion order rather than the view's sorted order.
        ' For ticked entities A, B, C and two ticked codes, the nested loops give 3 x 2 ordered
        ' pairs x 2 codes = 12 rows, with A-B and B-A both present.
        If dtviewAllEntity.Table.Rows.Count > 0 Then
            For iRowCount = 0 To dtviewAllEntity.Table.Rows.Count - 1
                intCntEntCode = CInt(IsDBNumberNull(dtviewAllEntity.Table.Rows(iRowCount).Item("EntityCode")))
                strCntEntDesc = IsDBStrNull(dtviewAllEntity.Table.Rows(iRowCount).Item("EntityDesc"))
                strCntEntRef = IsDBStrNull(dtviewAllEntity.Table.Rows(iRowCount).Item("EntityReference"))

                'Exit the loop if there is no entity code.
                If intCntEntCode = 0 Then Exit For

                ' Find the next entity
                If dtviewAllEntity.Table.Rows.Count > 0 Then
                    For iRowCountNext = 0 To dtviewAllEntity.Table.Rows.Count - 1
                        intCnextEntCode = CInt(IsDBNumberNull(dtviewAllEntity.Table.Rows(iRowCountNext).Item("EntityCode")))
                        strCNextEntDesc = IsDBStrNull(dtviewAllEntity.Table.Rows(iRowCountNext).Item("EntityDesc"))
                        strCNextEntRef = IsDBStrNull(dtviewAllEntity.Table.Rows(iRowCountNext).Item("EntityReference"))

                        ' The same rule on the inner loop: a 0 code stops pairing for the current
                        ' entity.
                        If intCnextEntCode = 0 Then Exit For

                        ' Dont insert record where next entity equal original entity
                        If intCnextEntCode <> intCntEntCode Then

                            ' Check the Default Stock Inventory Selected or not
                            If dgCOASelect.RowCount > 0 Then
                                For iRowCountStockCode = 0 To dgCOASelect.RowCount - 1
                                    If CBool(dgCOASelect.Rows(iRowCountStockCode).Cells("Select").Value) = True Then
                                        intCOACode = CInt(IsDBNumberNull(dgCOASelect.Rows(iRowCountStockCode).Cells("Fin_Adv_StockCode").Value))
                                        strCOACode = IsDBStrNull(dgCOASelect.Rows(iRowCountStockCode).Cells("Code").Value)
                                        strCOADesc = IsDBStrNull(dgCOASelect.Rows(iRowCountStockCode).Cells("Description").Value)

                                        ' Insert all the info into the Temp table
                                        If intCOACode <> 0 Then

                                            CustomersRow = dtEliminationCustAll.NewRow()

                                            ' Init the new record
                                            CustomersRow("DescEntity") = strCntEntDesc
                                            CustomersRow("Fin_Interco_EntityCode") = intCntEntCode
                                            CustomersRow("DescEntityDeal") = strCNextEntDesc
                                            CustomersRow("Fin_Interco_EntityDealCode") = intCnextEntCode

                                            ' Insert record
                                            CustomersRow("COA_Code") = strCOACode
                                            CustomersRow("Description") = strCOADesc
                                            CustomersRow("Fin_COA_Code") = intCOACode

                                            CustomersRow("EntityReference") = strCntEntRef
                                            CustomersRow("DealEntityReference") = strCNextEntRef

                                            ' Now, add the new row to the DataTable
                                            dtEliminationCustAll.Rows.Add(CustomersRow)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            Next
        End If

        ' *******************************************************************************
        'Exclude the unwanted interco
        pclsMAdvIntercoEliminationSetup.gf_ExcludeEntitiesCOA(dgCOAExclude, dsEliminationCustAll)

        'Running the following code to find the total no of the selected stock code at Default
        iCountRecord = 0
        ' The number of ticked default stock codes, used below to decide whether a pair kept all
        ' its codes.
        iCountRecord = pclsMAdvIntercoEliminationSetup.gf_CheckStockDefaultSelectedCount(dgCOASelect)

        If dsEliminationCustAll.Tables.Count > 0 Then
            With dsEliminationCustAll.Tables(0)
                If .Rows.Count > 0 Then
                    ' ToTable with distinct True collapses the per-code rows into one row per
                    ' entity pair (with references), which is the shape dgCOA needs.
                    dtTempEntity = _
                        .DefaultView.ToTable(True, "DescEntity", "Fin_Interco_EntityCode", _
                            "DescEntityDeal", "Fin_Interco_EntityDealCode", _
                            "EntityReference", "DealEntityReference")

                    'Running the following code to find the Partial / All by the same Entity / EntityI

                    If dtTempEntity.Rows.Count > 0 Then
                        ' Declare Bind to dg
                        Dim strCriteria As String
                        Dim rowsFoundCount, ii As Integer
                        Dim dgRow As Global.System.Windows.Forms.DataGridViewRow

                        ' Adds all rows at once and then fills them by index, which relies on
                        ' dgCOA having been cleared at the start.
                        dgCOA.Rows.Add(dtTempEntity.Rows.Count)

                        ' Bind the Record to Remaining Stock Code dg grid
                        For ii = 0 To dtTempEntity.Rows.Count - 1
                            dgRow = dgCOA.Rows(ii)
                            dgRow.Cells(0).Value = dtTempEntity.Rows(ii)("DescEntity")
                            dgRow.Cells(1).Value = dtTempEntity.Rows(ii)("DescEntityDeal")

                            ' Entity codes are kept in the cell Tags so later code can read the
                            ' codes behind the displayed descriptions.
                            dgRow.Cells(0).Tag = dtTempEntity.Rows(ii)("Fin_Interco_EntityCode")
                            dgRow.Cells(1).Tag = dtTempEntity.Rows(ii)("Fin_Interco_EntityDealCode")

                            rowsFoundCount = 0

                            ' Values are quoted because the code columns were created as String.
                            strCriteria = "Fin_Interco_EntityCode = '" & dgRow.Cells(0).Tag & "' AND " & "Fin_Interco_EntityDealCode = '" & dgRow.Cells(1).Tag & "'"

                            Dim rowsFound() As DataRow = dsEliminationCustAll.Tables(0).Select(strCriteria)

                            rowsFoundCount = rowsFound.Length

                            ' A pair keeps "All" only when its remaining row count equals the
                            ' ticked code count. With 3 ticked codes and one excluded for this
                            ' pair, 2 rows are found and the pair is marked "Partial".
                            If iCountRecord = rowsFoundCount Then
                                dgRow.Cells(2).Value = "All"
                            Else
                                dgRow.Cells(2).Value = "Partial"
                            End If

                            dgRow.Cells("BookEntityReference").Value = dtTempEntity.Rows(ii)("EntityReference")
                            dgRow.Cells("DealEntityReference").Value = dtTempEntity.Rows(ii)("DealEntityReference")
                        Next
                    End If
                End If
            End With
        End If

        ' Bind Data to All Stock Code grid
        If dsEliminationCustAll.Tables(0).Rows.Count > 0 Then
            Dim dtTempEntityAll As DataTable = dsEliminationCustAll.Tables(0)
            Dim dgRowAll As Global.System.Windows.Forms.DataGridViewRow

            ' One grid row per remaining pair/code combination. iCountRecord is reused as the loop
            ' counter because the ticked-code count is no longer needed.
            dgCOAAll.Rows.Add(dtTempEntityAll.Rows.Count)

            ' Bind the Record to All Stock Code dg grid
            For iCountRecord = 0 To dtTempEntityAll.Rows.Count - 1
                dgRowAll = dgCOAAll.Rows(iCountRecord)

                With dtTempEntityAll.Rows(iCountRecord)
                    dgRowAll.Cells(0).Value = .Item("DescEntity")
                    dgRowAll.Cells(1).Value = .Item("DescEntityDeal")
                    dgRowAll.Cells(2).Value = .Item("COA_Code")
                    dgRowAll.Cells(3).Value = .Item("Description")

                    dgRowAll.Cells(0).Tag = .Item("Fin_Interco_EntityCode")
                    dgRowAll.Cells(1).Tag = .Item("Fin_Interco_EntityDealCode")
                    ' Both the code and description cells carry the numeric code as their Tag.
                    dgRowAll.Cells(2).Tag = .Item("Fin_COA_Code")
                    dgRowAll.Cells(3).Tag = .Item("Fin_COA_Code")

                    dgRowAll.Cells("BookEntityReference").Value = .Item("EntityReference")
                    dgRowAll.Cells("DealEntityReference").Value = .Item("DealEntityReference")
                End With
            Next
        End If
    End Sub

    ''' <summary>
    ''' Skipped during form load so that setting up controls does not generate rows, and skipped if
    ''' security or dgEntityExclude validation fails.
    ''' </summary>
    Private Sub btnGenExclusion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenExclusion.Click
        ' ********************************************************************************
        ' this function is to check the Excluded Entity and COA in grid, insert those data
        ' into DataGridView.
        ' ********************************************************************************

        Dim iRowCount, i As Integer
        Dim dtTemp As DataTable
        Dim dgRow As DataGridViewRow

        If bIsFormLoad = True Then
            Exit Sub
        End If

        If pclsMAdvIntercoEliminationAsso.gf_ValidateBatchProcessUserSecurities = False Then Exit Sub

        If pclsTrxInterco.gf_ValidateDgDetail_dgEntityExclude(objErrorProvider, dgEntityExclude, btnGenExclusion) = True Then
            dtTemp = New DataTable
            ' gf_GenerateEntityExclusion receives both exclusion grids and the overwrite box, and
            ' fills dtTemp with the rows to show. Each row holds two entities and an optional
            ' account.
            pclsMAdvIntercoEliminationSetup.gf_GenerateEntityExclusion(dgEntityExclude, dgCOAExclude, chkOverWrite, dtTemp)

            If dtTemp.Rows.Count > 0 Then
                ' Rows are added in one call and written from index 0 onward.
                dgCOAExclude.Rows.Add(dtTemp.Rows.Count)

                For iRowCount = 0 To dtTemp.Rows.Count - 1
                    dgRow = dgCOAExclude.Rows(iRowCount)
                    dgRow.Cells(0).Value = dtTemp.Rows(iRowCount)("EntityDesc")
                    dgRow.Cells(1).Value = dtTemp.Rows(iRowCount)("EntityDescII")


                    ' Unlike dgCOA, these Tags join code and reference with a pipe, for example a
                    ' code of 12 with reference R gives "12|R"; any code that reads them must
                    ' split on "|".
                    dgRow.Cells(0).Tag = dtTemp.Rows(iRowCount)("EntityCode") & "|" & dtTemp.Rows(iRowCount)("EntityReference")
                    dgRow.Cells(1).Tag = dtTemp.Rows(iRowCount)("EntityCodeII") & "|" & dtTemp.Rows(iRowCount)("EntityReferenceII")

                    ' A row with no account code gets column 4 ticked and its account cells
                    ' cleared, locked and greyed so no account can be typed; a row with an account
                    ' keeps column 4 unticked and stores the account's code in the Tags.
                    If dtTemp.Rows(iRowCount)("AccCode") Is System.DBNull.Value OrElse CStr(dtTemp.Rows(iRowCount)("AccCode")) = "" Then
                        dgRow.Cells(4).Value = True
                        dgRow.Cells(2).Value = ""
                        dgRow.Cells(3).Value = ""
                        dgRow.Cells(2).ReadOnly = True
                        dgRow.Cells(2).Style.BackColor = System.Drawing.Color.LightGray
                        dgRow.Cells(3).ReadOnly = True
                        dgRow.Cells(3).Style.BackColor = System.Drawing.Color.LightGray
                    Else
                        dgRow.Cells(4).Value = False
                        dgRow.Cells(2).Value = dtTemp.Rows(iRowCount)("AccCode")
                        dgRow.Cells(3).Value = dtTemp.Rows(iRowCount)("AccDesc")
                        dgRow.Cells(2).Tag = dtTemp.Rows(iRowCount)("FinCOACode")
                        dgRow.Cells(3).Tag = dtTemp.Rows(iRowCount)("FinCOACode")
                    End If

                Next
            End If

            'clear dgEntityExclude after gen CoA Exclude Button been click
            With dgEntityExclude
                ' Entity ticks are cleared once their exclusions are generated, so a second click
                ' does not repeat them.
                For i = 0 To .RowCount - 1
                    .Rows(i).Cells("Select").Value = False
                Next
            End With

            ' With exclude-all ticked, gf_SelectNotAssoExcl re-ticks entries in the just-cleared
            ' grid.
            If chkExclAllEntities.Checked = True Then
                'Mark All Not Assign 
                pclsMAdvIntercoEliminationAsso.gf_SelectNotAssoExcl(dgEntityExclude)
            End If

            ' Jump to the COA Selection Tab
            TabEntityCOASelection.SelectTab("TabpCOAExclude")
        End If
    End Sub

End Class
