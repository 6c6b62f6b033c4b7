' Two button handlers that fill read-only grids from data built by the setup object
' pclsclsMAdvIntercoEliminationSetup. Generating exclusions first validates the selected rows in
' dgEntityExclude. It then has the setup object fill a DataTable, copies that table into
' dgCOAExclude, and finally clears every Select tick. Computing eliminations copies the ticked
' rows of dgDetailEntry into an all-string "Percentage" table and asks the setup object to look up
' percentages only for entities whose reference is "No". It then rebuilds dgvElimination from that
' table. Both handlers stop early when the batch-process user security check fails.
Option Explicit On

Imports DrateTix.FMerge_DataGridView
Imports DrateTix.FMerge_DataGridViewEntry
Imports DrateTix.FMerge_LookUp
Imports FMergeBusiness.clsTrxInterco

Imports DrateTix.clsExtend

Partial Public Class M_AdvInterco_Elimination_Setup
    Inherits bsForm

    Private Sub btnGenExclusion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenExclusion.Click
        Dim dtCOAEntityExclusion As DataTable
        Dim dgrExcludeCOAEntity As DataGridViewRow
        Dim irowinx As Integer
        Dim irowinx2 As Integer
        ' Nothing runs while bIsFormLoad is set, so a Click raised during loading is ignored.
        If bIsFormLoad Then Exit Sub
        If pclsclsMAdvIntercoEliminationSetup.gf_ValidateBatchProcessUserSecurities = False Then Exit Sub
        With pclsTrxInterco
            If pclsTrxInterco.gf_ValidateDgDetail_dgEntityExclude(objErrorProvider, dgEntityExclude, btnGenExclusion) Then
                dtCOAEntityExclusion = New DataTable
                ' The table is created empty just above. This call is expected to add the
                ' exclusion rows to it, since only its row count decides what follows.
                pclsclsMAdvIntercoEliminationSetup.gf_GenerateEntityExclusion(dgEntityExclude, Me.dgCOAExclude, chkOverWrite, dtCOAEntityExclusion)

                If dtCOAEntityExclusion.Rows.Count > 0 Then
                    ' Adds all the blank rows in one call; the loop below then fills rows by index
                    ' starting at 0.
                    dgCOAExclude.Rows.Add(dtCOAEntityExclusion.Rows.Count)
                    For irowinx = 0 To dtCOAEntityExclusion.Rows.Count - 1
                        dgrExcludeCOAEntity = dgCOAExclude.Rows(irowinx)
                        dgrExcludeCOAEntity.Cells(0).Value = dtCOAEntityExclusion.Rows(irowinx)("EntityDesc")
                        dgrExcludeCOAEntity.Cells(1).Value = dtCOAEntityExclusion.Rows(irowinx)("EntityDescII")

                        ' The Tag keeps the code and reference joined by a pipe, e.g. EntityCode
                        ' "A" and EntityReference "No" give "A|No". Anything that reads it back
                        ' must split on "|".
                        dgrExcludeCOAEntity.Cells(0).Tag = dtCOAEntityExclusion.Rows(irowinx)("EntityCode") & "|" & dtCOAEntityExclusion.Rows(irowinx)("EntityReference")
                        dgrExcludeCOAEntity.Cells(1).Tag = dtCOAEntityExclusion.Rows(irowinx)("EntityCodeII") & "|" & dtCOAEntityExclusion.Rows(irowinx)("EntityReferenceII")

                        ' A null or empty AccCode means the whole entity is excluded. The account
                        ' cells are then blanked, locked and greyed so no account can be typed in.
                        If dtCOAEntityExclusion.Rows(irowinx)("AccCode") Is System.DBNull.Value OrElse CStr(dtCOAEntityExclusion.Rows(irowinx)("AccCode")) = "" Then
                            dgrExcludeCOAEntity.Cells(4).Value = True ' Entire entity will be excluded
                            dgrExcludeCOAEntity.Cells(2).Value = ""
                            dgrExcludeCOAEntity.Cells(3).Value = ""
                            dgrExcludeCOAEntity.Cells(2).ReadOnly = True
                            dgrExcludeCOAEntity.Cells(2).Style.BackColor = Color.LightGray
                            dgrExcludeCOAEntity.Cells(3).ReadOnly = True
                            dgrExcludeCOAEntity.Cells(3).Style.BackColor = Color.LightGray
                        Else
                            dgrExcludeCOAEntity.Cells(4).Value = False
                            dgrExcludeCOAEntity.Cells(2).Value = dtCOAEntityExclusion.Rows(irowinx)("AccCode")
                            dgrExcludeCOAEntity.Cells(3).Value = dtCOAEntityExclusion.Rows(irowinx)("AccDesc")

                            ' Both account cells carry the same FinCOACode, so either cell
                            ' identifies the account.
                            dgrExcludeCOAEntity.Cells(2).Tag = dtCOAEntityExclusion.Rows(irowinx)("FinCOACode")
                            dgrExcludeCOAEntity.Cells(3).Tag = dtCOAEntityExclusion.Rows(irowinx)("FinCOACode")
                        End If
                    Next
                End If

                ' Unticks every Select only after a successful validation, so a failed run keeps
                ' the user's selection for correction.
                For irowinx2 = 0 To dgEntityExclude.RowCount - 1
                    dgEntityExclude.Rows(irowinx2).Cells("Select").Value = False
                Next

            End If
        End With
    End Sub

    Private Sub btnElimination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnElimination.Click
        Dim irowinx As Integer
        Dim dsPercentTable As DataSet
        Dim dtMapTable As DataTable
        Dim drMapRow As DataRow
        Dim spFinEntityCode As String

        If pclsclsMAdvIntercoEliminationSetup.gf_ValidateBatchProcessUserSecurities = False Then Exit Sub
        ' The tax rate category combo must pass validation before any rows are built.
        If pclsclsMAdvIntercoEliminationSetup.gf_Validate(Me.cboTaxRateCategory, objErrorProvider) = False Then Exit Sub
        ' The grid is cleared on every click, so results are always rebuilt rather than appended.
        Me.dgvElimination.Rows.Clear()

        ' Every column is a String. Percentage and NCI start as "", and that empty value later
        ' marks rows with no retrieved percentage.
        dsPercentTable = New DataSet("Percentage")
        dtMapTable = dsPercentTable.Tables.Add("Percentage")
        With dtMapTable
            .Columns.Add("DescEntity", GetType(String))
            .Columns.Add("Fin_Interco_EntityCode", GetType(String))
            .Columns.Add("EntityReference", GetType(String))
            .Columns.Add("TaxCategory", GetType(String))
            .Columns.Add("Fin_TaxRateCode", GetType(String))
            .Columns.Add("Percentage", GetType(String))
            .Columns.Add("NCI", GetType(String))
        End With

        With Me.dgDetailEntry
            If .RowCount > 0 Then
                For irowinx = 0 To .RowCount - 1
                    ' Only ticked rows are copied; an empty grid yields an empty table and an
                    ' empty result grid.
                    If CBool(.Rows(irowinx).Cells("Select").Value) = True Then
                        drMapRow = dtMapTable.NewRow
                        drMapRow("DescEntity") = Me.dgDetailEntry.Rows(irowinx).Cells("Description").Value
                        drMapRow("Fin_Interco_EntityCode") = Me.dgDetailEntry.Rows(irowinx).Cells("Fin_Entity_Main_Code").Value
                        drMapRow("EntityReference") = Me.dgDetailEntry.Rows(irowinx).Cells("EntityReference").Value
                        drMapRow("TaxCategory") = Me.cboTaxRateCategory.Text
                        drMapRow("Fin_TaxRateCode") = Me.cboTaxRateCategory.Text("Fin_TaxRateCode")
                        drMapRow("Percentage") = ""
                        drMapRow("NCI") = ""
                        dtMapTable.Rows.Add(drMapRow)
                    End If
                Next
            End If
        End With

        With dtMapTable

            If .Rows.Count > 0 Then
                For irowinx = 0 To .Rows.Count - 1
                    drMapRow = .Rows(irowinx)
                    ' Rows whose entity code is null or empty are skipped and keep their empty
                    ' Percentage.
                    If FMergeBusiness.clsExtended.IsDBStrNull(drMapRow("Fin_Interco_EntityCode")) <> "" Then
                        ' Only rows with EntityReference "No" get a percentage lookup; rows with
                        ' any other value keep "" for Percentage and NCI.
                        If drMapRow("EntityReference") = "No" Then
                            spFinEntityCode = drMapRow("Fin_Interco_EntityCode")
                            ' The lookup receives the whole table and the current index rather
                            ' than the row itself, so it can work on that row of dtMapTable.
                            pclsclsMAdvIntercoEliminationSetup.gs_RetrievePercentageElimination(spFinEntityCode, Me.cboInvestingCo, dtMapTable, irowinx)
                        End If
                    End If
                    ' Clears the row reference before the next iteration; the next pass assigns it
                    ' again from the table.
                    drMapRow = Nothing
                Next
            End If
        End With

        With dsPercentTable
            If .Tables.Count > 0 Then
                Dim dtPercentageTable As DataTable
                Dim drPercentageRow As DataRow

                ' Table 0 is the Percentage table created above, the only one this DataSet holds.
                dtPercentageTable = dsPercentTable.Tables(0)
                If dtPercentageTable.Rows.Count > 0 Then
                    Me.dgvElimination.Rows.Add(dtPercentageTable.Rows.Count)
                    For irowinx = 0 To dtPercentageTable.Rows.Count - 1
                        Dim dgrElePercent As DataGridViewRow
                        dgrElePercent = Me.dgvElimination.Rows(irowinx)
                        drPercentageRow = dtPercentageTable.Rows(irowinx)

                        dgrElePercent.Cells(0).Value = drPercentageRow("DescEntity")
                        dgrElePercent.Cells(0).Tag = drPercentageRow("Fin_Interco_EntityCode")
                        dgrElePercent.Cells(1).Value = drPercentageRow("TaxCategory")
                        dgrElePercent.Cells(1).Tag = drPercentageRow("Fin_TaxRateCode")
                        ' An empty Percentage is shown as blank on a LightCyan background, with
                        ' NCI copied unformatted. Otherwise both values go through IsDBNumberNull
                        ' and are formatted for display.
                        If drPercentageRow("Percentage") = "" Then
                            dgrElePercent.Cells(2).Value = drPercentageRow("Percentage")
                            dgrElePercent.Cells(2).Style.BackColor = Color.LightCyan
                            dgrElePercent.Cells(3).Value = drPercentageRow("NCI")
                        Else
                            dgrElePercent.Cells(2).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(drPercentageRow("Percentage")))
                            dgrElePercent.Cells(3).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(drPercentageRow("NCI")))
                        End If
                        ' EntityReference is set by column name, while the other cells are set by
                        ' position 0 to 3.
                        dgrElePercent.Cells("EntityReference").Value = drPercentageRow("EntityReference")
                        drPercentageRow = Nothing
                    Next
                End If
            End If
        End With
    End Sub
End Class
