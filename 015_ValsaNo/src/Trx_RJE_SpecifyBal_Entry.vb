' Edits one specified-balance record, tied to an entity and a financial period, in two detail
' grids, with a summary grid for picking stored records. All loading, validation, saving and
' deletion goes through pclsTrxRJESpecifyBalEntry, while this form keeps the grids, rates and
' prompts in step. Choosing an entity and a period enables the grids and fetches the closing and
' average currency rates. In the entity grid, the closing rate then supplies each row's default
' Rate and its LocalAmount. The flags bIsLoadForm, mblnDirty, sFinCode and iCurRow are shared by
' every handler. Each reset runs gf_ClearForm, sets bIsLoadForm to True, calls gf_IntializeForm
' and ClearForm, then sets bIsLoadForm back to False.
Imports DrateTix
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports DrateTix.clsExtend
Imports ValsaNo.GlobalModule


Public Class Trx_RJE_SpecifyBal_Entry

#Region "Module Level Variables"
    ''' <summary>
    ''' Business object behind every load, validate, save, delete and security check on this form.
    ''' </summary>
    Private pclsTrxRJESpecifyBalEntry As New clsTrxRJESpecifyBalEntry
    ''' <summary>
    ''' Used here only through pf_EntityIsGroup, which decides whether the group grid is enabled.
    ''' </summary>
    Private pclsTrxCashFlowExtraEntry As New clsTrxCashFlowExtraEntry

    ''' <summary>
    ''' Set to 1 while the Close toolbar handler runs, so that tabpDetails_Leave does not raise a
    ''' second save prompt. It is reset to 0 afterwards and again on FormClosed.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' Code of the loaded record, taken from the Fin_RJE_SpecifyBal_Code column of the summary
    ''' grid. ClearForm empties it. Validate, save and delete all receive it.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' Set to Yes by lookup changes and by any grid cell change. Reset to No after each load, save
    ''' or reset. It is passed to gf_CloseForm and gf_NavigateRecord, which decide whether to
    ''' prompt.
    ''' </summary>
    Private mblnDirty As Modified
    ''' <summary>
    ''' Holds Modified values in an Integer. It is Yes after a stored record is loaded from the
    ''' summary grid and No after a reset, and it is passed to gf_DeleteTrans.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Summary-grid row index of the loaded record. NavigateUp and NavigateDown move it by one
    ''' after loading the neighbouring row.
    ''' </summary>
    Private iCurRow As Integer

    ''' <summary>
    ''' Starts True, so the events raised while the form loads are ignored. objLookUpCommon and both
    ''' CellValueChanged handlers skip their work while it is True.
    ''' </summary>
    Private bIsLoadForm As Boolean = True
    ''' <summary>
    ''' Passed to the validation routines to mark faulty controls. It is cleared on lookup changes
    ''' and when the user leaves or clicks the tabs.
    ''' </summary>
    Private ErrorProvider As New ErrorProvider

    ''' <summary>
    ''' Shared by both detail grids. CellValueChanged sets it for a non-empty COA_Code or AccDesc,
    ''' and CellEndEdit clears it after running the account lookups once.
    ''' </summary>
    Private bCellIsChange As Boolean = False  'New, added to monitor whether cell value have been finally
    'changed, so not to call the database too frequently

#End Region

#Region "Constructor"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

    ''' <summary>
    ''' Clears the close-in-progress marker, so a form reopened from the same instance does not skip
    ''' its tab-leave prompt.
    ''' </summary>
    Private Sub Trx_RJE_SpecifyBal_Entry_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' Initialisation runs while bIsLoadForm is still at its starting value of True, so the lookup
    ''' text changes it causes do not mark the form dirty or fetch rates. Only after ClearForm is
    ''' the form marked clean and tracking switched on. The view-right check sits outside the Try.
    ''' </summary>
    Private Sub Trx_CashFlow_Extra_Entry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnAllow As Boolean
        Try
            Call pclsTrxRJESpecifyBalEntry.gf_IntializeForm(Me.dgvSummary, Me.dgvRJESpecifyBalGroup, Me.dgvRJESpecifyBalEntity, Me.cboEntity, Me.lblPeriod, Me.cboPeriod)

            Call ClearForm()
            mblnDirty = Modified.No
            bIsLoadForm = False

        Catch ex As Exception
            ' Clears the flag on failure as well, so lookups and grids still react to the user
            ' after a failed load.
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try

        'First validate whether the user is a valid one and has the right to access the form
        '******************************** Step 1: Allow View Right *****************************************
        blnAllow = gf_ValidateAllowViewForm("RJETranx", UserGroupId, False)
        ' Users without view rights for "RJETranx" have the form closed right after loading, also
        ' when loading failed.
        If blnAllow = False Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Adapts the period lookup's columns to pTransactionYearType. "Year" hides both codes and
    ''' shows FiscalYear. "Quarter" renames Fin_Quater_Code. Any other value is treated as
    ''' period-based and shows FiscalPeriod. Each named column must exist in the lookup's data, or
    ''' the indexer throws.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            If pclsTrxRJESpecifyBalEntry.pTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxRJESpecifyBalEntry.pTransactionYearType = "Quarter" Then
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
    ''' Period and entity changes share the same handling in objLookUpCommon.
    ''' </summary>
    Private Sub cboPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        Call objLookUpCommon(Me.cboPeriod)
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("SubGroup_Code").Visible = False
            .Columns("Description").HeaderText = "Subsidiary"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        Call objLookUpCommon(Me.cboEntity)
    End Sub

    ''' <summary>
    ''' Does nothing while bIsLoadForm is True. If either lookup is cleared, both grids are
    ''' disabled. Otherwise the detail grids are re-initialised through gf_Initializeform, and the
    ''' grids are enabled only once both lookups have text. The closing and average rates are
    ''' fetched whenever the changed lookup is non-empty, even if the other lookup is still empty.
    ''' </summary>
    Private Sub objLookUpCommon(ByVal sender As Object)
        If Not bIsLoadForm Then
            ErrorProvider.Clear()
            mblnDirty = Modified.Yes

            ' The sender is expected to be one of the two FMerge_LookUp controls that call this
            ' method.
            Dim objSender As DrateTix.FMerge_LookUp = sender

            If objSender.Text.Trim = "" Then
                Me.dgvRJESpecifyBalGroup.Enabled = False
                Me.dgvRJESpecifyBalEntity.Enabled = False

            Else
                Call pclsTrxRJESpecifyBalEntry.gf_Initializeform(dgvRJESpecifyBalGroup, dgvRJESpecifyBalEntity)

                If Me.cboEntity.Text <> "" And Me.cboPeriod.Text <> "" Then

                    ' The entity grid is always enabled once entity and period are both set. The
                    ' group grid also needs the entity to be a group.
                    Me.tabRJESpecifyBal.SelectTab("TabRJESpecifyBalEntity")
                    Me.dgvRJESpecifyBalEntity.Enabled = True

                    ' Text is indexed by column name here to read the entity's main code.
                    If Not pclsTrxCashFlowExtraEntry.pf_EntityIsGroup(Me.cboEntity.Text("Fin_Entity_Main_Code")) Then
                        Me.dgvRJESpecifyBalGroup.Enabled = False
                    Else
                        Me.dgvRJESpecifyBalGroup.Enabled = True
                    End If

                End If
                ' Fills numAddCloRate, which the entity grid later copies into every row whose
                ' ManualRate is not set.
                gf_RetrieveCurrency(Me.cboEntity, Me.numAddCloRate, Me.numAddCloCode, Me.numAddCloDesc, Me.cboPeriod, "Closing")
                gf_RetrieveCurrency(Me.cboEntity, Me.numAddAvrRate, Me.numAddAvrCode, Me.numAddAvrDesc, Me.cboPeriod, "Average")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Editing is cancelled when no cell is selected. Otherwise the business class prepares any
    ''' lookup list for the edited column. Errors are shown in a plain message box, not through
    ''' gclsError.
    ''' </summary>
    Private Sub dgvRJESpecifyBalGroup_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvRJESpecifyBalGroup.CellBeginEdit
        Try
            With Me.dgvRJESpecifyBalGroup
                If .SelectedCells.Count > 0 Then
                    Call pclsTrxRJESpecifyBalEntry.gf_DetailDatagridLookupColumn(Me.dgvRJESpecifyBalGroup, e.ColumnIndex)
                Else
                    e.Cancel = True
                End If
            End With

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Also runs from CellLeave, so formatting and account lookups happen whenever the user moves
    ''' off a cell, edited or not.
    ''' </summary>
    Private Sub dgvRJESpecifyBalGroup_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRJESpecifyBalGroup.CellEndEdit
        Dim dblAmt As Double
        With dgvRJESpecifyBalGroup
            If .SelectedCells.Count > 0 Then
                'Clear error message from last time
                .SelectedCells(0).ErrorText = ""
                If e.RowIndex > -1 Then
                    ' Column 3 is chosen by position, not by name. Reordering the columns changes
                    ' which column is formatted as a whole-number amount. For example, 1234.56
                    ' becomes "1,235" under an en-US culture.
                    If e.ColumnIndex = 3 Then
                        With .Rows(e.RowIndex).Cells(e.ColumnIndex)
                            dblAmt = IsDBNumberNull(.Value)
                            .Value = dblAmt.ToString("N0")
                        End With
                    End If
                End If

                ' The description and level-1 code lookups run only when CellValueChanged has
                ' flagged a real, non-empty account change. This avoids a database call on every
                ' leave.
                If e.ColumnIndex = .Columns("COA_Code").Index Or e.ColumnIndex = .Columns("AccDesc").Index Then
                    If bCellIsChange Then
                        Call pclsTrxRJESpecifyBalEntry.gf_GetChartOfAccDesc(dgvRJESpecifyBalGroup, e.ColumnIndex)
                        Call pclsTrxRJESpecifyBalEntry.gf_GetChartOfCOALevel1Code(dgvRJESpecifyBalGroup)
                        bCellIsChange = False
                    End If
                End If

            End If
        End With
    End Sub

    Private Sub dgvRJESpecifyBalGroup_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRJESpecifyBalGroup.CellLeave
        Call dgvRJESpecifyBalGroup_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' The dirty flag is set before the load check. Loaders therefore reset mblnDirty to No after
    ''' they finish filling the grid.
    ''' </summary>
    Private Sub dgvRJESpecifyBalGroup_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRJESpecifyBalGroup.CellValueChanged
        mblnDirty = Modified.Yes
        With dgvRJESpecifyBalGroup
            If Not bIsLoadForm Then
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = .Columns("COA_Code").Index Or e.ColumnIndex = .Columns("AccDesc").Index Then
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "" Then
                            bCellIsChange = True
                        End If
                    End If
                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' Same begin-edit rule as the group grid: with no selected cell the edit is cancelled.
    ''' </summary>
    Private Sub dgvRJESpecifyBalEntity_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvRJESpecifyBalEntity.CellBeginEdit
        Try
            With Me.dgvRJESpecifyBalEntity
                If .SelectedCells.Count > 0 Then
                    Call pclsTrxRJESpecifyBalEntry.gf_DetailDatagridLookupColumn(Me.dgvRJESpecifyBalEntity, e.ColumnIndex)
                Else
                    e.Cancel = True
                End If
            End With

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Matches the group grid handler, and also keeps each row's Rate and LocalAmount current. It
    ''' also runs from CellLeave.
    ''' </summary>
    Private Sub dgvRJESpecifyBalEntity_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRJESpecifyBalEntity.CellEndEdit
        Dim dblAmt As Double

        With dgvRJESpecifyBalEntity

            If .SelectedCells.Count > 0 Then
                'Clear error message from last time
                .SelectedCells(0).ErrorText = ""
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = 3 Then

                        With .Rows(e.RowIndex).Cells(e.ColumnIndex)
                            dblAmt = IsDBNumberNull(.Value)
                            .Value = dblAmt.ToString("N0")
                        End With
                    End If
                End If

                If e.ColumnIndex = .Columns("COA_Code").Index Or e.ColumnIndex = .Columns("AccDesc").Index Then
                    If bCellIsChange Then
                        Call pclsTrxRJESpecifyBalEntry.gf_GetChartOfAccDesc(dgvRJESpecifyBalEntity, e.ColumnIndex)
                        Call pclsTrxRJESpecifyBalEntry.gf_GetChartOfCOALevel1Code(dgvRJESpecifyBalEntity)
                        bCellIsChange = False
                    End If
                End If

                ' When ManualRate is False, Rate is copied from the closing-rate box and locked
                ' with a beige background. When it is True, the cell is editable on white. If
                ' evaluating the check throws, the catch applies the locked automatic-rate branch.
                Try
                    If .Item(.Columns("ManualRate").Index, e.RowIndex).Value = False Then  'Make the column read-only, the number box will show rate that is auto retrieved
                        .Item(.Columns("Rate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(IsDBNumberNull(Me.numAddCloRate.Text))
                        .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = True
                    Else            'Make the column accessible by user, user can input rate 
                        .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.White
                        .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = False
                    End If
                Catch ex As Exception
                    .Item(.Columns("Rate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(IsDBNumberNull(Me.numAddCloRate.Text))
                    .Item(.Columns("Rate").Index, e.RowIndex).Style.BackColor = Color.Beige
                    .Item(.Columns("Rate").Index, e.RowIndex).ReadOnly = True
                End Try
                ' A rate the user typed is reformatted through gf_NumBoxFormatNumber.
                If e.ColumnIndex = .Columns("Rate").Index Then
                    .Item(.Columns("Rate").Index, e.RowIndex).Value = gf_NumBoxFormatNumber(IsDBNumberNull(.Item(.Columns("Rate").Index, e.RowIndex).Value))
                End If
                ' LocalAmount is recomputed on every end-edit or leave in the row, whichever
                ' column changed. For example, an Amount of 1000 and a Rate of 3.5 give 3500,
                ' formatted by FormatNumber.
                .Rows(e.RowIndex).Cells("LocalAmount").Value = FMergeBusiness.clsExtended.FormatNumber(IsDBNumberNull(.Rows(e.RowIndex).Cells("Amount").Value) * IsDBNumberNull(.Rows(e.RowIndex).Cells("Rate").Value), False)


            End If
        End With
    End Sub

    ''' <summary>
    ''' Reuses the end-edit logic, so rate locking and LocalAmount also refresh when the user only
    ''' passes through a cell.
    ''' </summary>
    Private Sub dgvRJESpecifyBalEntity_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRJESpecifyBalEntity.CellLeave
        Call dgvRJESpecifyBalEntity_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Marks the form dirty even during loads. Callers clear mblnDirty afterwards.
    ''' </summary>
    Private Sub dgvRJESpecifyBalEntity_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRJESpecifyBalEntity.CellValueChanged
        mblnDirty = Modified.Yes
        With dgvRJESpecifyBalEntity
            If Not bIsLoadForm Then
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = .Columns("COA_Code").Index Or e.ColumnIndex = .Columns("AccDesc").Index Then
                        If .Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "" Then
                            bCellIsChange = True
                        End If
                    End If
                End If
            End If

        End With

    End Sub


    ''' <summary>
    ''' Starts a blank record. bIsLoadForm is True around initialisation, so the lookup resets do
    ''' not fetch rates or mark the form dirty. The form is then marked clean and the details tab is
    ''' shown.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsTrxRJESpecifyBalEntry
            Call .gf_ClearForm(Me)
            bIsLoadForm = True
            Call .gf_IntializeForm(Me.dgvSummary, Me.dgvRJESpecifyBalGroup, Me.dgvRJESpecifyBalEntity, Me.cboEntity, Me.lblPeriod, Me.cboPeriod)
            Call ClearForm()
            bIsLoadForm = False
        End With

        Me.cboEntity.Focus()
        mblnDirty = Modified.No

        Me.tabInfomation.SelectTab("tabpDetails")
    End Sub

    ''' <summary>
    ''' Loads the summary row that was double-clicked. Its index is kept in iCurRow for the Up and
    ''' Down buttons. iDeleteDirty is set to Yes to record that a stored record is open.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick

        If Me.dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        ' CurrentRow is read only after the row count check, so an empty summary grid exits early.
        iCurRow = Me.dgvSummary.dgvData.CurrentRow.Index

        sFinCode = CStr(Me.dgvSummary.dgvData.CurrentRow.Cells("Fin_RJE_SpecifyBal_Code").Value)
        bIsLoadForm = True
        Call RetrieveFormData()
        bIsLoadForm = False
        Me.tabInfomation.SelectTab("tabpDetails")
        Me.cboEntity.Focus()

        iDeleteDirty = Modified.Yes

        mblnDirty = Modified.No
    End Sub

    ''' <summary>
    ''' Form-local part of the reset, which complements gf_ClearForm. It empties the record code and
    ''' currency boxes, sets both rates to "0", unchecks the skip-validation box, and disables both
    ''' grids until the lookups are filled again.
    ''' </summary>
    Private Sub ClearForm()
        sFinCode = ""

        Me.numAddAvrCode.Text = ""
        Me.numAddAvrDesc.Text = ""
        Me.numAddAvrRate.Text = "0"
        Me.numAddCloCode.Text = ""
        Me.numAddCloDesc.Text = ""
        Me.numAddCloRate.Text = "0"

        Me.tabRJESpecifyBal.SelectTab("TabRJESpecifyBalEntity")

        Me.chkDoNotValidateSpecifyBal.Checked = False

        Me.dgvRJESpecifyBalGroup.Enabled = False
        Me.dgvRJESpecifyBalEntity.Enabled = False
    End Sub

    ''' <summary>
    ''' Four gates must pass in order: user security, the gf_DeleteTrans confirmation,
    ''' gf_ValidateRecord on sFinCode and the period, then gf_DeleteRecord. The form is reset only
    ''' after a successful delete. Any failure leaves the record on screen.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        With pclsTrxRJESpecifyBalEntry
            If .gf_ValidateUserSecurities(False) Then
                If gf_DeleteTrans(iDeleteDirty) = Windows.Forms.DialogResult.Yes Then
                    If .gf_ValidateRecord(ErrorProvider, sFinCode, True, Me.cboPeriod) Then
                        If .gf_DeleteRecord(sFinCode, True, Me.Name) Then
                            Call .gf_ClearForm(Me)
                            bIsLoadForm = True
                            Call .gf_IntializeForm(Me.dgvSummary, Me.dgvRJESpecifyBalGroup, Me.dgvRJESpecifyBalEntity, Me.cboEntity, Me.lblPeriod, Me.cboPeriod)
                            Call ClearForm()
                            bIsLoadForm = False

                            mblnDirty = Modified.No
                            iDeleteDirty = Modified.No
                            Me.cboEntity.Focus()
                            tabInfomation.SelectTab("tabpDetails")
                        End If
                    End If
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Stops at the first failing step (security, validation or save), leaving the form open and
    ''' dirty. After a successful save it marks the form clean and disables the grids before
    ''' closing.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        With pclsTrxRJESpecifyBalEntry
            If .gf_ValidateUserSecurities(True) Then

                If Not .gf_Validate(ErrorProvider, sFinCode, Me.cboEntity, Me.cboPeriod, Me.chkDoNotValidateSpecifyBal, Me.dgvRJESpecifyBalGroup, Me.lblRJESpecifiedBalGroup, Me.dgvRJESpecifyBalEntity, Me.lblRJESpecifyBalEntity, Me.tabRJESpecifyBal) Then Exit Sub
                If Not .gf_SaveRecord(sFinCode, Me.cboEntity, Me.cboPeriod, Me.chkDoNotValidateSpecifyBal, Me.dgvRJESpecifyBalGroup, Me.dgvRJESpecifyBalEntity, Me.Name) Then Exit Sub

                mblnDirty = Modified.No

                Me.dgvRJESpecifyBalGroup.Enabled = False
                Me.dgvRJESpecifyBalEntity.Enabled = False

                Me.Close()

            Else
                Exit Sub
            End If
        End With

    End Sub

    ''' <summary>
    ''' Same security, validation and save sequence as Save and Close, followed by a full reset for
    ''' a new record.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsTrxRJESpecifyBalEntry
                'Validate before save
                If .gf_ValidateUserSecurities(True) Then

                    If Not .gf_Validate(ErrorProvider, sFinCode, Me.cboEntity, Me.cboPeriod, Me.chkDoNotValidateSpecifyBal, Me.dgvRJESpecifyBalGroup, Me.lblRJESpecifiedBalGroup, Me.dgvRJESpecifyBalEntity, Me.lblRJESpecifyBalEntity, Me.tabRJESpecifyBal) Then Exit Sub
                    If Not .gf_SaveRecord(sFinCode, Me.cboEntity, Me.cboPeriod, Me.chkDoNotValidateSpecifyBal, Me.dgvRJESpecifyBalGroup, Me.dgvRJESpecifyBalEntity, Me.Name) Then Exit Sub

                    Call .gf_ClearForm(Me)
                    iDeleteDirty = Modified.No
                    bIsLoadForm = True
                    Call .gf_IntializeForm(Me.dgvSummary, Me.dgvRJESpecifyBalGroup, Me.dgvRJESpecifyBalEntity, Me.cboEntity, Me.lblPeriod, Me.cboPeriod)
                    Call ClearForm()
                    bIsLoadForm = False

                    Me.cboEntity.Focus()
                    mblnDirty = Modified.No
                    tabInfomation.SelectTab("tabpDetails")

                    mblnDirty = Modified.No

                End If
            End With

        Catch ex As Exception
            ' Clears the flag, so an exception during re-initialisation does not leave change
            ' tracking switched off.
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try


    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Set to 1 so that tabpDetails_Leave, which can fire while the close prompt is up, skips
        ' its own prompt.
        iClickTime = 1
        ' A Yes answer saves and closes. mblnDirty is reset only on a No answer.
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            mblnDirty = Modified.No
        End If
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' A Yes from gf_NavigateRecord saves first. A validation or save failure then cancels the
    ''' move, and the user stays on the current record. Any other answer moves without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsTrxRJESpecifyBalEntry
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

                If .gf_ValidateUserSecurities(True) Then
                    If Not .gf_Validate(ErrorProvider, sFinCode, Me.cboEntity, Me.cboPeriod, Me.chkDoNotValidateSpecifyBal, Me.dgvRJESpecifyBalGroup, Me.lblRJESpecifiedBalGroup, Me.dgvRJESpecifyBalEntity, Me.lblRJESpecifyBalEntity, Me.tabRJESpecifyBal) Then Exit Sub
                    If Not .gf_SaveRecord(sFinCode, Me.cboEntity, Me.cboPeriod, Me.chkDoNotValidateSpecifyBal, Me.dgvRJESpecifyBalGroup, Me.dgvRJESpecifyBalEntity, Me.Name) Then Exit Sub
                    Call .gf_ClearForm(Me)
                    bIsLoadForm = True
                    Call .gf_IntializeForm(Me.dgvSummary, Me.dgvRJESpecifyBalGroup, Me.dgvRJESpecifyBalEntity, Me.cboEntity, Me.lblPeriod, Me.cboPeriod)
                    Call ClearForm()
                    bIsLoadForm = False

                    Me.cboEntity.Focus()
                    tabInfomation.SelectTab("tabpDetails")
                    Call NavigateUp()
                End If
            Else
                Call NavigateUp()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Mirrors the Up button, except that it does not reselect the details tab after saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsTrxRJESpecifyBalEntry
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

                If .gf_ValidateUserSecurities(True) Then
                    If Not .gf_Validate(ErrorProvider, sFinCode, Me.cboEntity, Me.cboPeriod, Me.chkDoNotValidateSpecifyBal, Me.dgvRJESpecifyBalGroup, Me.lblRJESpecifiedBalGroup, Me.dgvRJESpecifyBalEntity, Me.lblRJESpecifyBalEntity, Me.tabRJESpecifyBal) Then Exit Sub
                    If Not .gf_SaveRecord(sFinCode, Me.cboEntity, Me.cboPeriod, Me.chkDoNotValidateSpecifyBal, Me.dgvRJESpecifyBalGroup, Me.dgvRJESpecifyBalEntity, Me.Name) Then Exit Sub
                    Call .gf_ClearForm(Me)
                    bIsLoadForm = True
                    Call .gf_IntializeForm(Me.dgvSummary, Me.dgvRJESpecifyBalGroup, Me.dgvRJESpecifyBalEntity, Me.cboEntity, Me.lblPeriod, Me.cboPeriod)
                    Call ClearForm()
                    bIsLoadForm = False

                    Me.cboEntity.Focus()
                    Call NavigateDown()
                End If
            Else
                Call NavigateDown()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Does nothing on the first row. For example, with iCurRow at 2 it loads row 1 and sets
    ''' iCurRow to 1. RetrieveFormData handles its own errors, so the index moves even if the
    ''' retrieval failed.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then

                Me.sFinCode = Me.dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_RJE_SpecifyBal_Code").Value
                bIsLoadForm = True
                Call RetrieveFormData()
                bIsLoadForm = False
                iDeleteDirty = Modified.Yes
                mblnDirty = Modified.No
                iCurRow = iCurRow - 1

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The upper bound is Rows.Count - 1. With 5 summary rows, iCurRow 4 is the last one and the
    ''' call does nothing.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < Me.dgvSummary.dgvData.Rows.Count - 1 Then
                Me.sFinCode = Me.dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_RJE_SpecifyBal_Code").Value
                bIsLoadForm = True
                Call RetrieveFormData()
                bIsLoadForm = False
                iDeleteDirty = Modified.Yes
                mblnDirty = Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selecting the first tab discards the current edit without a prompt and resets the form.
    ''' Selecting any other tab only focuses the entity lookup and marks the form clean.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        If Me.tabInfomation.SelectedIndex = 0 Then
            With pclsTrxRJESpecifyBalEntry
                Call .gf_ClearForm(Me)
                bIsLoadForm = True
                Call .gf_IntializeForm(Me.dgvSummary, Me.dgvRJESpecifyBalGroup, Me.dgvRJESpecifyBalEntity, Me.cboEntity, Me.lblPeriod, Me.cboPeriod)
                Call ClearForm()
                bIsLoadForm = False
            End With

            ErrorProvider.Clear()
            mblnDirty = Modified.No
            iDeleteDirty = Modified.No
        Else
            Me.cboEntity.Focus()
            mblnDirty = Modified.No
        End If
    End Sub

    ''' <summary>
    ''' Skipped while the Close toolbar handler runs, and acts only when focus has moved to the tab
    ''' control itself. A Yes answer goes through the Save and New path. Any other answer, including
    ''' cancel, discards the edit and resets the form.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ErrorProvider.Clear()
        If iClickTime = 1 Then Exit Sub
        If tabInfomation.Focused Then

            With Me.pclsTrxRJESpecifyBalEntry
                If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                    Call tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    Call .gf_ClearForm(Me)
                    bIsLoadForm = True
                    Call .gf_IntializeForm(Me.dgvSummary, Me.dgvRJESpecifyBalGroup, Me.dgvRJESpecifyBalEntity, Me.cboEntity, Me.lblPeriod, Me.cboPeriod)
                    Call ClearForm()
                    bIsLoadForm = False

                    mblnDirty = Modified.No
                    iDeleteDirty = Modified.No
                End If

            End With

        End If


    End Sub

    ''' <summary>
    ''' gf_RetrieveRecord fills every control from sFinCode and returns whether the grids may be
    ''' edited. When it returns False, both grids keep their previous enabled state. The group grid
    ''' is enabled only for an entity that is a group.
    ''' </summary>
    Private Sub RetrieveFormData()
        Try
            Dim blnEnabled As Boolean
            With pclsTrxRJESpecifyBalEntry
                blnEnabled = .gf_RetrieveRecord(sFinCode, Me.cboEntity, Me.lblPeriod, Me.cboPeriod, Me.numAddAvrRate, Me.numAddAvrCode, Me.numAddAvrDesc, Me.chkDoNotValidateSpecifyBal, Me.dgvRJESpecifyBalGroup, Me.dgvRJESpecifyBalEntity, Me.numAddCloRate, Me.numAddCloCode, Me.numAddCloDesc)
                If blnEnabled Then
                    Me.dgvRJESpecifyBalEntity.Enabled = True
                    If Not pclsTrxCashFlowExtraEntry.pf_EntityIsGroup(Me.cboEntity.Text("Fin_Entity_Main_Code")) Then
                        dgvRJESpecifyBalGroup.Enabled = False
                    Else
                        Me.dgvRJESpecifyBalGroup.Enabled = True
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Requires batch-process rights and a passing three-argument gf_Validate on entity and period.
    ''' It then refetches both rates and pushes the closing rate into the entity grid's automatic
    ''' rows. The form is disabled meanwhile, while a background thread runs BackgroundProcessBar.
    ''' </summary>
    Private Sub btnRate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRate.Click
        With pclsTrxRJESpecifyBalEntry
            If .gf_ValidateBatchProcessUserSecurities Then
                If Not .gf_Validate(ErrorProvider, Me.cboEntity, Me.cboPeriod) Then
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End With

        Call gf_RetrieveCurrency(Me.cboEntity, Me.numAddCloRate, Me.numAddCloCode, Me.numAddCloDesc, Me.cboPeriod, "Closing")
        Call gf_RetrieveCurrency(Me.cboEntity, Me.numAddAvrRate, Me.numAddAvrCode, Me.numAddAvrDesc, Me.cboPeriod, "Average")

        Dim th As System.Threading.Thread

        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        th = Nothing
        th = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        th.Priority = System.Threading.ThreadPriority.Highest
        ' As a background thread it does not keep the process alive if the form closes.
        th.IsBackground = True
        th.Start()

        Try

            ' The grid refresh runs on the UI thread. The one-second sleep keeps the form disabled
            ' for at least that long afterwards.
            Call ps_RefreshDetailRateDetail(dgvRJESpecifyBalEntity)

            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ex As Exception
            ' If an abort is pending on this thread, ResetAbort cancels it, so the handler can
            ' finish restoring the form.
            If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                System.Threading.Thread.ResetAbort()
            End If
            System.Threading.Thread.Sleep(1000)
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try

    End Sub

    ''' <summary>
    ''' Updates every row whose ManualRate is not set. Rows whose COA_Code cell has a non-empty Tag
    ''' get the current closing rate. LocalAmount is then recomputed from the row's rate, new or
    ''' existing, and the row is made visible. For example, an Amount of 200 at a closing rate of
    ''' 4.1 gives 820. Rows marked ManualRate are left as they are.
    ''' </summary>
    Private Sub ps_RefreshDetailRateDetail(ByRef objDataGrid As FMerge_DataGridViewEntry)
        'Purpose    : This routine is to refresh currency rate into the dgbDetail based on transaction date
        'Accept     : objDataGrid - refer to dgvDetail
        With objDataGrid

            Dim i As Integer
            If .Rows.Count > 0 Then
                For i = 0 To .Rows.Count - 1
                    If Not CBool(.Rows(i).Cells("ManualRate").Value) Then
                        If IsDBStrNull(.Rows(i).Cells("COA_Code").Tag) <> "" Then
                            .Rows(i).Cells("Rate").Value = gf_NumBoxFormatNumber(IsDBNumberNull(Me.numAddCloRate.Text))
                        End If
                        .Rows(i).Cells("LocalAmount").Value = FMergeBusiness.clsExtended.FormatNumber(IsDBNumberNull(.Rows(i).Cells("Amount").Value) * IsDBNumberNull(.Rows(i).Cells("Rate").Value), False)
                        .Rows(i).Visible = True
                    End If
                Next
            End If
        End With
    End Sub
End Class
