' Validates worksheet rows that were already loaded into the first table of a DataSet, before they
' are written to the database, with one function for each of three worksheet layouts. Each
' function walks the rows in order. It checks that required text fields are filled and that
' Amount, when given, is numeric and has no decimal point. Every failure is reported through
' pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error with a column letter, a 1-based
' row number, a numeric code, a field label and the worksheet name, and every call receives the
' same tblErrorLog. A failing row does not stop the scan, so one call reports every error in the
' table, and the Boolean result is True only when no check failed and no exception was raised.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports FMergeBusiness.clsConstant

Imports SConnection = FMergeBusiness.clsConstant.Connection
Imports STableName = FMergeBusiness.clsConstant.TableName
Imports SSPName = FMergeBusiness.clsConstant.SPName

Imports FMergeBusiness
Imports RalviRel
Imports DrateTix.clsSearchDisplay_Ver2
Imports DrateTix.clsUserControlListing_Ver2

Partial Public Class clsAutomationSOCIETemplate
    Inherits clsData

    Private Function pf_ImportOCIExcelValidation(ByRef lExcelDataset As DataSet, _
                                                 ByRef tblErrorLog As DataTable, _
                                                 ByRef sOrWorksheetName As String) As Boolean

        ' Output : True -------> No Error, Continue to update row to DB
        '          False ------> May get error(s), Stop update row to DB

        Dim blnResult As Boolean

        Dim tblDetail As DataTable
        Dim i As Integer

        Try
            ' The function name serves as the return variable. It starts True, and each failed
            ' check sets it False without leaving the loop, so later rows are still reported. A
            ' DataSet with no tables, or a first table with no rows, is never checked and returns
            ' True.
            pf_ImportOCIExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    ' Only the first table is read, and any further tables in the DataSet are
                    ' ignored. A missing column name makes the row indexer throw, which the Catch
                    ' below turns into False.
                    tblDetail = .Tables(0)

                    If tblDetail.Rows.Count > 0 Then
                        For i = 0 To tblDetail.Rows.Count - 1
                            ' blnResult is reset for each row, so a missing main category on one
                            ' row does not suppress the checks on the next row.
                            blnResult = True

                            ' MainCategoryCode
                            If clsExtended.IsDBStrNull(tblDetail.Rows(i)("MainCategoryCode")).Length = 0 Then
                                ' The row number passed is i + 1, so the first DataTable row is
                                ' reported as 1. Empty-field errors pass code 0 together with a
                                ' label naming the field. A field counts as missing when
                                ' clsExtended.IsDBStrNull returns a zero-length string for it.
                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", CStr(i + 1), CStr(0), "SOCIE Main Category Code", sOrWorksheetName)
                                pf_ImportOCIExcelValidation = False
                                blnResult = False
                            End If

                            ' MainCategory
                            If clsExtended.IsDBStrNull(tblDetail.Rows(i)("MainCategory")).Length = 0 Then
                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", CStr(i + 1), CStr(0), "SOCIE Main Category", sOrWorksheetName)
                                pf_ImportOCIExcelValidation = False
                                blnResult = False
                            End If

                            ' Sub-level fields and Amount are checked only when both main fields
                            ' are present, so a row missing a main field gets at most the A and B
                            ' errors. For example, a row with MainCategory and SubCategory both
                            ' empty is reported only under B.
                            If blnResult Then
                                ' SubCategoryCode
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("SubCategoryCode")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", CStr(i + 1), CStr(0), "SOCIE Sub Category Code", sOrWorksheetName)
                                    pf_ImportOCIExcelValidation = False
                                End If

                                ' SubCategory
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("SubCategory")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", CStr(i + 1), CStr(0), "SOCIE Sub Category", sOrWorksheetName)
                                    pf_ImportOCIExcelValidation = False
                                End If

                                ' OCITranxMainCode
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("OCITranxMainCode")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", CStr(i + 1), CStr(0), "OCI Transaction Main Code", sOrWorksheetName)
                                    pf_ImportOCIExcelValidation = False
                                End If

                                ' OCITranxMain
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("OCITranxMain")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", CStr(i + 1), CStr(0), "OCI Transaction Main", sOrWorksheetName)
                                    pf_ImportOCIExcelValidation = False
                                End If

                                ' OCITranxSubCode
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("OCITranxSubCode")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "G", CStr(i + 1), CStr(0), "OCI Transaction Sub Code", sOrWorksheetName)
                                    pf_ImportOCIExcelValidation = False
                                End If

                                ' OCITranxSub
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("OCITranxSub")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "H", CStr(i + 1), CStr(0), "OCI Transaction Sub", sOrWorksheetName)
                                    pf_ImportOCIExcelValidation = False
                                End If

                                ' Amount
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("Amount")) <> "" Then
                                    ' An empty Amount is allowed and skips both checks. IsNumeric
                                    ' tests the raw cell value, while the decimal test below works
                                    ' on its trimmed string form. A value that is not numeric is
                                    ' reported with code 2.
                                    If Not IsNumeric(tblDetail.Rows(i)("Amount")) Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "I", CStr(i + 1), CStr(2), "", sOrWorksheetName)
                                        pf_ImportOCIExcelValidation = False
                                    Else
                                        ' reject amounts that contain a decimal point
                                        Dim arr As String()
                                        ' Splitting on the period gives more than one part
                                        ' whenever a period appears anywhere in the value. For
                                        ' example, 1500 yields one part and passes, while 1500.25
                                        ' yields two parts and is reported with code 3. The value
                                        ' 12. is also rejected, because the empty part after its
                                        ' period still counts.
                                        arr = Trim(clsExtended.IsDBStrNull(tblDetail.Rows(i)("Amount"))).Split(".")
                                        If arr.Length > 1 Then
                                            pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "I", CStr(i + 1), CStr(3), "", sOrWorksheetName)
                                            pf_ImportOCIExcelValidation = False
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If

                    ' Clearing the local reference leaves the DataSet and its table untouched for
                    ' the caller.
                    tblDetail = Nothing
                End If
            End With

        Catch ex As Exception
            ' Any exception ends validation with False, including a missing expected column, which
            ' makes the DataRow indexer throw. Errors already written to tblErrorLog stay there,
            ' and the exception itself is traced.
            gclsError.gf_ErrorHandler(ex, False)
            pf_ImportOCIExcelValidation = False

        End Try

    End Function

    Private Function pf_ImportSOCIEExcelValidation(ByRef lExcelDataset As DataSet, _
                                                       ByRef tblErrorLog As DataTable, _
                                                       ByRef sOrWorksheetName As String) As Boolean

        ' Output : True -------> No Error, Continue to update row to DB
        '          False ------> May get error(s), Stop update row to DB

        Dim blnResult As Boolean

        Dim tblDetail As DataTable
        Dim i As Integer

        Try
            ' As in the OCI check, the result starts True and stays True when there is no table or
            ' no row to check.
            pf_ImportSOCIEExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    tblDetail = .Tables(0)

                    If tblDetail.Rows.Count > 0 Then
                        For i = 0 To tblDetail.Rows.Count - 1
                            ' This flag is reset per row so that the main-category gate applies to
                            ' only one row at a time.
                            blnResult = True

                            ' MainCategoryCode
                            If clsExtended.IsDBStrNull(tblDetail.Rows(i)("MainCategoryCode")).Length = 0 Then
                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", CStr(i + 1), CStr(0), "SOCIE Main Category Code", sOrWorksheetName)
                                pf_ImportSOCIEExcelValidation = False
                                blnResult = False
                            End If

                            ' MainCategory
                            If clsExtended.IsDBStrNull(tblDetail.Rows(i)("MainCategory")).Length = 0 Then
                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", CStr(i + 1), CStr(0), "SOCIE Main Category", sOrWorksheetName)
                                pf_ImportSOCIEExcelValidation = False
                                blnResult = False
                            End If

                            ' The same gate applies here: sub-level, transaction and Amount checks
                            ' run only when MainCategoryCode and MainCategory are both filled.
                            If blnResult Then
                                ' SubCategoryCode
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("SubCategoryCode")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", CStr(i + 1), CStr(0), "SOCIE Sub Category Code", sOrWorksheetName)
                                    pf_ImportSOCIEExcelValidation = False
                                End If

                                ' SubCategory
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("SubCategory")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", CStr(i + 1), CStr(0), "SOCIE Sub Category", sOrWorksheetName)
                                    pf_ImportSOCIEExcelValidation = False
                                End If

                                ' TranxMainCode
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("TranxMainCode")).Length = 0 Then
                                    ' Letter F is passed here, which shifts this layout's
                                    ' transaction fields to F through I.
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", CStr(i + 1), CStr(0), "SOCIE Transaction Main Code", sOrWorksheetName)
                                    pf_ImportSOCIEExcelValidation = False
                                End If

                                ' TranxMain
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("TranxMain")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "G", CStr(i + 1), CStr(0), "SOCIE Transaction Main", sOrWorksheetName)
                                    pf_ImportSOCIEExcelValidation = False
                                End If

                                ' TranxSubCode
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("TranxSubCode")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "H", CStr(i + 1), CStr(0), "SOCIE Transaction Sub Code", sOrWorksheetName)
                                    pf_ImportSOCIEExcelValidation = False
                                End If

                                ' TranxSub
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("TranxSub")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "I", CStr(i + 1), CStr(0), "SOCIE Transaction Sub", sOrWorksheetName)
                                    pf_ImportSOCIEExcelValidation = False
                                End If

                                ' Amount
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("Amount")) <> "" Then
                                    If Not IsNumeric(tblDetail.Rows(i)("Amount")) Then
                                        ' Amount errors in this layout use letter J. The codes are
                                        ' the same as in the OCI check: 2 when the value is not
                                        ' numeric and 3 when it contains a period.
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "J", CStr(i + 1), CStr(2), "", sOrWorksheetName)
                                        pf_ImportSOCIEExcelValidation = False
                                    Else
                                        ' reject amounts that contain a decimal point
                                        Dim arr As String()
                                        ' For example, 250 passes and 250.0 fails, even though
                                        ' both are numeric and equal in value.
                                        arr = Trim(clsExtended.IsDBStrNull(tblDetail.Rows(i)("Amount"))).Split(".")
                                        If arr.Length > 1 Then
                                            pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "J", CStr(i + 1), CStr(3), "", sOrWorksheetName)
                                            pf_ImportSOCIEExcelValidation = False
                                        End If
                                    End If
                                End If

                            End If
                        Next
                    End If

                    ' Only the local variable is cleared here, and the caller's DataSet keeps its
                    ' table.
                    tblDetail = Nothing
                End If
            End With

        Catch ex As Exception
            ' As in the OCI check, an exception is traced and returns False.
            gclsError.gf_ErrorHandler(ex, False)
            pf_ImportSOCIEExcelValidation = False

        End Try

    End Function

    ''' <summary>
    ''' Checks the third layout. It has the same text fields and gate as the SOCIE check, but its
    ''' eight text fields are reported under A to H and Amount under I. It also has an optional
    ''' IncludeInBF column, which is reported under J.
    ''' </summary>
    Private Function pf_ImportPYAdjExcelValidation(ByRef lExcelDataset As DataSet, _
                                         ByRef tblErrorLog As DataTable, _
                                         ByRef sOrWorksheetName As String) As Boolean

        ' Output : True -------> No Error, Continue to update row to DB
        '          False ------> May get error(s), Stop update row to DB

        Dim blnResult As Boolean

        Dim tblDetail As DataTable
        Dim i As Integer

        Try
            ' The result starts True and is set False by any failed check or by an exception,
            ' following the same rule as the two checks above.
            pf_ImportPYAdjExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    tblDetail = .Tables(0)

                    If tblDetail.Rows.Count > 0 Then
                        For i = 0 To tblDetail.Rows.Count - 1
                            ' Reset per row so that a failed main category affects only the
                            ' current row.
                            blnResult = True

                            ' MainCategoryCode
                            If clsExtended.IsDBStrNull(tblDetail.Rows(i)("MainCategoryCode")).Length = 0 Then
                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", CStr(i + 1), CStr(0), "SOCIE Main Category Code", sOrWorksheetName)
                                pf_ImportPYAdjExcelValidation = False
                                blnResult = False
                            End If

                            ' MainCategory
                            If clsExtended.IsDBStrNull(tblDetail.Rows(i)("MainCategory")).Length = 0 Then
                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", CStr(i + 1), CStr(0), "SOCIE Main Category", sOrWorksheetName)
                                pf_ImportPYAdjExcelValidation = False
                                blnResult = False
                            End If

                            ' IncludeInBF sits inside this gate too, so it is not checked on a row
                            ' whose main category fields are missing.
                            If blnResult Then
                                ' SubCategoryCode
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("SubCategoryCode")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", CStr(i + 1), CStr(0), "SOCIE Sub Category Code", sOrWorksheetName)
                                    pf_ImportPYAdjExcelValidation = False
                                End If

                                ' SubCategory
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("SubCategory")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", CStr(i + 1), CStr(0), "SOCIE Sub Category", sOrWorksheetName)
                                    pf_ImportPYAdjExcelValidation = False
                                End If

                                ' TranxMainCode
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("TranxMainCode")).Length = 0 Then
                                    ' Unlike the SOCIE check, letter E is used here, so the
                                    ' transaction fields run E to H.
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", CStr(i + 1), CStr(0), "SOCIE Transaction Main Code", sOrWorksheetName)
                                    pf_ImportPYAdjExcelValidation = False
                                End If

                                ' TranxMain
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("TranxMain")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", CStr(i + 1), CStr(0), "SOCIE Transaction Main", sOrWorksheetName)
                                    pf_ImportPYAdjExcelValidation = False
                                End If

                                ' TranxSubCode
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("TranxSubCode")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "G", CStr(i + 1), CStr(0), "SOCIE Transaction Sub Code", sOrWorksheetName)
                                    pf_ImportPYAdjExcelValidation = False
                                End If

                                ' TranxSub
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("TranxSub")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "H", CStr(i + 1), CStr(0), "SOCIE Transaction Sub", sOrWorksheetName)
                                    pf_ImportPYAdjExcelValidation = False
                                End If

                                ' Amount
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("Amount")) <> "" Then
                                    If Not IsNumeric(tblDetail.Rows(i)("Amount")) Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "I", CStr(i + 1), CStr(2), "", sOrWorksheetName)
                                        pf_ImportPYAdjExcelValidation = False
                                    Else
                                        ' reject amounts that contain a decimal point
                                        Dim arr As String()
                                        ' A period anywhere in the trimmed value gives two or more
                                        ' parts and code 3. For example, 75 passes and 75.5 fails.
                                        arr = Trim(clsExtended.IsDBStrNull(tblDetail.Rows(i)("Amount"))).Split(".")
                                        If arr.Length > 1 Then
                                            pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "I", CStr(i + 1), CStr(3), "", sOrWorksheetName)
                                            pf_ImportPYAdjExcelValidation = False
                                        End If
                                    End If
                                End If

                                ' Include in B/F
                                If clsExtended.IsDBStrNull(tblDetail.Rows(i)("IncludeInBF")) <> "" Then
                                    ' IncludeInBF is optional, so an empty value passes. Any other
                                    ' value is lowercased and must equal y, which lets y and Y
                                    ' pass while yes or N fail.
                                    If clsExtended.IsDBStrNull(tblDetail.Rows(i)("IncludeInBF")).ToLower <> "y" Then
                                        ' A rejected IncludeInBF value is reported under letter J
                                        ' with code 18 and an empty label.
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "J", CStr(i + 1), CStr(18), "", sOrWorksheetName)
                                        pf_ImportPYAdjExcelValidation = False
                                    End If
                                End If

                            End If
                        Next
                    End If

                    ' As in the other checks, only the local variable is cleared, and the table
                    ' stays with the caller's DataSet.
                    tblDetail = Nothing
                End If
            End With

        Catch ex As Exception
            ' As in the other checks, an exception is traced and returns False.
            gclsError.gf_ErrorHandler(ex, False)
            pf_ImportPYAdjExcelValidation = False

        End Try

    End Function

End Class
