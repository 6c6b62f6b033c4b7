''' <summary>
''' Form that shows an imported trial balance for the chosen group or entity and period, and opens a
''' breakdown dialog for a clicked row. On load, pclsCOAImportTB sets field lengths and fills the
''' group, entity and period lookups. Any change to the entity or period reloads dgvImportedTB
''' through gf_RetrieveRecord. The binding-complete handlers tidy the lookup grids' columns. A click
''' in column 9, 10 or 11 reads the row, fetches year-to-date totals through pclsWProcessOBTB and
''' opens the matching dialog only when gf_CheckUnClassifiedUnallocated returns False for that row's
''' COA code; otherwise it shows a warning.
''' </summary>
Public Class Trx_COAImport_TB

#Region "Form Declaration"
    ''' <summary>
    ''' Lives as long as the form: the load, the reload and the period lookup handler all use this
    ''' one instance, and the period handler reads its pgTransactionYearType.
    ''' </summary>
    Private pclsCOAImportTB As New FMergeBusiness.clsCOAImportTB
    Private pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    Private pclsError As New FMergeBusiness.clsError
#End Region

#Region "Private Methods"
    Private Sub Trx_COAImport_TB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsCOAImportTB.gf_SetMaxlength(Me, "Trx_COAMap", Nothing)
        pclsCOAImportTB.gf_IntializeForm(cboGroup, cboEntity, cboPeriod, lblPeriod)
        gclsMain.gf_Login(Me, "Trx_COAImport_TB2") ' Pass in the form name for interface security
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        Dim pdgv As DataGridView
        pdgv = Me.cboPeriod.frmLookUpDGV.dgvLookUp

        ' Any value other than "Year" or "Quarter" gets the period layout. Each named column must
        ' exist in the bound data, because Columns(name) gives Nothing for an unknown name and
        ' setting a property on it then throws.
        If pclsCOAImportTB.pgTransactionYearType = "Year" Then
            pdgv.Columns("Fin_Period_Code").Visible = False
            pdgv.Columns("Fin_Year_Code").Visible = False
            pdgv.Columns("FiscalYear").HeaderText = "Financial Year"
            pdgv.Columns("FiscalYear").Width = 105
        ElseIf pclsCOAImportTB.pgTransactionYearType = "Quarter" Then
            pdgv.Columns("Fin_Period_Code").Visible = False
            pdgv.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
        Else
            pdgv.Columns("Fin_Period_Code").Visible = False
            pdgv.Columns("RowNo").Visible = False
            pdgv.Columns("FiscalPeriod").HeaderText = "Financial Period"
            pdgv.Columns("FiscalPeriod").Width = 105
        End If
        pdgv = Nothing
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        Dim pdgv As DataGridView
        pdgv = Me.cboEntity.frmLookUpDGV.dgvLookUp

        pdgv.Columns("Fin_Entity_Main_Code").Visible = False
        pdgv.Columns("RowNo").Visible = False
        pdgv.Columns("Description").HeaderText = "Company Name"
        pdgv.Columns("Description").Width = 105
        pdgv = Nothing

    End Sub

    Private Sub dgvMapResult_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvImportedTB.CellClick
        ' An empty grid has no CurrentRow, so the reads below would fail without this early exit.
        If dgvImportedTB.RowCount <= 0 Then
            Exit Sub
        End If
        Dim pstrUniqueID, pstrAccount_Sub_Code, pstrAccount_Sub_Sub_Code, pstrTransaction_Currency_Code, pstrAmount, pstrBalance_Side, pstrCOA_Code, pstrEntity_Main_Code As String
        ' Cells are read by position: 0 is the unique ID, 1 the COA code, 4 the amount, 5 the
        ' balance side, and 6 to 8 the sub codes and currency. Cells 2 and 3 are skipped, so
        ' reordering the grid's columns silently changes what the dialogs receive.
        pstrUniqueID = dgvImportedTB.CurrentRow.Cells(0).Value
        pstrCOA_Code = dgvImportedTB.CurrentRow.Cells(1).Value
        pstrAmount = dgvImportedTB.CurrentRow.Cells(4).Value
        pstrBalance_Side = dgvImportedTB.CurrentRow.Cells(5).Value
        pstrAccount_Sub_Code = dgvImportedTB.CurrentRow.Cells(6).Value
        pstrAccount_Sub_Sub_Code = dgvImportedTB.CurrentRow.Cells(7).Value
        pstrTransaction_Currency_Code = dgvImportedTB.CurrentRow.Cells(8).Value

        ' The group code takes precedence. For example, with no group code and entity E1 selected,
        ' E1 is used.
        If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
            pstrEntity_Main_Code = cboEntity.Text("Fin_Entity_Main_Code")
        Else
            pstrEntity_Main_Code = cboGroup.Text("Fin_Entity_Main_Code")
        End If

        Dim pdsYTD As DataSet
        Dim pdtYTD As DataTable
        Dim pdecOpeningDebit, pdecOpeningCredit, pdecClosingDebit, pdecClosingCredit As Decimal
        ' These start at zero, so a row with no year-to-date data passes zeros to the dialog.
        pdecOpeningDebit = 0
        pdecOpeningCredit = 0
        pdecClosingDebit = 0
        pdecClosingCredit = 0
        With pclsWProcessOBTB
            pdsYTD = .RetrieveYearToDate(dgvImportedTB.CurrentRow.Cells(1).Value, pstrEntity_Main_Code, cboPeriod.Text("Fin_Period_Code"), pdecOpeningDebit, pdecOpeningCredit, pdecClosingDebit, pdecClosingCredit, "")
        End With
        ' Only the first table and its first row are read. Column1 to Column4 fill opening debit,
        ' opening credit, closing debit and closing credit, in that order.
        pdtYTD = pdsYTD.Tables(0)
        If pdtYTD.Rows.Count > 0 Then
            pdecOpeningDebit = pdtYTD.Rows(0).Item("Column1")
            pdecOpeningCredit = pdtYTD.Rows(0).Item("Column2")
            pdecClosingDebit = pdtYTD.Rows(0).Item("Column3")
            pdecClosingCredit = pdtYTD.Rows(0).Item("Column4")
        End If
        pdtYTD = Nothing

        'gf_CheckUnClassifiedUnallocated
        Dim pstrErrMsg As String
        ' The message is built before the column is checked, so all three cases share it.
        pstrErrMsg = "You are not allowed to amend " & dgvImportedTB.CurrentRow.Cells("Description").Value & " because the program detected that " & vbCrLf & _
        "it is either unclassified or unallocated."

        ' Columns 9, 10 and 11 map to the BusinessSegment, CustomerLocation and CustomerAssets
        ' checks. A click on any other column still runs the year-to-date lookup above and then
        ' does nothing.
        Select Case e.ColumnIndex
            Case 9
                If pclsWProcessOBTB.gf_CheckUnClassifiedUnallocated("BusinessSegment", dgvImportedTB.CurrentRow.Cells("COA_Code").Value) = False Then
                    ' All three dialogs take the same argument list in the same order. Each opens
                    ' modally and is disposed once it closes.
                    Dim pfrmIndus As New Trx_COAImport_TB_Industries(pstrUniqueID, pstrEntity_Main_Code, pstrAmount, pstrBalance_Side, pstrAccount_Sub_Code, pstrAccount_Sub_Sub_Code, pstrTransaction_Currency_Code, pdecOpeningDebit, pdecOpeningCredit, pdecClosingDebit, pdecClosingCredit, pstrCOA_Code, cboPeriod.Text("Fin_Period_Code"))
                    pfrmIndus.ShowDialog()
                    pfrmIndus.Dispose()
                Else
                    pclsError.gf_ErrorHandler(pstrErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                End If
            Case 10
                If pclsWProcessOBTB.gf_CheckUnClassifiedUnallocated("CustomerLocation", dgvImportedTB.CurrentRow.Cells("COA_Code").Value) = False Then
                    Dim pfrmCountryCus As New Trx_COAImport_TB_Country_Customer(pstrUniqueID, pstrEntity_Main_Code, pstrAmount, pstrBalance_Side, pstrAccount_Sub_Code, pstrAccount_Sub_Sub_Code, pstrTransaction_Currency_Code, pdecOpeningDebit, pdecOpeningCredit, pdecClosingDebit, pdecClosingCredit, pstrCOA_Code, cboPeriod.Text("Fin_Period_Code"))
                    pfrmCountryCus.ShowDialog()
                    pfrmCountryCus.Dispose()
                Else
                    pclsError.gf_ErrorHandler(pstrErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                End If
            Case 11
                If pclsWProcessOBTB.gf_CheckUnClassifiedUnallocated("CustomerAssets", dgvImportedTB.CurrentRow.Cells("COA_Code").Value) = False Then
                    Dim pfrmCountryAsset As New Trx_COAImport_TB_Country_Assets(pstrUniqueID, pstrEntity_Main_Code, pstrAmount, pstrBalance_Side, pstrAccount_Sub_Code, pstrAccount_Sub_Sub_Code, pstrTransaction_Currency_Code, pdecOpeningDebit, pdecOpeningCredit, pdecClosingDebit, pdecClosingCredit, pstrCOA_Code, cboPeriod.Text("Fin_Period_Code"))
                    pfrmCountryAsset.ShowDialog()
                    pfrmCountryAsset.Dispose()
                Else
                    pclsError.gf_ErrorHandler(pstrErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Despite its name, this handles TextChanged, so every text change in the entity lookup
    ''' reloads the grid. The grid stays hidden while it is refilled.
    ''' </summary>
    Private Sub cboEntity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        Me.dgvImportedTB.Visible = False
        With pclsCOAImportTB
            .gf_RetrieveRecord(dgvImportedTB, cboGroup, cboEntity, cboPeriod)
        End With
        Me.dgvImportedTB.Visible = True
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' The CancelEventArgs is never cancelled, so focus always leaves the period lookup, and a
        ' reload runs each time it validates.
        cboEntity_Validated(sender, e)
    End Sub

    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        ' Together with the TextChanged handler, the entity lookup can trigger two reloads for a
        ' single edit.
        cboEntity_Validated(sender, e)
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

#End Region

End Class
