' Loads a saved intercompany elimination setup, keyed by sInterCoCode, into the form's controls,
' and tracks edits made afterwards. RetrieveFormData clears the form and reads the header through
' gf_RetrieveRecord with section key "Main". It then calls gf_RetrieveRecord once for each detail
' section, and each result either ticks rows already in a grid or adds new rows. The order
' matters: the investing company is set before the segment-variance combo is filled from it, and
' dgCOASelect's ticks are restored before its selected count is used to label each distinct COA
' pair. The two change handlers share mblnDirty and objErrorProvider with the rest of the form.
Imports System.Windows.Forms
Imports FMergeBusiness
Imports DrateTix

Partial Public Class M_AdvInterco_Elimination_Setup
    Inherits bsForm

    ''' <summary>
    ''' sInterCoCode is passed unchanged as the key to every section fetch. Each section is read
    ''' only when its DataSet has at least one table with at least one row, so a missing section
    ''' leaves its grid as it was.
    ''' </summary>
    Private Sub RetrieveFormData(ByVal sInterCoCode As String)

        Dim ds_Existing As New DataSet
        ' Holds the "DetailsCOA" rows apart from ds_Existing because they must still be readable
        ' later, when each distinct book/deal pair counts its matching rows.
        Dim ds_ExistingCOA As New DataSet

        ds_Existing = pclsclsMAdvIntercoEliminationSetup.gf_RetrieveRecord(sInterCoCode, "Main")

        ' Runs before the header rows are checked, so the form is cleared even when the code
        ' returns no header row.
        ClearForm()

        With ds_Existing
            If .Tables.Count > 0 Then
                If .Tables(0).Rows.Count > 0 Then
                    ' Grids and combos are set up only when a header row exists. The later Details
                    ' and DetailsCOASelect loops only tick rows that are already present, so with
                    ' no header they have nothing to match.
                    pclsclsMAdvIntercoEliminationSetup.gf_IntializeForm(dgDetailEntry, dgCOA, dgCOAAll, dgCOAJournal, dgCOASelect, dgvElimination, _
                                                                        cboInvestingCo, cboAggregate, dgCOAExclude, dgEntityExclude, cboAllocateSegment, _
                                                                        cboTaxRateCategory, dgvUserDefinePercentage)

                    With .Tables(0).Rows(0)
                        txtIntercoDesc.Text = clsExtended.IsDBStrNull(.Item("Fin_Interco_Description"))
                        cboInvestingCo.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_SubGroupCode")), "Fin_Entity_Main_Code")
                        ' A positive AggregateEntityCode means the aggregate is a single entity,
                        ' so chkIsGroup is cleared and that entity code is resolved. Any other
                        ' value falls back to AggregateGroupCode with chkIsGroup set. For example,
                        ' AggregateEntityCode 12 gives chkIsGroup False and cboAggregate resolved
                        ' from "12".
                        If clsExtended.IsDBNumberNull(.Item("AggregateEntityCode")) > 0 Then
                            chkIsGroup.Checked = False
                            cboAggregate.Text = cboAggregate.ReturnID(clsExtended.IsDBStrNull(.Item("AggregateEntityCode")), "Fin_Entity_Main_Code")
                        Else
                            chkIsGroup.Checked = True
                            cboAggregate.Text = cboAggregate.ReturnID(clsExtended.IsDBStrNull(.Item("AggregateGroupCode")), "Fin_Entity_Main_Code")
                        End If
                        ' These flag columns are assigned straight to Checked without a null
                        ' check, so they must hold values that convert to Boolean.
                        ChkRevenueReminder.Checked = .Item("RevenueCheckReminder")
                        chkRevenueSegment.Checked = .Item("RevenueCheckSegment")
                        chkRevenueAutoReversal.Checked = .Item("RevenueCheckAutoReversal")
                        chkRevenueReclassType.Checked = .Item("RevenuereclassType")

                        ChkUnrealProfReminder.Checked = .Item("UnrealProfCheckReminder")
                        chkUnrealProfAutoReversal.Checked = .Item("UnrealProfCheckAutoReversal")
                        chkUnrealProfReclassType.Checked = .Item("UnrealProfreclassType")

                        numTracehold.Text = clsExtended.FormatNumber(clsExtended.IsDBStrNull(.Item("Tracehold")), False)

                        cboAllocateSegment.ReturnID(clsExtended.IsDBStrNull(.Item("AllocateOfSegment")), "ParameterID")
                        ' The segment-variance list is built from cboInvestingCo, so it has to run
                        ' after the investing company is resolved above and before the saved
                        ' variance value is selected on the next line.
                        pclsTrxInterco.gf_InitializeSegmentAllocateVariance(cboSegmentAllocateVariance, cboInvestingCo, True)
                        cboSegmentAllocateVariance.ReturnID(clsExtended.IsDBStrNull(.Item("AllocateSegmentVariance")), "Fin_Entity_Main_Code")
                        cboTaxRateCategory.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_TaxRateCode")), "Fin_TaxRateCode")

                        txtRevRemarks.Text = clsExtended.IsDBStrNull(.Item("RevenueRemarks"))
                        txtUPRemarks.Text = clsExtended.IsDBStrNull(.Item("UnrealProfRemarks"))

                        chkRevenueEntitySegment.Checked = .Item("RevenueEntitySegment")



                    End With
                End If
            End If
        End With

        ' Only enables the entity grid once an investing company is shown; nothing here disables
        ' it when the text is empty.
        If cboInvestingCo.Text.Trim <> "" Then
            dgDetailEntry.Enabled = True
        End If

        ds_Existing.Dispose()

        ' Saved detail rows do not add grid rows; they tick matching rows that dgDetailEntry
        ' already holds.
        ds_Existing = pclsclsMAdvIntercoEliminationSetup.gf_RetrieveRecord(sInterCoCode, "Details")

        With ds_Existing
            If .Tables.Count > 0 Then
                If .Tables(0).Rows.Count > 0 Then
                    For i As Integer = 0 To .Tables(0).Rows.Count - 1
                        Dim sEntityCode As String = ""
                        Dim sSelectCriteria As String = ""
                        Dim sDetailEntityCode As String = .Tables(0).Rows(i)("EntityCode")
                        Dim sIntercoRefCode As String = .Tables(0).Rows(i)("EntityReferenceCode")

                        ' An EntityCode of "0" marks a reference row, which matches on
                        ' EntityReferenceCode against grid rows whose EntityReference cell is
                        ' "Yes". Any other code matches on EntityCode against rows marked "No".
                        ' For example, EntityCode "0" with EntityReferenceCode "R5" ticks the row
                        ' whose Fin_Entity_Main_Code is "R5" and whose EntityReference is "Yes".
                        If sDetailEntityCode <> "0" Then
                            sEntityCode = "EntityCode"
                            sSelectCriteria = "No"
                        Else
                            sEntityCode = "EntityReferenceCode"
                            sSelectCriteria = "Yes"
                        End If

                        For iIndex As Integer = 0 To dgDetailEntry.RowCount - 1
                            ' Both conditions are evaluated because And does not short-circuit,
                            ' and Exit For stops at the first matching grid row, so at most one
                            ' row is ticked for each saved row.
                            If (.Tables(0).Rows(i)(sEntityCode) = dgDetailEntry.Rows(iIndex).Cells("Fin_Entity_Main_Code").Value) And _
                                sSelectCriteria = dgDetailEntry.Rows(iIndex).Cells("EntityReference").Value Then
                                dgDetailEntry.Rows(iIndex).Cells("Select").Value = True
                                Exit For
                            End If
                        Next
                    Next
                End If
            End If
        End With

        'Retrieving Details Inventory Select Grid
        ds_Existing.Dispose()
        ds_Existing = pclsclsMAdvIntercoEliminationSetup.gf_RetrieveRecord(sInterCoCode, "DetailsCOASelect")

        With ds_Existing
            If .Tables.Count > 0 Then
                If .Tables(0).Rows.Count > 0 Then
                    ' Clears every tick first so that only the saved stock codes end up selected.
                    ' This happens only when saved rows exist; otherwise the ticks are left as
                    ' initialised.
                    If dgCOASelect.Rows.Count > 0 Then
                        For i As Integer = 0 To dgCOASelect.Rows.Count - 1
                            dgCOASelect.Rows(i).Cells("Select").Value = False
                        Next
                    End If

                    ' Each saved stock code ticks the first grid row with the same
                    ' Fin_Adv_StockCode, and codes with no matching row are ignored.
                    For i As Integer = 0 To .Tables(0).Rows.Count - 1
                        For j As Integer = 0 To dgCOASelect.RowCount - 1
                            If .Tables(0).Rows(i)("Fin_Adv_StockCode") = dgCOASelect.Rows(j).Cells("Fin_Adv_StockCode").Value Then
                                dgCOASelect.Rows(j).Cells("Select").Value = True
                                Exit For
                            End If
                        Next
                    Next
                End If
            End If
        End With
        ds_Existing.Dispose()

        'Retrieving entity exclusion details 
        ds_Existing = pclsclsMAdvIntercoEliminationSetup.gf_RetrieveRecord(sInterCoCode, "DetailsCOAExclude")

        Dim row As DataGridViewRow
        With ds_Existing
            If .Tables.Count > 0 Then
                If .Tables(0).Rows.Count > 0 Then
                    ' Rows.Add appends that many blank rows, and data row i fills grid row i. The
                    ' two line up only when the grid held no rows before the Add.
                    dgCOAExclude.Rows.Add(.Tables(0).Rows.Count)
                    For i As Integer = 0 To .Tables(0).Rows.Count - 1
                        row = dgCOAExclude.Rows(i)
                        With .Tables(0).Rows(i)
                            row.Cells(0).Value = .Item("DescEntityI")
                            row.Cells(1).Value = .Item("DescEntityII")
                            row.Cells(2).Value = clsExtended.IsDBStrNull(.Item("Code"))
                            row.Cells(3).Value = clsExtended.IsDBStrNull(.Item("Description"))

                            ' Tags carry the codes behind the displayed descriptions. Both the
                            ' code cell and the description cell carry the same stock code, so
                            ' either column resolves it.
                            row.Cells(0).Tag = .Item("EntityCodeI")
                            row.Cells(1).Tag = .Item("EntityCodeII")
                            row.Cells(2).Tag = clsExtended.IsDBNumberNull(.Item("Fin_Adv_StockCode"))
                            row.Cells(3).Tag = clsExtended.IsDBNumberNull(.Item("Fin_Adv_StockCode"))


                            ' When the exclusion covers every code, column 4 is ticked and the
                            ' code and description cells are locked and greyed. Otherwise they
                            ' stay editable and white.
                            If .Item("ExcludeAllCode") = True Then
                                row.Cells(4).Value = True

                                row.Cells(2).ReadOnly = True
                                row.Cells(2).Style.BackColor = Drawing.Color.LightGray

                                row.Cells(3).ReadOnly = True
                                row.Cells(3).Style.BackColor = Drawing.Color.LightGray
                            Else
                                row.Cells(4).Value = False

                                row.Cells(2).ReadOnly = False
                                row.Cells(2).Style.BackColor = Drawing.Color.White

                                row.Cells(3).ReadOnly = False
                                row.Cells(3).Style.BackColor = Drawing.Color.White
                            End If
                        End With
                    Next
                End If
            End If
        End With
        ds_Existing.Dispose()

        ds_Existing = pclsclsMAdvIntercoEliminationSetup.gf_RetrieveRecord(sInterCoCode, "DetailsPercentage")

        With ds_Existing
            If .Tables.Count > 0 Then
                If .Tables(0).Rows.Count > 0 Then

                    ' This grid is emptied before the Add so that data row i lands on grid row i.
                    ' Because the clear sits inside the row-count check, an empty result leaves
                    ' any existing rows in place.
                    dgvElimination.Rows.Clear()

                    dgvElimination.Rows.Add(.Tables(0).Rows.Count)

                    For i As Integer = 0 To .Tables(0).Rows.Count - 1
                        row = dgvElimination.Rows(i)
                        With .Tables(0).Rows(i)
                            row.Cells("SellEntity").Value = .Item("Description")
                            row.Cells("SellEntity").Tag = .Item("EntityCode")

                            row.Cells("TaxCategory").Value = .Item("TaxRateCategory")
                            ' A tax rate code of "0" is stored as an empty tag, so the row carries
                            ' no tax rate code while still showing the TaxRateCategory text.
                            If .Item("Fin_TaxRateCode") = "0" Then
                                row.Cells("TaxCategory").Tag = ""
                            Else
                                row.Cells("TaxCategory").Tag = .Item("Fin_TaxRateCode")
                            End If

                            row.Cells("Percentage").Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Item("Percentage")))
                            row.Cells("NCI").Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Item("NCIPercentage")))

                            row.Cells("EntityReference").Value = clsExtended.IsDBStrNull(.Item("EntityReference"))

                        End With
                    Next
                End If
            End If

        End With
        ds_Existing.Dispose()
        ds_Existing = pclsclsMAdvIntercoEliminationSetup.gf_RetrieveRecord(sInterCoCode, "UserDefinePercentage")


        With ds_Existing
            If .Tables.Count > 0 Then
                If .Tables(0).Rows.Count > 0 Then
                    ' Rows are appended with the same index alignment as the other grids, which
                    ' assumes the grid was empty beforehand.
                    dgvUserDefinePercentage.Rows.Add(.Tables(0).Rows.Count)
                    For i As Integer = 0 To .Tables(0).Rows.Count - 1
                        row = dgvUserDefinePercentage.Rows(i)
                        With .Tables(0).Rows(i)
                            row.Cells("EntityI").Value = .Item("SellingEntity")
                            row.Cells("EntityI").Tag = .Item("SellingEntityCode")

                            row.Cells("EntityII").Value = .Item("BuyingEntity")
                            row.Cells("EntityII").Tag = .Item("BuyingEntityCode")

                            row.Cells("Percentage").Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Item("Percentage")))
                            row.Cells("NCI").Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Item("NCIPercentage")))

                        End With
                    Next
                End If
            End If

        End With




        'Retrieving COA detailed record
        ds_ExistingCOA = pclsclsMAdvIntercoEliminationSetup.gf_RetrieveRecord(sInterCoCode, "DetailsCOA")


        With ds_ExistingCOA
            If .Tables.Count > 0 Then
                If .Tables(0).Rows.Count > 0 Then
                    ' dgCOAAll gets one row for every saved book entity, deal entity and stock
                    ' combination. ds_ExistingCOA is kept for the per-pair counts below.
                    dgCOAAll.Rows.Add(.Tables(0).Rows.Count)
                    For i As Integer = 0 To .Tables(0).Rows.Count - 1
                        row = dgCOAAll.Rows(i)
                        With .Tables(0).Rows(i)
                            row.Cells("BookEntity").Value = .Item("DescEntity")
                            row.Cells("DealEntity").Value = .Item("DescEntityDeal")
                            row.Cells("InventoryCode").Value = .Item("Code")
                            row.Cells("Inventory").Value = .Item("Description")

                            row.Cells("BookEntity").Tag = .Item("Fin_Interco_EntityCode")
                            row.Cells("DealEntity").Tag = .Item("Fin_Interco_EntityDealCode")
                            row.Cells("InventoryCode").Tag = .Item("Fin_Adv_StockCode")
                            row.Cells("Inventory").Tag = .Item("Fin_Adv_StockCode")

                            row.Cells("BookEntityReference").Value = .Item("BookEntityReference")
                            row.Cells("DealEntityReference").Value = .Item("DealEntityReference")

                        End With
                    Next
                End If
            End If
        End With

        Dim iSelectAllCount As Integer = 0
        ' The count is taken after dgCOASelect's ticks were restored from DetailsCOASelect, so it
        ' reflects the saved selection rather than the initial one.
        iSelectAllCount = pclsclsMAdvIntercoEliminationSetup.gf_CheckStockDefaultSelectedCount(dgCOASelect)

        'Retrieving COA distinct record
        ds_Existing.Dispose()
        ds_Existing = pclsclsMAdvIntercoEliminationSetup.gf_RetrieveRecord(sInterCoCode, "DetailsCOADistinct")


        With ds_Existing
            If .Tables.Count > 0 Then
                If .Tables(0).Rows.Count > 0 Then
                    dgCOA.Rows.Add(.Tables(0).Rows.Count)

                    For i As Integer = 0 To .Tables(0).Rows.Count - 1
                        row = dgCOA.Rows(i)
                        With .Tables(0).Rows(i)
                            row.Cells("BookEntity").Value = .Item("DescEntity")
                            row.Cells("DealEntity").Value = .Item("DescEntityDeal")
                            row.Cells("BookEntity").Tag = .Item("Fin_Interco_EntityCode")
                            row.Cells("DealEntity").Tag = .Item("Fin_Interco_EntityDealCode")

                            Dim iCount As Integer = 0

                            ' For each distinct book/deal pair, the code counts the DetailsCOA
                            ' rows that carry both codes. The pair is labelled "All" when that
                            ' count equals iSelectAllCount and "Partial" otherwise. For example,
                            ' with iSelectAllCount 3, a pair with 3 rows shows All and a pair with
                            ' 2 shows Partial. If DetailsCOA is empty, iCount stays 0, so a pair
                            ' shows All only when iSelectAllCount is also 0.
                            If ds_ExistingCOA.Tables.Count > 0 Then
                                If ds_ExistingCOA.Tables(0).Rows.Count > 0 Then
                                    ' The filter quotes both tag values as strings, and a row must
                                    ' match the book code and the deal code together to be
                                    ' counted.
                                    Dim drFilterSelect() As DataRow = ds_ExistingCOA.Tables(0).Select("Fin_Interco_EntityCode = '" & row.Cells("BookEntity").Tag & "' AND " & _
                                                                                             "Fin_Interco_EntityDealCode = '" & row.Cells("DealEntity").Tag & "'")
                                    iCount = drFilterSelect.Length
                                End If
                            End If

                            If iSelectAllCount = iCount Then
                                row.Cells("InventorySelection").Value = "All"
                            Else
                                row.Cells("InventorySelection").Value = "Partial"
                            End If

                            row.Cells("BookEntityReference").Value = .Item("BookEntityReference")
                            row.Cells("DealEntityReference").Value = .Item("DealEntityReference")
                        End With
                    Next
                End If
            End If
        End With

        'Retrieving journal record
        ds_Existing.Dispose()
        ds_Existing = pclsclsMAdvIntercoEliminationSetup.gf_RetrieveRecord(sInterCoCode, "DetailsJournal")

        Dim rowJournal As DataGridViewRow
        With ds_Existing
            If .Tables.Count > 0 Then
                If .Tables(0).Rows.Count > 0 Then
                    ' Journal lines are appended one per saved row. Both account cells are tagged
                    ' with Fin_COA_Code, and the debit and credit amounts go through the same
                    ' FormatNumber call used for Tracehold.
                    dgCOAJournal.Rows.Add(.Tables(0).Rows.Count)
                    For i As Integer = 0 To .Tables(0).Rows.Count - 1
                        rowJournal = dgCOAJournal.Rows(i)
                        With .Tables(0).Rows(i)
                            rowJournal.Cells("AccountCode").Value = .Item("COA_Code")
                            rowJournal.Cells("AccountDesc").Value = .Item("Description")
                            rowJournal.Cells("AccountCode").Tag = .Item("Fin_COA_Code")
                            rowJournal.Cells("AccountDesc").Tag = .Item("Fin_COA_Code")
                            rowJournal.Cells("Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("Debit")), False)
                            rowJournal.Cells("Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Item("Credit")), False)
                        End With
                    Next
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Grids raise Validated and the other inputs raise TextChanged. The values set by
    ''' RetrieveFormData also fire these TextChanged handlers, so mblnDirty is refreshed and errors
    ''' are cleared during loading as well. txtIntercoDesc is handled separately because it also
    ''' mirrors its text.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgDetailEntry.Validated, cboInvestingCo.TextChanged, _
                                                                                    cboAggregate.TextChanged, dgCOAExclude.Validated, dgCOA.Validated, _
                                                                                    numTracehold.TextChanged, cboAllocateSegment.TextChanged, _
                                                                                    cboSegmentAllocateVariance.TextChanged, txtUPRemarks.TextChanged, txtRevRemarks.TextChanged

        ' mblnDirty takes whatever clsData.Modified.bIsModified holds at that moment, rather than
        ' being set to True directly.
        mblnDirty = clsData.Modified.bIsModified
        objErrorProvider.Clear()

    End Sub

    Private Sub txtIntercoDesc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIntercoDesc.TextChanged
        mblnDirty = clsData.Modified.bIsModified
        objErrorProvider.Clear()

        ' The description is copied one way into the revenue and unrealised-profit text boxes so
        ' all three show the same text. Edits made in those two boxes do not flow back.
        txtRevenueIntercoDesc.Text = txtIntercoDesc.Text
        txtUPIntercoDesc.Text = txtIntercoDesc.Text
    End Sub

End Class
