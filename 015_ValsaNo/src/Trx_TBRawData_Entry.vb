' Drives a Windows Forms screen for trial balance raw data records, where a summary grid lists
' saved imports and a detail tab shows the selected one across a TB grid, a chart-of-accounts
' mapping grid and two equity movement (forex) grids. Loading, validating, saving and refreshing
' are handed to the helper instances declared below, and the form mainly wires grid and toolbar
' events to them. The bIsLoadForm flag is raised around every programmatic fill so that
' value-changed handlers neither mark the record dirty nor queue lookups. Each save path runs the
' same chain: user security, field validation, the pf_SaveDialog confirmations, then
' gf_SaveRecord, then a reset or a move to another record.
Imports FMergeBusiness

Public Class Trx_TBRawData_Entry
    ''' <summary>
    ''' Three helpers carry most of the work here: this one loads, validates and saves the record,
    ''' pclsWProcessOBTB serves the forex grid and posting, and pclsCommonCode serves the mapping
    ''' grid lookups and checks.
    ''' </summary>
    Dim pclsTrxTBRawDataEntry As New clsTrxTBRawDataEntry
    Dim pclsCommonUseCode As New clsCommonUseCode
    Dim pclsWProcessOBTB As New clsWProcessOBTB

    Private pclsTrx_BatchImportMapping As New clsTrx_BatchImportMapping
    Private pclsCommonCode As New clsCommonCode

#Region " >>>>>  Other Event Handler "
    ''' <summary>
    ''' Set to 1 only while the toolbar Close handler runs, so that tabpDetails_Leave skips its own
    ''' save prompt during that time.
    ''' </summary>
    Private iClickTime As Integer
    Private sFinCode As String
    ''' <summary>
    ''' Unsaved-change state passed to clsData.gf_CloseForm and gf_NavigateRecord to decide whether
    ''' to prompt; grid edits and posting set it to Yes, and loads, resets and saves set it back to
    ''' No.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Set to 1 after a record is loaded from the summary grid and to 0 when the form returns to
    ''' new mode.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Row index in the summary grid of the record now shown; NavigateUp and NavigateDown read the
    ''' neighbouring row and move this index by one.
    ''' </summary>
    Private iCurRow As Integer

#End Region
    ''' <summary>
    ''' Starts True so that events raised while Load fills the controls are ignored. It is set True
    ''' again around each programmatic fill, and while it is True the posting, mapping-add and
    ''' refresh buttons do nothing.
    ''' </summary>
    Private bIsLoadForm As Boolean = True
    Private ErrorProvider As New ErrorProvider()
    Dim bCellIsChange As Boolean = False

    ''' <summary>
    ''' These three flags are handed to the retrieve, save and refresh calls together with the
    ''' grids; ClearFormDetail sets all of them back to False.
    ''' </summary>
    Dim blnMissingCOAMap As Boolean
    Dim blnAddCOAMap As Boolean
    Dim blnEquityMov As Boolean
    ''' <summary>
    ''' Holds the result of the last RetrieveFormData call made by NavigateUp or NavigateDown;
    ''' ClearFormDetail resets it to True.
    ''' </summary>
    Dim blnUpDownRetrieveResult As Boolean
    ''' <summary>
    ''' Set in the CellValueChanged handlers for the lookup columns and cleared once CellEndEdit has
    ''' acted. Because CellLeave also calls CellEndEdit, the flag makes sure the lookup runs once
    ''' per real change and not on every cell exit.
    ''' </summary>
    Dim bMappingCellIsChange As Boolean = False
    Dim bTBForexCellIsChange As Boolean = False
    ''' <summary>
    ''' Record type passed to initialisation, equity validation and refresh, so the shared helpers
    ''' can tell this screen's data apart.
    ''' </summary>
    Private sTBType As String = "TB"

    Private Sub Trx_TBRawData_Entry_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Each grid is given one blank row if it ended with none. Each attempt has its own Try
        ' block, so a failure on one grid does not skip the others, and any error is ignored.
        Try
            If Me.dgvTB.Rows.Count = 0 Then
                Me.dgvTB.Rows.Add()
            End If
        Catch ex As Exception

        End Try
        Try
            If Me.dgvMapping.Rows.Count = 0 Then
                Me.dgvMapping.Rows.Add()
            End If
        Catch ex As Exception

        End Try
        Try
            If Me.dgvTBForexImported.Rows.Count = 0 Then
                Me.dgvTBForexImported.Rows.Add()
            End If
        Catch ex As Exception

        End Try

        ' Clears the close-button marker in case the form closed while it was still set.
        Me.iClickTime = 0

    End Sub

    Private Sub Trx_TBRawData_Entry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Order matters here: the combos and summary grid are set up first, then the detail grids,
        ' and ClearForm last puts the controls into the new-record state.
        Try
            pclsTrxTBRawDataEntry.gf_IntializeForm(Me.dgvSummary, Me.cboEntity, Me.lblPeriod, Me.cboPeriod, Me.cboVersion, sTBType)
            pclsTrxTBRawDataEntry.gf_IntializeEffectiveForm(Me.txtEffectiveYear, Me.cboEffectivePeriod, Me.lblEffectivePeriod)
            pclsTrxTBRawDataEntry.gf_Initializeform(Me.dgvTB, Me.dgvMapping, Me.dgvTBForex, Me.dgvTBForexImported)
            ClearForm()

            mblnDirty = clsData.Modified.No
            ' Load ends with the form clean and events enabled; on an exception the flag is still
            ' lowered so the grids do not stay muted.
            bIsLoadForm = False
        Catch ex As Exception
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try
       
    End Sub

    Private Sub Trx_TBRawData_Entry_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim blnOpeningYear As Boolean = False
        Dim blnValidateAllowViewForm As Boolean

        Dim sErrString As String = ""

        ' If an opening year is in effect, transactions are refused: the user is told and the form
        ' closes once OK is chosen. Close does not end this handler, so the view-permission check
        ' below still runs.
        blnOpeningYear = pclsCommonUseCode.gf_checkOpeningYear()
        If blnOpeningYear = True Then
            sErrString = clsError.resourcesError.GetString("OpeningYearNotAllowTrans")
            Dim oDialog As DialogResult = MessageBox.Show(sErrString, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            If oDialog = Windows.Forms.DialogResult.OK Then
                Me.Close()
            End If
        End If

        ' Closes the form when the current user group may not view this screen.
        blnValidateAllowViewForm = clsData.gf_ValidateAllowViewForm("TBRawDataEntry", clsData.UserGroupId, False)
        If blnValidateAllowViewForm = False Then
            Me.Close()
        End If
    End Sub

    Private Sub cboEffectivePeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEffectivePeriod.DataCompleteBinding
        ' Shapes the effective-period lookup grid to match its mode: year mode hides both code
        ' columns and labels FiscalYear, quarter mode hides the period code and labels the quarter
        ' column, and any other value is treated as period mode.
        With Me.cboEffectivePeriod.frmLookUpDGV.dgvLookUp
            If Me.cboEffectivePeriod.ReturnValue = "Year" Then
                .Columns.Item("Fin_Period_Code").Visible = False
                .Columns.Item("Fin_Year_Code").Visible = False
                .Columns.Item("FiscalYear").HeaderText = "Financial Year"
                .Columns.Item("FiscalYear").Width = 105
            ElseIf Me.cboEffectivePeriod.ReturnValue = "Quarter" Then
                .Columns.Item("Fin_Period_Code").Visible = False

                .Columns.Item("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns.Item("Fin_Period_Code").Visible = False
                .Columns.Item("RowNo").Visible = False
                .Columns.Item("FiscalPeriod").HeaderText = "Financial Period"
                .Columns.Item("FiscalPeriod").Width = 105
            End If
        End With

    End Sub
    Private Sub dgvMapping_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvMapping.CellBeginEdit
        Try
            ' An edit is allowed only when some cell is selected; the common helper then prepares
            ' the lookup for that column and row using the chosen entity.
            If Me.dgvMapping.SelectedCells.Count > 0 Then
                pclsCommonCode.gf_MappingDatagridLookupColumn(Me.dgvMapping, e.ColumnIndex, e.RowIndex, Me.cboEntity)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvMapping_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellClick
        Dim sEntCode As String
        Dim FrmMC2COA As Trx_Common_COAReferenceList = Nothing
        If e.RowIndex <> -1 Then
            If Me.dgvMapping.SelectedCells.Count > 0 Then
                ' Column 7 is the button that opens the chart-of-accounts reference list, seeded
                ' with the entity main code and the row's current code and description.
                If e.ColumnIndex = 7 Then
                    Try
                        sEntCode = Me.cboEntity.Text("Fin_Entity_Main_Code")

                        Dim oCellCode As DataGridViewCell = Me.dgvMapping.Rows(e.RowIndex).Cells("Code")
                        Dim strCode As String = CStr(oCellCode.Value)
                        Dim oCellDesc As DataGridViewCell = Me.dgvMapping.Rows(e.RowIndex).Cells("Description")
                        Dim strDescription As String = CStr(oCellDesc.Value)
                        FrmMC2COA = New Trx_Common_COAReferenceList(sEntCode, strCode, strDescription)
                        oCellDesc.Value = strDescription
                        oCellCode.Value = strCode

                        FrmMC2COA.ShowDialog()
                        If FrmMC2COA.blnDirty = True Then
                            mblnDirty = clsData.Modified.Yes
                            ' The cell writes below run with bIsLoadForm raised, so
                            ' CellValueChanged does not set bMappingCellIsChange and the leave
                            ' handler does not repeat the lookup. The dirty state is set here
                            ' instead.
                            bIsLoadForm = True
                            Me.dgvMapping.Rows(e.RowIndex).Cells("COA_Code").Value = FrmMC2COA.sReturnCOACode
                            Me.dgvMapping.Rows(e.RowIndex).Cells("COA_Code").Tag = FrmMC2COA.sReturnFinCOACode

                            Me.dgvMapping.Rows(e.RowIndex).Cells("Level4").Value = FrmMC2COA.sReturnLevel4
                            Me.dgvMapping.Rows(e.RowIndex).Cells("Level4").Tag = FrmMC2COA.sReturnFinCOACode
                            ' A new account resets the three segment columns (4, 5 and 6), values
                            ' and tags alike. Each is then refilled with the helper's unclassified
                            ' or unallocated default, and the customer, location and asset
                            ' defaults are fetched from the account tag held in cell 2.
                            Me.dgvMapping(4, e.RowIndex).Tag = ""
                            Me.dgvMapping(4, e.RowIndex).Value = ""
                            Me.dgvMapping(5, e.RowIndex).Tag = ""
                            Me.dgvMapping(5, e.RowIndex).Value = ""
                            Me.dgvMapping(6, e.RowIndex).Tag = ""
                            Me.dgvMapping(6, e.RowIndex).Value = ""
                            Me.dgvMapping.Rows(e.RowIndex).Cells("COA_Code").Selected = True
                            pclsCommonCode.gf_GetUnClassifiedUnallocatedSegment(Me.dgvMapping, 4)
                            pclsCommonCode.gf_GetUnClassifiedUnallocatedSegment(Me.dgvMapping, 5)
                            pclsCommonCode.gf_GetUnClassifiedUnallocatedSegment(Me.dgvMapping, 6)

                            ' retrieve default cust/loc and asset business
                            pclsCommonCode.RetrieveDefaultCustLocAssetBusiness(Me.cboEntity.Text("FIn_Entity_Main_Code"), Me.dgvMapping, Me.dgvMapping.Rows(e.RowIndex).Cells(2).Tag)

                            Me.dgvMapping.Rows(e.RowIndex).Cells("Find").Selected = True
                            bIsLoadForm = False
                        End If
                        ' The dialog is closed and disposed whether or not anything was picked;
                        ' the Catch path disposes it as well and lowers bIsLoadForm before
                        ' reporting the error.
                        FrmMC2COA.Close()
                        FrmMC2COA.Dispose()
                        FrmMC2COA = Nothing
                    Catch ex As Exception
                        bIsLoadForm = False
                        If FrmMC2COA IsNot Nothing Then FrmMC2COA.Dispose()
                        gclsError.gf_ErrorHandler(ex)
                    End Try
                End If
            End If

        End If
    End Sub
    Private Sub dgvMapping_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellEndEdit
        ' Clears any earlier validation text on the cell being left.
        Me.dgvMapping.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""
        ' A changed account or Level4 cell triggers a description lookup followed by the customer,
        ' location and asset defaults. A changed segment column gets only the description lookup.
        ' In both cases the change flag is then cleared.
        If e.ColumnIndex = Me.dgvMapping.Columns("COA_Code").Index Or e.ColumnIndex = Me.dgvMapping.Columns("Level4").Index Then
            If bMappingCellIsChange = True Then
                With pclsCommonCode
                    .gf_GetChartOfAccDesc(Me.dgvMapping, e.ColumnIndex, e.RowIndex, False)
                    .RetrieveDefaultCustLocAssetBusiness(Me.cboEntity.Text("FIn_Entity_Main_Code"), Me.dgvMapping, Me.dgvMapping.Rows(e.RowIndex).Cells(2).Tag)
                End With

                bMappingCellIsChange = False
            End If
        End If

        If e.ColumnIndex = Me.dgvMapping.Columns("BizSegment").Index Or e.ColumnIndex = Me.dgvMapping.Columns("CLocation").Index Or e.ColumnIndex = Me.dgvMapping.Columns("ALocation").Index Then
            If bMappingCellIsChange = True Then
                pclsCommonCode.gf_GetChartOfAccDesc(Me.dgvMapping, e.ColumnIndex, e.RowIndex, False)
                bMappingCellIsChange = False
            End If
        End If
       
    End Sub


    Private Sub dgvMapping_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellLeave
        ' Leaving a cell runs the same logic as ending an edit, so a value changed without
        ' entering edit mode is still looked up; the change flag stops a second run.
        dgvMapping_CellEndEdit(sender, e)
    End Sub

    Private Sub dgvMapping_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellValueChanged
        With Me.dgvMapping
            ' Changes made during programmatic fills and changes to header cells (row -1) are
            ' ignored. Any other edit marks the record dirty, and column indexes 2 to 6 also queue
            ' a lookup for when the cell is left.
            If bIsLoadForm = False Then
                If e.RowIndex > -1 Then
                    mblnDirty = clsData.Modified.Yes

                    If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Or e.ColumnIndex = 4 Or e.ColumnIndex = 5 Or e.ColumnIndex = 6 Then
                        bMappingCellIsChange = True
                    End If
                End If
            End If
        End With

    End Sub

    Private Sub dgvTBForex_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvTBForex.CellBeginEdit
        Try
            If Me.dgvTBForex.SelectedCells.Count > 0 Then
                ' Once the lookup column is prepared, an empty or zero rate in column 5 is
                ' pre-filled with the closing rate, but only if that rate is above 0. For example,
                ' with a closing rate of 4.2 and an empty rate cell, the cell starts at 4.2.
                pclsWProcessOBTB.gf_DatagridLookupColumn(Me.dgvTBForex, e.ColumnIndex, Me.cboEntity)
                If clsExtended.IsDBNumberNull(Me.dgvTBForex.Rows(e.RowIndex).Cells(5).Value) = 0 Then
                    If clsExtended.IsDBNumberNull(Me.numAddCloRate.Text) > 0 Then
                        Me.dgvTBForex.Rows(e.RowIndex).Cells(5).Value = Me.numAddCloRate.Text
                    End If
                Else
                    Me.dgvTBForex.Rows(e.RowIndex).Cells(5).Value = Me.dgvTBForex.Rows(e.RowIndex).Cells(5).Value
                End If
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub dgvTBForex_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTBForex.CellEndEdit
        Me.dgvTBForex.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""

        ' Columns 1 and 2 identify the account, so a change there fetches the description before
        ' recomputing. Columns 3 to 5 are amounts or the rate, so they only need the recompute.
        If e.ColumnIndex = 1 Or e.ColumnIndex = 2 Then
            If bTBForexCellIsChange = True Then
                pclsWProcessOBTB.gf_GetChartOfAccDesc(Me.dgvTBForex, e.ColumnIndex)
                ForexComputation(e.RowIndex)
                bTBForexCellIsChange = False
            End If

        End If

        If e.ColumnIndex = 3 Or e.ColumnIndex = 4 Or e.ColumnIndex = 5 Then
            If bTBForexCellIsChange = True Then
                ForexComputation(e.RowIndex)
                bTBForexCellIsChange = False
            End If
        End If

    End Sub
    ''' <summary>
    ''' Recomputes the equity movement columns for one row from debit (3), credit (4) and rate (5).
    ''' It acts only when column 2 holds text. If column 2 is empty, the rate and both amounts
    ''' are reset to 0 so the row carries no value.
    ''' </summary>
    Private Sub ForexComputation(ByVal iRows As Integer)
        ' Column 2 counts as filled when it holds any text once nulls are turned to strings.
        If clsExtended.IsDBStrNull(Me.dgvTBForex.Rows(iRows).Cells(2).Value) > "" Then
            If clsExtended.IsDBNumberNull(Me.dgvTBForex.Rows(iRows).Cells(3).Value) <= 0 Then
                Me.dgvTBForex.Rows(iRows).Cells(3).Value = Nothing
            End If
            If clsExtended.IsDBNumberNull(Me.dgvTBForex.Rows(iRows).Cells(4).Value) <= 0 Then
                Me.dgvTBForex.Rows(iRows).Cells(4).Value = Nothing
            End If
            ' A debit or credit at or below 0 is first set to Nothing, and CDbl(Nothing) gives 0,
            ' so such values show as a formatted zero. Column 6 is the debit times the rate and
            ' column 7 the credit times the rate, both in the integer format; for example, debit
            ' 1000 at rate 3.2 gives 3200 in column 6.
            Me.dgvTBForex.Rows(iRows).Cells(3).Value = Format(CDbl(Me.dgvTBForex.Rows(iRows).Cells(3).Value), pclsWProcessOBTB.FinmergeDecimalFormat)
            Me.dgvTBForex.Rows(iRows).Cells(4).Value = Format(CDbl(Me.dgvTBForex.Rows(iRows).Cells(4).Value), pclsWProcessOBTB.FinmergeDecimalFormat)
            Me.dgvTBForex.Rows(iRows).Cells(6).Value = Format((clsExtended.IsDBNumberNull(Me.dgvTBForex.Rows(iRows).Cells(3).Value) * clsExtended.IsDBNumberNull(Me.dgvTBForex.Rows(iRows).Cells(5).Value)), pclsWProcessOBTB.FinmergeIntegerFormat)
            Me.dgvTBForex.Rows(iRows).Cells(7).Value = Format((clsExtended.IsDBNumberNull(Me.dgvTBForex.Rows(iRows).Cells(4).Value) * clsExtended.IsDBNumberNull(Me.dgvTBForex.Rows(iRows).Cells(5).Value)), pclsWProcessOBTB.FinmergeIntegerFormat)
        Else
            ' Only the rate and the two converted columns are zeroed here; the debit and credit in
            ' columns 3 and 4 are left as they are.
            Me.dgvTBForex.Rows(iRows).Cells(5).Value = 0
            Me.dgvTBForex.Rows(iRows).Cells(6).Value = 0
            Me.dgvTBForex.Rows(iRows).Cells(7).Value = 0
        End If
    End Sub
    Private Sub dgvTBForex_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTBForex.CellLeave
        ' Leaving a forex cell reuses the end-edit logic; bTBForexCellIsChange stops a repeat
        ' computation.
        dgvTBForex_CellEndEdit(sender, e)

    End Sub

    Private Sub dgvTBForex_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTBForex.CellValueChanged
        With Me.dgvTBForex
            If bIsLoadForm = False Then
                If e.RowIndex > -1 Then
                    mblnDirty = clsData.Modified.Yes

                    ' Columns 1 to 5 are the inputs to the description lookup or to
                    ' ForexComputation. Edits to other columns mark the record dirty but queue
                    ' nothing.
                    If e.ColumnIndex = 1 Or e.ColumnIndex = 2 Or e.ColumnIndex = 3 Or e.ColumnIndex = 4 Or e.ColumnIndex = 5 Then
                        bTBForexCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsTrxTBRawDataEntry
            ' Resets to a blank record with events muted: the helper clears the controls, the
            ' three initialisers rebuild the combos and grids, and ClearForm sets the enabled
            ' states. The form then shows the details tab in a clean state.
            bIsLoadForm = True
            .gf_ClearForm(Me)
            .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, cboVersion, sTBType)
            .gf_IntializeEffectiveForm(Me.txtEffectiveYear, Me.cboEffectivePeriod, Me.lblEffectivePeriod)
            .gf_Initializeform(Me.dgvTB, Me.dgvMapping, Me.dgvTBForex, Me.dgvTBForexImported)
            ClearForm()
            bIsLoadForm = False

        End With
        Me.cboEntity.Focus()
        mblnDirty = clsData.Modified.No
        Me.tabInfomation.SelectTab("tabpDetails")
    End Sub
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty summary grid has no current row to read, so nothing is loaded.
        If Me.dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        ' Records the row position before loading, so that up and down navigation later start from
        ' this row.
        Me.iCurRow = Me.dgvSummary.dgvData.CurrentRow.Index
        sFinCode = CStr(Me.dgvSummary.dgvData.CurrentRow.Cells("Fin_TBRawData_Import_Code").Value)
        bIsLoadForm = True
        ' The details tab is shown only when retrieval succeeds. The form is marked clean either
        ' way, because the fill itself raised value-changed events.
        If RetrieveFormData() Then
            Me.tabInfomation.SelectTab("tabpDetails")
        End If
        bIsLoadForm = False
        Me.cboEntity.Focus()
        iDeleteDirty = 1
        mblnDirty = clsData.Modified.No

    End Sub

    ''' <summary>
    ''' Puts the header into its new-record state: sFinCode is cleared, the entity, period and
    ''' version combos are disabled, the effective period stays editable, and both additional rates
    ''' show "0" and are locked before the detail part is reset.
    ''' </summary>
    Private Sub ClearForm()
        sFinCode = ""
        Me.cboEntity.Enabled = False
        Me.cboPeriod.Enabled = False
        Me.cboVersion.Enabled = False
        Me.cboEffectivePeriod.Enabled = True
        Me.numAddAvrRate.Text = "0"
        Me.numAddAvrRate.Enabled = False
        Me.numAddCloRate.Text = "0"
        Me.numAddCloRate.Enabled = False

        ClearFormDetail()
        Me.tabTBRawData.Visible = True

    End Sub

    ''' <summary>
    ''' Resets totals, the mapping and equity flags, button states and both forex grids, then
    ''' returns to the TB sub-tab. The TB and mapping grids are not cleared here.
    ''' </summary>
    Private Sub ClearFormDetail()
        Me.txtTBDebit.Text = "0"
        Me.txtTBCredit.Text = "0"
        Me.txtTBNet.Text = "0"

        blnMissingCOAMap = False
        blnAddCOAMap = False
        blnEquityMov = False
        blnUpDownRetrieveResult = True

        Me.btnMapAdd.Enabled = True

        Me.btnPosting.Visible = True
        Me.btnPosting.Enabled = True

        Me.dgvTBForex.Rows.Clear()
        Me.dgvTBForexImported.Rows.Clear()
        Me.tabTBRawData.SelectTab("TabTB")

    End Sub


    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click


        With pclsTrxTBRawDataEntry
            ' Save chain shared by all save paths: user security, then header and forex
            ' validation, then the user confirmations in pf_SaveDialog. Only then is the record
            ' saved. Any false step stops the chain with the form unchanged.
            If .gf_ValidateUserSecurities(True, "TBRawDataEntry") = True Then
                If .gf_Validate(Me.ErrorProvider, sFinCode, Me.cboPeriod, Me.dgvTBForex, Me.tabTBRawData) = True Then
                    If pf_SaveDialog() = False Then
                        Exit Sub
                    End If
                    ' The form closes only after a successful save, and is marked clean first so
                    ' that closing does not prompt again.
                    If .gf_SaveRecord(sFinCode, Me.cboEntity, Me.cboPeriod, Me.cboVersion, Me.Name, Me.blnMissingCOAMap, Me.blnAddCOAMap, blnEquityMov, Me.dgvTB, Me.dgvMapping, Me.dgvTBForexImported, Me.dgvTBForex, Me.txtRemarks) = True Then
                        mblnDirty = clsData.Modified.No

                        Me.Close()
                    End If

                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' Returns False when the user answers No to any warning, or when an exception occurs.
    ''' Otherwise it returns True, even if a check failed but the user chose to go on.
    ''' </summary>
    Private Function pf_SaveDialog() As Boolean
        Dim oDialog As DialogResult
        Dim blnMissingCOA As Boolean
        Dim blnValidateEquity As Boolean

        Try
            ' Set first, so that falling through every check without an early exit returns True.
            pf_SaveDialog = True
            With pclsTrxTBRawDataEntry

                ' The mapping check produces up to two different prompts. A failed check asks
                ' about missing account mappings. A passed check asks a different question, but
                ' only when the mapping grid has rows.
                blnMissingCOA = pclsCommonCode.gf_Validate(ErrorProvider, sFinCode, Me.dgvMapping, Me.cboEntity, tabTBRawData, "TabMissMapping", True, False, Nothing)

                If blnMissingCOA = False Then
                    oDialog = gclsError.gf_ErrorHandler("TBRawDataMissCOA", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, False)
                    If oDialog = Windows.Forms.DialogResult.No Then
                        pf_SaveDialog = False
                        Exit Function
                    End If
                End If

                If blnMissingCOA = True Then
                    If Me.dgvMapping.Rows.Count > 0 Then
                        oDialog = gclsError.gf_ErrorHandler("TBRawDataMissCOANoAdd", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, False)
                        If oDialog = Windows.Forms.DialogResult.No Then
                            pf_SaveDialog = False
                            Exit Function
                        End If
                    End If
                End If


                ' The equity movement check is made separately, using the closing rate and record
                ' type, and a failure asks the user whether to save anyway.
                blnValidateEquity = .gf_Validate(Me.ErrorProvider, Me.cboPeriod, Me.cboEntity, Me.dgvTBForex, Me.tabTBRawData, sFinCode, Me.numAddCloRate, sTBType)

                If blnValidateEquity = False Then
                    oDialog = gclsError.gf_ErrorHandler("TBRawDataEquityMov", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, False)
                    If oDialog = Windows.Forms.DialogResult.No Then
                        pf_SaveDialog = False
                        Exit Function
                    End If

                End If

            End With
        Catch ex As Exception
            ' An exception blocks the save without any message being shown.
            Return False
        End Try
    End Function
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        Try
            With pclsTrxTBRawDataEntry
                If .gf_ValidateUserSecurities(True, "TBRawDataEntry") = True Then
                    If .gf_Validate(Me.ErrorProvider, sFinCode, Me.cboPeriod, Me.dgvTBForex, Me.tabTBRawData) = True Then
                        If pf_SaveDialog() = False Then
                            Exit Sub
                        End If

                        If .gf_SaveRecord(sFinCode, Me.cboEntity, Me.cboPeriod, Me.cboVersion, Me.Name, Me.blnMissingCOAMap, Me.blnAddCOAMap, blnEquityMov, Me.dgvTB, Me.dgvMapping, Me.dgvTBForexImported, Me.dgvTBForex, Me.txtRemarks) = True Then
                            ''clear form and retrieve back all data for client not refresh the screen
                            bIsLoadForm = True
                            ' After a successful save the form is reset exactly as by the summary
                            ' grid's add label, but it then returns to the summary tab.
                            .gf_ClearForm(Me)
                            iDeleteDirty = 0


                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, cboVersion, sTBType)
                            .gf_IntializeEffectiveForm(Me.txtEffectiveYear, Me.cboEffectivePeriod, Me.lblEffectivePeriod)
                            .gf_Initializeform(Me.dgvTB, Me.dgvMapping, Me.dgvTBForex, Me.dgvTBForexImported)
                            ClearForm()
                            bIsLoadForm = False


                            Me.cboEntity.Focus()
                            mblnDirty = clsData.Modified.No
                            Me.tabInfomation.SelectTab("tabpSummary")
                            mblnDirty = clsData.Modified.No
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try
       
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Marking the click stops the details-tab Leave handler from asking a second time while
        ' the close prompt is open.
        Me.iClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        ' Yes saves and closes through the save-and-close path. No discards the changes by marking
        ' the form clean. Any other answer leaves the dirty state as it was.
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = clsData.Modified.No
        End If
        Me.iClickTime = 0

    End Sub
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        'if navigate "Yes" mean dirty record is save, then navigate up
        'else cancel is press on save, so don't navigate
        With pclsTrxTBRawDataEntry
            ' On Yes, the record is saved through the shared chain, the form is reset, and then it
            ' moves up. Any other answer moves up without saving. If a save step fails the move
            ' does not happen.
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True, "TBRawDataEntry") = True Then
                    If .gf_Validate(Me.ErrorProvider, sFinCode, Me.cboPeriod, Me.dgvTBForex, Me.tabTBRawData) = True Then
                        If pf_SaveDialog() = False Then
                            Exit Sub
                        End If
                        If .gf_SaveRecord(sFinCode, Me.cboEntity, Me.cboPeriod, Me.cboVersion, Me.Name, Me.blnMissingCOAMap, Me.blnAddCOAMap, blnEquityMov, Me.dgvTB, Me.dgvMapping, Me.dgvTBForexImported, Me.dgvTBForex, Me.txtRemarks) = True Then
                            ''clear form and retrieve back all data for client not refresh the screen
                            bIsLoadForm = True
                            .gf_ClearForm(Me)

                            bIsLoadForm = True
                            .gf_IntializeForm(Me.dgvSummary, Me.cboEntity, Me.lblPeriod, Me.cboPeriod, Me.cboVersion, sTBType)
                            .gf_IntializeEffectiveForm(Me.txtEffectiveYear, Me.cboEffectivePeriod, Me.lblEffectivePeriod)
                            .gf_Initializeform(Me.dgvTB, Me.dgvMapping, Me.dgvTBForex, Me.dgvTBForexImported)
                            ClearForm()
                            bIsLoadForm = False

                            Me.cboEntity.Focus()
                            ' NavigateUp reads the target code from the summary grid using
                            ' iCurRow, which the reset above does not change.
                            NavigateUp()

                        End If
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub
    ''' <summary>
    ''' handle the tool bar of down navigation
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsTrxTBRawDataEntry
            ' Same flow as moving up, ending with NavigateDown.
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True, "TBRawDataEntry") = True Then
                    If .gf_Validate(Me.ErrorProvider, sFinCode, Me.cboPeriod, Me.dgvTBForex, Me.tabTBRawData) = True Then
                        If pf_SaveDialog() = False Then
                            Exit Sub
                        End If
                        If .gf_SaveRecord(sFinCode, Me.cboEntity, Me.cboPeriod, Me.cboVersion, Me.Name, Me.blnMissingCOAMap, Me.blnAddCOAMap, blnEquityMov, Me.dgvTB, Me.dgvMapping, Me.dgvTBForexImported, Me.dgvTBForex, Me.txtRemarks) = True Then
                            ''clear form and retrieve back all data for client not refresh the screen
                            bIsLoadForm = True
                            .gf_ClearForm(Me)

                            bIsLoadForm = True
                            .gf_IntializeForm(Me.dgvSummary, Me.cboEntity, Me.lblPeriod, Me.cboPeriod, Me.cboVersion, sTBType)
                            .gf_IntializeEffectiveForm(Me.txtEffectiveYear, Me.cboEffectivePeriod, Me.lblEffectivePeriod)
                            .gf_Initializeform(Me.dgvTB, Me.dgvMapping, Me.dgvTBForex, Me.dgvTBForexImported)
                            ClearForm()
                            bIsLoadForm = False

                            Me.cboEntity.Focus()
                            NavigateDown()
                        End If
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With

    End Sub
    Private Sub NavigateUp()
        Try
            ' Guard for the first row. The index moves down by one even when retrieval fails, in
            ' which case the summary tab is shown; for example, with iCurRow 3, row 2 is loaded
            ' and iCurRow becomes 2.
            If Me.iCurRow > 0 Then
                sFinCode = CStr(Me.dgvSummary.dgvData.Rows(Me.iCurRow - 1).Cells("Fin_TBRawData_Import_Code").Value)
                bIsLoadForm = True
                blnUpDownRetrieveResult = RetrieveFormData()
                If blnUpDownRetrieveResult = True Then
                    Me.tabInfomation.SelectTab("tabpDetails")
                Else
                    Me.tabInfomation.SelectTab("tabpSummary")

                End If
                bIsLoadForm = False
                iDeleteDirty = 1


                mblnDirty = clsData.Modified.No
                Me.iCurRow -= 1
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()


        Try
            ' Guard for the last row: with 5 summary rows and iCurRow 4, nothing happens.
            ' Otherwise row iCurRow + 1 is loaded and the index moves up by one.
            If Me.iCurRow < Me.dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = CStr(Me.dgvSummary.dgvData.Rows(Me.iCurRow + 1).Cells("Fin_TBRawData_Import_Code").Value)
                bIsLoadForm = True
                blnUpDownRetrieveResult = RetrieveFormData()
                If blnUpDownRetrieveResult = True Then
                    Me.tabInfomation.SelectTab("tabpDetails")
                Else
                    Me.tabInfomation.SelectTab("tabpSummary")
                End If
                bIsLoadForm = False

                iDeleteDirty = 1

                Me.iCurRow += 1
                mblnDirty = clsData.Modified.No
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Clicking the first tab resets the form to a blank record with errors cleared. Clicking
        ' any other tab shows a message that new records are not allowed and sends the user back
        ' to the summary tab.
        If Me.tabInfomation.SelectedIndex = 0 Then
            With pclsTrxTBRawDataEntry
                bIsLoadForm = True
                .gf_ClearForm(Me)

                .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, cboVersion, sTBType)
                .gf_IntializeEffectiveForm(Me.txtEffectiveYear, Me.cboEffectivePeriod, Me.lblEffectivePeriod)
                .gf_Initializeform(Me.dgvTB, Me.dgvMapping, Me.dgvTBForex, Me.dgvTBForexImported)
                ClearForm()
                bIsLoadForm = False

            End With


            ErrorProvider.Clear()
            mblnDirty = clsData.Modified.No
            iDeleteDirty = 0
        Else
            Me.cboEntity.Focus()

            Me.tabTBRawData.SelectTab("TabTB")
            mblnDirty = clsData.Modified.No
            Call gclsError.gf_ErrorHandler("NoAllowedCreateNewRecord", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            Me.tabInfomation.SelectTab("tabpSummary")
        End If

    End Sub


    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave

        ErrorProvider.Clear()

        ' Leaving during the close-button handler skips the prompt, since that handler has already
        ' asked.
        If Me.iClickTime = 1 Then ' from close btn
            Exit Sub
        End If
        ' Acts only when focus is on the tab strip itself, that is when the user has clicked
        ' another tab. Yes saves through the save-and-new path; otherwise the changes are dropped
        ' and the form goes back to new mode.
        If Me.tabInfomation.Focused = True Then
            With pclsTrxTBRawDataEntry
                If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    'true mean go to the new mode, so clear it
                    bIsLoadForm = True
                    .gf_ClearForm(Me)

                    bIsLoadForm = True
                    .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, cboVersion, sTBType)
                    .gf_IntializeEffectiveForm(Me.txtEffectiveYear, Me.cboEffectivePeriod, Me.lblEffectivePeriod)
                    .gf_Initializeform(Me.dgvTB, Me.dgvMapping, Me.dgvTBForex, Me.dgvTBForexImported)
                    ClearForm()
                    bIsLoadForm = False
                    mblnDirty = clsData.Modified.No
                    iDeleteDirty = 0


                End If
            End With
        End If

    End Sub
    ''' <summary>
    ''' Loads the record named by sFinCode into every header control and grid. The callers raise
    ''' bIsLoadForm around this call so the fill does not count as an edit.
    ''' </summary>
    Private Function RetrieveFormData() As Boolean
        Try
            With pclsTrxTBRawDataEntry
                RetrieveFormData = True
                If .gf_RetrieveRecord(sFinCode, Me.cboEntity, Me.lblPeriod, Me.cboPeriod, Me.cboVersion, blnMissingCOAMap, blnAddCOAMap, blnEquityMov, Me.txtEffectiveYear, Me.cboEffectivePeriod, Me.lblEffectivePeriod, Me.numAddCloCode, Me.numAddCloDesc, Me.numAddCloRate, Me.numAddAvrCode, Me.numAddAvrDesc, Me.numAddAvrRate, Me.dgvTB, Me.dgvMapping, Me.btnMapAdd, Me.dgvTBForexImported, Me.btnPosting, Me.dgvTBForex, Me.txtRemarks) = True Then

                    ' Totals are computed only after the TB grid has been filled, and are written
                    ' to the debit, credit and net boxes.
                    .gs_Compute_TBTotal(Me.dgvTB, Me.txtTBDebit, Me.txtTBCredit, Me.txtTBNet)
                    Me.tabTBRawData.SelectTab("TabTB")

                Else
                    RetrieveFormData = False
                End If
            End With
        Catch ex As Exception
            ' Any exception is swallowed and reported as a failed retrieval, and the callers then
            ' switch to the summary tab.
            RetrieveFormData = False
        End Try
    End Function

    Private Sub btnPosting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPosting.Click
        ' Posting fills the forex grids using the closing rate, entity main code and period code,
        ' with events muted. Afterwards the record is marked dirty, because the posted rows still
        ' have to be saved.
        If Not bIsLoadForm Then
            ErrorProvider.Clear()
            bIsLoadForm = True
            With Me.pclsWProcessOBTB
                .gs_PostEquityMovement(Me.dgvTBForexImported, Me.dgvTBForex, Me.numAddCloRate, "TB", Me.cboEntity.Text("Fin_Entity_Main_Code"), Me.cboPeriod.Text("Fin_Period_Code"))

                mblnDirty = clsData.Modified.Yes
            End With
            bIsLoadForm = False
        End If

    End Sub

    Private Sub btnMapAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMapAdd.Click
        If Not bIsLoadForm Then

            With pclsTrxTBRawDataEntry
                ' Two batch-process security checks must both pass. The second one returns early
                ' before any flag or error state has changed.
                If .gf_ValidateBatchProcessUserSecurities("TBRawDataEntry") = True Then
                    If pclsTrx_BatchImportMapping.gf_ValidateBatchProcessUserSecurities = False Then
                        Exit Sub
                    End If
                    ErrorProvider.Clear()
                    bIsLoadForm = True

                    ' The mapping rows are saved only if they pass the mapping check and the
                    ' effective period and year pass their own check. After a successful save the
                    ' detail grids are refreshed from the stored data.
                    If Me.dgvMapping.Rows.Count > 0 Then
                        If pclsCommonCode.gf_Validate(ErrorProvider, sFinCode, Me.dgvMapping, Me.cboEntity, tabTBRawData, "TabMissMapping", True, False, Nothing) = True Then

                            If .gf_ValidateEffectiveCOA(Me.ErrorProvider, Me.cboEffectivePeriod, Me.cboEntity, Me.txtEffectiveYear) = True Then
                                If .gf_SaveRecord(sFinCode, Me.dgvMapping, Me.cboEntity, Me.Text, Me.cboEffectivePeriod, Me.txtEffectiveYear) = True Then
                                    btnRefreshClickDetail()

                                End If
                            End If
                        End If
                    End If

                    bIsLoadForm = False
                End If
            End With
        End If

    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click

        If Not bIsLoadForm Then

            With pclsTrxTBRawDataEntry

                If .gf_ValidateBatchProcessUserSecurities("TBRawDataEntry") = True Then
                    ' The refresh runs only when gf_ValidateRefresh accepts the mapping grid, with
                    ' events muted while the grids reload.
                    If .gf_ValidateRefresh(Me.dgvMapping) = True Then
                        ErrorProvider.Clear()
                        bIsLoadForm = True

                        btnRefreshClickDetail()


                        bIsLoadForm = False
                    End If
                End If
            End With
        End If

    End Sub
    Private Sub btnRefreshClickDetail()
        With pclsTrxTBRawDataEntry
            ' Passes the current record code, flags, grids, buttons and remarks to one refresh
            ' call, with the remarks text turned from null to a string first.
            .gf_Refresh(sFinCode, cboEntity, Me.blnMissingCOAMap, Me.dgvMapping, Me.cboPeriod, Me.btnMapAdd, Me.dgvTBForexImported, Me.blnEquityMov, Me.dgvTB, Me.blnAddCOAMap, Me.btnPosting, Me.sTBType, clsExtended.IsDBStrNull(Me.txtRemarks.Text))
        End With
    End Sub
End Class
