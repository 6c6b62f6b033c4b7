' Runs a batch of NCI share-of-results postings. The grid dgvDetails holds one row per entity,
' with its accounts, investing company, shareholding percentage and group flag, and the toolbar
' saves, copies, deletes or processes the batch. Processing walks the ticked rows in order and
' copies each row's keys into the single-record combos on the form. It then reverses the previous
' journal, builds a new one in dgResult, saves goodwill, writes an audit entry and posts through a
' journal entry form loaded by reflection. The combos, dgResult and the five MI fields are shared
' by every row, so each row overwrites what the previous row left. Loading or switching a batch
' goes through cboBatch_Validated, which uses mblnDirty, sBatchName and blnCopy to decide whether
' to prompt, load or refuse a name.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports FmergeReport.clsReport
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness

Public Class W_BatchMinorityInterestShareofProfit
    ''' <summary>
    ''' Main business object for this form; it is the one that validates, saves, retrieves and
    ''' generates the journal for the batch.
    ''' </summary>
    Dim pclsW_BatchMinorityInterestShareofProfit As New clsW_BatchMinorityInterestShareofProfit

    ''' <summary>
    ''' Helper objects used only while processing. They handle the shareholding list, the period end
    ''' date, resetting dgResult, saving goodwill, and reversing earlier journals and delete checks.
    ''' </summary>
    Dim pclsWComputationMinorityInterest As New FMergeBusiness.clsWComputationMinorityInterest
    Dim pclsPeriod As New FMergeBusiness.clsPeriod
    Dim pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    Dim pclsWPiecemealAcquisitionGoodwill As New FMergeBusiness.clsWPiecemealAcquisitionGoodwill
    Dim pclsW_BatchMIForeignExchangeReserve As New clsW_BatchMIForeignExchangeReserve

    ''' <summary>
    ''' Values for the row being processed. They are passed to gf_Generate_Journal and then to
    ''' gf_SaveGoodwill for that row, and are shared across rows rather than reset.
    ''' </summary>
    Private intMICOACode As Integer
    Private numMIAmt As Double
    Private numMIRate As Double
    Private numMIForexAmt As Double
    Private numPercentage As Double

    ''' <summary>
    ''' Holds validation errors set by gf_Validate and gf_ValidateYearLock; the TextChanged handlers
    ''' clear it when the user edits.
    ''' </summary>
    Dim objError As New ErrorProvider
    ''' <summary>
    ''' True after Copy has been confirmed and until clearForm runs. While set, typing an existing
    ''' batch name is refused instead of loaded.
    ''' </summary>
    Dim blnCopy As Boolean
    ''' <summary>
    ''' Last batch name accepted by cboBatch_Validated. It is compared with the current text to skip
    ''' repeat validation and is the name used when saving before a switch.
    ''' </summary>
    Dim sBatchName As String = ""
    ''' <summary>
    ''' Unsaved-change flag. Edits, ticks and txtAggregate changes set it to Changed; load and save
    ''' reset it to UnChanged, and close and batch switching read it.
    ''' </summary>
    Public mblnDirty As clsData.Modified
    Dim lngMessage As MsgBoxResult
    ''' <summary>
    ''' Order matters here: setting txtAggregate.Text raises txtAggregate_TextChanged, which marks
    ''' the form Changed, so mblnDirty is reset only afterwards. The same key, ImportTBSubGrp, is
    ''' used for every permission check in this form, and the form closes itself if viewing is not
    ''' allowed.
    ''' </summary>
    Private Sub W_BatchMinorityInterestShareofProfit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The summary tab is removed at load, so it never appears on this form.
        tabInfomation.TabPages.Remove(tabpSummary)

        ' The combos are bound before the grid, and gf_dgvInitialize also fills cboBatch for
        ' choosing a batch.
        pclsW_BatchMinorityInterestShareofProfit.gf_IntializeForm(Me.cboGroup, Me.cboEntity, Me.cboPeriod, Me.lblPeriod, Me.cboMI_PL, Me.cboMI_BS)
        Me.dgvDetails.Visible = True
        pclsW_BatchMinorityInterestShareofProfit.gf_dgvInitialize(Me.dgvDetails, Me.cboBatch)


        Me.ChkAll.Checked = True

        blnCopy = False

        Me.txtAggregate.Text = "NCI - Share of results"
        mblnDirty = clsData.Modified.UnChanged
        If gf_ValidateAllowViewForm("ImportTBSubGrp", clsData.UserGroupId, False) = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Only a Yes answer saves through the Save and Close path. The close helper handles any
        ' other answer, given the current mblnDirty.
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_SaveNClose_Click()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the batch named in cboBatch. Every row's Select tick is cleared and the batch is
    ''' then written back through gf_SaveRecord; after a successful save the form is cleared for a
    ''' new batch.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim intChk As Integer
        Dim threadBusyForm As System.Threading.Thread


        If cboBatch.Text = "" Then
            Exit Sub
        End If

        ' The batch name and form name are checked first. An UnChanged result stops here, before
        ' the busy thread starts, so nothing has to be undone.
        intChk = pclsW_BatchMIForeignExchangeReserve.gf_RetrieveDeleteRecord(Me.cboBatch.Text, Me.Name)
        If intChk = clsData.Modified.UnChanged Then
            Exit Sub
        End If

        threadBusyForm = Nothing


        ' The progress display runs on its own background thread so it keeps animating while this
        ' handler blocks the UI thread; Finally turns off the loading circle.
        threadBusyForm = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        threadBusyForm.Priority = System.Threading.ThreadPriority.Highest
        threadBusyForm.IsBackground = True
        threadBusyForm.Start()

        Try
            Dim i As Integer
            With pclsW_BatchMinorityInterestShareofProfit

                If .gf_ValidateUserSecurities("ImportTBSubGrp", False) Then
                    If clsData.gf_DeleteTrans(intChk) = Windows.Forms.DialogResult.Yes Then
                        ' Select is cleared on every row before gf_SaveRecord is called with the
                        ' same grid.
                        For i = 0 To Me.dgvDetails.Rows.Count - 1
                            Me.dgvDetails.Rows(i).Cells("Select").Value = False
                        Next

                        If .gf_SaveRecord(Me.dgvDetails, Me.cboPeriod, Me.cboBatch.Text, chkrestrict, Me.txtAggregate, Me.Name) Then
                            Call clearForm()
                            .gf_dgvInitialize(Me.dgvDetails, Me.cboBatch)
                            ' Reset after clearForm and the default text, because both change
                            ' txtAggregate and so mark the form dirty.
                            Me.txtAggregate.Text = "NCI - Share of results"
                            mblnDirty = clsData.Modified.UnChanged
                        End If
                    End If
                End If


            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            ' Runs whether the delete succeeded, was declined or threw, so the loading circle
            ' never stays on.
            SplashFrom.LoadingCircle1.Active = False
        End Try

    End Sub

    ''' <summary>
    ''' Processes every ticked row of the batch in grid order. Progress rises by 25 after each of
    ''' three stages (reversal, journal generation, retrieval), reaching 75, then becomes 100 on
    ''' success or 0 when there is no data or an error.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim dblTransacDebit As Double
        Dim dblTransacCredit As Double
        With pclsW_BatchMinorityInterestShareofProfit
            ' The permission check comes before Me.Enabled is set to False. Every later exit is
            ' inside the Try, so Finally re-enables the form.
            If .gf_ValidateBatchProcessUserSecurities("ImportTBSubGrp") = False Then
                Exit Sub
            End If
            Me.Enabled = False
            Me.BringToFront()
            Me.Refresh()

            Dim threadBusyForm As System.Threading.Thread
            Dim i As Integer

            threadBusyForm = Nothing


            threadBusyForm = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            threadBusyForm.Priority = System.Threading.ThreadPriority.Highest
            threadBusyForm.IsBackground = True
            threadBusyForm.Start()

            Try
                With dgvDetails
                    ' Status, Progress and colour are cleared on all rows, so results from an
                    ' earlier run do not remain on rows that are not processed now.
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells("Status").Value = ""
                        .Rows(i).Cells("Progress").Value = 0
                        .Rows(i).Cells("Status").Style.BackColor = Color.White
                    Next
                End With


                ' The handler is also called directly because setting Checked to False raises
                ' CheckedChanged only when the value actually changes. With at least one row
                ' ticked, the unticked rows are hidden during the run.
                ChkAll.Checked = False
                chkAll_CheckedChanged(Nothing, Nothing)
                ' This call pairs with SetBack_UserChoose_first_VerticalScrollRowIndex_Display,
                ' which runs after the loop and again in Finally.
                dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()


                If .gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.txtAggregate, "Process") = True Then
                    ' Exit Sub inside the Try still runs Finally, so the cursor, loading circle
                    ' and enabled state are restored.
                    If gf_ValidateYearLock(Me.objError, Me.cboPeriod) = False Then Exit Sub
                    With dgvDetails
                        For i = 0 To .Rows.Count - 1
                            ' Select holds an Object, and VB compares it with True through late
                            ' binding.
                            If .Rows(i).Cells("Select").Value = True Then
                                Me.BringToFront()
                                ' dgResult is prepared before this row's values are copied in.
                                ' Here cboEntity still holds the previous row's entity, or the
                                ' form's own selection on the first row.
                                Call pclsWProcessOBTB.gf_WizardAcqInitialize(Me.dgResult, Me.cboEntity, Nothing, Nothing, 0, "", "")
                                ' The grid keeps each record key in the cell Tag, not the Value.
                                ' ReturnID with the key column points the combo at that record,
                                ' and later calls read the codes back from these combos.
                                Me.cboMI_BS.Text = Me.cboMI_BS.ReturnID(.Rows(i).Cells("MIBS").Tag, "Fin_COA_Code")
                                Me.cboMI_PL.Text = Me.cboMI_PL.ReturnID(.Rows(i).Cells("MIPL").Tag, "Fin_COA_Code")
                                Me.cboEntity.Text = Me.cboEntity.ReturnID(.Rows(i).Cells("Entity").Tag, "Fin_Entity_Main_Code")
                                Me.cboGroup.Text = Me.cboGroup.ReturnID(.Rows(i).Cells("InvestingCompany").Tag, "Fin_Entity_Main_Code")

                                ' Needs cboEntity already set for this row, because the
                                ' shareholding list is rebuilt for that entity's code before the
                                ' row's Percentage Value is selected from it.
                                Call pclsWComputationMinorityInterest.gf_IntializeForm(Me.cboPercentageShareholding, Me.cboEntity.Text("Fin_Entity_Main_Code"), False)
                                Me.cboPercentageShareholding.Text = Me.cboPercentageShareholding.ReturnID(.Rows(i).Cells("Percentage").Value, "PercentageShare")
                                Me.chkIsGroup.Checked = CBool(.Rows(i).Cells("IsGroup").Value)
                                Dim strRemark As String = IsDBStrNull(.Rows(i).Cells("Remark").Value)

                                ' A date picker made only to hold the period end date. It is
                                ' passed on to the reversal, the retrieval, gf_SaveGoodwill and
                                ' the journal entry form.
                                Dim DateTxn As New FMergeControl.FMerge_DatePicker

                                DateTxn.Value = pclsPeriod.gf_RetrieveRecord(CInt(Me.cboPeriod.Text("Fin_Period_Code")), "EndDate")

                                ' Both start empty for each row. They go to the reversal call
                                ' first and later to gf_LoadWizardResult, together with the row's
                                ' own Remark in strRemark.
                                Dim strRemark1 As String = ""
                                Dim strDocNo As String = ""
                                ' The previous journal for this group, entity, period and
                                ' aggregate is reversed before the new one is generated, under the
                                ' name W_MinorityInterestShareofProfit, which gf_SaveGoodwill also
                                ' uses.
                                Call pclsW_BatchMIForeignExchangeReserve.gf_ReversePreviousJournal_SupportSchedule(Me.cboGroup, Me.cboEntity, DateTxn, Me.txtAggregate.Text, Me.cboPeriod, Me.chkIsGroup, "W_MinorityInterestShareofProfit", strRemark1, True, strDocNo)


                                Me.BringToFront()
                                .Rows(i).Cells("Status").Value = "Processing..."
                                .Rows(i).Cells("Progress").Value = .Rows(i).Cells("Progress").Value + 25
                                ' DoEvents repaints the grid, so the status and progress show
                                ' while the UI thread is busy.
                                Application.DoEvents()
                                Me.BringToFront()

                                ' Builds the journal in dgResult from the MI accounts and
                                ' shareholding set above and fills txtTotalDebit and
                                ' txtTotalCredit. The five MI fields are passed to it here and
                                ' later to gf_SaveGoodwill.
                                Call pclsW_BatchMinorityInterestShareofProfit.gf_Generate_Journal(Me.dgResult, Me.cboMI_PL, Me.cboMI_BS, Me.cboEntity, Me.cboPeriod, Me.txtTotalDebit, Me.txtTotalCredit, Me.cboPercentageShareholding, Me.intMICOACode, Me.numMIAmt, Me.numMIRate, Me.numMIForexAmt, Me.numPercentage, chkIsGroup)
                                Me.BringToFront()
                                .Rows(i).Cells("Progress").Value = .Rows(i).Cells("Progress").Value + 25
                                Application.DoEvents()
                                Me.BringToFront()
                                ' In Batch mode the call also receives the row index and
                                ' dgvDetails, so it can tie what it retrieves to this grid row.
                                Call pclsW_BatchMinorityInterestShareofProfit.gf_RetrieveRecord(Me.cboPeriod, Me.cboEntity, Me.dgResult, Me.cboMI_BS, Me.txtMIBalance, Me.txtTotalDebit, Me.txtTotalCredit, Me.cboGroup, chkIsGroup, Me.cboPercentageShareholding, Me.Text, DateTxn, Me.txtAggregate.Text, "Batch", i, Me.chkrestrict, Me.dgvDetails)
                                Me.BringToFront()
                                .Rows(i).Cells("Progress").Value = .Rows(i).Cells("Progress").Value + 25
                                Application.DoEvents()
                                Me.BringToFront()
                                ' Only the case where both totals are zero is tested, so the order
                                ' in which the two totals are passed does not change that check.
                                ' The totals are declared once for the whole handler, so they are
                                ' cleared before each row.
                                dblTransacCredit = 0 : dblTransacDebit = 0
                                Call Me.TotalBalance(dblTransacCredit, dblTransacDebit)
                                ' A row whose journal lines all total zero is marked "No data to
                                ' process", and nothing is saved, audited or posted for it.
                                If dblTransacCredit = 0 And dblTransacDebit = 0 Then
                                    .Rows(i).Cells("Progress").Value = 0
                                    .Rows(i).Cells("Status").Value = "No data to process"
                                    .Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                    Application.DoEvents()
                                    Me.BringToFront()
                                Else


                                    ' Starts at 0 for each row and is passed to gf_SaveGoodwill.
                                    Dim intMaxGroupNo As Integer = 0

                                    ' Goodwill is saved from dgResult's Result data before
                                    ' posting. The group code is read from cboGroup with CInt, so
                                    ' the combo must hold a numeric Fin_Entity_Main_Code.
                                    Call pclsWPiecemealAcquisitionGoodwill.gf_SaveGoodwill(Me.dgResult, "Result", Me.cboPeriod, Me.cboEntity, "W_MinorityInterestShareofProfit", Nothing, Me.numPercentage, 0, intMaxGroupNo, DateTxn, Me.intMICOACode, Me.numMIAmt, Me.numMIRate, Me.numMIForexAmt, 0, 0, 0, 0, 0, 0, CInt(cboGroup.Text("Fin_Entity_Main_Code")), Me.txtAggregate.Text, chkIsGroup.Checked, "", 0)


                                    If Me.dgResult.RowCount > 0 Then
                                        Dim strFiscalYear, strFiscalPeriod As String
                                        strFiscalYear = "" : strFiscalPeriod = ""
                                        ' The two strings start empty and are passed here before
                                        ' going into the audit record for this group, entity and
                                        ' aggregate.
                                        Call clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strFiscalYear, strFiscalPeriod)


                                        ' If the audit insert fails, the whole handler exits, so
                                        ' later ticked rows are left unprocessed; Finally still
                                        ' restores the form.
                                        If clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", Me.txtAggregate.Text, "", "", cboGroup.Text, cboEntity.Text, "", "", strFiscalYear, strFiscalPeriod, "", "Process Data", False, "") = False Then
                                            Exit Sub
                                        End If


                                        Dim strPrefix As String = "ObreRix"
                                        Dim strClsName As String = "Trx_JournalEntry"
                                        Dim objAssemblyName As New System.Reflection.AssemblyName
                                        Dim objAssembly As System.Reflection.Assembly
                                        Dim objInstance As System.Windows.Forms.Form
                                        ' The journal entry form is loaded by reflection from
                                        ' ObreRix.exe in the application's startup folder, so
                                        ' that file must sit beside this executable.
                                        objAssemblyName.CodeBase = System.Windows.Forms.Application.StartupPath & "\" & strPrefix & ".exe"
                                        ' Assembly.Load with only a CodeBase loads the assembly
                                        ' from that file path.
                                        objAssembly = System.Reflection.Assembly.Load(objAssemblyName)
                                        Me.BringToFront()
                                        objInstance = Nothing
                                        ' The type name is matched without regard to case, and
                                        ' because throwOnError is True a missing type raises an
                                        ' exception. Only ThreadAbortException is caught in this
                                        ' handler, so such an error leaves through Finally.
                                        Dim fType As System.Type = objAssembly.GetType(strPrefix & "." & strClsName, True, True)
                                        Me.BringToFront()
                                        If Not fType Is Nothing Then
                                            ' A new journal entry form is created for each row and
                                            ' disposed after use; it is never shown.
                                            objInstance = Activator.CreateInstance(fType)

                                            Me.BringToFront()
                                            objInstance.StartPosition = FormStartPosition.CenterScreen
                                            Me.BringToFront()
                                            ' Both methods are called late-bound by name, so their
                                            ' names and parameter lists must match the journal
                                            ' entry form exactly. gf_LoadWizardResult takes the
                                            ' journal from dgResult with the row's entity, group,
                                            ' date, aggregate, remarks and document number.
                                            CallByName(objInstance, "gf_LoadWizardResult", CallType.Method, Me.dgResult, Me.cboEntity, Me.cboGroup, DateTxn, Me.txtAggregate.Text, Me.chkIsGroup.Checked, False, False, False, strRemark, strRemark1, False, strDocNo)
                                            Me.BringToFront()
                                            ' The result is read as text. An empty string means
                                            ' the posting went through; any other text becomes the
                                            ' row's status.
                                            Dim strErrorResult As String = CallByName(objInstance, "gf_LoadWizardResultBatch", CallType.Method)
                                            objInstance.Dispose()
                                            If strErrorResult <> "" Then
                                                .Rows(i).Cells("Progress").Value = 0
                                                .Rows(i).Cells("Status").Value = strErrorResult
                                                .Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                                Application.DoEvents()
                                                Me.BringToFront()
                                            End If

                                            Me.BringToFront()
                                        End If
                                    End If

                                    Me.Activate()
                                    ' A status still at "Processing..." means no stage replaced
                                    ' it, so the row counts as completed. Otherwise the error text
                                    ' from gf_LoadWizardResultBatch stays on the row and only the
                                    ' colour changes.
                                    If .Rows(i).Cells("Status").Value = "Processing..." Then
                                        .Rows(i).Cells("Status").Value = "Completed"
                                        .Rows(i).Cells("Status").Style.BackColor = Color.LimeGreen
                                        .Rows(i).Cells("Progress").Value = 100
                                    Else
                                        .Rows(i).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                    End If
                                    Me.BringToFront()
                                    Application.DoEvents()
                                    Me.BringToFront()
                                    Me.Activate()
                                End If
                            End If


                        Next

                        .SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

                    End With


                End If

                ' A one-second pause after the last row before the form is re-enabled.
                Threading.Thread.Sleep(1000)

                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()

            Catch eThreadABort As System.Threading.ThreadAbortException
                ' ResetAbort cancels the pending abort so execution continues past this Catch, and
                ' the form is re-enabled instead of left disabled.
                System.Threading.Thread.ResetAbort()
                Threading.Thread.Sleep(1000)

                SplashFrom.LoadingCircle1.Active = False

                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()

            Finally
                ' Finally repeats the re-enable steps, so the form is usable again after any exit
                ' from the Try.
                Me.dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                Me.Cursor = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
                SplashFrom.LoadingCircle1.Active = False

                Me.Enabled = True
                Me.BringToFront()
                Me.Refresh()

            End Try
        End With
    End Sub

    ''' <summary>
    ''' Saves and closes only when the permission check, validation in Save mode and gf_SaveRecord
    ''' all succeed. Otherwise the form stays open with its data.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsW_BatchMinorityInterestShareofProfit

                ' True here, unlike the delete handler's False, is the form's own choice of
                ' argument.
                If .gf_ValidateUserSecurities("ImportTBSubGrp", True) Then
                    If .gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.txtAggregate, "Save") Then
                        If .gf_SaveRecord(Me.dgvDetails, Me.cboPeriod, Me.cboBatch.Text, chkrestrict, Me.txtAggregate, Me.Name) Then
                            Me.Close()
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Saves in the same way as Save and Close, then empties the form for a new batch instead of
    ''' closing it.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsW_BatchMinorityInterestShareofProfit

                If .gf_ValidateUserSecurities("ImportTBSubGrp", True) Then
                    If .gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.txtAggregate, "Save") Then
                        If .gf_SaveRecord(Me.dgvDetails, Me.cboPeriod, Me.cboBatch.Text, chkrestrict, Me.txtAggregate, Me.Name) Then
                            Call clearForm()
                            Call .gf_dgvInitialize(Me.dgvDetails, Me.cboBatch)
                            ' The default text is set before the flag is cleared, because setting
                            ' txtAggregate marks the form dirty.
                            Me.txtAggregate.Text = "NCI - Share of results"
                            mblnDirty = clsData.Modified.UnChanged
                        End If
                    End If
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Copy keeps the grid rows but drops the batch name, so the rows can be saved under a new
    ''' name. A clean state and an empty sBatchName send the next typed name straight to the
    ''' existence check.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Try
            With pclsW_BatchMinorityInterestShareofProfit

                If .gf_ValidateBatchProcessUserSecurities("ImportTBSubGrp") = False Then Exit Sub

                If .gf_ValidateCopy(Me.dgvDetails) = True Then
                    ' The copy runs only if the user answers Yes to the confirmation.
                    If gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False) = Windows.Forms.DialogResult.Yes Then
                        blnCopy = True
                        cboBatch.Text = ""
                        mblnDirty = clsData.Modified.UnChanged
                        sBatchName = ""
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' The lookup hides the key and row-number columns and shows only the entity description, with
    ''' a readable header.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' The lookup columns depend on pgTransactionYearType. Year hides the period and year
            ' keys, Quarter relabels the quarter column, and any other value hides the period key
            ' and row number.
            If pclsW_BatchMinorityInterestShareofProfit.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsW_BatchMinorityInterestShareofProfit.pgTransactionYearType = "Quarter" Then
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
    ''' The two account lookups are set up the same way: the key and row number are hidden and the
    ''' account code is shown.
    ''' </summary>
    Private Sub cboMI_PL_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMI_PL.DataCompleteBinding
        With cboMI_PL.frmLookUpDGV.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Accounts Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

    Private Sub cboMI_BS_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboMI_BS.DataCompleteBinding

        With cboMI_BS.frmLookUpDGV.dgvLookUp
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Accounts Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Only the width and header change; the lookup's other columns are left as the data returns
    ''' them.
    ''' </summary>
    Private Sub cboPercentageShareholding_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPercentageShareholding.DataCompleteBinding
        With cboPercentageShareholding.frmLookUpDGV.dgvLookUp
            .Columns("Type").Width = 150
            .Columns("PercentageShare").HeaderText = "% of Shareholding"
        End With
    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    ''' <summary>
    ''' Runs when the user leaves cboBatch. With unsaved changes it may offer to save the old batch
    ''' first. Example: with batch A loaded and edited, the user types B and answers No; the text
    ''' becomes B, B is loaded if it exists or the form is marked Changed if it does not, and
    ''' sBatchName becomes B.
    ''' </summary>
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        If cboBatch.Text = "" Then Exit Sub
        If cboBatch.Text = sBatchName Then Exit Sub
        Try
            Dim blnRet As Boolean
            Dim blnRetrieve As Boolean
            Dim blnExist As Boolean
            Dim strNewBatchName As String = ""
            With Me.pclsW_BatchMinorityInterestShareofProfit
                ' With nothing unsaved there is nothing to protect, so the name goes straight to
                ' the existence check.
                If mblnDirty = clsData.Modified.UnChanged Then
                    blnExist = True
                Else
                    If sBatchName <> "" Then
                        ' During a copy no prompt is shown; the check below refuses an existing
                        ' name or marks a new one Changed.
                        If blnCopy = False Then
                            blnRet = True
                            blnExist = False
                        Else
                            blnRet = False
                            blnExist = True
                        End If
                    Else
                        ' No batch was loaded yet. A found name prompts to save, or in a copy goes
                        ' on to the check below, which refuses it. A new name keeps the unsaved rows.
                        If .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.chkrestrict, Me.txtAggregate, Me.ChkAll, blnRetrieve, Me.chkShowAll, True) = True Then
                            If blnCopy = False Then
                                blnRet = True
                            Else
                                blnExist = True
                            End If
                        Else
                            blnRet = False
                        End If
                    End If
                    If blnRet Then
                        strNewBatchName = cboBatch.Text
                        ' The old name is put back while the prompt and save run, so they apply to
                        ' the batch being left; the save passes sBatchName explicitly.
                        cboBatch.Text = sBatchName
                        lngMessage = gf_NavigateRecord(mblnDirty)
                        If lngMessage = MsgBoxResult.Yes Then
                            If .gf_ValidateUserSecurities("ImportTBSubGrp", True) Then

                                If .gf_Validate(Me.objError, Me.dgvDetails, Me.cboBatch, Me.txtAggregate, "Save") Then
                                    ' After the old batch is saved, the new name is restored and
                                    ' loaded.
                                    If pclsW_BatchMinorityInterestShareofProfit.gf_SaveRecord(Me.dgvDetails, Me.cboPeriod, sBatchName, chkrestrict, txtAggregate, Me.Name) Then
                                        cboBatch.Text = strNewBatchName
                                        blnExist = True
                                    End If
                                End If
                            Else
                                ' A refused permission check, like Cancel, keeps the old batch
                                ' name and stops loading. If validation or the save fails, the old
                                ' name also stays, but the form is marked Changed further down.
                                Me.cboBatch.Text = sBatchName
                                blnExist = False
                            End If
                        ElseIf lngMessage = MsgBoxResult.No Then
                            Me.cboBatch.Text = strNewBatchName
                            blnExist = True
                        ElseIf lngMessage = MsgBoxResult.Cancel Then
                            Me.cboBatch.Text = sBatchName
                            blnExist = False
                        End If
                    End If
                End If

                If blnExist Then
                    ' A True result with the final argument True counts as the batch existing. The
                    ' second call, with False, runs while the grid is hidden and its layout
                    ' suspended, and blnRetrieve then decides whether the loaded state counts as
                    ' saved.
                    If .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.chkrestrict, Me.txtAggregate, Me.ChkAll, blnRetrieve, Me.chkShowAll, True) = True Then
                        If blnCopy = False Then
                            dgvDetails.Visible = False
                            dgvDetails.SuspendLayout()
                            .gf_RetrieveRecord(Me.dgvDetails, Me.cboBatch, Me.cboPeriod, Me.chkrestrict, Me.txtAggregate, Me.ChkAll, blnRetrieve, Me.chkShowAll, False)
                            If blnRetrieve Then
                                mblnDirty = clsData.Modified.UnChanged
                            Else
                                mblnDirty = clsData.Modified.Changed
                            End If
                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            ' While copying, an existing name is rejected and cleared, so the copy
                            ' cannot overwrite that batch.
                            MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        ' A name that is not found starts a new batch, and it is unsaved only when
                        ' it differs from the last accepted name.
                        If Me.cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = Modified.Changed
                        End If
                    End If

                Else
                    If Me.cboBatch.Text.Trim <> "" Then
                        mblnDirty = Modified.Changed
                    End If
                End If

                ' Always runs, so an empty name set by a refusal is also remembered.
                sBatchName = cboBatch.Text

            End With
        Finally
            ' There is no Catch, so errors go to the caller after the cursor is reset.
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
        End Try

    End Sub

    Private Sub cboBatch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.TextChanged
        objError.Clear()
    End Sub

    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetails.CellBeginEdit
        If dgvDetails.SelectedCells.Count > 0 Then
            ' Columns 1 and 4 are left to plain editing. Every other column goes through
            ' gf_DatagridLookupColumnMIShareResult, and only while a cell is selected.
            If e.ColumnIndex <> 4 Then
                If e.ColumnIndex <> 1 Then
                    pclsW_BatchMinorityInterestShareofProfit.gf_DatagridLookupColumnMIShareResult(Me.dgvDetails, e.ColumnIndex, e.RowIndex)
                End If

            End If
        End If

    End Sub

    Private Sub dgvDetails_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEndEdit
        With dgvDetails
            If .Rows.Count > 0 Then
                Select Case e.ColumnIndex
                    Case 5
                        ' Column 5 is shown with 12 decimal places; for example 0.6 becomes
                        ' 0.600000000000.
                        .Rows(e.RowIndex).Cells(5).Value = FormatNumber(IsDBNumberNull(.Rows(e.RowIndex).Cells(5).Value), 12)
                End Select
            End If
        End With
    End Sub
    Private Sub dgvDetails_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellLeave
        ' Reusing the end-edit logic reformats column 5 even when the user only passes through the
        ' cell without editing it.
        dgvDetails_CellEndEdit(sender, e)
    End Sub
    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        ' Changes made while no cell is selected do not mark the form dirty.
        If dgvDetails.SelectedCells.Count > 0 Then
            mblnDirty = Modified.Changed
        End If
    End Sub
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim i As Integer
            For i = 0 To Me.dgvDetails.Rows.Count - 1
                ' Ticks or unticks every row, then makes ChkAll match, which in turn changes which
                ' rows are shown.
                Me.dgvDetails.Rows(i).Cells("Select").Value = Me.chkShowAll.Checked
            Next

            If Me.chkShowAll.Checked = True Then
                Me.ChkAll.Checked = True
            Else
                Me.ChkAll.Checked = False
            End If

            mblnDirty = clsData.Modified.Changed
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' When checked, every row is shown. When unchecked, unticked rows are hidden, but only if at
    ''' least one row is ticked. Example: with three rows and only the middle one ticked, the first
    ''' and last are hidden; with none ticked, all stay visible.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            Dim i As Integer
            Dim blnMarked As Boolean
            If Me.dgvDetails.Rows.Count <= 0 Then
                Exit Sub
            End If

            If Me.ChkAll.Checked = True Then
                For i = 0 To Me.dgvDetails.Rows.Count - 1
                    Me.dgvDetails.Rows(i).Visible = True
                Next
            Else
                ' The current cell is cleared first, because a DataGridView cannot hide the row
                ' that holds the current cell.
                Me.dgvDetails.CurrentCell = Nothing
                For i = 0 To Me.dgvDetails.RowCount - 1
                    If Me.dgvDetails.Rows(i).Cells("Select").Value = True Then
                        blnMarked = True
                        Exit For
                    End If
                Next
                If blnMarked = True Then
                    For i = 0 To Me.dgvDetails.RowCount - 1
                        If Me.dgvDetails.Rows(i).Cells("Select").Value = False Then
                            Me.dgvDetails.Rows(i).Visible = False
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Any toggle counts as an unsaved change, because the flag is saved with the batch through
    ''' gf_SaveRecord.
    ''' </summary>
    Private Sub chkrestrict_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkrestrict.CheckedChanged
        Try
            mblnDirty = clsData.Modified.Changed
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds the Debit and Credit columns of every dgResult row onto the values already passed in.
    ''' Example: rows 100/0 and 0/100 add 100 to each total. With no rows, both are set to 0.
    ''' </summary>
    Private Sub TotalBalance(ByRef TotalDebit As Double, ByRef TotalCredit As Double)
        Dim intRow As Integer

        With Me.dgResult
            If .Rows.Count > 0 Then
                For intRow = 0 To .Rows.Count - 1
                    TotalDebit = TotalDebit + IsDBNumberNull(.Rows(intRow).Cells("Debit").Value)
                    TotalCredit = TotalCredit + IsDBNumberNull(.Rows(intRow).Cells("Credit").Value)
                Next
            Else
                TotalDebit = 0
                TotalCredit = 0
            End If
        End With

    End Sub

    ''' <summary>
    ''' Clearing txtAggregate and the two check boxes marks the form dirty through their handlers,
    ''' so callers reset mblnDirty afterwards. Setting ChkAll to True shows every row again.
    ''' </summary>
    Private Sub clearForm()
        Me.cboBatch.Text = ""
        Me.txtAggregate.Text = ""
        Me.chkrestrict.Checked = False
        Me.chkShowAll.Checked = False
        Me.ChkAll.Checked = True
        sBatchName = ""
        blnCopy = False
    End Sub
    Private Sub txtAggregate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAggregate.TextChanged
        ' Any change to the aggregate text, including changes made in code, clears errors and
        ' marks the form Changed.
        objError.Clear()
        mblnDirty = Modified.Changed
    End Sub

End Class
