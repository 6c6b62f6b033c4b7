' Runs a Windows Forms screen for listing, entering, editing, navigating and deleting journal
' entries, with a summary tab (dgvSummary) and a details tab holding a group or entity choice, a
' period, remarks and a detail grid. Data work (initialise, validate, save, retrieve, delete,
' totals) goes to the pclsNTFSV2JournalEntry business object; the form keeps the shared state:
' sFinCode as the current record key, iCurRow as its summary-row position, mblnDirty for unsaved
' edits and bIsLoadForm to mute grid change tracking during programmatic loads. Every reset runs
' gf_ClearForm, then ClearForm, then gf_IntializeForm between bIsLoadForm = True and False, then
' sets mblnDirty back to False. In the detail grid, cells unlock in a chain (journal rule, journal
' number, account code or description, then cell description, total and nature), and editing a
' link re-locks everything after it.
Imports FMergeBusiness
Imports FMergeBusiness.clsData

Public Class Trx_NTFSV2_Journal_Entry

    ' <summary>
    '   Private variables
    ' </summary>
#Region "Private Variables"
    ''' <summary>
    ''' Single business object for this form; it also supplies pgTransactionYearType, which decides
    ''' how the period lookup is laid out.
    ''' </summary>
    Private pclsNTFSV2JournalEntry As New clsNTFSV2JournalEntry
    ''' <summary>
    ''' Used only to narrow the entity list to the chosen group when the group box loses focus.
    ''' </summary>
    Private pclsJournalEntry As New clsJournalEntry
    ''' <summary>
    ''' Set to 1 only while the toolbar Close handler runs, so tabpDetails_Leave skips its own save
    ''' prompt during that time; it is reset to 0 afterwards and on FormClosed.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' Key of the record shown on the details tab, read from the summary grid's
    ''' Fin_NotesV2_JournalCode column; ClearForm empties it, and it is passed to validate, save and
    ''' delete.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' Unsaved-change flag passed to the close and navigate prompts; loads and resets set it back
    ''' to False after they finish, because their own control changes set it to True.
    ''' </summary>
    Private mblnDirty As Modified
    ''' <summary>
    ''' 1 once a record is loaded from the summary grid or by navigation, 0 after any reset or
    ''' delete; passed to gf_DeleteTrans when deletion is confirmed.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Row index in dgvSummary.dgvData of the loaded record; NavigateUp and NavigateDown move it by
    ''' exactly one.
    ''' </summary>
    Private iCurRow As Integer
    ''' <summary>
    ''' Starts True so grid value changes raised during the first Load do not mark key cells as
    ''' changed; every later gf_IntializeForm or RetrieveFormData call is wrapped by setting it True
    ''' then False.
    ''' </summary>
    Private bIsLoadForm As Boolean = True
    Private ErrorProvider As New ErrorProvider()
    ''' <summary>
    ''' Raised by CellValueChanged for the key columns and consumed by CellEndEdit, which re-locks
    ''' dependent cells and then clears it, so the lock logic runs once per real change.
    ''' </summary>
    Private bCellIsChange As Boolean = False
    Public dsData As New DataGridView
    ''' <summary>
    ''' Summary filter text taken from dgvSummary.lblFilter when moving to the details tab, and
    ''' reapplied when the summary tab is clicked again.
    ''' </summary>
    Public lFilter As String
    Public dtTable As DataTable
#End Region


#Region "Form Event"

    ' <summary>
    '   Form closed event
    ' </summary>
#Region "Private Events"
    ''' <summary>
    ''' Clears the Close-in-progress marker so a reopened form starts with tab-leave prompting
    ''' active.
    ''' </summary>
    Private Sub Trx_NTFSV2_Journal_Entry_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        iClickTime = 0
    End Sub

#End Region

    ' <summary>
    '   Public Event
    '     + Load form
    ' </summary>

#Region "Public Event"
    ''' <summary>
    ''' Setup order matters: field lengths and lookups are prepared first, ClearForm then empties
    ''' form fields, and only after that are the dirty flag and bIsLoadForm reset, so setup changes
    ''' are not taken as user edits.
    ''' </summary>
    Private Sub Trx_NTFSV2_Journal_Entry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With pclsNTFSV2JournalEntry
                .gf_SetMaxlength(Me, "Trx_NotesV2_JournalMain", Nothing)

                .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboGroup, txtJournalNo, lblPeriod, cboPeriod)
            End With

            ClearForm()

            ' ClearForm's text assignments can raise DataTextChanged, which sets the flag to True;
            ' resetting here starts the form clean.
            mblnDirty = Modified.False

            'disable grid when loading form
            dgvDetails.Enabled = False

            ' From here on, grid value changes count toward the lock/unlock chain in the detail
            ' grid.
            bIsLoadForm = False

            ' Checked last, after setup; a user without view rights for "NTFSTrans" gets the form
            ' closed straight away.
            If Not gf_ValidateAllowViewForm("NTFSTrans", clsData.UserGroupId, False) Then
                Me.Close()
            End If

        Catch ex As Exception

        End Try

    End Sub
#End Region
#End Region

    ' <summary>
    '   Private Event
    '     + cbo leave, change
    ' </summary>
#Region "Private Event"
    ''' <summary>
    ''' Lays out the period lookup for the transaction year type: "Year" shows the financial year
    ''' column, "Quarter" relabels the quarter column, and any other value shows the fiscal period;
    ''' the named columns must exist in the lookup data for that type or the column lookup throws.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        Dim dgv As DataGridView = cboPeriod.frmLookUpDGV.dgvLookUp

        If pclsNTFSV2JournalEntry.pgTransactionYearType = "Year" Then
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("Fin_Year_Code").Visible = False
            dgv.Columns("FiscalYear").HeaderText = "Financial Year"
            dgv.Columns("FiscalYear").Width = 105
        ElseIf pclsNTFSV2JournalEntry.pgTransactionYearType = "Quarter" Then
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
        Else
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("RowNo").Visible = False
            dgv.Columns("FiscalPeriod").HeaderText = "Financial Period"
            dgv.Columns("FiscalPeriod").Width = 105

        End If

        ' Only drops the local reference; the lookup grid itself is untouched.
        dgv = Nothing

    End Sub

    Private Sub cboGroup_DataCompleteBinding(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        cboGroupDetailDataBinding(cboGroup)
    End Sub

    ''' <summary>
    ''' Group and entity are mutually exclusive. Typing a group empties the entity, which fires
    ''' cboEntity_TextChanged and briefly disables the grid; the branch below then runs afterwards
    ''' and re-enables it, so the final state follows the group. A whitespace-only group still
    ''' clears the entity but leaves the grid disabled.
    ''' </summary>
    Private Sub cboGroup_TextChanged(sender As Object, e As EventArgs) Handles cboGroup.TextChanged
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If

        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
            dgvDetails.Enabled = False
        Else
            dgvDetails.Enabled = True
            cboEntity.Enabled = False
        End If
        mblnDirty = Modified.True
    End Sub

    ''' <summary>
    ''' Narrows the entity lookup to the chosen group whenever focus leaves the group box.
    ''' </summary>
    Private Sub cboGroup_Leave(sender As Object, e As EventArgs) Handles cboGroup.Leave
        Call pclsJournalEntry.gf_FilterEntity(Me.cboEntity, Me.cboGroup)
    End Sub

    Private Sub cboEntity_DataCompleteBinding(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        cboEntityDetailDataBinding(cboEntity)
    End Sub

    ''' <summary>
    ''' Hides the code columns of the entity lookup and labels its description column as the
    ''' subsidiary name.
    ''' </summary>
    Private Sub cboEntityDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        Dim dgv As DataGridView = cboLookup.frmLookUpDGV.dgvLookUp
        dgv.Columns("Fin_Entity_Main_Code").Visible = False
        dgv.Columns("SubGroup_Code").Visible = False
        dgv.Columns("Description").HeaderText = "Subsidiary"
        dgv.Columns("Description").Width = 105
        dgv = Nothing
    End Sub

    ''' <summary>
    ''' Same layout for the group lookup, with the description labelled as the group name.
    ''' </summary>
    Private Sub cboGroupDetailDataBinding(ByRef cboLookup As DrateTix.FMerge_LookUp)
        Dim dgv As DataGridView = cboLookup.frmLookUpDGV.dgvLookUp
        dgv.Columns("Fin_Entity_Main_Code").Visible = False
        dgv.Columns("Description").HeaderText = "Group"
        dgv.Columns("Description").Width = 105
        dgv = Nothing
    End Sub

    ''' <summary>
    ''' Mirror of cboGroup_TextChanged: a non-empty entity clears the group, enables the detail grid
    ''' and locks the group box.
    ''' </summary>
    Private Sub cboEntity_TextChanged(sender As Object, e As EventArgs) Handles cboEntity.TextChanged
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If

        If cboEntity.Text.Trim = "" Then
            dgvDetails.Enabled = False
            cboGroup.Enabled = True
        Else
            dgvDetails.Enabled = True
            cboGroup.Enabled = False
        End If
        mblnDirty = Modified.True

    End Sub
#End Region

    ' <summary>
    '   Private Event grid view
    '     + grid cell click, format
    ' </summary>
#Region "Private Event grid view"

    ''' <summary>
    ''' Before a detail cell is edited, passes the edited column and the row's JournalRule,
    ''' JournalNo and COA_Code tags to gf_DatagridLookupColumn, together with the group, entity and
    ''' period; with no selected cell the edit is cancelled, and errors are shown in a message box.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        Try
            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    pclsNTFSV2JournalEntry.gf_DatagridLookupColumn(dgvDetails, e.ColumnIndex, cboEntity, cboGroup, cboPeriod, .Rows(e.RowIndex).Cells("JournalRule").Tag, .Rows(e.RowIndex).Cells("JournalNo").Tag, .Rows(e.RowIndex).Cells("COA_Code").Tag)
                Else
                    e.Cancel = True
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the IQ column, for users with batch-process rights, refreshes the current row's
    ''' Total and then the form total.
    ''' </summary>
    Private Sub dgvDetails_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellClick
        With dgvDetails
            If .SelectedCells.Count > 0 Then
                If e.ColumnIndex = .Columns("IQ").Index Then
                    If pclsNTFSV2JournalEntry.gf_ValidateBatchProcessUserSecurities Then
                        ' Only when all four tags (rule, journal number, account, cell
                        ' description) are non-empty is the amount fetched for the chosen
                        ' group/entity/period; otherwise the existing Total is just reformatted.
                        If clsExtended.IsDBStrNull(.CurrentRow.Cells("JournalRule").Tag) > "" And clsExtended.IsDBStrNull(.CurrentRow.Cells("JournalNo").Tag) > "" And clsExtended.IsDBStrNull(.CurrentRow.Cells("COA_Code").Tag) > "" And clsExtended.IsDBStrNull(.CurrentRow.Cells("CellDescription").Tag) > "" Then
                            .CurrentRow.Cells("Total").Value = clsExtended.FormatNumber(pclsNTFSV2JournalEntry.gf_RetrieveTransAmt(Me.cboGroup, Me.cboEntity, Me.cboPeriod, .CurrentRow.Cells("JournalNo").Tag, .CurrentRow.Cells("COA_Code").Tag), False)
                        Else
                            .CurrentRow.Cells("Total").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.CurrentRow.Cells("Total").Value), False)
                        End If

                        pclsNTFSV2JournalEntry.gf_TotalDebitCredit(dgvDetails, txtTotal)
                    End If
                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs on end of edit and also from CellLeave; it clears the first selected cell's error,
    ''' formats column 7, applies the lock chain when a key cell changed, and always recomputes the
    ''' form total.
    ''' </summary>
    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        With dgvDetails
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.RowIndex > -1 Then 'make sure this is not a new row
                    ' Column 7 is rewritten as a whole number with group separators, e.g. 1234.6
                    ' becomes "1,235" under a culture using commas.
                    If e.ColumnIndex = 7 Then
                        dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = clsExtended.IsDBNumberNull(dgvDetails.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).ToString("N0")
                    End If
                End If
                ' Columns 0, 1, 2, 3, 6 and 8 are the tracked key columns; the same list appears
                ' in CellValueChanged, and the two must be changed together.
                If e.ColumnIndex = 0 Or e.ColumnIndex = 1 Or e.ColumnIndex = 2 Or e.ColumnIndex = 3 Or e.ColumnIndex = 6 Or e.ColumnIndex = 8 Then
                    If bCellIsChange = True Then
                        ' A changed journal rule unlocks the journal number only if the rule is
                        ' non-empty, and always re-locks everything after it, setting Total to "0"
                        ' so an amount from the old rule is not kept.
                        If e.ColumnIndex = .Columns("JournalRule").Index Then
                            If .Rows(e.RowIndex).Cells("JournalRule").Value <> "" Then
                                .Rows(e.RowIndex).Cells("JournalNo").ReadOnly = False
                                .Rows(e.RowIndex).Cells("JournalNo").Style.BackColor = Color.White
                            Else
                                .Rows(e.RowIndex).Cells("JournalNo").ReadOnly = True
                                .Rows(e.RowIndex).Cells("JournalNo").Style.BackColor = Color.Beige
                            End If
                            .Rows(e.RowIndex).Cells("COA_Code").ReadOnly = True
                            .Rows(e.RowIndex).Cells("COA_Code").Style.BackColor = Color.Beige
                            .Rows(e.RowIndex).Cells("Description").ReadOnly = True
                            .Rows(e.RowIndex).Cells("Description").Style.BackColor = Color.Beige
                            .Rows(e.RowIndex).Cells("CellDescription").ReadOnly = True
                            .Rows(e.RowIndex).Cells("CellDescription").Style.BackColor = Color.Beige
                            .Rows(e.RowIndex).Cells("Total").Value = "0"
                            .Rows(e.RowIndex).Cells("Total").ReadOnly = True
                            .Rows(e.RowIndex).Cells("Total").Style.BackColor = Color.Beige
                            .Rows(e.RowIndex).Cells("Nature").ReadOnly = True
                            .Rows(e.RowIndex).Cells("Nature").Style.BackColor = Color.Beige
                        End If


                        ' A changed journal number unlocks the account code and description when
                        ' non-empty, and re-locks cell description, Total and Nature with Total
                        ' reset to "0".
                        If e.ColumnIndex = .Columns("JournalNo").Index Then
                            If .Rows(e.RowIndex).Cells("JournalNo").Value <> "" Then
                                .Rows(e.RowIndex).Cells("COA_Code").ReadOnly = False
                                .Rows(e.RowIndex).Cells("COA_Code").Style.BackColor = Color.White
                                .Rows(e.RowIndex).Cells("Description").ReadOnly = False
                                .Rows(e.RowIndex).Cells("Description").Style.BackColor = Color.White
                            Else
                                .Rows(e.RowIndex).Cells("COA_Code").ReadOnly = True
                                .Rows(e.RowIndex).Cells("COA_Code").Style.BackColor = Color.Beige
                                .Rows(e.RowIndex).Cells("Description").ReadOnly = True
                                .Rows(e.RowIndex).Cells("Description").Style.BackColor = Color.Beige
                            End If
                            .Rows(e.RowIndex).Cells("CellDescription").ReadOnly = True
                            .Rows(e.RowIndex).Cells("CellDescription").Style.BackColor = Color.Beige
                            .Rows(e.RowIndex).Cells("Total").Value = "0"
                            .Rows(e.RowIndex).Cells("Total").ReadOnly = True
                            .Rows(e.RowIndex).Cells("Total").Style.BackColor = Color.Beige
                            .Rows(e.RowIndex).Cells("Nature").ReadOnly = True
                            .Rows(e.RowIndex).Cells("Nature").Style.BackColor = Color.Beige
                        End If

                        ' Either the account code or the description being non-empty is enough to
                        ' open cell description, Total and Nature; Total restarts at "0" in both
                        ' branches.
                        If e.ColumnIndex = .Columns("COA_Code").Index Or e.ColumnIndex = .Columns("Description").Index Then
                            If .Rows(e.RowIndex).Cells("COA_Code").Value <> "" Or .Rows(e.RowIndex).Cells("Description").Value <> "" Then
                                .Rows(e.RowIndex).Cells("CellDescription").ReadOnly = False
                                .Rows(e.RowIndex).Cells("CellDescription").Style.BackColor = Color.White

                                .Rows(e.RowIndex).Cells("Total").Value = "0"
                                .Rows(e.RowIndex).Cells("Total").ReadOnly = False
                                .Rows(e.RowIndex).Cells("Total").Style.BackColor = Color.White
                                .Rows(e.RowIndex).Cells("Nature").ReadOnly = False
                                .Rows(e.RowIndex).Cells("Nature").Style.BackColor = Color.White
                            Else
                                .Rows(e.RowIndex).Cells("CellDescription").ReadOnly = True
                                .Rows(e.RowIndex).Cells("CellDescription").Style.BackColor = Color.Beige
                                .Rows(e.RowIndex).Cells("Total").Value = "0"
                                .Rows(e.RowIndex).Cells("Total").ReadOnly = True
                                .Rows(e.RowIndex).Cells("Total").Style.BackColor = Color.Beige
                                .Rows(e.RowIndex).Cells("Nature").ReadOnly = True
                                .Rows(e.RowIndex).Cells("Nature").Style.BackColor = Color.Beige
                            End If

                        End If

                        ' Called after the locks are set, with the edited column and row; the flag
                        ' is then cleared so a following CellLeave on the same cell does not
                        ' repeat the chain.
                        pclsNTFSV2JournalEntry.gf_GetChartOfAccDesc(dgvDetails, e.ColumnIndex, e.RowIndex)
                        bCellIsChange = False
                    End If
                End If

                pclsNTFSV2JournalEntry.gf_TotalDebitCredit(dgvDetails, txtTotal)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Leaving a cell runs the same handler, so a cell left without entering edit mode still gets
    ''' its formatting and total refresh; after an edit it runs twice, and the cleared bCellIsChange
    ''' keeps the chain to one pass.
    ''' </summary>
    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        dgvDetails_CellEndEdit(sender, e)
    End Sub

    ''' <summary>
    ''' Any value change marks the form dirty, including changes made while bIsLoadForm is True;
    ''' that is why loads reset mblnDirty afterwards.
    ''' </summary>
    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        mblnDirty = Modified.True

        With dgvDetails
            If bIsLoadForm = False Then
                With .SelectedCells
                    ' The column is taken from the first selected cell, not from the event
                    ' arguments; a value emptied to "" does not raise bCellIsChange.
                    If .Item(0).ColumnIndex = 0 Or .Item(0).ColumnIndex = 1 Or .Item(0).ColumnIndex = 2 Or .Item(0).ColumnIndex = 3 Or .Item(0).ColumnIndex = 6 Or .Item(0).ColumnIndex = 8 Then
                        If .Item(0).Value <> "" Then
                            bCellIsChange = True
                        End If
                    End If
                End With
            End If
        End With
    End Sub


#End Region

    ' <summary>
    '   Private Events Summary Data Grid
    ' </summary>
#Region "Private Events Summary Data Grid"

    ''' <summary>
    ''' Starts a new entry: ClearForm empties sFinCode, the form is re-initialised without change
    ''' tracking, and the details tab opens clean.
    ''' </summary>
    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsNTFSV2JournalEntry
            .gf_ClearForm(Me)
            ClearForm()

            bIsLoadForm = True
            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboGroup, txtJournalNo, lblPeriod, cboPeriod)
            bIsLoadForm = False

        End With

        cboGroup.Focus()
        mblnDirty = Modified.False

        tabInfomation.SelectTab("tabpDetails")
    End Sub

    ''' <summary>
    ''' Opens the double-clicked summary row: its index and the current filter text are kept so
    ''' navigation and the return to the summary tab can use them.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        If dgvSummary.dgvData.RowCount <= 0 Then
            Return
        End If

        'save current row position
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        lFilter = dgvSummary.lblFilter.Text

        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_NotesV2_JournalCode").Value

        bIsLoadForm = True
        RetrieveFormData()
        bIsLoadForm = False

        tabInfomation.SelectTab("tabpDetails")
        cboGroup.Focus()
        ' Marks a loaded record for the delete confirmation; the reset paths set it back to 0.
        iDeleteDirty = 1
        mblnDirty = Modified.False
    End Sub

    ''' <summary>
    ''' For users with batch-process rights, refreshes every detail row's Total with the same rule
    ''' as the IQ cell click, then recomputes the form total once.
    ''' </summary>
    Private Sub llblUpdateAll_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblUpdateAll.LinkClicked
        Try
            If pclsNTFSV2JournalEntry.gf_ValidateBatchProcessUserSecurities Then
                With dgvDetails
                    If .Rows.Count > 0 Then

                        For i As Integer = 0 To .Rows.Count - 1
                            If clsExtended.IsDBStrNull(.Rows(i).Cells("JournalRule").Tag) > "" And clsExtended.IsDBStrNull(.Rows(i).Cells("JournalNo").Tag) > "" And clsExtended.IsDBStrNull(.Rows(i).Cells("COA_Code").Tag) > "" And clsExtended.IsDBStrNull(.Rows(i).Cells("CellDescription").Tag) > "" Then
                                .Rows(i).Cells("Total").Value = clsExtended.FormatNumber(pclsNTFSV2JournalEntry.gf_RetrieveTransAmt(Me.cboGroup, Me.cboEntity, Me.cboPeriod, .Rows(i).Cells("JournalNo").Tag, .Rows(i).Cells("COA_Code").Tag), False)
                            Else
                                .Rows(i).Cells("Total").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(.Rows(i).Cells("Total").Value), False)
                            End If
                        Next
                        pclsNTFSV2JournalEntry.gf_TotalDebitCredit(dgvDetails, txtTotal)

                        ' Moves the current cell to the first cell and leaves only that cell
                        ' selected after the bulk update.
                        .CurrentCell = .Rows(0).Cells(0)
                        .CurrentRow.Selected = False
                        .Rows(0).Cells(0).Selected = True
                    End If

                End With
            End If

        Catch ex As Exception
        End Try

    End Sub

#End Region

    ' <summary>
    '   Common Functions of this form
    ' </summary>
#Region "Create common functions"

    ''' <summary>
    ''' Form-level part of a reset: it empties the record key, total and remarks; the shared
    ''' gf_ClearForm is called alongside it by every reset path.
    ''' </summary>
    Private Sub ClearForm()
        sFinCode = ""

        txtTotal.Text = 0
        txtRemarks.Text = ""

    End Sub

#End Region

#Region "Handles Toolbar"
    ' <summary>
    '   Common Handles of this form
    ' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        ' Deletion runs in order: rights, confirmation, record validation against the period,
        ' delete, then a full reset with iDeleteDirty back to 0; any failing step stops the chain
        ' with the form unchanged.
        With pclsNTFSV2JournalEntry

            If .gf_ValidateUserSecurities(False) Then
                If clsData.gf_DeleteTrans(iDeleteDirty) = DialogResult.Yes Then

                    If .gf_ValidateRecord(ErrorProvider, sFinCode, True, cboPeriod) Then

                        If .gf_DeleteRecord(sFinCode, 0, True, True, False, Me.Name) Then
                            .gf_ClearForm(Me)
                            ClearForm()

                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboGroup, txtJournalNo, lblPeriod, cboPeriod)
                            bIsLoadForm = False

                            mblnDirty = Modified.False
                            iDeleteDirty = 0
                            cboGroup.Focus()
                            tabInfomation.SelectTab("tabpDetails")
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rights, field validation and save run in order, and the form closes only after a successful
    ''' save; otherwise it stays open with the entered data.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click 'Save and Close
        With pclsNTFSV2JournalEntry
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, txtJournalNo, sFinCode, cboGroup, cboEntity, cboPeriod, txtTotal, dgvDetails) Then
                    If .gf_SaveRecord(sFinCode, cboGroup, cboEntity, cboPeriod, txtRemarks, txtJournalNo, dgvDetails, Me.Name) Then

                        mblnDirty = Modified.False
                        dgvDetails.Enabled = False

                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same chain as Save and Close, but after a successful save the form is reset for a new entry
    ''' instead of closing; exceptions go to the shared error handler.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click 'Save and New
        Try
            With pclsNTFSV2JournalEntry
                If .gf_ValidateUserSecurities(True) Then

                    If .gf_Validate(ErrorProvider, txtJournalNo, sFinCode, cboGroup, cboEntity, cboPeriod, txtTotal, dgvDetails) Then

                        If .gf_SaveRecord(sFinCode, cboGroup, cboEntity, cboPeriod, txtRemarks, txtJournalNo, dgvDetails, Me.Name) Then
                            .gf_ClearForm(Me)
                            ClearForm()
                            iDeleteDirty = 0

                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboGroup, txtJournalNo, lblPeriod, cboPeriod)
                            bIsLoadForm = False

                            cboGroup.Focus()
                            tabInfomation.SelectTab("tabpDetails")
                            mblnDirty = Modified.False
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' iClickTime is 1 while the close prompt runs, so a tab Leave raised meanwhile does not prompt
    ''' a second time. Yes saves and closes, No discards the dirty flag, and any other answer leaves
    ''' the state as it was.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        Dim dlgResult As DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgResult = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgResult = DialogResult.No Then
            mblnDirty = Modified.False
        End If

        iClickTime = 0

    End Sub

    ''' <summary>
    ''' When the prompt returns Yes the record must validate and save before moving; a failed
    ''' validation or save keeps the user on the record. Any other answer moves without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsNTFSV2JournalEntry
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, txtJournalNo, sFinCode, cboGroup, cboEntity, cboPeriod, txtTotal, dgvDetails) Then
                        If .gf_SaveRecord(sFinCode, cboGroup, cboEntity, cboPeriod, txtRemarks, txtJournalNo, dgvDetails, Me.Name) Then
                            .gf_ClearForm(Me)
                            ClearForm()

                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboGroup, txtJournalNo, lblPeriod, cboPeriod)
                            bIsLoadForm = False

                            cboGroup.Focus()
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

    ''' <summary>
    ''' Mirror of the Up button, moving one row down after an optional save.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsNTFSV2JournalEntry
            If clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, txtJournalNo, sFinCode, cboGroup, cboEntity, cboPeriod, txtTotal, dgvDetails) Then
                        If .gf_SaveRecord(sFinCode, cboGroup, cboEntity, cboPeriod, txtRemarks, txtJournalNo, dgvDetails, Me.Name) Then
                            .gf_ClearForm(Me)
                            ClearForm()

                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboGroup, txtJournalNo, lblPeriod, cboPeriod)
                            bIsLoadForm = False

                            cboGroup.Focus()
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
    ''' Loads the summary row above iCurRow; at row 0 nothing happens. E.g. iCurRow 3 loads row 2's
    ''' key, and iCurRow becomes 2 only after the load.
    ''' </summary>
    Private Sub NavigateUp()
        Try
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_NotesV2_JournalCode").Value

                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False

                iDeleteDirty = 1
                mblnDirty = Modified.False
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row below; with 5 summary rows the last index is 4, so iCurRow 4 stays put.
    ''' </summary>
    Private Sub NavigateDown()
        Try
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_NotesV2_JournalCode").Value

                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False

                iDeleteDirty = 1
                mblnDirty = Modified.False

                iCurRow = iCurRow + 1

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
#End Region

#Region "Handles Info Tab"
    ' <summary>
    '   Handles when click on tab Infomation
    '     + Reset the form and reapply the summary filter
    ' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        Dim iLoop As Integer

        ' Index 0 is the summary tab: the details are reset, then the remembered filter text is
        ' reapplied to the summary data.
        If tabInfomation.SelectedIndex = 0 Then
            With pclsNTFSV2JournalEntry
                .gf_ClearForm(Me)
                ClearForm()

                bIsLoadForm = True
                .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboGroup, txtJournalNo, lblPeriod, cboPeriod)
                bIsLoadForm = False
            End With

            ErrorProvider.Clear()

            mblnDirty = Modified.False
            iDeleteDirty = 0

            ' An empty filter or the ".........." text means no filter was in use, so the grid is
            ' left as initialised.
            If lFilter = "" Or lFilter = ".........." Then
                Exit Sub
            End If

            dtTable = dgvSummary.dgvData.DataSource
            Dim sRowFilter As String = dtTable.DefaultView.RowFilter

            ' Columns 1 to Count-2 are tried in turn, so the first and last columns are never
            ' filtered on. Each pass overwrites RowFilter, so only one column's filter is active
            ' at a time. The loop stops at the first column with MaxLength > 0 whose filter leaves
            ' at least one row; if none does, the filter set by gf_IntializeForm is put back.
            For iLoop = 1 To dtTable.Columns.Count - 2
                If dtTable.Columns(iLoop).DataType.Equals(GetType(System.String)) Then
                    ' Quotes are doubled and "[", "*" and "%" are bracketed so the text matches
                    ' literally in the DataView Like pattern; e.g. "50%" becomes "50[%]".
                    dtTable.DefaultView.RowFilter = "" & dtTable.Columns(iLoop).ColumnName & _
                                                     " Like '%" & lFilter.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'"
                End If
                ' DataColumn.MaxLength defaults to -1, so the row-count test normally applies only
                ' to string columns that received their own filter.
                If dtTable.Columns(iLoop).MaxLength > 0 Then
                    If dtTable.DefaultView.Count > 0 Then

                        dgvSummary.dgvData.DataSource = dtTable
                        Exit For
                    End If
                End If
            Next
            ' A loop that ends without Exit For leaves iLoop at Count-1; e.g. with 6 columns,
            ' passes 1 to 4 fail and iLoop ends at 5, so the saved filter is restored.
            If iLoop > dtTable.Columns.Count - 2 Then
                dtTable.DefaultView.RowFilter = sRowFilter
            End If
        Else
            ' Selecting the details tab by click captures the current summary filter so it can be
            ' reapplied later.
            cboGroup.Focus()
            mblnDirty = Modified.False
            lFilter = dgvSummary.lblFilter.Text

        End If
    End Sub

    ''' <summary>
    ''' Leaving the details tab, except during the Close button, asks whether to keep changes: Yes
    ''' runs Save and New; otherwise the entry is discarded and the form reset.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave

        ErrorProvider.Clear()

        If iClickTime = 1 Then
            Exit Sub
        End If

        With pclsNTFSV2JournalEntry
            If clsData.gf_CloseForm(mblnDirty) = System.Windows.Forms.DialogResult.Yes Then

                tlbBsForm_ToolBarbtnSaveNNew_Click()

            Else
                .gf_ClearForm(Me)
                ClearForm()

                bIsLoadForm = True
                .gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboGroup, txtJournalNo, lblPeriod, cboPeriod)
                bIsLoadForm = False

                mblnDirty = Modified.False
                iDeleteDirty = 0

            End If
        End With

    End Sub
#End Region

#Region "Common Functions of this Form"

    ''' <summary>
    ''' Loads the record keyed by sFinCode into the header controls and detail grid; callers wrap it
    ''' in bIsLoadForm and reset mblnDirty afterwards.
    ''' </summary>
    Private Sub RetrieveFormData()
        Try
            With pclsNTFSV2JournalEntry
                If .gf_RetrieveRecord(sFinCode, cboGroup, cboEntity, lblPeriod, cboPeriod, txtRemarks, txtJournalNo, dgvDetails) Then
                    ' Totals are recomputed only when the record was retrieved. Errors here are
                    ' reported, which leaves the form as it was.
                    .gf_TotalDebitCredit(dgvDetails, txtTotal)
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

#End Region
    ' <summary>
    '   Handles if data change
    ' </summary>
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRemarks.TextChanged, txtJournalNo.TextChanged
        ' Typing in the remarks or journal number marks the form dirty and clears earlier
        ' validation errors.
        mblnDirty = Modified.True
        ErrorProvider.Clear()
    End Sub

End Class
