' Builds two grids from the entities ticked in dgDetailEntry: the Elimination button fills
' dgvShareholding and the Effective button fills dgvEffectivePercentage. Both handlers follow the
' same path. They validate, copy each ticked entity into a DataTable whose columns are all
' strings, and hand the table and a row index to a pclsMAdvIntercoEliminationAsso retrieval
' routine for entities whose EntityReference is "No". They then copy the table into the grid. The
' Effective handler also passes dgvShareholding to its retrieval, so it works from the
' shareholding rows on screen, and it refuses to run while its own grid already holds entries.
#Region "imports"
Imports DrateTix.clsExtend
Imports FMergeBusiness.clsExtended
#End Region 'Imports

Partial Public Class M_AdvInterco_Elimination_Asso
    Inherits DrateTix.bsForm

#Region "Decalre"
#End Region

    Private Sub btnElimination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnElimination.Click
        Dim intRow As Integer
        Dim dsPercentage As DataSet
        Dim dtPercentage As DataTable
        Dim drPercentage As DataRow
        Dim strInvestEntity As String
        Dim dgvrInvestingCo As DataGridViewRow

        ' The first failing check exits before the grid is cleared, so the rows already shown stay
        ' untouched when validation fails.
        If Not pclsMAdvIntercoEliminationAsso.gf_ValidateBatchProcessUserSecurities Then Exit Sub
        If Not pclsMAdvIntercoEliminationSetup.gf_ValidateInvestingCo(objErrorProvider, cboInvestingCo) Then Exit Sub
        If Not pclsMAdvIntercoEliminationSetup.gf_Validate(cboTaxRateCategory, objErrorProvider) Then Exit Sub

        ' Call Clear DataGridView
        dgvShareholding.Rows.Clear()

        ' Create DataTable
        dsPercentage = New DataSet("Percentage")
        ' Percentage and NCI are string columns so that an empty string can mark a row the
        ' retrieval left unfilled; the display step converts them to numbers only when they are
        ' non-empty.
        With dsPercentage
            dtPercentage = .Tables.Add("Percentage")
            With dtPercentage
                .Columns.Add("DescEntity", GetType(String))
                .Columns.Add("Fin_Interco_EntityCode", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
                .Columns.Add("TaxCategory", GetType(String))
                .Columns.Add("Fin_TaxRateCode", GetType(String))
                .Columns.Add("Percentage", GetType(String))
                .Columns.Add("NCI", GetType(String))
            End With
        End With

        ' Insert record into data table
        With dgDetailEntry
            If .RowCount > 0 Then
                For intRow = 0 To .RowCount - 1
                    ' The Select cell is used as a Boolean, so only ticked rows are copied, in
                    ' grid order.
                    If .Rows(intRow).Cells("Select").Value Then
                        ' Create New Row define
                        drPercentage = dtPercentage.NewRow

                        drPercentage.Item("DescEntity") = .Rows(intRow).Cells("Description").Value
                        drPercentage.Item("Fin_Interco_EntityCode") = .Rows(intRow).Cells("Fin_Entity_Main_Code").Value
                        drPercentage.Item("EntityReference") = .Rows(intRow).Cells("EntityReference").Value
                        ' Every copied row gets the same tax category text from the combo box,
                        ' whatever entity it belongs to.
                        drPercentage.Item("TaxCategory") = cboTaxRateCategory.Text
                        drPercentage.Item("Fin_TaxRateCode") = cboTaxRateCategory.Text("Fin_TaxRateCode")
                        drPercentage.Item("Percentage") = ""
                        drPercentage.Item("NCI") = ""

                        'Add data Row
                        dtPercentage.Rows.Add(drPercentage)
                    End If
                Next
            End If
        End With

        'Create additional entity row
        With dtPercentage
            If .Rows.Count > 0 Then
                ' The For upper bound is evaluated once when the loop starts, so rows appended to
                ' dtPercentage during the loop are not visited by it.
                For intRow = 0 To .Rows.Count - 1
                    drPercentage = .Rows(intRow)
                    If Not IsDBStrNull(drPercentage("Fin_Interco_EntityCode")) = String.Empty Then
                        ' Retrieval runs only when the reference is exactly "No"; other rows keep
                        ' their empty Percentage and NCI and are shown highlighted below.
                        If drPercentage("EntityReference") = "No" Then
                            strInvestEntity = drPercentage("Fin_Interco_EntityCode")
                            ' The whole table and the current index are passed, so the retrieval
                            ' works on this row within dtPercentage rather than on a detached
                            ' copy.
                            pclsMAdvIntercoEliminationAsso.gs_RetrievePercentageElimination(strInvestEntity, cboInvestingCo, dtPercentage, intRow)
                        End If
                    End If
                    drPercentage = Nothing
                Next
            End If
        End With

        'Insert data into DatagridView
        With dsPercentage
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' The grid was cleared at the start, so adding Rows.Count blank rows at
                        ' once makes grid index n line up with table row n.
                        dgvShareholding.Rows.Add(.Rows.Count)
                        For intRow = 0 To .Rows.Count - 1
                            dgvrInvestingCo = dgvShareholding.Rows(intRow)
                            With .Rows(intRow)
                                dgvrInvestingCo.Cells(0).Value = .Item("DescEntity")
                                ' The entity code is kept in the Tag behind the visible
                                ' description, and the tax rate code likewise behind the category.
                                dgvrInvestingCo.Cells(0).Tag = .Item("Fin_Interco_EntityCode")
                                dgvrInvestingCo.Cells(1).Value = .Item("TaxCategory")
                                dgvrInvestingCo.Cells(1).Tag = .Item("Fin_TaxRateCode")
                                ' Only Percentage decides the branch: when it is empty both value
                                ' cells stay blank with a LightCyan background, otherwise both
                                ' Percentage and NCI are formatted as numbers.
                                If .Item("Percentage") = "" Then
                                    dgvrInvestingCo.Cells(2).Value = .Item("Percentage")
                                    dgvrInvestingCo.Cells(2).Style.BackColor = Color.LightCyan
                                    dgvrInvestingCo.Cells(3).Value = .Item("NCI")
                                    dgvrInvestingCo.Cells(3).Style.BackColor = Color.LightCyan
                                Else
                                    dgvrInvestingCo.Cells(2).Value = gf_NumBoxFormatNumber(IsDBNumberNull(.Item("Percentage")))
                                    dgvrInvestingCo.Cells(3).Value = gf_NumBoxFormatNumber(IsDBNumberNull(.Item("NCI")))
                                End If
                                ' The reference is copied into a named column so later code can
                                ' tell per row whether retrieval was attempted.
                                dgvrInvestingCo.Cells("EntityReference").Value = .Item("EntityReference")
                            End With
                        Next
                    End If
                End With
            End If
        End With

    End Sub

    Private Sub btnEffective_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEffective.Click
        Dim intRow As Integer
        ' Starts at zero; the scan below can raise it to one at most because each branch exits the
        ' loop on the first filled cell.
        Dim intRecord As Integer = 0
        Dim dsEffective As DataSet
        Dim dtEffective As DataTable
        Dim drEffective As DataRow
        Dim strEntityCode As String
        Dim dgvrEffective As DataGridViewRow

        If Not pclsMAdvIntercoEliminationAsso.gf_ValidateBatchProcessUserSecurities Then Exit Sub
        If Not pclsMAdvIntercoEliminationSetup.gf_ValidateInvestingCo(objErrorProvider, cboInvestingCo) Then Exit Sub
        If Not pclsMAdvIntercoEliminationSetup.gf_Validate(cboTaxRateCategory, objErrorProvider) Then Exit Sub
        ' Beyond the shared checks, the shareholding grid filled by the Elimination button is
        ' validated here, since it is handed to the effective retrieval below.
        If Not pclsMAdvIntercoEliminationAsso.gf_ValidateShareholding(dgvShareholding, TabEntityCOASelection) Then Exit Sub

        'Count how many record filled in Percentage grid-view
        With dgvEffectivePercentage
            If .Rows.Count > 0 Then
                ' A row counts as filled if any one of its selling entity Tag, Percentage or NCI
                ' cells is non-empty after IsDBStrNull; one such row is enough to stop.
                For intRow = 0 To .Rows.Count - 1
                    If Not IsDBStrNull(.Rows(intRow).Cells("SellingEntity").Tag) = String.Empty Then
                        intRecord = intRecord + 1
                        Exit For
                    End If
                    If Not IsDBStrNull(.Rows(intRow).Cells("Percentage").Value) = String.Empty Then
                        intRecord = intRecord + 1
                        Exit For
                    End If
                    If Not IsDBStrNull(.Rows(intRow).Cells("NCI").Value) = String.Empty Then
                        intRecord = intRecord + 1
                        Exit For
                    End If
                Next
            End If
        End With

        ' Any existing entry blocks the rebuild, so effective percentages already on screen are
        ' never silently cleared; the user gets the warning tied to the key
        ' "EffectiveGotRecordStop".
        If Not intRecord = 0 Then
            gclsError.gf_ErrorHandler("EffectiveGotRecordStop", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
            Exit Sub
        End If

        ' Call clear datagridview
        dgvEffectivePercentage.Rows.Clear()

        ' Create DataTable
        dsEffective = New DataSet("EffectivePercentage")
        With dsEffective
            dtEffective = .Tables.Add("EffectivePercentage")
            With dtEffective
                .Columns.Add("DescEntity", GetType(String))
                .Columns.Add("Fin_Interco_EntityCode", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
                .Columns.Add("Percentage", GetType(String))
                .Columns.Add("NCI", GetType(String))
            End With
        End With

        ' Insert record into data table
        With dgDetailEntry
            If .RowCount > 0 Then
                ' Same selection rule as the shareholding step, but with no tax category columns,
                ' since the effective grid has none.
                For intRow = 0 To .RowCount - 1
                    If .Rows(intRow).Cells("Select").Value Then
                        ' Create New Row define
                        drEffective = dtEffective.NewRow
                        drEffective.Item("DescEntity") = .Rows(intRow).Cells("Description").Value
                        drEffective.Item("Fin_Interco_EntityCode") = .Rows(intRow).Cells("Fin_Entity_Main_Code").Value
                        drEffective.Item("EntityReference") = .Rows(intRow).Cells("EntityReference").Value
                        drEffective.Item("Percentage") = ""
                        drEffective.Item("NCI") = ""
                        'Add data Row
                        dtEffective.Rows.Add(drEffective)
                    End If
                Next
            End If
        End With

        With dtEffective
            If .Rows.Count > 0 Then
                ' As in the shareholding step, the loop bound is fixed at the start, so only rows
                ' present when the loop begins are examined.
                For intRow = 0 To .Rows.Count - 1
                    drEffective = .Rows(intRow)
                    If Not IsDBStrNull(drEffective("Fin_Interco_EntityCode")) = String.Empty Then
                        If drEffective("EntityReference") = "No" Then
                            strEntityCode = drEffective("Fin_Interco_EntityCode")
                            ' The row's EntityReference, which is "No" inside this branch, is
                            ' passed along with the table, the row index and dgvShareholding.
                            pclsMAdvIntercoEliminationAsso.gs_RetrieveEffectivePercentage(strEntityCode, cboInvestingCo, drEffective("EntityReference"), dtEffective, intRow, dgvShareholding)
                        End If
                    End If
                    drEffective = Nothing
                Next
            End If
        End With

        'Insert data into DatagridView
        With dsEffective
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' Adding all rows up front lets each table row be written to the grid row
                        ' with the same index.
                        dgvEffectivePercentage.Rows.Add(.Rows.Count)
                        For intRow = 0 To .Rows.Count - 1
                            dgvrEffective = dgvEffectivePercentage.Rows(intRow)
                            With .Rows(intRow)
                                dgvrEffective.Cells(0).Value = .Item("DescEntity")
                                ' Code and reference are joined with "|" into one Tag; for
                                ' example, code "E01" with reference "No" is stored as "E01|No".
                                dgvrEffective.Cells(0).Tag = .Item("Fin_Interco_EntityCode") & "|" & .Item("EntityReference")
                                ' An empty Percentage leaves both value cells blank and LightCyan;
                                ' otherwise Percentage and NCI are both passed through
                                ' IsDBNumberNull and gf_NumBoxFormatNumber.
                                If .Item("Percentage") = "" Then
                                    dgvrEffective.Cells(1).Value = .Item("Percentage")
                                    dgvrEffective.Cells(1).Style.BackColor = Color.LightCyan
                                    dgvrEffective.Cells(2).Value = .Item("NCI")
                                    dgvrEffective.Cells(2).Style.BackColor = Color.LightCyan
                                Else
                                    dgvrEffective.Cells(1).Value = gf_NumBoxFormatNumber(IsDBNumberNull(.Item("Percentage")))
                                    dgvrEffective.Cells(2).Value = gf_NumBoxFormatNumber(IsDBNumberNull(.Item("NCI")))
                                End If
                            End With
                        Next
                    End If
                End With
            End If
        End With

    End Sub

End Class
