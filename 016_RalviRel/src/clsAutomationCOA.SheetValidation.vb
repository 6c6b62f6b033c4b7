' Checks every row of the first table of an imported chart-of-accounts worksheet, column by
' column, and records each problem it finds instead of stopping at the first one. The four
' checkboxes decide which column groups are checked. Any of the level boxes brings in the level 1
' and 2 columns, and levels 3 or 4 bring in level 3. Only level 4 adds the level 4, segment and
' disclosure columns, while level 4 or the sub category box adds the cash flow columns. Each
' failure goes to ps_ImportCOAExcelValidation with the sheet column letter, a 1-based row number
' and the worksheet name, so tblErrorLog collects the full list. The Boolean result tells the
' caller whether any applied check failed.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports FMergeControl
Imports Microsoft.Office.Interop
Partial Public Class clsAutomationCOA
    Inherits FMergeBusiness.clsData

#Region "Import COA Excel - Private Procedures"

    ''' <summary>
    ''' Returns True only when every applied check passed on every row; the checkboxes are only
    ''' read, never changed. The function shows a message only for a sheet with no rows, so after a
    ''' False result the details are in tblErrorLog. sOrWorksheetName is passed unchanged to each
    ''' error entry.
    ''' </summary>
    Private Function pf_ImportCOAExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef chkL2Code As System.Windows.Forms.CheckBox, ByRef chkL3Code As System.Windows.Forms.CheckBox, ByRef chkL4Code As System.Windows.Forms.CheckBox, ByRef chkSubCat As System.Windows.Forms.CheckBox, ByRef sOrWorksheetName As String) As Boolean
        Try
            ' The result starts as True and each failing check overwrites it with False. No check
            ' leaves the loop, so one pass logs every problem in the sheet. Assigning to the
            ' function name rather than using Return is what lets checking carry on after a
            ' failure.
            pf_ImportCOAExcelValidation = True
            With lExcelDataset
                ' With no table in the dataset the checks are skipped and the result stays True.
                ' Only Tables(0) is examined, and any further tables in the dataset are ignored.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' A table with zero rows is reported through gclsError.gf_ErrorHandler
                        ' with the NoData key, and nothing is added to tblErrorLog in that case.
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            pf_ImportCOAExcelValidation = False
                        Else
                            Dim lCtr As Integer
                            Dim lstrL1Code As String
                            Dim lstrL2Code As String
                            Dim lstrL3Code As String
                            Dim lstrL4Code As String
                            Dim lStrSegCode As String

                            Dim lstrChkL1Code As String
                            Dim lstrChkL2Code As String
                            Dim lstrChkL3Code As String
                            Dim lstrChkL4Code As String
                            Dim lstrChkSegCode As String
                            Dim lstrTemp As String

                            ' lCtr is zero-based, so every error entry uses lCtr + 1. The first
                            ' row of the table is reported as row 1, and lCtr = 9 is reported as
                            ' row 10.
                            For lCtr = 0 To .Rows.Count - 1
                                ' Per-row flag, reset on each pass. It turns False when any level
                                ' 1 check in columns A or B fails, and then every later column
                                ' check for that same row is skipped. A bad level 1 entry
                                ' therefore yields only its own errors for that row.
                                Dim llngError As Boolean = True
                                ' Level 1 columns are checked whenever any of the three level
                                ' boxes is ticked. With only chkSubCat ticked this block is
                                ' skipped, so the flag stays True and the row goes straight on to
                                ' the cash flow checks.
                                If chkL2Code.Checked Or chkL3Code.Checked Or chkL4Code.Checked Then
                                    ' An empty string from IsDBStrNull counts as missing.
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol1)).Length = 0 Then
                                        ps_ImportCOAExcelValidation(tblErrorLog, "A", lCtr + 1, enumCOAValidation.IsMissing, "Level 1 code", sOrWorksheetName, "")
                                        pf_ImportCOAExcelValidation = False
                                        llngError = False
                                    End If

                                    ' Format checks run only on a non-empty value, so a blank code
                                    ' logs one IsMissing entry and not also a length or numeric
                                    ' failure.
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol1)) <> "" Then
                                        ' Level 1 codes must be exactly two characters, so "5" and
                                        ' "123" each log LenNotMatch with detail "2". The length
                                        ' and numeric checks are independent. "AB" passes this
                                        ' check but fails IsNumeric, while "1A3" fails both and
                                        ' logs two entries.
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol1)).Length <> 2 Then
                                            ps_ImportCOAExcelValidation(tblErrorLog, "A", lCtr + 1, enumCOAValidation.LenNotMatch, "2", sOrWorksheetName, "")
                                            pf_ImportCOAExcelValidation = False
                                            llngError = False
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol1)).Length > 0 Then
                                            ' Only the first character is tested for a space.
                                            ' Codes get no trailing-space test, unlike the
                                            ' description columns.
                                            lstrChkL1Code = .Rows(lCtr).Item(strDSCol1).ToString.Substring(0, 1)

                                            If lstrChkL1Code = " " Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "A", lCtr + 1, enumCOAValidation.DectectSpacePrefix, "Level 1 code", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                                llngError = False
                                            End If
                                        End If

                                        ' IsNumeric runs on the raw cell value. For example "12"
                                        ' passes, while "1A" logs NotNumeric with an empty detail
                                        ' string.
                                        If Not IsNumeric(.Rows(lCtr).Item(strDSCol1)) Then
                                            ps_ImportCOAExcelValidation(tblErrorLog, "A", lCtr + 1, enumCOAValidation.NotNumeric, "", sOrWorksheetName, "")
                                            pf_ImportCOAExcelValidation = False
                                            llngError = False
                                        End If
                                    End If

                                    ' Column B, the level 1 description, follows the same pattern
                                    ' as the other descriptions: it is required, may have at most
                                    ' 100 characters, and may not start or end with a space.
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol2)).Length = 0 Then
                                        ps_ImportCOAExcelValidation(tblErrorLog, "B", lCtr + 1, enumCOAValidation.IsMissing, "Level 1 description", sOrWorksheetName, "")
                                        pf_ImportCOAExcelValidation = False
                                        llngError = False
                                    End If

                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol2)) <> "" Then
                                        ' The limit is strictly greater-than. A 100-character
                                        ' description passes, while a 101-character one logs
                                        ' MaxNoFigures with the detail text "hundred (100)".
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol2)).Length > 100 Then
                                            ps_ImportCOAExcelValidation(tblErrorLog, "B", lCtr + 1, enumCOAValidation.MaxNoFigures, "hundred (100)", sOrWorksheetName, "")
                                            pf_ImportCOAExcelValidation = False
                                            llngError = False
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol2)).Length > 0 Then
                                            ' lStrChkL2Code is reused as scratch space, first for
                                            ' the first character of the description and then for
                                            ' its last; only its value at each comparison matters.
                                            lstrChkL2Code = .Rows(lCtr).Item(strDSCol2).ToString.Substring(0, 1)

                                            If lstrChkL2Code = " " Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "B", lCtr + 1, enumCOAValidation.DectectSpacePrefix, "Level 1 description", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                                llngError = False
                                            End If

                                            ' The last character is read with Substring(Length -
                                            ' 1, 1). For "Cash " (length 5) this reads index 4, a
                                            ' space, and logs DectectSpacePostfix. A value with
                                            ' spaces at both ends logs two separate entries.
                                            lstrChkL2Code = .Rows(lCtr).Item(strDSCol2).ToString.Substring(.Rows(lCtr).Item(strDSCol2).ToString.Length - 1, 1)

                                            If lstrChkL2Code = " " Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "B", lCtr + 1, enumCOAValidation.DectectSpacePostfix, "Level 1 description", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                                llngError = False
                                            End If
                                        End If
                                    End If
                                End If

                                ' From here on each column group is gated by its own checkbox
                                ' test. Failures below do not change llngError, so every later
                                ' check on the row still runs after an earlier one fails.
                                If llngError Then
                                    If chkL2Code.Checked Or chkL3Code.Checked Or chkL4Code.Checked Then
                                        ' Columns C and D mirror A and B. The level 2 code must be
                                        ' two numeric characters, and the level 2 description is
                                        ' required, at most 100 characters, with no leading or
                                        ' trailing space.
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol3)).Length = 0 Then
                                            ps_ImportCOAExcelValidation(tblErrorLog, "C", lCtr + 1, enumCOAValidation.IsMissing, "Level 2 code", sOrWorksheetName, "")
                                            pf_ImportCOAExcelValidation = False
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol3)) <> "" Then
                                            ' Same exact-length rule as level 1: "07" passes, "7"
                                            ' logs LenNotMatch with detail "2".
                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol3)).Length <> 2 Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "C", lCtr + 1, enumCOAValidation.LenNotMatch, "2", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                            End If

                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol3)).Length > 0 Then
                                                lstrChkL2Code = .Rows(lCtr).Item(strDSCol3).ToString.Substring(0, 1)

                                                If lstrChkL2Code = " " Then
                                                    ps_ImportCOAExcelValidation(tblErrorLog, "C", lCtr + 1, enumCOAValidation.DectectSpacePrefix, "Level 2 code", sOrWorksheetName, "")
                                                    pf_ImportCOAExcelValidation = False
                                                End If
                                            End If

                                            ' The level 2 code gets the same numeric test as level
                                            ' 1. A failure here does not stop the remaining
                                            ' columns of this row.
                                            If Not IsNumeric(.Rows(lCtr).Item(strDSCol3)) Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "C", lCtr + 1, enumCOAValidation.NotNumeric, "", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                            End If
                                        End If

                                        ' A missing level 2 description is logged independently of
                                        ' any level 2 code errors, so one row can add several
                                        ' entries for columns C and D.
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol4)).Length = 0 Then
                                            ps_ImportCOAExcelValidation(tblErrorLog, "D", lCtr + 1, enumCOAValidation.IsMissing, "Level 2 description", sOrWorksheetName, "")
                                            pf_ImportCOAExcelValidation = False
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol4)) <> "" Then
                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol4)).Length > 100 Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "D", lCtr + 1, enumCOAValidation.MaxNoFigures, "hundred (100)", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                            End If

                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol4)).Length > 0 Then
                                                lstrChkL4Code = .Rows(lCtr).Item(strDSCol4).ToString.Substring(0, 1)

                                                If lstrChkL4Code = " " Then
                                                    ps_ImportCOAExcelValidation(tblErrorLog, "D", lCtr + 1, enumCOAValidation.DectectSpacePrefix, "Level 2 description", sOrWorksheetName, "")
                                                    pf_ImportCOAExcelValidation = False
                                                End If

                                                ' Same last-character test as column B. A
                                                ' description with both a leading and a trailing
                                                ' space gets two separate entries.
                                                lstrChkL4Code = .Rows(lCtr).Item(strDSCol4).ToString.Substring(.Rows(lCtr).Item(strDSCol4).ToString.Length - 1, 1)

                                                If lstrChkL4Code = " " Then
                                                    ps_ImportCOAExcelValidation(tblErrorLog, "D", lCtr + 1, enumCOAValidation.DectectSpacePostfix, "Level 2 description", sOrWorksheetName, "")
                                                    pf_ImportCOAExcelValidation = False
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' Level 3 columns E and F are required when level 3 or level 4
                                    ' is chosen. Choosing level 4 alone therefore enforces the
                                    ' whole chain of levels 1 through 4.
                                    If chkL3Code.Checked Or chkL4Code.Checked Then
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol5)).Length = 0 Then
                                            ps_ImportCOAExcelValidation(tblErrorLog, "E", lCtr + 1, enumCOAValidation.IsMissing, "Level 3 code", sOrWorksheetName, "")
                                            pf_ImportCOAExcelValidation = False
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol5)) <> "" Then
                                            ' Level 3 codes are three characters, one more than
                                            ' levels 1 and 2. "101" passes, while "10" logs
                                            ' LenNotMatch with detail "3".
                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol5)).Length <> 3 Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "E", lCtr + 1, enumCOAValidation.LenNotMatch, "3", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                            End If

                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol5)).Length > 0 Then
                                                ' Leading-space test for the level 3 code. A value
                                                ' such as " 12" has the right length of three and is
                                                ' still logged here.
                                                lstrChkL3Code = .Rows(lCtr).Item(strDSCol5).ToString.Substring(0, 1)

                                                If lstrChkL3Code = " " Then
                                                    ps_ImportCOAExcelValidation(tblErrorLog, "E", lCtr + 1, enumCOAValidation.DectectSpacePrefix, "Level 3 code", sOrWorksheetName, "")
                                                    pf_ImportCOAExcelValidation = False
                                                End If
                                            End If

                                            If Not IsNumeric(.Rows(lCtr).Item(strDSCol5)) Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "E", lCtr + 1, enumCOAValidation.NotNumeric, "", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                            End If
                                        End If

                                        ' Column F, the level 3 description, uses the same rules
                                        ' as the other descriptions: required, at most 100
                                        ' characters, and no space at either end.
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol6)).Length = 0 Then
                                            ps_ImportCOAExcelValidation(tblErrorLog, "F", lCtr + 1, enumCOAValidation.IsMissing, "Level 3 description", sOrWorksheetName, "")
                                            pf_ImportCOAExcelValidation = False
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol6)) <> "" Then
                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol6)).Length > 100 Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "F", lCtr + 1, enumCOAValidation.MaxNoFigures, "hundred (100)", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                            End If

                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol6)).Length > 0 Then
                                                lstrChkL4Code = .Rows(lCtr).Item(strDSCol6).ToString.Substring(0, 1)

                                                If lstrChkL4Code = " " Then
                                                    ps_ImportCOAExcelValidation(tblErrorLog, "F", lCtr + 1, enumCOAValidation.DectectSpacePrefix, "Level 3 description", sOrWorksheetName, "")
                                                    pf_ImportCOAExcelValidation = False
                                                End If

                                                lstrChkL4Code = .Rows(lCtr).Item(strDSCol6).ToString.Substring(.Rows(lCtr).Item(strDSCol6).ToString.Length - 1, 1)

                                                If lstrChkL4Code = " " Then
                                                    ps_ImportCOAExcelValidation(tblErrorLog, "F", lCtr + 1, enumCOAValidation.DectectSpacePostfix, "Level 3 description", sOrWorksheetName, "")
                                                    pf_ImportCOAExcelValidation = False
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' The level 4 code and description (G, H) and the segment
                                    ' description (I) apply only to level 4. The level 4 code
                                    ' follows the level 3 rule of exactly three numeric
                                    ' characters.
                                    If chkL4Code.Checked Then
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol7)).Length = 0 Then
                                            ps_ImportCOAExcelValidation(tblErrorLog, "G", lCtr + 1, enumCOAValidation.IsMissing, "Level 4 code", sOrWorksheetName, "")
                                            pf_ImportCOAExcelValidation = False
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol7)) <> "" Then

                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol7)).Length <> 3 Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "G", lCtr + 1, enumCOAValidation.LenNotMatch, "3", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                            End If

                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol7)).Length > 0 Then
                                                lstrChkL4Code = .Rows(lCtr).Item(strDSCol7).ToString.Substring(0, 1)

                                                If lstrChkL4Code = " " Then
                                                    ps_ImportCOAExcelValidation(tblErrorLog, "G", lCtr + 1, enumCOAValidation.DectectSpacePrefix, "Level 4 code", sOrWorksheetName, "")
                                                    pf_ImportCOAExcelValidation = False
                                                End If
                                            End If

                                            ' Level 4 numeric test. "12A" passes the
                                            ' three-character length test but still logs
                                            ' NotNumeric here.
                                            If Not IsNumeric(.Rows(lCtr).Item(strDSCol7)) Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "G", lCtr + 1, enumCOAValidation.NotNumeric, "", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                            End If
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol8)).Length = 0 Then
                                            ps_ImportCOAExcelValidation(tblErrorLog, "H", lCtr + 1, enumCOAValidation.IsMissing, "Level 4 description", sOrWorksheetName, "")
                                            pf_ImportCOAExcelValidation = False
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol8)) <> "" Then
                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol8)).Length > 100 Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "H", lCtr + 1, enumCOAValidation.MaxNoFigures, "hundred (100)", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                            End If

                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol8)).Length > 0 Then
                                                lstrChkL4Code = .Rows(lCtr).Item(strDSCol8).ToString.Substring(0, 1)

                                                If lstrChkL4Code = " " Then
                                                    ps_ImportCOAExcelValidation(tblErrorLog, "H", lCtr + 1, enumCOAValidation.DectectSpacePrefix, "Level 4 description", sOrWorksheetName, "")
                                                    pf_ImportCOAExcelValidation = False
                                                End If

                                                lstrChkL4Code = .Rows(lCtr).Item(strDSCol8).ToString.Substring(.Rows(lCtr).Item(strDSCol8).ToString.Length - 1, 1)

                                                If lstrChkL4Code = " " Then
                                                    ps_ImportCOAExcelValidation(tblErrorLog, "H", lCtr + 1, enumCOAValidation.DectectSpacePostfix, "Level 4 description", sOrWorksheetName, "")
                                                    pf_ImportCOAExcelValidation = False
                                                End If
                                            End If
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol9)).Length = 0 Then
                                            ps_ImportCOAExcelValidation(tblErrorLog, "I", lCtr + 1, enumCOAValidation.IsMissing, "Segment description", sOrWorksheetName, "")
                                            pf_ImportCOAExcelValidation = False
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol9)) <> "" Then
                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol9)).Length > 100 Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "I", lCtr + 1, enumCOAValidation.MaxNoFigures, "hundred (100)", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                            End If
                                        End If
                                    End If

                                    ' Cash flow columns J to M are checked for level 4 or when the
                                    ' sub category box is ticked. This is the one path that can
                                    ' run without the level 1 checks above.
                                    If chkL4Code.Checked Or chkSubCat.Checked Then
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol10)).Length = 0 Then
                                            ps_ImportCOAExcelValidation(tblErrorLog, "J", lCtr + 1, enumCOAValidation.IsMissing, "Cash flow main category code", sOrWorksheetName, "")
                                            pf_ImportCOAExcelValidation = False
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol10)) <> "" Then
                                            ' The main category code may have at most six
                                            ' characters and has no numeric or space test.
                                            ' "OPER01" passes, while a seven-character code such
                                            ' as "OPERATE" logs MaxNoFigures.
                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol10)).Length > 6 Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "J", lCtr + 1, enumCOAValidation.MaxNoFigures, "six (6)", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                            End If
                                        End If

                                        ' The main category description must have a value of at
                                        ' most 100 characters. It is not checked for spaces at
                                        ' either end.
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol11)).Length = 0 Then
                                            ps_ImportCOAExcelValidation(tblErrorLog, "K", lCtr + 1, enumCOAValidation.IsMissing, "Cash flow main category description", sOrWorksheetName, "")
                                            pf_ImportCOAExcelValidation = False
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol11)) <> "" Then
                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol11)).Length > 100 Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "K", lCtr + 1, enumCOAValidation.MaxNoFigures, "hundred (100)", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                            End If
                                        End If

                                        ' The sub category code is the only code checked for
                                        ' spaces anywhere inside it, not just at the start.
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol12)).Length = 0 Then
                                            ps_ImportCOAExcelValidation(tblErrorLog, "L", lCtr + 1, enumCOAValidation.IsMissing, "Cash flow sub category code", sOrWorksheetName, "")
                                            pf_ImportCOAExcelValidation = False
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol12)) <> "" Then
                                            ' Sub category codes may be up to ten characters; an
                                            ' eleven-character code logs MaxNoFigures.
                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol12)).Length > 10 Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "L", lCtr + 1, enumCOAValidation.MaxNoFigures, "hundred (10)", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                            End If

                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol12)).Length > 0 Then
                                                lstrChkSegCode = .Rows(lCtr).Item(strDSCol12).ToString.Substring(0, 1)

                                                ' Because of the Else, a code with a leading space
                                                ' logs only the prefix entry. The embedded-space
                                                ' test runs only when the first character is not a
                                                ' space.
                                                If lstrChkSegCode = " " Then
                                                    ps_ImportCOAExcelValidation(tblErrorLog, "L", lCtr + 1, enumCOAValidation.DectectSpacePrefix, "Cash flow sub category code", sOrWorksheetName, "")
                                                    pf_ImportCOAExcelValidation = False
                                                Else
                                                    lstrTemp = .Rows(lCtr).Item(strDSCol12).ToString
                                                    ' A space anywhere else in the code is rejected, so
                                                    ' "CF 01" logs one entry here. That entry uses the
                                                    ' literal kind 9 and the CodeWithSpace resource text
                                                    ' as its detail instead of an enumCOAValidation
                                                    ' member.
                                                    If lstrTemp.Contains(" ") Then
                                                        ps_ImportCOAExcelValidation(tblErrorLog, "L", lCtr + 1, 9, clsError.resourcesError.GetString("CodeWithSpace"), sOrWorksheetName, "")
                                                        pf_ImportCOAExcelValidation = False
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' Column M, the sub category description, gets the full
                                        ' description rules: required, at most 100 characters, and
                                        ' no leading or trailing space.
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol13)).Length = 0 Then
                                            ps_ImportCOAExcelValidation(tblErrorLog, "M", lCtr + 1, enumCOAValidation.IsMissing, "Cash flow sub category description", sOrWorksheetName, "")
                                            pf_ImportCOAExcelValidation = False
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol13)) <> "" Then
                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol13)).Length > 100 Then
                                                ps_ImportCOAExcelValidation(tblErrorLog, "M", lCtr + 1, enumCOAValidation.MaxNoFigures, "hundred (100)", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                            End If

                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol13)).Length > 0 Then
                                                lstrChkSegCode = .Rows(lCtr).Item(strDSCol13).ToString.Substring(0, 1)

                                                If lstrChkSegCode = " " Then
                                                    ps_ImportCOAExcelValidation(tblErrorLog, "M", lCtr + 1, enumCOAValidation.DectectSpacePrefix, "Cash flow sub category description", sOrWorksheetName, "")
                                                    pf_ImportCOAExcelValidation = False
                                                End If

                                                ' Trailing-space test on column M, using the same
                                                ' Length - 1 indexing as the other description
                                                ' columns.
                                                lstrChkSegCode = .Rows(lCtr).Item(strDSCol13).ToString.Substring(.Rows(lCtr).Item(strDSCol13).ToString.Length - 1, 1)

                                                If lstrChkSegCode = " " Then
                                                    ps_ImportCOAExcelValidation(tblErrorLog, "M", lCtr + 1, enumCOAValidation.DectectSpacePostfix, "Cash flow sub category description", sOrWorksheetName, "")
                                                    pf_ImportCOAExcelValidation = False
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' The disclosure flag in column N is required only for level
                                    ' 4.
                                    If chkL4Code.Checked Then
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol14)).Length = 0 Then
                                            ps_ImportCOAExcelValidation(tblErrorLog, "N", lCtr + 1, enumCOAValidation.IsMissing, "Disclosure item", sOrWorksheetName, "")
                                            pf_ImportCOAExcelValidation = False
                                        End If

                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol14)) <> "" Then
                                            ' The comparison is made on the lower-cased text, so
                                            ' "Yes", "NO" and "TRUE" all pass, while "Y" or "1"
                                            ' fall through to the Else branch. The empty If branch
                                            ' is the accept path.
                                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol14)).ToLower = "yes" _
                                                Or FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol14)).ToLower = "no" _
                                                Or FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol14)).ToLower = "true" _
                                                Or FMergeBusiness.clsExtended.IsDBStrNull(.Rows(lCtr).Item(strDSCol14)).ToLower = "false" Then
                                            Else
                                                ' A blank cell never reaches this point, because of
                                                ' the surrounding non-empty guard; it has already
                                                ' logged IsMissing above.
                                                ps_ImportCOAExcelValidation(tblErrorLog, "N", lCtr + 1, enumCOAValidation.OnlyEntryYesORNo, "", sOrWorksheetName, "")
                                                pf_ImportCOAExcelValidation = False
                                            End If
                                        End If
                                    End If
                                End If
                            Next

                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any exception ends the loop and returns False, for example a column name the table
            ' does not contain. Entries already added to tblErrorLog stay, no entry is written for
            ' the exception itself, and later rows are not checked.
            pf_ImportCOAExcelValidation = False
        End Try
    End Function

#End Region
End Class
