' Validates one row at a time of an imported Excel sheet of NTFS note settings and records each
' problem in an error log table. Each function reads row iRowIndex of the first table in the
' DataSet and logs errors with ps_ImportNTFSExcelValidation, using iRowIndex + 1 as the row
' number. On a failed check, a function clears the shared ByRef blnContinue flag, so the later
' checks for the same row skip their work. The codes resolved by the first-four-column check feed
' the main code lookup, and that lookup feeds the decimal place check, so the calls must run in
' that order.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConstant
Imports Microsoft.Office
Imports Excel = Microsoft.Office.Interop.Excel
Imports MelbeTor
Imports FMergeControl.clsExtended
Imports ValsaNo
Imports RalviRel
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports FMergeBusiness
Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits clsData

    ''' <summary>
    ''' Checks the sub category and sub transaction columns, then checks that the design worksheet
    ''' defines a cell for that pair. When blnCheckType is True, it also checks that the cell type
    ''' matches sType. The resolved codes are returned through sFin_Notes_SubCategory_Code and
    ''' sFin_Notes_SubTranx_Code.
    ''' </summary>
    Private Function gf_ValidatedImportFirst4ColExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, ByRef iRowIndex As Integer, ByRef blnContinue As Boolean, ByRef sFin_Notes_SubCategory_Code As String, ByRef sFin_Notes_SubTranx_Code As String, ByRef dtblNotesCell As DataTable, ByRef sType As String, ByRef blnCheckType As Boolean) As Boolean
        Dim dtrFind() As DataRow
        Dim sMsg As String

        Try
            ' Starts as valid, and any failed check below sets it to False.
            gf_ValidatedImportFirst4ColExcel = True

            'Validated the NTFS sub category code
            If gf_ValidatedNTFSSubCat(Trim(lExcelDataset.Tables(0).Rows(iRowIndex).Item("SubCatCode")), Trim(lExcelDataset.Tables(0).Rows(iRowIndex).Item("SubCat")), sFin_Notes_SubCategory_Code) = False Then
                'Error on the NTFS sub category
                ps_ImportNTFSExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 14, "NTFS sub category")

                ' blnContinue is cleared, but the sub transaction check below still runs, so
                ' errors for both column A and column C can be logged for the same row.
                gf_ValidatedImportFirst4ColExcel = False
                blnContinue = False
            End If

            'Validated the NTFS sub transaction code
            If gf_ValidatedNTFSSubTranx(Trim(lExcelDataset.Tables(0).Rows(iRowIndex).Item("SubTranxCode")), Trim(lExcelDataset.Tables(0).Rows(iRowIndex).Item("SubTranx")), sFin_Notes_SubTranx_Code) = False Then
                'Error on the NTFS sub transaction
                ps_ImportNTFSExcelValidation(tblErrorLog, "C", iRowIndex + 1, sOriWsName, 14, "NTFS sub transaction")

                gf_ValidatedImportFirst4ColExcel = False
                blnContinue = False
            End If

            ' The design lookup only runs when both codes were resolved, because the filter is
            ' built from the two resolved code strings.
            If blnContinue = True Then
                'If record is not defined in the design worksheet then exit the function
                dtrFind = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & sFin_Notes_SubCategory_Code & "' AND Fin_Notes_SubTranx_Code = '" & sFin_Notes_SubTranx_Code & "'")
                ' With no matching design row, the same error 16 is logged against both column A
                ' and column C.
                If dtrFind.Length = 0 Then
                    'Error Message - no record found on the design worksheet
                    'Display error notes Sub-Category of the setting not found on the design worksheet
                    ps_ImportNTFSExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 16, "")
                    'Display error notes Sub-Transaction of the setting not found on the design worksheet
                    ps_ImportNTFSExcelValidation(tblErrorLog, "C", iRowIndex + 1, sOriWsName, 16, "")
                    gf_ValidatedImportFirst4ColExcel = False
                    blnContinue = False
                ElseIf blnCheckType = True Then
                    'If the cell does not define the same data type as the design worksheet
                    If sType <> IsDBStrNull(dtrFind(0)("Row_Values")) Then
                        ' The type is compared with Row_Values of the first matching design row
                        ' only.
                        sMsg = ""
                        ' An empty Row_Values means the targeted design cell has no transaction
                        ' type, which gets its own message.
                        If IsDBStrNull(dtrFind(0)("Row_Values")) = "" Then
                            sMsg = "You are not allowed to define any record under this NTFS sub category and NTFS sub transaction because you don’t define any transaction type on the targeted cell on """ & strDesignWsName & """ worksheet"
                        Else
                            sMsg = "The setting os not consistent with Cell Type of the selected cell in """ & strDesignWsName & """ worksheet"
                        End If

                        ' The same message is logged under error 13 for both code columns.
                        ps_ImportNTFSExcelValidation(tblErrorLog, "A", iRowIndex + 1, sOriWsName, 13, sMsg)
                        ps_ImportNTFSExcelValidation(tblErrorLog, "C", iRowIndex + 1, sOriWsName, 13, sMsg)
                        gf_ValidatedImportFirst4ColExcel = False
                        blnContinue = False
                    End If
                End If
            End If
        Catch ex As Exception
            ' After an exception, the function returns False but leaves blnContinue as it was.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportFirst4ColExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up the main category code and main transaction code for a resolved sub category and
    ''' sub transaction pair. It returns them through the two ByRef main code arguments, which the
    ''' decimal place check then uses.
    ''' </summary>
    Private Function gf_RetrieveFinMainTranxCode(ByRef blnContinue As Boolean, ByRef dtblNotesCell As DataTable, ByRef sFin_Notes_SubCategory_Code As String, ByRef sFin_Notes_SubTranx_Code As String, ByRef sFin_Notes_MainTranx_Code As String, ByRef sFin_Notes_MainCategory_Code As String) As Boolean
        Dim dtrFind() As DataRow

        Try
            ' Returns True even when no row matches; in that case only blnContinue signals the
            ' failure.
            gf_RetrieveFinMainTranxCode = True

            'Retrieve the Main transaction code from the notes cell table
            If blnContinue = True Then
                dtrFind = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & sFin_Notes_SubCategory_Code & "' AND Fin_Notes_SubTranx_Code = '" & sFin_Notes_SubTranx_Code & "'")
                If dtrFind.Length > 0 Then
                    ' Only the first matching notes cell row supplies the main codes.
                    sFin_Notes_MainCategory_Code = dtrFind(0)("Fin_Notes_MainCategory_Code")
                    sFin_Notes_MainTranx_Code = dtrFind(0)("Fin_Notes_MainTranx_Code")
                Else
                    ' A missing row logs nothing here; the caller sees only the cleared flag.
                    blnContinue = False
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' Unlike the validation functions, an exception here also clears blnContinue.
            blnContinue = False
            gf_RetrieveFinMainTranxCode = False
        End Try
    End Function

    ''' <summary>
    ''' Validates the decimal place setting in three stages. First it checks the format. Next it
    ''' checks consistency with earlier rows for the same sub codes in tblTable. Last it checks
    ''' consistency with the setting already recorded for the same main category and main
    ''' transaction pair.
    ''' </summary>
    Private Function gf_ValidatedImportDecimalPlaceExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, ByRef iRowIndex As Integer, ByRef sColumn As String, ByRef blnContinue As Boolean, ByRef sValueSetting As String, ByRef tblTable As DataTable, ByRef sFin_Notes_SubCategory_Code As String, ByRef sFin_Notes_SubTranx_Code As String, ByRef dtblMainTranxValueSetting As DataTable, ByRef sFin_Notes_MainTranx_Code As String, ByRef sFin_Notes_MainCategory_Code As String) As Boolean
        Dim sMsg As String
        Dim dtrFind() As DataRow
        Dim dtrFindMain() As DataRow
        Dim dtrNew As DataRow

        Try
            gf_ValidatedImportDecimalPlaceExcel = True

            'Validated decimal place format
            If blnContinue = True Then
                ' The later stages compare sValueSetting, so it must hold this row's setting once
                ' this call succeeds.
                If gf_ValidatedNTFSDecimalPlace(0, Trim(lExcelDataset.Tables(0).Rows(iRowIndex).Item("ValuesSetting")), sValueSetting) = False Then
                    sMsg = ""
                    ' The second call, with 1 and an empty value, is used only to fill sMsg with
                    ' the message for the log.
                    Call gf_ValidatedNTFSDecimalPlace(1, "", sMsg)
                    ps_ImportNTFSExcelValidation(tblErrorLog, sColumn, iRowIndex + 1, sOriWsName, 13, sMsg)
                    gf_ValidatedImportDecimalPlaceExcel = False
                    blnContinue = False
                End If
            End If

            'validated decimal place value is same under same Excel File & same NTFS subcat & subtranx at value setting interface
            If blnContinue = True Then
                ' An empty tblTable skips this stage, so the first row for a pair always passes
                ' it.
                If tblTable.Rows.Count > 0 Then
                    dtrFind = tblTable.Select("Fin_Notes_SubCategory_Code='" & sFin_Notes_SubCategory_Code & "' AND Fin_Notes_SubTranx_Code='" & sFin_Notes_SubTranx_Code & "'")
                    If dtrFind.Length > 0 Then
                        ' Only the first matching earlier row is compared; a mismatch logs error
                        ' 15 with "decimal place".
                        If dtrFind(0)("UserInputSetting") <> sValueSetting Then
                            ps_ImportNTFSExcelValidation(tblErrorLog, sColumn, iRowIndex + 1, sOriWsName, 15, "decimal place")
                            gf_ValidatedImportDecimalPlaceExcel = False
                            blnContinue = False
                        End If
                    End If
                End If
            End If

            'Insert into table variable for validation decimal place
            If blnContinue = True Then
                ' dtblMainTranxValueSetting keeps one setting per main category and main
                ' transaction pair, and that setting comes from the first row that reached this
                ' stage. For example, if one row stores "2" for a pair, a later row with the same
                ' pair and "0" fails here with error 25.
                dtrFindMain = dtblMainTranxValueSetting.Select("Fin_Notes_MainCategory_Code = '" & sFin_Notes_MainCategory_Code & "' AND Fin_Notes_MainTranx_Code = '" & sFin_Notes_MainTranx_Code & "'")
                If dtrFindMain.Length > 0 Then
                    If dtrFindMain(0)("UserInputSetting") <> sValueSetting Then
                        'Display error notes Decimal Place of the setting is not follow Value Setting "Group B Value Setting".
                        ps_ImportNTFSExcelValidation(tblErrorLog, sColumn, iRowIndex + 1, sOriWsName, 25, "")
                        gf_ValidatedImportDecimalPlaceExcel = False
                        blnContinue = False
                    End If
                Else
                    ' When the pair is seen for the first time, its setting is recorded so that
                    ' later rows are checked against it.
                    dtrNew = dtblMainTranxValueSetting.NewRow
                    dtrNew("Fin_Notes_MainCategory_Code") = sFin_Notes_MainCategory_Code
                    dtrNew("Fin_Notes_MainTranx_Code") = sFin_Notes_MainTranx_Code
                    dtrNew("UserInputSetting") = sValueSetting
                    dtblMainTranxValueSetting.Rows.Add(dtrNew)
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportDecimalPlaceExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Resolves this row's nature into sNature. For non-formula natures, it also checks that the
    ''' nature matches any earlier row in tblTable with the same sub category and sub transaction.
    ''' </summary>
    Private Function gf_ValidatedImportNatureExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, ByRef iRowIndex As Integer, ByRef sColumn As String, ByRef blnContinue As Boolean, ByRef sNature As String, ByRef tblTable As DataTable, ByRef sFin_Notes_SubCategory_Code As String, ByRef sFin_Notes_SubTranx_Code As String, ByRef blnIsFormulaNature As Boolean) As Boolean
        Dim sDesc As String
        Dim dtrFind() As DataRow

        Try
            gf_ValidatedImportNatureExcel = True

            'If user does not define the nature then validation consider empty = '+'
            If blnContinue = True Then
                ' A blank or null Nature cell is treated as "+". For example, an empty cell gives
                ' sNature = "+", which then matches an earlier row whose Nature is "+".
                If Trim(IsDBStrNull(lExcelDataset.Tables(0).Rows(iRowIndex).Item("Nature"))) <> "" Then
                    sNature = Trim(IsDBStrNull(lExcelDataset.Tables(0).Rows(iRowIndex).Item("Nature")))
                Else
                    sNature = "+"
                End If

                ' The consistency check runs only when blnIsFormulaNature is False; otherwise
                ' sNature is set and nothing is compared.
                If blnIsFormulaNature = False Then
                    If tblTable.Rows.Count > 0 Then
                        dtrFind = tblTable.Select("Fin_Notes_SubCategory_Code='" & sFin_Notes_SubCategory_Code & "' AND Fin_Notes_SubTranx_Code='" & sFin_Notes_SubTranx_Code & "'")
                        If dtrFind.Length > 0 Then
                            sDesc = ""
                            If blnIsFormulaNature = False Then
                                sDesc = "Nature"
                            Else
                                sDesc = "FormulaNature"
                            End If

                            ' The first matching earlier row must have the same nature; otherwise
                            ' error 15 is logged with "nature".
                            If dtrFind(0)(sDesc) <> sNature Then
                                ps_ImportNTFSExcelValidation(tblErrorLog, sColumn, iRowIndex + 1, sOriWsName, 15, "nature")
                                gf_ValidatedImportNatureExcel = False
                                blnContinue = False
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' After an exception, the function returns False but leaves blnContinue unchanged.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportNatureExcel = False
        End Try
    End Function

End Class
