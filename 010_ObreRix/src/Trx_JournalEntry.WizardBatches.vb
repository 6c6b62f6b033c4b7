' Brings wizard results into the journal entry form and then saves or deletes them as one batch.
' gf_LoadRJEResult fills the header, copies the wizard rows into dgvDetails and refreshes the
' totals. gf_LoadSmallBalEliRemove fills only the header. gf_LoadWizardResultBatch validates,
' shows a loading indicator, saves through one of two gf_SaveRecord overloads and closes the form
' on success. gf_LoadWizardRemoveRecordBatch deletes the entry and reinitialises the form. The
' methods share sFinCode, mblnDirty and the segment form, and the checkbox handlers decide which
' of the reversal, reclass, reminder and segment options stay enabled.
Imports FMergeBusiness
Imports ValsaNo
Imports MelbeTor
Imports PowerPacks.Printing
Imports System.Runtime.InteropServices
Imports Microsoft.ReportingServices.Interfaces
Imports System.ComponentModel
Imports System.Threading

Partial Public Class Trx_JournalEntry : Inherits DrateTix.bsForm

    ''' <summary>
    ''' Business object that does the validation, totals, save, delete and form initialisation for
    ''' this form.
    ''' </summary>
    Private pclsJournal As clsJournalEntry
    ''' <summary>
    ''' Used only to fill the business segment, customer location and customer assets columns of
    ''' rows loaded from the wizard.
    ''' </summary>
    Private pclsTrxReversalJournalReminder As FMergeBusiness.clsTrxReversalJournalReminder

    ''' <summary>
    ''' Code of the journal being edited. Empty means a new entry, and validation then receives 0. A
    ''' non-empty code while cboAggregate is disabled picks the short save overload and blocks
    ''' deletion.
    ''' </summary>
    Public sFinCode As String
    ''' <summary>
    ''' Set to No after a successful save or delete, and to Yes whenever the reversal, reclass,
    ''' reminder or segment options are toggled.
    ''' </summary>
    Public mblnDirty As clsData.Modified

    Public DeleteDirty As Integer
    Public fMdiForm As mdiMain

    ''' <summary>
    ''' True only while gf_IntializeForm runs after a delete.
    ''' </summary>
    Public bIsLoadForm As Boolean
    Public bCellIsChange As Boolean

    ''' <summary>
    ''' Result of the last save. It decides whether the form closes itself.
    ''' </summary>
    Dim blnSaveSucess As Boolean

    ''' <summary>
    ''' Segment form. Its blnSegmet flag and dgvDetailsSegment grid feed the full save, so it must
    ''' already be assigned when gf_LoadWizardResultBatch sets that flag.
    ''' </summary>
    Dim frmJournalEntrySegment As Trx_JournalEntry_Segment

    Public WithEvents chkIncludeSegment As System.Windows.Forms.CheckBox
    Public WithEvents txtJournalNo As DrateTix.FMerge_TextBox
    Public WithEvents txtTotalCredit As DrateTix.FMerge_TextBox
    Public WithEvents txtTotalDebit As DrateTix.FMerge_TextBox
    Public WithEvents cboEntity As DrateTix.FMerge_LookUp
    Public WithEvents cboInvestingCo As DrateTix.FMerge_LookUp
    Public WithEvents txtRemarks As DrateTix.FMerge_TextBox
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Public WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Public WithEvents txtDiff As DrateTix.FMerge_TextBox
    Public WithEvents txtAggregate As DrateTix.FMerge_TextBox
    Public WithEvents chkSegment As System.Windows.Forms.CheckBox
    Public WithEvents cboAggregate As DrateTix.FMerge_LookUp
    Public WithEvents chkIsGroup As System.Windows.Forms.CheckBox
    Public WithEvents chkReminder As System.Windows.Forms.CheckBox
    Public WithEvents chkAutoReversal As System.Windows.Forms.CheckBox
    Public WithEvents chkReclassType As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' The parameters are ByRef but are only read here. blnShow only chooses between showing and
    ''' hiding the form; the header and rows are filled either way.
    ''' </summary>
    Public Sub gf_LoadRJEResult(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboWizardEntity As DrateTix.FMerge_LookUp, ByRef cboWizardGroup As DrateTix.FMerge_LookUp, ByRef dtpWizardDate As FMergeControl.FMerge_DatePicker, ByRef sAggregateCode As String, ByRef sChkIsGroup As Boolean, ByRef sChkSegment As Boolean, ByRef sChkReminder As Boolean, ByRef blnShow As Boolean, ByRef sRemark As String, ByRef sJournalNo As String, ByRef sFinJournalCode As String, ByRef bChkAutoReversal As Boolean, ByRef bChkReclassType As Boolean)
        Try
            If blnShow = True Then
                Me.Show()
            Else
                Me.Hide()
            End If
            dgvSummary_labelAdd()
            chkIsGroup.Checked = sChkIsGroup
            chkSegment.Checked = sChkSegment
            chkReminder.Checked = sChkReminder
            chkAutoReversal.Checked = bChkAutoReversal
            chkReclassType.Checked = bChkReclassType

            txtRemarks.Text = sRemark
            If sJournalNo <> "" Then txtJournalNo.Text = sJournalNo

            If sFinJournalCode <> "" Then
                sFinCode = sFinJournalCode
            End If

            'a)  For current summary screen, retrieve the following header information based on sFinCode selected for wizard
            'b)  For subsequent journal entry, when create the next row, must set it equal to new row 
            If cboWizardGroup.Text.Trim = "" Then
                ' With no wizard group the entry is entity based: the investing company is
                ' cleared, and the entity and aggregate lookups are both set from the entity's
                ' main code.
                cboInvestingCo.Text = ""
                cboEntity.ReturnID(IsDBStrNull(cboWizardEntity.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
                cboAggregate.ReturnID(IsDBStrNull(cboWizardEntity.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
            Else
                ' With a wizard group the entry is group based, so the group's main code goes to
                ' the investing company and the aggregate, and the entity is cleared.
                cboInvestingCo.ReturnID(IsDBStrNull(cboWizardGroup.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
                cboEntity.Text = ""
                cboAggregate.ReturnID(IsDBStrNull(cboWizardGroup.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
            End If
            dtpDate.Value = dtpWizardDate.Value
            txtAggregate.Text = sAggregateCode

            Dim sRetainAmount As String = ""
            ' The retained earnings account code tells the row loader which rows need the full
            ' edit-end handling instead of the plain segment lookups.
            sRetainAmount = clsData.gRetainedEarning
            gf_LoadWizardSegmentDetail(dgResult, sRetainAmount)
            ' Resets the cell-change flag so that filling the rows by code does not count as a
            ' user edit.
            bCellIsChange = False

            ' Totals are worked out only after every row is in place. For example, debits of 1,000
            ' and credits of 900 leave a difference of 100 in txtDiff.
            pclsJournal.gf_TotalDebitCredit(dgvDetails, txtTotalDebit, txtTotalCredit, txtDiff)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds dgvDetails with one row per wizard row. Columns 0 and 1 receive the account code
    ''' and description and both carry the account code tag. Columns 4 to 6 get the industry,
    ''' customer location and customer asset tags.
    ''' </summary>
    Private Sub gf_LoadWizardSegmentDetail(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef sRetainEarning As String)
        Dim rowDetails As DataGridViewRow
        Dim pintLoop As Integer
        ' Clearing first keeps the row index of dgvDetails equal to the wizard row index used
        ' below.
        dgvDetails.Rows.Clear()

        For pintLoop = 0 To dgResult.RowCount - 1
            dgvDetails.Rows.Add(1)
            rowDetails = dgvDetails.Rows(pintLoop)
            rowDetails.Cells(0).Tag = dgResult.Rows(pintLoop).Cells("Fin_COA_Code").Tag
            rowDetails.Cells(0).Value = dgResult.Rows(pintLoop).Cells("Fin_COA_Code").Value
            rowDetails.Cells(1).Tag = dgResult.Rows(pintLoop).Cells("Fin_COA_Code").Tag
            rowDetails.Cells(1).Value = dgResult.Rows(pintLoop).Cells("Description").Value

            ' IsDBNumberNothing normalises missing tags before they are used as lookup keys.
            rowDetails.Cells(4).Tag = IsDBNumberNothing(dgResult.Rows(pintLoop).Cells("IndustriesCode").Tag)
            rowDetails.Cells(5).Tag = IsDBNumberNothing(dgResult.Rows(pintLoop).Cells("CustomerLocation").Tag)
            rowDetails.Cells(6).Tag = IsDBNumberNothing(dgResult.Rows(pintLoop).Cells("CustomerAssets").Tag)

            ' The new row and its first column are selected before the edit handler or the lookups
            ' below run for this row.
            dgvDetails.Columns(0).Selected = True
            dgvDetails.Rows(pintLoop).Selected = True

            ' The retained earnings row goes through the same edit-end handler as a manual edit,
            ' with Nothing for the event arguments. Every other row only looks up its segment,
            ' location and asset values from the tags.
            If rowDetails.Cells(0).Tag = sRetainEarning Then
                Call dgvDetails_CellEndEdit(dgvDetails, Nothing)
            Else
                With pclsTrxReversalJournalReminder
                    .pf_RetrieveBusinessSegment(rowDetails.Cells(4).Tag, dgvDetails)
                    .pf_RetrieveCustomerLocationAssets(rowDetails.Cells(5).Tag, dgvDetails, 5)
                    .pf_RetrieveCustomerLocationAssets(rowDetails.Cells(6).Tag, dgvDetails, 6)
                End With
            End If

            ' Amounts are written last, after the lookups. They are formatted with FormatNumber's
            ' defaults, so 1500 becomes "1,500.00" under typical regional settings.
            rowDetails.Cells(2).Value = FormatNumber(dgResult.Rows(pintLoop).Cells("Debit").Value)
            rowDetails.Cells(3).Value = FormatNumber(dgResult.Rows(pintLoop).Cells("Credit").Value)

        Next
    End Sub

    ''' <summary>
    ''' Returns the validation message when validation fails, or "Error occur while save the journal
    ''' entry" when the full save fails. In all other cases, including exceptions, it returns an
    ''' empty string.
    ''' </summary>
    Public Function gf_LoadWizardResultBatch() As String

        Dim thrLoading As Thread

        Dim sMsg As String
        Dim blnSave As Boolean

        Try
            sMsg = ""

            ' IIf passes 0 instead of an empty code for a new entry.
            If pclsJournal.gf_Validate(dgvDetails, txtTotalDebit, txtTotalCredit, cboEntity, cboInvestingCo, fMdiForm.ErrorProvider, txtJournalNo, dtpDate, chkSegment, cboAggregate, IIf(sFinCode = "", 0, sFinCode), sMsg, chkAutoReversal.Checked, chkReclassType.Checked) Then

                If pclsJournal.gf_ValidateUserSecurities("JournalEntry", True) Then
                    mdiMain.Cursor = Cursors.WaitCursor
                    thrLoading = Nothing
                    ' The loading indicator runs on its own background thread, so it does not keep
                    ' the process alive. It is switched off through SplashFrom after the save.
                    thrLoading = New Thread(AddressOf BackgroundProcessBar)
                    thrLoading.Priority = ThreadPriority.Highest
                    thrLoading.IsBackground = True
                    thrLoading.Start()

                    ' The flag is reset before each save so a value from an earlier attempt cannot
                    ' leak into this one.
                    frmJournalEntrySegment.blnSegmet = False

                    ' When segment entry is on, the segment form is built and then hidden so that
                    ' its grid can be passed to the save.
                    If chkSegment.Checked = True Then
                        Call getSegmentForm()
                        frmJournalEntrySegment.Hide()
                        Me.Refresh()
                    End If

                    ' For an existing entry without segment entry, the segment flag is still
                    ' raised if the stored journal already has inter or intra records.
                    If sFinCode <> "" Then
                        If chkSegment.Checked = False Then
                            If pclsJournal.gf_CheckExistingGotInterIntra(sFinCode) = True Then frmJournalEntrySegment.blnSegmet = True
                        End If
                    End If

                    ' `And` evaluates both sides. An existing code with a disabled aggregate
                    ' lookup saves by journal number and code only. Everything else goes through
                    ' the full overload with the grid, header and segment data.
                    If sFinCode <> "" And cboAggregate.Enabled = False Then
                        blnSave = pclsJournal.gf_SaveRecord(txtJournalNo, sFinCode, Me.Name)
                        If blnSave = True Then
                            blnSaveSucess = True
                        Else
                            blnSaveSucess = False
                        End If
                    Else
                        blnSave = pclsJournal.gf_SaveRecord(sFinCode, dgvDetails, cboEntity, cboInvestingCo, dtpDate, txtRemarks, chkIncludeSegment, txtJournalNo, txtAggregate, chkSegment, _
                                                          frmJournalEntrySegment.blnSegmet, frmJournalEntrySegment.dgvDetailsSegment, cboAggregate, chkIsGroup, chkReminder, chkAutoReversal, fMdiForm.ErrorProvider, chkReclassType, Me.Name)
                        If blnSave = True Then
                            blnSaveSucess = True
                        Else
                            blnSaveSucess = False
                            sMsg = "Error occur while save the journal entry"
                        End If
                    End If

                    ' On success the form marks itself clean, locks the grid and closes itself. On
                    ' failure only the segment form closes, and the user stays on this form.
                    If blnSaveSucess = True Then
                        frmJournalEntrySegment.Close()
                        mblnDirty = clsData.Modified.No
                        dgvDetails.Enabled = False
                        Me.Close()
                    Else
                        frmJournalEntrySegment.Close()
                    End If

                    mdiMain.Cursor = Cursors.Default
                    ' DoEvents lets the cursor change and the stopped loading circle show before
                    ' control returns.
                    Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()
                End If

            End If
        Catch ex As Exception
            ' Undoes the cursor and indicator here as well, checking SplashFrom for Nothing first
            ' because the failure may happen before the indicator exists.
            mdiMain.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then
                SplashFrom.LoadingCircle1.Active = False
            End If
            gclsError.gf_ErrorHandler(ex, True)
            sMsg = ""
        End Try

        Return sMsg
    End Function
    ''' <summary>
    ''' Fills the same header as gf_LoadRJEResult, but loads no rows or totals and always clears the
    ''' reminder, auto-reversal and reclass options.
    ''' </summary>
    Public Sub gf_LoadSmallBalEliRemove(ByRef cboWizardEntity As DrateTix.FMerge_LookUp, ByRef cboWizardGroup As DrateTix.FMerge_LookUp, ByRef dtpWizardDate As FMergeControl.FMerge_DatePicker, ByRef sAggregateCode As String, ByRef sChkIsGroup As Boolean, ByRef sChkSegment As Boolean, ByRef blnShow As Boolean, ByRef sRemark As String, ByRef sJournalNo As String, ByRef sFinJournalCode As String)
        Try
            If blnShow = True Then
                Me.Show()
            Else
                Me.Hide()
            End If
            dgvSummary_labelAdd()
            chkIsGroup.Checked = sChkIsGroup
            chkSegment.Checked = sChkSegment
            chkReminder.Checked = False
            chkAutoReversal.Checked = False
            chkReclassType.Checked = False

            txtRemarks.Text = sRemark
            If sJournalNo <> "" Then txtJournalNo.Text = sJournalNo

            If sFinJournalCode <> "" Then
                sFinCode = sFinJournalCode
            End If

            'a)  For current summary screen, retrieve the following header information based on sFinCode selected for wizard
            'b)  For subsequent journal entry, when create the next row, must set it equal to new row 
            If cboWizardGroup.Text.Trim = "" Then
                cboInvestingCo.Text = ""
                cboEntity.ReturnID(IsDBStrNull(cboWizardEntity.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
                cboAggregate.ReturnID(IsDBStrNull(cboWizardEntity.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
            Else
                cboInvestingCo.ReturnID(IsDBStrNull(cboWizardGroup.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
                cboEntity.Text = ""
                cboAggregate.ReturnID(IsDBStrNull(cboWizardGroup.Text("Fin_Entity_Main_Code")), "Fin_Entity_Main_Code")
            End If
            dtpDate.Value = dtpWizardDate.Value
            txtAggregate.Text = sAggregateCode

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the current journal entry and resets the form. Every path shown returns an empty
    ''' string.
    ''' </summary>
    Public Function gf_LoadWizardRemoveRecordBatch() As String

        Dim dgvRemoveDetails As DrateTix.FMerge_DataGridViewEntry
        Dim dtpPeriodEndDate As DateTimePicker
        Dim sPrevFinEntGrpAggCode As String
        Dim sPrevFinEntGrpCode As String
        Dim sFinTranJournalCode As String
        Dim sMsg As String

        Try
            sMsg = ""
            If pclsJournal.gf_ValidateUserSecurities("JournalEntry", False) Then
                ' An existing entry with a disabled aggregate lookup is not deleted; the user gets
                ' the DeleteAutoReversal message instead.
                If sFinCode <> "" And cboAggregate.Enabled = False Then
                    gclsError.gf_ErrorHandler("DeleteAutoReversal", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                ElseIf pclsJournal.gf_ValidateYLRecord(fMdiForm.ErrorProvider, sFinCode, True, dtpDate, False, Nothing) Then
                    ' The previous group codes, journal code, period end date and grid start empty
                    ' and are filled by the calls below.
                    sPrevFinEntGrpAggCode = ""
                    sPrevFinEntGrpCode = ""
                    sFinTranJournalCode = ""
                    dtpPeriodEndDate = New DateTimePicker
                    dgvRemoveDetails = New DrateTix.FMerge_DataGridViewEntry
                    ' Without this, the scratch grid would carry a blank new row into the delete.
                    dgvRemoveDetails.AllowUserToAddRows = False

                    ' Reads the entity group codes that applied to this entry before, and returns
                    ' them through the two ByRef strings.
                    pclsJournal.gf_RetrievePrevEntityGrp(sFinCode, sPrevFinEntGrpAggCode, sPrevFinEntGrpCode)
                    ' Works out the next period end date from the entry date and stores it in
                    ' dtpPeriodEndDate for the delete.
                    Call pclsJournal.gf_retrieveNextPeriodEndDateAndCode(dtpDate, dtpPeriodEndDate, Nothing, True)
                    If pclsJournal.gf_DeleteRecord(sFinCode, sFinTranJournalCode, True, dtpPeriodEndDate, dgvRemoveDetails, chkIncludeSegment, chkAutoReversal, chkReclassType, cboEntity, cboInvestingCo, sPrevFinEntGrpAggCode, _
                                          sPrevFinEntGrpCode, dgvDetails, Me.Name) Then
                        ' After a successful delete the form is cleared twice, through the
                        ' business object and then locally, and then rebuilt. bIsLoadForm is kept
                        ' true while the rebuild runs.
                        pclsJournal.gf_ClearForm(Me)
                        ClearForm()
                        bIsLoadForm = True
                        pclsJournal.gf_IntializeForm(dgvSummary, dgvDetails, cboEntity, cboInvestingCo, txtJournalNo, chkIncludeSegment, cboPeriod, cboAggregate)
                        bIsLoadForm = False

                        Me.mblnDirty = clsData.Modified.No
                        DeleteDirty = 0
                        cboInvestingCo.Focus()
                        tabInfomation.SelectTab("tabpDetails")

                    End If
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            sMsg = ""
        End Try

        Return sMsg
    End Function

    ''' <summary>
    ''' Clears the aggregate choice and reloads the aggregate lookup to match the group option.
    ''' </summary>
    Private Sub chkIsGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cboAggregate.Text = ""

        Call pclsJournal.gf_IntializeForm(chkIsGroup, cboAggregate)

    End Sub

    ''' <summary>
    ''' Auto-reversal and reclass share one rule, so both handlers pass their own checkbox to it.
    ''' </summary>
    Private Sub chkAutoReversal_CheckedChanged(sender As Object, e As EventArgs)
        Call chkAutoReversalDetail(chkAutoReversal)

    End Sub

    Private Sub chkReclassType_CheckedChanged(sender As Object, e As EventArgs)
        Call chkAutoReversalDetail(chkReclassType)

    End Sub

    ''' <summary>
    ''' A checked reversal or reclass option disables reminder, segment and the other of the two,
    ''' and unchecking re-enables them. Either change marks the form dirty.
    ''' </summary>
    Private Sub chkAutoReversalDetail(ByRef chkObj As CheckBox)
        If chkObj.Checked Then
            chkReminder.Enabled = False
            chkSegment.Enabled = False
            ' The two checkboxes are told apart by control name, so renaming chkAutoReversal would
            ' change this branch.
            If chkObj.Name = "chkAutoReversal" Then
                chkReclassType.Enabled = False
            Else
                chkAutoReversal.Enabled = False
            End If
        Else
            chkReminder.Enabled = True
            chkSegment.Enabled = True
            If chkObj.Name = "chkAutoReversal" Then
                chkReclassType.Enabled = True
            Else
                chkAutoReversal.Enabled = True
            End If
        End If

        mblnDirty = clsData.Modified.Yes
    End Sub

    ''' <summary>
    ''' While reminder or segment is checked, both auto-reversal and reclass stay disabled. They are
    ''' re-enabled only when both are unchecked.
    ''' </summary>
    Private Sub chkReminderSegment_CheckedChanged(sender As Object, e As EventArgs)
        If chkReminder.Checked = True Or chkSegment.Checked = True Then
            chkAutoReversal.Enabled = False
            chkReclassType.Enabled = False
        Else
            chkAutoReversal.Enabled = True
            chkReclassType.Enabled = True
        End If

        mblnDirty = clsData.Modified.Yes
    End Sub

End Class
