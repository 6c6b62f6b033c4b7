' Maintains one opening-balance trial-balance ("OBTB") raw-data record across a summary tab and a
' details tab. Double-clicking a summary row, or stepping up and down, copies the record code into
' sFinCode and loads the trial balance, missing-mapping and forex grids through
' pclsTrxTBRawDataEntry. bIsLoadForm is raised whenever code fills controls, so CellValueChanged
' handlers neither mark the form dirty nor set the per-grid change flags; those flags are consumed
' in CellEndEdit and CellLeave to run lookups only after a real edit. Every save path runs the
' same chain: user security, field validation, the pf_SaveDialog confirmations, then
' gf_SaveRecord. After a save or reset, the form is rebuilt by clearing it, initializing the
' summary, effective-period and detail controls, and calling ClearForm.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Public Class Trx_TBRawData_OBTBEntry

    ''' <summary>
    ''' Helper that builds, clears, validates, retrieves, refreshes and saves the record; most form
    ''' routines delegate to it and pass in the form's controls.
    ''' </summary>
    Private pclsTrxTBRawDataEntry As New clsTrxTBRawDataEntry
    Private pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode
    ''' <summary>
    ''' Supplies the forex grid lookups, account descriptions, the decimal and integer display
    ''' formats used by ForexComputation, and the equity-movement posting.
    ''' </summary>
    Private pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB

    Private pclsTrx_BatchImportMapping As New clsTrx_BatchImportMapping
    Private pclsCommonCode As New clsCommonCode

    ''' <summary>
    ''' Set to 1 only while the toolbar Close handler runs, so tabpDetails_Leave does not show a
    ''' second close prompt; reset to 0 afterwards and when the form closes.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' Code of the record shown in the details tab, read from the summary grid's
    ''' Fin_TBRawData_Import_Code column; ClearForm sets it to an empty string, and validate, save,
    ''' retrieve and refresh all receive it.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' Unsaved-change state: set to Yes by cell edits, mapping selection and posting, and back to
    ''' No after load, save, reset or a declined close prompt.
    ''' </summary>
    Private mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' Set to 1 once a record is loaded through the summary grid or navigation, and to 0 after the
    ''' form is reset.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Index of the loaded record's row in the summary grid; NavigateUp and NavigateDown move it by
    ''' one within the grid's bounds.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' True while code is filling controls; the CellValueChanged handlers ignore changes then and
    ''' the button handlers return early. It starts True so changes made during Load are not counted
    ''' as edits.
    ''' </summary>
    Private bIsLoadForm As Boolean = True
    Private ErrorProvider As New ErrorProvider

    Private bCellIsChange As Boolean = False
    ''' <summary>
    ''' The three mapping and equity flags are passed to retrieve, refresh and save; ClearFormDetail
    ''' resets them to False.
    ''' </summary>
    Private blnMissingCOAMap As Boolean
    Private blnAddCOAMap As Boolean
    Private blnEquityMov As Boolean
    ''' <summary>
    ''' Result of the last up or down retrieve; it decides whether navigation shows the details or
    ''' the summary tab.
    ''' </summary>
    Private blnUpDownRetrieveResult As Boolean

    ''' <summary>
    ''' Raised by a mapping edit in columns 2 through 6 and cleared in dgvMapping_CellEndEdit after
    ''' the lookup runs, so the lookup runs once per edit.
    ''' </summary>
    Private bMappingCellIsChange As Boolean = False
    ''' <summary>
    ''' Raised by a forex edit in columns 1 through 5 and cleared in dgvTBForex_CellEndEdit after
    ''' the recalculation.
    ''' </summary>
    Private bTBForexCellIsChange As Boolean = False

    ''' <summary>
    ''' Trial-balance type passed to initialization, validation and refresh so the helpers work on
    ''' opening-balance data.
    ''' </summary>
    Private sTBType As String = "OBTB"

    ''' <summary>
    ''' When the form closes, each of the three grids gets one blank row if it is empty; any error
    ''' from adding a row is ignored, and iClickTime is reset.
    ''' </summary>
    Private Sub Trx_TBRawData_OBTBEntry_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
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

        iClickTime = 0
    End Sub

    ''' <summary>
    ''' Initializes in a fixed order: summary controls, effective-period controls, then detail
    ''' grids, then ClearForm. bIsLoadForm is cleared only at the end, or in the error path, so none
    ''' of this setup marks the form dirty.
    ''' </summary>
    Private Sub Trx_TBRawData_OBTBEntry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            With pclsTrxTBRawDataEntry
                '----------LOAD Summary Form---------'
                .gf_IntializeForm(Me.dgvSummary, Me.cboEntity, Me.lblPeriod, Me.cboPeriod, Me.cboVersion, Me.sTBType)

                '----------LOAD Effective Master Form---------'
                .gf_IntializeEffectiveForm(Me.txtEffectiveYear, Me.cboEffectivePeriod, Me.lblEffectivePeriod)

                '----------LOAD DetailForm---------'
                .gf_Initializeform(Me.dgvTB, Me.dgvMapping, Me.dgvTBForex, Me.dgvTBForexImported)
            End With

            ClearForm()

            mblnDirty = Modified.No
            bIsLoadForm = False

        Catch ex As Exception
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies two gates when the form first appears. The user must be in the opening year
    ''' (confirmed with a message), and the user group must be allowed to view "OpenTBRawDataEntry";
    ''' failing either closes the form.
    ''' </summary>
    Private Sub Trx_TBRawData_OBTBEntry_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim blnOpeningYear As Boolean = False
        Dim blnResult As Boolean
        Dim dlResult As DialogResult
        Dim sMsg As String = ""

        blnOpeningYear = pclsCommonUseCode.gf_checkOpeningYear()

        If blnOpeningYear = False Then
            sMsg = resourcesError.GetString("OpeningYearOnly")
            dlResult = MessageBox.Show(sMsg, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            If dlResult = Windows.Forms.DialogResult.OK Then
                Me.Close()
            End If
        End If

        blnResult = clsData.gf_ValidateAllowViewForm("OpenTBRawDataEntry", clsData.UserGroupId, False)
        If blnResult = False Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Configures the effective-period lookup grid for its mode. "Year" shows only FiscalYear,
    ''' "Quarter" relabels Fin_Quater_Code, and any other value shows FiscalPeriod; in every mode
    ''' Fin_Period_Code is hidden.
    ''' </summary>
    Private Sub cboEffectivePeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEffectivePeriod.DataCompleteBinding
        With cboEffectivePeriod.frmLookUpDGV.dgvLookUp
            If cboEffectivePeriod.ReturnValue = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf cboEffectivePeriod.ReturnValue = "Quarter" Then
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

#Region "Datagridview Control"

#Region "dgvMapping"
    ''' <summary>
    ''' Editing starts only when a cell is selected; otherwise the edit is cancelled. The common
    ''' helper prepares the lookup for the edited column using the selected entity.
    ''' </summary>
    Private Sub dgvMapping_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvMapping.CellBeginEdit
        Try
            If dgvMapping.SelectedCells.Count > 0 Then
                pclsCommonCode.gf_MappingDatagridLookupColumn(dgvMapping, e.ColumnIndex, e.RowIndex, cboEntity)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking column 7 opens the chart-of-accounts reference list as a modal dialog, seeded with
    ''' the entity and the row's Code and Description. If the dialog reports a change, the returned
    ''' codes are written into the row while bIsLoadForm is True, so bMappingCellIsChange is not
    ''' raised; the form is marked dirty directly instead.
    ''' </summary>
    Private Sub dgvMapping_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellClick
        Dim frm As Trx_Common_COAReferenceList = Nothing

        ' Header clicks (row -1) and clicks with no selected cell are ignored.
        If e.RowIndex = -1 Then
            Exit Sub
        End If

        If dgvMapping.SelectedCells.Count <= 0 Then
            Exit Sub
        End If

        If e.ColumnIndex = 7 Then
            Try
                Dim sEntity As String = cboEntity.Text("Fin_Entity_Main_Code")
                Dim dgvCOACode As DataGridViewCell = dgvMapping.Rows(e.RowIndex).Cells("Code")
                Dim sCOACode As String = dgvCOACode.Value
                Dim dgvCOADesc As DataGridViewCell = dgvMapping.Rows(e.RowIndex).Cells("Description")
                Dim sCOADesc As String = dgvCOADesc.Value

                frm = New Trx_Common_COAReferenceList(sEntity, sCOACode, sCOADesc)
                dgvCOADesc.Value = sCOADesc
                dgvCOACode.Value = sCOACode
                frm.ShowDialog()

                If frm.blnDirty = True Then
                    mblnDirty = Modified.Yes
                    bIsLoadForm = True
                    ' COA_Code and Level4 both carry the returned Fin COA code in their Tag, and
                    ' only the display values differ.
                    dgvMapping.Rows(e.RowIndex).Cells("COA_Code").Value = frm.sReturnCOACode
                    dgvMapping.Rows(e.RowIndex).Cells("COA_Code").Tag = frm.sReturnFinCOACode
                    dgvMapping.Rows(e.RowIndex).Cells("Level4").Value = frm.sReturnLevel4
                    dgvMapping.Rows(e.RowIndex).Cells("Level4").Tag = frm.sReturnFinCOACode
                    ' The segment columns 4 to 6 are emptied so segments from the previous account
                    ' do not remain, then refilled with unclassified or unallocated defaults
                    ' below.
                    dgvMapping(4, e.RowIndex).Tag = "" : dgvMapping(4, e.RowIndex).Value = ""
                    dgvMapping(5, e.RowIndex).Tag = "" : dgvMapping(5, e.RowIndex).Value = ""
                    dgvMapping(6, e.RowIndex).Tag = "" : dgvMapping(6, e.RowIndex).Value = ""
                    dgvMapping.Rows(e.RowIndex).Cells("COA_Code").Selected = True
                    '------------------- Get Unallocated unclassified ------------------------'
                    pclsCommonCode.gf_GetUnClassifiedUnallocatedSegment(dgvMapping, 4)
                    pclsCommonCode.gf_GetUnClassifiedUnallocatedSegment(dgvMapping, 5)
                    pclsCommonCode.gf_GetUnClassifiedUnallocatedSegment(dgvMapping, 6)

                    ' Fills default customer, location, asset and business values for the row,
                    ' keyed by the entity and the Tag of column 2.
                    pclsCommonCode.RetrieveDefaultCustLocAssetBusiness(cboEntity.Text("FIn_Entity_Main_Code"), dgvMapping, dgvMapping.Rows(e.RowIndex).Cells(2).Tag)
                    dgvMapping.Rows(e.RowIndex).Cells("Find").Selected = True
                    bIsLoadForm = False

                End If

                ' The dialog is closed and disposed on the normal path; on an error it is disposed
                ' in the Catch block.
                frm.Close()
                frm.Dispose()
                frm = Nothing

            Catch ex As Exception
                bIsLoadForm = False
                If frm IsNot Nothing Then frm.Dispose()
                gclsError.gf_ErrorHandler(ex)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Clears the cell's error text, then resolves the edit only if bMappingCellIsChange is set.
    ''' Account columns (COA_Code, Level4) fetch the description and then the default segments;
    ''' segment columns (BizSegment, CLocation, ALocation) fetch only the description. Clearing the
    ''' flag stops the CellLeave call from repeating the lookup.
    ''' </summary>
    Private Sub dgvMapping_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellEndEdit
        dgvMapping.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""
        If e.ColumnIndex = dgvMapping.Columns("COA_Code").Index Or e.ColumnIndex = dgvMapping.Columns("Level4").Index Then
            If bMappingCellIsChange Then
                With pclsCommonCode
                    .gf_GetChartOfAccDesc(dgvMapping, e.ColumnIndex, e.RowIndex, False)

                    '------------------- Get Unallocated unclassified ------------------------'
                    .RetrieveDefaultCustLocAssetBusiness(cboEntity.Text("FIn_Entity_Main_Code"), dgvMapping, dgvMapping.Rows(e.RowIndex).Cells(2).Tag)
                End With
                bMappingCellIsChange = False
            End If
        End If

        If e.ColumnIndex = dgvMapping.Columns("BizSegment").Index Or e.ColumnIndex = dgvMapping.Columns("CLocation").Index Or e.ColumnIndex = dgvMapping.Columns("ALocation").Index Then
            If bMappingCellIsChange Then
                pclsCommonCode.gf_GetChartOfAccDesc(dgvMapping, e.ColumnIndex, e.RowIndex, False)
                bMappingCellIsChange = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Leaving a cell runs the same logic as ending an edit, so a changed value is resolved even if
    ''' the end-edit path did not fire; the change flag prevents a double lookup.
    ''' </summary>
    Private Sub dgvMapping_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellLeave
        dgvMapping_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Outside loading, any change to a data row marks the form dirty. Columns 2 to 6 also raise
    ''' bMappingCellIsChange for the end-edit lookup.
    ''' </summary>
    Private Sub dgvMapping_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellValueChanged
        With dgvMapping
            If bIsLoadForm = False Then
                If e.RowIndex > -1 Then
                    mblnDirty = Modified.Yes
                    If e.ColumnIndex = 2 Or e.ColumnIndex = 3 Or e.ColumnIndex = 4 Or e.ColumnIndex = 5 Or e.ColumnIndex = 6 Then
                        bMappingCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub

#End Region
#Region "DGVTBForex"

    ''' <summary>
    ''' Prepares the lookup for the edited forex column. When the row's rate in column 5 counts as 0
    ''' by IsDBNumberNull and the closing rate box is positive, the closing rate is copied in. For
    ''' example, an empty rate with a closing rate of 1.25 becomes 1.25. Edits are cancelled when no
    ''' cell is selected.
    ''' </summary>
    Private Sub dgvTBForex_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvTBForex.CellBeginEdit
        Try
            If dgvTBForex.SelectedCells.Count > 0 Then
                pclsWProcessOBTB.gf_DatagridLookupColumn(dgvTBForex, e.ColumnIndex, cboEntity)
                If IsDBNumberNull(dgvTBForex.Rows(e.RowIndex).Cells(5).Value) = 0 Then
                    If IsDBNumberNull(numAddCloRate.Text) > 0 Then
                        dgvTBForex.Rows(e.RowIndex).Cells(5).Value = numAddCloRate.Text
                    End If
                Else
                    dgvTBForex.Rows(e.RowIndex).Cells(5).Value = dgvTBForex.Rows(e.RowIndex).Cells(5).Value
                End If
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Forex edits are resolved only when bTBForexCellIsChange is set. Account columns 1 and 2
    ''' fetch the account description before recalculating; amount and rate columns 3 to 5 only
    ''' recalculate.
    ''' </summary>
    Private Sub dgvTBForex_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTBForex.CellEndEdit
        dgvTBForex.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""

        If e.ColumnIndex = 1 Or e.ColumnIndex = 2 Then
            If bTBForexCellIsChange Then
                pclsWProcessOBTB.gf_GetChartOfAccDesc(dgvTBForex, e.ColumnIndex)
                ForexComputation(e.RowIndex)
                bTBForexCellIsChange = False
            End If
        End If

        If e.ColumnIndex = 3 Or e.ColumnIndex = 4 Or e.ColumnIndex = 5 Then
            If bTBForexCellIsChange Then
                ForexComputation(e.RowIndex)
                bTBForexCellIsChange = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recalculates one forex row. Columns 3 and 4 are amounts and column 5 is the rate; column 6
    ''' receives column 3 times the rate and column 7 receives column 4 times the rate.
    ''' </summary>
    Private Sub ForexComputation(ByVal iRows As Integer)
        ' Without an account in column 2 the row is not computed: its rate and amounts are set to 0.
        If IsDBStrNull(dgvTBForex.Rows(iRows).Cells(2).Value) > "" Then

            '------ validate first, based on CR/DR Amount-----------------'
            If IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(3).Value) <= 0 Then
                ' Zero or negative amounts are set to Nothing; CDbl(Nothing) below gives 0, so
                ' such a cell is shown as a formatted zero.
                dgvTBForex.Rows(iRows).Cells(3).Value = Nothing
            End If

            If IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(4).Value) <= 0 Then
                dgvTBForex.Rows(iRows).Cells(4).Value = Nothing
            End If

            '------ Format the CR/DR Input------------------------------'
            dgvTBForex.Rows(iRows).Cells(3).Value = Format(CDbl(dgvTBForex.Rows(iRows).Cells(3).Value), pclsWProcessOBTB.FinmergeDecimalFormat)
            dgvTBForex.Rows(iRows).Cells(4).Value = Format(CDbl(dgvTBForex.Rows(iRows).Cells(4).Value), pclsWProcessOBTB.FinmergeDecimalFormat)
            '-------------------------------------------------------------'
            dgvTBForex.Rows(iRows).Cells(6).Value = Format(IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(3).Value) * IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(5).Value), pclsWProcessOBTB.FinmergeIntegerFormat)
            dgvTBForex.Rows(iRows).Cells(7).Value = Format(IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(4).Value) * IsDBNumberNull(dgvTBForex.Rows(iRows).Cells(5).Value), pclsWProcessOBTB.FinmergeIntegerFormat)
        Else
            dgvTBForex.Rows(iRows).Cells(5).Value = 0
            dgvTBForex.Rows(iRows).Cells(6).Value = 0
            dgvTBForex.Rows(iRows).Cells(7).Value = 0
        End If
    End Sub

    ''' <summary>
    ''' Leaving a forex cell reuses the end-edit logic; the change flag keeps the recalculation to
    ''' once per edit.
    ''' </summary>
    Private Sub dgvTBForex_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTBForex.CellLeave
        dgvTBForex_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Outside loading, any change to a data row marks the form dirty; columns 1 to 5 also raise
    ''' bTBForexCellIsChange for recalculation.
    ''' </summary>
    Private Sub dgvTBForex_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTBForex.CellValueChanged
        With dgvTBForex
            If bIsLoadForm = False Then
                If e.RowIndex > -1 Then
                    mblnDirty = Modified.Yes
                    If e.ColumnIndex = 1 Or e.ColumnIndex = 2 Or e.ColumnIndex = 3 Or e.ColumnIndex = 4 Or e.ColumnIndex = 5 Then
                        bTBForexCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub

#End Region

#End Region

#Region "Form Module Routine"

    ''' <summary>
    ''' The summary's Add link rebuilds the whole form with the same sequence as Load, holding
    ''' bIsLoadForm True throughout. It then opens the details tab clean, with the form not dirty.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsTrxTBRawDataEntry
            bIsLoadForm = True
            Call .gf_ClearForm(Me)

            '----------LOAD Summary Form---------'
            .gf_IntializeForm(Me.dgvSummary, Me.cboEntity, Me.lblPeriod, Me.cboPeriod, Me.cboVersion, Me.sTBType)

            '----------LOAD Effective Master Form---------'
            .gf_IntializeEffectiveForm(Me.txtEffectiveYear, Me.cboEffectivePeriod, Me.lblEffectivePeriod)

            '----------LOAD DetailForm---------'
            .gf_Initializeform(Me.dgvTB, Me.dgvMapping, Me.dgvTBForex, Me.dgvTBForexImported)

            ClearForm()
            bIsLoadForm = False
        End With
        Me.cboEntity.Focus()

        mblnDirty = Modified.No
        tabInfomation.SelectTab("tabpDetails")
    End Sub

    ''' <summary>
    ''' Loads the summary row that was double-clicked. Its row index is kept in iCurRow for later up
    ''' and down navigation, and its code goes into sFinCode. The details tab is shown only if the
    ''' retrieve succeeds, and the form is left not dirty either way.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        Dim blnResult As Boolean

        If Me.dgvSummary.dgvData.RowCount <= 0 Then Exit Sub

        iCurRow = Me.dgvSummary.dgvData.CurrentRow.Index
        sFinCode = Me.dgvSummary.dgvData.CurrentRow.Cells("Fin_TBRawData_Import_Code").Value
        bIsLoadForm = True
        blnResult = RetrieveFormData()

        If blnResult Then
            tabInfomation.SelectTab("tabpDetails")
        End If
        bIsLoadForm = False

        Me.cboEntity.Focus()

        iDeleteDirty = 1
        mblnDirty = Modified.No

    End Sub
    ''' <summary>
    ''' Resets the header part of the record. sFinCode is emptied; entity, period and version are
    ''' locked while the effective period stays editable. Both rates are set to 0 and locked, and
    ''' the detail state is reset.
    ''' </summary>
    Private Sub ClearForm()
        sFinCode = ""
        cboEntity.Enabled = False
        cboPeriod.Enabled = False
        cboVersion.Enabled = False
        cboEffectivePeriod.Enabled = True

        numAddAvrRate.Text = "0"
        numAddAvrRate.Enabled = False
        numAddCloRate.Text = "0"
        numAddCloRate.Enabled = False

        ClearFormDetail()
        tabTBRawData.Visible = True

    End Sub

    ''' <summary>
    ''' Resets detail totals and flags, turns the map-add and posting buttons on, and shows the TB
    ''' tab. Only the two forex grids are emptied here.
    ''' </summary>
    Private Sub ClearFormDetail()
        txtTBDebit.Text = "0"
        txtTBCredit.Text = "0"
        txtTBNet.Text = "0"

        blnMissingCOAMap = False
        blnAddCOAMap = False
        blnEquityMov = False
        ' Starts True so the navigation result does not read as a failure before any navigation
        ' has run.
        blnUpDownRetrieveResult = True
        btnMapAdd.Enabled = True
        btnPosting.Visible = True
        btnPosting.Enabled = True

        dgvTBForex.Rows.Clear()

        dgvTBForexImported.Rows.Clear()
        tabTBRawData.SelectTab("TabTB")

    End Sub

    ''' <summary>
    ''' Save and close: the form closes only when security, validation, every pf_SaveDialog
    ''' confirmation and the save itself all succeed; any failure leaves the form open and still
    ''' dirty.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsTrxTBRawDataEntry
            If .gf_ValidateUserSecurities(True, "OpenTBRawDataEntry") Then
                If .gf_Validate(ErrorProvider, sFinCode, cboPeriod, dgvTBForex, tabTBRawData) = True Then
                    If pf_SaveDialog() = False Then
                        Exit Sub
                    End If
                    If .gf_SaveRecord(sFinCode, cboEntity, cboPeriod, cboVersion, _
                                            Name, blnMissingCOAMap, blnAddCOAMap, blnEquityMov, dgvTB, dgvMapping, dgvTBForexImported, dgvTBForex, txtRemarks) = True Then
                        mblnDirty = Modified.No
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Asks the user to confirm three warnings in turn; answering No to any returns False and stops
    ''' the caller's save. An exception also returns False. If none of the warnings is raised or all
    ''' are accepted, the result stays True.
    ''' </summary>
    Private Function pf_SaveDialog() As Boolean
        Dim dlResult As DialogResult
        Try
            pf_SaveDialog = True

            With pclsTrxTBRawDataEntry
                Dim blnValidateMapping As Boolean = False
                Dim blnValidateRateWarning As Boolean = False

                '----------Validate Mapping Table Empty--------------'
                blnValidateMapping = pclsCommonCode.gf_Validate(ErrorProvider, sFinCode, dgvMapping, cboEntity, tabTBRawData, "TabMissMapping", True, False, Nothing)
                ' First warning: the mapping validation failed, so some accounts are missing
                ' chart-of-accounts mappings.
                If blnValidateMapping = False Then
                    dlResult = gclsError.gf_ErrorHandler("TBRawDataMissCOA", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                    If dlResult = Windows.Forms.DialogResult.No Then
                        pf_SaveDialog = False
                        Exit Function
                    End If
                End If

                '--------------validate Mapping has row but not add-------------------'
                If blnValidateMapping Then
                    If dgvMapping.Rows.Count > 0 Then
                        dlResult = gclsError.gf_ErrorHandler("TBRawDataMissCOANoAdd", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                        If dlResult = Windows.Forms.DialogResult.No Then
                            pf_SaveDialog = False
                            Exit Function
                        End If
                    End If
                End If
                '--------------validate Equity Movement Empty-------------------'
                blnValidateRateWarning = .gf_Validate(ErrorProvider, cboPeriod, cboEntity, dgvTBForex, tabTBRawData, sFinCode, numAddCloRate, sTBType)
                If blnValidateRateWarning = False Then
                    dlResult = gclsError.gf_ErrorHandler("TBRawDataEquityMov", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                    If dlResult = Windows.Forms.DialogResult.No Then
                        pf_SaveDialog = False
                        Exit Function
                    End If
                End If

            End With
        Catch ex As Exception
            pf_SaveDialog = False
        End Try
    End Function

    ''' <summary>
    ''' Save and new: after a successful save, the form is rebuilt with the standard reset sequence
    ''' and returns to the summary tab. On an exception bIsLoadForm is restored so later edits are
    ''' tracked again.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsTrxTBRawDataEntry
                If .gf_ValidateUserSecurities(True, "OpenTBRawDataEntry") Then
                    If .gf_Validate(ErrorProvider, sFinCode, cboPeriod, dgvTBForex, tabTBRawData) = True Then
                        If pf_SaveDialog() = False Then
                            Exit Sub
                        End If
                        If .gf_SaveRecord(sFinCode, cboEntity, cboPeriod, cboVersion, _
                                                Name, blnMissingCOAMap, blnAddCOAMap, blnEquityMov, dgvTB, dgvMapping, dgvTBForexImported, dgvTBForex, txtRemarks) Then
                            bIsLoadForm = True
                            Call .gf_ClearForm(Me)

                            iDeleteDirty = 0
                            '----------LOAD Summary Form---------'
                            bIsLoadForm = True
                            .gf_IntializeForm(Me.dgvSummary, Me.cboEntity, Me.lblPeriod, Me.cboPeriod, Me.cboVersion, Me.sTBType)

                            '----------LOAD Effective Master Form---------'
                            .gf_IntializeEffectiveForm(Me.txtEffectiveYear, Me.cboEffectivePeriod, Me.lblEffectivePeriod)

                            '----------LOAD DetailForm---------'
                            .gf_Initializeform(Me.dgvTB, Me.dgvMapping, Me.dgvTBForex, Me.dgvTBForexImported)

                            ClearForm()
                            bIsLoadForm = False
                            Me.cboEntity.Focus()
                            mblnDirty = Modified.No
                            tabInfomation.SelectTab("tabpSummary")
                            mblnDirty = Modified.No
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' iClickTime is raised around the close prompt so the details tab's Leave handler does not
    ''' prompt as well. Yes saves and closes, No discards the dirty state, and any other answer
    ''' keeps it.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = Modified.No
        End If
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' Moving up while gf_NavigateRecord answers Yes first saves the current record through the
    ''' full chain, resets the form, then moves. A failed validation, a declined warning or a failed
    ''' save leaves the user on the current record. Any other answer moves without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsTrxTBRawDataEntry
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True, "OpenTBRawDataEntry") Then
                    If .gf_Validate(ErrorProvider, sFinCode, cboPeriod, dgvTBForex, tabTBRawData) = True Then
                        If pf_SaveDialog() = False Then
                            Exit Sub
                        End If

                        If .gf_SaveRecord(sFinCode, cboEntity, cboPeriod, cboVersion, _
                        Name, blnMissingCOAMap, blnAddCOAMap, blnEquityMov, dgvTB, dgvMapping, dgvTBForexImported, dgvTBForex, txtRemarks) Then

                            bIsLoadForm = True

                            Call .gf_ClearForm(Me)

                            '----------LOAD Summary Form---------'
                            bIsLoadForm = True
                            .gf_IntializeForm(Me.dgvSummary, Me.cboEntity, Me.lblPeriod, Me.cboPeriod, Me.cboVersion, Me.sTBType)

                            '----------LOAD Effective Master Form---------'
                            .gf_IntializeEffectiveForm(Me.txtEffectiveYear, Me.cboEffectivePeriod, Me.lblEffectivePeriod)

                            '----------LOAD DetailForm---------'
                            .gf_Initializeform(Me.dgvTB, Me.dgvMapping, Me.dgvTBForex, Me.dgvTBForexImported)

                            ClearForm()

                            bIsLoadForm = False

                            Me.cboEntity.Focus()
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
    ''' Mirrors the Up handler, but moves to the next summary row.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsTrxTBRawDataEntry
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True, "OpenTBRawDataEntry") Then

                    If .gf_Validate(ErrorProvider, sFinCode, cboPeriod, dgvTBForex, tabTBRawData) = True Then
                        If pf_SaveDialog() = False Then
                            Exit Sub
                        End If

                        If .gf_SaveRecord(sFinCode, cboEntity, cboPeriod, cboVersion, _
                                                Name, blnMissingCOAMap, blnAddCOAMap, blnEquityMov, dgvTB, dgvMapping, dgvTBForexImported, dgvTBForex, txtRemarks) Then
                            bIsLoadForm = True
                            Call .gf_ClearForm(Me)

                            '----------LOAD Summary Form---------'
                            bIsLoadForm = True
                            .gf_IntializeForm(Me.dgvSummary, Me.cboEntity, Me.lblPeriod, Me.cboPeriod, Me.cboVersion, Me.sTBType)

                            '----------LOAD Effective Master Form---------'
                            .gf_IntializeEffectiveForm(Me.txtEffectiveYear, Me.cboEffectivePeriod, Me.lblEffectivePeriod)

                            '----------LOAD DetailForm---------'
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

    ''' <summary>
    ''' Loads the summary row above iCurRow and does nothing on the first row. For example, iCurRow
    ''' = 3 loads row 2 and sets iCurRow to 2. The index moves even if the retrieve fails, in which
    ''' case the summary tab is shown.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                sFinCode = Me.dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_TBRawData_Import_Code").Value
                bIsLoadForm = True
                blnUpDownRetrieveResult = RetrieveFormData()
                If blnUpDownRetrieveResult Then
                    tabInfomation.SelectTab("tabpDetails")
                Else
                    tabInfomation.SelectTab("tabpSummary")
                End If
                bIsLoadForm = False
                iDeleteDirty = 1
                mblnDirty = Modified.No

                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the summary row below iCurRow and stops at the last row; with 5 rows and iCurRow = 4
    ''' nothing happens. As with NavigateUp, the index moves even if the retrieve fails.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < Me.dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = Me.dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_TBRawData_Import_Code").Value
                bIsLoadForm = True
                blnUpDownRetrieveResult = RetrieveFormData()
                If blnUpDownRetrieveResult Then
                    tabInfomation.SelectTab("tabpDetails")
                Else
                    tabInfomation.SelectTab("tabpSummary")
                End If

                bIsLoadForm = False
                iDeleteDirty = 1
                mblnDirty = Modified.No

                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selecting the summary tab (index 0) rebuilds the form and clears the errors and dirty state.
    ''' Selecting any other tab by click shows "NoAllowedCreateNewRecord" and sends the user back to
    ''' the summary.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If tabInfomation.SelectedIndex = 0 Then
            With pclsTrxTBRawDataEntry
                bIsLoadForm = True

                Call .gf_ClearForm(Me)

                '----------LOAD Summary Form---------'
                .gf_IntializeForm(Me.dgvSummary, Me.cboEntity, Me.lblPeriod, Me.cboPeriod, Me.cboVersion, Me.sTBType)

                '----------LOAD Effective Master Form---------'
                .gf_IntializeEffectiveForm(Me.txtEffectiveYear, Me.cboEffectivePeriod, Me.lblEffectivePeriod)

                '----------LOAD DetailForm---------'
                .gf_Initializeform(Me.dgvTB, Me.dgvMapping, Me.dgvTBForex, Me.dgvTBForexImported)

                ClearForm()
                bIsLoadForm = False
            End With

            ErrorProvider.Clear()
            mblnDirty = Modified.No
            iDeleteDirty = 0

        Else
            Me.cboEntity.Focus()
            tabTBRawData.SelectTab("TabTB")
            mblnDirty = Modified.No
            gclsError.gf_ErrorHandler("NoAllowedCreateNewRecord", MessageBoxButtons.OK, MessageBoxIcon.Information, False)

            tabInfomation.SelectTab("tabpSummary")
        End If
    End Sub

    ''' <summary>
    ''' Leaving the details tab clears the error markers. The close prompt runs only when the tab
    ''' strip has focus and the toolbar Close is not already running (iClickTime = 1). Yes saves
    ''' through the save-and-new path; any other answer rebuilds the form and drops the changes.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ErrorProvider.Clear()

        If iClickTime = 1 Then
            Exit Sub
        End If

        If tabInfomation.Focused Then
            With pclsTrxTBRawDataEntry
                If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    bIsLoadForm = True
                    Call .gf_ClearForm(Me)
                    '----------LOAD Summary Form---------'
                    bIsLoadForm = True
                    .gf_IntializeForm(Me.dgvSummary, Me.cboEntity, Me.lblPeriod, Me.cboPeriod, Me.cboVersion, Me.sTBType)

                    '----------LOAD Effective Master Form---------'
                    .gf_IntializeEffectiveForm(Me.txtEffectiveYear, Me.cboEffectivePeriod, Me.lblEffectivePeriod)

                    '----------LOAD DetailForm---------'
                    .gf_Initializeform(Me.dgvTB, Me.dgvMapping, Me.dgvTBForex, Me.dgvTBForexImported)

                    ClearForm()
                    bIsLoadForm = False
                    mblnDirty = Modified.No
                    iDeleteDirty = 0
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Fills every header, rate and grid control from the record in sFinCode. Only when the
    ''' retrieve succeeds are the debit, credit and net totals recomputed and the TB tab shown. A
    ''' failed retrieve or an exception returns False.
    ''' </summary>
    Private Function RetrieveFormData() As Boolean
        Try
            RetrieveFormData = True
            With pclsTrxTBRawDataEntry
                If .gf_RetrieveRecord(sFinCode, cboEntity, lblPeriod, cboPeriod, cboVersion, _
                                      blnMissingCOAMap, blnAddCOAMap, blnEquityMov, txtEffectiveYear, cboEffectivePeriod, lblEffectivePeriod, _
                                      numAddCloCode, numAddCloDesc, numAddCloRate, numAddAvrCode, numAddAvrDesc, numAddAvrRate, _
                                      dgvTB, dgvMapping, btnMapAdd, dgvTBForexImported, btnPosting, dgvTBForex, txtRemarks) = True Then
                    .gs_Compute_TBTotal(dgvTB, txtTBDebit, txtTBCredit, txtTBNet)
                    tabTBRawData.SelectTab("TabTB")
                Else
                    RetrieveFormData = False
                End If
            End With
        Catch ex As Exception
            RetrieveFormData = False
        End Try

    End Function

    ''' <summary>
    ''' Posts the equity movement from the imported forex rows into dgvTBForex, using the closing
    ''' rate, the "TB" mode and the selected entity and period codes. bIsLoadForm is raised during
    ''' posting so the grid changes do not raise the forex change flag, and the form is then marked
    ''' dirty directly.
    ''' </summary>
    Private Sub btnPosting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPosting.Click
        If bIsLoadForm = False Then
            ErrorProvider.Clear()
            bIsLoadForm = True
            pclsWProcessOBTB.gs_PostEquityMovement(dgvTBForexImported, dgvTBForex, numAddCloRate, "TB", cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod.Text("Fin_Period_Code"))
            mblnDirty = Modified.Yes
            bIsLoadForm = False
        End If
    End Sub

    ''' <summary>
    ''' Saves the mapping rows as chart-of-accounts mappings for the chosen effective period and
    ''' year, then refreshes the details. This requires both batch-process security checks, at least
    ''' one mapping row, passing mapping validation and a valid effective period. bIsLoadForm is
    ''' held True until the end whatever the outcome.
    ''' </summary>
    Private Sub btnMapAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMapAdd.Click
        If bIsLoadForm = False Then
            With pclsTrxTBRawDataEntry
                If .gf_ValidateBatchProcessUserSecurities("OpenTBRawDataEntry") Then
                    If pclsTrx_BatchImportMapping.gf_ValidateBatchProcessUserSecurities = False Then
                        Exit Sub
                    End If
                    ErrorProvider.Clear()
                    bIsLoadForm = True

                    If dgvMapping.Rows.Count > 0 Then
                        If pclsCommonCode.gf_Validate(ErrorProvider, sFinCode, dgvMapping, cboEntity, tabTBRawData, "TabMissMapping", True, False, Nothing) = True Then
                            If .gf_ValidateEffectiveCOA(ErrorProvider, cboEffectivePeriod, cboEntity, txtEffectiveYear) = True Then

                                If .gf_SaveRecord(sFinCode, dgvMapping, cboEntity, Me.Text, cboEffectivePeriod, txtEffectiveYear) Then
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

    ''' <summary>
    ''' Refreshes the details only when the form is not loading, the user passes the batch-process
    ''' security check and gf_ValidateRefresh accepts the mapping grid; bIsLoadForm is held True
    ''' during the refresh.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click

        If bIsLoadForm Then Exit Sub

        With pclsTrxTBRawDataEntry
            If .gf_ValidateBatchProcessUserSecurities("OpenTBRawDataEntry") Then
                If .gf_ValidateRefresh(dgvMapping) Then
                    ErrorProvider.Clear()
                    bIsLoadForm = True
                    btnRefreshClickDetail()
                    bIsLoadForm = False
                End If
            Else
                Exit Sub
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reloads the detail grids, flags and button states for sFinCode through gf_Refresh, passing
    ''' the remarks text through IsDBStrNull. Both callers already have bIsLoadForm set to True.
    ''' </summary>
    Private Sub btnRefreshClickDetail()
        pclsTrxTBRawDataEntry.gf_Refresh(sFinCode, cboEntity, blnMissingCOAMap, dgvMapping, cboPeriod, btnMapAdd, dgvTBForexImported, blnEquityMov, dgvTB, blnAddCOAMap, btnPosting, sTBType, IsDBStrNull(txtRemarks.Text))
    End Sub

#End Region


End Class
