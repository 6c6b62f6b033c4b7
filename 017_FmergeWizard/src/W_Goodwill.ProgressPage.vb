' Drives the progress page of the goodwill wizard. When the page is shown after the previous page,
' it fills the result and calculation grids, copies the opening figures into the result boxes,
' builds the journal and totals the goodwill. When the user moves on, it checks the process right
' and reverses the earlier journal. It then saves the goodwill header and four detail sets in one
' database transaction, rolling back on any failure. After that it writes an audit trail and hands
' the result grid to a journal-entry form loaded by reflection from another executable. The shared
' strStatus field decides whether the show handler refills the page.
Option Explicit On

Imports DrateTix
Imports FMergeBusiness
Imports DrateTix.UI.Wizard

Partial Public Class W_Goodwill
    Inherits System.Windows.Forms.Form

    Private Sub WizardProgress_ShowFromNext(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardProgress.ShowFromNext
        ' The page is refilled only when strStatus equals "WizardGoodwill_CloseFromNext". Showing
        ' the page any other way leaves the grids and boxes as they were.
        Try
            If strStatus = "WizardGoodwill_CloseFromNext" Then
                ' Retrieve Data from DB (if Any) and Load to Form
                pclsWProcessOBTB.gf_WizardAcqInitialize(dgResult, cboEntity, Nothing, Nothing, CDbl(numCurrentClosingRate.Text), "", "")
                dgResult.Enabled = False

                ' Initialize Datagridview Calculate
                pclsTrxGoodwillExchangeReserve.gf_IntializeForm(dgCalculate)
                dgCalculate.Enabled = False

                ' Check If Minimum Year
                ' If Year is the First Year --> Auto update Previous = Current
                If pclsWGoodwill.gf_MinYear(cboPeriod) Then
                    ' This copy must come before gf_Generate_Journal, which receives
                    ' numPreviousClosingRate.
                    numPreviousClosingRate.Text = numCurrentClosingRate.Text
                End If

                'Result Opening = Previous Opening
                txtResultOpening.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtOpening.Text), False)
                txtResultPreviousGoodwill.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtPreviousGoodwill.Text), False)
                txtResultAmortised.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtGoodwillAmortised.Text), False)
                txtResultWrittenOff.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtGoodwillWrittenOff.Text), False)

                'Show Journal
                pclsWGoodwill.gf_Generate_Journal(dgResult, cboGoodwill, cboExchangeReserve, numCurrentClosingRate, numPreviousClosingRate, dgAcquisition, txtGoodwillBeforeCompute, txtTotalDebit, txtTotalCredit, numGoodwillForexAmt)
                dgResult.Enabled = False

                txtResultGoodwill.Text = clsExtended.FormatNumber(numGoodwillForexAmt, False)

                'Intialize DG Calculate
                pclsTrxGoodwillExchangeReserve.gf_IntializeForm(dgCalculate, cboGoodwill, numCurrentClosingRate, numPreviousClosingRate, dgAcquisition, txtGoodwillBeforeCompute)

                'Total Goodwill Amount
                gf_CalTotalGoodwill()

                'Hide Forex Columns
                With dgResult
                    ' The columns are only hidden, not removed, so they stay in dgResult when it
                    ' is saved with the "Result" tag below.
                    .Columns("Forex_Debit").Visible = False
                    .Columns("Forex_Credit").Visible = False
                    .Columns("Rate").Visible = False
                End With
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub WizardProgress_CloseFromNext(ByVal sender As System.Object, ByVal e As PageEventArgs) Handles WizardProgress.CloseFromNext
        ' Records whether a transaction is open, so the Catch rolls back only in that case.
        Dim blnInTrans As Boolean = False
        Try
            ErrorProvider.Clear()
            strStatus = "WizardProgress_CloseFromNext"

            'Check Process Right
            If clsData.gf_ValidateAllowProcessForm("ImportTBSubGrp", clsData.UserGroupId) = False Then
                ' Setting IsValidating to False keeps the wizard on this page.
                WizardProgress.IsValidating = False
                Exit Sub
            End If

            Dim strInbox As String = ""
            Dim strGuid As String = ""

            'Revers Previous Journal
            If pclsWGoodwill.gf_ReversePreviousJEandSS(cboGroup, cboEntity, dtpDate, txtDescription, cboPeriod, Nothing, Nothing, strInbox, strGuid, False) = False Then
                WizardProgress.IsValidating = False
                Exit Sub
            End If

            'Start Transaction
            clsConnection.gf_BeginTrans()
            blnInTrans = True

            'SaveGoodwill
            Dim strGoodwillNo As String = ""
            With pclsWGoodwill
                ' The header save returns the goodwill number through strGoodwillNo. An empty
                ' number is treated as a failure because every detail save below is keyed on it.
                If .gf_SaveGoodwill(txtDescription, cboEntity, cboGroup, cboPeriod, dtpDate, cboGoodwill, numGoodwillForexAmt, numCurrentClosingRate, txtGoodwillWrittenOff, txtGoodwillAmortised,
                                                         txtReserveConsolidation, txtOpening, chkWrittenOff, chkAmortised, chkReserve, strGoodwillNo) = False Then
                    clsConnection.gf_RollbackTrans()
                    WizardProgress.IsValidating = False
                    Exit Sub
                ElseIf strGoodwillNo = "" Then
                    clsConnection.gf_RollbackTrans()
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If

                ' Each detail set is saved under its own tag ("TB", "NewAcq", "NewDisposal",
                ' "Result"). A failure at any step rolls back the header and all earlier sets
                ' together.
                If .gf_SaveGoodwill(strGoodwillNo, cboGoodwill, "TB", txtGoodwillBeforeCompute) = False Then
                    clsConnection.gf_RollbackTrans()
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If

                If .gf_SaveGoodwill(strGoodwillNo, dgAcquisition, "NewAcq") = False Then
                    clsConnection.gf_RollbackTrans()
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If

                If .gf_SaveGoodwill(strGoodwillNo, dgDisposal, "NewDisposal") = False Then
                    clsConnection.gf_RollbackTrans()
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If


                If .gf_SaveGoodwill(strGoodwillNo, dgResult, "Result") = False Then
                    clsConnection.gf_RollbackTrans()
                    WizardProgress.IsValidating = False
                    Exit Sub
                End If

            End With

            'Commit Transaction
            clsConnection.gf_CommitTrans()
            ' The flag is cleared right after the commit, so an exception in the audit or
            ' reflection steps does not try to roll back committed data.
            blnInTrans = False

            ' Validation is marked as passed here. A failed audit insert later sets it back to
            ' False, even though the data is already committed.
            WizardProgress.IsValidating = True

            Dim strFYear As String = ""
            Dim strPeriod As String = ""
            If dgResult.RowCount > 0 Then
                ' The audit and the journal form run only when the result goodwill is non-zero.
                ' For zero the form just closes. With no result rows, neither branch runs and the
                ' form stays open.
                If clsExtended.IsDBNumberNull(txtResultGoodwill.Text) <> 0 Then
                    'AuditTrail
                    Call clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strFYear, strPeriod)
                    If clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", txtDescription.Text, "", "", cboGroup.Text, cboEntity.Text, "", "", strFYear, strPeriod, "", "Process Data", False, "") = False Then
                        WizardProgress.IsValidating = False
                        Exit Sub
                    End If

                    ' The executable is loaded from the application's startup folder. The type is
                    ' looked up as assembly name plus class name, ignoring case, and a missing
                    ' type throws into the Catch.
                    Dim strAssyName As String = "ObreRix"
                    Dim strClassName As String = "Trx_JournalEntry"

                    Dim objAsBuilder As System.Reflection.AssemblyName = New System.Reflection.AssemblyName()
                    objAsBuilder.CodeBase = Application.StartupPath & "\" & strAssyName & ".exe"

                    Dim objAssembly As System.Reflection.Assembly = System.Reflection.Assembly.Load(objAsBuilder)

                    Dim frmForm As Form = Nothing

                    Dim objObjectType As Type = objAssembly.GetType(strAssyName & "." & strClassName, True, True)
                    If Not objObjectType Is Nothing Then
                        frmForm = System.Activator.CreateInstance(objObjectType)
                        frmForm.StartPosition = FormStartPosition.CenterScreen
                        ' This is a late-bound call, so the argument count and order must match
                        ' the target form's gf_LoadWizardResult exactly.
                        CallByName(frmForm, "gf_LoadWizardResult", CallType.Method,
                                      dgResult, cboEntity, cboGroup, dtpDate, txtDescription.Text, False, False, False, True, "", strInbox, False, strGuid)
                        ' The wizard closes only after the journal form has received the result
                        ' grid.
                        Me.Close()
                    End If
                Else
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            ' The rollback is needed only if the exception came between gf_BeginTrans and
            ' gf_CommitTrans.
            If blnInTrans Then
                clsConnection.gf_RollbackTrans()
            End If
            WizardProgress.IsValidating = False
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
