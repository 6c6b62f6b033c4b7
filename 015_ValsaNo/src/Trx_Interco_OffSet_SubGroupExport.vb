' Lets the user export intercompany offset data for a sub-group, choosing a period, an export
' option, an optional exclusion set, a target folder and an optional file name. Load fills the
' lookups through the two helper objects, restores a saved default folder, and closes the form if
' the user's group lacks access. The Process button checks batch security, the inputs and the
' folder, starts a progress thread, calls gf_ExportTemplate, and always unlocks the form at the
' end. The folder path is shared among txtDefaultLoc, sConsoleDefaultDir and the folder dialog.
#Region "Import Namespace"
Imports FMergeBusiness

Imports System
Imports System.Threading

Imports System.IO
Imports Microsoft.VisualBasic

Imports System.Collections.Generic
Imports Microsoft.Office.Interop
Imports System.Windows.Forms


#End Region
Public Class Trx_Interco_OffSet_SubGroupExport
    Inherits bsForm
#Region "Declaration"
    ''' <summary>
    ''' Fills the period and export option lookups and performs the batch-process security check
    ''' before export.
    ''' </summary>
    Dim pclsAutomationIntercoOffset As clsAutomationIntercoOffset = New clsAutomationIntercoOffset
    ''' <summary>
    ''' Fills the exclusion lookup, validates input and runs the export itself.
    ''' </summary>
    Dim pclsTrxIntercoOffSetSubGroupExport As clsTrxIntercoOffSetSubGroupExport = New clsTrxIntercoOffSetSubGroupExport


    ''' <summary>
    ''' Passed to each gf_Validate call so that validation can flag the offending controls.
    ''' </summary>
    Dim objError As New ErrorProvider

    ''' <summary>
    ''' Held as a field so that SelectedPath carries over from one Browse click to the next.
    ''' </summary>
    Dim form As New FolderBrowserDialog
    ''' <summary>
    ''' The saved default folder. It is filled on Load and replaced by btnSetDefaultDir_Click, and
    ''' Browse falls back to it.
    ''' </summary>
    Dim sConsoleDefaultDir As String = ""

    ''' <summary>
    ''' Reset to Unchange at the end of Load and set to Changed by edits to the location text or the
    ''' default-name checkbox.
    ''' </summary>
    Dim mblnDirty = clsData.Modified.Unchange

    Private currentAssemblyFullName As String = ""

#End Region

    Private Sub Trx_Interco_OffSet_SubGroupExport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tabInfomation.TabPages.Remove(tabpSummary)

        pclsAutomationIntercoOffset.gf_IntializeForm(cboPeriod, lblPeriod, True, cboExportOption, Nothing)
        pclsTrxIntercoOffSetSubGroupExport.gf_IntializeForm(cboExclusion)

        ' If this changes the checkbox state, chkDefaultName_CheckedChanged disables and clears
        ' txtFileName, so the export starts out using the default file name.
        chkDefaultName.Checked = True

        'Read Name and DefaultDir
        currentAssemblyFullName = Reflection.Assembly.GetExecutingAssembly().GetName().Name

        ' The folder is looked up by form name and assembly name, the same pair
        ' btnSetDefaultDir_Click uses when saving.
        clsData.gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtDefaultLoc.Text = sConsoleDefaultDir

        lblLocation.Text = "Export location"

        ' The text and checkbox changes made above fire handlers that mark the form Changed, so
        ' the flag is reset only after them.
        mblnDirty = clsData.Modified.Unchange

        ' The access check runs last, so a denied user sees the form closed after it has already
        ' been initialised.
        If Not clsData.gf_ValidateAllowViewForm("ImpExpInterco", clsData.UserGroupId, False) Then
            Me.Close()
        End If
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        Dim dgv = cboPeriod.frmLookUpDGV.dgvLookUp

        ' Which columns exist depends on the period granularity. Year hides the period and year
        ' codes, Quarter relabels the quarter code, and any other value relabels FiscalPeriod and
        ' hides RowNo.
        If pclsAutomationIntercoOffset.pgTransactionYearType = "Year" Then
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("Fin_Year_Code").Visible = False

            dgv.Columns("FiscalYear").HeaderText = "Financial Year"
            dgv.Columns("FiscalYear").Width = 105
        ElseIf pclsAutomationIntercoOffset.pgTransactionYearType = "Quarter" Then
            dgv.Columns("Fin_Period_Code").Visible = False

            dgv.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
        Else
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("RowNo").Visible = False

            dgv.Columns("FiscalPeriod").HeaderText = "Financial Period"
            dgv.Columns("FiscalPeriod").Width = 105
        End If

        dgv = Nothing
    End Sub

    Private Sub cboExclusion_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboExclusion.DataCompleteBinding
        Dim dgv = cboExclusion.frmLookUpDGV.dgvLookUp

        dgv.Columns("Fin_Interco_OffSetExclude_Code").Visible = False

        dgv = Nothing
    End Sub

    Private Sub cboOption_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboExportOption.DataCompleteBinding
        ' Reads the grid from the sender rather than from the cboExportOption field.
        Dim cbo As DrateTix.FMerge_LookUpDGV = sender
        Dim dgv = cbo.dgvLookUp

        dgv.Columns("ParameterID").Visible = False
        dgv.Columns("RowNo").Visible = False

        dgv = Nothing
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Disables the form, runs the nested checks, and exports only when batch security, gf_Validate
    ''' and the folder check all succeed.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        'Lock Control
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()

        'Start BackgroundProcessBar Thread
        Dim oThread As Thread = Nothing
        ' The thread is created up front but started only after all three checks pass.
        oThread = New Thread(AddressOf BackgroundProcessBar)

        Cursor = Cursors.WaitCursor

        Try
            With pclsTrxIntercoOffSetSubGroupExport
                If pclsAutomationIntercoOffset.gf_ValidateBatchProcessUserSecurities() Then
                    If .gf_Validate(objError, cboPeriod, txtDefaultLoc, chkDefaultName, txtFileName, cboExclusion, cboExportOption) Then
                        If CBool(clsExtended.CheckFolderExists(txtDefaultLoc.Text)) Then
                            oThread.Priority = ThreadPriority.Highest
                            ' As a background thread it cannot keep the process alive after the
                            ' form closes.
                            oThread.IsBackground = True
                            oThread.Start()

                            ' The export runs on the UI thread while the progress thread runs. The
                            ' success message appears only when gf_ExportTemplate returns True.
                            If .gf_ExportTemplate(cboPeriod, txtDefaultLoc, txtFileName, chkDefaultName, cboExportOption, cboExclusion, Me.Name) Then
                                gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                            End If

                            ' The loading circle is stopped whether the export returned True or
                            ' False.
                            GlobalModule.SplashFrom.LoadingCircle1.Active = False
                        End If
                    End If



                End If
            End With

            Application.DoEvents()
            Me.BringToFront()
            Me.Activate()

            'Refresh
            Thread.Sleep(1000) 'Need one second to allow for frmActiveStatus shutdown.


            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' If an abort was requested on this thread, ResetAbort stops the runtime from
            ' re-raising it at the end of this Catch.
            If (Thread.CurrentThread.ThreadState And Threading.ThreadState.AbortRequested) <> 0 Then
                Thread.ResetAbort()
            End If
            ' Guarded because the failure may occur before any splash form exists.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)

            'Used to Unlock and refresh the form.
            Thread.Sleep(1000) 'Need one second to allow for frmActiveStatus shutdown.
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Finally
            ' Finally re-enables the form on every path, so a failed validation or export never
            ' leaves it locked.
            Cursor = Cursors.Default
            Application.DoEvents()
            'Unlock Control
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        clsExtended.CheckFolderExists(sConsoleDefaultDir)
        form.RootFolder = System.Environment.SpecialFolder.Desktop

        ' Picks the starting folder. A path chosen in an earlier browse is kept; otherwise an
        ' existing txtDefaultLoc folder is used, and failing that the saved default.
        If form.SelectedPath = "" Then
            If clsExtended.IsDBStrNull(txtDefaultLoc.Text) <> "" Then

                If IO.Directory.Exists(txtDefaultLoc.Text) Then
                    form.SelectedPath = txtDefaultLoc.Text
                Else
                    form.SelectedPath = sConsoleDefaultDir
                End If

            Else
                form.SelectedPath = sConsoleDefaultDir
            End If

        Else
            form.SelectedPath = form.SelectedPath
        End If

        ' Cancelling leaves txtDefaultLoc unchanged.
        If form.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtDefaultLoc.Text = form.SelectedPath
        Else
            Exit Sub
        End If
    End Sub

    Private Sub txtDefaultLoc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = clsData.Modified.Changed
    End Sub

    Private Sub chkDefaultName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        If chkDefaultName.Checked = True Then
            txtFileName.Enabled = False
            txtFileName.BackColor = Color.WhiteSmoke
            txtFileName.Text = ""
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = Color.White

        End If

        mblnDirty = clsData.Modified.Changed
    End Sub

    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            ' Rejects typed characters that the Asc codes identify as double quote, colon,
            ' question mark, pipe, backslash, slash, angle brackets, period, apostrophe and
            ' asterisk, so the name cannot contain path separators or an extension.
            If Asc(e.KeyChar) = 34 Or Asc(e.KeyChar) = 58 Or Asc(e.KeyChar) = 63 Or Asc(e.KeyChar) = 124 Or Asc(e.KeyChar) = 92 Or Asc(e.KeyChar) = 47 Or Asc(e.KeyChar) = 62 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or Asc(e.KeyChar) = 60 Or Asc(e.KeyChar) = 42 Then e.Handled = True

        Catch ex As Exception

        End Try
    End Sub
    Private Sub chkExclusion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExclusion.CheckedChanged
        If chkExclusion.Checked Then
            lblExclusion.Visible = True
            cboExclusion.Visible = True
        Else
            ' Unchecking hides the exclusion lookup and clears its text, so validation and export
            ' see an empty exclusion.
            chkExclusionDetail()
        End If
    End Sub

    Private Sub chkExclusionDetail()
        lblExclusion.Visible = False
        cboExclusion.Text = ""
        cboExclusion.Visible = False
    End Sub

    Private Sub btnSetDefaultDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        With pclsTrxIntercoOffSetSubGroupExport
            ' This overload checks only the location, so a default folder can be saved without a
            ' period or option being chosen.
            If .gf_Validate(objError, txtDefaultLoc) Then
                Dim strTextChk As String = txtDefaultLoc.Text
                ' The value after the call is written back to the text box and kept in
                ' sConsoleDefaultDir, so later browses fall back to the newly saved folder.
                clsData.gf_SetDefaultDir(strTextChk, Me.Name, currentAssemblyFullName)
                txtDefaultLoc.Text = strTextChk

                sConsoleDefaultDir = txtDefaultLoc.Text
            End If
        End With
    End Sub

End Class
