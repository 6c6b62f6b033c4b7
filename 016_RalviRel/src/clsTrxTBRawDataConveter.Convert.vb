' Converts trial balance workbooks listed in a grid into saved and exported trial balance data,
' one selected grid row at a time. gf_ConvertTB takes each row through validation, a file and
' worksheet check, and a column mapping taken from either the form's text boxes or the entity's
' M_Entity_TBFormatProfile row. It then reads the sheet through a temporary copy, runs rounding
' and threshold checks and a zero-total check, saves, optionally exports, and writes an audit
' trail entry. Each step reports into the row's Status and Progress cells, and a per-row bProceed
' flag skips the remaining steps once one fails. The two gf_Validate overloads form the first
' gate: the row overload checks selection and the import rules, then calls the entity overload for
' the setup-account checks. Steps share state through the local datasets, the sheet-name list
' alExcel and the non-local sErrorType and sErrorMsg.
Imports FMergeBusiness
Imports RalviRel
Imports Microsoft.Office.Interop
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class clsTrxTBRawDataConveter
    Inherits clsData

    ''' <summary>
    ''' Most parameters are form controls, read only for their current Text or Checked values, and
    ''' the grid is also the output, since every row's outcome is written into its Status and
    ''' Progress cells. The result is False when a row fails the file check, the worksheet check or
    ''' column handling, or throws. Failures found by validation, rounding, the no-data and
    ''' zero-total checks, saving, export or the audit insert show only in the grid and leave the
    ''' result True.
    ''' </summary>
    Public Function gf_ConvertTB(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                              ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                              ByRef strImportLocation As String, _
                              ByRef strExportLocation As String, _
                              ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                              ByRef txtAccountCode As DrateTix.FMerge_TextBox, _
                              ByRef txtDesc As DrateTix.FMerge_TextBox, _
                              ByRef txtDebit As DrateTix.FMerge_TextBox, _
                              ByRef txtCredit As DrateTix.FMerge_TextBox, _
                              ByRef txtStartRow As DrateTix.FMerge_NumberBox, _
                              ByRef txtPrefix As DrateTix.FMerge_TextBox, _
                              ByRef txtMinThres As DrateTix.FMerge_NumberBox, _
                              ByRef chkExcludeZeroAmtNotRE As CheckBox, _
                              ByRef chkDoNotExport As CheckBox, _
                              ByRef txtMaxThres As DrateTix.FMerge_NumberBox, _
                              ByRef sFormName As String, _
                              ByRef sTBType As String, _
                              ByRef chkUseTBFormatProfile As System.Windows.Forms.CheckBox) As Boolean

        ' Starts False, but the Try sets it True at once, so it only ends False through an
        ' explicit failure or an exception.
        Dim bReturnValue As Boolean

        Try

            bReturnValue = True
            Dim bProceed As Boolean
            ' drExcel holds the finished table for the current row and feeds saving and export,
            ' while dsExcel is the working set that the sheet is read into. Both are recreated for
            ' each selected row.
            Dim drExcel As Data.DataSet = New Data.DataSet
            Dim dsExcel As Data.DataSet = New Data.DataSet
            Dim sNewFileName As String = ""
            Dim sAccCode As String = ""
            Dim sDesc As String = ""
            Dim sFullPath As String = ""
            Dim sRoundDiffCode As String = ""
            ' Filled by gf_CheckExcelFileExist with entries that are later compared,
            ' case-insensitively, against the sheet name chosen for the trial balance.
            Dim alExcel As New ArrayList

            ' Never shown on a form; its Checked value, False, is passed to ExcelConnection as a
            ' flag.
            Dim chkCheckState As CheckBox = New CheckBox()
            chkCheckState.Checked = False

            ' Declared outside the row loop, so whatever the called helpers store in these two
            ' counters carries over from one row to the next.
            Dim iTotalTB As Integer = 0
            Dim iTotalProcessed As Integer = 0

            Dim dsFormat As New DataSet

            Dim iStartRow As Integer = 0
            Dim sColCode As String = ""
            Dim sColDesc As String = ""
            Dim sColDR As String = ""
            Dim sColCR As String = ""
            Dim sSheetName As String = ""
            Dim sTrialBalance As String = ""
            Dim sSql As String
            Dim sExcelFile As String

            With dgvDetails
                Dim sSentEntityCode As String

                If .Rows.Count > 0 Then
                    Dim i As Integer

                    ' Every row is cleared first, including unselected ones, so results left over
                    ' from an earlier run never stay next to a new one.
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells("Status").Value = ""
                        .Rows(i).Cells("Progress").Value = 0
                        .Rows(i).Cells("Status").Style.BackColor = Color.White
                    Next

                    ' Both thresholds are read once, so every selected row is checked against the
                    ' same limits.
                    Dim dblMaxThres As Double = clsExtended.IsDBNumberNull(txtMaxThres.Text)
                    Dim dblMinThres As Double = clsExtended.IsDBNumberNull(txtMinThres.Text)

                    dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

                    For j As Integer = 0 To .Rows.Count - 1

                        With .Rows(j)
                          ' Each row has its own Try, so an error in one workbook marks that row
                          ' red and the loop moves on to the next row.
                          Try

                            If .Cells("Select").Value = True Then

                                ' Scrolls so the row being processed is visible, and DoEvents lets
                                ' the grid repaint its status while the long steps run.
                                dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(j)
                                System.Windows.Forms.Application.DoEvents()

                                ' The row overload also returns False for an unselected row. On
                                ' failure it has already written its own status, so nothing more
                                ' is done for that row.
                                If gf_Validate(ErrorProvider, dgvDetails, cboPeriod, j, sTBType) Then

                                    drExcel = New Data.DataSet
                                    dsExcel = New Data.DataSet
                                    bProceed = True

                                    sSentEntityCode = .Cells("Fin_Entity_Main_Code").Value
                                    ' sErrorType is not local, so it is reset here to keep the
                                    ' previous row's error from being reported against this one.
                                    sErrorType = ""
                                    ' The Tag of the RoundDiffCode cell carries the value passed
                                    ' as sFullPath to the rounding computation, while the cell's
                                    ' Value holds the rounding difference code.
                                    sFullPath = clsExtended.IsDBStrNull(.Cells("RoundDiffCode").Tag)
                                    sRoundDiffCode = clsExtended.IsDBStrNull(.Cells("RoundDiffCode").Value)
                                    Dim bHasPassThres As Boolean = False
                                    Dim bHasRounding As Boolean = False
                                    Dim bDiffAccHasE As Boolean = False
                                    Dim bDiffAccHasH As Boolean = False
                                    Dim bDiffAccHasM As Boolean = False

                                    .Cells("Status").Value = "Accessing Excel File..."
                                    ' Progress adds up through the steps: validation leaves it at
                                    ' 16 (reset to 0, then +4 and +12), so this gives 20, the next
                                    ' two steps give 28 and 36, export gives 41, and completion
                                    ' sets 100.
                                    .Cells("Progress").Value += 4
                                    System.Windows.Forms.Application.DoEvents()

                                    sExcelFile = .Cells("FileName").Value

                                    ' Cleared so the sheet list filled for a previous row's
                                    ' workbook does not mix with this one's.
                                    If (alExcel.Count > 0) Then
                                        alExcel.Clear()
                                    End If

                                    If Not gf_CheckExcelFileExist(dgvDetails, sExcelFile, strImportLocation, sErrorType, alExcel) Then
                                        gf_ErrorMessageHandling(dgvDetails, j, sErrorType, Nothing)
                                        bReturnValue = False
                                        bProceed = False
                                    End If

                                    If bProceed Then

                                        ' The profile values are reset before the lookup, so an
                                        ' entity with no profile row gets empty headers and row 0,
                                        ' not the previous entity's settings.
                                        iStartRow = 0
                                        sColCode = ""
                                        sColDesc = ""
                                        sColDR = ""
                                        sColCR = ""
                                        sSheetName = ""
                                        sTrialBalance = ""

                                        'Get TBFormatProfile
                                        sSql = "SELECT * FROM M_Entity_TBFormatProfile WITH (NOLOCK) " & _
                                               "WHERE GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' AND " & _
                                               "      Fin_Entity_Main_Code = '" & Replace(sSentEntityCode, "'", "''") & "'"

                                        ' Only the first returned row is used. The group and
                                        ' entity values are embedded with single quotes doubled so
                                        ' they cannot end the string literal.
                                        dsFormat = clsConnection.gf_ExecuteDataset(sSql)
                                        If dsFormat.Tables.Count > 0 Then
                                            If dsFormat.Tables(0).Rows.Count > 0 Then
                                                iStartRow = clsExtended.IsDBNumberNull(dsFormat.Tables(0).Rows(0).Item("StartRow"))
                                                sColCode = dsFormat.Tables(0).Rows(0).Item("AccCode")
                                                sColDesc = dsFormat.Tables(0).Rows(0).Item("AccDesc")
                                                sColDR = dsFormat.Tables(0).Rows(0).Item("Debit")
                                                sColCR = dsFormat.Tables(0).Rows(0).Item("Credit")
                                                sSheetName = dsFormat.Tables(0).Rows(0).Item("SheetName")
                                            End If
                                        End If

                                        ' sTrialBalance is empty before this call and is only
                                        ' compared afterwards, so this check, which gets the
                                        ' profile checkbox and sheet name, is what sets the sheet
                                        ' to convert.
                                        If Not gf_CheckMissingWorksheet(alExcel, sErrorType, chkUseTBFormatProfile, sSheetName, sTrialBalance) Then
                                            gf_ErrorMessageHandling(dgvDetails, j, sErrorType, Nothing)
                                            bReturnValue = False
                                            bProceed = False
                                        End If

                                        If bProceed Then

                                            .Cells("Status").Value = "Processing Excel File..."
                                            .Cells("Progress").Value += 8
                                            System.Windows.Forms.Application.DoEvents()

                                            ' Walks every name in alExcel, but only the entry
                                            ' equal to sTrialBalance, ignoring case, is processed,
                                            ' and the loop exits after the first such match.
                                            For iTrialBalance As Integer = 0 To alExcel.Count - 1
                                                If alExcel(iTrialBalance).ToString.ToLower = sTrialBalance.ToLower Then

                                                    Dim strCodeHeader As String = ""
                                                    Dim strDescHeader As String = ""
                                                    Dim strDrHeader As String = ""
                                                    Dim strCrHeader As String = ""

                                                    Dim iCodeColumnNo As Integer
                                                    Dim iDescColumnNo As Integer
                                                    Dim iDRColumnNo As Integer
                                                    Dim iCRColumnNo As Integer

                                                    Dim iHeaderRow As Integer = 0
                                                    Dim iLastColumnNo As Integer = 0

                                                    ' Without the profile, the column headers and header
                                                    ' row come from the form's text boxes. With it, they
                                                    ' come from the entity's profile row loaded above.
                                                    If Not chkUseTBFormatProfile.Checked Then

                                                        strCodeHeader = txtAccountCode.Text
                                                        strDescHeader = txtDesc.Text
                                                        strDrHeader = txtDebit.Text
                                                        strCrHeader = txtCredit.Text
                                                        sAccCode = txtAccountCode.Text.ToUpper.Trim
                                                        sDesc = txtDesc.Text.ToUpper.Trim
                                                        iHeaderRow = clsExtended.IsDBNumberNull(txtStartRow.Text) + 1 '1 is added because text control value is 1 row ahead of datagrid's row


                                                    Else

                                                        ' The profile's StartRow gets the same +1 shift as
                                                        ' the text box value on the other branch.
                                                        iHeaderRow = iStartRow + 1
                                                        strCodeHeader = sColCode
                                                        strDescHeader = sColDesc
                                                        strDrHeader = sColDR
                                                        strCrHeader = sColCR
                                                        sAccCode = strCodeHeader.ToUpper.Trim
                                                        sDesc = strDescHeader.ToUpper.Trim

                                                    End If

                                                    ' Each configured column reference is resolved to a
                                                    ' column number. gf_RetrieveLastColumn then takes
                                                    ' all four numbers so the temporary copy covers
                                                    ' every needed column.
                                                    iCodeColumnNo = gf_FindColumnNumber(strCodeHeader, strCodeHeader.Length)
                                                    iDescColumnNo = gf_FindColumnNumber(strDescHeader, strDescHeader.Length)
                                                    iDRColumnNo = gf_FindColumnNumber(strDrHeader, strDrHeader.Length)
                                                    iCRColumnNo = gf_FindColumnNumber(strCrHeader, strCrHeader.Length)
                                                    iLastColumnNo = gf_RetrieveLastColumn(iCodeColumnNo, iDescColumnNo, iDRColumnNo, iCRColumnNo)

                                                    ' sNewFileName is set by this call to the path of
                                                    ' the temporary copy, which lies under the export
                                                    ' location.
                                                    gf_CreateTempFile(sExcelFile, alExcel(iTrialBalance), strExportLocation, sNewFileName, iLastColumnNo, sAccCode, sDesc)

                                                    ' The temporary copy is read through its "Sheet1"
                                                    ' sheet rather than the original sheet name,
                                                    ' starting at iHeaderRow and limited to the four
                                                    ' resolved columns.
                                                    ExcelConnection(sNewFileName, dsExcel, Nothing, "Sheet1", iHeaderRow, iCodeColumnNo, iDescColumnNo, iDRColumnNo, iCRColumnNo, chkCheckState.Checked, False, False, "", False, "")

                                                    If System.IO.File.Exists(sNewFileName) Then
                                                        System.IO.File.Delete(sNewFileName)
                                                    End If
                                                End If

                                                ' The repeated name check limits the validation,
                                                ' rounding and copy steps to the matching sheet,
                                                ' even though this block sits inside the loop over
                                                ' every name.
                                                If bProceed Then
                                                    If alExcel(iTrialBalance).ToString.ToLower = sTrialBalance.ToLower Then
                                                        ' A False result from column handling marks the
                                                        ' whole run as failed and leaves the sheet loop for
                                                        ' this row.
                                                        If Not gf_HandleExcelColumn(dsExcel, dgvDetails, j, alExcel(iTrialBalance)) Then
                                                            bReturnValue = False
                                                            bProceed = False
                                                            Exit For
                                                        End If

                                                        If chkExcludeZeroAmtNotRE.Checked Then
                                                            gf_ExcludeZeroAmtNotRE(sSentEntityCode, dsExcel)
                                                        End If

                                                        ' Returns True when the rounding check passes.
                                                        ' Otherwise it can leave a message in sErrorMsg,
                                                        ' which decides the flags below.
                                                        bHasRounding = gf_RoundingDiffComputation(dsExcel, sFullPath, sRoundDiffCode, iTotalTB, dblMaxThres, dblMinThres, sErrorMsg, iTotalProcessed)

                                                        If bHasRounding Then
                                                            If alExcel.Count = 1 Then
                                                                bHasPassThres = True
                                                            Else
                                                                bHasPassThres = True
                                                            End If
                                                        Else
                                                            ' An empty sErrorMsg after a failed rounding check
                                                            ' is treated as an E case, and every failure sets
                                                            ' the H flag that selects the message below.
                                                            If sErrorMsg = "" Then
                                                                bDiffAccHasE = True
                                                            End If
                                                            bDiffAccHasH = True
                                                        End If

                                                        ' Example: the rounding check fails and leaves
                                                        ' sErrorMsg empty. E and H are then set,
                                                        ' bHasPassThres stays False, and the row shows
                                                        ' TBConvertFailRondingNoExport. If a message was
                                                        ' returned instead, it is kept, unless
                                                        ' iTotalProcessed is 1, in which case
                                                        ' TBConvertFailNotWIthinTresNoExport replaces it.
                                                        If bDiffAccHasH Then
                                                            If sErrorMsg = "" Then
                                                                If bHasPassThres Then
                                                                    If bDiffAccHasE And bDiffAccHasM Then
                                                                        sErrorMsg = clsError.resourcesError.GetString("TBConvertFailRondingDiffFormat")
                                                                    ElseIf bDiffAccHasM Then
                                                                        sErrorMsg = clsError.resourcesError.GetString("TBConvertFail")
                                                                    ElseIf bDiffAccHasE Then
                                                                        sErrorMsg = clsError.resourcesError.GetString("TBConvertFailRonding")
                                                                    End If
                                                                Else
                                                                    If bDiffAccHasE And bDiffAccHasM Then
                                                                        sErrorMsg = clsError.resourcesError.GetString("TBConvertFailRondingDiffFormatNoExport")
                                                                    ElseIf bDiffAccHasM Then
                                                                        sErrorMsg = clsError.resourcesError.GetString("TBConvertFailNoExport")
                                                                    ElseIf bDiffAccHasE Then
                                                                        sErrorMsg = clsError.resourcesError.GetString("TBConvertFailRondingNoExport")
                                                                    End If
                                                                End If
                                                            Else
                                                                If bHasPassThres Then
                                                                    If iTotalProcessed = 1 Then
                                                                        sErrorMsg = clsError.resourcesError.GetString("TBConvertFailNotWIthinTres")
                                                                    End If
                                                                Else
                                                                    If iTotalProcessed = 1 Then
                                                                        sErrorMsg = clsError.resourcesError.GetString("TBConvertFailNotWIthinTresNoExport")
                                                                    End If
                                                                End If
                                                            End If

                                                            With .Cells("Status")
                                                                .Value = sErrorMsg
                                                                .Style.BackColor = Color.Red
                                                            End With

                                                            .Cells("Progress").Value = 0
                                                            System.Windows.Forms.Application.DoEvents()
                                                            bProceed = False
                                                        End If

                                                        ' Runs whether or not the rounding check passed,
                                                        ' trimming spaces in the codes of the read data
                                                        ' before it is copied.
                                                        gf_TrancateCodeSpace(dsExcel)

                                                        If bProceed Then
                                                            If (dsExcel.Tables.Count > 0) Then
                                                                If dsExcel.Tables(0).Rows.Count > 0 Then
                                                                    If alExcel(iTrialBalance).ToString.ToLower = sTrialBalance.ToLower Then
                                                                        ' The data is copied into drExcel before dsExcel is
                                                                        ' cleared. If the sheet gave no rows, nothing is
                                                                        ' copied, and the no-data check below stops the row.
                                                                        drExcel = dsExcel.Copy
                                                                    End If
                                                                    dsExcel.Clear()
                                                                End If
                                                            End If
                                                        End If

                                                    End If

                                                End If

                                                ' After the matching sheet is handled successfully,
                                                ' progress is advanced and the loop ends, so any
                                                ' later entry with the same name is ignored.
                                                If bProceed Then
                                                    If alExcel(iTrialBalance).ToString.ToLower = sTrialBalance.ToLower Then
                                                        .Cells("Status").Value = "Processing Excel File..."
                                                        .Cells("Progress").Value += 8
                                                        System.Windows.Forms.Application.DoEvents()
                                                        Exit For
                                                    End If
                                                End If

                                            Next

                                        End If

                                        If bProceed Then

                                            Dim iTotalData As Integer = 0

                                            With drExcel
                                                ' drExcel was recreated for this row, so a row that
                                                ' never reached the copy has no tables and counts as
                                                ' zero data rows.
                                                If .Tables.Count > 0 Then
                                                    Dim dtTable As DataTable

                                                    dtTable = .Tables(0)
                                                    iTotalData = dtTable.Rows.Count
                                                    dtTable = Nothing

                                                End If
                                            End With

                                            If iTotalData = 0 Then

                                                With .Cells("Status")
                                                    .Value = clsError.resourcesError.GetString("NoDataProcess")
                                                    .Style.BackColor = Color.Red
                                                End With

                                                .Cells("Progress").Value = 0
                                                System.Windows.Forms.Application.DoEvents()
                                                bProceed = False

                                            End If

                                        End If

                                        ' Add true DrCr Checking if the trial balance's total DR and CR both are 0
                                        ' if Both Dr and CR are 0, update Status'Error message - No Drcr for TB and stop processing this TB.
                                        If bProceed Then

                                            ' Sums the Debit and Credit columns over all rows.
                                            ' Only a zero total on both sides stops the row, so
                                            ' debits of 100 with credits of 0 pass, and so do
                                            ' debits of +50 and -50 if the credits are non-zero.
                                            Dim dTotalDebitInTemp As Double = 0
                                            Dim dTotalCreditInTemp As Double = 0

                                            If drExcel.Tables.Count > 0 Then
                                                If drExcel.Tables(0).Rows.Count > 0 Then

                                                    For iIndex As Integer = 0 To drExcel.Tables(0).Rows.Count - 1
                                                        dTotalDebitInTemp += drExcel.Tables(0).Rows(iIndex).Item("Debit")
                                                        dTotalCreditInTemp += drExcel.Tables(0).Rows(iIndex).Item("Credit")
                                                    Next

                                                End If

                                            End If

                                            If dTotalDebitInTemp = 0 And dTotalCreditInTemp = 0 Then

                                                With .Cells("Status")
                                                    .Value = clsError.resourcesError.GetString("TBFileDrCrZero")
                                                    .Style.BackColor = Color.Red
                                                End With

                                                .Cells("Progress").Value = 0
                                                System.Windows.Forms.Application.DoEvents()
                                                bProceed = False

                                            End If
                                        End If


                                        If bProceed Then
                                            ' On failure only the progress is reset here; the
                                            ' Status cell is not written in this method at this
                                            ' step.
                                            If Not gf_SaveRecord(dgvDetails, drExcel, cboPeriod, j, sTBType, sExcelFile, strExportLocation) Then

                                                .Cells("Progress").Value = 0
                                                System.Windows.Forms.Application.DoEvents()
                                                bProceed = False
                                            End If
                                        End If

                                        If bProceed Then
                                            .Cells("Status").Value = "Export Excel File..."
                                            .Cells("Progress").Value += 5
                                            ' FileName is read again so that export and the audit
                                            ' entry use the grid's current file name.
                                            sExcelFile = .Cells("FileName").Value

                                            If Not chkDoNotExport.Checked Then

                                                ' gf_ExportOutput gets the prefix text, the
                                                ' run-level iTotalTB and the row index. It is
                                                ' skipped entirely when the do-not-export box is
                                                ' checked, which leaves the row able to complete.
                                                If Not gf_ExportOutput(drExcel, strExportLocation, sExcelFile, txtPrefix.Text, iTotalTB, dgvDetails, j) Then
                                                    bProceed = False
                                                End If

                                            End If

                                            If System.IO.File.Exists(sNewFileName) Then
                                                System.IO.File.Delete(sNewFileName)
                                            End If

                                        End If

                                        If bProceed Then
                                            Dim sYear As String = ""
                                            Dim sPeriod As String = ""
                                            ' The period code of the chosen period is split into a
                                            ' financial year and a period, which are written into
                                            ' the audit entry together with the source file path
                                            ' and the row's description.
                                            clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sYear, sPeriod)
                                            ' A failed audit insert shows a plain "Error" in red
                                            ' even though the data was already saved and exported.
                                            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", strImportLocation & "\" & sExcelFile, strExportLocation, "", "", "", "", dgvDetails.Rows(j).Cells("Description").Value, "", "", sYear, sPeriod, "", "Process", False, "") Then
                                                dgvDetails.Rows(j).Cells("Status").Value = "Error"
                                                dgvDetails.Rows(j).Cells("Progress").Value = 0
                                                dgvDetails.Rows(j).Cells("Status").Style.BackColor = Color.Red
                                                System.Windows.Forms.Application.DoEvents()
                                            Else

                                                .Cells("Status").Value = "Completed. "
                                                .Cells("Status").Style.BackColor = Color.LimeGreen
                                                .Cells("Progress").Value = 100
                                                System.Windows.Forms.Application.DoEvents()
                                            End If
                                        End If

                                    End If

                                End If

                            End If
                          Catch ex As Exception
                            ' The exception message becomes the row's status, the row turns red,
                            ' and the run is marked failed before the loop continues with the next
                            ' row.
                            .Cells("Status").Value = ex.Message
                            .Cells("Status").Style.BackColor = Color.Red
                            .Cells("Progress").Value = 0
                            System.Windows.Forms.Application.DoEvents()
                            bReturnValue = False
                          End Try
                        End With
                    Next

                    ' Reached only when no exception escaped the row loop, since the outer Catch
                    ' skips this restore.
                    dgvDetails.SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

                End If
            End With

        Catch ex As Exception
            ' An exception outside a row's processing stops all remaining rows, and the function returns False.
            bReturnValue = False
        End Try

        Return bReturnValue

    End Function


    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                 ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                 ByRef intRow As Integer, _
                                 ByRef sTBType As String) As Boolean

        Try

            Dim sEntityCode As String
            Dim sPeriod As String

            ' Checked again here so the method returns False for an unselected row even when
            ' called without the caller's own Select check.
            If Not CBool(dgvDetail.Rows(intRow).Cells("Select").Value) Then
                Return False

            End If

            ' Progress restarts at 0 for the row and reaches 16 after the two validation steps
            ' below.
            dgvDetail.Rows(intRow).Cells("Progress").Value = 0
            sEntityCode = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value

            dgvDetail.Rows(intRow).Cells("Status").Value = "Perform validation before proceed"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 4

            ' The entity overload shows its own message boxes. Here the row only gets the generic
            ' TBRawDataImportFailed status on a yellow background.
            If Not gf_Validate(ErrorProvider, cboPeriod, sEntityCode) Then
                dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBRawDataImportFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                Return False
            End If

            Dim strErroMsg As String = ""
            Dim iTrialBalanceType As Integer

            ' Any sTBType other than "TB" maps to type 4, so the caller's value picks between
            ' exactly two trial balance types.
            If sTBType = "TB" Then
                iTrialBalanceType = 3
            Else
                iTrialBalanceType = 4
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Verify the common rules before importing the trial balance"
            dgvDetail.Rows(intRow).Cells("Progress").Value += 12

            sPeriod = cboPeriod.Text("Fin_Period_Code")
            ' The import rules are checked for the entity, period code and type. Any message they
            ' return becomes the row's status text.
            If Not pclsWProcessTB.gf_ValidateImportTB(sEntityCode, sPeriod, iTrialBalanceType, True, strErroMsg, False) Then

                dgvDetail.Rows(intRow).Cells("Status").Value = strErroMsg
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                Return False

            End If

            Return True

        Catch ex As Exception

            ' On an exception the message is shown, but the background color is not changed, and
            ' the row counts as not validated.
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False

        End Try

    End Function
    ''' <summary>
    ''' Every setup check runs, not just the first failing one, so each missing account shows its
    ''' own dialog. This overload is called once per selected row, so the dialogs repeat for every
    ''' entity. An exception makes the result False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                 ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                 ByRef sEntityCode As String) As Boolean


        Try

            ErrorProvider.Clear()
            ' Starts True, and each failed check below sets it False without returning, so all the
            ' checks run.
            gf_Validate = True

            ' The first five checks depend only on setup accounts, not on sEntityCode, so for
            ' several selected rows they give the same result each time.
            If clsExtended.gf_DetermineIsProfitAndLossExists() = False Then
                gclsError.gf_ErrorHandler("ProfitAndLossBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_Validate = False
            End If

            If clsExtended.gf_DetermineRetainEarningExists() = False Then
                gclsError.gf_ErrorHandler("RetainedEarningBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_Validate = False
            End If

            If clsExtended.gf_DetermineMiscAccExists() = False Then
                gclsError.gf_ErrorHandler("MiscAccCodeBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_Validate = False
            End If

            If clsExtended.gf_DetermineExDifferenceExists() = False Then
                gclsError.gf_ErrorHandler("ExDifferenceCodeBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_Validate = False
            End If

            If clsExtended.gf_DetermineOpeningMiscAccExists() = False Then
                gclsError.gf_ErrorHandler("MiscAccCodeOpenBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_Validate = False
            End If


            ' An entity code that clsExtended.IsDBNumberNothing turns into 0 is reported as an
            ' entity that was not found.
            If clsExtended.IsDBNumberNothing(sEntityCode) = 0 Then
                gclsError.gf_ErrorHandler("EnityNotFound", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_Validate = False
            End If

        Catch ex As Exception
            ' Any exception in the checks makes the whole validation fail, even if the checks that
            ' already ran had passed.
            gf_Validate = False

        End Try

    End Function


End Class
