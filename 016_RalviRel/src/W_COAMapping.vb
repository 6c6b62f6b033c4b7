' Runs a wizard that takes a chart-of-accounts Excel workbook through file selection,
' mapping-formula editing and mapping processing, then exports and uploads the result. Each wizard
' page event writes the name of its transition into sFromStatus, and later handlers compare that
' name with the saved import path and "use existing" flag to decide whether the workbook must be
' imported again. The grid work is done by the business objects held in fields: clsWMapping for
' dgvMapping, clsMappingFormula for dgvMapFormula and clsTMappingExport for export. Each call gets
' the group code and the entity code read from cboEntity. The guard flags let the form set check
' boxes in code without running their CheckedChanged logic.
Imports FMergeBusiness

Public Class W_COAMapping

    ''' <summary>
    ''' Fallback description for export, used when the import path yields an empty file name.
    ''' </summary>
    Private sEntityDesc As String = "COA Mapping Tool Entity"
    ''' <summary>
    ''' Name of the last wizard transition that ran, for example "WizardFormula_CloseFromBack";
    ''' WizardFileSelection_ShowFromNext and WizardFileSelection_CloseFromNext compare it with these
    ''' literal strings.
    ''' </summary>
    Private sFromStatus As String
    ''' <summary>
    ''' Snapshot of txtImport taken when stepping back from the formula page; a later Next from file
    ''' selection imports again only if the path differs from it.
    ''' </summary>
    Private sImportLocation As String
    ''' <summary>
    ''' Snapshot of chkImportExsiting taken with sImportLocation; a change from it also forces a
    ''' fresh import.
    ''' </summary>
    Private blnCheckExisting As Boolean
    Private sGroupCode As String
    Private pclsWMapping As New clsWMapping
    Private fMDictionary As New M_Dictionary
    Private fTMappingExport As New T_MappingExport
    Private pclsMappingFormula As New clsMappingFormula
    Private pclsTMappingExport As New clsTMappingExport
    ''' <summary>
    ''' When False, chkHide_CheckedChanged does nothing; it is cleared around programmatic changes
    ''' to chkHide.
    ''' </summary>
    Private blnAllowHideFunction As Boolean = True
    ''' <summary>
    ''' When False, chkLock_CheckedChanged does nothing, so chkLock can be synced in code without
    ''' saving or toggling chkImportExsiting.
    ''' </summary>
    Private blnAllowLockFunction As Boolean = True
    ''' <summary>
    ''' Set once the export dialog has been shown and cleared after each fresh import; on finish it
    ''' stops the export prompt from appearing a second time.
    ''' </summary>
    Private blnClickOnExport As Boolean = False
    ''' <summary>
    ''' Set when a COA_Code or Description cell of dgvMapping is edited after loading; in
    ''' use-existing mode the finish step offers export only when this is True.
    ''' </summary>
    Private blnUseExistingDirty As Boolean = False

    Private Sub frmWMapping_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnValid As Boolean
        OpenFileDialog.InitialDirectory = System.Windows.Forms.Application.StartupPath
        ' FilterIndex is one-based, so index 1 preselects the .xls entry of this filter.
        OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
        OpenFileDialog.DefaultExt = "xls"
        OpenFileDialog.FilterIndex = 1
        OpenFileDialog.RestoreDirectory = True
        ' Reads the company code into sGroupCode before the entity lookup is initialised with it.
        Call clsExtended.gf_GetCompanyCode(sGroupCode)
        pclsWMapping.gf_IntializeForm(cboEntity, sGroupCode)
        With ToolBar
            ' The shared toolbar buttons are relabelled: Generate opens the dictionary dialog and
            ' SaveNClose runs the upload.
            .Controls(0).Controls("btnGenerate").Text = "Dictionary"
            .Controls(0).Controls("btnSaveNClose").Text = "Upload COA"
        End With
        ' Unchecks chkHide with its guard off, so no import runs while the form loads.
        clearForm()

        'Validate Security
        blnValid = clsData.gf_ValidateAllowViewForm("COAMapTool", clsData.UserGroupId, False)
        ' The security check runs after setup, and the form closes if viewing is not allowed.
        If Not blnValid Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Reloads dgvMapping with hiding applied whenever chkHide changes and gf_ValidateHide accepts
    ''' the entity; otherwise it refuses a check.
    ''' </summary>
    Private Sub chkHide_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHide.CheckedChanged
        Dim chkCheckDenominator As CheckBox
        Dim blnValid As Boolean

        ErrorProvider.Clear()

        If blnAllowHideFunction = True Then

            blnValid = pclsWMapping.gf_ValidateHide(sGroupCode, cboEntity.Text("Fin_Entity_Main_Code"))

            If blnValid = True Then
                ' A new, checked CheckBox goes in the argument slot where other gf_ImportCOA calls
                ' pass chkImportExsiting, so this reload behaves as if that box were ticked
                ' whatever the user chose.
                chkCheckDenominator = New CheckBox
                chkCheckDenominator.Checked = True
                pclsWMapping.gf_ImportCOA(ErrorProvider, dgvMapping, chkCheckDenominator, sGroupCode, cboEntity.Text("Fin_Entity_Main_Code"), chkHide, chkLevelThreeMapping)
            ElseIf chkHide.Checked = True Then
                Call gclsError.gf_ErrorHandler("InvalidHideMapData", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                chkHide.Checked = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Toggles lock mode. A locked form (chkImportExsiting ticked) is unlocked and Process is
    ''' enabled. An unlocked form is validated and saved, then locked with Process disabled. Errors
    ''' are shown on chkLock.
    ''' </summary>
    Private Sub chkLock_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLock.CheckedChanged
        If blnAllowLockFunction = True Then
            ' chkImportExsiting, not chkLock, holds the lock state, so clicking chkLock flips it
            ' whichever way chkLock itself now reads.
            If chkImportExsiting.Checked = True Then
                chkImportExsiting.Checked = False
                ToolBar.EnabledProcessButton = True
                pf_RefreshToolbarProcessBtn()
            Else
                Dim clsMapping As clsWMapping
                clsMapping = pclsWMapping
                If clsMapping.gf_Validate(chkImportExsiting) = False Then
                    ErrorProvider.SetError(chkLock, clsError.resourcesError.GetString("InvalidUseExistingImport1") & vbCrLf & _
                                                    clsError.resourcesError.GetString("InvalidUseExistingImport2"))
                    Exit Sub
                Else
                    If clsMapping.gf_SaveRecord(sGroupCode) = False Then
                        ErrorProvider.SetError(chkLock, clsError.resourcesError.GetString("ErrorUseExistingImport1") & vbCrLf & _
                                                    clsError.resourcesError.GetString("ErrorUseExistingImport2"))
                        Exit Sub
                    End If
                    ToolBar.EnabledProcessButton = False
                    chkImportExsiting.Checked = True
                End If
                ' Clears only the local alias; pclsWMapping still refers to the same object.
                clsMapping = Nothing
            End If

            ' Runs after either branch so the caption always describes the new state.
            pf_ChangeModeLabel()
        End If
    End Sub

    Private Sub clearForm()
        blnAllowHideFunction = False
        chkHide.Checked = False
        blnAllowHideFunction = True
    End Sub

    Private Sub pf_ChangeModeLabel()
        ' The caption follows chkImportExsiting, which chkLock_CheckedChanged and
        ' WizardFileSelection_CloseFromNext keep in step with chkLock.
        If chkImportExsiting.Checked = True Then
            chkLock.Text = "Uncheck to unlock mapping process"
        Else
            chkLock.Text = "Check to lock mapping process"
        End If
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        Dim dgvLookUp As DataGridView = cboEntity.frmLookUpDGV.dgvLookUp
        ' The code column is hidden only in the lookup grid; the selected code is still read
        ' through cboEntity.Text("Fin_Entity_Main_Code").
        dgvLookUp.Columns("Fin_Entity_Main_Code").Visible = False
        dgvLookUp.Columns("RowNo").Visible = False
        dgvLookUp.Columns("Description").HeaderText = "Entity Name"
        dgvLookUp.Columns("Description").Width = 105
        dgvLookUp = Nothing
    End Sub

#Region "Toolbar"

    ''' <summary>
    ''' Repaints the toolbar and passes focus through the Process button to chkHide after
    ''' EnabledProcessButton has been changed.
    ''' </summary>
    Private Sub pf_RefreshToolbarProcessBtn()
        With ToolBar
            .Refresh()
            .Controls(0).Controls("btnProcess").Focus()
            chkHide.Focus()
            .Controls(0).Controls("btnProcess").Refresh()
        End With
    End Sub

    Private Sub ToolBar_ToolBarbtnExport_Click() Handles ToolBar.ToolBarbtnExport_Click
        Dim fileName As String
        Dim strlist() As String
        Dim strUpload() As String


        ' Takes the base file name from the import path. For example, "C:\Data\Group.Final.xls"
        ' splits on "\" to "Group.Final.xls", then on "." to "Group". An empty path gives "", so
        ' sEntityDesc is used as the description.
        strlist = Split(Trim(txtImport.Text), "\")
        strUpload = Split(Trim(strlist(strlist.Length - 1)), ".")
        fileName = CType(strUpload(0), String)


        fTMappingExport = New T_MappingExport
        With fTMappingExport
            .sGroupCode = sGroupCode
            .sEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
            .sEntityDesc = IIf(fileName <> "", fileName, sEntityDesc)
            .txtFileName.Text = fileName
            .ShowDialog()
        End With
        ' Records that export was offered, so the finish step does not offer it again.
        blnClickOnExport = True

    End Sub

    ''' <summary>
    ''' A new dictionary form is created each time and shown modally.
    ''' </summary>
    Private Sub ToolBar_ToolBarbtnGenerate_Click() Handles ToolBar.ToolBarbtnGenerate_Click
        fMDictionary = New M_Dictionary
        fMDictionary.ShowDialog()
    End Sub

    ''' <summary>
    ''' Starts the progress animation on a background thread, writes an "Import" audit entry, then
    ''' imports the workbook into dgvMapping using the user's own chkImportExsiting. Both paths
    ''' reset the cursor and stop the loading circle.
    ''' </summary>
    Private Sub ToolBar_ToolBarbtnProcess_Click() Handles ToolBar.ToolBarbtnProcess_Click
        Dim thrd As Threading.Thread = Nothing
        thrd = New Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thrd.Priority = Threading.ThreadPriority.Highest
        ' IsBackground lets the process exit even if the animation thread is still running.
        thrd.IsBackground = True
        thrd.Start()


        Try
            ' If the audit insert fails, nothing is imported.
            If Not clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", "", "", "", "", cboEntity.Text.Trim, "", "", "", "", "", "Import", False) Then
                WizardFileSelection.IsValidating = False
                Exit Sub
            End If

            pclsWMapping.gf_ImportCOA(ErrorProvider, dgvMapping, chkImportExsiting, sGroupCode, cboEntity.Text("Fin_Entity_Main_Code"), chkHide, chkLevelThreeMapping)
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Validates the mapping, exports it as a workbook next to the import file, copies it, writes
    ''' an "Upload COA" audit entry, and then hands the file to a batch-import form loaded at run
    ''' time.
    ''' </summary>
    Private Sub ToolBar_ToolBarbtnSaveNClose_Click() Handles ToolBar.ToolBarbtnSaveNClose_Click

        Try

            Dim dsFormuladata As New DataSet
            ' False is passed here, while the finish step passes True for the same validation.
            If Not pclsWMapping.gf_ValidateUpload(ErrorProvider, dgvMapping, dsFormuladata, sGroupCode, cboEntity.Text("Fin_Entity_Main_Code"), False) Then Exit Sub
            Me.Cursor = Cursors.WaitCursor

            Dim txtFilePath As New DrateTix.FMerge_TextBox
            Dim txtExcel As New TextBox
            Dim txtFileName As New DrateTix.FMerge_TextBox
            Dim strlist As String
            Dim pPath As String
            Dim selFile() As String
            Dim excFileName() As String
            pPath = txtImport.Text
            ' Strips the extension and then the file name to get the folder. For example,
            ' "C:\Data\Group.xls" becomes "C:\Data\Group" and then "C:\Data". A path with no "."
            ' or "\" makes LastIndexOf return -1, Remove throws, and the outer Catch reports it.
            pPath = pPath.Remove(pPath.LastIndexOf("."))
            pPath = pPath.Remove(pPath.LastIndexOf("\"))

            txtFilePath.Text = pPath
            strlist = txtImport.Text
            selFile = Split(Trim(strlist), "\")
            excFileName = Split(Trim(selFile(selFile.Length - 1)), ".")
            Dim fileName As String = CType(excFileName(0), String)


            txtFileName.Text = fileName

            Dim thrd As Threading.Thread = Nothing
            thrd = New Threading.Thread(AddressOf BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            thrd.Priority = Threading.ThreadPriority.Highest
            thrd.IsBackground = True
            thrd.Start()


            Try

                ' Export must succeed before the copy runs. If either returns False, the cursor
                ' and loading circle are reset and the upload stops.
                If pclsTMappingExport.ExportData(txtFilePath, sGroupCode, cboEntity.Text("Fin_Entity_Main_Code"), CType(IIf(fileName <> "", fileName, sEntityDesc), String), txtFileName, "T_MappingExport") Then
                    If Not pclsMappingFormula.gf_CopyFile(txtFilePath, txtFileName, sGroupCode, cboEntity.Text("Fin_Entity_Main_Code")) Then
                        Me.Cursor = Cursors.Default
                        Application.DoEvents()
                        SplashFrom.LoadingCircle1.Active = False
                        Exit Sub
                    End If

                Else
                    Me.Cursor = Cursors.Default
                    Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    Exit Sub
                End If
                Me.Cursor = Cursors.Default
                Application.DoEvents()
                SplashFrom.LoadingCircle1.Active = False

            Catch ex As Exception
                Me.Cursor = Cursors.Default
                Application.DoEvents()
                SplashFrom.LoadingCircle1.Active = False
                gclsError.gf_ErrorHandler(ex)
            End Try

            If Not clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", "", "", "", "", cboEntity.Text.Trim, "", "", "", "", "", "Upload COA", False) Then
                Me.Cursor = Cursors.Default
                Application.DoEvents()
                SplashFrom.LoadingCircle1.Active = False
                Exit Sub
            End If

            Dim filePath As String
            ' Rebuilt from the folder and base name, for example "C:\Data" and "Group" give
            ' "C:\Data\Group.xls". The extension is always .xls, even when the import file was
            ' .xlsx.
            filePath = txtFilePath.Text & "\" & txtFileName.Text & ".xls"
            txtExcel.Text = filePath
            Dim objHost As Object
            Dim objBatchImport As Type

            Dim asmHost As System.Reflection.Assembly
            Dim assemblyName As System.Reflection.AssemblyName = New System.Reflection.AssemblyName
            Dim ClassfullName As String = String.Empty
            Dim assemblyFileName As String = String.Empty
            Dim RunFunctionName As String = String.Empty

            ' The assembly is loaded from the application's startup folder by file path and the
            ' type by full name. If GetType finds nothing, CreateInstance receives Nothing and
            ' throws, which the outer Catch reports.
            assemblyFileName = "ValsaNo.dll"
            ClassfullName = "ValsaNo.Trx_BatchImportMapping"
            RunFunctionName = "gf_DirectForm"
            assemblyName.CodeBase = Application.StartupPath + "\" + assemblyFileName
            asmHost = System.Reflection.Assembly.Load(assemblyName)
            objBatchImport = asmHost.GetType(ClassfullName)
            ' Activator.CreateInstance needs a public parameterless constructor on the loaded
            ' type.
            objHost = Activator.CreateInstance(objBatchImport)
            Me.Cursor = Cursors.Default

            ' Late-bound call that passes the folder box, the full-path box and the entity combo
            ' to the named method of the loaded object.
            CallByName(objHost, RunFunctionName, CallType.Method, txtFilePath, txtExcel, cboEntity)

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            gclsError.gf_ErrorHandler(ex, True)
        End Try


    End Sub

 
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        ' txtImport changes only when the user confirms a file.
        If OpenFileDialog.ShowDialog() = DialogResult.OK Then
            txtImport.Text = OpenFileDialog.FileName
        End If
    End Sub

    ''' <summary>
    ''' Switches dgvMapFormula between the read-only level-three formula view and the editable
    ''' chart-of-account formulas. The editable view also reloads the saved record for the current
    ''' import file. The formula grid's edit and delete handlers do nothing while this box is
    ''' checked.
    ''' </summary>
    Private Sub chkLevelThreeMapping_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLevelThreeMapping.CheckedChanged

        Dim sEntityCode As String

        sEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
        Call clsExtended.gf_GetCompanyCode(sGroupCode)
        If chkLevelThreeMapping.Checked Then
            dgvMapFormula.ReadOnly = True
            With pclsMappingFormula
                .gf_L5L3FormulaInitialize(dgvMapFormula, sGroupCode, sEntityCode)
            End With
        Else
            dgvMapFormula.ReadOnly = False
            With pclsMappingFormula
                .gf_ChartofAccountFormulaInitialize(dgvMapFormula, sGroupCode, sEntityCode)
                .gf_RetrieveRecord(txtImport, sGroupCode, sEntityCode, dgvMapFormula)
            End With
        End If

    End Sub


#End Region

#Region "Mapping Formula Event"

    ''' <summary>
    ''' Editing is allowed only in the editable formula view and only on columns after the first;
    ''' column 0 edits, and edits with no selected cell, are cancelled. Before an edit, the lookup
    ''' for the edited column is set up.
    ''' </summary>
    Private Sub dgvMapFormula_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvMapFormula.CellBeginEdit
        If chkLevelThreeMapping.Checked Then
        Else
            If dgvMapFormula.SelectedCells.Count > 0 Then
                If dgvMapFormula.SelectedCells.Item(0).ColumnIndex > 0 Then
                    With pclsMappingFormula
                        Call clsExtended.gf_GetCompanyCode(sGroupCode)
                        .gf_DatagridLookupColumn(dgvMapFormula, dgvMapFormula.SelectedCells.Item(0).ColumnIndex, sGroupCode, cboEntity.Text("Fin_Entity_Main_Code"))
                    End With
                Else
                    e.Cancel = True
                End If
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces empty or null values in cells 0, 2 and 4 of the edited row with "" so later code
    ''' sees strings, then resolves the code for the edited cell.
    ''' </summary>
    Private Sub dgvMapFormula_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapFormula.CellEndEdit
        If chkLevelThreeMapping.Checked Then
        Else
            If dgvMapFormula.SelectedCells.Count > 0 Then
                dgvMapFormula.SelectedCells(0).ErrorText = ""


                If clsExtended.IsDBStrNull(dgvMapFormula.Rows(e.RowIndex).Cells(0).Value) = "" Then
                    dgvMapFormula.Rows(e.RowIndex).Cells(0).Value = ""
                End If


                If clsExtended.IsDBStrNull(dgvMapFormula.Rows(e.RowIndex).Cells(2).Value) = "" Then
                    dgvMapFormula.Rows(e.RowIndex).Cells(2).Value = ""
                End If

                If clsExtended.IsDBStrNull(dgvMapFormula.Rows(e.RowIndex).Cells(4).Value) = "" Then
                    dgvMapFormula.Rows(e.RowIndex).Cells(4).Value = ""
                End If

                pclsMappingFormula.gf_GetCode_MappingFormula(dgvMapFormula, e.RowIndex, e.ColumnIndex)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving a cell runs the same end-of-edit processing, so values are resolved even when no
    ''' edit was made.
    ''' </summary>
    Private Sub dgvMapFormula_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapFormula.CellLeave
        If chkLevelThreeMapping.Checked Then
        Else
            dgvMapFormula_CellEndEdit(sender, e)
        End If
    End Sub

#End Region

#Region "Mapping Formula Private Event"

    ''' <summary>
    ''' The value in cell 8 of the current row identifies the formula row to delete. With no current
    ''' row, the resulting exception is caught and the "SelectRow" warning is shown.
    ''' </summary>
    Private Sub dgvMapFormula_RowDelete_Click() Handles dgvMapFormula.RowDelete_Click
        Try
            If chkLevelThreeMapping.Checked Then Exit Sub

            With pclsMappingFormula
                .gf_DeleteRow(dgvMapFormula.CurrentRow.Cells(8).Value)
            End With
        Catch
            gclsError.gf_ErrorHandler("SelectRow", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
            Exit Sub
        End Try
    End Sub

    Private Sub dgvMapFormula_RowDeleteAll_Click() Handles dgvMapFormula.RowDeleteAll_Click
        Dim DeletePrompt As DialogResult
        If chkLevelThreeMapping.Checked Then Exit Sub
        ' All rows are deleted only after the user answers OK.
        DeletePrompt = gclsError.gf_ErrorHandler("DeleteAllRow", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
        If DeletePrompt = Windows.Forms.DialogResult.OK Then
            With pclsMappingFormula
                .gf_DeleteAllRow(dgvMapFormula, sGroupCode, cboEntity.Text("Fin_Entity_Main_Code"))
            End With
        End If
    End Sub

#End Region

#Region "dgvMapping Event"

    ''' <summary>
    ''' The form is disabled while the lookup column is built, so no other input arrives, and it is
    ''' re-enabled whether or not the lookup throws.
    ''' </summary>
    Private Sub dgvMapping_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvMapping.CellBeginEdit
        Try
            If dgvMapping.SelectedCells.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                Me.Enabled = False
                Try
                    pclsWMapping.gf_DatagridLookupColumn(dgvMapping, dgvMapping.SelectedCells.Item(0).ColumnIndex, sGroupCode, cboEntity.Text("Fin_Entity_Main_Code"), chkHide, chkLevelThreeMapping)
                    Me.Cursor = Cursors.Default
                    Application.DoEvents()
                    Me.Enabled = True
                Catch
                    Me.Cursor = Cursors.Default
                    Application.DoEvents()
                    Me.Enabled = True
                End Try
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Only edits to the COA_Code or Description columns count. Each marks the mapping dirty, fills
    ''' in the account description and updates the record keyed by the Tags of columns 0 and 3 in
    ''' that row.
    ''' </summary>
    Private Sub dgvMapping_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellEndEdit
        With dgvMapping
            If .SelectedCells.Count > 0 Then
                If e.ColumnIndex = .Columns("COA_Code").Index Or e.ColumnIndex = .Columns("Description").Index Then
                    blnUseExistingDirty = True
                    Me.Enabled = False
                    ' The form stays disabled during the update and is re-enabled on both the
                    ' success and the exception path.
                    Try
                        pclsWMapping.gf_GetChartOfAccDesc(dgvMapping, e.ColumnIndex)
                        pclsWMapping.gf_UpdateRecord(dgvMapping.Item(0, e.RowIndex).Tag, dgvMapping.Item(3, e.RowIndex).Tag)
                        Me.Enabled = True
                    Catch
                        Me.Enabled = True
                    End Try
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Leaving a cell repeats the end-of-edit update, so leaving a mapping cell also marks the
    ''' mapping dirty.
    ''' </summary>
    Private Sub dgvMapping_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMapping.CellLeave
        dgvMapping_CellEndEdit(sender, e)
    End Sub

#End Region

#Region "Wizard Page Event"

#Region "WizardIntro Page Event"

    Private Sub WizardIntro_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardIntro.CloseFromNext
        ' Records the first forward step; file selection then always imports the workbook.
        sFromStatus = "WizardIntro_CloseFromNext"
    End Sub

#End Region

#Region "WizardFileSelection Page Event"

    ''' <summary>
    ''' Returns to the intro page with cancel disabled there.
    ''' </summary>
    Private Sub WizardFileSelection_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardFileSelection.CloseFromBack
        sFromStatus = "WizardFileSelection_CloseFromBack"
        WizardStep0.NextTo(WizardIntro)
        WizardStep0.IsCancel = False
    End Sub

    Private Sub WizardFileSelection_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardFileSelection.ShowFromNext
        ' Clears the entity only when arriving just after stepping back from the formula page.
        If sFromStatus = "WizardFormula_CloseFromBack" Then
            cboEntity.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Validates the entity, the import inputs, the file, use-existing mode and user permissions,
    ''' imports the workbook when needed, and moves to the formula page. Each failure that sets
    ''' IsValidating to False returns before the page changes.
    ''' </summary>
    Private Sub WizardFileSelection_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardFileSelection.CloseFromNext
        ErrorProvider.Clear()
        Dim blnValid As Boolean
        If cboEntity.Text = "" Then
            ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
            WizardFileSelection.IsValidating = False
            Exit Sub
        End If

        With pclsWMapping
            blnValid = .gf_Validate(ErrorProvider, chkImportExsiting, txtImport, btnImport)
            If blnValid = False Then
                WizardFileSelection.IsValidating = False
                Exit Sub
            End If
            If .gf_DetermineIfFileExists(txtImport.Text, ErrorProvider, btnImport) = False Then
                WizardFileSelection.IsValidating = False
                Exit Sub
            End If
            If chkImportExsiting.Checked = True Then
                ' Use-existing mode is checked again only on a return visit; the first pass from
                ' the intro skips this check.
                If sFromStatus <> "WizardIntro_CloseFromNext" Then
                    If .gf_Validate(chkImportExsiting) = False Then
                        ErrorProvider.SetError(chkImportExsiting, clsError.resourcesError.GetString("InvalidUseExistingImport1") & vbCrLf & _
                                                clsError.resourcesError.GetString("InvalidUseExistingImport2"))
                        Exit Sub
                    End If
                End If
            End If
        End With
        'also check whether this user having permission on this COA mapping tool
        If pclsWMapping.gf_ValidateBatchProcessUserSecurities = False Then
            WizardFileSelection.IsValidating = False
            Exit Sub
        Else
            ' Imports on the first pass, or when the path or use-existing flag changed since the
            ' formula page was left. For example, going back and choosing a different file makes
            ' sImportLocation differ and forces an import. Keeping both unchanged skips the import
            ' and keeps what was already loaded. Each import clears both export flags.
            If sFromStatus = "WizardIntro_CloseFromNext" Then
                If Not pclsWMapping.gf_InsertCOAExcel(txtImport, sGroupCode, cboEntity.Text("Fin_Entity_Main_Code"), chkImportExsiting) Then
                    WizardFileSelection.IsValidating = False
                    Exit Sub
                End If
                blnClickOnExport = False
                blnUseExistingDirty = False
            ElseIf sImportLocation <> txtImport.Text Then
                If Not pclsWMapping.gf_InsertCOAExcel(txtImport, sGroupCode, cboEntity.Text("Fin_Entity_Main_Code"), chkImportExsiting) Then
                    WizardFileSelection.IsValidating = False
                    Exit Sub
                End If
                blnClickOnExport = False
                blnUseExistingDirty = False
            ElseIf blnCheckExisting <> chkImportExsiting.Checked Then
                If Not pclsWMapping.gf_InsertCOAExcel(txtImport, sGroupCode, cboEntity.Text("Fin_Entity_Main_Code"), chkImportExsiting) Then
                    WizardFileSelection.IsValidating = False
                    Exit Sub
                End If
                blnClickOnExport = False
                blnUseExistingDirty = False
            End If

            ' Syncs chkLock to the use-existing choice with its guard off, so
            ' chkLock_CheckedChanged does not save or toggle anything.
            blnAllowLockFunction = False
            chkLock.Checked = chkImportExsiting.Checked
            blnAllowLockFunction = True
            pf_ChangeModeLabel()

            sFromStatus = "WizardFileSelection_CloseFromNext"

            WizardStep0.NextTo(WizardFormula)
            WizardStep0.IsCancel = True

        End If
    End Sub

#End Region

#Region "WizardFormula Page Event"

    Private Sub WizardFormula_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardFormula.CloseFromBack
        sFromStatus = "WizardFormula_CloseFromBack"
        ' Snapshots the path and use-existing flag for the re-import decision in
        ' WizardFileSelection_CloseFromNext.
        sImportLocation = txtImport.Text
        blnCheckExisting = chkImportExsiting.Checked

        WizardStep0.NextTo(WizardFileSelection)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Reloads the chart-of-account formulas and the saved record for the current import file each
    ''' time the formula page opens. Exceptions here are dropped without a message.
    ''' </summary>
    Private Sub WizardFormula_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardFormula.ShowFromNext
        Try
            Dim sEntityCode As String = cboEntity.Text("Fin_Entity_Main_Code")
            Call clsExtended.gf_GetCompanyCode(sGroupCode)
            With pclsMappingFormula
                .gf_ChartofAccountFormulaInitialize(dgvMapFormula, sGroupCode, sEntityCode)
                .gf_RetrieveRecord(txtImport, sGroupCode, sEntityCode, dgvMapFormula)
            End With
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Validates the formula grid, and outside level-three mode inserts the formulas and saves the
    ''' record before moving to processing. In level-three mode nothing is saved here.
    ''' </summary>
    Private Sub WizardFormula_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardFormula.CloseFromNext
        ErrorProvider.Clear()
        Dim blnValid As Boolean
        Dim sEntityCode As String = cboEntity.Text("Fin_Entity_Main_Code")
        Call clsExtended.gf_GetCompanyCode(sGroupCode)
        With pclsMappingFormula
            blnValid = .gf_Validate(dgvMapFormula, chkLevelThreeMapping)
            If blnValid = False Then
                WizardFormula.IsValidating = False
                Exit Sub
            End If
            If chkLevelThreeMapping.Checked = False Then
                If Not .gf_ChartOfAccountFormulaInsert(dgvMapFormula, sGroupCode, sEntityCode) Then
                    WizardFormula.IsValidating = False
                    Exit Sub
                End If
                .gf_SaveRecord(txtImport, sGroupCode, sEntityCode)
            End If
        End With
        sFromStatus = "WizardFormula_CloseFromNext"
        WizardStep0.NextTo(WizardProcessing)
        WizardStep0.IsCancel = True
    End Sub

#End Region

#Region "WizardProcessing Page Event"

    ''' <summary>
    ''' Returns to the formula page; stepping back from here does not snapshot the import settings.
    ''' </summary>
    Private Sub WizardProcessing_CloseFromBack(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProcessing.CloseFromBack
        sFromStatus = "WizardProcessing_CloseFromBack"

        WizardStep0.NextTo(WizardFormula)
        WizardStep0.IsCancel = True
    End Sub

    ''' <summary>
    ''' Resets dgvMapping and unchecks chkHide with its guard off. In use-existing mode Process is
    ''' disabled and the mapping is audited and imported at once; otherwise the user must press
    ''' Process. The dirty flag is cleared last, so only later edits count.
    ''' </summary>
    Private Sub WizardProcessing_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardProcessing.ShowFromNext
        Try
            pclsWMapping.gf_InitializeForm(dgvMapping)
            blnAllowHideFunction = False
            chkHide.Checked = False
            blnAllowHideFunction = True
            Call clsExtended.gf_GetCompanyCode(sGroupCode)

            If chkImportExsiting.Checked Then
                ToolBar.EnabledProcessButton = False
                If Not clsExtended.gf_AuditTrialInsert(Me.Name, "", "", "", "", "", "", "", cboEntity.Text.Trim, "", "", "", "", "", "Import", False) Then
                    WizardFileSelection.IsValidating = False
                    Exit Sub
                End If
                pclsWMapping.gf_ImportCOA(ErrorProvider, dgvMapping, chkImportExsiting, sGroupCode, cboEntity.Text("Fin_Entity_Main_Code"), chkHide, chkLevelThreeMapping)
            Else
                ToolBar.EnabledProcessButton = True
                pf_RefreshToolbarProcessBtn()
            End If
            pf_ChangeModeLabel()

            blnUseExistingDirty = False
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Before closing, may offer export. Without use-existing, it is offered unless export was
    ''' already shown. With use-existing, it is offered only if dgvMapping was edited and export was
    ''' not shown. Export needs pclsWMapping.COAMapping to return Yes and the upload validation to
    ''' pass.
    ''' </summary>
    Private Sub WizardProcessing_CloseFromNext(ByVal sender As Object, ByVal e As DrateTix.UI.Wizard.PageEventArgs) Handles WizardProcessing.CloseFromNext
        ErrorProvider.Clear()

        Dim dsFormuladata As New DataSet

        If chkImportExsiting.Checked = False Then
            If blnClickOnExport = False Then
                If pclsWMapping.COAMapping = DialogResult.Yes Then
                    ' A failed validation keeps the wizard open; a No answer skips export and the
                    ' form still closes.
                    If Not pclsWMapping.gf_ValidateUpload(ErrorProvider, dgvMapping, dsFormuladata, sGroupCode, cboEntity.Text("Fin_Entity_Main_Code"), True) Then
                        WizardProcessing.IsValidating = False
                        Exit Sub
                    End If
                    ToolBar_ToolBarbtnExport_Click()
                End If
            End If
        Else
            If blnUseExistingDirty And Not blnClickOnExport Then
                If pclsWMapping.COAMapping = DialogResult.Yes Then
                    If Not pclsWMapping.gf_ValidateUpload(ErrorProvider, dgvMapping, dsFormuladata, sGroupCode, cboEntity.Text("Fin_Entity_Main_Code"), True) Then
                        WizardProcessing.IsValidating = False
                        Exit Sub
                    End If
                    ToolBar_ToolBarbtnExport_Click()
                End If
            End If
        End If

        ' Reached whenever export was skipped or completed, and the form then closes.
        WizardProcessing.IsValidating = True
        Me.Close()


    End Sub

#End Region
#End Region

End Class
