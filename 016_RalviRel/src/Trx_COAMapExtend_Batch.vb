' Runs a Windows Forms screen that batch-imports chart-of-accounts map extensions into a chosen
' target group file for a fiscal year and, where the year type needs it, a period. Selections
' cascade: group file, then year, then period when required, then entity type. Each TextChanged
' handler clears the target codes and controls below it and enables the next control only once its
' own value is set. Choosing an entity type fills the grid with rows. Process validates the inputs
' and then imports each ticked row in grid order while a background thread shows progress.
Option Explicit On 

Imports DrateTix
Imports FMerge_Report
Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.GlobalSubRoutine
Imports FMergeBusiness.clsData

Imports System.IO
Imports Microsoft.Office.Interop

Public Class Trx_COAMapExtend_Batch
    ''' <summary>
    ''' Helper that loads the lookups, fills the grid, resolves target codes, validates and imports
    ''' rows; pclsTrxExtendBatchCommon is used here only for the batch security check.
    ''' </summary>
    Dim pclsTrxCOAMapExtendBatch As New clsTrxCOAMapExtendBatch
    Dim pclsTrxExtendBatchCommon As New clsTrxExtendBatchCommon
    ''' <summary>
    ''' Filled by gf_Validate and cleared by every edit handler, so error marks never outlive the
    ''' edit that follows them.
    ''' </summary>
    Dim objError As New ErrorProvider
    ''' <summary>
    ''' Set to Modified.True by the edit handlers; Load resets it to False after setup.
    ''' </summary>
    Dim mblnDirty As clsData.Modified
    Dim blnDirty As Boolean
    Dim blnCopy As Boolean
    ''' <summary>
    ''' The target fields below become non-empty only through the helper calls made in the cascade
    ''' handlers, and are then passed on to validation and import.
    ''' </summary>
    Dim sTargetGroupCode As String = ""

    ''' <summary>
    ''' A value of "Year" means no period is chosen; any other value sends cboYear_TextChanged
    ''' through the period checks.
    ''' </summary>
    Dim sTargetTransactionYearType As String = ""
    Dim sTargetYearCode As String = ""
    Dim sTargetFiscalYear As String = ""

    Dim sTargetPeriodCode As String = ""
    Dim sTargetFiscalPeriod As String = ""
    Dim sTargetQuarterCode As String = ""

    ''' <summary>
    ''' Hides the summary tab, loads the entity, group file and entity type lookups, shows an empty
    ''' grid and keeps year, period and entity type disabled until a group file is chosen.
    ''' </summary>
    Private Sub Trx_COAMapExtend_Batch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tabInfomation.TabPages.Remove(tabpSummary)
        blnDirty = False
        pclsTrxCOAMapExtendBatch.gf_IntializeForm(Me.cboEntity, Me.cboTargetGroupFile, Me.cboEntityType)
        Me.dgvDetails.Visible = True
        pclsTrxCOAMapExtendBatch.gf_dgvInitialize(Me.dgvDetails)
        Me.ChkAll.Checked = True
        Me.DisableControl()

        Me.lblPeriod.Visible = False
        Me.cboPeriod.Visible = False

        blnCopy = False
        blnDirty = True
        ' Reset last, so any change handlers raised by the setup above do not leave the form
        ' marked as edited.
        Me.mblnDirty = clsData.Modified.False

        ' Users who fail this check see the form close straight after it loads.
        If Not gf_ValidateJustAdminAllowViewForm(clsData.UserGroupId) Then
            Me.Close()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_Process_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' Returns before the form is disabled or the progress thread is started, so a refused run
        ' leaves the screen untouched.
        If pclsTrxExtendBatchCommon.gf_ValidateBatchProcessUserSecurities() = False Then
            Return
        End If
        ' Disabled so selections cannot change mid-run; every exit path re-enables it in Finally.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        Dim T As Threading.Thread = Nothing
        ' The progress display runs on its own thread because the import loop keeps the UI thread
        ' busy; IsBackground stops it from keeping the process alive.
        T = New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)

        Me.Cursor = Cursors.WaitCursor

        T.Priority = Threading.ThreadPriority.Highest
        T.IsBackground = True
        T.Start()

        Try
            ' Puts the selection on the Select cell of the first visible row, for example row 2
            ' when rows 0 and 1 are hidden, then wipes the error text, status, colour and progress
            ' left by an earlier run.
            With dgvDetails
                If .Rows.Count > 0 Then
                    If .Rows(0).Visible = True Then
                        .Rows(0).Cells("Select").Selected = True
                    Else
                        For i As Integer = 0 To .RowCount - 1
                            If .Rows(i).Visible = True Then
                                .Rows(i).Cells("Select").Selected = True
                                Exit For
                            End If
                        Next
                    End If
                    For i As Integer = 0 To .RowCount - 1
                        .Rows(i).Cells(1).ErrorText = ""
                        .Rows(i).Cells("Entity").ErrorText = ""
                        .Rows(i).Cells("Status").Value = ""
                        .Rows(i).Cells("Progress").Value = 0
                        .Rows(i).Cells("Status").Style.BackColor = Color.White
                    Next
                End If
            End With

            ' Calling the handler directly applies the unchecked state now, hiding rows that are
            ' not ticked; if no row is ticked, every row stays visible.
            ChkAll.Checked = False
            chkAll_CheckedChanged(Nothing, Nothing)

            ' The scroll position is saved here and restored after the loop and again in Finally.
            dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()
            With pclsTrxCOAMapExtendBatch
                ' Rows are imported only when validation passes; otherwise the errors it raised
                ' stay on objError and no row is touched.
                If .gf_Validate(objError, Me.dgvDetails, _
                                    Me.cboEntity, Me.txtImportLocation, _
                                    Me.cboTargetGroupFile, _
                                    Me.cboYear, Me.cboPeriod, Me.cboEntityType, _
                                    Me.sTargetGroupCode) = True Then

                    System.Windows.Forms.Application.DoEvents()

                    ' Rows go one at a time in grid order; each ticked row is scrolled into view,
                    ' and DoEvents lets the grid repaint its status and progress between rows.
                    For i As Integer = 0 To dgvDetails.Rows.Count - 1
                        If CBool(dgvDetails.Rows(i).Cells("Select").Value) Then
                            dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)
                            System.Windows.Forms.Application.DoEvents()
                            Me.BringToFront()
                            System.Windows.Forms.Application.DoEvents()
                            Me.Refresh()
                            System.Windows.Forms.Application.DoEvents()

                            ' The import gets the row index plus the folder, the reimport flag and
                            ' the target codes resolved by the cascade.
                            .gf_ImportExtendCOAMap(Me.dgvDetails, i, Me.cboEntity, _
                                                    Me.txtImportLocation.Text, _
                                                    Me.chkAllowReimport, _
                                                    Me.sTargetGroupCode, Me.sTargetFiscalYear, Me.sTargetPeriodCode, Me.sTargetFiscalPeriod, Me.Name)
                        End If
                    Next
                    ' Pauses one second after the last row before the view is restored.
                    System.Threading.Thread.Sleep(1000)

                End If

            End With
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()


        Catch ex2 As System.Threading.ThreadAbortException
            ' ResetAbort stops the abort from being raised again at the end of this Catch, so the
            ' form is restored instead of the thread ending; other exceptions are not caught here,
            ' but Finally still runs.
            System.Threading.Thread.ResetAbort()
            System.Threading.Thread.Sleep(1000)
            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Finally

            ' Runs on every exit: restores scroll, cursor and the enabled form, and stops the
            ' splash loading circle.
            dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
            Me.Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()

            GlobalModule.SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        End Try

    End Sub

    ''' <summary>
    ''' Hides key columns in the entity lookup and gives the description column a readable header
    ''' and width.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboTargetGroupFile_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTargetGroupFile.DataCompleteBinding
        With Me.cboTargetGroupFile.frmLookUpDGV.dgvLookUp
            .Columns("GroupCode").Visible = False
            .Columns("Code").HeaderText = "Group File ID"
            .Columns("GroupName").HeaderText = "Group File Name"
        End With
    End Sub

    ''' <summary>
    ''' A new group file voids every choice below it, so the year, period and entity type fields and
    ''' controls are cleared and the grid is emptied before anything new is loaded.
    ''' </summary>
    Private Sub cboTargetGroupFile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTargetGroupFile.TextChanged
        objError.Clear()
        Me.mblnDirty = clsData.Modified.True

        Me.sTargetGroupCode = ""

        Me.sTargetTransactionYearType = ""
        Me.cboYear.Text = ""
        Me.sTargetYearCode = ""
        Me.sTargetFiscalYear = ""

        Me.lblPeriod.Text = "Period"
        Me.lblPeriod.Visible = False
        Me.cboPeriod.Text = ""
        Me.cboPeriod.Visible = False
        Me.sTargetPeriodCode = ""
        Me.sTargetFiscalPeriod = ""
        Me.sTargetQuarterCode = ""

        Me.cboEntityType.Text = ""

        Me.DisableControl()

        pclsTrxCOAMapExtendBatch.gf_dgvInitialize(Me.dgvDetails)

        If Me.cboTargetGroupFile.Text.Trim <> "" Then

            ' Fills sTargetGroupCode, the year type and the year lookup; when the group file is
            ' blank, year stays disabled.
            pclsTrxCOAMapExtendBatch.gf_IntializeForm(Me.cboTargetGroupFile, Me.sTargetGroupCode, Me.sTargetTransactionYearType, Me.cboYear)
            Me.cboYear.Enabled = True

        End If

    End Sub

    Private Sub cboYear_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboYear.DataCompleteBinding
        With Me.cboYear.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Year_Code").Visible = False
            .Columns("FiscalYear").HeaderText = "Fiscal Year"
            .Columns("FiscalYear").Width = 105
            .Columns("StartDate").Visible = False
        End With
    End Sub

    ''' <summary>
    ''' With year type "Year" the record is read at once and the period stays hidden. Otherwise
    ''' gf_CheckIsFirstYear decides: when it returns True the period is filled automatically and
    ''' kept hidden; when it returns False a period lookup is built and entity type waits for
    ''' cboPeriod_TextChanged.
    ''' </summary>
    Private Sub cboYear_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboYear.TextChanged
        objError.Clear()
        Me.mblnDirty = clsData.Modified.True

        If Me.cboYear.Text.Trim <> "" Then
            ' The year lookup's Text is read with the column name Fin_Year_Code to get the
            ' selected year code.
            Me.sTargetYearCode = Me.cboYear.Text("Fin_Year_Code")

            If Me.sTargetTransactionYearType <> "Year" Then
                If pclsTrxCOAMapExtendBatch.gf_CheckIsFirstYear(Me.sTargetGroupCode, Me.sTargetYearCode, Me.sTargetTransactionYearType) Then
                    pclsTrxCOAMapExtendBatch.gf_RetrieveRecord(Me.sTargetYearCode, Me.sTargetFiscalYear, Me.sTargetPeriodCode, Me.sTargetFiscalPeriod, Me.sTargetQuarterCode, Me.cboPeriod)
                    ' This ReturnValue sends cboPeriod_DataCompleteBinding to its fiscal-period
                    ' column layout.
                    Me.cboPeriod.ReturnValue = "FiscalPeriod"
                    Me.cboPeriod.ReturnID(Me.sTargetPeriodCode, "Fin_Period_Code")

                    Me.cboEntityType.Enabled = True
                    Me.lblPeriod.Visible = False
                    Me.cboPeriod.Visible = False

                Else
                    ' Entity type is not enabled on this path, so it stays disabled until a period
                    ' is picked.
                    pclsTrxCOAMapExtendBatch.gf_IntializeForm(Me.sTargetTransactionYearType, Me.sTargetGroupCode, Me.sTargetYearCode, Me.cboPeriod, Me.lblPeriod)
                End If
            Else
                pclsTrxCOAMapExtendBatch.gf_RetrieveRecord(Me.sTargetYearCode, Me.sTargetFiscalYear, Me.sTargetPeriodCode, Me.sTargetFiscalPeriod, Me.sTargetQuarterCode, Me.cboPeriod)
                Me.cboPeriod.ReturnID(Me.sTargetPeriodCode, "Fin_Period_Code")

                Me.cboEntityType.Enabled = True
                Me.lblPeriod.Visible = False
                Me.cboPeriod.Visible = False

            End If

        Else
            ' A cleared year clears the period and entity type as well and empties the grid.
            Me.sTargetYearCode = ""
            Me.sTargetFiscalYear = ""

            Me.lblPeriod.Text = "Period"
            Me.lblPeriod.Visible = False
            Me.cboPeriod.Text = ""
            Me.cboPeriod.Visible = False
            Me.cboPeriod.Enabled = False
            Me.sTargetPeriodCode = ""
            Me.sTargetFiscalPeriod = ""
            Me.sTargetQuarterCode = ""

            Me.cboEntityType.Text = ""
            Me.cboEntityType.Enabled = False
            pclsTrxCOAMapExtendBatch.gf_dgvInitialize(Me.dgvDetails)

        End If

    End Sub

    ''' <summary>
    ''' The column layout depends on ReturnValue: "Year" shows the financial year, "Fin_Quater_Code"
    ''' shows the quarter, and anything else shows the fiscal period.
    ''' </summary>
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With Me.cboPeriod.frmLookUpDGV.dgvLookUp
            If Me.cboPeriod.ReturnValue = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf Me.cboPeriod.ReturnValue = "Fin_Quater_Code" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
                .Columns("StartDate").Visible = False
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
                .Columns("StartDate").Visible = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Entity type is cleared first, because the grid rows it loaded belong to the previous period.
    ''' </summary>
    Private Sub cboPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        objError.Clear()
        Me.mblnDirty = clsData.Modified.True

        Me.cboEntityType.Text = ""

        If Me.cboPeriod.Text.Trim <> "" Then
            Me.sTargetPeriodCode = Me.cboPeriod.Text("Fin_Period_Code")

            ' Fills the fiscal period and quarter code fields from the chosen period code.
            pclsTrxCOAMapExtendBatch.gf_RetrieveRecord(Me.sTargetPeriodCode, Me.sTargetFiscalPeriod, Me.sTargetQuarterCode)
            Me.cboEntityType.Enabled = True

        Else
            Me.cboEntityType.Enabled = False
            pclsTrxCOAMapExtendBatch.gf_dgvInitialize(Me.dgvDetails)

        End If

    End Sub

    Private Sub cboEntityType_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntityType.DataCompleteBinding
        With Me.cboEntityType.frmLookUpDGV.dgvLookUp
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
        End With
    End Sub

    ''' <summary>
    ''' A non-blank entity type loads the rows for the current group, period and entity, and shows
    ''' all of them; a blank one empties the grid.
    ''' </summary>
    Private Sub cboEntityType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntityType.TextChanged
        objError.Clear()
        Me.mblnDirty = clsData.Modified.True
        If Me.cboEntityType.Text.Trim <> "" Then
            pclsTrxCOAMapExtendBatch.gf_dgvInitialize(Me.sTargetGroupCode, Me.sTargetPeriodCode, Me.cboEntityType, Me.dgvDetails, Me.cboEntity)
            Me.ChkAll.Checked = True
        Else
            pclsTrxCOAMapExtendBatch.gf_dgvInitialize(Me.dgvDetails)
        End If

    End Sub

    ''' <summary>
    ''' Only edits outside Progress and Status mark the form as edited, since those two columns are
    ''' written by the import itself; errors raised here are ignored.
    ''' </summary>
    Private Sub dgvDetailss_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellValueChanged
        Try

            With dgvDetails
                If .SelectedCells.Count > 0 Then
                    If e.ColumnIndex <> .Columns("Progress").Index And _
                       e.ColumnIndex <> .Columns("Status").Index Then
                        Me.mblnDirty = clsData.Modified.True
                    End If
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        FolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop
        ' The dialog starts in the typed folder only when that text names an existing directory.
        If IsDBStrNull(Me.txtImportLocation.Text) <> "" Then
            If System.IO.Directory.Exists(Me.txtImportLocation.Text) = True Then
                FolderBrowserDialog.SelectedPath = Me.txtImportLocation.Text
            End If
        End If
        ' Cancel does not clear SelectedPath, so the text is rewritten only when the user confirms.
        If FolderBrowserDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso FolderBrowserDialog.SelectedPath > "" Then
            Me.txtImportLocation.Text = FolderBrowserDialog.SelectedPath
        End If

    End Sub

    Private Sub txtImportLocation_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtImportLocation.TextChanged
        If Me.txtImportLocation.Text <> "" Then
            Me.mblnDirty = clsData.Modified.True
        End If

    End Sub

    ''' <summary>
    ''' Ticks or unticks Select on every row and copies the state to ChkAll. Unticking all leaves no
    ''' ticked row, so ChkAll's handler hides nothing.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        Try
            Dim i As Integer
            For i = 0 To Me.dgvDetails.Rows.Count - 1
                Me.dgvDetails.Rows(i).Cells("Select").Value = Me.chkShowAll.Checked
            Next
            If Me.chkShowAll.Checked = True Then
                ChkAll.Checked = True
            Else
                ChkAll.Checked = False
            End If

            Me.mblnDirty = clsData.Modified.True

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Checked shows every row. Unchecked hides the unticked rows, but only when at least one row
    ''' is ticked, so the grid never goes blank. With rows 0 and 3 ticked out of 5, rows 1, 2 and 4
    ''' are hidden.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        Try
            If Me.dgvDetails.Rows.Count <= 0 Then
                Exit Sub
            End If
            Dim i As Integer
            Dim blnIncludeRTS As Boolean

            If Me.ChkAll.Checked = True Then
                For i = 0 To Me.dgvDetails.Rows.Count - 1
                    Me.dgvDetails.Rows(i).Visible = True
                Next

            Else
                ' Cleared first because a DataGridView refuses to hide the row that holds the
                ' current cell.
                Me.dgvDetails.CurrentCell = Nothing
                For i = 0 To Me.dgvDetails.RowCount - 1
                    If Me.dgvDetails.Rows(i).Cells("Select").Value = True Then
                        blnIncludeRTS = True
                        Exit For
                    End If
                Next
                If blnIncludeRTS = True Then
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
    ''' Entity and group file stay enabled as the starting points of the cascade.
    ''' </summary>
    Private Sub DisableControl()
        Me.cboYear.Enabled = False
        Me.cboPeriod.Enabled = False
        Me.cboEntityType.Enabled = False
    End Sub

    ''' <summary>
    ''' Puts every input and target field back to its initial empty state, leaving the cascade
    ''' controls disabled and the grid empty.
    ''' </summary>
    Private Sub clearForm()

        Me.cboEntity.Text = ""
        Me.cboEntity.Focus()

        Me.txtImportLocation.Text = ""
        Me.chkShowAll.Checked = False
        Me.ChkAll.Checked = True
        blnCopy = False

        Me.cboTargetGroupFile.Text = ""
        Me.sTargetGroupCode = ""

        Me.sTargetTransactionYearType = ""
        Me.cboYear.Text = ""
        Me.sTargetYearCode = ""
        Me.sTargetFiscalYear = ""

        Me.lblPeriod.Text = "Period"
        Me.lblPeriod.Visible = False
        Me.cboPeriod.Text = ""
        Me.cboPeriod.Visible = False
        Me.sTargetPeriodCode = ""
        Me.sTargetFiscalPeriod = ""
        Me.sTargetQuarterCode = ""

        Me.cboEntityType.Text = ""

        Me.DisableControl()

        pclsTrxCOAMapExtendBatch.gf_dgvInitialize(Me.dgvDetails)

    End Sub

    ''' <summary>
    ''' Shared by entity and import location; any change clears the error marks and marks the form
    ''' as edited.
    ''' </summary>
    Private Sub control_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged, txtImportLocation.TextChanged
        objError.Clear()
        Me.mblnDirty = clsData.Modified.True

    End Sub


End Class
