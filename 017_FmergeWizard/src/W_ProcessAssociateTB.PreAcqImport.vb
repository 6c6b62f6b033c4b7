' Runs the pre-acquisition trial balance import for an associate wizard and switches between the
' wizard's group-box pages. ImportAdditionPreAcqTrialBalance opens a transaction, clears earlier
' data for the same entity, date, investing company and acquisition type, and then imports and
' validates the file. It then checks retained earnings and balance, writes an audit row and
' commits, and finally loads the pre-acquisition grid. Page changes go through WizardInvisible,
' which hides every page before one is docked and shown. The option-button and checkbox handlers
' decide which panels and inputs are active, and other handlers export the error list, copy the
' currency rate and save the default folder.
Imports System.IO
Imports FMergeBusiness
Imports DrateTix
Imports FMergeControl
Imports ValsaNo


Partial Public Class W_ProcessAssociateTB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The result starts True and is set False when the clear, the import, the code validation or
    ''' the retained-earnings check fails. On success the work is committed before the
    ''' pre-acquisition grid is loaded.
    ''' </summary>
    Private Function ImportAdditionPreAcqTrialBalance() As Boolean

        Dim lsYearandPeriod As String
        Dim lsFinancialYear As String
        Dim lsPeriod As String
        Dim lsInvestingCode As String = ""
        Dim lslocation As String
        Dim lsEntityCode As String
        Dim lbVerificationBaseOnDateAndCode As Boolean = True

        With Me
            ' Get the selected dropdown value before Transaction begin
            lsInvestingCode = .cboEntityInvestInfo.Text("InvestingCompanyCode")


            ' Everything from the clear through the audit insert runs inside this transaction.
            ' Each failure branch below rolls it back before returning, and gf_CommitTrans is
            ' reached only when every check passes.
            gf_BeginTrans()

            lsEntityCode = .cboEntity.Text("Fin_Entity_Main_Code")


            'Clear for one set of the pre-acq association and equity together with all data imported previously. 
            If pclsWProcessAssociateTB.gf_ClearDuplicateTB(lsEntityCode, .dtpDate, _
                                                               lsInvestingCode, _
                                                               IIf(.rbtnNewAcq.Checked, "OpenAss", "PieceAss")) = False Then

                ' Rolling back here restores anything the clear had already deleted, so a failed
                ' clear does not lose earlier imported data.
                gf_RollbackTrans()

                gclsError.gf_ErrorHandler("TBImportClearTBDataFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                lbVerificationBaseOnDateAndCode = False
                ShowImportTBPage()
                Return lbVerificationBaseOnDateAndCode

            End If

            lslocation = ""

            ' The acquisition type maps to "OpenAss" for a new acquisition and "PieceAss"
            ' otherwise. The clear, the retained-earnings check and the grid initialisation use
            ' the same mapping, so the four calls must stay in step. lExcelDataset is passed on to
            ' the validation that follows.
            If pclsWProcessAssociateTB.gf_ImportTrialBalance(.txtLocation, _
                                                    lsEntityCode, _
                                                    .chkImportPreAcq, _
                                                    .dtpDate, _
                                                    IIf(.rbtnNewAcq.Checked, "OpenAss", "PieceAss"), _
                                                    .cboEntityInvestInfo, _
                                                    .txtPLCurRate, _
                                                    .txtCurRate, _
                                                    .cboPeriod, _
                                                    lExcelDataset, _
                                                    lslocation, _
                                                    False _
                                                    ) = False Then

                lbVerificationBaseOnDateAndCode = False
                gf_RollbackTrans()
                ShowImportTBPage()
                Return lbVerificationBaseOnDateAndCode

            End If

            'Verification
            If pclsWProcessOBTB.gf_TBValidation(.dgvImportedPreAcq, lExcelDataset, .dgvErrorList, lsEntityCode, .Label19) = False Then
                gclsError.gf_ErrorHandler("VerifyCOACode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                ' A code validation failure shows the error list page with the export button
                ' instead of returning to the import page, so the errors can be saved to Excel.
                WizardInvisible()
                btnExportExcel.Visible = True
                gf_RollbackTrans()

                With Me.grpErrorList
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent

                End With

                lbVerificationBaseOnDateAndCode = False
                Return lbVerificationBaseOnDateAndCode
            Else
                ' The period key comes from the trial balance date, not from cboPeriod, and is
                ' used only by the retained-earnings check below.
                lsYearandPeriod = gf_Period(Me.dtpDate.Value)

            End If

            ' By Entity, AcqDate, TB Date
            Dim lsAcqType As String = IIf(.rbtnNewAcq.Checked, "OpenAss", "PieceAss")
            ' The check is keyed by entity, the date-derived period, the acquisition type and the
            ' investing company. A False result rolls back and reports TBNoRE.
            Dim lf = pclsWProcessAssociateTB.gf_ValidateAssoTBExcelFileGotRE(lsEntityCode, _
                  lsYearandPeriod, _
                  lsAcqType, _
                  lsInvestingCode)
            If lf = False Then

                gf_RollbackTrans()

                gclsError.gf_ErrorHandler("TBNoRE", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                lbVerificationBaseOnDateAndCode = False
                ShowImportTBPage()
                Return lbVerificationBaseOnDateAndCode

            End If

            If Me.pclsWProcessAssociateTB.ValidationImportTB(lsEntityCode, Me.cboPeriod, _
                                                    Me.chkImportPreAcq, dtpDate) = False Then

                gf_RollbackTrans()

                gclsError.gf_ErrorHandler("ImportedTBNotBalance", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                ShowImportTBPage()
                Return lbVerificationBaseOnDateAndCode
            End If

            lsFinancialYear = ""
            lsPeriod = ""

            ' Splits the selected Fin_Period_Code into year and period outputs, which are used
            ' only for the audit row.
            gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), lsFinancialYear, lsPeriod)

            '''' Audit trials
            If gf_AuditTrialInsert(Me.Name, .rbtnAddAcq.Text, .cboEntityInvestInfo.Text("TrxDate"), _
                                   .cboEntityInvestInfo.Text, "", "", "", _
                                   "", .cboEntity.Text.Trim, "", _
                                   "", lsFinancialYear, lsPeriod, _
                                   "", "Import", _
                                   True, .txtLocation.Text) = True Then

            Else
                ' A failed audit insert also undoes the whole import, and it reuses the
                ' ImportedTBNotBalance message key.
                gf_RollbackTrans()

                gclsError.gf_ErrorHandler("ImportedTBNotBalance", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                ShowImportTBPage()
                Return lbVerificationBaseOnDateAndCode
            End If

            ' Committing before gf_PreAcqInitialize means the grid load runs outside the
            ' transaction. If that load fails, the import stays saved and the current page is left
            ' unchanged.
            gf_CommitTrans()

            If pclsWProcessAssociateTB.gf_PreAcqInitialize(dgvImportedPreAcq, lsEntityCode, _
                                    .dtpDate, _
                                    IIf(.rbtnNewAcq.Checked, "OpenAss", "PieceAss"), _
                                     .cboEntityInvestInfo) Then

                ' The pre-acquisition page is shown only when the grid initialised successfully.
                WizardInvisible()
                With Me.grpImportPreAcq
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent

                End With
            End If


        End With

        Return lbVerificationBaseOnDateAndCode

    End Function

    Private Sub VerifyOpeningTrialBalanceExits()
        ShowImportTBPage()
    End Sub

    Private Sub ShowProgressPage()
        WizardInvisible()
        With Me.grpProgress
            .Visible = True
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent

        End With
    End Sub

    Public Sub ShowImportTBPage()
        WizardInvisible()
        With Me.grpImportTB
            .Visible = True
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent

        End With
    End Sub

    ''' <summary>
    ''' Every page-showing method calls this first, so the page it docks afterwards is the only one
    ''' visible. It also clears any validation icons left on controls.
    ''' </summary>
    Public Sub WizardInvisible()
        grpIntro.Visible = False
        grpImportTB.Visible = False
        grpProgress.Visible = False
        grpImportStep2.Visible = False
        grpFinished.Visible = False
        grpErrorList.Visible = False
        grpImportPreAcq.Visible = False

        grpbPreAcqDateList.Visible = False

        grpbPreAcqDateList.Visible = False
        grpImportPreAcq.Visible = False

        Me.ErrorProvider.Clear()

    End Sub

    ''' <summary>
    ''' The pre-acquisition date, the acquisition-type options and the investment combo are usable
    ''' only while this box is ticked. Setting Checked in code from the option handler below runs
    ''' this too.
    ''' </summary>
    Private Sub chkImportPreAcq_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImportPreAcq.CheckedChanged
        If Me.chkImportPreAcq.Checked = True Then
            Me.dtpDate.Enabled = True
            Me.rbtnNewAcq.Enabled = True
            Me.rbtnAddAcq.Enabled = True
            Me.cboEntityInvestInfo.Enabled = True
        Else
            Me.dtpDate.Enabled = False
            Me.rbtnNewAcq.Enabled = False
            Me.rbtnAddAcq.Enabled = False
            Me.cboEntityInvestInfo.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Handles all three mode options, so it fires for the option being cleared as well as the one
    ''' being set. Resetting every panel first makes the outcome depend only on which option ends up
    ''' checked.
    ''' </summary>
    Private Sub rbtnDeletePreAcq_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnImportPreAcq.CheckedChanged, rbtnOpeningBalance.CheckedChanged, rbtnDeletePreAcq.CheckedChanged

        Me.ErrorProvider.Clear()
        Me.pnlEntity.Visible = False
        Me.pnlExchangeDiff.Visible = False
        Me.pnlImportLocation.Visible = False
        Me.pnlPreAcq.Visible = False

        Me.chkImportPreAcq.Checked = False
        Me.chkImportPreAcq.Visible = False
        ' The date picker is hidden in every mode, because no branch below makes it visible again.
        Me.dtpDate.Visible = False
        If Me.rbtnDeletePreAcq.Checked = True Then
            Me.pnlEntity.Visible = True
            Me.pnlExchangeDiff.Visible = False
            Me.pnlImportLocation.Visible = False
            Me.pnlPreAcq.Visible = False
            Me.chkImportPreAcq.Checked = True
        End If

        If Me.rbtnImportPreAcq.Checked = True Then
            Me.pnlEntity.Visible = True
            Me.pnlExchangeDiff.Visible = False
            Me.pnlImportLocation.Visible = True
            Me.pnlPreAcq.Visible = True
            Me.chkImportPreAcq.Checked = True


        End If

        If Me.rbtnOpeningBalance.Checked = True Then
            Me.pnlEntity.Visible = True
            Me.pnlExchangeDiff.Visible = False
            Me.pnlImportLocation.Visible = True
            Me.pnlPreAcq.Visible = True
            ' Unticking the box disables the pre-acquisition inputs through its handler, which is
            ' why the investment combo is re-enabled on the next line.
            Me.chkImportPreAcq.Checked = False
            Me.cboEntityInvestInfo.Enabled = True
            ' Opening balance always uses the new-acquisition type, which maps to "OpenAss" in the
            ' import.
            Me.rbtnNewAcq.Checked = True

        End If
    End Sub

    Private Sub btnExportExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportExcel.Click

        ''''''''''''''''''''''''''''''
        '' button for exporting error list
        ''''''''''''''''''''''''''''''
        Dim lbCompare, lbExactMatch As Boolean

        ' Both flags are passed as False, so the report is loaded without the compare or
        ' exact-match options.
        lbCompare = False
        lbExactMatch = False

        pclsWProcessTB.gf_LoadReport(cboEntity _
                                                , txtLocation.Text _
                                                , dgvErrorList _
                                                , lbCompare _
                                                , lbExactMatch)

    End Sub

    Private Sub txtCurRate_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCurRate.Validated

        ' Only the W_ProcessAssociateOBTB form mirrors the rate, which keeps the P&L rate equal to
        ' the closing rate on that form.
        If Me.Name = "W_ProcessAssociateOBTB" Then
            Me.txtPLCurRate.Text = Me.txtCurRate.Text
        End If

    End Sub

    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        ' Nothing is saved unless the location passes validation.
        If pclsWProcessAssociateTB.gf_Validate(Me.ErrorProvider, _
                                txtLocation) Then

            Dim aFileInfo As New FileInfo(txtLocation.Text)
            ' A folder, as Load fills the box, is stored as it is.
            Dim sDir As String = If(Directory.Exists(txtLocation.Text), txtLocation.Text, aFileInfo.DirectoryName)
            ' The folder is stored against this form's name and the assembly. Updating
            ' sConsoleDefaultDir and the dialog's InitialDirectory makes the next browse open
            ' there without reloading the setting.
            clsData.gf_SetDefaultDir(sDir, Me.Name, currentAssemblyFullName)
            Me.sConsoleDefaultDir = sDir
            OpenFileDialog.InitialDirectory = Me.sConsoleDefaultDir
        End If
    End Sub

End Class
