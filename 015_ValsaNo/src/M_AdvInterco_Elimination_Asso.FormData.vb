' Loads a saved intercompany elimination setup, picked by its inter-company code, into the form's
' controls and grids, and resets them to defaults. RetrieveFormData calls ClearForm first, then
' asks pclsMAdvIntercoEliminationAsso.gf_RetrieveRecord for one named section at a time and copies
' the first table of each result into the matching control. Some sections tick rows already
' present in grids filled by gf_IntializeForm, while others add fresh rows to grids that ClearForm
' emptied. The change handlers share the mblnDirty field and objErrorProvider: any edit to a
' tracked control marks the form modified and clears shown errors.
Imports FMergeBusiness
Imports DrateTix

Partial Public Class M_AdvInterco_Elimination_Asso
    Inherits bsForm

#Region "Retrieve and Clear form"
    ''' <summary>
    ''' Runs the sections in a fixed order because later steps read what earlier ones left behind.
    ''' The detail grids are filled by gf_IntializeForm inside the Main step, and the All/Partial
    ''' labels near the end use the dgCOASelect ticks set earlier.
    ''' </summary>
    Private Sub RetrieveFormData(ByVal sInterCoCode As String)


        Dim i As Integer
        Dim j As Integer

        Dim dsMain As New DataSet
        Dim dsDetailCOA As New DataSet
        Dim drTemp As DataRow()

        ' The Main section drives everything else. If it returns no row, gf_IntializeForm is never
        ' called, so the grids that later sections tick stay as ClearForm left them.
        dsMain = pclsMAdvIntercoEliminationAsso.gf_RetrieveRecord(sInterCoCode, "Main")
        ' Clearing happens before any rows are added, so grids that use Rows.Add(count) start at
        ' index 0 and the loops below can address rows by the same index as the source table.
        ClearForm()

        With dsMain
            If .Tables.Count > 0 Then

                With .Tables(0)
                    If .Rows.Count > 0 Then

                        'Retrieve Main DataGridView
                        pclsMAdvIntercoEliminationAsso.gf_IntializeForm(dgDetailEntry, dgCOA, dgCOAAll, dgCOASelect, dgvShareholding, cboInvestingCo, cboAggregate, dgCOAExclude, dgEntityExclude, cboAllocateSegment, cboTaxRateCategory, dgvEffectivePercentage)

                        'Retrieve Main
                        With .Rows(0)
                            txtIntercoDesc.Text = clsExtended.IsDBStrNull(.Item("Fin_Interco_Description"))

                            cboInvestingCo.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_SubGroupCode")), "Fin_Entity_Main_Code")
                            ' A value above zero in AggregateEntityCode means the aggregate is a
                            ' single entity, so chkIsGroup is unticked. Zero or less falls back to
                            ' AggregateGroupCode with chkIsGroup ticked.
                            If clsExtended.IsDBNumberNull(.Item("AggregateEntityCode")) > 0 Then
                                chkIsGroup.Checked = False
                                cboAggregate.Text = cboAggregate.ReturnID(clsExtended.IsDBStrNull(.Item("AggregateEntityCode")), "Fin_Entity_Main_Code")
                            Else
                                chkIsGroup.Checked = True
                                cboAggregate.Text = cboAggregate.ReturnID(clsExtended.IsDBStrNull(.Item("AggregateGroupCode")), "Fin_Entity_Main_Code")
                            End If
                            ' These flag columns are assigned straight to Checked without a null
                            ' wrapper, so the Main row must hold values convertible to Boolean.
                            ChkUnrealProfReminder.Checked = .Item("UnrealProfCheckReminder")
                            chkUnrealProfAutoReversal.Checked = .Item("UnrealProfCheckAutoReversal")
                            chkUnrealProfReclassType.Checked = .Item("UnrealProfreclassType")

                            cboAllocateSegment.ReturnID(clsExtended.IsDBStrNull(.Item("AllocateOfSegment")), "ParameterID")

                            cboTaxRateCategory.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_TaxRateCode")), "Fin_TaxRateCode")

                            txtUPRemarks.Text = clsExtended.IsDBStrNull(.Item("UnrealProfRemarks"))
                            chkIncludeAssoOnEntOrEntRef.Checked = .Item("IncludeAssoOnEntOrEntRef")
                            chkRevenueEntitySegment.Checked = .Item("RevenueEntitySegment")
                        End With
                    End If
                End With
            End If
        End With

        ' This only ever enables the detail grid. It is left as it is when no investing company
        ' was resolved.
        If cboInvestingCo.Text.Trim() <> "" Then
            dgDetailEntry.Enabled = True
        End If

        dsMain.Dispose()

        'Retrieve Detail
        dsMain = pclsMAdvIntercoEliminationAsso.gf_RetrieveRecord(sInterCoCode, "Details")

        With dsMain
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            Dim sColumnReference As String = ""
                            Dim sEntityReference As String = ""
                            Dim sEntityCode As String
                            Dim sEntityReferenceCode As String

                            ' An EntityCode of "0" marks a row saved against an entity reference
                            ' rather than an entity. For example, EntityCode "0" with
                            ' EntityReferenceCode "R1" ticks the grid row whose
                            ' Fin_Entity_Main_Code is "R1" and whose EntityReference is "Yes".
                            sEntityCode = .Rows(i).Item("EntityCode")
                            sEntityReferenceCode = .Rows(i).Item("EntityReferenceCode")
                            If sEntityCode <> "0" Then
                                sColumnReference = "EntityCode"
                                sEntityReference = "No"
                            Else
                                sColumnReference = "EntityReferenceCode"
                                sEntityReference = "Yes"
                            End If
                            ' Only the first grid row matching both the code and the reference
                            ' flag is ticked, because Exit For stops the search. Saved rows with
                            ' no match are silently skipped.
                            For j = 0 To dgDetailEntry.RowCount - 1
                                If .Rows(i).Item(sColumnReference) = dgDetailEntry.Rows(j).Cells("Fin_Entity_Main_Code").Value And sEntityReference = dgDetailEntry.Rows(j).Cells("EntityReference").Value Then
                                    dgDetailEntry.Rows(j).Cells("Select").Value = True
                                    Exit For
                                End If
                            Next
                        Next
                    End If
                End With
            End If
        End With

        dsMain.Dispose()

        'Retrieve Entity in COA Select
        dsMain = pclsMAdvIntercoEliminationAsso.gf_RetrieveRecord(sInterCoCode, "DetailsCOASelect")

        With dsMain
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' The reset to unticked happens only when saved rows exist. With no saved
                        ' rows, dgCOASelect keeps whatever Select values it already had.
                        If dgCOASelect.Rows.Count > 0 Then
                            For i = 0 To dgCOASelect.Rows.Count - 1
                                dgCOASelect.Rows(i).Cells("Select").Value = False
                            Next
                        End If

                        For i = 0 To .Rows.Count - 1
                            For j = 0 To dgCOASelect.RowCount - 1
                                If .Rows(i).Item("Fin_Adv_StockCode") = dgCOASelect.Rows(j).Cells("Fin_Adv_StockCode").Value Then
                                    dgCOASelect.Rows(j).Cells("Select").Value = True
                                    Exit For
                                End If
                            Next
                        Next
                    End If
                End With
            End If
        End With
        dsMain.Dispose()

        'Retrieve Enity in COA Exclude
        dsMain = pclsMAdvIntercoEliminationAsso.gf_RetrieveRecord(sInterCoCode, "DetailsCOAExclude")
        Dim dr As DataGridViewRow

        With dsMain
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' Adds one blank row per source row and fills them by index. This relies
                        ' on ClearForm having emptied dgCOAExclude.
                        dgCOAExclude.Rows.Add(.Rows.Count)
                        For i = 0 To .Rows.Count - 1
                            dr = dgCOAExclude.Rows(i)

                            With .Rows(i)
                                dr.Cells(0).Value = .Item("DescEntityI")
                                dr.Cells(1).Value = .Item("DescEntityII")
                                dr.Cells(2).Value = clsExtended.IsDBStrNull(.Item("Code"))
                                dr.Cells(3).Value = clsExtended.IsDBStrNull(.Item("Description"))

                                ' Cell Values hold display text, while Tags carry the matching
                                ' codes. Both the code and description cells are tagged with the
                                ' same stock code.
                                dr.Cells(0).Tag = .Item("EntityCodeI")
                                dr.Cells(1).Tag = .Item("EntityCodeII")
                                dr.Cells(2).Tag = clsExtended.IsDBNumberNull(.Item("Fin_Adv_StockCode"))
                                dr.Cells(3).Tag = clsExtended.IsDBNumberNull(.Item("Fin_Adv_StockCode"))

                                ' When ExcludeAllCode is set, the exclude-all box is ticked and
                                ' the code and description cells are locked and greyed. Otherwise
                                ' they are unlocked with a white background.
                                If .Item("ExcludeAllCode") = True Then
                                    dr.Cells(4).Value = True
                                    dr.Cells(2).ReadOnly = True
                                    dr.Cells(2).Style.BackColor = Color.LightGray
                                    dr.Cells(3).ReadOnly = True
                                    dr.Cells(3).Style.BackColor = Color.LightGray
                                Else
                                    dr.Cells(4).Value = False
                                    dr.Cells(2).ReadOnly = False
                                    dr.Cells(2).Style.BackColor = Color.White
                                    dr.Cells(3).ReadOnly = False
                                    dr.Cells(3).Style.BackColor = Color.White
                                End If

                            End With

                        Next

                    End If
                End With
            End If
        End With
        dsMain.Dispose()

        'Retrieve Enity in Shareholding
        dsMain = pclsMAdvIntercoEliminationAsso.gf_RetrieveRecord(sInterCoCode, "DetailsShareholding")

        With dsMain
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' The shareholding grid is rebuilt from saved rows only when the section
                        ' returns rows.
                        dgvShareholding.Rows.Clear()
                        dgvShareholding.Rows.Add(.Rows.Count)

                        For i = 0 To .Rows.Count - 1

                            dr = dgvShareholding.Rows(i)
                            With .Rows(i)
                                dr.Cells("SellEntity").Value = .Item("Description")
                                dr.Cells("SellEntity").Tag = .Item("EntityCode")
                                dr.Cells("TaxCategory").Value = .Item("TaxRateCategory")

                                ' A tax rate code of "0" is stored as an empty Tag rather than
                                ' "0".
                                If .Item("Fin_TaxRateCode") = "0" Then
                                    dr.Cells("TaxCategory").Tag = ""
                                Else
                                    dr.Cells("TaxCategory").Tag = .Item("Fin_TaxRateCode")
                                End If

                                ' Percentages pass through gf_NumBoxFormatNumber, so the grid
                                ' shows formatted text rather than raw numbers.
                                dr.Cells("Percentage").Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Item("Percentage")))
                                dr.Cells("NCI").Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Item("NCIPercentage")))
                                dr.Cells("EntityReference").Value = clsExtended.IsDBStrNull(.Item("EntityReference"))
                            End With

                        Next
                    End If
                End With
            End If
        End With
        dsMain.Dispose()

        'Retrieve Effective Percentage
        dsMain = pclsMAdvIntercoEliminationAsso.gf_RetrieveRecord(sInterCoCode, "EffectivePercentage")

        With dsMain
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' The effective percentage grid is appended to, so it depends on ClearForm
                        ' having emptied it.
                        dgvEffectivePercentage.Rows.Add(.Rows.Count)

                        For i = 0 To .Rows.Count - 1
                            dr = dgvEffectivePercentage.Rows(i)

                            With .Rows(i)
                                dr.Cells("SellingEntity").Value = .Item("SellingEntity")
                                dr.Cells("SellingEntity").Tag = .Item("SellingEntityCode")
                                dr.Cells("Percentage").Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Item("Percentage")))
                                dr.Cells("NCI").Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Item("NCIPercentage")))

                            End With
                        Next
                    End If
                End With
            End If

        End With
        dsMain.Dispose()


        'Retrieve Detail COA
        dsDetailCOA = pclsMAdvIntercoEliminationAsso.gf_RetrieveRecord(sInterCoCode, "DetailsCOA")

        With dsDetailCOA
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' dgCOAAll gets one row per book entity, deal entity and stock code
                        ' combination. dsDetailCOA is kept in its own variable because the
                        ' distinct step below counts its rows.
                        dgCOAAll.Rows.Add(.Rows.Count)

                        For i = 0 To .Rows.Count - 1
                            dr = dgCOAAll.Rows(i)

                            With .Rows(i)
                                dr.Cells("BookEntity").Value = .Item("DescEntity")
                                dr.Cells("DealEntity").Value = .Item("DescEntityDeal")
                                dr.Cells("InventoryCode").Value = .Item("Code")
                                dr.Cells("Inventory").Value = .Item("Description")

                                dr.Cells("BookEntity").Tag = .Item("Fin_Interco_EntityCode")
                                dr.Cells("DealEntity").Tag = .Item("Fin_Interco_EntityDealCode")
                                dr.Cells("InventoryCode").Tag = .Item("Fin_Adv_StockCode")
                                dr.Cells("Inventory").Tag = .Item("Fin_Adv_StockCode")

                                dr.Cells("BookEntityReference").Value = .Item("BookEntityReference")
                                dr.Cells("DealEntityReference").Value = .Item("DealEntityReference")
                            End With
                        Next

                    End If
                End With
            End If
        End With
        dsDetailCOA.Dispose()

        Dim nSelectStockCount As Integer = 0

        ' Taken after the DetailsCOASelect step has set the ticks in dgCOASelect, so it reflects
        ' the loaded selection.
        nSelectStockCount = pclsMAdvIntercoEliminationSetup.gf_CheckStockDefaultSelectedCount(dgCOASelect)

        'Retrieve Detail COA Distinct
        dsMain = pclsMAdvIntercoEliminationAsso.gf_RetrieveRecord(sInterCoCode, "DetailsCOADistinct")

        With dsMain
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' dgCOA gets one row per distinct pair of book and deal entities. Each row
                        ' is labelled by comparing its stock count in DetailsCOA with
                        ' nSelectStockCount.
                        dgCOA.Rows.Add(.Rows.Count)

                        For i = 0 To .Rows.Count - 1
                            dr = dgCOA.Rows(i)

                            With .Rows(i)
                                dr.Cells("BookEntity").Value = .Item("DescEntity")
                                dr.Cells("DealEntity").Value = .Item("DescEntityDeal")

                                dr.Cells("BookEntity").Tag = .Item("Fin_Interco_EntityCode")
                                dr.Cells("DealEntity").Tag = .Item("Fin_Interco_EntityDealCode")

                                Dim nCurrentStockCount As Integer = 0

                                If dsDetailCOA.Tables.Count > 0 Then
                                    If dsDetailCOA.Tables(0).Rows.Count > 0 Then
                                        ' Counts the DetailsCOA rows saved for this same book and
                                        ' deal pair. For example, with nSelectStockCount 4, a pair
                                        ' with 4 matching rows is labelled "All" and a pair with 2
                                        ' is labelled "Partial".
                                        drTemp = dsDetailCOA.Tables(0).Select("Fin_Interco_EntityCode = '" & dr.Cells("BookEntity").Tag & "' AND " & "Fin_Interco_EntityDealCode = '" & dr.Cells("DealEntity").Tag & "'")
                                        nCurrentStockCount = drTemp.Length
                                    End If
                                End If

                                If nSelectStockCount = nCurrentStockCount Then
                                    dr.Cells("InventorySelection").Value = "All"
                                Else
                                    dr.Cells("InventorySelection").Value = "Partial"
                                End If

                                dr.Cells("BookEntityReference").Value = .Item("BookEntityReference")
                                dr.Cells("DealEntityReference").Value = .Item("DealEntityReference")

                            End With
                        Next

                    End If
                End With
            End If
        End With
        dsMain.Dispose()

    End Sub

    ''' <summary>
    ''' Grids report on Validated and text or selection controls report on TextChanged or
    ''' CheckedChanged. Any of them sets the shared dirty flag and clears error icons left by an
    ''' earlier validation.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetailEntry.Validated, dgCOA.Validated, dgCOAExclude.Validated, txtUPRemarks.TextChanged, cboAllocateSegment.TextChanged, cboAggregate.TextChanged, cboInvestingCo.TextChanged, chkIncludeAssoOnEntOrEntRef.CheckedChanged

        mblnDirty = clsData.Modified.Dirty
        objErrorProvider.Clear()

    End Sub

    Private Sub txtIntercoDesc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIntercoDesc.TextChanged
        mblnDirty = clsData.Modified.Dirty
        objErrorProvider.Clear()

        ' Keeps the unrealised-profit tab's description in step with the main description on every
        ' change.
        txtUPIntercoDesc.Text = txtIntercoDesc.Text

    End Sub

    Private Sub txtIntercoDesc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIntercoDesc.KeyPress
        Try
            ' Setting Handled on any of the listed character codes stops that character from
            ' reaching the text box. All other keys pass through unchanged.
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to new-record defaults. RetrieveFormData calls it before loading so rows
    ''' from an earlier record never mix with the new one.
    ''' </summary>
    Private Sub ClearForm()

        Dim i As Integer

        pclsMAdvIntercoEliminationAsso.gf_ClearForm(Me)

        ' These defaults apply after gf_ClearForm, so they override whatever that call set on the
        ' same controls.
        chkEliminationShowAll.Checked = True
        chkUnrealProfAutoReversal.Checked = True
        chkExclAllEntities.Checked = True
        chkIncludeAssoOnEntOrEntRef.Checked = False

        ' These grids are emptied because the loading steps append rows to them. dgDetailEntry,
        ' dgEntityExclude and dgCOASelect keep their rows and only have their ticks changed.
        dgCOA.Rows.Clear()
        dgCOAAll.Rows.Clear()
        dgCOAExclude.Rows.Clear()
        dgvShareholding.Rows.Clear()
        dgvEffectivePercentage.Rows.Clear()

        For i = 0 To dgEntityExclude.RowCount - 1
            dgEntityExclude.Rows(i).Cells("Select").Value = False
        Next


        For i = 0 To dgvShareholding.RowCount - 1
            dgvShareholding.Rows(i).Cells("Select").Value = True
        Next

        ' Existing entity rows stay in place and are only unticked, so RetrieveFormData can
        ' re-tick the saved ones by matching codes.
        With dgDetailEntry
            If .Rows.Count > 0 Then
                For i = 0 To .Rows.Count - 1
                    dgDetailEntry.Rows(i).Cells("Select").Value = False
                Next
            End If
        End With

        ' The aggregate code box starts with the "UP - " prefix rather than empty.
        txtUnrealProfitAggregateCode.Text = "UP - "
        txtUPRemarks.Text = ""
        chkRevenueEntitySegment.Checked = True

    End Sub
#End Region

End Class
