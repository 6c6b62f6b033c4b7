' Drives a report form for notes-journal error tracking. The user picks a period mode
' (year-to-period, year-to-quarter or year-to-date), a period, and either a group, an entity or
' the all-entity box; `pclsNotesJournalErrorTrackV2` fills the lookups, validates the choices and
' runs the report. The group and entity boxes exclude each other, and two Boolean fields stop the
' checkbox and text-change handlers from undoing each other while they run. Form settings are
' restored on load and saved on close when the user asks for it.
Imports DrateTix
Imports FMergeBusiness
Imports RPT = MelbeTor
Public Class Rpt_NotesJournal_ErrorTrackV2
    ''' <summary>
    ''' Owns the lookup setup, the validation and the report run; the form only passes its controls
    ''' to it.
    ''' </summary>
    Private pclsNotesJournalErrorTrackV2 As New clsNotesJournalErrorTrackV2
    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' While False, `chkAllEntity_CheckedChanged` does nothing, so code can clear the box without
    ''' clearing or enabling the combos.
    ''' </summary>
    Private blnChkAllEntity As Boolean = True
    ''' <summary>
    ''' True only while `chkAllEntity_CheckedChanged` clears `cboEntity`, so `cboEntity_TextChanged`
    ''' does not uncheck the box that caused the clearing.
    ''' </summary>
    Private blnChkAllEntityToCboEntity As Boolean = False

    Public Overridable Sub Rpt_NotesJournal_ErrorTrackV2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' The control states are saved first and the data set is written after, and only when the
        ' user ticked save-upon-close.
        If chkSaveUponClose.Checked = True Then
            Call clsRptFormSetting.gs_Save_Rpt_NotesJournal_ErrorTrackV2(Me.Name, Me.rdYearToPeriod, Me.rdYearToQuarter, Me.rdYearToDate, Me.cboGroup, Me.cboEntity, Me.chkAllGroupNEntity, Me.chkAllEntity)
            clsRptFormSetting.gf_SaveDataSet()
        End If

    End Sub
    Public Overridable Sub Rpt_NotesJournal_ErrorTrackV2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.pclsNotesJournalErrorTrackV2.gf_IntializeForm(Me.lblPeriod, Me.cboPeriod, Me.cboGroup, Me.cboEntity)

        ' The lookup is filled by hand here because a button already checked at design time raises
        ' no `CheckedChanged` during load.
        If Me.rdYearToDate.Checked = True Then
            Call Me.rdCheck_Others(Me.rdYearToDate, Nothing)
        End If
        If Me.rdYearToPeriod.Checked = True Then
            Call Me.rdCheck_Others(Me.rdYearToPeriod, Nothing)
        End If

        ' The name is the key for the saved settings restored on the next line, so it must be set
        ' before that call.
        Me.Name = "Rpt_NotesJournal_ErrorTrackV2" 'must be declare again
        clsRptFormSetting.gf_initializeCheckBox(Me.chkSaveUponClose)
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)

        ' A user without view rights still sees the form built, and then it closes at once.
        Dim blnAllowViewForm As Boolean = clsData.gf_ValidateAllowViewForm("NTFSRpt", clsData.UserGroupId, True)
        If Not blnAllowViewForm Then
            Me.Close()
        End If
    End Sub
    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With Me.cboGroup.frmLookUpDGV.dgvLookUp
            ' The code column is hidden and only the description is shown as the group name.
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105

        End With
    End Sub
    'New Add On 20081111
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Entity"
            .Columns("Description").Width = 105
        End With
    End Sub
    'New Add On 20081111
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' A string compared with "" by ">" is true for any non-empty text, so choosing an entity
        ' clears the group. A text of only spaces passes this test but counts as empty in the
        ' trimmed test below.
        If Me.cboEntity.Text > "" Then
            Me.cboGroup.Text = ""
        End If

        ' An empty entity lets the group box and all-entity box be used again, depending on which
        ' of them is already in use.
        If Me.cboEntity.Text.Trim = "" Then

            If Me.chkAllEntity.Checked = False Then
                Me.cboGroup.Enabled = True
            Else
                Me.cboGroup.Enabled = False
            End If

            If Me.cboGroup.Text.Trim = "" Then
                Me.chkAllEntity.Enabled = True
                Me.chkAllGroupNEntity.Enabled = False
            Else
                Me.chkAllEntity.Enabled = False
                Me.chkAllGroupNEntity.Enabled = True
            End If
        Else
            Me.cboGroup.Enabled = False
            Me.chkAllEntity.Enabled = True
            Me.chkAllGroupNEntity.Enabled = False
        End If
        Me.chkAllGroupNEntity.Checked = False

        ' The guard keeps `chkAllEntity_CheckedChanged` from running while the box is unchecked,
        ' so the combos keep the state set above.
        If Me.blnChkAllEntityToCboEntity = False Then
            Me.blnChkAllEntity = False
            Me.chkAllEntity.Checked = False
            Me.blnChkAllEntity = True
        End If

        Me.ErrorProvider.Clear()

    End Sub
    Private Sub cboGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ' Choosing a group clears the entity, and then only the all-groups-and-entities box
        ' applies.
        If Me.cboGroup.Text > "" Then
            Me.cboEntity.Text = ""
        End If

        If Me.cboGroup.Text.Trim = "" Then
            Me.cboEntity.Enabled = True
            Me.chkAllEntity.Enabled = True
            Me.chkAllGroupNEntity.Enabled = False
        Else
            Me.cboEntity.Enabled = False
            Me.chkAllEntity.Enabled = False
            Me.chkAllGroupNEntity.Enabled = True
        End If

        Me.chkAllGroupNEntity.Checked = False
        ' The guard is turned off around the uncheck so the checkbox handler does not re-enable or
        ' clear the combos.
        Me.blnChkAllEntity = False
        Me.chkAllEntity.Checked = False
        Me.blnChkAllEntity = True

        Me.ErrorProvider.Clear()
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With Me.cboPeriod.frmLookUpDGV.dgvLookUp
            ' `ReturnValue` names the column set that `gf_retrieveLookUpPeriod` loaded, so each
            ' mode hides its own code columns. For example, "FiscalPeriod" hides `Fin_Period_Code`
            ' and `RowNo`.
            Select Case Me.cboPeriod.ReturnValue
                Case "FiscalYear"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Year_Code").Visible = False
                    .Columns("FiscalYear").HeaderText = "Financial Year"
                    .Columns("FiscalYear").Width = 105
                Case "Fin_Quater_Code"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
                Case "FiscalPeriod"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("RowNo").Visible = False
                    .Columns("FiscalPeriod").HeaderText = "Financial Period"
                    .Columns("FiscalPeriod").Width = 105
            End Select
        End With
    End Sub
    'Add on 07/04/2012
    Public Sub rdCheck_Others(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToPeriod.CheckedChanged, rdYearToDate.CheckedChanged
        Dim radioButton As RadioButton = DirectCast(sender, RadioButton)
        If radioButton.Checked Then
            If Me.rdYearToPeriod.Checked = True Then
                ' The mode string "Montly" is passed exactly as written. Year-to-date passes ""
                ' and labels the lookup with the transaction year type.
                clsExtended.gf_retrieveLookUpPeriod(Me.cboPeriod, "Montly")
                Me.lblPeriod.Text = "Period"
            Else
                clsExtended.gf_retrieveLookUpPeriod(Me.cboPeriod, "")
                Me.lblPeriod.Text = clsData.TransactionYearType
            End If
            Me.cboPeriod.Focus()
        End If
    End Sub
    Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToQuarter.CheckedChanged
        Dim radioButton As RadioButton = DirectCast(sender, RadioButton)
        If radioButton.Checked Then
            ' The label is set first because its text is then passed as the lookup mode.
            Me.lblPeriod.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(Me.cboPeriod, Me.lblPeriod.Text)
            Me.cboPeriod.Focus()
        End If
    End Sub
    Private Sub chkAllEntity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllEntity.CheckedChanged
        If Me.blnChkAllEntity = True Then
            If Me.chkAllEntity.Checked = True Then
                ' Checking the box clears and disables both combos. Clearing the group can raise
                ' `cboGroup_TextChanged`, which unchecks this box with the guard off.
                With Me.cboGroup
                    .Text = ""
                    .Enabled = False
                End With
                blnChkAllEntityToCboEntity = True
                With Me.cboEntity
                    .Text = ""
                    .Enabled = False
                End With
                blnChkAllEntityToCboEntity = False
            Else
                ' Unchecking the box re-enables both combos for a fresh choice.
                Me.cboGroup.Enabled = True
                Me.cboEntity.Enabled = True
            End If

        End If
    End Sub
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try
            Me.Cursor = Cursors.WaitCursor

            With Me.pclsNotesJournalErrorTrackV2
                ' Nothing runs, and no progress thread starts, unless the choices pass validation.
                ' Validation reports its errors through `ErrorProvider`.
                If .gf_Validate(Me.ErrorProvider, Me.cboPeriod, Me.cboGroup, Me.cboEntity, Me.chkAllEntity) = True Then

                    Dim oThread As Threading.Thread
                    ' `BackgroundProcessBar` runs on a background thread while the report builds
                    ' on this thread, and a background thread does not keep the process alive.
                    Dim threadDelegate As New Threading.ThreadStart(AddressOf BackgroundProcessBar)
                    oThread = Nothing
                    oThread = New Threading.Thread(threadDelegate)
                    oThread.Priority = Threading.ThreadPriority.Highest
                    oThread.IsBackground = True
                    oThread.Start()

                    Try
                        Call .gf_ProcessReport(Me.Name, Me.ErrorProvider, New RPT.Rpt_Container, Me.cboPeriod, Me.cboGroup, Me.cboEntity, Me.chkAllEntity, Me.chkAllGroupNEntity, Me.rdYearToPeriod, Me.rdYearToQuarter, Me.rdYearToDate)
                    Finally
                        ' The loading indicator is stopped even when the report throws, and the
                        ' outer Catch then shows the error.
                        SplashFrom.LoadingCircle1.Active = False
                    End Try
                End If
            End With

            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            ' Any exception restores the cursor and is shown to the user.
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
