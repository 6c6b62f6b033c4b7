' Checks each row of an Excel worksheet that has been loaded into a DataSet for the XBRL notes
' linkage import. Only the first table of the dataset is read. Every failed check is passed to
' pclsAutomationEntReference.ps_ImportRefEntityExcelValidation along with the error table, the
' sheet's column letter, a 1-based row number, the worksheet name, a numeric message code and a
' message argument. The checks are split into ordered groups. Once a group marks a row as failed,
' the later groups are skipped for that row. The function returns True only when no check failed
' and no exception was raised.
Imports System.Data.SqlClient
Imports FMergeBusiness.clsBusinessCommon
Imports FMergeBusiness.DBConString
Imports FMergeBusiness.clsDBCommon
Imports FMergeBusiness.clsCommon
Imports FMergeBusiness.UploadModule
Imports FMergeBusiness.clsExtended
Imports EnumType.clsEnumType
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports DrateTix.FMergeData
Imports FMergeReport.FMergeReportClass
Imports Microsoft.Reporting.WinForms


Partial Public Class clsAutomationXBRLNotes
    Inherits FMergeBusiness.clsData

#Region "Import XBRL Notes Linkage"

#Region "Excel Validation"
    ''' <summary>
    ''' Returns True when every row passes. All three parameters are ByRef, but only tblErrorLog is
    ''' used as an output, and only through the helper calls. The dataset and the worksheet name are
    ''' only read; the name is copied into each logged entry so the user can find the sheet.
    ''' </summary>
    Private Function pf_ImportXBRLNotesLinkageExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWorksheetName As String) As Boolean
        Dim blnValidate As Boolean
        Dim blnRowValidate As Boolean
        Dim rsDataset As DataSet
        Dim tblExcelData As DataTable

        Try
            ' The result starts as True and is only ever set to False, so a single failure
            ' anywhere in the sheet decides the return value.
            blnValidate = True

            rsDataset = lExcelDataset
            With rsDataset
                ' When the dataset has no tables, the loop never runs and nothing sets the result
                ' to False, so the function returns True without logging anything.
                If .Tables.Count > 0 Then
                    tblExcelData = .Tables(0)

                    ' An empty first table is handled differently from a failed row. It shows the
                    ' "NoData" message box through gclsError instead of adding an entry to the
                    ' error log, and Exit Try jumps straight to the Return with False.
                    If tblExcelData.Rows.Count = 0 Then
                        gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        blnValidate = False
                        Exit Try
                    End If

                    Dim i As Integer
                    Dim sStr, sStr2 As String
                    ' Row i of the DataTable is reported as row i + 1, so the first data row is
                    ' logged as row 1.
                    For i = 0 To tblExcelData.Rows.Count - 1
                        ' The per-row flag is reset for each row. When a check clears it, every
                        ' later If blnRowValidate group is skipped for that row. Checks inside a
                        ' group that is already running are still evaluated, so one row can log
                        ' several errors from the same group.
                        blnRowValidate = True

                        'Check ObreRixSource null
                        If IsDBStrNull(tblExcelData.Rows(i)("ObreRixSource")).Length = 0 Then
                            ' For every empty-field check in this method, the helper receives
                            ' message code 0 and a readable field label. A blank ObreRixSource
                            ' stops all other checks on that row.
                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", i + 1, sOriWorksheetName, 0, "ObreRix Source")
                            blnValidate = False
                            blnRowValidate = False
                        End If

                        'Check xbrlsectioncode null
                        If blnRowValidate = True Then
                            ' This group validates the "Code" column (column B) and the
                            ' "Description" column (column C) together. A bad Code does not stop
                            ' the Description checks that follow it in the same group.
                            If IsDBStrNull(tblExcelData.Rows(i)("Code")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", i + 1, sOriWorksheetName, 0, "XBRL Section Code")
                                blnValidate = False
                                blnRowValidate = False
                            End If

                            If IsDBStrNull(tblExcelData.Rows(i)("Code")) <> "" Then
                                ' The length limit counts the value returned by IsDBStrNull. For
                                ' example, a nine-character code such as "ABCDEFGHI" logs code 1
                                ' with the argument "eight (8)". The space checks below still run
                                ' on that same value.
                                If IsDBStrNull(tblExcelData.Rows(i)("Code")).Length > 8 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", i + 1, sOriWorksheetName, 1, "eight (8)")
                                    blnValidate = False
                                    blnRowValidate = False
                                End If

                                If (IsDBStrNull(tblExcelData.Rows(i)("Code")).Length > 0) Then
                                    ' The first character is taken from the raw field text rather
                                    ' than from IsDBStrNull. This is safe from an empty-string
                                    ' Substring error because the enclosing checks require a
                                    ' non-empty value.
                                    sStr = tblExcelData.Rows(i)("Code").ToString().Substring(0, 1)
                                    ' A leading space logs code 2 and skips the general space
                                    ' test. Any other space logs code 16 with the "CodeWithSpace"
                                    ' resource text. For example, " AB" logs only code 2, while "A
                                    ' B" and "AB " each log code 16.
                                    If (sStr = " ") Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", i + 1, sOriWorksheetName, 2, "XBRL Taxonomy Linkage Code")
                                        blnValidate = False
                                        blnRowValidate = False
                                    Else
                                        sStr2 = tblExcelData.Rows(i)("Code").ToString()
                                        If sStr2.Contains(" ") Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", i + 1, sOriWorksheetName, 16, FMergeBusiness.clsError.resourcesError.GetString("CodeWithSpace"))
                                            blnValidate = False
                                            blnRowValidate = False
                                        End If
                                    End If
                                End If
                            End If

                            'Check Description null
                            If IsDBStrNull(tblExcelData.Rows(i)("Description")).Length = 0 Then
                                ' Description must be present, must be at most 255 characters, and
                                ' must not start or end with a space. Code 1 is passed for the
                                ' length limit, code 2 for a leading space and code 43 for a
                                ' trailing space.
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", i + 1, sOriWorksheetName, 0, "XBRL Taxonomy Linkage Description")
                                blnValidate = False
                                blnRowValidate = False
                            End If

                            If IsDBStrNull(tblExcelData.Rows(i)("Description")) <> "" Then
                                If IsDBStrNull(tblExcelData.Rows(i)("Description")).Length > 255 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", i + 1, sOriWorksheetName, 1, "255")
                                    blnValidate = False
                                    blnRowValidate = False
                                End If
                            End If

                            If IsDBStrNull(tblExcelData.Rows(i)("Description")).Length > 0 Then
                                ' The leading and trailing checks are independent of each other.
                                ' For example, " Cash " logs both code 2 and code 43 against
                                ' column C, and "Cash " logs only code 43.
                                sStr = tblExcelData.Rows(i)("Description").ToString().Substring(0, 1)
                                If (sStr = " ") Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", i + 1, sOriWorksheetName, 2, "XBRL Taxonomy Linkage Description")
                                    blnValidate = False
                                    blnRowValidate = False
                                End If
                                ' The last character is found with Substring(Length - 1, 1) on the
                                ' raw text. This requires at least one character, which the Length
                                ' > 0 guard above provides.
                                sStr = tblExcelData.Rows(i)("Description").ToString().Substring(tblExcelData.Rows(i)("Description").ToString().Length - 1, 1)
                                If (sStr = " ") Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", i + 1, sOriWorksheetName, 43, "XBRL Taxonomy Linkage Description")
                                    blnValidate = False
                                    blnRowValidate = False
                                End If
                            End If
                        End If


                        'Notes_Main_Code validation not null
                        If blnRowValidate = True Then
                            ' Columns D and E hold the template code and its description. Both are
                            ' checked, so a row that is missing both logs two entries before the
                            ' later groups are skipped.
                            If IsDBStrNull(tblExcelData.Rows(i)("Notes_Main_Code")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", i + 1, sOriWorksheetName, 0, "NTFS Template Code")
                                blnValidate = False
                                blnRowValidate = False
                            End If

                            If IsDBStrNull(tblExcelData.Rows(i)("Notes_Main_Description")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", i + 1, sOriWorksheetName, 0, "NTFS Template Description")
                                blnValidate = False
                                blnRowValidate = False
                            End If
                        End If

                        'NotesMainCatCode validation not null
                        If blnRowValidate = True Then
                            ' Columns F and G hold the main category code and its description.
                            ' This group runs only if every earlier group passed for this row.
                            If IsDBStrNull(tblExcelData.Rows(i)("NotesMainCatCode")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", i + 1, sOriWorksheetName, 0, "NTFS Main Category Code")
                                blnValidate = False
                                blnRowValidate = False
                            End If

                            If IsDBStrNull(tblExcelData.Rows(i)("NotesMainCat")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", i + 1, sOriWorksheetName, 0, "NTFS Main Category Description")
                                blnValidate = False
                                blnRowValidate = False
                            End If
                        End If

                        'NotesSubCatCode validation not null
                        If blnRowValidate = True Then
                            If IsDBStrNull(tblExcelData.Rows(i)("NotesSubCatCode")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", i + 1, sOriWorksheetName, 0, "NTFS Sub Category Code")
                                blnValidate = False
                                blnRowValidate = False
                            End If

                            If IsDBStrNull(tblExcelData.Rows(i)("NotesSubCat")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "I", i + 1, sOriWorksheetName, 0, "NTFS Sub Category Description")
                                blnValidate = False
                                blnRowValidate = False
                            End If
                        End If

                        '29/10/2012
                        If blnRowValidate = True Then
                            ' When DisableXBRLCat is filled in, it must equal "y" after ToLower,
                            ' so both "y" and "Y" are accepted. Any other value, such as "N" or
                            ' "yes", logs code 33 in column J and skips the rest of the row.
                            If IsDBStrNull(tblExcelData.Rows(i)("DisableXBRLCat")) <> "" Then
                                If IsDBStrNull(tblExcelData.Rows(i)("DisableXBRLCat")).ToLower <> "y" Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "J", i + 1, sOriWorksheetName, 33, "")
                                    blnValidate = False
                                    blnRowValidate = False
                                End If
                            End If
                        End If

                        If blnRowValidate = True Then
                            ' DisableXBRLCat decides which rule applies to columns K and L. When
                            ' it is blank, the worksheet code and description are both required
                            ' (code 0 if missing). When it is "y", both must be left empty, and
                            ' any value logs code 30. For example, a row with DisableXBRLCat "Y"
                            ' and XBRLWorksheetCode "WS1" logs code 30 in column K.
                            If IsDBStrNull(tblExcelData.Rows(i)("DisableXBRLCat")) = "" Then
                                If IsDBStrNull(tblExcelData.Rows(i)("XBRLWorksheetCode")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "K", i + 1, sOriWorksheetName, 0, "XBRL Worksheet Code")
                                    blnValidate = False
                                    blnRowValidate = False
                                End If

                                If IsDBStrNull(tblExcelData.Rows(i)("XBRLWorksheet")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "L", i + 1, sOriWorksheetName, 0, "XBRL Worksheet Description")
                                    blnValidate = False
                                    blnRowValidate = False
                                End If
                            Else
                                If IsDBStrNull(tblExcelData.Rows(i)("XBRLWorksheetCode")).Length <> 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "K", i + 1, sOriWorksheetName, 30, "")
                                    blnValidate = False
                                    blnRowValidate = False
                                End If

                                If IsDBStrNull(tblExcelData.Rows(i)("XBRLWorksheet")).Length <> 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "L", i + 1, sOriWorksheetName, 30, "")
                                    blnValidate = False
                                    blnRowValidate = False
                                End If
                            End If
                        End If

                        If blnRowValidate = True Then
                            ' The same switch on DisableXBRLCat applies to the category pair in
                            ' columns M and N. Because the worksheet group above may already have
                            ' cleared the row flag, a row fails on the worksheet pair first and
                            ' this group is then skipped.
                            If IsDBStrNull(tblExcelData.Rows(i)("DisableXBRLCat")) = "" Then
                                If IsDBStrNull(tblExcelData.Rows(i)("XBRLCategoryCode")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "M", i + 1, sOriWorksheetName, 0, "XBRL Category Code")
                                    blnValidate = False
                                    blnRowValidate = False
                                End If

                                If IsDBStrNull(tblExcelData.Rows(i)("XBRLCategory")).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "N", i + 1, sOriWorksheetName, 0, "XBRL Category Description")
                                    blnValidate = False
                                    blnRowValidate = False
                                End If
                            Else
                                If IsDBStrNull(tblExcelData.Rows(i)("XBRLCategoryCode")).Length <> 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "M", i + 1, sOriWorksheetName, 30, "")
                                    blnValidate = False
                                    blnRowValidate = False
                                End If

                                If IsDBStrNull(tblExcelData.Rows(i)("XBRLCategory")).Length <> 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "N", i + 1, sOriWorksheetName, 30, "")
                                    blnValidate = False
                                    blnRowValidate = False
                                End If
                            End If
                        End If


                        'NotesMainTranx validation not null
                        If blnRowValidate = True Then
                            ' Columns O and P, the main transaction code and its description, must
                            ' both be present.
                            If IsDBStrNull(tblExcelData.Rows(i)("NotesMainTranxCode")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "O", i + 1, sOriWorksheetName, 0, "NTFS Main Transaction Code")
                                blnValidate = False
                                blnRowValidate = False
                            End If

                            If IsDBStrNull(tblExcelData.Rows(i)("NotesMainTranx")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "P", i + 1, sOriWorksheetName, 0, "NTFS Main Transaction Description")
                                blnValidate = False
                                blnRowValidate = False
                            End If
                        End If


                        'NotesFromSubTranx validation not null
                        If blnRowValidate = True Then
                            ' Columns Q and R hold the "from" end of the sub-transaction range.
                            ' Only their presence is checked here; no ordering against the "to"
                            ' end in columns S and T is checked.
                            If IsDBStrNull(tblExcelData.Rows(i)("NotesFromSubTranxCode")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "Q", i + 1, sOriWorksheetName, 0, "NTFS Sub Transaction From Range Code")
                                blnValidate = False
                                blnRowValidate = False
                            End If

                            If IsDBStrNull(tblExcelData.Rows(i)("NotesFromSubTranx")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "R", i + 1, sOriWorksheetName, 0, "NTFS Sub Transaction From Range Description")
                                blnValidate = False
                                blnRowValidate = False
                            End If
                        End If


                        'NotesToSubTranx validation not null
                        If blnRowValidate = True Then
                            ' Columns S and T hold the "to" end of the sub-transaction range. Like
                            ' the "from" pair, they are only checked for being non-empty.
                            If IsDBStrNull(tblExcelData.Rows(i)("NotesToSubTranxCode")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "S", i + 1, sOriWorksheetName, 0, "NTFS Sub Transaction To Range Code")
                                blnValidate = False
                                blnRowValidate = False
                            End If

                            If IsDBStrNull(tblExcelData.Rows(i)("NotesToSubTranx")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "T", i + 1, sOriWorksheetName, 0, "NTFS Sub Transaction To Range Description")
                                blnValidate = False
                                blnRowValidate = False
                            End If
                        End If


                        'XBRLSectionCode validation
                        If blnRowValidate = True Then
                            ' Columns U and V are the section code and its description from the
                            ' XBRLSectionCode and XBRLSection fields. These are separate from the
                            ' "Code" column that was validated earlier under column B.
                            If IsDBStrNull(tblExcelData.Rows(i)("XBRLSectionCode")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "U", i + 1, sOriWorksheetName, 0, "XBRL Section Code")
                                blnValidate = False
                                blnRowValidate = False
                            End If

                            If IsDBStrNull(tblExcelData.Rows(i)("XBRLSection")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "V", i + 1, sOriWorksheetName, 0, "XBRL Section Description")
                                blnValidate = False
                                blnRowValidate = False
                            End If
                        End If


                        'XBRLItemCode validation
                        If blnRowValidate = True Then
                            ' Columns W and X, the item code and its description, must both be
                            ' present.
                            If IsDBStrNull(tblExcelData.Rows(i)("XBRLItemCode")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "W", i + 1, sOriWorksheetName, 0, "XBRL Item Code")
                                blnValidate = False
                                blnRowValidate = False
                            End If

                            If IsDBStrNull(tblExcelData.Rows(i)("XBRLItem")).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "X", i + 1, sOriWorksheetName, 0, "XBRL Item Description")
                                blnValidate = False
                                blnRowValidate = False
                            End If
                        End If


                        'Nature validation
                        If blnRowValidate = True Then
                            ' Nature is optional. When it is filled in, the raw cell value must be
                            ' exactly "+" or "-", and anything else logs code 19 in column Y. The
                            ' comparison uses the raw field rather than IsDBStrNull, so a padded
                            ' value such as "+ " fails. The non-short-circuit And evaluates both
                            ' comparisons every time.
                            If IsDBStrNull(tblExcelData.Rows(i)("Nature")) <> "" Then
                                If (tblExcelData.Rows(i)("Nature") <> "+" And tblExcelData.Rows(i)("Nature") <> "-") Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "Y", i + 1, sOriWorksheetName, 19, "")
                                    blnValidate = False
                                    blnRowValidate = False
                                End If
                            End If
                        End If
                    Next
                End If

            End With

        Catch ex As Exception
            ' Any exception turns the result into False without logging an entry of its own. For
            ' example, if an expected column name is missing, the DataRow indexer throws an
            ' ArgumentException. Entries already logged for earlier rows or checks stay in
            ' tblErrorLog.
            blnValidate = False
        End Try
        ' The caller should read tblErrorLog for the details, because False is returned in three
        ' different cases: an empty sheet, a failed check, or an exception.
        Return blnValidate
    End Function
#End Region

#End Region

End Class
