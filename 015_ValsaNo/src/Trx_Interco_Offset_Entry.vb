' A Windows Forms entry screen for intercompany offset records. The user picks an entity, a period
' and, when the entity's RefEntity value is not "No", an immediate holding, then fills a grid of
' account lines whose Rate and LocalAmt are worked out on the form. Changes in the lookups go
' through objLookUpCommon, which fills the average and closing currency number boxes.
' dgvOffset_CellEndEdit and btnRate_ClickDetail read those boxes to choose each row's rate and set
' LocalAmt to Amount times Rate. Loading, validation, saving and deleting go through
' pclsTrxIntercoOffsetEntry, while this class keeps the shared state: record key, summary row,
' dirty flags and load guard. Most resets repeat the same order: gf_ClearForm, bIsLoadForm = True,
' gf_IntializeForm, ClearForm, bIsLoadForm = False, and mblnDirty = None last.
Imports FMergeBusiness
Imports DrateTix
Imports RalviRel
Public Class Trx_Interco_Offset_Entry
    Inherits DrateTix.bsForm
    ''' <summary>
    ''' Helper object that every initialise, validate, save, delete, retrieve and rate lookup on
    ''' this form goes through; the form passes it its controls instead of the values in them.
    ''' </summary>
    Dim pclsTrxIntercoOffsetEntry As New clsTrxIntercoOffsetEntry
    ''' <summary>
    ''' Set to 1 only while the Close toolbar handler runs, so tabpDetails_Leave does not show a
    ''' second save prompt when focus moves during closing; the handler itself and FormClosed set it
    ''' back to 0.
    ''' </summary>
    Dim iClickTime As Integer
    ''' <summary>
    ''' Key read from the Fin_Interco_Offset_Code cell of the summary grid; it is passed to
    ''' retrieve, validate, save and delete, and ClearForm empties it on every reset.
    ''' </summary>
    Dim sFinCode As String
    ''' <summary>
    ''' Raised to Dirty by every lookup change and every grid value change. gf_CloseForm and
    ''' gf_NavigateRecord receive it to decide whether to prompt, so each reset or load sets it back
    ''' to None as its final step.
    ''' </summary>
    Dim mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' Becomes 1 after a record is loaded from the summary (double-click or up/down) and 0 after
    ''' add, save-and-new, delete or a reset; gf_DeleteTrans receives it.
    ''' </summary>
    Dim iDeleteDirty As Integer
    ''' <summary>
    ''' Index in dgvSummary.dgvData of the record on show; NavigateUp and NavigateDown move from it
    ''' by one row.
    ''' </summary>
    Dim iCurRow As Integer
    ''' <summary>
    ''' True while the form fills controls itself, so CellValueChanged does not raise bCellIsChange
    ''' for programmatic values; it starts True so changes made during Load are ignored until Load
    ''' turns it off.
    ''' </summary>
    Dim bIsLoadForm As Boolean = True
    Dim ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Raised by CellValueChanged for user edits to the tracked columns; CellEndEdit then fetches
    ''' the account description once and lowers it again, so repeated end-edit or leave events do
    ''' not repeat the lookup.
    ''' </summary>
    Dim bCellIsChange As Boolean = False

    Private Sub Trx_Interco_Offset_Entry_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Resets the close-button guard so a later tab leave prompts normally.
        iClickTime = 0
    End Sub

    Private Sub Trx_Interco_Offset_Entry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The lookups and grids are set up first; ClearForm then overrides the rate boxes and
            ' hides the holding lookup that setup may have shown.
            pclsTrxIntercoOffsetEntry.gf_IntializeForm(dgvSummary, dgvOffset, cboEntity, lblPeriod, cboPeriod, cboImmediateHolding)
            ClearForm()
            mblnDirty = clsData.Modified.None
            ' The offset grid stays disabled until a lookup has text and objLookUpCommon enables
            ' it.
            dgvOffset.Enabled = False
            bIsLoadForm = False
            ' The view permission check runs after setup, so a user without it briefly gets a
            ' built form that closes at once; any exception here is swallowed and the form stays
            ' open.
            If Not clsData.gf_ValidateAllowViewForm("InterCoTrans", clsData.UserGroupId, False) Then
                Me.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

#Region "Cboperiod"
    ''' <summary>
    ''' The period lookup's columns depend on pgTransactionYearType: "Year" shows FiscalYear,
    ''' "Quarter" shows Fin_Quater_Code, and any other value is treated as period-based and shows
    ''' FiscalPeriod.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsTrxIntercoOffsetEntry.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxIntercoOffsetEntry.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub
    ''' <summary>
    ''' A period change reruns the shared lookup logic, so the average and closing rates are fetched
    ''' again for the new period.
    ''' </summary>
    Private Sub cboPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        objLookUpCommon(cboPeriod)
    End Sub
#End Region
#Region "Cboentity"
    ''' <summary>
    ''' Hides the two code columns so the user picks by description and can see each entity's
    ''' RefEntity value.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("FinCode").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Entity"
            .Columns("Description").Width = 180
            .Columns("RefEntity").HeaderText = "Reference Entity"
            .Columns("RefEntity").Width = 50
        End With
    End Sub

    ''' <summary>
    ''' After the shared logic, the holding lookup is shown only when the chosen entity's RefEntity
    ''' is not "No"; for example "No" hides it and any other value shows it, and an empty entity
    ''' hides it too.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        objLookUpCommon(cboEntity)
        If cboEntity.Text.Trim <> "" Then
            If cboEntity.Text("RefEntity") = "No" Then
                lblImmediateHolding.Visible = False
                cboImmediateHolding.Visible = False
            Else
                lblImmediateHolding.Visible = True
                cboImmediateHolding.Visible = True
            End If
        Else
            lblImmediateHolding.Visible = False
            cboImmediateHolding.Visible = False
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Shared by all three lookups. Empty text on the lookup that fired disables the grid;
    ''' otherwise the grid is passed to gf_Initializeform and enabled, either at once for RefEntity
    ''' "No" or only when a holding is chosen. The currency boxes are then filled from the entity,
    ''' and the form is marked dirty in every case, including when the text was cleared.
    ''' </summary>
    Private Sub objLookUpCommon(ByVal sender As Object)
        'Retrieve the data from database
        Dim cboLook As FMerge_LookUp = sender
        If cboLook.Text.Trim = "" Then
            dgvOffset.Enabled = False
        Else
            ' This runs on every non-empty change of any of the three lookups, not only the
            ' entity.
            pclsTrxIntercoOffsetEntry.gf_Initializeform(dgvOffset)
            ' Read once; it decides both whether the grid is enabled and which currency retrieval
            ' is used below.
            Dim entityValue As String = cboEntity.Text("RefEntity")
            If entityValue = "No" Then
                dgvOffset.Enabled = True
            Else
                ' With a reference entity and no holding, the grid's Enabled state is left as it
                ' was, which after a reset is disabled.
                If cboImmediateHolding.Text.Trim <> "" Then
                    dgvOffset.Enabled = True
                End If
            End If
            If cboEntity.Text.Trim <> "" Then
                If entityValue = "No" Then
                    'Retrieve Currency for average
                    clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
                    'Retrieve Currency for Closing
                    clsExtended.gf_RetrieveCurrency(cboEntity, numClosingRate, numClosingCode, numClosingDesc, cboPeriod, "Closing")
                    ' Non-reference entities get a locked, beige EntityCurrency column; beige
                    ' marks cells the form fills itself throughout this grid.
                    dgvOffset.Columns("EntityCurrency").ReadOnly = True
                    dgvOffset.Columns("EntityCurrency").DefaultCellStyle.BackColor = Drawing.Color.Beige
                Else
                    'Retrieve the average currency for reference entities
                    clsExtended.gf_RetrieveRefEntityCurrency(cboEntity, "Fin_Entity_Main_Code", numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
                    'Retrieve the Closing currency for reference entities
                    clsExtended.gf_RetrieveRefEntityCurrency(cboEntity, "Fin_Entity_Main_Code", numClosingRate, numClosingCode, numClosingDesc, cboPeriod, "Closing")
                End If
            End If
        End If

        ' Set even when the lookup was just cleared, so clearing a field still counts as an
        ' unsaved change.
        mblnDirty = clsData.Modified.Dirty
    End Sub

#Region "cboImmediateHolding"
    ''' <summary>
    ''' Hides the code columns of the holding lookup and labels the description as the subsidiary.
    ''' </summary>
    Private Sub cboImmediateHolding_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboImmediateHolding.DataCompleteBinding
        With cboImmediateHolding.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Only reruns the shared logic once both period and entity are chosen, because the rates it
    ''' loads depend on both.
    ''' </summary>
    Private Sub cboImmediateHolding_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboImmediateHolding.TextChanged
        If (cboPeriod.Text.Trim <> "") And (cboEntity.Text.Trim <> "") Then
            objLookUpCommon(cboImmediateHolding)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Each new row gets an editable Rate only when ManualRate is true, and a read-only beige
    ''' LocalAmt because that value is always computed. Returning early when the grid has just one
    ''' column keeps the named-cell lookups below from running before the full column set exists.
    ''' </summary>
    Private Sub dgvOffset_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvOffset.RowsAdded
        Try
            With dgvOffset
                If .ColumnCount = 1 Then
                    Exit Sub
                End If
                Try
                    ' If ManualRate cannot be compared (for example an empty or missing value on a
                    ' fresh row), the Catch below treats the row as not manual and locks Rate.
                    If .Rows(e.RowIndex).Cells("ManualRate").Value = False Then
                        .Rows(e.RowIndex).Cells("Rate").ReadOnly = True
                        .Rows(e.RowIndex).Cells("Rate").Style.BackColor = Color.Beige
                    Else
                        .Rows(e.RowIndex).Cells("Rate").ReadOnly = False
                        .Rows(e.RowIndex).Cells("Rate").Style.BackColor = Color.White
                    End If
                Catch ex As Exception
                    .Rows(e.RowIndex).Cells("Rate").ReadOnly = True
                    .Rows(e.RowIndex).Cells("Rate").Style.BackColor = Color.Beige
                End Try

                .Rows(e.RowIndex).Cells("LocalAmt").ReadOnly = True
                .Rows(e.RowIndex).Cells("LocalAmt").Style.BackColor = Color.Beige
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Before any cell enters edit mode, gf_DatagridLookupColumn is given the selected column and
    ''' the entity and holding lookups; with no selected cell the edit is cancelled.
    ''' </summary>
    Private Sub dgvOffset_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvOffset.CellBeginEdit
        Try
            With dgvOffset
                If .SelectedCells.Count > 0 Then
                    pclsTrxIntercoOffsetEntry.gf_DatagridLookupColumn(dgvOffset, dgvOffset.SelectedCells(0).ColumnIndex, cboEntity, cboImmediateHolding)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Central row recalculation, also run from CellLeave. In order it reformats column 3, fetches
    ''' the account description when flagged, reads the account type and BSPL value, defaults
    ''' EntityCurrency, chooses the Rate unless ManualRate is set, and finally sets LocalAmt to
    ''' Amount times Rate. Every step works on e.RowIndex, and any exception ends the method without
    ''' a message.
    ''' </summary>
    Private Sub dgvOffset_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOffset.CellEndEdit
        Try
            With dgvOffset
                If .SelectedCells.Count > 0 Then
                    .SelectedCells(0).ErrorText = ""
                    If e.RowIndex > -1 Then
                        ' Column 3 is rewritten with the "N0" format, which rounds to a whole
                        ' number with group separators; for example 1234.56 becomes "1,235" in an
                        ' English culture.
                        If e.ColumnIndex = 3 Then
                            .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToString("N0")
                        End If
                    End If

                    'Chart of Acount Type
                    Dim pstrAccType As String = ""
                    Dim pstrBSPL As String = ""
                    ' Description lookup happens only when AccCode or AccDesc ended editing and a
                    ' real change was flagged; leaving the cell again without a change skips it.
                    If e.ColumnIndex = .Columns("AccCode").Index Or e.ColumnIndex = .Columns("AccDesc").Index Then
                        If bCellIsChange = True Then
                            'Get The Discription
                            pclsTrxIntercoOffsetEntry.gf_GetChartOfAccDesc(dgvOffset, e.ColumnIndex)
                            bCellIsChange = False
                        End If
                    End If
                    ' The rate choice below reads pstrAccType and pstrBSPL after this call for the
                    ' current row.
                    pclsTrxIntercoOffsetEntry.gf_GetChartOfAccType(dgvOffset, e.RowIndex, pstrAccType, pstrBSPL)
                    'Main Code
                    If cboImmediateHolding.Visible = False Then
                        ' The holding lookup is hidden for non-reference entities. Once an account
                        ' code is set and the row has no currency tag yet, the row gets tag "1"
                        ' and the closing currency description, and this happens only the first
                        ' time.
                        If FMergeBusiness.clsExtended.IsDBStrNull(.Item(.Columns("AccCode").Index, e.RowIndex).Tag) <> "" Then
                            'Added the Account currency if entered the account code
                            If FMergeBusiness.clsExtended.IsDBStrNull(.Item(.Columns("EntityCurrency").Index, e.RowIndex).Tag) = "" Then
                                .Item(.Columns("EntityCurrency").Index, e.RowIndex).Tag = "1"
                                .Item(.Columns("EntityCurrency").Index, e.RowIndex).Value = numClosingDesc.Text
                            End If
                        End If
                    End If
                    'End of main code
                    Try
                        ' Non-manual rows get a derived rate. For RefEntity "No": "BS" with BSPL
                        ' "51" uses the equity rate when nonzero, otherwise the closing rate;
                        ' other "BS" rows use the closing rate; any other type uses the average
                        ' rate. Manual rows are unlocked and keep the typed value.
                        If .Item(.Columns("ManualRate").Index, e.RowIndex).Value = False Then
                            If FMergeBusiness.clsExtended.IsDBStrNull(.Item(.Columns("AccCode").Index, e.RowIndex).Tag) <> "" Then
                                If cboEntity.Text("RefEntity") = "No" Then
                                    If pstrAccType = "BS" Then
                                        'Check if play equity
                                        If pstrBSPL = "51" Then
                                            Dim dBEquity As Double
                                            dBEquity = 0
                                            ' The equity rate is looked up by period code, account
                                            ' code from the AccCode tag, and the entity main code;
                                            ' a result of 0 falls back to the closing rate.
                                            dBEquity = pclsTrxIntercoOffsetEntry.gf_RetrieveEquityRate(cboPeriod.Text("Fin_Period_Code"), FMergeBusiness.clsExtended.IsDBStrNull(.Item(.Columns("AccCode").Index, e.RowIndex).Tag), cboEntity.Text("Fin_Entity_Main_Code"))
                                            If dBEquity <> 0 Then
                                                .Item(.Columns("Rate").Index, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(dBEquity)
                                            Else
                                                .Item(.Columns("Rate").Index, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numClosingRate.Text))
                                            End If
                                        Else
                                            .Item(.Columns("Rate").Index, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numClosingRate.Text))
                                        End If
                                    Else
                                        .Item(.Columns("Rate").Index, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                                    End If
                                Else
                                    ' For reference entities the row's EntityCurrency tag decides:
                                    ' "1" uses this entity's closing or average rate, another
                                    ' non-empty tag uses the holding's rate, and an empty tag
                                    ' gives 0.
                                    Dim pstrCode As String = FMergeBusiness.clsExtended.IsDBStrNull(.Item(.Columns("EntityCurrency").Index, e.RowIndex).Tag)
                                    If pstrCode <> "" Then
                                        If pstrCode = "1" Then 'only enabled if currency = 1 (if currency not equal to local currency)
                                            If pstrAccType = "BS" Then
                                                .Item(.Columns("Rate").Index, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numClosingRate.Text))
                                            Else
                                                .Item(.Columns("Rate").Index, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                                            End If
                                        Else
                                            'Check if immeidate holding is entered
                                            If cboImmediateHolding.Text.Trim <> "" Then
                                                'Get the currency rate for the refernce entity
                                                Dim pstrRefCurrencyValue As String = cboImmediateHolding.Text("Fin_Entity_Main_Code")
                                                ' A throwaway number box receives the holding's rate
                                                ' from gf_RetrieveCurrency, with the account type as
                                                ' the rate kind; its Text is read and the box
                                                ' disposed straight away.
                                                Dim pnumRefRate As New FMerge_NumberBox
                                                clsExtended.gf_RetrieveCurrency(pstrRefCurrencyValue, pnumRefRate, cboPeriod, pstrAccType)
                                                .Item(.Columns("Rate").Index, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(pnumRefRate.Text))
                                                pnumRefRate.Dispose()
                                                ' The equity rate replaces the holding rate only
                                                ' when it is nonzero; a zero keeps the rate just
                                                ' set.
                                                If pstrBSPL = "51" Then
                                                    Dim dBEquity As Double
                                                    dBEquity = 0
                                                    dBEquity = pclsTrxIntercoOffsetEntry.gf_RetrieveEquityRate(cboPeriod.Text("Fin_Period_Code"), FMergeBusiness.clsExtended.IsDBStrNull(.Item(.Columns("AccCode").Index, e.RowIndex).Tag), pstrRefCurrencyValue)
                                                    If dBEquity <> 0 Then
                                                        .Item(.Columns("Rate").Index, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(dBEquity)
                                                    End If
                                                End If
                                                'End of get the retained equity
                                            Else
                                                ' Without a holding there is no rate source, so Rate
                                                ' is 0 and LocalAmt below becomes 0.
                                                .Item(.Columns("Rate").Index, e.RowIndex).Value = 0
                                            End If
                                        End If
                                    Else
                                        .Item(.Columns("Rate").Index, e.RowIndex).Value = 0
                                    End If
                                End If
                            End If
                            ' Locking applies to every non-manual row, even when no account code
                            ' is set and the rate was left untouched.
                            .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.Beige
                            .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = True
                        Else
                            .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.White
                            .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = False
                        End If
                    Catch ex As Exception
                        ' If reading ManualRate failed, the row falls back to the closing rate for
                        ' "BS" and the average rate otherwise, whatever the entity kind, and Rate
                        ' is locked.
                        If FMergeBusiness.clsExtended.IsDBStrNull(.Item(.Columns("AccCode").Index, e.RowIndex).Tag) <> "" Then
                            If pstrAccType = "BS" Then
                                .Item(.Columns("Rate").Index, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numClosingRate.Text))
                            Else
                                .Item(.Columns("Rate").Index, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                            End If
                        End If
                        .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = True
                    End Try

                    ' A Rate the user typed is normalised through the same number formatting the
                    ' derived rates use.
                    If e.ColumnIndex = .Columns("Rate").Index Then
                        .Item(.Columns("Rate").Index, e.RowIndex).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(.Item(.Columns("Rate").Index, e.RowIndex).Value))
                    End If
                    ' LocalAmt is recomputed on every end edit or cell leave, so it always follows
                    ' the latest Amount and Rate; for example Amount 1000 at Rate 1.25 gives 1250,
                    ' formatted by FormatNumber.
                    .Item(.Columns("LocalAmt").Index, e.RowIndex).Value = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(.Item(.Columns("Amount").Index, e.RowIndex).Value) * FMergeBusiness.clsExtended.IsDBNumberNull(.Item(.Columns("Rate").Index, e.RowIndex).Value), False)
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Leaving any cell, edited or not, reruns the full row recalculation for that cell's row.
    ''' </summary>
    Private Sub dgvOffset_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOffset.CellLeave
        dgvOffset_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Marks the form dirty on every value change, including ones made while loading, which is why
    ''' loads clear mblnDirty afterwards. bCellIsChange is raised only outside loads, for the
    ''' tracked columns, and only when the selected cell's value is not empty.
    ''' </summary>
    Private Sub dgvOffset_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOffset.CellValueChanged
        Try
            mblnDirty = clsData.Modified.Dirty
            With dgvOffset
                If bIsLoadForm = False Then
                    If (e.ColumnIndex = .Columns("Entity").Index) Or (e.ColumnIndex = .Columns("AccCode").Index) Or (e.ColumnIndex = .Columns("AccDesc").Index) Or (e.ColumnIndex = .Columns("Amount").Index) Or (e.ColumnIndex = .Columns("EntityCurrency").Index) Or (e.ColumnIndex = .Columns("Rate").Index) Then
                        If .SelectedCells(0).Value <> "" Then
                            bCellIsChange = True
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' New record: reset with bIsLoadForm raised around initialisation, then focus the entity and
    ''' show the details tab. mblnDirty is cleared after the reset because the lookup and grid
    ''' events fired during it set Dirty.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        pclsTrxIntercoOffsetEntry.gf_ClearForm(Me)
        bIsLoadForm = True
        pclsTrxIntercoOffsetEntry.gf_IntializeForm(dgvSummary, dgvOffset, cboEntity, lblPeriod, cboPeriod, cboImmediateHolding)
        ClearForm()
        bIsLoadForm = False
        cboEntity.Focus()
        mblnDirty = clsData.Modified.None
        tabInfomation.SelectTab("tabpDetails")
    End Sub

    ''' <summary>
    ''' Loads the double-clicked summary row. Its index becomes the base for up/down navigation,
    ''' delete is enabled through iDeleteDirty = 1, and the dirty flag is cleared last so the load
    ''' itself is not seen as an edit.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount < 1 Then
            Exit Sub
        End If
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_Interco_Offset_Code").Value
        bIsLoadForm = True
        RetrieveFormData()
        bIsLoadForm = False
        tabInfomation.SelectTab("tabpDetails")
        cboEntity.Focus()
        iDeleteDirty = 1
        mblnDirty = clsData.Modified.None
    End Sub

    ''' <summary>
    ''' Resets the state gf_ClearForm does not cover: the record key, grid access, the average and
    ''' closing code, description and rate boxes (rates to "0"), and the holding lookup's
    ''' visibility.
    ''' </summary>
    Private Sub ClearForm()
        sFinCode = ""
        dgvOffset.Enabled = False
        numAddAvrCode.Text = ""
        numAddAvrDesc.Text = ""
        numAddAvrRate.Text = "0"
        numClosingCode.Text = ""
        numClosingDesc.Text = ""
        numClosingRate.Text = "0"
        lblImmediateHolding.Visible = False
        cboImmediateHolding.Visible = False
    End Sub

    ''' <summary>
    ''' Delete runs only when permission, the confirmation from gf_DeleteTrans, record validation
    ''' and the delete all succeed in that order; any refusal leaves the form as it is without a
    ''' message here.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsTrxIntercoOffsetEntry
            If .gf_ValidateUserSecurities(False) Then
                If clsData.gf_DeleteTrans(iDeleteDirty) = Windows.Forms.DialogResult.Yes Then
                    If .gf_ValidateRecord(ErrorProvider, sFinCode, True, cboPeriod) Then
                        If .gf_DeleteRecord(sFinCode, True, Me.Name) = True Then
                            pclsTrxIntercoOffsetEntry.gf_ClearForm(Me)
                            bIsLoadForm = True
                            pclsTrxIntercoOffsetEntry.gf_IntializeForm(dgvSummary, dgvOffset, cboEntity, lblPeriod, cboPeriod, cboImmediateHolding)
                            ClearForm()
                            bIsLoadForm = False
                            mblnDirty = clsData.Modified.None
                            iDeleteDirty = 0
                            cboEntity.Focus()
                            tabInfomation.SelectTab("tabpDetails")
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Save and close. mblnDirty is cleared before Close so the form no longer reports unsaved
    ''' changes; a failed permission check, validation or save leaves the form open.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsTrxIntercoOffsetEntry
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, cboImmediateHolding, dgvOffset, False) Then
                    If .gf_SaveRecord(sFinCode, cboEntity, cboImmediateHolding, cboPeriod, dgvOffset, Me.Name) Then
                        mblnDirty = clsData.Modified.None
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Save and new: after a successful save the form is reset for a new entry and delete is
    ''' disabled; exceptions go to gclsError instead of being swallowed.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsTrxIntercoOffsetEntry
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, cboImmediateHolding, dgvOffset, False) Then
                        If .gf_SaveRecord(sFinCode, cboEntity, cboImmediateHolding, cboPeriod, dgvOffset, Me.Name) Then
                            pclsTrxIntercoOffsetEntry.gf_ClearForm(Me)
                            iDeleteDirty = 0
                            bIsLoadForm = True
                            pclsTrxIntercoOffsetEntry.gf_IntializeForm(dgvSummary, dgvOffset, cboEntity, lblPeriod, cboPeriod, cboImmediateHolding)
                            ClearForm()
                            bIsLoadForm = False
                            cboEntity.Focus()
                            mblnDirty = clsData.Modified.None
                            tabInfomation.SelectTab("tabpDetails")
                            mblnDirty = clsData.Modified.None 'use to clear dirty flag status after save record obsolete message
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' gf_CloseForm's answer decides: Yes runs save-and-close, No discards by clearing the dirty
    ''' flag, and any other answer keeps the form dirty. iClickTime stays 1 during the prompt so
    ''' tabpDetails_Leave stays quiet.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = FMergeBusiness.clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            ' The dirty flag is cleared only when the user chose not to save.
            mblnDirty = clsData.Modified.None
        End If
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' If gf_NavigateRecord answers Yes for the current dirty state, the record is validated and
    ''' saved and the form reset before moving; a failed save stops navigation. Otherwise it moves
    ''' at once. iCurRow is untouched by the reset, so the move still starts from the record that
    ''' was on show.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsTrxIntercoOffsetEntry
            If FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, cboImmediateHolding, dgvOffset, False) Then
                        If .gf_SaveRecord(sFinCode, cboEntity, cboImmediateHolding, cboPeriod, dgvOffset, Me.Name) Then
                            pclsTrxIntercoOffsetEntry.gf_ClearForm(Me)
                            bIsLoadForm = True
                            pclsTrxIntercoOffsetEntry.gf_IntializeForm(dgvSummary, dgvOffset, cboEntity, lblPeriod, cboPeriod, cboImmediateHolding)
                            ClearForm()
                            bIsLoadForm = False
                            cboEntity.Focus()
                            tabInfomation.SelectTab("tabpDetails")
                            NavigateUp()
                        End If
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsTrxIntercoOffsetEntry
            If FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, cboImmediateHolding, dgvOffset, False) Then
                        If .gf_SaveRecord(sFinCode, cboEntity, cboImmediateHolding, cboPeriod, dgvOffset, Me.Name) Then
                            pclsTrxIntercoOffsetEntry.gf_ClearForm(Me)
                            bIsLoadForm = True
                            pclsTrxIntercoOffsetEntry.gf_IntializeForm(dgvSummary, dgvOffset, cboEntity, lblPeriod, cboPeriod, cboImmediateHolding)
                            ClearForm()
                            bIsLoadForm = False
                            cboEntity.Focus()
                            tabInfomation.SelectTab("tabpDetails")
                            NavigateDown()
                        End If
                    End If
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Moves one summary row up only when not already on the first row; for example with iCurRow 2
    ''' it loads row 1 and sets iCurRow to 1. Loaded values are marked clean and delete is enabled.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_Interco_Offset_Code").Value
                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.None
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' Upper bound is the last summary row; with 5 rows, iCurRow 4 stays where it is.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_Interco_Offset_Code").Value
                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.None
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the tab strip on the first tab resets the whole detail form and clears errors and
    ''' delete state; on any other tab it only focuses the entity and clears the dirty flag.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If tabInfomation.SelectedIndex = 0 Then
            pclsTrxIntercoOffsetEntry.gf_ClearForm(Me)
            bIsLoadForm = True
            pclsTrxIntercoOffsetEntry.gf_IntializeForm(dgvSummary, dgvOffset, cboEntity, lblPeriod, cboPeriod, cboImmediateHolding)
            ClearForm()
            bIsLoadForm = False
            ErrorProvider.Clear()
            mblnDirty = clsData.Modified.None
            iDeleteDirty = 0
        Else
            cboEntity.Focus()
            mblnDirty = clsData.Modified.None
        End If
    End Sub

    ''' <summary>
    ''' Leaving the details tab clears error marks. Unless the Close button is running, when the tab
    ''' control has focus the user is asked through gf_CloseForm; Yes saves through the save-and-new
    ''' path, and any other answer discards changes by resetting the form.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ErrorProvider.Clear()
        If iClickTime = 1 Then
            Exit Sub
        Else
            If tabInfomation.Focused Then
                With pclsTrxIntercoOffsetEntry
                    If FMergeBusiness.clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                        tlbBsForm_ToolBarbtnSaveNNew_Click()
                    Else
                        .gf_ClearForm(Me)
                        bIsLoadForm = True
                        .gf_IntializeForm(dgvSummary, dgvOffset, cboEntity, lblPeriod, cboPeriod, cboImmediateHolding)
                        ClearForm()
                        bIsLoadForm = False
                        mblnDirty = clsData.Modified.None
                        iDeleteDirty = 0
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the lookups, period label, average and closing boxes and offset grid for sFinCode in
    ''' one call; exceptions are passed to gclsError instead of being raised.
    ''' </summary>
    Private Sub RetrieveFormData()
        Try
            With pclsTrxIntercoOffsetEntry
                .gf_RetrieveRecord(sFinCode, cboEntity, lblPeriod, cboPeriod, cboImmediateHolding, numAddAvrRate, numAddAvrCode, numAddAvrDesc, numClosingRate, numClosingCode, numClosingDesc, dgvOffset)
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates rates for all rows. It needs batch-process permission and passing the header
    ''' gf_Validate overload for entity, period and holding. The form is disabled while
    ''' BackgroundProcessBar runs on another thread and the work runs on the UI thread; Finally
    ''' always restores the cursor, stops LoadingCircle1 and enables the form again.
    ''' </summary>
    Private Sub btnRate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRate.Click
        Dim DataThread As Threading.Thread
        If pclsTrxIntercoOffsetEntry.gf_ValidateBatchProcessUserSecurities Then
            If Not pclsTrxIntercoOffsetEntry.gf_Validate(ErrorProvider, cboEntity, cboPeriod, cboImmediateHolding) Then Exit Sub
        Else
            Exit Sub
        End If
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        DataThread = Nothing
        ' A background thread does not keep the process alive if the form closes while it is still
        ' running.
        DataThread = New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        DataThread.Priority = Threading.ThreadPriority.Highest
        DataThread.IsBackground = True
        DataThread.Start()
        Try
            btnRate_ClickDetail()
            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            If (Threading.Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                Threading.Thread.ResetAbort()
            End If
            Threading.Thread.Sleep(1000)
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
        Finally
            Me.Cursor = Windows.Forms.Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Batch version of the CellEndEdit rate rules. It first refreshes the average and closing
    ''' boxes for the current entity and period, then sets the rate of every non-manual row that has
    ''' an account code, and recomputes LocalAmt for every row, manual ones included. For example, a
    ''' reference entity row with currency tag "1", type "BS", closing rate 1.35 and Amount 200 gets
    ''' Rate 1.35 and LocalAmt 270.
    ''' </summary>
    Private Sub btnRate_ClickDetail()

        ' Declared once outside the loop and overwritten for each reference-entity row.
        Dim pstrCode As String
        'Closing and average rate
        If cboEntity.Text("RefEntity") = "No" Then
            'Retrieve Currency for average
            clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
            'Retrieve Currency for Closing
            clsExtended.gf_RetrieveCurrency(cboEntity, numClosingRate, numClosingCode, numClosingDesc, cboPeriod, "Closing")
        Else
            'Retrieve the average currency for reference entities
            clsExtended.gf_RetrieveRefEntityCurrency(cboEntity, "Fin_Entity_Main_Code", numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
            'Retrieve the Closing currency for reference entities
            clsExtended.gf_RetrieveRefEntityCurrency(cboEntity, "Fin_Entity_Main_Code", numClosingRate, numClosingCode, numClosingDesc, cboPeriod, "Closing")
        End If

        'End of the closing and average rate
        With dgvOffset
            ' An empty grid skips the loop, so only the header rate boxes are refreshed.
            If .Rows.Count > 0 Then
                For iCounter As Integer = 0 To (.Rows.Count - 1)
                    'Add rate here
                    If Not CBool(.Rows(iCounter).Cells("ManualRate").Value) Then
                        ' Rows without an account code keep their rate, but their LocalAmt is
                        ' still recomputed at the end of the loop.
                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCounter).Cells("AccCode").Tag) <> "" Then
                            'Retrieve the chartaccount value
                            Dim pstrAccType As String = ""
                            Dim pstrBSPL As String = ""
                            pclsTrxIntercoOffsetEntry.gf_GetChartOfAccType(dgvOffset, iCounter, pstrAccType, pstrBSPL)

                            If cboEntity.Text("RefEntity") = "No" Then
                                If pstrAccType = "BS" Then
                                    'Check if play equity
                                    If pstrBSPL = "51" Then
                                        Dim dBEquity As Double
                                        dBEquity = 0
                                        dBEquity = pclsTrxIntercoOffsetEntry.gf_RetrieveEquityRate(cboPeriod.Text("Fin_Period_Code"), FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCounter).Cells("AccCode").Tag), cboEntity.Text("Fin_Entity_Main_Code"))
                                        If dBEquity <> 0 Then
                                            .Rows(iCounter).Cells("Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(dBEquity)
                                        Else
                                            .Rows(iCounter).Cells("Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numClosingRate.Text))
                                        End If
                                    Else
                                        .Rows(iCounter).Cells("Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numClosingRate.Text))
                                    End If
                                Else
                                    .Rows(iCounter).Cells("Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                                End If
                            Else
                                ' The EntityCurrency tag picks the rate source here the same way
                                ' as in CellEndEdit.
                                pstrCode = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCounter).Cells("EntityCurrency").Tag)
                                If pstrCode <> "" Then
                                    If pstrCode = "1" Then 'only enabled if currency = 1 (if currency not equal to local currency)
                                        If pstrAccType = "BS" Then
                                            .Rows(iCounter).Cells("Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numClosingRate.Text))
                                        Else
                                            .Rows(iCounter).Cells("Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(numAddAvrRate.Text))
                                        End If
                                    Else
                                        'Get the currency rate for the refernce entity
                                        Dim pstrRefCurrencyValue As String = cboImmediateHolding.Text("Fin_Entity_Main_Code")
                                        Dim pnumRefRate As New FMerge_NumberBox
                                        clsExtended.gf_RetrieveCurrency(pstrRefCurrencyValue, pnumRefRate, cboPeriod, pstrAccType)
                                        .Rows(iCounter).Cells("Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(pnumRefRate.Text))
                                        pnumRefRate.Dispose()
                                        If pstrBSPL = "51" Then
                                            Dim dBEquity As Double
                                            dBEquity = 0
                                            dBEquity = pclsTrxIntercoOffsetEntry.gf_RetrieveEquityRate(cboPeriod.Text("Fin_Period_Code"), FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCounter).Cells("AccCode").Tag), pstrRefCurrencyValue)

                                            If dBEquity <> 0 Then
                                                .Rows(iCounter).Cells("Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(dBEquity)
                                            End If
                                        End If
                                    End If
                                Else
                                    ' An empty currency tag gives rate 0, so that row's LocalAmt
                                    ' becomes 0.
                                    .Rows(iCounter).Cells("Rate").Value = 0
                                End If
                            End If
                        End If
                    End If
                    'End of add rate
                    .Rows(iCounter).Cells("LocalAmt").Value = FMergeBusiness.clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iCounter).Cells("Amount").Value) * FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iCounter).Cells("Rate").Value), False)
                Next
            End If
        End With
    End Sub

End Class
