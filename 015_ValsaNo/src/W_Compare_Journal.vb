' A wizard screen that builds an exchange-rate comparison journal for one entity, period and
' version, and hands it to the journal entry screen. Step 2 checks the selection, then loads the
' saved lines into dgResultJournal, the variance and rounding accounts with their segments, and
' the comparison data into dtblCompareJr with the two rates. Step 4 builds dgResult from these
' each time it is shown. Leaving step 4 saves the selection, builds dgJournal, reverses the
' earlier journal and opens the journal entry form by reflection. In dgResultJournal,
' CellValueChanged raises a shared flag, and CellEndEdit or CellLeave acts on it and clears it.
Imports DrateTix
Imports FMergeBusiness
Imports RalviRel

Partial Public Class W_Compare_Journal
    Inherits System.Windows.Forms.Form

    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents dgResultJournal As DrateTix.FMerge_DataGridViewEntry
    ''' <summary>
    ''' Filled by gf_RetrieveCompareJr in step 2; it is the default rate for a grid line whose
    ''' account level-one code is at or above "60", and numClosingRate is the default for the
    ''' others.
    ''' </summary>
    Friend WithEvents numAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numClosingRate As DrateTix.FMerge_NumberBox

#Region "Private variables"
    Private pclsWCompareJournal As New clsWCompareJournal
    Private pclsTrxCompareTool As New clsTrxCompareTool
    ''' <summary>
    ''' Raised by CellValueChanged for tracked columns and cleared by CellEndEdit, which CellLeave
    ''' also calls, so one edit is acted on only once.
    ''' </summary>
    Private bCellIsChange As Boolean
    ''' <summary>
    ''' True while step 2 fills dgResultJournal, so loaded values do not count as user edits.
    ''' </summary>
    Private bIsLoadForm As Boolean
    Private blnRetrievePage3Data As Boolean
    Private pclsTrxReversalJournalReminder As New FMergeBusiness.clsTrxReversalJournalReminder
    Private pclsPeriod As New FMergeBusiness.clsPeriod
    ''' <summary>
    ''' Passed to gf_RetrieveCompareJr in step 2 and to gf_Generate_Result in step 4, so it carries
    ''' the comparison data between the two steps.
    ''' </summary>
    Private dtblCompareJr As DataTable
#End Region

#Region "Wizard"
    Private Sub W_Compare_Journal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsWCompareJournal
            .gf_IntializeForm(cboVersion, cboEntity, cboPeriod, lblPeriod, cboAccCode, cboRoundCOACode, cboGroup)
            .gf_IntializeForm(dgResultJournal)
            .gf_IntializeForm(dgResult)
        End With
        ' The journal grid takes the column names that gf_Generate_Journal writes and the journal
        ' entry screen reads.
        pclsTrxReversalJournalReminder.gf_ReversalInitialize(dgJournal, 1)
        ' Checked after the grids and combos are set up; a user without view rights gets the form
        ' closed at once.
        If gf_ValidateAllowViewForm("CompareModuleTranx", UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

    Private Sub WizardStep2_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep2.CloseFromBack
        ' Going back undoes the IsCancel that a successful pass through step 2 sets.
        WizardStep0.IsCancel = False
    End Sub

    ''' <summary>
    ''' Checks entity, period, version and the year lock, then loads what the selection has: the
    ''' saved reclassification lines and variance/rounding accounts, and the comparison rows at
    ''' the two rates. The journal date is the period's end date.
    ''' </summary>
    Private Sub WizardStep2_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep2.CloseFromNext
        ' Only the first failing check shows an error, and IsValidating stays False unless every
        ' check including the year lock passes, so the wizard stays on this page.
        ErrorProvider.Clear()
        WizardStep2.IsValidating = False
        If cboEntity.Text.Trim = "" Then
            ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidEntity"))
        ElseIf cboPeriod.Text.Trim = "" Then
            ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
        ElseIf cboVersion.Text.Trim = "" Then
            ErrorProvider.SetError(cboVersion, resourcesError.GetString("DefineData"))
        ElseIf gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
            WizardStep2.IsValidating = True
        End If
        If WizardStep2.IsValidating = False Then Exit Sub

        ' dtpDate is later passed to gf_ReversePreviousJournal and to the journal entry screen.
        dtpDate.Value = pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")
        ' Without this guard, the values loaded into the grid would raise bCellIsChange, and the
        ' next CellLeave would overwrite a loaded Rate with a default rate.
        bIsLoadForm = True
        ' Clears rows left from an earlier pass through this step before the new selection's lines
        ' are loaded.
        dgResultJournal.Rows.Clear()
        With pclsWCompareJournal
            .gf_RetrieveRecord(cboEntity, cboPeriod, cboVersion, dgResultJournal)
            ' The segment combos are set up for each account combo before the saved accounts and
            ' segments are retrieved into them.
            .gf_initializeAdjVarianceSegmentControl(cboAccCode, cboEntity, cboBusinessSegment, cboCustomerLocation, cboCustomerAssets, cboGroup)
            .gf_initializeAdjVarianceSegmentControl(cboRoundCOACode, cboEntity, cboRoundBizSgmt, cboRoundCL, cboRoundCA, cboGroup)
            .gf_RetrieveRecord(cboEntity, cboPeriod, cboVersion, cboAccCode, cboGroup, cboBusinessSegment, cboCustomerLocation, cboCustomerAssets, _
                               chkFollow, cboRoundCOACode, cboRoundBizSgmt, cboRoundCL, cboRoundCA)
            .gf_RetrieveCompareJr(dtblCompareJr, cboEntity, cboPeriod, cboVersion, numClosingRate, numAvrRate)
        End With
        bIsLoadForm = False
        WizardStep0.IsCancel = True
    End Sub

    Private Sub WizardStep4_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardStep4.ShowFromNext
        ' Runs on every arrival at step 4, so edits made to dgResultJournal on the earlier page
        ' are included in the result.
        pclsWCompareJournal.gf_Generate_Result(dtblCompareJr, dgResult, dgResultJournal, cboAccCode, numAvrRate, numClosingRate, _
                                               cboBusinessSegment, cboCustomerLocation, cboCustomerAssets, txtTotalTBAmt, txtRoundingVarinace)
    End Sub

    ''' <summary>
    ''' Saves the lines and accounts of this selection, builds the journal from the result (its
    ''' rounding line on the variance account and segments while chkFollow is ticked), reverses the
    ''' aggregate's previous journal of that date and hands the journal to the journal entry screen.
    ''' </summary>
    Private Sub WizardStep4_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardStep4.CloseFromNext
        ' Set False first, so a failed permission check or a failed save keeps the wizard on this
        ' step.
        WizardStep4.IsValidating = False
        If gf_ValidateAllowProcessForm("CompareModuleTranx", UserGroupId) = False Then Exit Sub
        If pclsWCompareJournal.gf_SaveRecord(cboEntity, cboPeriod, cboVersion, dgResultJournal, cboAccCode, cboBusinessSegment, cboCustomerLocation, cboCustomerAssets, _
                                             chkFollow, cboRoundCOACode, cboRoundBizSgmt, cboRoundCL, cboRoundCA, Me.Name) = False Then Exit Sub
        ' chkFollow decides which account and segment combos are passed for the rounding line.
        If chkFollow.Checked Then
            pclsWCompareJournal.gf_Generate_Journal(dgJournal, dgResult, cboAccCode, txtRoundingVarinace, cboBusinessSegment, cboCustomerLocation, cboCustomerAssets)
        Else
            pclsWCompareJournal.gf_Generate_Journal(dgJournal, dgResult, cboRoundCOACode, txtRoundingVarinace, cboRoundBizSgmt, cboRoundCL, cboRoundCA)
        End If
        WizardStep4.IsValidating = True
        ' An empty journal stops here: nothing is reversed and no journal entry screen is opened.
        If dgJournal.RowCount = 0 Then Exit Sub

        ' Both start empty, go through the reversal call and are then given to gf_LoadRJEResult.
        Dim sJournalNo As String = "", sFinJournalCode As String = ""
        pclsWCompareJournal.gf_ReversePreviousJournal(cboEntity.Text("Fin_Entity_Main_Code"), dtpDate, txtAggregate.Text, sJournalNo, sFinJournalCode)
        ' Trx_JournalEntry is in ObreRix.exe, which refers to this part, so it is reached by name.
        Dim asblname As New System.Reflection.AssemblyName
        asblname.CodeBase = Application.StartupPath & "\ObreRix.exe"
        ' GetType is called with throwOnError and ignoreCase both True, so a missing type raises
        ' an exception instead of returning Nothing.
        Dim frm As Form = CType(Activator.CreateInstance(System.Reflection.Assembly.Load(asblname).GetType("ObreRix.Trx_JournalEntry", True, True)), Form)
        frm.StartPosition = FormStartPosition.CenterScreen
        ' gf_LoadRJEResult keeps the segments of each journal line.
        CallByName(frm, "gf_LoadRJEResult", CallType.Method, dgJournal, cboEntity, cboGroup, dtpDate, txtAggregate.Text, False, False, False, True, "", sJournalNo, sFinJournalCode, False, False)
        Me.Close()
    End Sub

    Private Sub cboAccCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAccCode.Validated
        ' The segment controls are reset for the new account before its default segments are
        ' applied.
        pclsWCompareJournal.gf_initializeAdjVarianceSegmentControl(cboAccCode, cboEntity, cboBusinessSegment, cboCustomerLocation, cboCustomerAssets, cboGroup)
        pclsWCompareJournal.gf_initializeAdjVarianceDefaultSegmentControl(cboAccCode, cboEntity, cboBusinessSegment, cboCustomerLocation, cboCustomerAssets)
    End Sub

    Private Sub cboRoundCOACode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRoundCOACode.Validated
        pclsWCompareJournal.gf_initializeAdjVarianceSegmentControl(cboRoundCOACode, cboEntity, cboRoundBizSgmt, cboRoundCL, cboRoundCA, cboGroup)
        pclsWCompareJournal.gf_initializeAdjVarianceDefaultSegmentControl(cboRoundCOACode, cboEntity, cboRoundBizSgmt, cboRoundCL, cboRoundCA)
    End Sub

    ''' <summary>
    ''' Ticked, the rounding line takes the variance account and segments, so the rounding combos
    ''' are shut, as gf_RetrieveRecord leaves them for a saved tick.
    ''' </summary>
    Private Sub chkFollow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFollow.CheckedChanged
        cboRoundCOACode.Enabled = Not chkFollow.Checked
        cboRoundBizSgmt.Enabled = Not chkFollow.Checked
        cboRoundCL.Enabled = Not chkFollow.Checked
        cboRoundCA.Enabled = Not chkFollow.Checked
    End Sub
#End Region

#Region "Combobox Event"
    Private Sub dgResultJournal_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgResultJournal.CellBeginEdit
        ' Prepares the lookup for the column about to be edited, filtered by the chosen entity and
        ' group.
        pclsWCompareJournal.gf_DatagridLookupColumn(dgResultJournal, e.ColumnIndex, cboEntity, cboGroup)
    End Sub


    Private Sub dgResultJournal_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResultJournal.CellEndEdit
        With dgResultJournal
            Dim dblLocalAmt As Double
            Dim dsCOA As DataSet
            Dim strLeveOneCode As String = ""
            ' Clears any earlier error on the first selected cell before the edit is handled.
            If .SelectedCells.Count > 0 Then
                .SelectedCells.Item(0).ErrorText = ""
                ' Columns 0 and 1 select the account: the description and default segments are
                ' refreshed, then the Rate is set from the account's level-one code, and LocalAmt
                ' is recomputed.
                If e.ColumnIndex = 0 Or e.ColumnIndex = 1 Then
                    If bCellIsChange = True Then
                        pclsWCompareJournal.gf_GetChartOfAccDesc(dgResultJournal, e.ColumnIndex, e.RowIndex, False)

                        pclsWCompareJournal.RetrieveDefaultCustLocAssetBusiness(cboEntity.Text("FIn_Entity_Main_Code"), dgResultJournal, dgResultJournal.Rows.Item(e.RowIndex).Cells(0).Tag, e.RowIndex)

                        ' An empty Tag in the edited cell means no account was resolved, so Rate
                        ' falls to "0".
                        If IsDBStrNull(dgResultJournal.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Tag) <> "" Then
                            Dim pclsTrxCompareTab As clsTrxCompareTool
                            pclsTrxCompareTab = pclsTrxCompareTool
                            dsCOA = New DataSet
                            dsCOA = pclsTrxCompareTab.gf_RetrieveCOARecord(dgResultJournal.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Tag)
                            With dsCOA
                                If .Tables.Count > 0 Then
                                    With .Tables.Item(0)
                                        If .Rows.Count > 0 Then
                                            strLeveOneCode = CStr(.Rows.Item(0).Item("COA_LevelOne_Code"))
                                        End If
                                    End With
                                End If
                            End With

                            If strLeveOneCode <> "" Then
                                ' This is a string comparison: "61" takes the average rate and
                                ' "59" the closing rate, but "7" also counts as at or above "60",
                                ' and "100" counts as below it.
                                If strLeveOneCode >= "60" Then
                                    .Rows.Item(e.RowIndex).Cells("Rate").Value = numAvrRate.Text
                                Else
                                    .Rows.Item(e.RowIndex).Cells("Rate").Value = numClosingRate.Text
                                End If
                            Else
                                .Rows.Item(e.RowIndex).Cells("Rate").Value = "0"
                            End If
                        Else
                            .Rows.Item(e.RowIndex).Cells("Rate").Value = "0"
                        End If

                        dblLocalAmt = IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("TBAmt").Value) * IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("Rate").Value)
                        ' LocalAmt = TBAmt × Rate, rounded to whole units; for example, 10.5 × 1.5
                        ' = 15.75 gives 16. Math.Round rounds halves to even, so 2.5 gives 2 and
                        ' 3.5 gives 4.
                        dblLocalAmt = Math.Round(dblLocalAmt, 0)
                        .Rows.Item(e.RowIndex).Cells("LocalAmt").Value = clsExtended.FormatNumber(dblLocalAmt, False)
                        ' Cleared only after the writes, because a write to a tracked cell fires
                        ' CellValueChanged and raises the flag again.
                        bCellIsChange = False
                    End If
                ElseIf e.ColumnIndex = 2 Then
                    If bCellIsChange = True Then
                        ' TBAmt is first rewritten in its display format, and then LocalAmt is
                        ' recomputed from it.
                        .Rows.Item(e.RowIndex).Cells("TBAmt").Value = clsExtended.FormatNumber(IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("TBAmt").Value), False)
                        dblLocalAmt = IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("TBAmt").Value) * IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("Rate").Value)
                        dblLocalAmt = Math.Round(dblLocalAmt, 0)
                        .Rows.Item(e.RowIndex).Cells("LocalAmt").Value = clsExtended.FormatNumber(dblLocalAmt, False)
                        bCellIsChange = False
                    End If
                ElseIf e.ColumnIndex = 3 Then
                    If bCellIsChange = True Then
                        ' Rate is formatted with the number-box formatter, not the one used for
                        ' TBAmt and LocalAmt.
                        .Rows.Item(e.RowIndex).Cells("Rate").Value = clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("Rate").Value))
                        dblLocalAmt = IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("TBAmt").Value) * IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("Rate").Value)
                        dblLocalAmt = Math.Round(dblLocalAmt, 0)
                        .Rows.Item(e.RowIndex).Cells("LocalAmt").Value = clsExtended.FormatNumber(dblLocalAmt, False)
                        bCellIsChange = False
                    End If
                ElseIf e.ColumnIndex = 5 Or e.ColumnIndex = 6 Or e.ColumnIndex = 7 Then
                    If bCellIsChange = True Then
                        pclsWCompareJournal.gf_GetChartOfAccDesc(dgResultJournal, e.ColumnIndex, e.RowIndex, False)
                        bCellIsChange = False
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub dgResultJournal_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResultJournal.CellLeave
        ' Leaving a cell runs the same handling, so a value changed without a normal end of edit
        ' is still processed; the flag keeps it from running twice.
        dgResultJournal_CellEndEdit(sender, e)
    End Sub

    Private Sub dgResultJournal_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgResultJournal.CellValueChanged
        With dgResultJournal
            If bIsLoadForm = False Then
                ' Column 4 and columns after 7 are not tracked, so changes to them set no flags
                ' and lead to no recompute.
                If e.ColumnIndex = 0 Or e.ColumnIndex = 1 Or e.ColumnIndex = 2 Or e.ColumnIndex = 3 Or e.ColumnIndex = 5 Or e.ColumnIndex = 6 Or e.ColumnIndex = 7 Then
                    bCellIsChange = True
                    blnRetrievePage3Data = True
                End If
            End If
        End With
    End Sub
#End Region

End Class
