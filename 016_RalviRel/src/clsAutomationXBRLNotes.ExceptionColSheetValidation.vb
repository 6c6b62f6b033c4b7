' Validates the rows of an imported Excel sheet of XBRL notes exception columns and records every
' problem found in an error table. Only the first table of the dataset is read. Each failed check
' calls pclsAutomationEntReference.ps_ImportRefEntityExcelValidation with the column letter, the
' row number, the worksheet name, an error number and a label or limit. Within a row the columns
' are checked in gated groups: A first, then B and C together, then D, then E and F, then G and H.
' A failure in one group skips every later group for that row, but the next row is still checked.
Imports DataTable = System.Data.DataTable
Imports DrateTix
Imports FMergeControl
Imports GraphLibrary
Imports FMergeBusiness
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.PowerPacks
Imports Microsoft.Office.Interop.Excel

Partial Public Class clsAutomationXBRLNotes
    Inherits clsData

#Region "Import Excel Data"
    ''' <summary>
    ''' Returns True only when every row passes every check that was reached and no exception
    ''' occurs. Errors are appended to tblErrorLog, which the caller reads afterwards, and
    ''' sOriWorksheetName is used only to label those entries.
    ''' </summary>
    Public Function pf_ImportExceptionColExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWorksheetName As String) As Boolean
        'Purpose: Validate imported Excel data of XBRL Notes
        Dim b_TempResult As Boolean = True
        ' Reset for each row; it gates the later column groups so that a row stops being checked
        ' after its first failing group.
        Dim b_RowIsOK As Boolean
        Dim lExcelTable As DataTable

        Try

            With lExcelDataset
                ' A dataset with no tables skips the loop, so the function returns True and logs
                ' nothing.
                If .Tables.Count > 0 Then
                    lExcelTable = .Tables(0)
                    For i As Integer = 0 To lExcelTable.Rows.Count - 1
                        b_RowIsOK = True

                        ' Column A: ObreRixSource - Mandatory
                        If (clsExtended.IsDBStrNull(lExcelTable.Rows(i)("ObreRixSource"))).Length = 0 Then
                            ' The row is reported as CStr(i + 1), so the first DataTable row
                            ' appears as "1". Every empty-mandatory check in this method passes
                            ' error number 0 together with a column label.
                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(i + 1), sOriWorksheetName, 0, "ObreRix Source")
                            b_TempResult = False
                            b_RowIsOK = False
                        End If

                        ' Column B: Code - Mandatory
                        ' Length of Code is 8
                        ' First letter does not start with space.
                        If b_RowIsOK = True Then
                            ' Column B and column C are checked only when column A passed. Inside
                            ' this block every check still runs, so one row can log several B and
                            ' C errors.
                            If (clsExtended.IsDBStrNull(lExcelTable.Rows(i)("Code"))).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(i + 1), sOriWorksheetName, 0, "XBRL Section Code")
                                b_TempResult = False
                                b_RowIsOK = False
                            End If

                            If clsExtended.IsDBStrNull(lExcelTable.Rows(i)("Code")) <> "" Then
                                ' For example, the code "ABCDEFGHI" has 9 characters, so it logs
                                ' number 1 with the limit text "eight (8)". The space checks below
                                ' still run for the same value.
                                If (clsExtended.IsDBStrNull(lExcelTable.Rows(i)("Code"))).Length > 8 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(i + 1), sOriWorksheetName, 1, "eight (8)")
                                    b_TempResult = False
                                    b_RowIsOK = False
                                End If

                                If (clsExtended.IsDBStrNull(lExcelTable.Rows(i)("Code"))).Length > 0 Then
                                    ' The first character decides which space error applies. A
                                    ' leading space logs number 2; otherwise any other space logs
                                    ' number 16, so a code gets at most one of these two errors.
                                    Dim tempCode As String = lExcelTable.Rows(i)("Code").ToString.Substring(0, 1)
                                    If tempCode = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(i + 1), sOriWorksheetName, 2, "XBRL Taxonomy Linkage Code")
                                        b_TempResult = False
                                        b_RowIsOK = False
                                    Else
                                        Dim tempcode2 As String = lExcelTable.Rows(i)("Code").ToString
                                        ' For example, "AB CD" passes the leading-space test but
                                        ' contains a space, so it logs number 16 with the resource
                                        ' text "CodeWithSpace".
                                        If tempcode2.Contains(" ") Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(i + 1), sOriWorksheetName, 16, clsError.resourcesError.GetString("CodeWithSpace"))
                                            b_TempResult = False
                                            b_RowIsOK = False
                                        End If
                                    End If
                                End If
                            End If

                            'Column C: Description - Mandatory
                            ' Length of Description = 255 Characters
                            ' First and Last Character cannot be space
                            If (clsExtended.IsDBStrNull(lExcelTable.Rows(i)("Description"))).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(i + 1), sOriWorksheetName, 0, "XBRL Taxonomy Linkage Description")
                                b_TempResult = False
                                b_RowIsOK = False
                            End If

                            If clsExtended.IsDBStrNull(lExcelTable.Rows(i)("Description")) <> "" Then
                                ' For example, a 256-character description logs number 1 with the
                                ' limit "255". The leading and trailing checks below still run for
                                ' it.
                                If (clsExtended.IsDBStrNull(lExcelTable.Rows(i)("Description"))).Length > 255 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(i + 1), sOriWorksheetName, 1, "255")
                                    b_TempResult = False
                                    b_RowIsOK = False
                                End If
                            End If

                            ' The leading and trailing tests are independent. "Sales " passes the
                            ' first test but logs number 43 for its trailing space, and a value
                            ' that starts and ends with a space logs both number 2 and number 43.
                            If (clsExtended.IsDBStrNull(lExcelTable.Rows(i)("Description"))).Length > 0 Then
                                Dim tempDescription As String = lExcelTable.Rows(i)("Description").ToString.Substring(0, 1)
                                If tempDescription = " " Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(i + 1), sOriWorksheetName, 2, "XBRL Taxonomy Linkage Description")
                                    b_TempResult = False
                                    b_RowIsOK = False
                                End If

                                ' Reads the last character at index Length - 1 of the raw cell
                                ' text.
                                tempDescription = lExcelTable.Rows(i)("Description").ToString.Substring(lExcelTable.Rows(i)("Description").ToString.Length - 1, 1)
                                If tempDescription = " " Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(i + 1), sOriWorksheetName, 43, "XBRL Taxonomy Linkage Description")
                                    b_TempResult = False
                                    b_RowIsOK = False
                                End If
                            End If
                        End If

                        'Column D: Entity - Mandatory
                        If b_RowIsOK = True Then
                            If (clsExtended.IsDBStrNull(lExcelTable.Rows(i)("Entity"))).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", CStr(i + 1), sOriWorksheetName, 0, "Name of Group/Entity")
                                b_TempResult = False
                                b_RowIsOK = False
                            End If
                        End If

                        'Column E: XBRLWorksheetCode - Mandatory
                        If b_RowIsOK = True Then
                            ' Once the gate passes, both E and F are checked, so both can be
                            ' logged for one row. A failure in either of them then skips G and H.
                            If (clsExtended.IsDBStrNull(lExcelTable.Rows(i)("XBRLWorksheetCode"))).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", CStr(i + 1), sOriWorksheetName, 0, "Exception (Category) XBRL Worksheet Code")
                                b_TempResult = False
                                b_RowIsOK = False
                            End If

                            'Column F: XBRLWorksheet - Mandatory
                            If (clsExtended.IsDBStrNull(lExcelTable.Rows(i)("XBRLWorksheet"))).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", CStr(i + 1), sOriWorksheetName, 0, "Exception (Category) XBRL Worksheet Description")
                                b_TempResult = False
                                b_RowIsOK = False
                            End If

                        End If

                        'Column G: XBRLCategoryCode - Mandatory
                        If b_RowIsOK = True Then
                            ' The last group checks G and H together; a failure here adds entries
                            ' but has no later group to skip.
                            If (clsExtended.IsDBStrNull(lExcelTable.Rows(i)("XBRLCategoryCode"))).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(i + 1), sOriWorksheetName, 0, "Exception (Category) XBRL Category Code")
                                b_TempResult = False
                                b_RowIsOK = False
                            End If

                            'Column H: XBRLCategory - Mandatory
                            If (clsExtended.IsDBStrNull(lExcelTable.Rows(i)("XBRLCategory"))).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", CStr(i + 1), sOriWorksheetName, 0, "Exception (Category) XBRL Category Description")
                                b_TempResult = False
                                b_RowIsOK = False
                            End If

                        End If

                    Next
                    lExcelTable = Nothing
                End If
            End With

        Catch ex As Exception
            b_TempResult = False
        End Try

        Return b_TempResult

    End Function
#End Region

End Class
