' A batch import and export screen for account-code mapping spreadsheets, shown as an MDI child.
' Loading, validation, saving and report export are handed to two helper objects, while the form
' keeps the UI state in a few shared fields: the Saved/Changed flag, the last accepted batch name,
' and the copy flag. Picking a batch in cboBatch may prompt to save unsaved work before the chosen
' batch is loaded. The Process button then walks every selected row of dgvDetails. In import mode
' each row is validated and saved. In export mode each row is written out as a report.
' gf_DirectForm lets another form open this one and run Process at once.
Imports FMergeBusiness
Imports RalviRel

Public Class Trx_BatchImportMapping
    ''' <summary>
    ''' Helper behind most handlers here: form and lookup setup, security checks, validation, batch
    ''' save, retrieve and delete, per-row import save, and report export.
    ''' </summary>
    Private pclsTrx_BatchImportMapping As New clsTrx_BatchImportMapping
    ''' <summary>
    ''' Second helper, used to fill dgvDetails and the period controls, both at load and after
    ''' saves.
    ''' </summary>
    Private pclsTrx_BatchImportTB As New clsTrx_BatchImportTB

    ''' <summary>
    ''' False only while Load runs. dgvDetails_CellEnter checks it so no file dialog opens while the
    ''' grid is being set up.
    ''' </summary>
    Private blnDirty As Boolean
    ''' <summary>
    ''' Set by the Copy button and reset by clearForm. While it is set, cboBatch_Validated skips the
    ''' save prompt and rejects a name that retrieval accepts, showing the ExistBatchName message.
    ''' </summary>
    Private blnCopy As Boolean
    ''' <summary>
    ''' These two lookups are built in code and not placed on the form. They are only passed to the
    ''' helper's initialize and report-export calls.
    ''' </summary>
    Private cboGroup As New DrateTix.FMerge_LookUp
    Private cboEntity As New DrateTix.FMerge_LookUp
    ''' <summary>
    ''' Guard that makes dgvDetails_DataBindingComplete return at once. It is cleared during Load so
    ''' the first fill does not run the handler's refill.
    ''' </summary>
    Private blnDGVDetailsDataBindingComplete As Boolean = True
    ''' <summary>
    ''' Guard for cboPeriod_TextChanged. It is cleared around the first fill so setting the period
    ''' text does not reload the grid a second time.
    ''' </summary>
    Private blncboPeriodTextChange As Boolean = True
    ''' <summary>
    ''' Batch name last accepted by cboBatch_Validated. Matching text skips validation. The prompt
    ''' paths use this value to put the old name back and to save under it.
    ''' </summary>
    Private sBatchName As String = ""
    Private objError As New System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' Saved/Changed state for the whole form. Edits set Changed, and loading or saving sets Saved.
    ''' The value is handed to the close and navigate prompts, which decide whether to ask about
    ''' saving.
    ''' </summary>
    Public mblnDirty As clsData.Modified
    ''' <summary>
    ''' Answer (Yes, No or Cancel) from the unsaved-changes prompt in cboBatch_Validated.
    ''' </summary>
    Private lngMessage As MsgBoxResult
    Private currentAssemblyFullName As String = ""
    ''' <summary>
    ''' Default folder, loaded per form name and assembly name. It is the fallback start folder for
    ''' the browse dialog and the value the import location is reset to.
    ''' </summary>
    Private sConsoleDefaultDir As String = ""

#Region "Initialize Form"
    Private Sub Trx_BatchImportMapping_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim thndThread As Threading.Thread = Nothing
        ' BackgroundProcessBar runs on a background thread while the form builds, so it cannot
        ' keep the process alive. The loading circle is switched off near the end of Load.
        thndThread = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thndThread.Priority = Threading.ThreadPriority.Highest
        thndThread.IsBackground = True
        thndThread.Start()

        ' Held False until setup ends, so entering a FileName cell during the fill does not open
        ' the file dialog.
        blnDirty = False

        '
        ' Summary Part
        '
        tabInfomation.TabPages.Remove(tabpSummary)

        '
        ' Information Part
        '
        dgvMapResult.SuspendLayout()
        ' Both guards are dropped before the first fill so the binding-complete and period-text
        ' handlers ignore the events it raises. The period guard comes back right after, and the
        ' binding guard only once the grid is shown.
        blnDGVDetailsDataBindingComplete = False
        blncboPeriodTextChange = False
        pclsTrx_BatchImportTB.gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, txtImportLocation, cboBatch, 0)
        blncboPeriodTextChange = True

        ' Two overloads: the first fills the group and entity lookups, the second fills the batch
        ' list.
        pclsTrx_BatchImportMapping.gf_IntializeForm(cboGroup, cboEntity)
        pclsTrx_BatchImportMapping.gf_IntializeForm(cboBatch)


        dgvDetails.Visible = True
        rdnImport.Checked = True


        btnAISelect.Visible = True
        pnlEffectiveCOA.Visible = True

        blnDGVDetailsDataBindingComplete = True

        '
        ' Map Result
        '
        Me.MdiParent = Me.Tag
        ' Same pattern of overloads as above: the map-result grid is set up for the lookups first,
        ' then for the batch list.
        pclsTrx_BatchImportMapping.gf_InitializeMapResult(dgvMapResult, cboGroup, cboEntity, chkShowAll)
        pclsTrx_BatchImportMapping.gf_InitializeMapResult(dgvMapResult, cboBatch)

        dgvMapResult.Refresh()
        Me.MdiParent = Me.Tag
        dgvMapResult.ResumeLayout(True)

        ' clearEffectiveCOA unchecks chkEffectiveCOA and hides its fields. Checking it again below
        ' shows them, so import mode starts with the effective-period inputs visible.
        clearEffectiveCOA()
        ChkAll.Checked = True
        chkIncludeSegment.Checked = True
        chkEffectiveCOA.Checked = True

        ' The executing assembly's simple name, together with Me.Name, keys the saved default
        ' folder here and in the clear and set-default-folder paths.
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name

        ' Load local save form default dir
        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        ' Setting a non-empty path raises txtImportLocation_TextChanged, which marks the form
        ' Changed. The reset to Saved a few lines down undoes that.
        txtImportLocation.Text = sConsoleDefaultDir
        ' End Default Directory

        blnDirty = True
        blnCopy = False
        ' Must come after every setup step that can flag Changed. Otherwise a freshly opened form
        ' would prompt on close.
        mblnDirty = clsData.Modified.Saved

        SplashFrom.LoadingCircle1.Active = False
        Me.Cursor = Cursors.Default

        ' Check Valid User Security (View)
        If Not clsData.gf_ValidateAllowViewForm("COAMapping", clsData.UserGroupId, False) Then Me.Close()
    End Sub

#End Region

#Region "Public Procedure"


#End Region

#Region "Initialize Control"
    ''' <summary>
    ''' Fits the lookup popup's columns to the granularity the lookup returns. It hides code
    ''' columns, retitles the visible one, and widens year and period to 105. Any other return value
    ''' leaves the columns untouched.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With cboPeriod.frmLookUpDGV.dgvLookUp
            Select Case cboPeriod.ReturnValue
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
    Private Sub cboPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        ' Empty text, or a change made while Load holds the guard, does not reload the grid.
        If cboPeriod.Text = "" Then Exit Sub
        If blncboPeriodTextChange = False Then Exit Sub

        ' Rebuilds the detail grid for the newly chosen period.
        pclsTrx_BatchImportTB.gf_IntializeForm(dgvDetails, cboPeriod, Me.Name)
    End Sub

    ''' <summary>
    ''' Same column fitting as the cboPeriod lookup, but keyed on "Year" and "Quarter". Every other
    ''' return value is treated as a period.
    ''' </summary>
    Private Sub cboEffectivePeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEffectivePeriod.DataCompleteBinding
        With cboEffectivePeriod.frmLookUpDGV.dgvLookUp
            Select Case cboEffectivePeriod.ReturnValue
                Case "Year"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Year_Code").Visible = False
                    .Columns("FiscalYear").HeaderText = "Financial Year"
                    .Columns("FiscalYear").Width = 105
                Case "Quarter"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
                Case Else
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("RowNo").Visible = False
                    .Columns("FiscalPeriod").HeaderText = "Financial Period"
                    .Columns("FiscalPeriod").Width = 105
            End Select
        End With

    End Sub

#End Region

#Region "Initialize Details"
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Called on the default folder before it may be used as the dialog's start path.
        Call clsExtended.CheckFolderExists(sConsoleDefaultDir)
        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop

        ' A path still set from an earlier browse is kept. Otherwise the dialog starts at the
        ' import location if that folder exists, else at the default folder. The path is cleared
        ' after each batch change and by clearForm.
        If FolderBrowserDialog.SelectedPath = "" Then
            If clsExtended.IsDBStrNull(txtImportLocation.Text) <> "" Then
                If System.IO.Directory.Exists(txtImportLocation.Text) Then
                    FolderBrowserDialog.SelectedPath = txtImportLocation.Text
                Else
                    FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
                End If
            Else
                FolderBrowserDialog.SelectedPath = sConsoleDefaultDir
            End If
        Else
            FolderBrowserDialog.SelectedPath = FolderBrowserDialog.SelectedPath
        End If

        ' Cancel leaves the import location as it was.
        If FolderBrowserDialog.ShowDialog = DialogResult.OK Then
            txtImportLocation.Text = FolderBrowserDialog.SelectedPath
        Else
            Exit Sub
        End If

    End Sub
    Private Sub txtImportLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImportLocation.TextChanged
        ' Clearing the box does not count as a change.
        If Not txtImportLocation.Text = "" Then mblnDirty = clsData.Modified.Changed
    End Sub
    ''' <summary>
    ''' Sets every row's Select cell to match this box, then mirrors it into ChkAll. ChkAll's
    ''' handler then shows all rows, or hides the unselected ones. Unchecking clears every Select
    ''' cell, so ChkAll finds nothing selected and hides nothing. Any exception is swallowed.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim intRowCount As Integer

            For intRowCount = 0 To dgvDetails.Rows.Count - 1
                dgvDetails.Rows(intRowCount).Cells("Select").Value = chkShowAll.Checked
            Next intRowCount

            If chkShowAll.Checked Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If

            mblnDirty = clsData.Modified.Changed

        Catch ex As Exception
        End Try
    End Sub
    Private Sub cboBatch_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatch.Validated
        Dim blnRetrieve As Boolean
        Dim blnValid As Boolean
        Dim blnTempValid As Boolean
        Dim strTemp As String
        Dim dlgResult As DialogResult

        ' An eight-column grid is skipped here, the same test dgvDetails_DataBindingComplete uses.
        ' The mode switches also show FileName only above eight columns.
        If dgvDetails.Columns.Count = 8 Then Exit Sub

        'just leave if the cboBatch was selected with nothing
        If cboBatch.Text = "" Then Exit Sub

        ' Returning on an unchanged name also stops a rerun when the prompt paths below write the
        ' old name back.
        If cboBatch.Text = sBatchName Then Exit Sub

        Try
            strTemp = ""

            With pclsTrx_BatchImportMapping
                '
                ' When no changes then False
                ' Batch was exist then retrieve record from database
                ' Batch was not exist then ask user want to save changes
                ' If user not save the changes then just close
                If mblnDirty = False Then
                    ' Decision table: with no pending changes, load straight away. With changes
                    ' and a previous batch, prompt unless copying, and when copying load without a
                    ' prompt. With changes and no previous batch, the retrieval check decides:
                    ' success prompts, or loads when copying, and failure neither prompts nor
                    ' loads.
                    blnValid = True
                ElseIf sBatchName <> "" Then
                    If Not blnCopy Then
                        blnTempValid = True
                        blnValid = False
                    Else
                        blnTempValid = False
                        blnValid = True
                    End If

                Else
                    ' The same retrieval call with its final argument True also starts the load
                    ' branch below, ahead of the call with False. Here only its result is used.
                    If .gf_RetrieveRecord(dgvDetails, txtImportLocation, cboBatch, blnRetrieve, chkIncludeSegment, True) Then
                        If Not blnCopy Then blnTempValid = True Else blnValid = True
                    Else
                        blnTempValid = False
                    End If
                End If

                'if exist the old batch code, retrieve the old batch record
                If blnTempValid Then
                    ' The new name is parked while the combo shows the old one, so the prompt and
                    ' any save below apply to the batch being left.
                    strTemp = cboBatch.Text
                    cboBatch.Text = sBatchName
                    ' Returns Yes to save first, No to drop the changes and load, or Cancel to
                    ' stay on the old batch.
                    lngMessage = clsData.gf_NavigateRecord(mblnDirty)

                    If lngMessage = MsgBoxResult.Yes Then
                        'user want to save the current record
                        ' Call Save Record Function
                        If .gf_ValidateUserSecurities(True) Then
                            If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, True, "Save") Then
                                ' The save goes under the old name. Only when it succeeds is the
                                ' new name restored and the load allowed. A failed validation or
                                ' save leaves the old name showing and blnValid False.
                                If .gf_SaveRecord(dgvDetails, txtImportLocation.Text, cboPeriod, sBatchName, Me.Name, chkIncludeSegment) Then
                                    cboBatch.Text = strTemp
                                    blnValid = True
                                End If
                            End If
                        Else
                            ' Without save rights, the form stays on the old batch.
                            cboBatch.Text = sBatchName
                            blnValid = False
                        End If

                    ElseIf lngMessage = MsgBoxResult.No Then
                        'dont want to save, retrieve the selected record
                        cboBatch.Text = strTemp
                        blnValid = True
                    ElseIf lngMessage = MsgBoxResult.Cancel Then
                        'dont want to save, go back to old record
                        cboBatch.Text = sBatchName
                        blnValid = False
                    End If
                End If

                ' blnValid is True only on the direct-load path, after a No answer, after a
                ' successful save, or in copy mode.
                If blnValid Then
                    If .gf_RetrieveRecord(dgvDetails, txtImportLocation, cboBatch, blnRetrieve, chkIncludeSegment, True) Then
                        ' In copy mode, a name that retrieval accepts is treated as taken. The
                        ' user is told so and the name is cleared instead of loaded.
                        If Not blnCopy Then
                            dgvDetails.SuspendLayout()
                            ' Leaves no current cell during the reload. Entering a FileName cell
                            ' opens a file dialog, and a current row cannot be hidden.
                            dgvDetails.CurrentCell = Nothing
                            Call clearErrorText()

                            ' Runs chkShowAll_CheckedChanged first, which clears every Select cell
                            ' and unchecks ChkAll before the batch's own rows are retrieved.
                            chkShowAll.Checked = False
                            .gf_RetrieveRecord(dgvDetails, txtImportLocation, cboBatch, blnRetrieve, chkIncludeSegment, False)

                            clearEffectiveCOA()
                            chkEffectiveCOA.Checked = True
                            Call EffectiveCOAVisible(True)

                            ' A batch read from storage starts as Saved, showing its selected rows.
                            ' A name that is not found leaves the form marked as Changed.
                            If blnRetrieve Then
                                ' With ChkAll unchecked, rows whose Select is False are hidden if
                                ' any row is selected. For example, a batch with rows 2 and 5
                                ' selected shows only those two rows.
                                pclsTrx_BatchImportTB.gf_IntializeForm(dgvDetails, cboPeriod, Me.Name)
                                ChkAll.Checked = False
                                mblnDirty = clsData.Modified.Saved
                            Else
                                mblnDirty = clsData.Modified.Changed
                            End If

                            dgvDetails.ResumeLayout()
                            dgvDetails.Visible = True
                        Else
                            dlgResult = MessageBox.Show(clsError.resourcesError.GetString("ExistBatchName"), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            cboBatch.Text = ""
                        End If
                    Else
                        ' A failed retrieval marks the form Changed only when the typed name
                        ' differs from the last accepted one.
                        If cboBatch.Text.Trim <> sBatchName Then
                            mblnDirty = clsData.Modified.Changed
                        End If
                    End If
                Else
                    If cboBatch.Text.Trim <> "" Then
                        mblnDirty = clsData.Modified.Changed
                    End If
                End If

                ' Cleared so the next browse starts from the import location or the default
                ' folder.
                FolderBrowserDialog.SelectedPath = ""
                ' On the Cancel and failed-save paths the combo was set back, so this stores the
                ' old name again.
                sBatchName = cboBatch.Text
            End With

        Finally
            Me.Cursor = Cursors.Default
            ' Lets pending paint and input messages run before the handler returns.
            Application.DoEvents()
        End Try
    End Sub

#End Region

#Region "Initialize Behavior"
    ''' <summary>
    ''' Import mode: shows save and delete, enables re-import and batch choice, and shows the
    ''' effective-period panel with its box checked. The FileName column exists only when the grid
    ''' has more than eight columns.
    ''' </summary>
    Private Sub rdnImport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdnImport.CheckedChanged
        If rdnImport.Checked Then
            tlbBsForm.SuspendLayout()

            tlbBsForm.ShowSaveNCloseButton = True
            tlbBsForm.ShowSaveNNewButton = True
            tlbBsForm.ShowDeleteButton = True

            chkReImport.Enabled = True
            cboBatch.Enabled = True

            pnlEffectiveCOA.Visible = True
            chkEffectiveCOA.Checked = True
            Call EffectiveCOAVisible(True)

            If dgvDetails.ColumnCount > 8 Then
                dgvDetails.Columns("FileName").Visible = True
            End If

            btnAISelect.Visible = True
            tlbBsForm.ResumeLayout(True)
            Me.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Export mode is the reverse, except chkEffectiveCOA keeps its value. Only the panel is
    ''' hidden.
    ''' </summary>
    Private Sub rdnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdnExport.CheckedChanged
        If rdnExport.Checked Then
            tlbBsForm.SuspendLayout()

            tlbBsForm.ShowSaveNCloseButton = False
            tlbBsForm.ShowSaveNNewButton = False
            tlbBsForm.ShowDeleteButton = False

            chkReImport.Enabled = False
            cboBatch.Enabled = False
            pnlEffectiveCOA.Visible = False

            If dgvDetails.ColumnCount > 8 Then
                dgvDetails.Columns("FileName").Visible = False
            End If

            tlbBsForm.ResumeLayout(True)
            btnAISelect.Visible = False
            Me.Refresh()

        End If

    End Sub

#End Region

#Region "Available Validation"
#End Region

#Region "First Tab Validation"
    ''' <summary>
    ''' Checked shows every row. Unchecked hides rows whose Select is False, but only when at least
    ''' one row is selected, so the grid never ends fully hidden. With three rows and only row 2
    ''' selected, rows 1 and 3 are hidden. With none selected, all three stay visible.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Dim blnCheckAllFalse As Boolean
        Dim intFilteredRowsRecord As Integer
        Dim intDisplayedRowsRecord As Integer
        Dim intLoopingDeleteRecord As Integer

        Try
            If dgvDetails.Rows.Count <= 0 Then Exit Sub
            If ChkAll.Checked Then
                For intFilteredRowsRecord = 0 To dgvDetails.Rows.Count - 1
                    dgvDetails.Rows(intFilteredRowsRecord).Visible = True
                Next intFilteredRowsRecord
            Else
                ' The row that holds the current cell cannot be hidden, so the current cell is
                ' cleared first.
                dgvDetails.CurrentCell = Nothing
                For intDisplayedRowsRecord = 0 To dgvDetails.RowCount - 1
                    If dgvDetails.Rows(intDisplayedRowsRecord).Cells("Select").Value = True Then
                        blnCheckAllFalse = True
                        Exit For
                    End If
                Next intDisplayedRowsRecord

                If blnCheckAllFalse Then
                    For intLoopingDeleteRecord = 0 To dgvDetails.RowCount - 1
                        If dgvDetails.Rows(intLoopingDeleteRecord).Cells("Select").Value = False Then dgvDetails.Rows(intLoopingDeleteRecord).Visible = False
                    Next intLoopingDeleteRecord
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub
#End Region

#Region "Second Tab Validation"
    ''' <summary>
    ''' Refills the grid through the second helper, hides internal columns and sets widths. Save,
    ''' delete and gf_DirectForm call it directly with placeholder arguments, which it never reads.
    ''' It returns early while Load holds the guard, or when the grid has eight columns.
    ''' </summary>
    Private Sub dgvDetails_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvDetails.DataBindingComplete
        Try
            If blnDGVDetailsDataBindingComplete = False Then Exit Sub
            If dgvDetails.Columns.Count = 8 Then Exit Sub
            dgvDetails.SuspendLayout()

            ' Fills the grid from the import location and batch, keyed on Me.Name, with the
            ' optional arguments left empty.
            pclsTrx_BatchImportTB.gf_RetrieveRecord(dgvDetails, txtImportLocation, cboBatch, Nothing, Nothing, Nothing, Me.Name, True, Nothing, False, False)
            pclsTrx_BatchImportTB.gf_IntializeForm(dgvDetails, cboPeriod, Me.Name)

            ' These columns carry data the helpers read back, so they are hidden rather than
            ' removed.
            dgvDetails.Columns("Fin_Entity_Main_Code").Visible = False
            dgvDetails.Columns("Group_Code").Visible = False
            dgvDetails.Columns("TrxDate").Visible = False
            dgvDetails.Columns("Imediate_Holding_Company_Code").Visible = False
            dgvDetails.Columns("GroupName").Visible = False
            dgvDetails.Columns("EntityType").Visible = False
            dgvDetails.Columns("IsGroup").Visible = False
            dgvDetails.Columns("ClosingRate").Visible = False
            dgvDetails.Columns("AverageRate").Visible = False
            dgvDetails.Columns("Status").Visible = True

            dgvDetails.Columns("Select").Width = 45
            dgvDetails.Columns("Progress").Width = 65
            dgvDetails.Columns("Description").Width = 180

            dgvDetails.ResumeLayout()

            dgvDetails.Visible = True
            ' Lets the grid repaint before the caller goes on.
            Application.DoEvents()

        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Only the file name is stored, not its folder, so the file is read against the import
    ''' location. Cancel keeps a name that was already there.
    ''' </summary>
    Private Sub dgvDetails_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellEnter
        With dgvDetails

            If .Columns(e.ColumnIndex).Name = "FileName" Then

                ' blnDirty is False only during Load, so setup does not open the dialog.
                If Not blnDirty Then Exit Sub
                ' With no import location there is no folder to browse.
                If txtImportLocation.Text = "" Then Exit Sub

                OpenFileDialog.InitialDirectory = txtImportLocation.Text
                ' FilterIndex 1 selects the first filter, .xls, as the starting type.
                OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                OpenFileDialog.DefaultExt = "xls"
                OpenFileDialog.FilterIndex = 1
                OpenFileDialog.RestoreDirectory = False
                ' Pre-fills the dialog with the name already in the cell.
                If clsExtended.IsDBStrNull(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> "" Then
                    OpenFileDialog.FileName = .Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                End If

                If OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' Returns focus to the grid so the value lands in its current cell, the
                    ' FileName cell just entered.
                    .Select()
                    .CurrentCell.Value = System.IO.Path.GetFileName(OpenFileDialog.FileName)
                End If
            End If
        End With

    End Sub
    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        ' Counts a change only while some cell is selected, so value changes made with nothing
        ' selected do not mark the form Changed.
        If dgvDetails.SelectedCells.Count > 0 Then mblnDirty = clsData.Modified.Changed
    End Sub

#End Region

#Region "Toolbar Function"
    ''' <summary>
    ''' gf_CloseForm prompts based on mblnDirty. A Yes answer runs Save and Close, which closes the
    ''' form only if the save succeeds.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        'If user selected the Yes button in MessageBox, then save the record
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then tlbBsForm_SaveNClose_Click()
    End Sub
    ''' <summary>
    ''' Delete works by unchecking every row's Select and saving the batch. It then resets the form
    ''' the same way Save and New does.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim intRow As Integer
        Dim lngDeleteStatus As Integer
        Dim objError As New System.Windows.Forms.ErrorProvider
        Dim thndThread As Threading.Thread = Nothing

        If cboBatch.Text = "" Then Exit Sub

        ' A status of 0 ends the delete at once. Any other status is passed to the confirmation
        ' prompt.
        lngDeleteStatus = pclsTrx_BatchImportMapping.gf_RetrieveDeleteRecord(cboBatch.Text)
        If lngDeleteStatus = 0 Then Exit Sub

        thndThread = Nothing
        thndThread = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thndThread.Priority = Threading.ThreadPriority.Highest
        thndThread.IsBackground = True
        thndThread.Start()

        Try
            With pclsTrx_BatchImportMapping
                If .gf_ValidateUserSecurities(False) Then
                    If clsData.gf_DeleteTrans(lngDeleteStatus) = Windows.Forms.DialogResult.Yes Then

                        For intRow = 0 To dgvDetails.Rows.Count - 1
                            dgvDetails.Rows(intRow).Cells("Select").Value = False

                        Next intRow

                        ' Saving with nothing selected is what removes the batch's rows.
                        If .gf_SaveRecord(dgvDetails, txtImportLocation.Text, cboPeriod, cboBatch.Text, Me.Name, chkIncludeSegment) Then

                            pclsTrx_BatchImportTB.gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, txtImportLocation, cboBatch, 0)

                            ' The guard is True by now, so this direct call refills the grid and
                            ' hides its columns.
                            Call dgvDetails_DataBindingComplete(dgvDetails, Nothing)
                            .gf_IntializeForm(cboBatch)

                            Call clearForm()
                            Call clearEffectiveCOA()

                            chkEffectiveCOA.Checked = True
                            Call EffectiveCOAVisible(True)

                            mblnDirty = clsData.Modified.Saved
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            ' Stops the loading circle started on the background thread.
            SplashFrom.LoadingCircle1.Active = False
        End Try

    End Sub
    ''' <summary>
    ''' Security, then validation, then save. The form closes only when all three succeed.
    ''' </summary>
    Private Sub tlbBsForm_SaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            With pclsTrx_BatchImportMapping
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, True, "Save") Then
                        If .gf_SaveRecord(dgvDetails, txtImportLocation.Text, cboPeriod, cboBatch.Text, Me.Name, chkIncludeSegment) Then Me.Close()
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' After a successful save the grid and batch list are refilled and the form is cleared for a
    ''' new batch, with the effective-period fields shown.
    ''' </summary>
    Private Sub tlbBsForm_SaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsTrx_BatchImportMapping
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, True, "Save") Then
                        If .gf_SaveRecord(dgvDetails, txtImportLocation.Text, cboPeriod, cboBatch.Text, Me.Name, chkIncludeSegment) Then
                            pclsTrx_BatchImportTB.gf_IntializeForm(dgvDetails, cboPeriod, lblPeriod, txtImportLocation, cboBatch, 0)
                            Call dgvDetails_DataBindingComplete(dgvDetails, Nothing)
                            .gf_IntializeForm(cboBatch)
                            Call clearForm()
                            Call clearEffectiveCOA()

                            chkEffectiveCOA.Checked = True
                            Call EffectiveCOAVisible(True)

                            mblnDirty = clsData.Modified.Saved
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
    ''' Disables the form while it runs. It resets each row's progress, hides unselected rows, then
    ''' handles each selected row in import or export mode. The Finally block restores the scroll
    ''' position and re-enables the form on every exit.
    ''' </summary>
    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim objError As New System.Windows.Forms.ErrorProvider
        Dim thndThread As Threading.Thread = Nothing
        Dim intRow, intTempRow As Integer

        If Not pclsTrx_BatchImportMapping.gf_ValidateBatchProcessUserSecurities Then Exit Sub

        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        thndThread = New Threading.Thread(AddressOf BackgroundProcessBar)

        Me.Cursor = Cursors.WaitCursor
        thndThread.Priority = Threading.ThreadPriority.Highest
        thndThread.IsBackground = True
        thndThread.Start()

        Try
            With dgvDetails
                If .Rows.Count > 0 Then
                    ' Puts the selection on the Select cell of the first visible row.
                    If .Rows.Item(0).Visible Then
                        .Rows.Item(0).Cells("Select").Selected = True
                    Else
                        For intTempRow = 0 To .RowCount - 1
                            If .Rows.Item(intTempRow).Visible Then
                                .Rows.Item(intTempRow).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If

                    ' Clears the previous run's marks: the error on the second cell, the status
                    ' text and colour, and progress back to 0.
                    For intTempRow = 0 To .RowCount - 1
                        .Rows.Item(intTempRow).Cells(1).ErrorText = ""
                        .Rows(intTempRow).Cells("Status").Value = ""
                        .Rows(intTempRow).Cells("Progress").Value = 0
                        .Rows(intTempRow).Cells("Status").Style.BackColor = Color.White
                    Next
                End If
            End With

            ' If ChkAll was already unchecked, setting it raises no event, so the handler is
            ' called directly to hide the unselected rows.
            ChkAll.Checked = False
            Call chkAll_CheckedChanged(Nothing, Nothing)
            ' Saves the user's scroll position. SetBack restores it once all rows are handled.
            Call dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

            If rdnImport.Checked Then
                ' Whole-form checks come first, then the effective-period inputs. If either fails,
                ' no row is processed.
                If pclsTrx_BatchImportMapping.gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, True, "Process") Then
                    If pclsTrx_BatchImportMapping.gf_ValidateEffectiveCOA(objError, chkEffectiveCOA, cboEffectivePeriod) Then
                        Application.DoEvents()
                        For intRow = 0 To dgvDetails.Rows.Count - 1
                            If dgvDetails.Rows(intRow).Cells("Select").Value Then
                                ' Scrolls the row being processed into view.
                                Call dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(intRow)
                                Application.DoEvents()

                                ' A row that fails its own validation is skipped. The loop goes on
                                ' to the next selected row.
                                If pclsTrx_BatchImportMapping.gf_Validate(objError, dgvDetails, txtImportLocation.Text, cboPeriod, intRow, chkReImport.Checked, dgvMapResult, cboEffectivePeriod, txtEffectiveYear, chkEffectiveCOA) Then
                                    Application.DoEvents()
                                    Me.BringToFront()
                                    Application.DoEvents()
                                    Me.Refresh()
                                    Application.DoEvents()

                                    pclsTrx_BatchImportMapping.gf_SaveRecord(dgvDetails, cboPeriod, txtImportLocation.Text, intRow, dgvMapResult, chkIncludeSegment.Checked, Me.Name, chkEffectiveCOA, cboEffectivePeriod, txtEffectiveYear)
                                End If
                            End If
                        Next
                    End If
                    ' Blocks the UI thread for one second after the import pass, before the view
                    ' is restored.
                    System.Threading.Thread.Sleep(1000)
                End If
            End If

            If rdnExport.Checked Then
                ' Same whole-form validation as import, but with False where import passes True.
                If pclsTrx_BatchImportMapping.gf_Validate(objError, txtImportLocation, dgvDetails, cboBatch, False, "Process") Then

                    For intRow = 0 To dgvDetails.Rows.Count - 1
                        If dgvDetails.Rows(intRow).Cells("Select").Value Then
                            Call dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(intRow)

                            Application.DoEvents()

                            ' Progress goes 0, then 50 before the export, then plus 50 to 100 on
                            ' success. A failure leaves it at 50 with the message and no colour
                            ' change.
                            dgvDetails.Rows(intRow).Cells("Progress").Value = 0
                            dgvDetails.Rows(intRow).Cells("Status").Value = "Export account code template"
                            dgvDetails.Rows(intRow).Cells("Progress").Value = 50

                            If pclsTrx_BatchImportMapping.gf_LoadReport(dgvDetails, cboGroup, cboEntity, txtImportLocation.Text, intRow, chkIncludeSegment, Me.Name) Then
                                dgvDetails.Rows(intRow).Cells("FileName").ErrorText = ""
                                dgvDetails.Rows(intRow).Cells("Status").Value = "Export completed"
                                dgvDetails.Rows(intRow).Cells("Progress").Value += 50
                                dgvDetails.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen
                            Else
                                dgvDetails.Rows(intRow).Cells("Status").Value = "Export account code failed - File is opened. Please close it."
                            End If

                        End If
                    Next
                End If
            End If

            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch exThb As Threading.ThreadAbortException
            Threading.Thread.ResetAbort()
            Threading.Thread.Sleep(1000)

            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Finally
            ' Repeats the restore so the form is re-enabled and the cursor reset even when some
            ' other exception leaves the method.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub
    ''' <summary>
    ''' After a Yes, the grid keeps its rows while the batch name, last name and Changed state are
    ''' cleared. The next name typed then goes through cboBatch_Validated in copy mode. Exceptions
    ''' are swallowed.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnCopy_Click() Handles tlbBsForm.ToolBarbtnCopy_Click
        Dim dlgResult As DialogResult


        Try
            With pclsTrx_BatchImportMapping
                If .gf_ValidateBatchProcessUserSecurities Then
                    If .gf_ValidateCopy(dgvDetails) Then
                        dlgResult = gclsError.gf_ErrorHandler("Copy", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)

                        If dlgResult = Windows.Forms.DialogResult.Yes Then
                            blnCopy = True
                            cboBatch.Text = ""
                            mblnDirty = clsData.Modified.Saved
                            sBatchName = ""
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
        Finally
        End Try
    End Sub


#End Region

#Region "Direct Form"
    ''' <summary>
    ''' Entry point for another form. It titles, sizes and shows this form, fills the grid, hands
    ''' the caller's controls to the helper, turns segment inclusion off, and runs Process straight
    ''' away in the current mode.
    ''' </summary>
    Public Sub gf_DirectForm(ByRef txtExportsFolder As DrateTix.FMerge_TextBox, ByRef txtExportLocation As TextBox, ByRef cboEntity As DrateTix.FMerge_LookUp)
        Dim sender As Form
        Dim sLanguageCode As String = ""
        Dim dsTemp As DataSet
        Dim dtSource As DataTable

        ' The menu entry's Description becomes the window title. When no row comes back, the
        ' designer title stays.
        dsTemp = clsConnection.gf_ExecuteDataset("SELECT Description FROM M_Menu WITH (NOLOCK) WHERE Parent = 'ChartOfAccount' AND Code = 'Trx_BatchImportMapping'")

        With dsTemp
            If .Tables.Count > 0 Then
                dtSource = .Tables(0)
                If dtSource.Rows.Count > 0 Then
                    sLanguageCode = dtSource.Rows(0)("Description")
                End If
                dtSource = Nothing
            End If
        End With
        dsTemp = Nothing

        sender = Me
        With sender
            .Cursor = Cursors.WaitCursor
            .StartPosition = FormStartPosition.CenterScreen
            ' Equal minimum and maximum sizes fix the form at its current size.
            .MaximumSize = New System.Drawing.Size(.Width, .Height)
            .MinimumSize = New System.Drawing.Size(.Width, .Height)
            .MaximizeBox = False
            .Text = IIf(Not sLanguageCode = "", sLanguageCode, .Text)

            .Show()
            .BringToFront()
        End With

        ' Direct call, so the grid is filled and its columns fitted before Process runs.
        Call dgvDetails_DataBindingComplete(Nothing, Nothing)

        pclsTrx_BatchImportMapping.gf_FindFormControl(sender, txtExportsFolder, txtExportLocation, cboEntity)
        chkIncludeSegment.Checked = False
        sender.BringToFront()
        tlbBsForm_Process_Click()
        sender.BringToFront()
        sender.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Other Procedures"
    ''' <summary>
    ''' Returns the form to a blank new-batch state. The default folder is read again from storage
    ''' rather than taken from the field.
    ''' </summary>
    Private Sub clearForm()
        FolderBrowserDialog.SelectedPath = ""
        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtImportLocation.Text = sConsoleDefaultDir
        chkReImport.Checked = False
        chkShowAll.Checked = False
        ChkAll.Checked = True
        cboBatch.Text = ""
        ' With the last name cleared, any name entered next counts as different in
        ' cboBatch_Validated.
        sBatchName = ""
        chkIncludeSegment.Checked = False
        blnCopy = False
    End Sub

    ''' <summary>
    ''' Clears the Select error on the first row only, and the FileName error on every row.
    ''' </summary>
    Private Sub clearErrorText()
        Dim intRow As Integer

        With dgvDetails
            .Rows(0).Cells("Select").ErrorText = ""
            For intRow = 0 To .RowCount - 1
                .Rows(intRow).Cells("FileName").ErrorText = ""
            Next
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the effective year and period inputs, labels the period with the transaction year
    ''' type, then unchecks the box and hides the inputs.
    ''' </summary>
    Private Sub clearEffectiveCOA()
        pclsTrx_BatchImportMapping.gf_IntializeEffectiveForm(txtEffectiveYear, cboEffectivePeriod, lblEffectivePeriod)
        lblEffectivePeriod.Text = clsData.TransactionYearType

        chkEffectiveCOA.Checked = False
        Call EffectiveCOAVisible(False)
    End Sub

    ''' <summary>
    ''' Shows or hides the five effective-period controls together.
    ''' </summary>
    Private Sub EffectiveCOAVisible(ByRef blnShow As Boolean)
        lblEffectiveFrom.Visible = blnShow
        lblEffectiveYear.Visible = blnShow
        txtEffectiveYear.Visible = blnShow
        lblEffectivePeriod.Visible = blnShow
        cboEffectivePeriod.Visible = blnShow
    End Sub

    Private Sub chkEffectiveCOA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEffectiveCOA.CheckedChanged
        With chkEffectiveCOA
            Call EffectiveCOAVisible(.Checked)
        End With
    End Sub
    Private Sub btnAISelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAISelect.Click
        pclsTrx_BatchImportMapping.gf_AISelect(objError, txtImportLocation, dgvDetails, ChkAll)
    End Sub
    ''' <summary>
    ''' The folder is saved only after it passes validation. The field is updated too, so later
    ''' browse fallbacks use it without reloading.
    ''' </summary>
    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        If pclsTrx_BatchImportMapping.gf_Validate(objError, txtImportLocation) = True Then
            clsData.gf_SetDefaultDir(txtImportLocation.Text, Me.Name, currentAssemblyFullName)
            sConsoleDefaultDir = txtImportLocation.Text
        End If
    End Sub
#End Region

End Class
