''' <summary>
''' Shows the imported budget trial balance for a chosen group, entity, period and budget plan, and
''' lets the user drill into segment breakdowns or copy a budget plan. On load the shared helper
''' sets field limits and fills the lookup combo boxes. Changing the entity or plan text, or
''' validating the period or entity, reloads the grid through the same helper. Clicking one of three
''' breakdown columns fetches year-to-date totals for the row's account and opens a modal detail
''' form, unless the account is flagged unclassified or unallocated. The copy button validates the
''' selection, prepares a period lookup and opens a copy dialog, disposing both afterwards.
''' </summary>
Public Class Trx_COAImport_TB_Budget
    ''' <summary>
    ''' Helper held for the form's lifetime; it handles loading, grid retrieval and copy validation,
    ''' and its pgTransactionYearType decides how the period lookup is laid out.
    ''' </summary>
    Dim pclsCOAImportTB As New clsCOAImportTBBudget
    ''' <summary>
    ''' Supplies the year-to-date opening and movement totals passed to the breakdown forms.
    ''' </summary>
    Dim pclsWBudgetProcessTB As New clsWBudgetProcessTB
    ''' <summary>
    ''' Tells whether an account may be amended for a given segment kind.
    ''' </summary>
    Dim pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    ''' <summary>
    ''' Shows the warning when an amendment is refused.
    ''' </summary>
    Dim pclsError As New FMergeBusiness.clsError
    Dim tcboPeriod As String

#Region "Page Event"
    Private Sub Trx_COAImport_TB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Runs before the combos are initialised, with "Trx_COAMap" as the key passed to the
        ' helper.
        pclsCOAImportTB.gf_SetMaxlength(Me, "Trx_COAMap", Nothing)
        pclsCOAImportTB.gf_IntializeForm(cboGroup, cboEntity, cboPeriod, lblPeriod, cboPlan)

    End Sub
#End Region

#Region "Filter combo box event"
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        '**********************************************
        'Declare object(variable) here
        '**********************************************

        Dim dgvLookUp As DataGridView

        '**********************************************
        'Start looping to populate record
        '**********************************************

        'Define data gride view
        dgvLookUp = cboPeriod.frmLookUpDGV.dgvLookUp

        'Start configuring datagridview
        With dgvLookUp
            ' Each branch hides the code columns and relabels the visible one; every named column
            ' must exist in the bound lookup data, or setting its property raises an error.
            If pclsCOAImportTB.pgTransactionYearType = "Year" Then
                dgvLookUp.Columns("Fin_Period_Code").Visible = False
                dgvLookUp.Columns("Fin_Year_Code").Visible = False
                dgvLookUp.Columns("FiscalYear").HeaderText = "Financial Year"
                dgvLookUp.Columns("FiscalYear").Width = 105

            ElseIf pclsCOAImportTB.pgTransactionYearType = "Quarter" Then

                ' Quarter layout hides only the period code and relabels the quarter column,
                ' leaving widths unchanged.
                dgvLookUp.Columns("Fin_Period_Code").Visible = False
                dgvLookUp.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"

            Else

                ' Any other year type, including an empty one, gets the plain period layout.
                dgvLookUp.Columns("Fin_Period_Code").Visible = False
                dgvLookUp.Columns("RowNo").Visible = False
                dgvLookUp.Columns("FiscalPeriod").HeaderText = "Financial Period"
                dgvLookUp.Columns("FiscalPeriod").Width = 105

            End If
        End With

        'Release datagridview
        dgvLookUp = Nothing

    End Sub
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        '**********************************************
        'Declare object(variable) here
        '**********************************************

        Dim dgvLookUp As DataGridView

        '**********************************************
        'Start looping to populate record
        '**********************************************

        'Define data gride view
        dgvLookUp = cboEntity.frmLookUpDGV.dgvLookUp

        'Start configuring datagridview
        With dgvLookUp

            ' The entity code is hidden but still bound, so the code stays readable from the
            ' selected row.
            dgvLookUp.Columns("Fin_Entity_Main_Code").Visible = False

            dgvLookUp.Columns("RowNo").Visible = False
            dgvLookUp.Columns("Description").HeaderText = "Company Name"
            dgvLookUp.Columns("Description").Width = 105

        End With

        'Release datagridview
        dgvLookUp = Nothing
    End Sub

    Private Sub cboPlan_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPlan.DataCompleteBinding
        '**********************************************
        'Declare object(variable) here
        '**********************************************

        Dim dgvLookUp As DataGridView

        '**********************************************
        'Start looping to populate record
        '**********************************************

        'Define data gride view
        dgvLookUp = cboPlan.frmLookUpDGV.dgvLookUp

        'Start configuring datagridview
        With dgvLookUp
            ' Plan lookup shows code and description side by side, with fixed widths of 70 and 50.
            dgvLookUp.Columns("Fin_BudgetPlan_Code").Visible = False
            dgvLookUp.Columns("RowNo").Visible = False
            dgvLookUp.Columns("Code").HeaderText = "Code"
            dgvLookUp.Columns("Code").Width = 70
            dgvLookUp.Columns("Description").HeaderText = "Description"
            dgvLookUp.Columns("Description").Width = 50
        End With

        'Release datagridview
        dgvLookUp = Nothing
    End Sub

    ''' <summary>
    ''' Despite its name this is wired to TextChanged of entity and plan, and the two Validating
    ''' handlers below call it too, so the grid is reloaded on every text change and again when
    ''' focus leaves; the grid is hidden while gf_RetrieveRecord refills it.
    ''' </summary>
    Private Sub cboEntity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged, cboPlan.TextChanged
        dgvImportedTB.Visible = False
        pclsCOAImportTB.gf_RetrieveRecord(dgvImportedTB, cboGroup, cboEntity, cboPeriod, cboPlan)
        dgvImportedTB.Visible = True
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        ' The CancelEventArgs is passed on as plain EventArgs and Cancel is never set, so
        ' validation never keeps focus in the combo.
        Me.cboEntity_Validated(sender, e)
    End Sub

    Private Sub cboEntity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboEntity.Validating
        Me.cboEntity_Validated(sender, e)
    End Sub

#End Region

#Region "DataGridView Validate Change Event"

    Private Sub dgvMapResult_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvImportedTB.CellClick
        ' With no rows CurrentRow would be Nothing, so the cell reads below would fail.
        If Me.dgvImportedTB.RowCount <= 0 Then
            Exit Sub
        End If
        Dim rootCOA, rootspecificCOA, rootEntity, rootspecificEntity, rootGroup As String
        Dim TotalDBOB, TotalCROB, TotalMovementDB, TotalMovementCR As Decimal
        Dim Business, Customer, Assets, Description As String
        ' The totals start at a large placeholder; they keep it whenever the query below returns
        ' no row, and that value then reaches the detail form.
        TotalCROB = 999999999999999999
        TotalDBOB = 999999999999999999
        TotalMovementDB = 999999999999999999
        TotalMovementCR = 999999999999999999
        ' Cells are read by position (0 root COA, 1 specific COA, 4 entity, 5 to 8 description,
        ' business, customer, assets), so reordering grid columns changes what is sent.
        rootCOA = Me.dgvImportedTB.CurrentRow.Cells(0).Value
        rootspecificCOA = Me.dgvImportedTB.CurrentRow.Cells(1).Value
        rootEntity = Me.dgvImportedTB.CurrentRow.Cells(4).Value
        Description = Me.dgvImportedTB.CurrentRow.Cells(5).Value
        Business = Me.dgvImportedTB.CurrentRow.Cells(6).Value
        Customer = Me.dgvImportedTB.CurrentRow.Cells(7).Value
        Assets = Me.dgvImportedTB.CurrentRow.Cells(8).Value
        Dim dtsCostDetail As DataSet
        Dim dtCostDetail As DataTable
        ' Group code falls back to the entity's main code when no group is chosen, e.g. an empty
        ' group with entity code E1 gives rootGroup E1.
        If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
            rootGroup = Me.cboEntity.Text("Fin_Entity_Main_Code")
        Else
            rootGroup = Me.cboGroup.Text("Fin_Entity_Main_Code")
        End If
        ' The totals are queried before the clicked column is checked, so a click on any cell runs
        ' this query.
        dtsCostDetail = pclsWBudgetProcessTB.RetrieveYearToDate(Me.dgvImportedTB.CurrentRow.Cells(1).Value, rootGroup, Me.cboPeriod.Text("Fin_Period_Code"), Me.cboPlan.Text("Fin_BudgetPlan_Code"), TotalDBOB, TotalCROB, TotalMovementDB, TotalMovementCR, "")
        ''''assign by year to date amount 
        dtCostDetail = dtsCostDetail.Tables(0)
        ' Only the first result row is read, with Column1 to Column4 in the order debit opening,
        ' credit opening, debit movement, credit movement.
        If dtCostDetail.Rows.Count > 0 Then
            TotalDBOB = dtCostDetail.Rows(0).Item("Column1")
            TotalCROB = dtCostDetail.Rows(0).Item("Column2")
            TotalMovementDB = dtCostDetail.Rows(0).Item("Column3")
            TotalMovementCR = dtCostDetail.Rows(0).Item("Column4")

        End If
        dtCostDetail = Nothing
        ' Built once here so all three column cases share the same refusal text.
        Dim strErrorDes As String = "You are not allowed to amend " & Me.dgvImportedTB.CurrentRow.Cells("Description").Value & " because the program detected that " & vbCrLf & "it is either unclassified or unallocated."
        ' Only columns 9, 10 and 11 open a breakdown; clicks in any other column do nothing
        ' further.
        Select Case e.ColumnIndex
            Case 9
                ' A False result means the account is not flagged for the business segment, so the
                ' industries form may open.
                If pclsWProcessOBTB.gf_CheckUnClassifiedUnallocated("BusinessSegment", Me.dgvImportedTB.CurrentRow.Cells("COA_Code").Value) = False Then
                    Dim frm As New Trx_COAImport_Budget_TB_Industries(rootCOA, rootGroup, cboPlan.Text("Fin_BudgetPlan_Code"), rootEntity, Description, Business, Customer, Assets, TotalDBOB, TotalCROB, TotalMovementDB, TotalMovementCR, rootspecificCOA, cboPeriod.Text("Fin_Period_Code"), "")
                    With frm
                        ' These properties are read after construction but before ShowDialog, so
                        ' they hold the form's values before the user works in it.
                        TotalMovementCR = .pgTotalMovementCR
                        TotalMovementDB = .pgTotalMovementDB
                        TotalCROB = .pgTotalCROB
                        TotalDBOB = .pgTotalDBOB

                        .ShowDialog()
                        ' Disposed right after the modal dialog closes, since ShowDialog does not
                        ' dispose the form.
                        .Dispose()
                    End With
                Else
                    pclsError.gf_ErrorHandler(strErrorDes, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If
            Case 10
                ' Same pattern as column 9, checked against the customer location segment and
                ' opening the country customer form.
                If pclsWProcessOBTB.gf_CheckUnClassifiedUnallocated("CustomerLocation", Me.dgvImportedTB.CurrentRow.Cells("COA_Code").Value) = False Then
                    Dim frm As New Trx_COAImport_Budget_TB_Country_Customer(rootCOA, rootGroup, cboPlan.Text("Fin_BudgetPlan_Code"), rootEntity, Description, Business, Customer, Assets, TotalDBOB, TotalCROB, TotalMovementDB, TotalMovementCR, rootspecificCOA, cboPeriod.Text("Fin_Period_Code"), "")
                    With frm
                        TotalMovementCR = .pgTotalMovementCR
                        TotalMovementDB = .pgTotalMovementDB
                        TotalCROB = .pgTotalCROB
                        TotalDBOB = .pgTotalDBOB
                        .ShowDialog()
                        .Dispose()
                    End With
                Else
                    pclsError.gf_ErrorHandler(strErrorDes, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If
            Case 11
                ' Same pattern again for the customer assets segment, opening the country assets
                ' form.
                If pclsWProcessOBTB.gf_CheckUnClassifiedUnallocated("CustomerAssets", Me.dgvImportedTB.CurrentRow.Cells("COA_Code").Value) = False Then
                    Dim frm As New Trx_COAImport_Budget_TB_Country_Assets(rootCOA, rootGroup, cboPlan.Text("Fin_BudgetPlan_Code"), rootEntity, Description, Business, Customer, Assets, TotalDBOB, TotalCROB, TotalMovementDB, TotalMovementCR, rootspecificCOA, cboPeriod.Text("Fin_Period_Code"), "")
                    With frm
                        TotalMovementCR = .pgTotalMovementCR
                        TotalMovementDB = .pgTotalMovementDB
                        TotalCROB = .pgTotalCROB
                        TotalDBOB = .pgTotalDBOB
                        .ShowDialog()
                        .Dispose()
                    End With
                Else
                    pclsError.gf_ErrorHandler(strErrorDes, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If
        End Select

    End Sub

#End Region

#Region "Toolbar Navigation"

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Closing goes through the normal form close, so any FormClosing handling still applies.
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        '******************************************
        'Declare object(or variable) here
        '******************************************

        Dim pclsLookUpCBOPeriod As DrateTix.FMerge_LookUp

        '******************************************
        'Check primary validation here
        '******************************************

        If pclsCOAImportTB.gf_ValidateCopy(ErrorProvider, cboEntity, cboPlan, cboPeriod, dgvImportedTB) = True Then
            '******************************************
            'Initialise the object
            '******************************************

            pclsLookUpCBOPeriod = New DrateTix.FMerge_LookUp
            ' The lookup is built only after validation passes; it is filled with periods, and the
            ' current period code is then set as its selection.
            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(pclsLookUpCBOPeriod, "")

            '******************************************
            'Assign the value to the object
            '******************************************
            pclsLookUpCBOPeriod.ReturnID(cboPeriod.Text("Fin_Period_Code"), "Fin_Period_Code")
            '******************************************
            'Display the lookup screen
            '******************************************
            Dim pFrmBudgetCopy As Form
            ' The copy dialog receives the live entity and plan combos plus the prepared period
            ' lookup.
            pFrmBudgetCopy = New Trx_CopyBudgetPlan(cboEntity, cboPlan, pclsLookUpCBOPeriod)

            ' The Finally disposes both the dialog and the lookup even if showing the dialog
            ' throws, since this method created both.
            Try
                With pFrmBudgetCopy
                    .StartPosition = FormStartPosition.CenterScreen
                    .ShowDialog()
                End With
            Finally
                pFrmBudgetCopy.Dispose()
                'Release the memory
                pclsLookUpCBOPeriod.Dispose()
            End Try
        End If
    End Sub


#End Region

End Class
