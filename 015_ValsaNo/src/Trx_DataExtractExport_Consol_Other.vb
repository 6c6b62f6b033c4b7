' Lets the user pick a period, actual and budget reporting-group entity pairs, a template pack and
' an Excel file, and then updates that workbook through clsTrxDataExtractExportConsol, which does
' the initialization, validation and writing while the form passes in its own controls. Load wires
' the lookups, restores saved settings and the default directory, and closes the form if the
' permission check fails or the opening-year check asks it to. Changing the period or the template
' pack rebuilds the setup grid. The Process toolbar button validates, runs the update and resets
' the progress display. When the checkbox is ticked, closing saves the selections.
Imports System.Threading
Imports FMergeBusiness
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsData
Imports System.Windows.Forms
Imports DrateTix.FMerge_ExceptionHandler.clsExceptionHandler
Imports FMergeBusiness.clsRptFormSetting

Public Class Trx_DataExtractExport_Consol_Other
    Inherits bsFormSingle

#Region "Declaration"

    ''' <summary>
    ''' Shared helper used by nearly every handler below, so control state flows into it rather than
    ''' being held in fields here.
    ''' </summary>
    Private pclsTrxDataExtractExportConsol As New clsTrxDataExtractExportConsol
    Private pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode
    Private objErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Filled by clearForm, used as the browse dialog's starting folder, and replaced by
    ''' btnSetDefaultDir_Click.
    ''' </summary>
    Private sConsoleDefaultDir As String = ""
    ''' <summary>
    ''' Set in Load before clearForm runs, because the default-directory load and save calls take it
    ''' together with the form name.
    ''' </summary>
    Dim currentAssemblyFullName As String = ""

#End Region

#Region "Custom Method"

    ''' <summary>
    ''' Adds a row only when the grid is empty, so repeated calls from closing paths never create a
    ''' second row; any exception is swallowed.
    ''' </summary>
    Private Sub pf_DGVDetailAddRow()
        Try
            If dgvSetup.Rows.Count = 0 Then
                dgvSetup.Rows.Add()
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Form Event"

    Private Sub Trx_DataExtractExport_Consol_Other_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        pf_DGVDetailAddRow()
    End Sub

    Private Sub Trx_DataExtractExport_Consol_Other_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Try
            ' Saving happens only when the checkbox is ticked; exceptions are swallowed so a
            ' failed save never stops the form from closing.
            If chkSaveUponClosing.Checked Then
                gs_Save_Trx_DataExtractExport_Consol_Other(Me.Name, cboRptGrpEntity1, cboRptGrpEntity2, cboBudgetRptGrpEntity1, cboBudgetRptGrpEntity2, cboTemplatePack, txtExportLocation)
                gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Trx_DataExtractExport_Consol_Other_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The first call sets up the period, actual entity pair, template pack and setup grid,
        ' passing "20000" as is; the second sets up the budget entity pair.
        pclsTrxDataExtractExportConsol.gf_IntializeForm(cboFromPeriod, cboRptGrpEntity1, cboRptGrpEntity2, cboTemplatePack, lblFromPeriod, dgvSetup, "20000")
        pclsTrxDataExtractExportConsol.gf_IntializeForm(cboBudgetRptGrpEntity1, cboBudgetRptGrpEntity2)
        ' Must precede clearForm, which passes this value to gf_LoadLocalSaveFormDefaultDir.
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        clearForm()
        'Populate Setting
        gf_initializeCheckBox(chkSaveUponClosing)
        ' Runs after clearForm, so anything it restores replaces the defaults that clearForm just
        ' set.
        FormLoad_PreviousFormSetting(Me, Me.Name, False)

        Dim blnAllowUser As Boolean = False
        blnAllowUser = gf_ValidateAllowViewForm("DataExtractExpTrans", clsData.UserGroupId, False)

        ' Return ends this method after Close, so validateOpeningYear runs only for an allowed
        ' user.
        If Not blnAllowUser Then
            Me.Close()
            Return
        End If

        validateOpeningYear()
    End Sub

    ''' <summary>
    ''' When gf_checkOpeningYear returns True, it shows the resource message and closes the form
    ''' once OK is pressed; if an exception occurs, it is swallowed and the form stays open.
    ''' </summary>
    Private Sub validateOpeningYear()
        Try
            Dim IsShowOpeningPeriod As Boolean = False
            Dim strErrorMsg As String = String.Empty
            Dim iResult As DialogResult
            IsShowOpeningPeriod = pclsCommonUseCode.gf_checkOpeningYear()
            If IsShowOpeningPeriod Then
                strErrorMsg = resourcesError.GetString("OpeningYearNotAllowTrans")
                iResult = MessageBox.Show(strErrorMsg, "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                If iResult = DialogResult.OK Then
                    ' FormClosed calls this again, but because the method adds a row only when the
                    ' grid is empty, the grid still ends with a single row.
                    pf_DGVDetailAddRow()
                    Close()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Combo Event"

    ''' <summary>
    ''' One handler serves all four entity lookups and hides their code and type columns after
    ''' binding; it expects both columns to be present in each bound result.
    ''' </summary>
    Private Sub cboParameter_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboRptGrpEntity1.DataCompleteBinding, _
                                                                                                                                                              cboRptGrpEntity2.DataCompleteBinding, _
                                                                                                                                                              cboBudgetRptGrpEntity1.DataCompleteBinding, _
                                                                                                                                                              cboBudgetRptGrpEntity2.DataCompleteBinding
        Dim lkupLookUp As DrateTix.FMerge_LookUpDGV = DirectCast(sender, DrateTix.FMerge_LookUpDGV)
        With lkupLookUp.dgvLookUp

            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Etype").Visible = False
        End With

    End Sub

    ''' <summary>
    ''' Clearing the errors and rebuilding the grid from the current template pack and period
    ''' matches cboTemplatePack_TextChanged, so either selection changing keeps the grid in step
    ''' with both.
    ''' </summary>
    Private Sub cboFromPeriod_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFromPeriod.TextChanged
        objErrorProvider.Clear()
        pclsTrxDataExtractExportConsol.gf_initializedgvSetup(dgvSetup, cboTemplatePack, cboFromPeriod)
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' ReturnValue picks the column layout: "Year" and "Quarter" get their own layouts, and
            ' any other value gets the period layout.
            If cboFromPeriod.ReturnValue = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf cboFromPeriod.ReturnValue = "Quarter" Then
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

    Private Sub cboTemplatePack_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboTemplatePack.DataCompleteBinding
        With cboTemplatePack.frmLookUpDGV.dgvLookUp
            .Columns("Fin_DataExtractExport_TemptPack_Code").Visible = False
        End With

    End Sub

    Private Sub cboTemplatePack_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTemplatePack.TextChanged
        objErrorProvider.Clear()
        pclsTrxDataExtractExportConsol.gf_initializedgvSetup(dgvSetup, cboTemplatePack, cboFromPeriod)
    End Sub

#End Region

#Region "DataGridView Event"
    ''' <summary>
    ''' Editing is cancelled unless a cell is selected; otherwise the helper receives the edited
    ''' cell's column and row.
    ''' </summary>
    Private Sub dgvSetup_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvSetup.CellBeginEdit
        Try
            If dgvSetup.SelectedCells.Count > 0 Then
                pclsTrxDataExtractExportConsol.gf_DatagridLookupColumn(dgvSetup, e.ColumnIndex, e.RowIndex)
            Else
                e.Cancel = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the first selected cell's error text, then normalizes NumberOfYrQtrPeriod by
    ''' converting the value with IsDBNumberNull and reformatting it with N0. For example, 2.6
    ''' becomes "3", and 1234 becomes "1,234" in a culture that uses commas for grouping.
    ''' </summary>
    Private Sub dgvSetup_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSetup.CellEndEdit
        With dgvSetup
            If .SelectedCells.Count > 0 Then
                .SelectedCells(0).ErrorText = ""
                If e.RowIndex > -1 Then
                    If e.ColumnIndex = .Columns("NumberOfYrQtrPeriod").Index Then
                        Dim dblPeriods As Double
                        With .Rows.Item(e.RowIndex).Cells(e.ColumnIndex)
                            dblPeriods = FMergeBusiness.clsExtended.IsDBNumberNull(.Value)
                            .Value = dblPeriods.ToString("N0")
                        End With
                    End If

                End If
            End If
        End With


    End Sub

    ''' <summary>
    ''' Reuses the end-edit logic so the period count is also reformatted when the user leaves the
    ''' cell without editing.
    ''' </summary>
    Private Sub dgvSetup_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSetup.CellLeave
        dgvSetup_CellEndEdit(sender, e)

    End Sub

#End Region

#Region "Button Event"

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        With OpenFileDialog
            .InitialDirectory = sConsoleDefaultDir
            .Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
            .DefaultExt = "xlsx"
            ' FilterIndex is 1-based, so 2 selects the .xlsx filter by default.
            .FilterIndex = 2
            .RestoreDirectory = True
        End With
        ' Only OK replaces the path; cancelling keeps the current text.
        If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then txtExportLocation.Text = OpenFileDialog.FileName
    End Sub

#End Region

#Region "Private Sub"

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Close()
    End Sub

    ''' <summary>
    ''' Resets the progress display to zero, reloads the stored default directory for this form and
    ''' assembly, then puts it in the export location field.
    ''' </summary>
    Private Sub clearForm()
        ProgressBar.Value = 0
        lblPercentage.Text = "0%"
        gf_LoadLocalSaveFormDefaultDir(Me.Name, sConsoleDefaultDir, currentAssemblyFullName)
        txtExportLocation.Text = sConsoleDefaultDir
    End Sub


    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRptGrpEntity1.TextChanged, _
                                                cboRptGrpEntity2.TextChanged, _
                                                cboBudgetRptGrpEntity1.TextChanged, _
                                                cboBudgetRptGrpEntity2.TextChanged
        objErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Starts a background thread running BackgroundProcessBar, then validates and updates on the
    ''' UI thread. Every exit path, including the catch, resets the progress bar and label to zero
    ''' and restores the cursor.
    ''' </summary>
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try
            Cursor = Cursors.WaitCursor
            Dim th As Thread = Nothing
            th = New Thread(AddressOf BackgroundProcessBar)
            th.Priority = ThreadPriority.Highest
            th.IsBackground = True
            th.Start()

            With pclsTrxDataExtractExportConsol
                ' Two validations must both pass: the first covers the period, actual entities,
                ' template pack, export path and grid, and the second checks the template pack
                ' against the budget and actual entity pairs.
                If .gf_Validate(objErrorProvider, cboFromPeriod, cboRptGrpEntity1 _
                                               , cboRptGrpEntity2 _
                                               , cboTemplatePack _
                                               , txtExportLocation _
                                               , dgvSetup) Then

                    If .gf_Validate(objErrorProvider, cboTemplatePack, cboBudgetRptGrpEntity1, cboBudgetRptGrpEntity2, cboRptGrpEntity1, cboRptGrpEntity2) Then
                        ' The progress bar and label are handed to the update so it can report
                        ' progress; the success message appears only when the update returns True.
                        If .gf_UpdateExcelWsOther(cboRptGrpEntity1, cboRptGrpEntity2, cboBudgetRptGrpEntity1, cboBudgetRptGrpEntity2, cboTemplatePack _
                                                    , cboFromPeriod, txtExportLocation, chkIgnoreValidate, dgvSetup _
                                                    , objErrorProvider, ProgressBar, lblPercentage, Me.Name) Then
                            gclsError.gf_ErrorHandler("Excel Worksheet data updated successfully", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                            ProgressBar.Value = 0
                            lblPercentage.Text = "0%"
                        Else
                            ProgressBar.Value = 0
                            lblPercentage.Text = "0%"
                        End If
                    End If

                End If
            End With
            Me.Cursor = Cursors.Default
            ' Pending UI messages are processed before the splash loading circle is switched off.
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ProgressBar.Value = 0
            lblPercentage.Text = "0%"
            ' Here SplashFrom is checked for Nothing before it is used, whereas the success path
            ' uses it directly.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Once the path validates, its folder becomes the default: it is stored through
    ''' gf_SetDefaultDir, kept in sConsoleDefaultDir and applied to the dialog. For example,
    ''' C:\Exports\Book.xlsx gives C:\Exports.
    ''' </summary>
    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        Dim validateFile As System.IO.FileInfo
        If pclsTrxDataExtractExportConsol.gf_Validate(objErrorProvider, txtExportLocation) Then
            validateFile = New System.IO.FileInfo(txtExportLocation.Text)
            gf_SetDefaultDir(validateFile.DirectoryName, Me.Name, currentAssemblyFullName)
            sConsoleDefaultDir = validateFile.DirectoryName
            OpenFileDialog.InitialDirectory = sConsoleDefaultDir
        End If
    End Sub


#End Region

  
End Class
