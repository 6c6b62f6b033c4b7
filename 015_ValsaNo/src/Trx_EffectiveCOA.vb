''' <summary>
''' Windows form for browsing, deleting and exporting records keyed by Fin_EffectiveCOA_Code, with a
''' summary grid listing them and a details tab showing entity, effective year, effective period and
''' the mapping grid. Double-clicking a summary row or pressing Up or Down loads that record through
''' RetrieveFormData, and sFinCode and iCurRow then track which record and summary row are on
''' screen. Add, the summary tab, leaving the details tab, and a successful delete all run the same
''' reset: gf_ClearForm, gf_IntializeForm, then ClearForm, with bIsLoadForm held True around it.
''' Delete and export first pass the checks in pclsTrxEffectiveCOA, and the period picker is hidden
''' whenever pgTransactionYearType is "Year" or the year equals sFirstYear.
''' </summary>
Public Class Trx_EffectiveCOA
    Inherits DrateTix.bsForm

    Dim pclsTrxEffectiveCOA As New clsTrxEffectiveCOA
    Dim pclsCommon As New FMergeBusiness.clsCommon
    ''' <summary>
    ''' Set to 1 only while the Close button runs, so tabpDetails_Leave skips its reset while the
    ''' form is closing; 0 at all other times.
    ''' </summary>
    Dim iClickTime As Integer
    ''' <summary>
    ''' Code of the record shown in the details tab. ClearForm sets it to an empty string, and
    ''' Delete and Navigate pass it to the business class.
    ''' </summary>
    Dim sFinCode As String
    ''' <summary>
    ''' Every load and reset in this form sets it back to Modified.No; this form never sets it to
    ''' any other value.
    ''' </summary>
    Dim mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' 1 after a record is loaded and 0 after a reset or a delete. The delete handler casts it to
    ''' Modified and passes it to gf_DeleteTrans.
    ''' </summary>
    Dim iDeleteDirty As Integer
    ''' <summary>
    ''' Index of the loaded record's row in the summary grid. NavigateUp and NavigateDown move it
    ''' one row at a time, and only after a load succeeds.
    ''' </summary>
    Dim iCurRow As Integer
    ''' <summary>
    ''' True while a record or blank form is being filled in by code, False otherwise. It starts
    ''' True and becomes False at the end of Load.
    ''' </summary>
    Dim bIsLoadForm As Boolean = True
    Dim ErrorProvider As New System.Windows.Forms.ErrorProvider

    ''' <summary>
    ''' Last file name typed in the export prompt. A non-empty value becomes the next export's
    ''' default name, and RetrieveFormData clears it when another record is loaded.
    ''' </summary>
    Dim sExportFileName As String

    Private Sub Trx_EffectiveCOA_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' On close, an empty mapping grid gets one blank row, and the close flag is reset.
        If dgvMapping.Rows.Count = 0 Then
            dgvMapping.Rows.Add()
        End If
        iClickTime = 0
    End Sub
    Private Sub Trx_EffectiveCOA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim blnIsAllowAccess As Boolean
        Try

            ' Runs before ClearForm, which calls further gf_IntializeForm overloads on the same
            ' controls.
            pclsTrxEffectiveCOA.gf_IntializeForm(dgvSummary, dgvMapping, cboEntity, txtEffectiveYear, cboEffectivePeriod, lblEffectivePeriod)

            cboEffectivePeriod.Enabled = False

            '----- new add in business rule to avoid effective from will add new record allow row can added
            dgvSummary.lblAdd.Visible = False
            ClearForm()
            mblnDirty = Modified.No
            dgvMapping.Enabled = True
            bIsLoadForm = False

            '-- call security check
            blnIsAllowAccess = FMergeBusiness.clsData.gf_ValidateAllowViewForm("COAMapping", FMergeBusiness.clsData.UserGroupId, False)
            If blnIsAllowAccess = False Then Me.Close()
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Me.Close()
        End Try
    End Sub
    Private Sub cboEffectivePeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEffectivePeriod.DataCompleteBinding
        With cboEffectivePeriod.frmLookUpDGV.dgvLookUp
            ' The lookup columns depend on pgTransactionYearType: "Year" shows FiscalYear,
            ' "Quarter" renames Fin_Quater_Code, and any other value shows FiscalPeriod.
            If pclsTrxEffectiveCOA.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxEffectiveCOA.pgTransactionYearType = "Quarter" Then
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

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("FinCode").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Entity"
            .Columns("Description").Width = 180
            .Columns("RefEntity").HeaderText = "Reference Entity"
            .Columns("RefEntity").Width = 50
        End With
    End Sub

    Private Sub dgvSummary_labelAdd() Handles dgvSummary.labelAdd_Click
        With pclsTrxEffectiveCOA
            ' Same reset sequence as the delete and tab handlers, leaving a blank details tab with
            ' the entity box focused.
            .gf_ClearForm(Me)
            bIsLoadForm = True
            .gf_IntializeForm(dgvSummary, dgvMapping, cboEntity, txtEffectiveYear, cboEffectivePeriod, lblEffectivePeriod)
            ClearForm()

            bIsLoadForm = False
        End With

        cboEntity.Focus()
        mblnDirty = Modified.No
        tabInfomation.SelectTab("tabpDetails")
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty summary grid has no CurrentRow, so the handler leaves before reading it.
        If dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        ' The row's index and code are stored first because RetrieveFormData reads sFinCode, and
        ' the Up and Down buttons later step from iCurRow.
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_EffectiveCOA_Code").Value
        bIsLoadForm = True
        RetrieveFormData()
        bIsLoadForm = False

        tabInfomation.SelectTab("tabpDetails")
        cboEntity.Focus()
        iDeleteDirty = 1
        mblnDirty = Modified.No
    End Sub

    Private Sub ClearForm()
        ' An empty code marks the details tab as holding no record.
        sFinCode = ""
        cboEntity.Text = ""
        lblEffectivePeriod.Visible = True
        cboEffectivePeriod.Visible = True
        ' Two initializer overloads reset the year, period and mapping controls. The visibility
        ' rule below must come after them, because it reads the year text they set.
        pclsTrxEffectiveCOA.gf_IntializeForm(txtEffectiveYear, cboEffectivePeriod, lblEffectiveCOA)
        pclsTrxEffectiveCOA.gf_Initializeform(dgvMapping)
        ' The period picker is shown only for non-"Year" types, and only when the year differs
        ' from sFirstYear. For example, a "Quarter" type with the year equal to sFirstYear still
        ' hides it.
        If pclsTrxEffectiveCOA.pgTransactionYearType = "Year" Then
            lblEffectivePeriod.Visible = False
            cboEffectivePeriod.Visible = False
        Else
            If txtEffectiveYear.Text = pclsTrxEffectiveCOA.sFirstYear Then
                lblEffectivePeriod.Visible = False
                cboEffectivePeriod.Visible = False
            End If
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsTrxEffectiveCOA
            ' Four checks run in order, and each must pass before the next: user rights, the
            ' confirm dialog, record validation, then the delete itself. Only a successful delete
            ' resets the form.
            If .gf_ValidateUserSecurities(False) = True Then
                ' gf_DeleteTrans receives iDeleteDirty, which is 1 only while a loaded record is
                ' shown.
                If FMergeBusiness.clsData.gf_DeleteTrans(CType(iDeleteDirty, FMergeBusiness.clsData.Modified)) = Windows.Forms.DialogResult.Yes Then
                    If .gf_ValidateRecord(ErrorProvider, sFinCode, True, cboEffectivePeriod) = True Then
                        If .gf_DeleteRecord(sFinCode, True, Me.Name) = True Then
                            .gf_ClearForm(Me)
                            bIsLoadForm = True

                            .gf_IntializeForm(dgvSummary, dgvMapping, cboEntity, txtEffectiveYear, cboEffectivePeriod, lblEffectivePeriod)
                            ClearForm()

                            bIsLoadForm = False

                            mblnDirty = Modified.No
                            iDeleteDirty = 0
                            cboEntity.Focus()
                            tabInfomation.SelectTab("tabpDetails")
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Raising the flag before Close makes tabpDetails_Leave, which can fire while the form
        ' closes, exit before resetting the controls.
        iClickTime = 1
        Me.Close()
        mblnDirty = Modified.No
        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        NavigateUp()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        NavigateDown()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnExport_Click() Handles tlbBsForm.ToolBarbtnExport_Click
        Dim thdProgress As Threading.Thread

        Dim idgResponse As System.Windows.Forms.DialogResult
        Dim sTitle As String
        Dim sEntity As String
        Dim sFileName As String

        ' Leaves before any validation if the batch-process rights check fails.
        If pclsTrxEffectiveCOA.gf_ValidateBatchProcessUserSecurities() = False Then Exit Sub

        With pclsTrxEffectiveCOA
            If .gf_Validate(ErrorProvider, cboEntity, cboEffectivePeriod) = True Then
                ''-- Add in assign file name
                sFileName = ""
                ' Default name: the previous typed name if there is one, otherwise the entity
                ' short description, " - ", and the year. Non-"Year" types also get "_" and the
                ' period, so description X, year Y and period P give "X - Y_P".
                If sExportFileName <> "" Then
                    sFileName = sExportFileName
                Else
                    sTitle = ""
                    sTitle = pclsCommon.gf_RetrieveEntityShortDesc(cboEntity.Text("Fin_Entity_Main_Code"))
                    sFileName = sTitle & " - " & txtEffectiveYear.Text
                    If pclsTrxEffectiveCOA.pgTransactionYearType <> "Year" Then sFileName = sFileName & "_" & cboEffectivePeriod.Text
                End If

                thdProgress = Nothing
                ' BackgroundProcessBar runs on a background thread started before the folder
                ' dialog opens. Both exit paths below set SplashFrom.LoadingCircle1.Active to
                ' False, whether the export completes, is cancelled or throws.
                thdProgress = New Threading.Thread(AddressOf BackgroundProcessBar)
                Try
                    Me.Cursor = Cursors.WaitCursor
                    thdProgress.Priority = Threading.ThreadPriority.Highest
                    thdProgress.IsBackground = True
                    thdProgress.Start()

                    ' Cancelling the dialog or returning an empty path skips the export and only
                    ' restores the cursor.
                    If FolderBrowserDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso FolderBrowserDialog.SelectedPath > "" Then


                        sEntity = FolderBrowserDialog.SelectedPath
                        idgResponse = gclsError.gf_ErrorHandler("Do you want to export?", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, True)
                        If idgResponse = Windows.Forms.DialogResult.OK Then

                            ' The typed name is stored in the field even if it later fails
                            ' validation, so it becomes the next default. Cancelling the prompt
                            ' returns an empty string and shows the "enter the file name" message.
                            sExportFileName = InputBox("Please enter desired file name", "save As", sFileName)
                            If sExportFileName <> "" Then
                                If FMergeBusiness.clsExtended.gf_ValidateExportFileName(sExportFileName) = True Then
                                    ' If CheckFolderExists returns False, nothing is exported and
                                    ' this code shows no message.
                                    If FMergeBusiness.clsExtended.CheckFolderExists(sEntity) Then
                                        ' Only a file with the .xls extension in the chosen folder
                                        ' counts as existing, and replacing it needs a Yes in the
                                        ' overwrite dialog.
                                        If System.IO.File.Exists(sEntity & "\" & sExportFileName & ".xls") = True Then
                                            idgResponse = gclsError.gf_DialogResult("OverWriteExcel")
                                            If idgResponse = Windows.Forms.DialogResult.Yes Then
                                                gs_ExportDetail(sEntity)
                                            Else
                                                gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                            End If
                                        Else

                                            gs_ExportDetail(sEntity)


                                        End If
                                    End If
                                Else
                                    gclsError.gf_ErrorHandler("ExportFileNameErr", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                End If
                            Else
                                gclsError.gf_ErrorHandler("Export fail, Please enter the file name", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                            End If

                        End If
                    End If
                    Me.Cursor = Cursors.Default
                    System.Windows.Forms.Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False

                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    System.Windows.Forms.Application.DoEvents()
                    SplashFrom.LoadingCircle1.Active = False
                    gclsError.gf_ErrorHandler(ex)
                End Try
            End If
        End With
    End Sub

    Private Sub gs_ExportDetail(ByRef sExportPath As String)
        With pclsTrxEffectiveCOA
            ' The folder comes in as sExportPath, and the file name comes from the sExportFileName
            ' field. The result of gf_LoadReport picks the success or failure message.
            If .gf_LoadReport(cboEntity, cboEffectivePeriod, sExportPath, True, sExportFileName, txtEffectiveYear, Me.Name) = True Then
                gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            Else
                gclsError.gf_ErrorHandler("Export fail", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
            End If
        End With
    End Sub

    Private Sub NavigateUp()
        ' The current code is kept so it can be restored if the load fails.
        Dim sPrevCode As String = sFinCode
        Try
            ' Row 0 has no row above it. From row 3 the method loads row 2, and iCurRow becomes 2
            ' only after the load succeeds.
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_EffectiveCOA_Code").Value
                bIsLoadForm = True
                Dim blnLoaded As Boolean = RetrieveFormData()
                bIsLoadForm = False
                If Not blnLoaded Then
                    ' The load failed and was reported, so the record shown keeps its code.
                    sFinCode = sPrevCode
                    Exit Sub
                End If

                iDeleteDirty = 1
                mblnDirty = Modified.No
                ' Moves only after a successful load, so iCurRow stays aligned with sFinCode.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinCode
        Try
            ' The last row, Rows.Count - 1, has no row below it; with 5 rows, iCurRow 4 does
            ' nothing.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_EffectiveCOA_Code").Value
                bIsLoadForm = True
                Dim blnLoaded As Boolean = RetrieveFormData()
                bIsLoadForm = False
                ' Same rollback as NavigateUp: a failed load keeps the previous code and row
                ' index.
                If Not blnLoaded Then
                    sFinCode = sPrevCode
                    Exit Sub
                End If

                iDeleteDirty = 1
                mblnDirty = Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab: going there resets the details controls and errors. Any
        ' other tab only focuses the entity box.
        If tabInfomation.SelectedIndex = 0 Then
            With pclsTrxEffectiveCOA
                .gf_ClearForm(Me)
                bIsLoadForm = True
                ' The last argument here is lblEffectiveCOA, unlike the calls that pass
                ' lblEffectivePeriod.
                .gf_IntializeForm(dgvSummary, dgvMapping, cboEntity, txtEffectiveYear, cboEffectivePeriod, lblEffectiveCOA)
                ClearForm()
                bIsLoadForm = False
            End With
            ErrorProvider.Clear()
            mblnDirty = Modified.No
            iDeleteDirty = 0

        Else
            cboEntity.Focus()
            mblnDirty = Modified.No
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ErrorProvider.Clear()
        ' Skipped while the Close button is running.
        If iClickTime = 1 Then Exit Sub
        ' The reset runs only when focus has moved to the tab control itself, so moving to other
        ' controls keeps the loaded record.
        If tabInfomation.Focused Then
            With pclsTrxEffectiveCOA
                ' An empty mapping grid gets one blank row before the reset, as in FormClosed.
                If dgvMapping.Rows.Count = 0 Then
                    dgvMapping.Rows.Add()
                End If
                .gf_ClearForm(Me)
                bIsLoadForm = True
                .gf_IntializeForm(dgvSummary, dgvMapping, cboEntity, txtEffectiveYear, cboEffectivePeriod, lblEffectiveCOA)
                ClearForm()
                bIsLoadForm = False
                mblnDirty = Modified.No
                iDeleteDirty = 0
            End With


        End If

    End Sub

    Private Function RetrieveFormData() As Boolean
        Try
            ' The result is gf_RetrieveRecord's return value, or False if an exception is thrown.
            ' The export-name reset and period visibility below run whatever gf_RetrieveRecord
            ' returns.
            RetrieveFormData = pclsTrxEffectiveCOA.gf_RetrieveRecord(sFinCode, cboEntity, lblEffectivePeriod, cboEffectivePeriod, txtEffectiveYear, dgvMapping)
            ' Clearing the name means the next export offers a name built from the newly loaded
            ' record.
            sExportFileName = ""
            lblEffectivePeriod.Visible = True
            cboEffectivePeriod.Visible = True

            If pclsTrxEffectiveCOA.pgTransactionYearType = "Year" Then
                lblEffectivePeriod.Visible = False
                cboEffectivePeriod.Visible = False
            Else
                If txtEffectiveYear.Text = pclsTrxEffectiveCOA.sFirstYear Then
                    lblEffectivePeriod.Visible = False
                    cboEffectivePeriod.Visible = False
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            RetrieveFormData = False
        End Try
    End Function
End Class
