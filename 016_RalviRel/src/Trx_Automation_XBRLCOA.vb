' Lets the user import or export the XBRL chart-of-accounts linkage for an XBRL set picked in
' cboXBRLSet. The radio buttons set blnImport and reset the location, file-name and progress
' controls. Browse fills txtDefaultLoc with an export folder or an Excel import file. Process
' checks batch security and the inputs, starts the shared progress animation on a background
' thread, and then calls the import or export method on clsAutomationXBRLCOA. mblnDirty records
' user edits and is reset at the end of load.
Imports DralaNorBusiness
Imports DralaNorBusiness.clsAutomationXBRLCOA
Public Class Trx_Automation_XBRLCOA

#Region "Constructor"

#End Region

#Region "Modules IntializeForm"
    ''' <summary>
    ''' pclsAutomationXBRLCOA runs the import or export itself. pclsAutomationXBRLCat fills the set
    ''' lookup, checks security and validates the form before either one runs.
    ''' </summary>
    Private pclsAutomationXBRLCOA As New clsAutomationXBRLCOA
    Private pclsAutomationXBRLCat As New clsAutomationXBRLCat
    Private objError As New ErrorProvider
    ''' <summary>
    ''' Set only by the radio-button handler: True for import, False for export. It decides which
    ''' branch Process takes.
    ''' </summary>
    Private blnImport As Boolean

#End Region

#Region "Trx_Automation_XBRLCOA Load"
    ''' <summary>
    ''' One dialog instance is kept for the life of the form, so its SelectedPath stays set between
    ''' browses.
    ''' </summary>
    Private form As New FolderBrowserDialog

    ''' <summary>
    ''' Holds a clsData.Modified value rather than a Boolean. The handlers set it to Yes, and load
    ''' sets it back to No.
    ''' </summary>
    Private mblnDirty As Object = clsData.Modified.No
    ''' <summary>
    ''' Load all the data intial into the form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Trx_Automation_XBRLCOA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The summary tab is taken out before the form is shown, so users never see it here.
        tabInfomation.TabPages.Remove(tabpSummary)
        pclsAutomationXBRLCat.gf_IntializeForm(cboXBRLSet)
        ' Selecting import here can raise the radio handler, which clears txtDefaultLoc and so
        ' marks the form as modified.
        rbtnImport.Checked = True

        ' This reset must come after the lines above, which may already have set mblnDirty to Yes
        ' through the change handlers.
        mblnDirty = clsData.Modified.No
        ' If the user group may not view the form, it closes straight after loading.
        If clsData.gf_ValidateAllowViewForm("ImpExpXBRLTool", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub
#End Region

#Region "tlbBsForm"
    ''' <summary>
    ''' Handles the Close click event of the tlbBsForm control.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Handles the Process click event of the tlbBsForm control.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        ' The form is disabled for the whole run so the user cannot start a second process or
        ' change inputs while it works.
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor


        Try
            With pclsAutomationXBRLCat
                ' Nothing runs unless both the batch security check and the input validation pass.
                ' Errors from validation are shown through objError.
                If .gf_ValidateBatchProcessUserSecurities() = True Then
                    If .gf_Validate(objError, cboXBRLSet, txtDefaultLoc, blnImport, chkDefaultName, txtFileName) = True Then

                        Dim thrProcess As System.Threading.Thread
                        thrProcess = Nothing
                        ' GlobalModule.BackgroundProcessBar runs on a highest-priority background
                        ' thread. Because it is a background thread, it does not keep the
                        ' application alive if the form closes.
                        thrProcess = New System.Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
                        thrProcess.Priority = Threading.ThreadPriority.Highest
                        thrProcess.IsBackground = True
                        thrProcess.Start()


                        If blnImport = True Then
                            ' On import, txtDefaultLoc holds the chosen Excel file.
                            ' chkAllowReimport and ProgressBar go to the import. The bar is reset
                            ' to zero whether it succeeds or fails.
                            If pclsAutomationXBRLCOA.gf_ImportXBRLLinkageCOA(txtDefaultLoc, cboXBRLSet, objError, ProgressBar, chkAllowReimport, Me.Name) = True Then
                                gclsError.gf_ErrorHandler("ImportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)
                                ProgressBar.Value = 0
                            Else
                                ProgressBar.Value = 0
                            End If
                        Else
                            ' On export, nothing is written and no message is shown here when the
                            ' target folder does not exist.
                            If clsExtended.CheckFolderExists(txtDefaultLoc.Text) Then
                                If pclsAutomationXBRLCOA.gf_ExportTemplate(txtDefaultLoc, cboXBRLSet, txtFileName, chkDefaultName, Me.Name) = True Then
                                    gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)

                                End If
                            End If

                        End If
                        ' The loading circle is turned off only on this path. The catch block
                        ' turns it off when an exception occurs.
                        GlobalModule.SplashFrom.LoadingCircle1.Active = False
                    End If
                End If
            End With


            Application.DoEvents()
            Me.BringToFront()
            Me.Activate()

            ' Waits one second before enabling the form again.
            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()

        Catch ex As Exception
            ' If a thread abort was requested, ResetAbort cancels it. Otherwise the abort would be
            ' raised again at the end of this catch block.
            If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                System.Threading.Thread.ResetAbort()
            End If
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
            System.Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            ' Returning here still runs the Finally block, which restores the cursor and enables
            ' the form.
            Return
        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try
    End Sub
#End Region

#Region "cboXBRLSet_DataCompleteBinding"
    ''' <summary>
    ''' Set the heading name and width for cboXBRLSet
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboXBRLSet_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboXBRLSet.DataCompleteBinding

        With cboXBRLSet.frmLookUpDGV.dgvLookUp
            ' The key and row-number columns are hidden, so the lookup shows only the code and the
            ' description.
            .Columns("Fin_XBRL_Set_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Code").HeaderText = "XBRL Set Code"
            .Columns("Code").Width = 140
            .Columns("Description").HeaderText = "XBRL Set"
            .Columns("Description").Width = 150
        End With

    End Sub
#End Region

#Region "btnBrowse"
    ''' <summary>
    ''' Implements the click event for user to browse a location to save or import xbrl account matching
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If rbtnExport.Checked = True Then

            ' A confirmed, non-empty SelectedPath is used with "\Export" appended, so C:\Data
            ' becomes C:\Data\Export.
            If form.ShowDialog(Me) = DialogResult.OK AndAlso form.SelectedPath > "" Then
                txtDefaultLoc.Text = form.SelectedPath & "\Export"
            End If

        Else
            'With to select file for import
            With OpenFileDialog
                ' The import file dialog opens in the Export folder under the application
                ' directory. FilterIndex 1 selects the .xls filter first.
                .InitialDirectory = Application.StartupPath & "\Export"
                .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
                .DefaultExt = "xls"
                .FilterIndex = 1
                ' RestoreDirectory puts the process's current directory back after the dialog
                ' closes.
                .RestoreDirectory = True
            End With
            If (OpenFileDialog.ShowDialog() = DialogResult.OK) Then

                txtDefaultLoc.Text = OpenFileDialog.FileName

            End If

        End If

    End Sub
#End Region

#Region "txtDefaultLoc_TextChanged"
    ''' <summary>
    ''' to set variable mblnDirty to be Yes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtDefaultLoc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        ' Any change to the location, including the ones the code makes, marks the form as
        ' modified.
        mblnDirty = clsData.Modified.Yes
    End Sub
#End Region

#Region "rbtnExport_CheckedChanged"
    ''' <summary>
    ''' Control the process
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rbtnExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnExport.CheckedChanged, rbtnImport.CheckedChanged
        ' This handler is wired to both radio buttons, so it can run twice for one switch. Each
        ' run clears the fields and then rebuilds them from rbtnExport.Checked.
        txtDefaultLoc.Text = ""
        txtFileName.Text = ""
        ' Setting the box to False first means that, in export, setting it back to True always
        ' raises chkDefaultName_CheckedChanged. That disables and clears txtFileName even if the
        ' box was already ticked.
        chkDefaultName.Checked = False
        If rbtnExport.Checked = True Then
            pnlCheckBox.Visible = False
            blnImport = False
            chkDefaultName.Checked = True
            ' Export starts with the Export folder under the application directory. Import starts
            ' with an empty location.
            txtDefaultLoc.Text = Application.StartupPath & "\Export"
            lblLocation.Text = "Export location"
            ProgressBar.Visible = False
        Else
            pnlCheckBox.Visible = True
            blnImport = True
            lblLocation.Text = "Import location"
            ProgressBar.Visible = True
        End If

    End Sub
#End Region

#Region "chkDefaultName_CheckedChanged"
    ''' <summary>
    ''' Fixed all the file name default
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkDefaultName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultName.CheckedChanged
        ' When the default name is used, the custom name is cleared and locked. Unticking the box
        ' unlocks it but leaves the text empty.
        If chkDefaultName.Checked = True Then
            txtFileName.Enabled = False
            txtFileName.BackColor = System.Drawing.Color.WhiteSmoke
            txtFileName.Text = ""
        Else
            txtFileName.Enabled = True
            txtFileName.BackColor = System.Drawing.Color.White

        End If
        mblnDirty = clsData.Modified.Yes
    End Sub
#End Region


#Region "Modules txtFileName"
    ''' <summary>
    ''' Handles the KeyPress event of the txtFileName control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.Windows.Forms.KeyPressEventArgs"/> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub txtFileName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Try
            ' These are the ASCII codes for " : ? | \ / > . ' < *. Setting e.Handled drops the
            ' key, so these characters cannot be typed into the file name.
            If ((Asc(e.KeyChar) = 34 _
                       Or Asc(e.KeyChar) = 58 _
                       Or Asc(e.KeyChar) = 63 _
                       Or Asc(e.KeyChar) = 124 _
                       Or Asc(e.KeyChar) = 92 _
                       Or Asc(e.KeyChar) = 47 _
                       Or Asc(e.KeyChar) = 62 _
                       Or Asc(e.KeyChar) = 46 _
                       Or Asc(e.KeyChar) = 39 _
                       Or Asc(e.KeyChar) = 60 _
                       Or Asc(e.KeyChar) = 42)) Then

                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
