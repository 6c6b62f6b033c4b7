' Imports a chart of accounts workbook for each selected entity row of a batch grid, and also
' uploads a chart-of-account mapping from a DataTable for one entity. The validation overloads
' check the batch name, the import folder and the selected rows. A per-row validation then runs
' the base-class checks before the row-based gf_SaveRecord runs the import chain. Both save paths
' read their source before calling clsConnection.gf_BeginTrans and run the import, mapping,
' segmentation and effective-COA steps inside that transaction. They commit only after the audit
' rows are written, and most failure paths roll back and call gf_DropTable and
' gf_DeleteMTableSequence. Grid rows report their work through the "Status" and "Progress" cells
' and the status cell colour. gf_AISelect fills each row's file name by matching entity short
' descriptions against the .xls and .xlsx names in the folder.
Imports System.IO
Imports FMergeBusiness
Imports FMergeBusiness.clsDataSpecific
''' <summary>
''' Calls such as gf_IntializeForm, gf_COAExits, gf_TBExits, the seven-argument gf_Validate and the
''' gf_NewBatch helpers are not declared in this class, so they resolve through the inherited
''' clsWProcessCOA or the imported FMergeBusiness namespaces.
''' </summary>
Public Class clsTrx_BatchImportMapping
    Inherits FMergeBusiness.clsWProcessCOA
    ''' <summary>
    ''' Used only by gf_IntializeEffectiveForm, to prepare the period lookup and its label before a
    ''' default period is chosen.
    ''' </summary>
    Dim pclsConvertingRuleSetup As New RalviRel.clsConvertingRuleSetup
    ''' <summary>
    ''' Used only by the row-level gf_ValidateEffectiveCOA overload, which hands the effective
    ''' period, entity and year to it.
    ''' </summary>
    Dim pclsCommonCode As New clsCommonCode

    ''' <summary>
    ''' Sets column visibility by position: index 0 and indexes 5 to 9 are hidden, and 1 to 4 are
    ''' shown. Any change to the column order of the map-result grid therefore changes what the user
    ''' sees. The save path calls it with Nothing for the lookup argument, both after a failed fill
    ''' and after a successful one.
    ''' </summary>
    Public Overloads Function gf_InitializeMapResult(ByRef dgvCOAMapResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp) As Boolean
        Try
            With dgvCOAMapResult
                ' Suspending layout makes the ten visibility changes cause a single relayout when
                ' ResumeLayout(True) runs.
                .SuspendLayout()

                dgvCOAMapResult.Columns(0).Visible = False

                'set display and hide column
                dgvCOAMapResult.Columns(1).Visible = True

                dgvCOAMapResult.Columns(2).Visible = True

                dgvCOAMapResult.Columns(3).Visible = True

                dgvCOAMapResult.Columns(4).Visible = True

                dgvCOAMapResult.Columns(5).Visible = False

                dgvCOAMapResult.Columns(6).Visible = False

                dgvCOAMapResult.Columns(7).Visible = False

                dgvCOAMapResult.Columns(8).Visible = False

                dgvCOAMapResult.Columns(9).Visible = False

                dgvCOAMapResult.RowHeadersVisible = False

                .ResumeLayout(True)

                ' Lets the grid repaint before the caller continues with the next long-running
                ' import step on the UI thread.
                Application.DoEvents()
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function
    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, so only one error is shown
    ''' at a time. The order is the batch name (only when Type is "Save"), then the folder, then at
    ''' least one selected row, then a file name on every selected row when blnDetail is True.
    ''' Example: three rows with rows 0 and 2 selected and row 2 having no file name passes the
    ''' count check (2) but fails on row 2's FileName cell.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatchName As DrateTix.FMerge_LookUp, Optional ByVal blnDetail As Boolean = True, Optional ByVal Type As String = "Save") As Boolean
        Try
            Dim intCount As Integer
            Dim intRow, indRow As Integer

            ErrorProvider.Clear()
            gf_Validate = True
            ' Any Type other than "Save" skips both batch-name checks and starts with the
            ' location.
            If Type = "Save" Then
                'Configuration Name
                If cboBatchName.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatchName, clsError.resourcesError.GetString("InvalidBatchName"))
                    Return False
                End If

                ' The name length limit is 255 characters, counted on the untrimmed text.
                If cboBatchName.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatchName, clsError.resourcesError.GetString("Max255Char"))
                    Return False
                End If
            End If

            'Location
            If Not gf_Validate(ErrorProvider, txtLocation) Then
                Return False
            End If

            ' Counts selected rows by comparing the "Select" cell to True; only the total matters,
            ' and zero stops validation here.
            intCount = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For indRow = 0 To .Rows.Count - 1
                        If .Rows(indRow).Cells("Select").Value = True Then
                            intCount = intCount + 1
                        End If
                    Next
                End If
            End With

            ' The error is attached to the grid as a whole, not to a row.
            If intCount = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                Return False
            End If

            ' Per-row file checks set ErrorText on the FileName cell of the failing row and clear
            ' it on rows that pass. Rows after the first failing one are not visited, so their
            ' ErrorText is left as it was.
            If blnDetail Then
                With dgvDetail
                    If .Rows.Count > 0 Then
                        For indRow = 0 To .Rows.Count - 1
                            If CBool(.Rows(indRow).Cells("Select").Value) Then
                                ' A FileName cell that is empty or Nothing compares equal to ""
                                ' under VB late-bound comparison, so both count as no file.
                                If .Rows(indRow).Cells("FileName").Value = "" Then
                                    .Rows(indRow).Cells("FileName").ErrorText = clsError.resourcesError.GetString("FileNotExits")
                                    Return False
                                Else
                                    .Rows(indRow).Cells("FileName").ErrorText = ""
                                End If
                            End If
                        Next
                    End If
                End With
            End If

            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
    ''' <summary>
    ''' Validates only the folder path. Because it clears the ErrorProvider itself, the larger
    ''' overload relies on having returned before any earlier error could be set.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtLocation As DrateTix.FMerge_TextBox) As Boolean
        Try
            ErrorProvider.Clear()
            ' The result stays True unless one of the two checks fails or an exception sets it to
            ' False.
            gf_Validate = True

            ' The existence check runs before the blank check, so the message shown for a blank
            ' path depends on what clsExtended.CheckFolderExists returns for it.
            If clsExtended.CheckFolderExists(txtLocation.Text) = False Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("locationNotExists"))
                Return False
            End If

            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function
    ''' <summary>
    ''' Validates one grid row before its import. It builds throwaway lookup, text and number
    ''' controls so that base-class validators written for form controls can be fed with the row's
    ''' values. Progress starts at 0 and each passed stage adds 4. A full check without re-import
    ''' reaches 20 (five steps of 4), and a re-import reaches 12. The row-based gf_SaveRecord then
    ''' adds to whatever value is left here.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef strDirectory As String, ByVal cboPeriod As DrateTix.FMerge_LookUp, ByRef intRow As Integer, ByRef blnReImport As Boolean, ByRef dgvMapResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboEffectivePeriod As DrateTix.FMerge_LookUp, ByRef txtEffectiveYear As DrateTix.FMerge_TextBox, ByRef chkEffectiveCOA As CheckBox) As Boolean
        Try
            Dim cboEntity As New DrateTix.FMerge_LookUp
            Dim cboCurrencyID As New DrateTix.FMerge_LookUp
            Dim numAverage As New DrateTix.FMerge_NumberBox
            Dim txtExportLocation As New DrateTix.FMerge_TextBox

            ' The lookups must be initialised before their Text and Tag are assigned from the row.
            Call gf_IntializeForm(cboCurrencyID, cboEntity)

            With dgvDetail
                ' An unselected row fails quietly and leaves its Status and Progress untouched.
                If .Rows(intRow).Cells("Select").Value = False Then
                    Return False
                End If

                .Rows(intRow).Cells("Progress").Value = 0
                ' The entity lookup gets the row's description as text and its entity code as Tag.
                ' The number box passed to the "ImportTB" validation holds the row's ClosingRate
                ' value.
                cboEntity.Text = CStr(dgvDetail.Rows(intRow).Cells("Description").Value)
                cboEntity.Tag = CStr(dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value)
                ' The file path is the folder joined to the row's file name, for example "C:\Imp"
                ' and "abc.xlsx" give "C:\Imp\abc.xlsx".
                txtExportLocation.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value
                numAverage.Text = CStr(dgvDetail.Rows(intRow).Cells("ClosingRate").Value)

                .Rows(intRow).Cells("Progress").Value = .Rows(intRow).Cells("Progress").Value + 4
                Application.DoEvents()

                .Rows(intRow).Cells("Status").Value = "Validation before import"
                .Rows(intRow).Cells("Progress").Value = .Rows(intRow).Cells("Progress").Value + 4
                Application.DoEvents()

                ' Runs the base validator in "ImportTB" mode with no map-result grid. A failure
                ' shows the generic import-failed text and colours the status cell.
                If gf_Validate(ErrorProvider, cboEntity, cboCurrencyID, txtExportLocation, "ImportTB", Nothing, numAverage) = False Then
                    .Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("COAImportFailed")
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                .Rows(intRow).Cells("Status").Value = "Verify is the import file exist"
                .Rows(intRow).Cells("Progress").Value = .Rows(intRow).Cells("Progress").Value + 4
                Application.DoEvents()

                ' Checks that the joined workbook path exists before any chart of accounts or
                ' trial balance check runs.
                If clsExtended.gf_DetermineIfFileExists(txtExportLocation.Text, ErrorProvider, txtExportLocation, "") = False Then
                    .Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("FileNotExits")
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                ' When blnReImport is True, both the chart-of-account existence check and the
                ' monthly TB check are skipped.
                If blnReImport = False Then
                    .Rows(intRow).Cells("Status").Value = "Verify is all the Chart of Accout"
                    .Rows(intRow).Cells("Progress").Value = .Rows(intRow).Cells("Progress").Value + 4
                    Application.DoEvents()
                    If gf_COAExits(cboCurrencyID, cboEntity) = False Then
                        .Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("COAImportFailed")
                        .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Return False
                    End If
                End If

                If blnReImport = False Then
                    .Rows(intRow).Cells("Status").Value = "Verify is monthly tb exists"
                    .Rows(intRow).Cells("Progress").Value = .Rows(intRow).Cells("Progress").Value + 4
                    Application.DoEvents()
                    ' gf_TBExits receives "MSGBOX" as its mode argument here.
                    If gf_TBExits(cboCurrencyID, cboEntity, "MSGBOX") = False Then
                        .Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("COAImportFailed")
                        .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Return False
                    End If
                End If
                ' The effective-COA check writes its own status text and colour on failure, so
                ' none is set here.
                If Not gf_ValidateEffectiveCOA(chkEffectiveCOA, cboEffectivePeriod, cboEntity, txtEffectiveYear, dgvDetail, intRow) Then
                    Return False
                End If
            End With


            Return True
        Catch ex As Exception
            ' On an exception, only the message is written to Status; the cell colour and Progress
            ' are left as they were.
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True as soon as any row either has a non-empty file name or is selected, and False
    ''' for an empty grid or when no row has either.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim intRow As Integer

        Try
            gf_ValidateCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For intRow = 0 To .Rows.Count - 1
                        With .Rows(intRow)
                            ' Or, not OrElse, is used, so both the file-name test and the Select
                            ' test are evaluated for every row visited.
                            If clsExtended.IsDBStrNull(.Cells("FileName").Value) <> "" Or .Cells("Select").Value = True Then
                                Return True
                            End If
                        End With
                    Next
                End If
            End With

            Return gf_ValidateCopy
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Imports one selected grid row end to end. The workbook is read before the transaction
    ''' starts. Import, mapping, level-four update, formula validation, segmentation and the
    ''' optional effective-COA step then run inside it, followed by the audit rows, the commit and
    ''' the cleanup of temporary tables. Progress adds 8 for each of six stages on top of what the
    ''' per-row validation left, for example 20 + 48 = 68, and is then set to 100 when the row
    ''' completes.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef strDirectory As String, ByRef intRow As Integer, ByRef dgvMapResult As DrateTix.FMerge_DataGridViewEntry, ByRef blnIncludeSegment As Boolean, ByRef sFormName As String, ByRef chkEffectiveCOA As CheckBox, ByRef cboEffectivePeriod As DrateTix.FMerge_LookUp, ByRef txtYearLock As DrateTix.FMerge_TextBox) As Boolean
        Dim strMessage As String = ""
        Try
            Dim cboEntity As New DrateTix.FMerge_LookUp
            Dim cboCurrencyID As New DrateTix.FMerge_LookUp
            Dim txtExportLocation As New DrateTix.FMerge_TextBox
            Dim numAverage As New DrateTix.FMerge_NumberBox
            Dim numClosing As New DrateTix.FMerge_NumberBox
            Dim pbr As New ProgressBar
            Dim chkImported As New CheckBox
            Dim ErrorProvider As New ErrorProvider
            Dim strMsg As String = ""

            With dgvDetail
                .Rows(intRow).Cells("Status").Value = "Initialize Data..."
                Application.DoEvents()

                Call gf_IntializeForm(cboCurrencyID, cboEntity)

                ' The selection is rechecked after the form initialisation, so an unselected row
                ' returns False with only the "Initialize Data..." status written.
                If .Rows(intRow).Cells("Select").Value = False Then
                    Return False
                End If

                txtExportLocation.Text = strDirectory & "\" & .Rows(intRow).Cells("FileName").Value
                cboEntity.Text = CStr(.Rows(intRow).Cells("Description").Value)
                cboEntity.Tag = .Rows(intRow).Cells("Fin_Entity_Main_Code").Value
                ' The entity lookup receives its text, its Tag and a ReturnID call with the same
                ' entity code. Later steps read the code through
                ' cboEntity.Text("Fin_Entity_Main_Code").
                cboEntity.ReturnID(CStr(dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value), "Fin_Entity_Main_Code")
                ' Unlike the validation overload, the average and closing rates go into separate
                ' number boxes here.
                numAverage.Text = dgvDetail.Rows(intRow).Cells("AverageRate").Value
                numClosing.Text = dgvDetail.Rows(intRow).Cells("ClosingRate").Value
                .Rows(intRow).Cells("Progress").Value = .Rows(intRow).Cells("Progress").Value + 8
                Application.DoEvents()

                .Rows(intRow).Cells("Status").Value = "Import Chart of account"
                .Rows(intRow).Cells("Progress").Value = .Rows(intRow).Cells("Progress").Value + 8
                Application.DoEvents()
                Dim dtsResult As New DataSet

                ' gf_DeleteErrorWorksheet is called on the workbook before it is read, with the
                ' same folder and file name that the later segmentation step uses.
                gf_DeleteErrorWorksheet(strDirectory, .Rows(intRow).Cells("FileName").Value)
                strMessage = ""

                ' Reading the chart of accounts happens before gf_BeginTrans, so a failure here
                ' has no transaction to roll back and only the temporary table and sequence are
                ' cleaned up. A message filled in by the callee takes priority over the generic
                ' import-failed text.
                If gf_NewBatchGetChartOfAccount(txtExportLocation, cboCurrencyID, cboEntity, pbr, dtsResult, strMessage, True, blnIncludeSegment) = False Then
                    Call gf_DropTable()
                    Call gf_DeleteMTableSequence()
                    .Rows(intRow).Cells("Status").Value = IIf(strMessage <> "", strMessage, clsError.resourcesError.GetString("COAImportFailed") & "- Chart of account")
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                ' From this point the database work shares one transaction on clsConnection. It is
                ' committed only after both audit-trail inserts succeed.
                clsConnection.gf_BeginTrans()
                strMessage = ""

                If gf_NewBatchImportChartOfAccount(cboCurrencyID, cboEntity, dtsResult) = False Then
                    Call clsConnection.gf_RollbackTrans()
                    .Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("COAImportFailed") & "- Chart of account "
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Call gf_DropTable()
                    Call gf_DeleteMTableSequence()
                    Return False
                End If

                .Rows(intRow).Cells("Status").Value = "Initialize Account Mapping"
                .Rows(intRow).Cells("Progress").Value = .Rows(intRow).Cells("Progress").Value + 8
                Application.DoEvents()

                If gf_NewBatchChartOfAccountMapping(cboCurrencyID, cboEntity) = False Then
                    Call clsConnection.gf_RollbackTrans()
                    .Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("COAImportFailed") & "- Mapping "
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Call gf_DropTable()
                    Call gf_DeleteMTableSequence()
                    Return False
                End If

                .Rows(intRow).Cells("Status").Value = "Update level four account code"
                .Rows(intRow).Cells("Progress").Value = .Rows(intRow).Cells("Progress").Value + 8
                Application.DoEvents()

                ' Layout of the map-result grid is suspended while the level-four results are
                ' loaded into it.
                dgvMapResult.SuspendLayout()

                If gf_NewBatchUpdateLevelFourMapResult(dgvMapResult, cboCurrencyID, cboEntity, chkImported) = False Then
                    gf_InitializeMapResult(dgvMapResult, Nothing)
                    Call clsConnection.gf_RollbackTrans()
                    .Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("COAImportFailed") & "- Validation "
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Call gf_DropTable()
                    Call gf_DeleteMTableSequence()
                    Return False
                End If
                ' Column visibility is applied again after the fill because gf_InitializeMapResult
                ' works by column position.
                gf_InitializeMapResult(dgvMapResult, Nothing)
                dgvMapResult.ResumeLayout(True)

                .Rows(intRow).Cells("Status").Value = "Validate Import Chart of account formula"
                .Rows(intRow).Cells("Progress").Value = .Rows(intRow).Cells("Progress").Value + 8
                Application.DoEvents()
                ' The base validator runs in "COAMap" mode against the filled map-result grid and
                ' the closing rate.
                If gf_Validate(ErrorProvider, cboEntity, cboCurrencyID, txtExportLocation, "COAMap", dgvMapResult, numClosing) = False Then
                    Call clsConnection.gf_RollbackTrans()
                    .Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("COAImportFailed") & "- Validate "
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                .Rows(intRow).Cells("Status").Value = "Update Import Chart of account segmentation"
                .Rows(intRow).Cells("Progress").Value = .Rows(intRow).Cells("Progress").Value + 8
                Application.DoEvents()

                dgvMapResult.SuspendLayout()
                ' blnIncludeSegment chooses the source of segment classification. When True, the
                ' workbook is segmented through gf_UpdateMapSegmentationNew, and its error text
                ' points the user to the "COA_SegmentError" worksheet. When False,
                ' gf_UpdateCOAMapNCOAMapExtendSegment is called with the entity code and an empty
                ' string.
                If blnIncludeSegment = True Then
                    If gf_UpdateMapSegmentationNew(cboCurrencyID, cboEntity, strDirectory, .Rows(intRow).Cells("FileName").Value) = False Then
                        Call clsConnection.gf_RollbackTrans()
                        .Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("COAImportFailed") & _
                                                    ". Error occurs on updating chart of account mapping" & vbCrLf & _
                                                    "with segment classification. Please refer to worksheet(""COA_SegmentError"") for further details."
                        .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                        Call gf_DropTable()
                        Call gf_DeleteMTableSequence()
                        Return False
                    End If
                Else
                    If gf_UpdateCOAMapNCOAMapExtendSegment(cboEntity.Text("Fin_Entity_Main_Code"), "") = False Then
                        Call clsConnection.gf_RollbackTrans()
                        .Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("COAImportFailed") & _
                                                    ". Error occurs on updating chart of account mapping" & vbCrLf & _
                                                    "with segment classification."
                        .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Return False
                    End If
                End If
                dgvMapResult.ResumeLayout(True)
                ' The effective-COA save runs only when the checkbox is ticked. It uses the entity
                ' code and the effective period code, and any text it returns in strMsg is not
                ' shown.
                If chkEffectiveCOA.Checked Then
                    If pf_SaveEffectiveCOA(cboEntity.Text("Fin_Entity_Main_Code"), cboEffectivePeriod.Text("Fin_Period_Code"), strMsg) = False Then
                        Call clsConnection.gf_RollbackTrans()
                        .Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("COAImportFailed") & _
                                                     ". Error occurs on process the Effective COA"
                        .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Call gf_DropTable()
                        Call gf_DeleteMTableSequence()
                        Return False
                    End If
                End If


                ' The audit row records the form name, the full workbook path and the entity text
                ' with the action "Import".
                If clsExtended.gf_AuditTrialInsert(sFormName, txtExportLocation.Text, "", "", "", "", "", "", cboEntity.Text, "", "", "", "", "", "Import") = False Then
                    .Rows(intRow).Cells("Status").Value = "Import failed."
                    .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Return False
                End If

                Dim strPeriodCode As String = "", strSQL As String = ""
                Dim dtsYearLock As New DataSet

                ' For an effective-COA import, a second audit row is written under
                ' "Trx_EffectiveCOA" with the lock year and the fiscal period of the code selected
                ' in cboPeriod. If no period row is found, strPeriodCode stays "". Single quotes
                ' in the code are doubled before it is placed in the SQL literal.
                If chkEffectiveCOA.Checked Then
                    strSQL = "SELECT FiscalPeriod FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"
                    dtsYearLock = clsConnection.gf_ExecuteDataset(strSQL)
                    With dtsYearLock
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    strPeriodCode = .Rows(0).Item("FiscalPeriod")
                                End If
                            End With
                        End If
                    End With
                    If clsExtended.gf_AuditTrialInsert("Trx_EffectiveCOA", txtExportLocation.Text, "", "", "", "", "", "", cboEntity.Text, "", "", txtYearLock.Text, strPeriodCode, "", "Import") = False Then
                        .Rows(intRow).Cells("Status").Value = "Import failed."
                        .Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Return False
                    End If
                End If
                ' Completion sets Progress to 100 and colours the status green before the commit,
                ' then the temporary table and sequence are removed.
                .Rows(intRow).Cells("Status").Value = "Completed"
                .Rows(intRow).Cells("Progress").Value = 100

                .Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen
                clsConnection.gf_CommitTrans()

                Call gf_DropTable()
                Call gf_DeleteMTableSequence()
            End With

            Return True
        Catch ex As Exception
            ' Any exception rolls back, cleans up the temporary objects and shows the exception
            ' message in the row's Status.
            clsConnection.gf_RollbackTrans()
            Call gf_DropTable()
            Call gf_DeleteMTableSequence()
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Saves a mapping for one entity from an in-memory DataTable instead of a workbook. It follows
    ''' the same order as the row import: read, begin the transaction, import, map, level-four
    ''' update, segmentation, effective COA, two "Upload" audit rows, commit. The effective-COA step
    ''' always runs here. The result is set to True at the start and returned unchanged on success.
    ''' Errors are reported on btnMapAdd through the ErrorProvider.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef dtblMapping As DataTable, ByRef btnMapAdd As System.Windows.Forms.Button, ByRef cboEffectivePeriod As DrateTix.FMerge_LookUp, ByRef txtYearLock As DrateTix.FMerge_TextBox, ByRef sFormName As String) As Boolean
        Try
            gf_SaveRecord = True
            ErrorProvider.Clear()
            Dim cboCurrencyID As New DrateTix.FMerge_LookUp
            Dim strMessage As String = ""
            ' This local lookup is configured with a query over group-level entities (IsGroup =
            ' 'True') in the current group, returning the Description column. It is then passed to
            ' the import and mapping helpers.
            With cboCurrencyID
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "Where M_Entity_Main.Group_Code='" & clsData.GroupId & "' AND M_Entity_Main.IsGroup='True'"
                .ReturnValue = "Description"
            End With

            Dim dtsResult As New DataSet
            strMessage = ""
            ' The entity code is kept in Tag for the duration of the save and reset to "" only
            ' after a successful commit.
            cboEntity.Tag = cboEntity.Text("Fin_Entity_Main_Code")
            If gf_NewBatchGetChartOfAccount(dtblMapping, cboEntity, dtsResult) = False Then
                Call gf_DropTable()
                Call gf_DeleteMTableSequence()
                ErrorProvider.SetError(btnMapAdd, clsError.resourcesError.GetString("COAImportFailed") & "- Chart of account")
                Return False
            End If

            clsConnection.gf_BeginTrans()

            strMessage = ""
            If gf_NewBatchImportChartOfAccount(cboCurrencyID, cboEntity, dtsResult) = False Then
                Call clsConnection.gf_RollbackTrans()
                ErrorProvider.SetError(btnMapAdd, clsError.resourcesError.GetString("COAImportFailed") & "- Chart of account")
                Call gf_DropTable()
                Call gf_DeleteMTableSequence()
                Return False
            End If

            If gf_NewBatchChartOfAccountMapping(cboCurrencyID, cboEntity) = False Then
                Call clsConnection.gf_RollbackTrans()
                ErrorProvider.SetError(btnMapAdd, clsError.resourcesError.GetString("COAImportFailed") & "- Mapping")
                Call gf_DropTable()
                Call gf_DeleteMTableSequence()
                Return False
            End If

            ' This path uses the Detail variant of the level-four update and
            ' gf_UpdateMapSegmentationEditCOAMap, neither of which needs a grid or a workbook.
            If gf_NewBatchUpdateLevelFourMapResultDetail(cboCurrencyID, cboEntity) = False Then
                Call clsConnection.gf_RollbackTrans()
                ErrorProvider.SetError(btnMapAdd, clsError.resourcesError.GetString("COAImportFailed") & "- Validation")
                Call gf_DropTable()
                Call gf_DeleteMTableSequence()
                Return False
            End If
            If gf_UpdateMapSegmentationEditCOAMap(cboCurrencyID, cboEntity) = False Then
                Call clsConnection.gf_RollbackTrans()
                ErrorProvider.SetError(btnMapAdd, clsError.resourcesError.GetString("COAImportFailed") & _
                                                    ". Error occurs on updating chart of account mapping" & vbCrLf & _
                                                    "with segment classification.")
                Call gf_DropTable()
                Call gf_DeleteMTableSequence()
                Return False
            End If
            If pf_SaveEffectiveCOA(cboEntity.Text("Fin_Entity_Main_Code"), cboEffectivePeriod.Text("Fin_Period_Code"), strMessage) = False Then
                Call clsConnection.gf_RollbackTrans()
                ErrorProvider.SetError(btnMapAdd, clsError.resourcesError.GetString("COAImportFailed") & _
                                                     ". Error occurs on process the Effective COA")
                Call gf_DropTable()
                Call gf_DeleteMTableSequence()
                Return False
            End If
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", cboEntity.Text, "", "", "", "", "", "Upload") = False Then
                ErrorProvider.SetError(btnMapAdd, "Upload failed.")
                Return False
            End If
            Dim strPeriodCode As String = "", strSQL As String = ""
            Dim dtsYearLock As New DataSet
            ' The fiscal period for the second audit row is looked up from cboPeriod, and it stays
            ' "" when no matching period exists.
            strSQL = "SELECT FiscalPeriod FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"
            dtsYearLock = clsConnection.gf_ExecuteDataset(strSQL)
            With dtsYearLock
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strPeriodCode = .Rows(0).Item("FiscalPeriod")
                        End If
                    End With
                End If
            End With
            If clsExtended.gf_AuditTrialInsert("Trx_EffectiveCOA", "", "", "", "", "", "", "", cboEntity.Text, "", "", txtYearLock.Text, strPeriodCode, "", "Upload") = False Then
                ErrorProvider.SetError(btnMapAdd, "Upload failed.")
                Return False
            End If

            clsConnection.gf_CommitTrans()

            Call gf_DropTable()
            Call gf_DeleteMTableSequence()
            cboEntity.Tag = ""
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            Call gf_DropTable()
            Call gf_DeleteMTableSequence()
            ErrorProvider.SetError(btnMapAdd, ex.Message.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Starts the search from the form's top-level controls but only descends into those that
    ''' contain children; top-level controls themselves are not matched. Each recursive call passes
    ''' a Control, so it resolves to the private overload that does the matching.
    ''' </summary>
    Public Sub gf_FindFormControl(ByRef inForm As Form, ByRef txtExportFolder As DrateTix.FMerge_TextBox, ByRef txtExportLocation As TextBox, ByRef cboEntity As DrateTix.FMerge_LookUp)
        Dim ctlEachControl As System.Windows.Forms.Control
        For Each ctlEachControl In inForm.Controls
            If ctlEachControl.Controls.Count > 0 Then
                'Source
                Call gf_FindFormControl(ctlEachControl, txtExportFolder, txtExportLocation, cboEntity)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Walks one container. A TextBox named "txtImportLocation" receives the export folder text, a
    ''' grid named "dgvDetails" gets its entity row filled, and any other control with children is
    ''' searched recursively. Select Case True takes the first TypeOf that matches, so a matched
    ''' TextBox or grid is never descended into.
    ''' </summary>
    Private Sub gf_FindFormControl(ByRef ctrl As Control, ByRef txtExportFolder As DrateTix.FMerge_TextBox, ByRef txtExportLocation As TextBox, ByRef cboEntity As DrateTix.FMerge_LookUp)
        Dim ctlEachControl As System.Windows.Forms.Control
        For Each ctlEachControl In ctrl.Controls
            Select Case True
                Case TypeOf ctlEachControl Is TextBox
                    If ctlEachControl.Name = "txtImportLocation" Then
                        ctlEachControl.Text = txtExportFolder.Text
                    End If
                Case TypeOf ctlEachControl Is DrateTix.FMerge_DataGridViewEntry
                    If ctlEachControl.Name = "dgvDetails" Then
                        Call gf_FormLoadDataGrid(ctlEachControl, txtExportLocation, cboEntity)
                    End If

                Case Else
                    If ctlEachControl.Controls.Count > 0 Then
                        Call gf_FindFormControl(ctlEachControl, txtExportFolder, txtExportLocation, cboEntity)
                    End If
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Marks only the first row whose entity code equals the lookup's code. It stores just the last
    ''' path segment of the export location, for example "C:\Data\Jan\ent01.xlsx" becomes
    ''' "ent01.xlsx", and selects that row.
    ''' </summary>
    Private Sub gf_FormLoadDataGrid(ByRef dgControls As DrateTix.FMerge_DataGridViewEntry, ByRef txtExportLocation As TextBox, ByRef cboEntity As DrateTix.FMerge_LookUp)
        Dim intRow As Integer
        With dgControls
            If .Rows.Count > 0 Then
                For intRow = 0 To .Rows.Count - 1
                    If .Rows(intRow).Cells("Fin_Entity_Main_Code").Value = cboEntity.Text("Fin_Entity_Main_Code") Then
                        Dim Words() = Split(Trim(txtExportLocation.Text), "\")
                        .Rows(intRow).Cells("FileName").Value = Words(Words.Length - 1)
                        .Rows(intRow).Cells("Select").Value = True
                        Exit Sub
                    End If
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' Checks the user group's permission on the "COAMapping" form: save rights when blnIsSave is
    ''' True, otherwise delete rights. An exception is reported and returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                Return clsData.gf_ValidateAllowSaveForm("COAMapping", clsData.UserGroupId)
            Else
                Return clsData.gf_ValidateAllowDeleteForm("COAMapping", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks the user group's process permission on the "COAMapping" form, which covers the batch
    ''' import.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            Return clsData.gf_ValidateAllowProcessForm("COAMapping", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Prepares the effective-COA controls. It fills the period lookup through
    ''' pclsConvertingRuleSetup, sets the year box to the current year and selects a default period
    ''' for that fiscal year in the current group. When TransactionYearType is neither "Quarter" nor
    ''' "Period", no period is selected.
    ''' </summary>
    Public Function gf_IntializeEffectiveForm(ByRef txtYearLock As DrateTix.FMerge_TextBox, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label) As Boolean
        Try
            Dim strSQL As String = "", strPeriodCode As String = ""
            Dim dtsYearLock As New DataSet
            pclsConvertingRuleSetup.gf_IntializeForm(cboPeriod, lblPeriod)
            txtYearLock.Text = clsData.CurrentYear
            Dim strFiscalYear As String = txtYearLock.Text
            strFiscalYear = strFiscalYear.Replace("'", "''")
            ' In "Quarter" mode, the CTE groups periods by year and quarter, keeping each
            ' quarter's highest period code and earliest start date. The outer query then picks
            ' the quarter that starts first in the fiscal year and returns its highest period
            ' code. Example: a first quarter with periods P01, P02 and P03 yields P03. The leading
            ' semicolon ends any earlier statement, as T-SQL requires before WITH.
            If clsData.TransactionYearType = "Quarter" Then
                strSQL = ";WITH #Quarter (Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code, StartDate) AS " & _
                    "    ( " & _
                    "        SELECT A.Fin_Year_Code, B.Fin_Quater_Code, MAX(B.Fin_Period_Code) AS MaxFinPeriodCode, " & _
                    "               MIN(B.StartDate) AS MINStartDate " & _
                    "        FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                    "        WHERE B.GroupCode = '" & clsData.GroupId & "' " & _
                    "        GROUP BY A.Fin_Year_Code, B.Fin_Quater_Code " & _
                    "    ) " & _
                    "SELECT Fin_Period_Code FROM #Quarter A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                    "WHERE B.GroupCode = '" & clsData.GroupId & "' AND FiscalYear = '" & strFiscalYear & "' AND " & _
                    "      A.StartDate = (SELECT MIN(A.StartDate) " & _
                    "                     FROM #Quarter A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON " & _
                    "                          A.Fin_Year_Code = B.Fin_Year_Code " & _
                    "                     WHERE B.GroupCode = '" & clsData.GroupId & "' AND FiscalYear = '" & strFiscalYear & "')"
                dtsYearLock = clsConnection.gf_ExecuteDataset(strSQL)
                With dtsYearLock
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                strPeriodCode = .Rows(0).Item("Fin_Period_Code")
                            End If
                        End With
                    End If
                End With
                If strPeriodCode <> "" Then
                    cboPeriod.ReturnID(strPeriodCode, "Fin_Period_Code")
                End If
            ElseIf clsData.TransactionYearType = "Period" Then
                ' In "Period" mode, the period with the earliest StartDate in the fiscal year is
                ' chosen, for example P01 out of P01 to P12.
                strSQL = "SELECT Fin_Period_Code FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code WHERE B.GroupCode = '" & clsData.GroupId & "' AND FiscalYear = '" & strFiscalYear & "' AND " & _
                         "      A.StartDate = (SELECT MIN(A.StartDate) " & _
                         "                     FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON " & _
                         "                          A.Fin_Year_Code = B.Fin_Year_Code " & _
                         "                     WHERE B.GroupCode = '" & clsData.GroupId & "' AND FiscalYear = '" & strFiscalYear & "')"
                dtsYearLock = clsConnection.gf_ExecuteDataset(strSQL)
                With dtsYearLock
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                strPeriodCode = .Rows(0).Item("Fin_Period_Code")
                            End If
                        End With
                    End If
                End With
                If strPeriodCode <> "" Then
                    cboPeriod.ReturnID(strPeriodCode, "Fin_Period_Code")
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        End Try
    End Function
    ''' <summary>
    ''' Form-level check used only when the effective-COA box is ticked. It requires a non-blank
    ''' period and then defers to clsData.gf_ValidateYearLock. An unticked box always passes.
    ''' </summary>
    Public Function gf_ValidateEffectiveCOA(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef chkEffectiveCOA As CheckBox, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean

        Try
            ErrorProvider.Clear()
            If chkEffectiveCOA.Checked Then

                If cboPeriod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                    Return False
                End If

                If Not clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False

        End Try
    End Function
    ''' <summary>
    ''' Row-level check for the batch import. The result is True unless the box is ticked and
    ''' pclsCommonCode rejects the period, entity and year, in which case the reason is written to
    ''' the row's Status in yellow.
    ''' </summary>
    Public Function gf_ValidateEffectiveCOA(ByRef chkEffectiveCOA As CheckBox, ByRef cboEffectivePeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef txtEffectiveYear As DrateTix.FMerge_TextBox, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef intRow As Integer) As Boolean
        Try
            gf_ValidateEffectiveCOA = True
            If chkEffectiveCOA.Checked Then
                If Not pclsCommonCode.gf_ValidateEffectiveCOA(cboEffectivePeriod, cboEntity, txtEffectiveYear) Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("InvalidEffectiveCOA")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                    Return False
                End If

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Auto-matches workbooks in the import folder to entities by short description. It exits
    ''' silently if the folder check fails or if the group has no entities.
    ''' </summary>
    Public Sub gf_AISelect(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef ChkAll As CheckBox)
        Try
            ErrorProvider.Clear()

            If gf_Validate(ErrorProvider, txtImportLocation) = False Then
                Exit Sub
            End If
            ' ChkAll is checked at the start and cleared only when at least one file matched, so
            ' every early exit and a run with no match leave it checked.
            ChkAll.Checked = True
            Dim dtsEntity As New DataSet, strEntityCode As String = "", strSQL As String = ""
            ' The group's entities are loaded once and later used as an in-memory lookup from
            ' entity code to short description. An empty result ends the routine without any
            ' message.
            strSQL = "SELECT Fin_Entity_Main_Code, Short_Description FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & clsData.GroupId & "' ORDER BY EntityFrontCode "
            dtsEntity = clsConnection.gf_ExecuteDataset(strSQL)

            With dtsEntity
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            Exit Sub
                        End If
                    End With
                End If
            End With

            Dim disExcel As New DirectoryInfo(txtImportLocation.Text)
            Dim intCountCheck As Integer
            ' One row per workbook. FileNameNoExtWithSpace pads the lowercased name with a space
            ' on each side so that whole-word matching works at both ends of the name.
            Dim dtaFile As New DataTable

            'File
            With dtaFile
                .Columns.Add("FileName", GetType(String))
                .Columns.Add("ExtName", GetType(String))
                .Columns.Add("FileNameNoExt", GetType(String))
                .Columns.Add("FileNameNoExtWithSpace", GetType(String))
                .Columns.Add("FullName", GetType(String))
                .Columns.Add("Location", GetType(String))
            End With

            Dim fiExcel As FileInfo
            Dim dtrNewFIle As DataRow
            Dim strFileName As String
            Dim strExtName As String
            Dim strFileNameNoExt As String

            'Add Data into Datagridview 
            Try
                Dim aryFiExcel2003 As FileInfo()
                ' A three-character pattern such as "*.xls" also returns files whose extension
                ' only starts with ".xls", such as ".xlsx". The exact extension test below keeps
                ' those files from being added twice, once here and once by the "*.xlsx" pass.
                aryFiExcel2003 = disExcel.GetFiles("*.xls")

                For Each fiExcel In aryFiExcel2003
                    If String.Equals(fiExcel.Extension, ".xls", StringComparison.OrdinalIgnoreCase) Then
                        strFileName = fiExcel.Name
                        strExtName = fiExcel.Extension
                        strFileNameNoExt = fiExcel.Name
                        ' The extension is stripped by text replacement and the rest is
                        ' lowercased. For example, "ABC Entity.xls" becomes "abc entity", stored
                        ' padded as " abc entity ".
                        strFileNameNoExt = strFileNameNoExt.Replace(strExtName, "")
                        strFileNameNoExt = strFileNameNoExt.ToLower
                        dtrNewFIle = dtaFile.NewRow
                        dtrNewFIle.Item("FileName") = strFileName
                        dtrNewFIle.Item("ExtName") = strExtName
                        dtrNewFIle.Item("FileNameNoExt") = strFileNameNoExt
                        dtrNewFIle.Item("FileNameNoExtWithSpace") = " " & strFileNameNoExt & " "
                        dtrNewFIle.Item("FullName") = fiExcel.FullName
                        dtrNewFIle.Item("Location") = txtImportLocation.Text
                        dtaFile.Rows.Add(dtrNewFIle)
                    End If
                Next

                Dim aryFiExcel2007 As FileInfo()
                aryFiExcel2007 = disExcel.GetFiles("*.xlsx")

                For Each fiExcel In aryFiExcel2007
                    strFileName = fiExcel.Name
                    strExtName = fiExcel.Extension
                    strFileNameNoExt = fiExcel.Name
                    strFileNameNoExt = strFileNameNoExt.Replace(strExtName, "")
                    strFileNameNoExt = strFileNameNoExt.ToLower
                    dtrNewFIle = dtaFile.NewRow
                    dtrNewFIle.Item("FileName") = strFileName
                    dtrNewFIle.Item("ExtName") = strExtName
                    dtrNewFIle.Item("FileNameNoExt") = strFileNameNoExt
                    dtrNewFIle.Item("FileNameNoExtWithSpace") = " " & strFileNameNoExt & " "
                    dtrNewFIle.Item("FullName") = fiExcel.FullName
                    dtrNewFIle.Item("Location") = txtImportLocation.Text
                    dtaFile.Rows.Add(dtrNewFIle)
                Next
            Catch ex As Exception
            End Try

            If dtaFile.Rows.Count = 0 Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("NoExcelFolder"))
                Exit Sub
            End If

            'Check file name  by contain the name of entity
            Dim intCountMark As Integer
            Dim intRow As Integer

            Dim strEntityShortDesceiption As String = ""
            Dim arydasRows() As DataRow = Nothing
            ' The number of already-selected rows chooses the mode. With none selected, every row
            ' is tried and matched rows become selected. With some selected, only those rows are
            ' matched, and a miss clears their file name but keeps the selection.
            With dgvDetails
                If .Rows.Count > 0 Then
                    For intRow = 0 To .Rows.Count - 1
                        If .Rows(intRow).Cells("Select").Value = True Then
                            intCountCheck = intCountCheck + 1
                        End If
                    Next
                End If
            End With

            intCountMark = 0

            If intCountCheck = 0 Then
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For intRow = 0 To .Rows.Count - 1
                            strEntityCode = .Rows(intRow).Cells("Fin_Entity_Main_Code").Value
                            strEntityShortDesceiption = ""
                            arydasRows = dtsEntity.Tables(0).Select("Fin_Entity_Main_Code = '" & strEntityCode & "'")
                            If arydasRows.Length > 0 Then
                                strEntityShortDesceiption = CStr(arydasRows(0).Item("Short_Description"))
                                clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strEntityShortDesceiption)
                                ' Lowercasing matches the lowercased file names, and doubling
                                ' single quotes keeps the description a valid literal in the
                                ' DataTable.Select filter.
                                strEntityShortDesceiption = strEntityShortDesceiption.ToLower.Replace("'", "''")
                                '' The short description matches only as a whole word of the file name.
                                arydasRows = dtaFile.Select("FileNameNoExtWithSpace LIKE '% " & strEntityShortDesceiption & " %' OR FileNameNoExtWithSpace = ' " & strEntityShortDesceiption & " ' OR FileNameNoExtWithSpace LIKE '% " & strEntityShortDesceiption & " '")
                                If arydasRows.Length > 0 Then
                                    ' When several files match, the first one in the table wins;
                                    ' .xls files come before .xlsx files and otherwise keep
                                    ' directory order. Example: short description "abc" matches "
                                    ' abc entity " but not " xabc entity ".
                                    .Rows(intRow).Cells("FileName").Value = arydasRows(0).Item("FileName")
                                    .Rows(intRow).Cells("Select").Value = True
                                    intCountMark = intCountMark + 1
                                End If
                            End If
                        Next
                    End If
                End With
            Else
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For intRow = 0 To .Rows.Count - 1
                            If .Rows(intRow).Cells("Select").Value = True Then
                                strEntityCode = .Rows(intRow).Cells("Fin_Entity_Main_Code").Value
                                strEntityShortDesceiption = ""
                                arydasRows = dtsEntity.Tables(0).Select("Fin_Entity_Main_Code = '" & strEntityCode & "'")
                                If arydasRows.Length > 0 Then
                                    strEntityShortDesceiption = CStr(arydasRows(0).Item("Short_Description"))
                                    clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strEntityShortDesceiption)
                                    strEntityShortDesceiption = strEntityShortDesceiption.ToLower.Replace("'", "''")
                                    '' The short description matches only as a whole word of the file name.
                                    arydasRows = dtaFile.Select("FileNameNoExtWithSpace LIKE '% " & strEntityShortDesceiption & " %' OR FileNameNoExtWithSpace = ' " & strEntityShortDesceiption & " ' OR FileNameNoExtWithSpace LIKE '% " & strEntityShortDesceiption & " '")
                                    If arydasRows.Length > 0 Then
                                        ' Only the file name is set here, because this branch
                                        ' visits rows that are already selected.
                                        .Rows(intRow).Cells("FileName").Value = arydasRows(0).Item("FileName")
                                        intCountMark = intCountMark + 1
                                    Else
                                        .Rows(intRow).Cells("FileName").Value = ""
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With
            End If
            ' The count covers both modes. With no match, a warning keyed "NoFileNameMatch" is
            ' shown and ChkAll stays checked.
            If intCountMark = 0 Then
                Call gclsError.gf_ErrorHandler("NoFileNameMatch", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                ChkAll.Checked = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub
End Class
