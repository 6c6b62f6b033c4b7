' Lists key financial journal reminders in dgJournal and turns a chosen reminder into a reversal
' journal. The grid can be narrowed by period, entity or investing company, and entity and
' investing company exclude each other. Each filter change reloads the grid through
' gf_WizardJournalInitialize. Clicking column 13 of a row runs three checks and fills dgResult. It
' then opens the Trx_KeyFinancial_JEntry form from CyneZo.dll by reflection, hands it the results,
' deletes the reminder row and closes this form.
Imports FMergeBusiness.clsData
Imports DrateTix
Imports FMergeBusiness
Imports RalviRel.clsTools


Public Class Trx_KeyFinancial_ReversalJrReminder
    Inherits bsForm

    ''' <summary>
    ''' These three helper objects are created with the form and shared by all the handlers below.
    ''' </summary>
    Dim pclsTrxKeyFinancial_JEReminder As New clsTrxKeyFinancial_JEReminder
    Dim pclsTrxReversalJournalReminder As New clsTrxReversalJournalReminder
    Dim pclsJournal As New clsJournalEntry

    Private Sub Trx_KeyFinancial_ReversalJrReminder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The summary tab is removed before anything is loaded, so it never appears on this form.
        tabInfomation.TabPages.Remove(Me.tabpSummary)

        Dim status As Boolean

        Call pclsJournal.gf_RetrieveRecord(dtpDate)
        ' If this changes the check state, chkShowAll_CheckedChanged runs here. It disables the
        ' filters and reloads the grid before the combos are initialized on the next lines.
        chkShowAll.Checked = True

        Call pclsTrxKeyFinancial_JEReminder.gf_IntializeForm(cboPeriod, cboEntity, lblFromPeriod, cboGroup, cboEntitySec, cboInvestCompany)
        Call pclsTrxKeyFinancial_JEReminder.gf_WizardJournalInitialize(dgJournal, cboPeriod, cboEntity, chkShowAll, cboInvestCompany)
        Call pclsTrxReversalJournalReminder.gf_ReversalInitialize(dgResult, 0)


        cboInvestCompany.Enabled = False


        ' The view permission is checked only after the form is set up. When it fails, the form
        ' closes and Load returns at once.
        status = gf_ValidateAllowViewForm("KeyFinanceTrans", UserGroupId, False)

        If status = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Columns are looked up by name, so a missing column name gives Nothing and the property
    ''' access throws.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        Dim pdgv As DataGridView = Me.cboEntity.frmLookUpDGV.dgvLookUp

        With pdgv
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
        pdgv = Nothing
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        Dim pdgv As DataGridView = Me.cboPeriod.frmLookUpDGV.dgvLookUp

        ' The transaction year type picks the column layout. For example, "Quarter" hides only
        ' Fin_Period_Code and relabels Fin_Quater_Code. Any value other than "Year" or "Quarter"
        ' gets the period layout.
        If pclsTrxReversalJournalReminder.pgTransactionYearType = "Year" Then
            With pdgv
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            End With
        ElseIf pclsTrxReversalJournalReminder.pgTransactionYearType = "Quarter" Then
            With pdgv
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            End With
        Else
            With pdgv
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End With
        End If
        pdgv = Nothing
    End Sub


    Private Sub cboInvestCompany_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestCompany.DataCompleteBinding
        Dim pdgv As DataGridView = cboInvestCompany.frmLookUpDGV.dgvLookUp

        With pdgv
            .Columns("Fin_BI_ReportingCode").Visible = False
            .Columns("Description").HeaderText = "Reporting Group"
            .Columns("Description").Width = 105
        End With
        pdgv = Nothing
    End Sub

    ''' <summary>
    ''' This handler is also wired to cboPeriod.TextChanged, so a period change reloads the grid
    ''' too.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged, cboPeriod.TextChanged
        ' Any non-empty text is greater than "", including spaces. Entity text " " clears the
        ' investing company, but the trimmed test below still enables it.
        If cboEntity.Text > "" Then
            cboInvestCompany.Text = ""
        End If
        If cboEntity.Text.Trim = "" Then
            cboInvestCompany.Enabled = True
        Else
            cboInvestCompany.Enabled = False
        End If

        Call pclsTrxKeyFinancial_JEReminder.gf_WizardJournalInitialize(dgJournal, cboPeriod, cboEntity, chkShowAll, cboInvestCompany)
    End Sub

    ''' <summary>
    ''' Clearing cboEntity.Text here raises cboEntity_TextChanged, which reloads the grid, so a
    ''' change here can reload the grid twice.
    ''' </summary>
    Private Sub cboInvestingCompany_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboInvestCompany.TextChanged
        If cboInvestCompany.Text > "" Then
            cboEntity.Text = ""
        End If
        If cboInvestCompany.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If

        Call pclsTrxKeyFinancial_JEReminder.gf_WizardJournalInitialize(dgJournal, cboPeriod, cboEntity, chkShowAll, cboInvestCompany)
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub dgJournal_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgJournal.CellClick
        Dim strKeyFinancial_JournalCode As String
        Dim strSQLQuery As String
        Dim strAudittrial As String


        Try
            ' Only column 13 does anything; clicks on other columns fall through.
            Select Case e.ColumnIndex
                Case 13      ' Process Reminder 
                    ' A header click gives RowIndex -1 and does nothing.
                    If e.RowIndex < 0 Then Exit Sub

                    ' The batch security check, the year lock and the audit insert are tried in
                    ' that order. The first one that fails ends the click without opening a
                    ' journal.
                    If pclsTrxKeyFinancial_JEReminder.gf_ValidateBatchProcessUserSecurities() = False Then
                        Exit Sub
                    End If

                    If gf_ValidateYearLock() = False Then
                        Exit Sub
                    End If

                    Dim strRemarks As String
                    Dim stype As String
                    Dim AssemblyNamespace As String


                    strKeyFinancial_JournalCode = CStr(dgJournal.Rows(e.RowIndex).Cells("Fin_BI_KeyFinan_Journal_Code").Value)

                    ' dgResult is filled before the audit insert. If that insert fails, the grid
                    ' keeps the new lines but no journal is opened.
                    Call pclsTrxKeyFinancial_JEReminder.gf_Generate_JournalSegment(dgResult, cboPeriod, strKeyFinancial_JournalCode, 0, False)


                    ' Chr(34) wraps the journal number in double quotes, for example: Process
                    ' reversal reminder for "JN001".
                    strAudittrial = "Process reversal reminder for " & Chr(34) & dgJournal.Rows(e.RowIndex).Cells("JournalNo").Value & Chr(34)


                    If gf_AuditTrialInsert("Trx_KeyFinancial_JEntry", "", "", "", "", "", _
                        dgJournal.Rows(e.RowIndex).Cells("JournalNo").Value, "", "", "", _
                        "", "", "", strAudittrial, "Update", False) = False Then
                        Exit Sub
                    End If



                    cboGroup.ReturnID(IsDBStrNull(dgJournal.Rows(e.RowIndex).Cells("Fin_BI_ReportingCode").Value), "Fin_BI_ReportingCode")
                    cboEntitySec.ReturnID(IsDBStrNull(dgJournal.Rows(e.RowIndex).Cells("EntityCode").Value), "Fin_Entity_Main_Code")
                    txtAggregate.Text = IsDBStrNull(dgJournal.Rows(e.RowIndex).Cells("AggregateCode").Value)
                    txtAggregate3.Text = IsDBStrNull(dgJournal.Rows(e.RowIndex).Cells("MainJEJournalNo").Value)

                    ' Example: txtRemarks "Reverse", JournalNo "JN1" and row remarks "Accrual"
                    ' give "Reverse JN1 {Accrual}". With no row remarks the braces part is left
                    ' off.
                    strRemarks = txtRemarks.Text + " " + dgJournal.Rows(e.RowIndex).Cells("JournalNo").Value

                    If IsDBStrNull(dgJournal.Rows(e.RowIndex).Cells("Remarks").Value) <> "" Then
                        strRemarks = strRemarks & " {" & IsDBStrNull(dgJournal.Rows(e.RowIndex).Cells("Remarks").Value) & "}"
                    End If


                    ' With no result lines, nothing opens and the reminder row stays, even though
                    ' the audit entry is already written.
                    If dgResult.RowCount > 0 Then

                        AssemblyNamespace = "CyneZo"
                        stype = "Trx_KeyFinancial_JEntry"
                        Dim newAssemblyName As System.Reflection.AssemblyName
                        Dim Assemblyobj As System.Reflection.Assembly

                        newAssemblyName = New System.Reflection.AssemblyName()
                        ' The assembly is loaded from the application's startup folder, not from
                        ' the references.
                        newAssemblyName.CodeBase = Application.StartupPath & "\" & AssemblyNamespace & ".dll"
                        Assemblyobj = System.Reflection.Assembly.Load(newAssemblyName)

                        Dim frmObj As System.Windows.Forms.Form = Nothing
                        ' throwOnError is True, so a missing type throws into the Catch rather
                        ' than returning Nothing. The search ignores case.
                        Dim objType As System.Type = Assemblyobj.GetType(AssemblyNamespace & "." & stype, True, True)

                        If objType Is Nothing = False Then

                            frmObj = CType(Activator.CreateInstance(objType), System.Windows.Forms.Form)
                            ' The next call is late-bound through CallByName. It passes cboGroup
                            ' when that combo has text and cboEntitySec otherwise, and the eighth
                            ' argument is True only when cboEntitySec has text.
                            frmObj.StartPosition = FormStartPosition.CenterScreen

                            'Call the Method By Reflection And Passing Paramaters
                            CallByName(frmObj, "gf_LoadWizardSegmentResult", CallType.Method, dgResult, IIf(cboGroup.Text <> "", cboGroup, cboEntitySec), dtpDate, txtAggregate.Text, False, True, strRemarks, IIf(cboEntitySec.Text <> "", True, False), "", "", False, False, txtAggregate3.Text)

                            ' The reminder row is deleted only once the journal form has received
                            ' the reversal lines. Single quotes in the code are doubled to fit
                            ' inside the SQL string literal.
                            strSQLQuery = "DELETE FROM Trx_BI_KeyFinancial_Journal_Reminder WHERE Fin_BI_KeyFinan_Journal_Code='" & Replace(strKeyFinancial_JournalCode, "'", "''") & "'"

                            ' gf_ExecuteDataset runs the DELETE statement.
                            Call gf_ExecuteDataset(strSQLQuery)

                            ' This form closes first, and then the journal form is brought to the
                            ' front.
                            Me.Close()
                            Call frmObj.BringToFront()


                        End If


                    End If
            End Select

        Catch ex As Exception
            ' Every exception in the click, including reflection and load failures, goes to
            ' gf_ErrorHandler with True.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Checking shows all reminders with every filter locked, and unchecking unlocks all three
    ''' filters.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        If chkShowAll.Checked = True Then
            cboInvestCompany.Enabled = False
            cboEntity.Enabled = False
            cboPeriod.Enabled = False
        Else
            cboInvestCompany.Enabled = True
            cboEntity.Enabled = True
            cboPeriod.Enabled = True
        End If

        ' Each clear raises its TextChanged handler, and each of those reloads the grid before the
        ' final reload below.
        cboInvestCompany.Text = ""
        cboEntity.Text = ""

        Call pclsTrxKeyFinancial_JEReminder.gf_WizardJournalInitialize(dgJournal, cboPeriod, cboEntity, chkShowAll, cboInvestCompany)
    End Sub

End Class
