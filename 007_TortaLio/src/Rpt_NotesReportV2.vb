''' <summary>
''' Report screen that collects a period type, a period, either a group or an entity and three
''' lookup filters, then runs the notes report for the rows ticked in dgReportList. Load has
''' pclsRpt_NotesReportV2 fill the lookups and grid; Shown then restores saved settings and closes
''' the form if the view check fails. The radio handlers reload cboFromPeriod for the chosen period
''' type, and the group and entity handlers keep those two choices from being used together.
''' ProcessClick validates, then calls gf_ProcessReportV2 once per ticked row, sharing one DataSet
''' and finishing with an extra call when the tick count is not one. Closing saves the control
''' states if chkSaveUponClosing is ticked.
''' </summary>
Public Class Rpt_NotesReportV2

  ''' <summary>
  ''' Shared by Load, which fills the controls, and ProcessClick, which validates and builds the
  ''' reports.
  ''' </summary>
  Private pclsRpt_NotesReportV2 As New clsRpt_NotesReportV2
  ''' <summary>
  ''' A new, separate Form instance, passed as the first argument of every gf_ProcessReportV2 call.
  ''' </summary>
  Dim fMdiForm As New Form
  ''' <summary>
  ''' Handed to gf_Validate so it can mark the controls that fail validation.
  ''' </summary>
  Dim ErrorProvider As New ErrorProvider
  Dim pclsEntity As New DralaNorBusiness.clsEntity


  ''' <summary>
  ''' Any exception is swallowed, so a failed save never stops the form from closing.
  ''' </summary>
  Private Sub Rpt_NotesReportV2_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    Try
      If chkSaveUponClosing.Checked = True Then

        ' Each control's state is stored under this form's name; gf_SaveDataSet must follow so the
        ' stored values are persisted.
        DralaNorBusiness.clsRptFormSetting.gs_Save_Rpt_NotesReportV2(Me.Name, rdYearToPeriod, rdYearToQuarter, rdYearToDate, cboGroup, cboEntity, cboTransaction, cboCategory, cboView, chkRemoveZero, chkCategoryAlternateText, chkTranxAlternateText, chkShowHideCol, chkShowHiddenRow, chkShowHiddenDesc, dgReportList)
        DralaNorBusiness.clsRptFormSetting.gf_SaveDataSet()
      End If
    Catch ex As Exception
      'No Need to Handler the Error
    End Try

  End Sub

  Private Sub Rpt_NotesReportV2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    With pclsRpt_NotesReportV2
      .gf_IntializeForm(cboFromPeriod, cboGroup, cboEntity, lblFromPeriod, cboTransaction, cboCategory, cboView)
      .gf_IntializeForm(dgReportList)
    End With

    ' Runs after gf_IntializeForm so that cboGroup's list is already filled.
    pclsEntity.DefaultGroup(cboGroup)
    chkShowHiddenRow.Checked = True

    ' Calling the handler directly sets cboFromPeriod's list and lblFromPeriod for the option that
    ' starts checked; no such call is made for rdYearToQuarter.
    If rdYearToDate.Checked = True Then rdCheck_Others(rdYearToDate, Nothing)
    If rdYearToPeriod.Checked = True Then rdCheck_Others(rdYearToPeriod, Nothing)

    DralaNorBusiness.clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
  End Sub

  Private Sub Rpt_NotesReportV2_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
    Dim blnValidate As Boolean

    ' Shown runs after Load, so the restored settings replace the defaults set there.
    DralaNorBusiness.clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, True)

    ' When the current user group may not view this report, the form closes right after it
    ' appears.
    blnValidate = DralaNorBusiness.clsData.gf_ValidateAllowViewForm("NTFSRpt", DralaNorBusiness.clsData.UserGroupId, True)
    If blnValidate = False Then
      Me.Close()
    End If
  End Sub

  Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click

    Me.Close()
  End Sub

  ''' <summary>
  ''' Entity and group exclude each other. Clearing cboGroup first means that, if its TextChanged
  ''' fires, the group handler sees an empty group and leaves cboEntity enabled.
  ''' </summary>
  Private Sub cboEntity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged

    If CStr(cboEntity.Text) <> "" Then
      cboGroup.Text = ""
    End If

    ' The untrimmed test above and this trimmed one differ for blank text: with an entity of "  ",
    ' the group is cleared but stays enabled.
    If cboEntity.Text.Trim = "" Then
      cboGroup.Enabled = True
      cboView.Enabled = True
    Else
      cboGroup.Enabled = False
      ' Choosing an entity forces cboView to ParameterID "1" and locks it; clearing the entity
      ' unlocks cboView without resetting it.
      cboView.ReturnID("1", "ParameterID")
      cboView.Enabled = False
    End If

  End Sub

  ''' <summary>
  ''' Mirrors cboEntity_TextChanged for cboGroup, except that it leaves cboView alone.
  ''' </summary>
  Private Sub cboInvestingCo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged

    If CStr(cboGroup.Text) <> "" Then
      cboEntity.Text = ""
    End If

    If cboGroup.Text.Trim = "" Then
      cboEntity.Enabled = True
    Else
      cboEntity.Enabled = False
    End If

  End Sub

  ''' <summary>
  ''' Hides the code column so the lookup shows only the description.
  ''' </summary>
  Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding

    With cboGroup.frmLookUpDGV.dgvLookUp
      .Columns("Fin_Entity_Main_Code").Visible = False
      .Columns("Description").HeaderText = "Description"
      .Columns("Description").Width = 105
    End With

  End Sub

  Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding

    With cboEntity.frmLookUpDGV.dgvLookUp
      .Columns("Fin_Entity_Main_Code").Visible = False
      .Columns("Description").HeaderText = "Entity Name"
      .Columns("Description").Width = 105
    End With


  End Sub

  Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding

    With cboFromPeriod.frmLookUpDGV.dgvLookUp
      ' Each period list has different columns, so ReturnValue picks which to hide; any other
      ' ReturnValue leaves the columns as bound.
      Select Case cboFromPeriod.ReturnValue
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

  ''' <summary>
  ''' One handler serves three lookups that share a column layout; the cast throws if a sender is
  ''' not an FMerge_LookUpDGV.
  ''' </summary>
  Private Sub cboLookUp_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTransaction.DataCompleteBinding, cboCategory.DataCompleteBinding, cboView.DataCompleteBinding
    Dim appLookUpDGV As DrateTix.FMerge_LookUpDGV

    appLookUpDGV = CType(sender, DrateTix.FMerge_LookUpDGV)

    With appLookUpDGV.dgvLookUp
      .Columns("ParameterType").Visible = False
      .Columns("ParameterID").Visible = False
      .Columns("RowNo").Visible = False
      .Columns("Description").HeaderText = "Detail Level"
      .Columns("Description").Width = 105
    End With

  End Sub

  ''' <summary>
  ''' Any cell edit removes the error text from every row's Notes_Main_Description cell; exceptions
  ''' here are ignored.
  ''' </summary>
  Private Sub dgReportList_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellValueChanged

    Try
      For intCounter As Integer = 0 To dgReportList.RowCount - 1
        dgReportList.Rows(intCounter).Cells("Notes_Main_Description").ErrorText = ""
      Next
    Catch ex As Exception
      'No Need to Handle the Exception
    End Try

  End Sub

  ''' <summary>
  ''' The Columns.Count guard keeps Columns("Select") from being looked up while the grid has no
  ''' columns.
  ''' </summary>
  Private Sub dgReportList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgReportList.CellClick

    With dgReportList
      If .Columns.Count > 0 Then
        ' A click anywhere in the Select column, header included (RowIndex -1), clears every row's
        ' tick.
        If e.ColumnIndex = dgReportList.Columns("Select").Index Then

          For intCounter As Integer = 0 To dgReportList.RowCount - 1
            dgReportList.Rows(intCounter).Cells("Select").Value = False
          Next
        End If
      End If
    End With


  End Sub

  ''' <summary>
  ''' Fires both when the form is shown and when it is hidden, and each time it ticks the first row
  ''' if the grid has any rows.
  ''' </summary>
  Private Sub Rpt_NotesReport_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged

    If dgReportList.RowCount > 0 Then dgReportList.Rows(0).Cells("Select").Value = True

  End Sub

  ''' <summary>
  ''' Copies the checkbox state to every row, so unticking it clears all ticks.
  ''' </summary>
  Private Sub chkSelectAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged

    For intCounter As Integer = 0 To dgReportList.RowCount - 1
      dgReportList.Rows(intCounter).Cells("Select").Value = chkSelectAll.Checked
    Next

  End Sub

  ''' <summary>
  ''' CheckedChanged fires for both the radio being checked and the one being cleared; the Checked
  ''' test lets only the newly checked one act.
  ''' </summary>
  Private Sub rdCheck_Others(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdYearToPeriod.CheckedChanged, rdYearToDate.CheckedChanged
    Dim rdAnalysisYearly As RadioButton

    rdAnalysisYearly = CType(sender, RadioButton)

    If rdAnalysisYearly.Checked = True Then

      If rdYearToPeriod.Checked = True Then
        DralaNorBusiness.clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "Monthly")
        lblFromPeriod.Text = "Period"
      Else
        DralaNorBusiness.clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
        ' Year-to-date loads the list with an empty period kind and takes its label from
        ' TransactionYearType, while year-to-period uses "Monthly" and "Period".
        lblFromPeriod.Text = DralaNorBusiness.clsData.TransactionYearType
      End If
      cboFromPeriod.Focus()

      ' Both empty enables both; otherwise a non-empty group keeps the group enabled and disables
      ' the entity, and an entity keeps the entity enabled and disables the group.
      If CStr(cboGroup.Text.Trim) = "" And CStr(cboEntity.Text.Trim) = "" Then
        cboEntity.Enabled = True
        cboGroup.Enabled = True
      ElseIf cboGroup.Text <> "" Then
        cboGroup.Enabled = True
        cboEntity.Enabled = False
      Else
        cboGroup.Enabled = False
        cboEntity.Enabled = True
      End If

    End If
  End Sub

  Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdYearToQuarter.CheckedChanged
    Dim rdAnalysisYearly As RadioButton

    rdAnalysisYearly = CType(sender, RadioButton)

    If rdAnalysisYearly.Checked = True Then
      ' The label must be set first because its text, "Quarter", is the period kind passed to
      ' gf_retrieveLookUpPeriod.
      lblFromPeriod.Text = "Quarter"
      DralaNorBusiness.clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
      cboFromPeriod.Focus()

      If CStr(cboGroup.Text.Trim) = "" And CStr(cboEntity.Text.Trim) = "" Then
        cboEntity.Enabled = True
        cboGroup.Enabled = True
      ElseIf cboGroup.Text <> "" Then
        cboGroup.Enabled = True
        cboEntity.Enabled = False
      Else
        cboGroup.Enabled = False
        cboEntity.Enabled = True
      End If

    End If
  End Sub

  Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
    Dim intCounter As Integer = 0
    Dim intIndexCount As Integer = 0


    Dim dstRptNotesFinancial As DataSet = Nothing
    Dim blnAccumulate As Boolean = False
    Dim ThreadSplash As System.Threading.Thread
    Try

      ThreadSplash = Nothing
      ' A new splash thread is made on each click, but it is started only after validation passes.
      ThreadSplash = New System.Threading.Thread(AddressOf BackgroundProcessBar)

      For intRow As Integer = 0 To dgReportList.Rows.Count - 1
        If dgReportList.Rows(intRow).Cells("Select").Value = True Then
          intIndexCount = intIndexCount + 1
        End If
      Next

      ' intCounter is still 0 here; in the loop below it holds the Fin_Notes_Code of each ticked
      ' row.
      If pclsRpt_NotesReportV2.gf_Validate(ErrorProvider, cboFromPeriod, cboGroup, cboEntity, cboTransaction, cboCategory, cboView, dgReportList, intCounter) = True Then
        Me.Cursor = Cursors.WaitCursor
        ThreadSplash.Priority = System.Threading.ThreadPriority.Highest
        ' As a background thread, the splash cannot keep the process alive on exit.
        ThreadSplash.IsBackground = True
        ThreadSplash.Start()
        ' With 3 ticked rows, the three calls add to one new DataSet and one extra call follows.
        ' With exactly 1, dstRptNotesFinancial stays Nothing and that single call is the whole
        ' report.
        If intIndexCount <> 1 Then
          blnAccumulate = True
          dstRptNotesFinancial = New DataSet
        Else
          blnAccumulate = False
        End If

        For intRow As Integer = 0 To dgReportList.Rows.Count - 1
          If CBool(dgReportList.Rows(intRow).Cells("Select").Value) = True Then
            intCounter = CInt(dgReportList.Rows(intRow).Cells("Fin_Notes_Code").Value)
            ' Select Case True runs the branch of the first checked radio, and that radio is
            ' passed on as the period type.
            Select Case True
              Case rdYearToPeriod.Checked
                pclsRpt_NotesReportV2.gf_ProcessReportV2(fMdiForm, New DralanorReport.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, rdYearToPeriod, intCounter, cboTransaction, cboCategory, cboView, 1, chkCategoryAlternateText.Checked, chkTranxAlternateText.Checked, chkShowHideCol.Checked, chkShowHiddenRow.Checked, chkShowHiddenDesc.Checked, Nothing, dstRptNotesFinancial, blnAccumulate, False)
              Case rdYearToQuarter.Checked
                pclsRpt_NotesReportV2.gf_ProcessReportV2(fMdiForm, New DralanorReport.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, rdYearToQuarter, intCounter, cboTransaction, cboCategory, cboView, 1, chkCategoryAlternateText.Checked, chkTranxAlternateText.Checked, chkShowHideCol.Checked, chkShowHiddenRow.Checked, chkShowHiddenDesc.Checked, Nothing, dstRptNotesFinancial, blnAccumulate, False)
              Case rdYearToDate.Checked
                pclsRpt_NotesReportV2.gf_ProcessReportV2(fMdiForm, New DralanorReport.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, rdYearToDate, intCounter, cboTransaction, cboCategory, cboView, 1, chkCategoryAlternateText.Checked, chkTranxAlternateText.Checked, chkShowHideCol.Checked, chkShowHiddenRow.Checked, chkShowHiddenDesc.Checked, Nothing, dstRptNotesFinancial, blnAccumulate, False)
            End Select
          End If
        Next
        If blnAccumulate = True Then
          Select Case True
            Case rdYearToPeriod.Checked
              ' The last argument True marks the closing call on the shared DataSet. intCounter
              ' still holds the code of the last ticked row.
              pclsRpt_NotesReportV2.gf_ProcessReportV2(fMdiForm, New DralanorReport.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, rdYearToPeriod, intCounter, cboTransaction, cboCategory, cboView, 1, chkCategoryAlternateText.Checked, chkTranxAlternateText.Checked, chkShowHideCol.Checked, chkShowHiddenRow.Checked, chkShowHiddenDesc.Checked, Nothing, dstRptNotesFinancial, blnAccumulate, True)
            Case rdYearToQuarter.Checked
              pclsRpt_NotesReportV2.gf_ProcessReportV2(fMdiForm, New DralanorReport.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, rdYearToQuarter, intCounter, cboTransaction, cboCategory, cboView, 1, chkCategoryAlternateText.Checked, chkTranxAlternateText.Checked, chkShowHideCol.Checked, chkShowHiddenRow.Checked, chkShowHiddenDesc.Checked, Nothing, dstRptNotesFinancial, blnAccumulate, True)
            Case rdYearToDate.Checked
              pclsRpt_NotesReportV2.gf_ProcessReportV2(fMdiForm, New DralanorReport.Rpt_Container, cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, rdYearToDate, intCounter, cboTransaction, cboCategory, cboView, 1, chkCategoryAlternateText.Checked, chkTranxAlternateText.Checked, chkShowHideCol.Checked, chkShowHiddenRow.Checked, chkShowHiddenDesc.Checked, Nothing, dstRptNotesFinancial, blnAccumulate, True)
          End Select

        End If
        ' Stops the splash's loading circle once every report call has returned.
        SplashFrom.LoadingCircle1.Active = False
      End If

      ' Reached whether or not validation passed; DoEvents lets the cursor change and other
      ' pending messages be processed.
      Me.Cursor = Cursors.Default
      Application.DoEvents()
    Catch ex As Exception
      ' On failure, the cursor and the spinner are reset before the message is shown, so the form
      ' does not stay in its busy state.
      Me.Cursor = Cursors.Default
      If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
      MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try


  End Sub
End Class
