' A Windows form that lists journals pending a reversal reminder and lets the user turn one into a
' reversal entry. Period, entity and investing-company filters, plus a show-all box, reload the
' journal grid through the same reminder helper call. Clicking a row's reversal cell builds
' reversal lines into a second grid, logs an audit record and copies the row's group, entity and
' aggregate into hidden lookups. It then opens the journal entry form with those lines, deletes
' the reminder and closes itself.
Imports FMergeBusiness
Imports FMergeBusiness.clsData

Public Class Trx_ReversalJournalReminder
    Inherits bsForm

    ''' <summary>
    ''' Helper behind every grid load on this form and behind the reversal line generation.
    ''' </summary>
    Private pclsTrxReversalJournalReminder As New FMergeBusiness.clsTrxReversalJournalReminder
    Private pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    ''' <summary>
    ''' Used only to fill the date picker that is later passed to the journal entry form.
    ''' </summary>
    Private pclsJournal As New FMergeBusiness.clsJournalEntry

    Private Sub Trx_ReversalJournalReminder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The summary tab is removed, so only the detail tab is shown.
        Me.tabInfomation.TabPages.Remove(Me.tabpSummary)
        Call pclsJournal.gf_RetrieveRecord(Me.dtpDate)
        ' Setting Checked to True raises chkShowAll_CheckedChanged if the state changes, which
        ' also reloads the journal grid.
        Me.chkShowAll.Checked = True
        Call Me.pclsTrxReversalJournalReminder.gf_IntializeForm(Me.cboPeriod, Me.cboEntity, Me.lblFromPeriod, Me.cboAggregate, Me.cboGroup, Me.cboEntitySec, Me.cboInvestCompany)
        'Load Detail Tab
        Call Me.pclsTrxReversalJournalReminder.gf_WizardJournalInitialize(Me.dgJournal, Me.cboPeriod, Me.cboEntity, Me.chkShowAll, Me.cboInvestCompany, "")
        ' Prepares dgResult, the grid that later receives the generated reversal lines for the
        ' clicked journal.
        Call Me.pclsTrxReversalJournalReminder.gf_ReversalInitialize(Me.dgResult, 0)
        ' Starts disabled; the entity TextChanged handler turns it back on only while the entity
        ' box is blank.
        Me.cboInvestCompany.Enabled = False

    End Sub

    Private Sub Trx_ReversalJournalReminder_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' The form has loaded by now; if the user's group may not view journal entries, it closes
        ' straight away.
        If Not gf_ValidateAllowViewForm("JournalEntry", clsData.UserGroupId, False) Then
            Me.Close()
        End If

    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding

        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With

    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding

        With Me.cboPeriod.frmLookUpDGV.dgvLookUp
            ' The lookup's columns differ by year type, so each branch hides and renames the
            ' columns that type returns.
            If Me.pclsTrxReversalJournalReminder.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf Me.pclsTrxReversalJournalReminder.pgTransactionYearType = "Quarter" Then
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

    Private Sub cboInvestCompany_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboInvestCompany.DataCompleteBinding

        With Me.cboInvestCompany.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With

    End Sub
    ''' <summary>
    ''' Runs for both entity and period edits. An entity entry wipes the investing company, so only
    ''' one of the two filters is in effect. Clearing that box can raise its own TextChanged
    ''' handler, which reloads the grid as well.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged, cboPeriod.TextChanged

        ' String comparison: any non-empty text is greater than "", so even a text of spaces
        ' clears the other box.
        If cboEntity.Text > "" Then
            Me.cboInvestCompany.Text = ""
        End If
        If Me.cboEntity.Text.Trim = "" Then
            Me.cboInvestCompany.Enabled = True
        Else
            Me.cboInvestCompany.Enabled = False
        End If

        Call Me.pclsTrxReversalJournalReminder.gf_WizardJournalInitialize(Me.dgJournal, Me.cboPeriod, Me.cboEntity, Me.chkShowAll, Me.cboInvestCompany, "")
    End Sub

    ''' <summary>
    ''' Mirrors the entity handler: choosing an investing company wipes and locks the entity filter,
    ''' and a blank one unlocks it.
    ''' </summary>
    Private Sub cboInvestingCompany_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInvestCompany.TextChanged

        If cboInvestCompany.Text > "" Then
            Me.cboEntity.Text = ""
        End If
        If Me.cboInvestCompany.Text.Trim = "" Then
            Me.cboEntity.Enabled = True
        Else
            Me.cboEntity.Enabled = False
        End If

        Call Me.pclsTrxReversalJournalReminder.gf_WizardJournalInitialize(Me.dgJournal, Me.cboPeriod, Me.cboEntity, Me.chkShowAll, Me.cboInvestCompany, "")


    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub dgJournal_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgJournal.CellClick

        ' The Catch reports every failure in this handler to the user.
        Try
            ' Every other column falls through the Select and the click is ignored.
            Select Case e.ColumnIndex
                ' Column 14 is the reversal column. A header click gives RowIndex -1 and does
                ' nothing.
                Case 14 ' Reversal
                    If e.RowIndex < 0 Then Exit Sub
                    ' Two gates run before any work: the group must be allowed to process journal
                    ' entries, and the year must not be locked.
                    If gf_ValidateAllowProcessForm("JournalEntry", clsData.UserGroupId) Then
                        If gf_ValidateYearLock() = False Then Return

                        Dim strJournalCode As String = Me.dgJournal.Rows(e.RowIndex).Cells(0).Value
                        Dim strJournal As String
                        ' The CheckBox is used only as a Boolean holder. It stays unchecked when
                        ' no main record is found, and is checked when the record's aggregate code
                        ' is null or not above zero.
                        Dim pblnMoveAggregate As New CheckBox
                        Dim pdtsTemp As DataSet
                        Dim strMessage As String

                        ' The journal code comes from cell 0. Single quotes are doubled so the
                        ' code can sit inside the SQL literal.
                        pdtsTemp = clsConnection.gf_ExecuteDataset("SELECT * FROM Trx_Journal_Main WITH (NOLOCK) WHERE Fin_JournalCode= '" & Replace(strJournalCode, "'", "''") & "'")
                        With pdtsTemp.Tables(0)
                            If .Rows.Count > 0 Then
                                With .Rows(0)
                                    If clsExtended.IsDBNumberNull(.Item("AggregateEntityCode")) > 0 Then
                                        pblnMoveAggregate.Checked = False
                                    Else
                                        pblnMoveAggregate.Checked = True
                                    End If
                                End With
                            End If
                        End With

                        ' Generate Reversal Data
                        Call pclsTrxReversalJournalReminder.gf_Generate_JournalSegment(Me.dgResult, cboPeriod, strJournalCode, 0)

                        ' For journal number JV001 the message reads: Process reversal reminder
                        ' for "JV001".
                        strMessage = "Process reversal reminder for " & Chr(34) & Me.dgJournal.Rows(e.RowIndex).Cells("JournalNo").Value & Chr(34)

                        ' A failed audit insert stops the reversal before any lookups are set or
                        ' the entry form is opened.
                        If clsExtended.gf_AuditTrialInsert("Trx_JournalEntry", "", "", "", "", "", Me.dgJournal.Rows(e.RowIndex).Cells("JournalNo").Value, "", "", "", "", "", "", strMessage, "Update", False, "") = False Then
                            Exit Sub
                        End If

                        ' Cells 2 and 3 set the group and secondary entity lookups by their
                        ' Fin_Entity_Main_Code.
                        Call Me.cboGroup.ReturnID(clsExtended.IsDBStrNull(Me.dgJournal.Rows(e.RowIndex).Cells(2).Value), "Fin_Entity_Main_Code")
                        Call Me.cboEntitySec.ReturnID(clsExtended.IsDBStrNull(Me.dgJournal.Rows(e.RowIndex).Cells(3).Value), "Fin_Entity_Main_Code")
                        ' When cell 11 holds 0, the aggregate lookup falls back to the code in
                        ' cell 12.
                        If clsExtended.IsDBStrNull(Me.dgJournal.Rows(e.RowIndex).Cells(11).Value) = 0 Then
                            Call Me.cboAggregate.ReturnID(clsExtended.IsDBStrNull(Me.dgJournal.Rows(e.RowIndex).Cells(12).Value), "Fin_Entity_Main_Code")
                        Else
                            Call Me.cboAggregate.ReturnID(clsExtended.IsDBStrNull(Me.dgJournal.Rows(e.RowIndex).Cells(11).Value), "Fin_Entity_Main_Code")
                        End If
                        Me.txtAggregate.Text = clsExtended.IsDBStrNull(Me.dgJournal.Rows(e.RowIndex).Cells(9).Value)
                        ' Remarks "Reverse", journal JV001 and cell 13 "Accrual" give "Reverse
                        ' JV001 {Accrual}". A blank cell 13 leaves "Reverse JV001".
                        strJournal = Me.txtRemarks.Text + " " + Me.dgJournal.Rows(e.RowIndex).Cells("JournalNo").Value
                        If clsExtended.IsDBStrNull(Me.dgJournal.Rows(e.RowIndex).Cells(13).Value) <> "" Then
                            strJournal = strJournal & " {" & clsExtended.IsDBStrNull(Me.dgJournal.Rows(e.RowIndex).Cells(13).Value) & "}"
                        End If

                        ' If the generator produced no lines, nothing opens and the reminder row
                        ' is kept.
                        If Me.dgResult.RowCount > 0 Then
                            'load form
                            Dim projectname, formName As String
                            Dim myformAssemblyName As Reflection.AssemblyName
                            Dim myFormAssembly As Reflection.Assembly
                            Dim mySourceForm As System.Windows.Forms.Form
                            Dim myType As Type
                            projectname = "ObreRix"
                            formName = "Trx_JournalEntry"
                            myformAssemblyName = New Reflection.AssemblyName
                            myformAssemblyName.CodeBase = System.Windows.Forms.Application.StartupPath & "\" & projectname & ".exe"
                            ' The entry form is loaded by name from ObreRix.exe in the
                            ' startup folder. GetType is called with throwOnError True, so a
                            ' missing type throws into the Catch.
                            myFormAssembly = Reflection.Assembly.Load(myformAssemblyName)
                            mySourceForm = Nothing
                            myType = myFormAssembly.GetType(projectname & "." & formName, True, True)
                            If Not myType Is Nothing Then
                                mySourceForm = Activator.CreateInstance(myType)
                                mySourceForm.StartPosition = FormStartPosition.CenterScreen
                                ' The group lookup is passed when it has text, otherwise the
                                ' secondary entity lookup. The later flag is True only when the
                                ' secondary entity has text.
                                CallByName(mySourceForm, "gf_LoadWizardSegmentResult", CallType.Method, Me.dgResult, Me.cboAggregate, IIf(Not cboGroup.Text = "", cboGroup, cboEntitySec), Me.dtpDate, Me.txtAggregate.Text, pblnMoveAggregate.Checked, False, False, True, strJournal, IIf(Not Me.cboEntitySec.Text = "", True, False), "", "", False, False)
                                ' The reminder is removed only once the entry screen has
                                ' received the reversal lines.
                                Call clsConnection.gf_ExecuteDataset("DELETE FROM Trx_Journal_Reminder WHERE Fin_JournalCode='" & Replace(strJournalCode, "'", "''") & "' ")
                                ' This form closes after the reminder is deleted, so the journal
                                ' grid is never reloaded without that journal.
                                Me.Close()
                                mySourceForm.BringToFront()
                            End If

                        End If

                    End If
            End Select
        Catch Exp As Exception
            ' The True argument is passed on to the shared error handler together with the
            ' exception.
            gclsError.gf_ErrorHandler(Exp, True)

        End Try

    End Sub

    ''' <summary>
    ''' Checking the box locks all three filters and unchecking unlocks them. Both paths clear the
    ''' entity and investing company texts before the grid reloads with the box's state.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged

        If Me.chkShowAll.Checked = True Then
            Me.cboInvestCompany.Enabled = False
            Me.cboEntity.Enabled = False
            Me.cboPeriod.Enabled = False
        Else
            Me.cboInvestCompany.Enabled = True
            Me.cboEntity.Enabled = True
            Me.cboPeriod.Enabled = True
        End If
        Me.cboInvestCompany.Text = ""
        Me.cboEntity.Text = ""
        Call Me.pclsTrxReversalJournalReminder.gf_WizardJournalInitialize(Me.dgJournal, Me.cboPeriod, Me.cboEntity, Me.chkShowAll, Me.cboInvestCompany, "")

    End Sub

End Class
