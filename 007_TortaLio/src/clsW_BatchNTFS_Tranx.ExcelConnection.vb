' Imports two worksheets of one Excel workbook for a single batch row, then hands them to
' validation. gf_ExcelConnection opens the named sheet and then its "_R" companion, renames their
' columns and finds the "Comment I" / "Comment II" block near the bottom of each. It keeps the two
' comment texts from the main sheet and strips that block out of both. The cleaned datasets go to
' gf_ValidatedImportDataRateExcel and then gf_ExcelTemplateValidate, whose status becomes the
' result. Failures appear as text in the grid row's "Status" cell or as entries added to
' dtblErrorRef, and many also clear blnCallSaveFunction.
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports FMergeBusiness


Partial Public Class clsW_BatchNTFS_Tranx
    Inherits clsData

    ''' <summary>
    ''' Every outcome reaches the caller through the return value and the ByRef flags.
    ''' blnIncorrectFile is set when the workbook can't be read or lacks the expected comment
    ''' layout. blnCallSaveFunction is cleared on most failures. Most other parameters pass through
    ''' unchanged to gf_ExcelTemplateValidate.
    ''' </summary>
    Private Function gf_ExcelConnection(ByRef sWorksheetName As String, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef iFinNote As Integer, ByRef dAverageRate As Decimal, ByRef dClosingRate As Decimal, ByRef dPreviousClosingRate As Decimal, ByRef lArray As ArrayList, ByRef iRow As Integer, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef chkAllTemplate As CheckBox, ByRef sFileName As String, ByRef strImportLocation As String, ByRef sEntity As String, ByRef sFormName As String, ByRef chkValidatedTemplate As System.Windows.Forms.CheckBox, ByRef dtblErrorRef As DataTable, ByRef blnIncorrectFile As Boolean, ByRef blnCallSaveFunction As Boolean) As Boolean

        Try
            ' The result starts as True and changes only through an explicit failure or the final
            ' validation status; every early exit sets it to False first.
            gf_ExcelConnection = True
            Dim blnStatus As Boolean
            Dim dsDSSDB, idsDSSDB As New DataSet
            Dim dtblSubCategory As New DataTable
            Dim dtblSubTranx As New DataTable
            Dim dtblDatabaseSubCategory As New DataTable
            Dim dtblDatabaseSubTranx As New DataTable
            ' All four hold Integer row positions: the first pair belongs to the main sheet and
            ' the second pair to the "_R" sheet.
            Dim lngCateIndex, lngTranxIndex, dblCategoryFinale, dblTranxFinale As Integer
            Dim strSubCateDesc, strSubTranxDesc As String
            Dim dtblSource As DataTable

            'Read Information From Excel to DataGrid, If Error, Display On Grid
            With dtblSubCategory
                ' These four tables start empty with fixed schemas; this method never adds rows to
                ' them and only passes them on to the two validation functions.
                .TableName = "SubCategory"
                .Columns.Add("Fin_Notes_SubCategory_Code", GetType(String))
                .Columns.Add("ColumnName", GetType(String))
            End With
            With dtblSubTranx
                .TableName = "SubTranx"
                .Columns.Add("Fin_Notes_SubTranx_Code", GetType(String))
                .Columns.Add("RowIndex", GetType(String))
            End With


            With dtblDatabaseSubCategory
                .TableName = "SubCategory"
                .Columns.Add("Fin_Notes_SubCategory_Code", GetType(String))
                .Columns.Add("ColumnName", GetType(String))
            End With
            With dtblDatabaseSubTranx
                .TableName = "SubTranx"
                .Columns.Add("Fin_Notes_SubTranx_Code", GetType(String))
                .Columns.Add("RowIndex", GetType(String))
            End With

            Dim saveFile As New SaveFileDialog

            ' A "$" suffix is added to the sheet name for the read. Any False return from the
            ' reader is shown as the file being open, marks the file incorrect and stops the
            ' import before anything else is touched.
            If pclsWNTATemplateSetup.ExcelConnectionMP(strImportLocation & "\" & sFileName, dsDSSDB, sWorksheetName & "$", False) = False Then
                blnIncorrectFile = True
                dgvDetail.Rows(iRow).Cells("Status").Value = "Error - File is opened. Please close it."
                dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnCallSaveFunction = False
                gf_ExcelConnection = False
                Exit Function
            End If

            With dsDSSDB
                If .Tables.Count > 0 Then
                    ' Only the first table returned by the reader is examined; an empty sheet
                    ' returns False without adding an error to dtblErrorRef.
                    dtblSource = .Tables(0)

                    If dtblSource.Rows.Count = 0 Then
                        gf_ExcelConnection = False
                        Exit Function
                    End If

                    If dtblSource.Columns.Count > 0 Then

                        ' The size checks log to dtblErrorRef with code 13 instead of writing to
                        ' the Status cell; for example, a sheet with only 6 rows stops at the
                        ' second check.
                        If dtblSource.Columns.Count < 2 Then
                            pclsMAutomationNTFSTemplateSetup.ps_ImportNTFSExcelValidation(dtblErrorRef, "", "", sWorksheetName, 13, "You must at least have 2 column on selected excel file before continue with this process")
                            blnCallSaveFunction = False
                            gf_ExcelConnection = False
                            Exit Function
                        End If

                        If dtblSource.Rows.Count < 7 Then
                            pclsMAutomationNTFSTemplateSetup.ps_ImportNTFSExcelValidation(dtblErrorRef, "", "", sWorksheetName, 13, "You must at least have 7 row on selected excel file before continue with this process")
                            blnCallSaveFunction = False
                            gf_ExcelConnection = False
                            Exit Function
                        End If

                        Dim sColumnName As String

                        'Rearrange Column Name Here
                        'Column Name Is Based On "Control Sheet"
                        'If The Column Name Is Not Same, You Need To Change Here

                        For i = 0 To dtblSource.Columns.Count - 1
                            ' Column 0 is always renamed "A", and each later name is derived from
                            ' the caption just given to the column before it, so the loop must run
                            ' left to right.
                            If i = 0 Then
                                dtblSource.Columns(0).ColumnName = "A"
                                dtblSource.Columns(0).Caption = "A"
                            Else
                                sColumnName = ""
                                pclsWNTATemplateSetup.splitLastColumnNameString(dtblSource.Columns(i - 1).Caption, sColumnName)
                                dtblSource.Columns(i).ColumnName = sColumnName
                                dtblSource.Columns(i).Caption = sColumnName
                            End If
                        Next

                        ' The True call is made before the comment rows are deleted and the False
                        ' call after it, so each index reflects the table as it stood at that
                        ' moment.
                        lngCateIndex = pclsWNTATemplateSetup.gf_ImportIndex(dsDSSDB, True)
                        lngTranxIndex = 0

                        ' The scan runs upward from the last row, so if the label appears more
                        ' than once the lowest occurrence is used; only column A is compared.
                        For intRow As Integer = dtblSource.Rows.Count - 1 To 0 Step -1
                            If IsDBStrNull(dtblSource.Rows(intRow).Item(0)) = "Comment II" Then
                                lngTranxIndex = intRow
                                Exit For
                            End If
                        Next

                        ' Zero also means "not found" here, so a label sitting in row 0 is
                        ' likewise rejected as a wrong file.
                        If lngTranxIndex = 0 Then
                            dgvDetail.Rows(iRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("InvalidIncorrectFile")
                            dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                            blnIncorrectFile = True
                            blnCallSaveFunction = False
                            gf_ExcelConnection = False
                            Exit Function
                        End If

                        ' The text for Comment II sits in the row just below its label. If the
                        ' label is the last row, this lookup throws and the Catch reports it with
                        ' the exception message.
                        If IsDBStrNull(dtblSource.Rows(lngTranxIndex + 1).Item(0)).Length > 1000 Then
                            pclsMAutomationNTFSTemplateSetup.ps_ImportNTFSExcelValidation(dtblErrorRef, "", "", sWorksheetName, 13, "Invalid data for comment II " & vbCrLf & "You are not allowed to define comment two with length more than 1000 characters on """ & sWorksheetName & """ worksheet")
                            blnCallSaveFunction = False
                            gf_ExcelConnection = False
                            Exit Function
                        End If

                        ' The Comment II text is the column A cell directly below its label; other
                        ' columns in that row are ignored.
                        strSubTranxDesc = IsDBStrNull(dtblSource.Rows(lngTranxIndex + 1).Item(0))

                        ' The layout is fixed relative to Comment II. For a label found at row 20,
                        ' "Comment I" must be at row 17, its text at 18 and the Comment II text at
                        ' 21. A label at row 1 or 2 makes this index negative, which throws and
                        ' ends in the Catch.
                        If IsDBStrNull(dtblSource.Rows(lngTranxIndex - 3).Item(0)) <> "Comment I" Then
                            dgvDetail.Rows(iRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("InvalidIncorrectFile")
                            dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                            blnIncorrectFile = True
                            blnCallSaveFunction = False
                            gf_ExcelConnection = False
                            Exit Function
                        End If

                        If IsDBStrNull(dtblSource.Rows(lngTranxIndex - 2).Item(0)).Length > 1000 Then
                            pclsMAutomationNTFSTemplateSetup.ps_ImportNTFSExcelValidation(dtblErrorRef, "", "", sWorksheetName, 13, "Invalid data for comment I " & vbCrLf & "You are not allowed to define comment one with length more than 1000 characters on """ & sWorksheetName & """ worksheet")
                            gf_ExcelConnection = False
                            blnCallSaveFunction = False
                            Exit Function
                        End If

                        ' Both comment texts are kept and later handed to
                        ' gf_ExcelTemplateValidate; the "_R" sheet's comment texts are never read.
                        strSubCateDesc = IsDBStrNull(dtblSource.Rows(lngTranxIndex - 2).Item(0))

                        For intRow As Integer = lngTranxIndex + 1 To lngTranxIndex - 3 Step -1
                            dtblSource.Rows.RemoveAt(intRow)
                        Next

                        'Now try to get Sub Category Index After Delete
                        lngTranxIndex = pclsWNTATemplateSetup.gf_ImportIndex(dsDSSDB, False)
                    Else
                        'No Column
                        gf_ExcelConnection = False
                        Exit Function
                    End If

                Else
                    blnCallSaveFunction = False
                    gf_ExcelConnection = False
                    Exit Function
                End If
            End With

            ' The companion sheet is the same name with "_R" appended and goes through the same
            ' open, size, rename and layout steps; its size errors in dtblErrorRef carry the "_R"
            ' sheet name.
            If pclsWNTATemplateSetup.ExcelConnectionMP(strImportLocation & "\" & sFileName, idsDSSDB, sWorksheetName & "_R$", False) = False Then
                dgvDetail.Rows(iRow).Cells("Status").Value = "Error - File is opened. Please close it."
                blnIncorrectFile = True
                dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                gf_ExcelConnection = False
                blnCallSaveFunction = False
                Exit Function
            End If

            With idsDSSDB
                If .Tables.Count > 0 Then
                    dtblSource = .Tables(0)

                    ' As with the main sheet, an empty "_R" sheet returns False without logging an
                    ' error.
                    If dtblSource.Rows.Count = 0 Then
                        gf_ExcelConnection = False
                        Exit Function
                    End If

                    If dtblSource.Columns.Count > 0 Then

                        If dtblSource.Columns.Count < 2 Then
                            pclsMAutomationNTFSTemplateSetup.ps_ImportNTFSExcelValidation(dtblErrorRef, "", "", sWorksheetName & "_R", 13, "You must at least have 2 column on selected excel file before continue with this process")
                            gf_ExcelConnection = False
                            blnCallSaveFunction = False
                            Exit Function
                        End If

                        If dtblSource.Rows.Count < 7 Then
                            pclsMAutomationNTFSTemplateSetup.ps_ImportNTFSExcelValidation(dtblErrorRef, "", "", sWorksheetName & "_R", 13, "You must at least have 7 row on selected excel file before continue with this process")
                            blnCallSaveFunction = False
                            gf_ExcelConnection = False
                            Exit Function
                        End If

                        Dim sColumnName As String

                        'Rearrange Column Name Here
                        'Column Name Is Based On "Control Sheet"
                        'If The Column Name Is Not Same, You Need To Change Here
                        For i = 0 To dtblSource.Columns.Count - 1
                            If i = 0 Then
                                dtblSource.Columns(0).ColumnName = "A"
                                dtblSource.Columns(0).Caption = "A"
                            Else
                                sColumnName = ""
                                pclsWNTATemplateSetup.splitLastColumnNameString(dtblSource.Columns(i - 1).Caption, sColumnName)
                                dtblSource.Columns(i).ColumnName = sColumnName
                                dtblSource.Columns(i).Caption = sColumnName
                            End If
                        Next

                        ' This mirrors the main sheet's index handling, but the "_R" sheet gets no
                        ' 1000-character checks on its comment cells.
                        dblCategoryFinale = pclsWNTATemplateSetup.gf_ImportIndex(idsDSSDB, True)
                        dblTranxFinale = 0

                        For intRow As Integer = dtblSource.Rows.Count - 1 To 0 Step -1
                            If IsDBStrNull(dtblSource.Rows(intRow).Item(0)) = "Comment II" Then
                                dblTranxFinale = intRow
                                Exit For
                            End If
                        Next

                        ' The same fixed layout applies as on the main sheet: "Comment II" is
                        ' searched from the bottom up, and "Comment I" must sit three rows above
                        ' it. A zero position rejects the file.
                        If dblTranxFinale = 0 Then
                            dgvDetail.Rows(iRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("InvalidIncorrectFile")
                            blnIncorrectFile = True
                            blnCallSaveFunction = False
                            dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                            gf_ExcelConnection = False
                            Exit Function
                        End If

                        If IsDBStrNull(dtblSource.Rows(dblTranxFinale - 3).Item(0)) <> "Comment I" Then
                            dgvDetail.Rows(iRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("InvalidIncorrectFile")
                            dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                            blnCallSaveFunction = False
                            blnIncorrectFile = True
                            gf_ExcelConnection = False
                            Exit Function
                        End If

                        ' The same five-row block is deleted, highest index first, before the
                        ' index is asked for again with False.
                        For intRow As Integer = dblTranxFinale + 1 To dblTranxFinale - 3 Step -1
                            dtblSource.Rows.RemoveAt(intRow)
                        Next

                        'Now try to get Sub Category Index After Delete
                        dblTranxFinale = pclsWNTATemplateSetup.gf_ImportIndex(idsDSSDB, False)
                    Else
                        'No Column
                        gf_ExcelConnection = False
                        Exit Function
                    End If

                Else
                    gf_ExcelConnection = False
                    Exit Function
                End If
            End With

            'Now read the _R Source
            If gf_ValidatedImportDataRateExcel(dsDSSDB, idsDSSDB, lngCateIndex, lngTranxIndex, dblCategoryFinale, dblTranxFinale, dtblErrorRef, sWorksheetName, iFinNote, dtblSubCategory, dtblSubTranx, dtblDatabaseSubCategory, dtblDatabaseSubTranx, dgvDetail, iRow, chkValidatedTemplate, blnCallSaveFunction) = False Then
                blnStatus = False
                gf_ExcelConnection = False
                Exit Function
            End If

            ' The main sheet's two comment texts travel here along with the rates, period and
            ' entity. This call's status alone decides the final result once the earlier checks
            ' pass.
            blnStatus = gf_ExcelTemplateValidate(dgvDetail, dsDSSDB, idsDSSDB, iFinNote, iRow, cboPeriod, sEntity, dClosingRate, dAverageRate, dPreviousClosingRate, strImportLocation, sWorksheetName, sFormName, dtblErrorRef, dtblSubCategory, dtblSubTranx, dtblDatabaseSubCategory, dtblDatabaseSubTranx, strSubCateDesc, strSubTranxDesc, blnCallSaveFunction)
            gf_ExcelConnection = blnStatus

        Catch ex As Exception
            ' Every exception, including index errors from a malformed layout, is shown with its
            ' own message. blnCallSaveFunction is cleared here.
            dgvDetail.Rows(iRow).Cells("Status").Value = "Error - " & ex.Message
            ' Clearing the flag here matches the validation failures, so an unexpected error also
            ' leaves the save flag off. The Status cell gets the same colour as every other
            ' failure shown in the grid.
            blnCallSaveFunction = False
            dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
            gf_ExcelConnection = False
        End Try
    End Function

End Class
