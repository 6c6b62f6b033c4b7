' Imports rows from a chosen Excel workbook into the dgExcel grid for the entity picked in
' cboEntity, then saves them or deletes the entity's existing records. Every handler hands its
' controls to the single pclsTrxCOAImportL5L3 helper and passes a mode number to gf_Validate: 1
' before loading, 0 before saving and 2 before deleting. The usual order is browse, load, review
' and save. Two checkboxes hide grid rows by the text in their Status cell, so the reviewer can
' look at problem rows on their own.
Imports FMergeBusiness.ControlMaster
Imports FMergeBusiness.GlobalVariables
Imports FMergeBusiness.clsData

Public Class Trx_COAImport_L5L3

    ''' <summary>
    ''' Created with the form and shared by all handlers, so whatever gf_IntializeFromatExcelForm
    ''' sets up stays in place for the later validate, load, save and delete calls.
    ''' </summary>
    Dim pclsTrxCOAImportL5L3 As New clsImportCOAL5L3

#Region "Initial Form"

    Private Sub Trx_COAImport_L5L3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OpenFileDialog.InitialDirectory = (Application.StartupPath)
        ' FilterIndex 1 selects the first pair, so the dialog opens showing .xls files until the
        ' user switches to .xlsx.
        OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
        OpenFileDialog.DefaultExt = "xls"
        OpenFileDialog.FilterIndex = 1

        ' Puts the process's current directory back when the dialog closes, so choosing a file
        ' doesn't change later relative paths.
        OpenFileDialog.RestoreDirectory = True

        ' Runs once, before any button can be used, to prepare the grid and the entity lookup.
        pclsTrxCOAImportL5L3.gf_IntializeFromatExcelForm(dgExcel, cboEntity)
    End Sub

#End Region

#Region "Handle"

    ''' <summary>
    ''' Fires when the lookup grid finishes binding. Each column name is looked up by string, so the
    ''' names must exist in the lookup data or the indexer fails.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

#End Region

#Region "Button clicks"

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The progress thread starts before validation. Each branch then resets the cursor and turns
    ''' off the loading circle, and only a successful save closes the form.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Try
            Dim t1 As Threading.Thread = Nothing
            Try
                t1 = New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
                Me.Cursor = Cursors.WaitCursor
                t1.Priority = Threading.ThreadPriority.Highest
                ' As a background thread, the progress bar cannot keep the process alive once the
                ' form and application close.
                t1.IsBackground = True
                t1.Start()
                If pclsTrxCOAImportL5L3.gf_Validate(ErrorProvider, txtImportLocation, cboEntity, dgExcel, 0) Then
                    If pclsTrxCOAImportL5L3.gf_SaveRecordFromatExcel(dgExcel, cboEntity) = True Then
                        Me.Cursor = Cursors.Default
                        ' Lets queued UI messages run so the cursor change is painted before the
                        ' form closes.
                        Application.DoEvents()
                        GlobalModule.SplashFrom.LoadingCircle1.Active = False
                        Me.Close()
                        Exit Sub
                    Else
                        Me.Cursor = Cursors.Default
                        Application.DoEvents()
                        GlobalModule.SplashFrom.LoadingCircle1.Active = False
                    End If
                Else
                    Me.Cursor = Cursors.Default
                    Application.DoEvents()
                    GlobalModule.SplashFrom.LoadingCircle1.Active = False
                    Exit Sub
                End If
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                ' Unlike the other branches, this one checks SplashFrom for Nothing, because the
                ' failure may come before the splash form exists.
                If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
                gclsError.gf_ErrorHandler(ex)
            End Try
        Finally
        End Try
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        If pclsTrxCOAImportL5L3.gf_Validate(ErrorProvider, txtImportLocation, cboEntity, dgExcel, 2) Then
            ' Nothing is deleted unless validation in mode 2 passes and the user answers Yes to
            ' the confirmation.
            If gf_DeleteInfo(Modified.UpdateMod, False) = Windows.Forms.DialogResult.Yes Then
                pclsTrxCOAImportL5L3.gf_DeleteL5L3(cboEntity)
                GlobalModule.gclsError.gf_ErrorHandler("Delete success.", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
            End If
        End If
    End Sub

    Private Sub btnBrowseImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseImport.Click
        ErrorProvider.Clear()
        ' Picking a file only fills the textbox. The grid is not touched until BtnLoad is clicked.
        If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtImportLocation.Text = OpenFileDialog.FileName
        End If
    End Sub

    Private Sub BtnLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnLoad.Click
        Try
            ErrorProvider.Clear()
            ' Clears the old rows before validating. Unchecking a filter box that was checked
            ' fires its CheckedChanged, which filters the now empty grid and does nothing.
            dgExcel.Rows.Clear()
            chkShowRed.Checked = False
            chkShowYellow.Checked = False
            If pclsTrxCOAImportL5L3.gf_Validate(ErrorProvider, txtImportLocation, cboEntity, dgExcel, 1) Then
                pclsTrxCOAImportL5L3.gf_Load(txtImportLocation, dgExcel)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

#End Region

#Region "Checkbox Change"

    ''' <summary>
    ''' Both checkboxes share this handler, so every change reapplies the filter using the current
    ''' state of both boxes.
    ''' </summary>
    Private Sub chkShowRed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowYellow.CheckedChanged, chkShowRed.CheckedChanged
        gs_Filtering()
    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' Red alone shows "Incorrect Level 3" rows and yellow alone shows "Missing Level 3" rows. Both
    ''' checked shows either kind, and neither restores every row. For example, with rows A
    ''' "Incorrect Level 3", B "Missing Level 3" and C blank, red alone shows only A and both show A
    ''' and B. A Status that is Nothing matches neither string, so that row is hidden.
    ''' </summary>
    Private Sub gs_Filtering()
        Dim intRow As Integer
        Dim intRow1 As Integer
        Dim intRow2 As Integer
        Dim intRow3 As Integer
        Try
            If chkShowRed.Checked Then
                If chkShowYellow.Checked Then
                    If (dgExcel.RowCount > 0) Then
                        For intRow = 0 To dgExcel.RowCount - 1
                            If dgExcel.Rows(intRow).Cells("Status").Value = "Incorrect Level 3" Or dgExcel.Rows(intRow).Cells("Status").Value = "Missing Level 3" Then
                                dgExcel.Rows(intRow).Visible = True
                            Else
                                dgExcel.Rows(intRow).Visible = False
                            End If
                        Next
                    End If
                Else
                    If (dgExcel.RowCount > 0) Then
                        For intRow1 = 0 To dgExcel.RowCount - 1
                            If dgExcel.Rows(intRow1).Cells("Status").Value = "Incorrect Level 3" Then
                                dgExcel.Rows(intRow1).Visible = True
                            Else
                                dgExcel.Rows(intRow1).Visible = False
                            End If
                        Next
                    End If
                End If
            Else
                If chkShowYellow.Checked Then
                    If (dgExcel.RowCount > 0) Then
                        For intRow2 = 0 To dgExcel.RowCount - 1
                            If dgExcel.Rows(intRow2).Cells("Status").Value = "Missing Level 3" Then
                                dgExcel.Rows(intRow2).Visible = True
                            Else
                                dgExcel.Rows(intRow2).Visible = False
                            End If
                        Next
                    End If
                Else
                    If (dgExcel.RowCount > 0) Then
                        For intRow3 = 0 To dgExcel.RowCount - 1
                            ' With no filter checked, every row is made visible again.
                            dgExcel.Rows(intRow3).Visible = True
                        Next
                    End If
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
