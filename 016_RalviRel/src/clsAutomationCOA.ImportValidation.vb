' Validates each row of an imported chart-of-accounts worksheet level by level, and adds the rows
' that pass to the in-memory level two, three, four and sub-category tables the caller passes in.
' For each row, the checkboxes choose which levels are checked. Most checks run only while the
' row's flag is still set, so usually only the first failure of a row is logged, through
' ps_ImportCOAExcelValidation into tblErrorLog with a column letter and a row number. Lookups
' against stored data go through gf_ValidatedCOALevel, its duplicate variants,
' gf_ValidatedSegment, gf_ValidatedCFMainCat and gf_ValidateSubCategory, and the codes they return
' become the parent codes of the added rows. Rows are added while the loop runs, so later rows of
' the same sheet are also checked against earlier ones.
Imports FMergeBusiness
Imports System.Data
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Partial Public Class clsAutomationCOA
    Inherits clsData


#Region "Function"
#Region "Pulic mId"
    
#End Region
    ''' <summary>
    ''' Returns True only when every row passes. The loop never stops early, so a False result can
    ''' still leave rows from passing rows added to the four ByRef tables. The checkboxes are only
    ''' read, never changed. An empty dataset, or a first table with no rows, returns True without
    ''' touching any table.
    ''' </summary>
    Private Function gf_ValidatedImportCOAExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef chkL2Code As CheckBox,
                                            ByRef chkL3Code As CheckBox, ByRef chkL4Code As CheckBox, ByRef chkSubCat As CheckBox,
                                           ByRef dtblLevelTwo As DataTable, ByRef dtblLevelThree As DataTable,
                                           ByRef dtblLevelFour As DataTable, ByRef dtblSubCategory As DataTable,
                                           ByRef sOrWorksheetName As String) As Boolean
        ''To validate H1S strucutre record entry
        ''and records the error in sLogMessage 
        Try
            ' The result starts as True. Any failing row sets it to False, but the loop goes on so
            ' that every row gets its own error entries.
            gf_ValidatedImportCOAExcel = True
            With lExcelDataset
                Dim lDatatable As DataTable
                Dim vRowPos As Integer

                ' Only the first table of the dataset is read; any other tables are ignored.
                If .Tables.Count > 0 Then
                    lDatatable = .Tables(0)

                    If lDatatable.Rows.Count > 0 Then
                        ' vRowPos is zero-based, while errors are logged with vRowPos + 1, so the
                        ' first data row of the table is reported as row 1.
                        For vRowPos = 0 To lDatatable.Rows.Count - 1

                            ' Per-row state. vValidatedFlag gates each later check, and the empty
                            ' strings receive codes from the lookup calls below. At the adding
                            ' step, an empty code for a level means the lookup found no existing
                            ' record, so a new row is added.
                            Dim vValidatedFlag As Boolean = True
                            Dim sCOALevelTwo As String = ""
                            Dim sCOALevelThree As String = ""
                            Dim sCOALevelFour As String = ""
                            Dim sCOALevelOne As String = ""
                            Dim sSegmentOne As String = ""
                            Dim sCOAMainCate As String = ""
                            Dim sSubCate As String = ""
                            ' Stays False unless level 4 is checked and the row meets the schedule
                            ' nine rule further down.
                            Dim bScheduleNine As Boolean = False

                            ''
                            If chkL2Code.Checked Or chkL3Code.Checked Or chkL4Code.Checked Then
                                With Me
                                    ' Level 1 check, using the column 1 code with the column 2
                                    ' description. On success, sCOALevelTwo receives the value
                                    ' later stored as Fin_COA_LevelOne_Code on an added level 2
                                    ' row. A failure is logged against column B. The letter
                                    ' matches the strDSCol position throughout (B for 2, C for 3,
                                    ' D for 4, up to M for 13).
                                    If .gf_ValidatedCOALevel(Trim(lDatatable.Rows(vRowPos)(strDSCol1)), Trim(lDatatable.Rows(vRowPos)(strDSCol2)), 1, sCOALevelTwo, "") = False Then
                                        With Me
                                            .ps_ImportCOAExcelValidation(tblErrorLog, "B", vRowPos + 1, enumCOAValidation.RECORDNOTEXISTS_BUTSAMEDESC, "level 1", sOrWorksheetName, "")
                                        End With
                                        gf_ValidatedImportCOAExcel = False
                                        vValidatedFlag = False
                                    End If
                                End With
                                ' Every later check is wrapped in a test of vValidatedFlag, so a
                                ' row normally stops at its first failure and gets only one error
                                ' entry.
                                If vValidatedFlag = True Then
                                    With Me
                                        ' The level 2 code is column 1 followed by column 3, each
                                        ' trimmed; for example "1 " and " 02" give "102". The code
                                        ' treats a non-empty sCOALevelThree as an existing level 2
                                        ' record (see the next check and the adding step), and
                                        ' stores it as Fin_COA_LevelTwo_Code on an added level 3
                                        ' row.
                                        If .gf_ValidatedCOALevel(Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)), Trim(lDatatable.Rows(vRowPos)(strDSCol4)), 2, sCOALevelThree, "") = False Then
                                            ' A missing level 2 record is an error only when the
                                            ' level 2 box is not checked. With that box checked,
                                            ' this row will create the record instead. The
                                            ' checkbox text goes into the message.
                                            If chkL2Code.Checked = False Then
                                                Me.ps_ImportCOAExcelValidation(tblErrorLog, "D", vRowPos + 1, enumCOAValidation.INSERTPROCESS, "level 2", sOrWorksheetName, chkL2Code.Text)
                                                gf_ValidatedImportCOAExcel = False
                                                vValidatedFlag = False
                                            End If
                                        End If
                                    End With
                                End If
                                'Jan 5,2013
                                ''Validated Duplicate Level 2 acct and existing in system already
                                If vValidatedFlag = True Then
                                    ' When level 2 is the deepest level being imported, a level 2
                                    ' code the lookup already found cannot be inserted again, so
                                    ' the row fails with INSERTPROCESSFAIL.
                                    If chkL2Code.Checked = True And chkL3Code.Checked = False And chkL4Code.Checked = False Then
                                        If sCOALevelThree <> "" Then
                                            Me.ps_ImportCOAExcelValidation(tblErrorLog, "D", vRowPos + 1, enumCOAValidation.INSERTPROCESSFAIL, "Level 2 account", sOrWorksheetName, "")
                                            gf_ValidatedImportCOAExcel = False
                                            vValidatedFlag = False
                                        End If
                                    End If
                                End If
                                'Jan 5,2013 end
                                'abd existing in system already. 
                                ''old checkin is only when this level 3 <> nothing 
                                If vValidatedFlag Then
                                    With Me
                                        ' A True result from the stored duplicate lookup for this
                                        ' code and description is logged as UPDATEPROCESS against
                                        ' column D.
                                        If .gf_ValidatedCOALevelDuplicate(Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)), Trim(lDatatable.Rows(vRowPos)(strDSCol4)), 2, "") Then
                                            Me.ps_ImportCOAExcelValidation(tblErrorLog, "D", vRowPos + 1, enumCOAValidation.UPDATEPROCESS, "level 2", sOrWorksheetName, "")
                                            gf_ValidatedImportCOAExcel = False
                                            vValidatedFlag = False
                                        End If
                                    End With
                                End If

                                If vValidatedFlag Then
                                    With Me
                                        ' A True result from gf_ValidatedCOALevelDescDuplicate is
                                        ' logged as RECORDEXISTS_BUT_DIFF_CODE against column D.
                                        If .gf_ValidatedCOALevelDescDuplicate(Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)), Trim(lDatatable.Rows(vRowPos)(strDSCol4)), 2, "") Then
                                            Me.ps_ImportCOAExcelValidation(tblErrorLog, "D", vRowPos + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "level 2", sOrWorksheetName, "")
                                            gf_ValidatedImportCOAExcel = False
                                            vValidatedFlag = False
                                        End If
                                    End With
                                End If
                                ''
                                If vValidatedFlag Then
                                    ' The next two checks look only at dtblLevelTwo in memory.
                                    ' That table includes rows added for earlier rows of this
                                    ' sheet, so conflicts inside the sheet are caught too. Both
                                    ' checks are skipped while the table is empty.
                                    If dtblLevelTwo.Rows.Count > 0 Then
                                        Dim strDescription As String = Trim(lDatatable.Rows(vRowPos)(strDSCol4))
                                        ' Single quotes are doubled because the value goes inside
                                        ' a quoted DataTable.Select filter; "Owner's" becomes
                                        ' "Owner''s" so the filter still parses.
                                        strDescription = strDescription.Replace("'", "''")
                                        ' Same level 2 code but a different description fails
                                        ' against column C, the code column. For example, if "102"
                                        ' is already held as "Cash" and this row says "Bank", the
                                        ' row fails.
                                        Dim drAry() As DataRow = dtblLevelTwo.Select("COA_LevelTwo_Code = '" & Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & "' AND Description <> '" & strDescription & "'")
                                        If drAry.Length > 0 Then ''error existing ; 
                                            Me.ps_ImportCOAExcelValidation(tblErrorLog, "C", vRowPos + 1, enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "level 2", sOrWorksheetName, "")
                                            gf_ValidatedImportCOAExcel = False
                                            vValidatedFlag = False
                                        End If
                                    End If
                                End If
                                ''
                                If vValidatedFlag Then
                                    If dtblLevelTwo.Rows.Count > 0 Then
                                        Dim strDescription As String = Trim(lDatatable.Rows(vRowPos)(strDSCol4))
                                        strDescription = strDescription.Replace("'", "''")
                                        ' The reverse case: another level 2 code already carries
                                        ' this exact description. It is logged against column D,
                                        ' the description column.
                                        Dim drAry() As DataRow = dtblLevelTwo.Select("COA_LevelTwo_Code <> '" & Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & "' AND Description = '" & strDescription & "'")
                                        If drAry.Length > 0 Then ''error existing ; 
                                            Me.ps_ImportCOAExcelValidation(tblErrorLog, "D", vRowPos + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "level 2", sOrWorksheetName, "")
                                            gf_ValidatedImportCOAExcel = False
                                            vValidatedFlag = False
                                        End If
                                    End If
                                End If
                            End If
                            '''2
                            If chkL3Code.Checked Or chkL4Code.Checked Then
                                If vValidatedFlag Then
                                    With Me
                                        ' The level 3 code adds column 5 to the level 2 code; for
                                        ' example "102" and "03" give "10203". sCOALevelFour
                                        ' receives what becomes Fin_COA_LevelThree_Code on an
                                        ' added level 4 row, and a non-empty value is treated as
                                        ' the level 3 record existing.
                                        If .gf_ValidatedCOALevel(Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & Trim(lDatatable.Rows(vRowPos)(strDSCol5)), Trim(lDatatable.Rows(vRowPos)(strDSCol6)), 3, sCOALevelFour, "") = False Then
                                            ' As at level 2, a missing level 3 record is tolerated
                                            ' only when level 3 itself is being imported.
                                            If chkL3Code.Checked = False Then
                                                Me.ps_ImportCOAExcelValidation(tblErrorLog, "F", vRowPos + 1, enumCOAValidation.INSERTPROCESS, "level 3", sOrWorksheetName, chkL3Code.Text)
                                                gf_ValidatedImportCOAExcel = False
                                                vValidatedFlag = False
                                            End If
                                        End If
                                    End With
                                End If
                                '''
                                If vValidatedFlag Then
                                    ' When level 3 is the deepest level imported, a level 3 code
                                    ' that was found already cannot be inserted, and the row fails
                                    ' against column F.
                                    If chkL3Code.Checked = True And chkL4Code.Checked = False Then

                                        If sCOALevelFour <> "" Then
                                            Me.ps_ImportCOAExcelValidation(tblErrorLog, "F", vRowPos + 1, enumCOAValidation.INSERTPROCESSFAIL, "Level 3 account", sOrWorksheetName, "")
                                            gf_ValidatedImportCOAExcel = False
                                            vValidatedFlag = False
                                        End If
                                    End If
                                End If
                                If vValidatedFlag Then
                                    With Me
                                        ' The stored duplicate and description-duplicate lookups
                                        ' for level 3 follow the level 2 pattern, with both logged
                                        ' against column F.
                                        If .gf_ValidatedCOALevelDuplicate(Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & Trim(lDatatable.Rows(vRowPos)(strDSCol5)), Trim(lDatatable.Rows(vRowPos)(strDSCol6)), 3, "") Then
                                            Me.ps_ImportCOAExcelValidation(tblErrorLog, "F", vRowPos + 1, enumCOAValidation.UPDATEPROCESS, "level 3", sOrWorksheetName, "")
                                            gf_ValidatedImportCOAExcel = False
                                            vValidatedFlag = False
                                        End If
                                    End With
                                End If
                                'Jan 5,2013 abd existing in system already. 
                                If vValidatedFlag Then
                                    With Me
                                        If .gf_ValidatedCOALevelDescDuplicate(Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & Trim(lDatatable.Rows(vRowPos)(strDSCol5)), Trim(lDatatable.Rows(vRowPos)(strDSCol6)), 3, "") Then
                                            Me.ps_ImportCOAExcelValidation(tblErrorLog, "F", vRowPos + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "level 3", sOrWorksheetName, "")
                                            gf_ValidatedImportCOAExcel = False
                                            vValidatedFlag = False
                                        End If
                                    End With
                                End If
                                ''validtaed Level 3 Duplicate acct within same coa level 2. 
                                If vValidatedFlag Then
                                    ' In-memory check for a level 3 code that already holds a
                                    ' different description, from the caller's data or an earlier
                                    ' sheet row. It is logged against column E, the code column.
                                    If dtblLevelThree.Rows.Count > 0 Then
                                        Dim strDescription As String = Trim(lDatatable.Rows(vRowPos)(strDSCol6))
                                        strDescription = strDescription.Replace("'", "''")
                                        Dim drAry() As DataRow = dtblLevelThree.Select("COA_LevelThree_Code = '" & Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & Trim(lDatatable.Rows(vRowPos)(strDSCol5)) & "' AND Description <> '" & strDescription & "'")
                                        If drAry.Length > 0 Then ''error existing ; 
                                            Me.ps_ImportCOAExcelValidation(tblErrorLog, "E", vRowPos + 1, enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "level 3", sOrWorksheetName, "")
                                            gf_ValidatedImportCOAExcel = False
                                            vValidatedFlag = False
                                        End If
                                    End If
                                End If

                                If vValidatedFlag Then
                                    If dtblLevelThree.Rows.Count > 0 Then
                                        Dim strDescription As String = Trim(lDatatable.Rows(vRowPos)(strDSCol6))
                                        strDescription = strDescription.Replace("'", "''")
                                        ' Another level 3 code already holding this description
                                        ' fails against column F.
                                        Dim drAry() As DataRow = dtblLevelThree.Select("COA_LevelThree_Code <> '" & Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & Trim(lDatatable.Rows(vRowPos)(strDSCol5)) & "' AND Description = '" & strDescription & "'")
                                        If drAry.Length > 0 Then ''error existing ; 
                                            Me.ps_ImportCOAExcelValidation(tblErrorLog, "F", vRowPos + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "level 3", sOrWorksheetName, "")
                                            gf_ValidatedImportCOAExcel = False
                                            vValidatedFlag = False
                                        End If
                                    End If
                                End If

                            End If
                            ''new changes for Segment 1 validationn, Level 4 account & sub category
                            If chkL4Code.Checked Then
                                ''validate missing L4 acct
                                If vValidatedFlag Then
                                    With Me
                                        ' The level 4 code adds column 7; for example "10203" and
                                        ' "004" give "10203004". This block is entered only with
                                        ' level 4 checked, so a failed lookup logs nothing here. A
                                        ' successful lookup rejects the row with
                                        ' INSERTPROCESSFAIL, so the level 4 code must not already
                                        ' exist.
                                        If .gf_ValidatedCOALevel(Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & Trim(lDatatable.Rows(vRowPos)(strDSCol5)) & Trim(lDatatable.Rows(vRowPos)(strDSCol7)), Trim(lDatatable.Rows(vRowPos)(strDSCol8)), 4, sCOALevelOne, "") = False Then
                                            If chkL4Code.Checked = False Then
                                                Me.ps_ImportCOAExcelValidation(tblErrorLog, "H", vRowPos + 1, enumCOAValidation.INSERTPROCESS, "level 4", sOrWorksheetName, chkL4Code.Text)
                                                gf_ValidatedImportCOAExcel = False
                                                vValidatedFlag = False
                                            End If
                                        Else
                                            ' 2013, jan ==start
                                            Me.ps_ImportCOAExcelValidation(tblErrorLog, "H", vRowPos + 1, enumCOAValidation.INSERTPROCESSFAIL, "Level 4 account", sOrWorksheetName, "")
                                            gf_ValidatedImportCOAExcel = False
                                            vValidatedFlag = False
                                            ' 2013, jan ==End
                                        End If
                                    End With
                                End If
                                ''validate Duplicate L4 acct
                                If vValidatedFlag Then
                                    With Me
                                        ' Stored duplicate lookup for the full level 4 code and
                                        ' description; a True result is logged as UPDATEPROCESS
                                        ' against column H.
                                        If .gf_ValidatedCOALevelDuplicate(Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & Trim(lDatatable.Rows(vRowPos)(strDSCol5)) & Trim(lDatatable.Rows(vRowPos)(strDSCol7)), Trim(lDatatable.Rows(vRowPos)(strDSCol8)), 4, "") Then
                                            Me.ps_ImportCOAExcelValidation(tblErrorLog, "H", vRowPos + 1, enumCOAValidation.UPDATEPROCESS, "level 4", sOrWorksheetName, "")
                                            gf_ValidatedImportCOAExcel = False
                                            vValidatedFlag = False
                                        End If
                                    End With
                                End If
                                If vValidatedFlag Then
                                    With Me
                                        ' The description-duplicate lookup for level 4 also logs
                                        ' against column H.
                                        If .gf_ValidatedCOALevelDescDuplicate(Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & Trim(lDatatable.Rows(vRowPos)(strDSCol5)) & Trim(lDatatable.Rows(vRowPos)(strDSCol7)), Trim(lDatatable.Rows(vRowPos)(strDSCol8)), 4, "") Then
                                            Me.ps_ImportCOAExcelValidation(tblErrorLog, "H", vRowPos + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "level 4", sOrWorksheetName, "")
                                            gf_ValidatedImportCOAExcel = False
                                            vValidatedFlag = False
                                        End If
                                    End With
                                End If
                                ''validtaed Level 4 Duplicate acct within same coa level 3. 
                                If vValidatedFlag Then
                                    If dtblLevelFour.Rows.Count > 0 Then
                                        Dim strDescription As String = Trim(lDatatable.Rows(vRowPos)(strDSCol8))
                                        strDescription = strDescription.Replace("'", "''")
                                        ' In-memory check for the full level 4 code already
                                        ' present with a different description; it fails against
                                        ' column G.
                                        Dim drAry() As DataRow = dtblLevelFour.Select("COA_Code = '" & Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & Trim(lDatatable.Rows(vRowPos)(strDSCol5)) & Trim(lDatatable.Rows(vRowPos)(strDSCol7)) & "' AND Description <> '" & strDescription & "'")
                                        If drAry.Length > 0 Then ''error existing ; 
                                            Me.ps_ImportCOAExcelValidation(tblErrorLog, "G", vRowPos + 1, enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "level 4", sOrWorksheetName, "")
                                            gf_ValidatedImportCOAExcel = False
                                            vValidatedFlag = False
                                        End If
                                    End If
                                End If
                                'abd existing in system already. 

                                If vValidatedFlag Then
                                    If dtblLevelFour.Rows.Count > 0 Then
                                        Dim strDescription As String = Trim(lDatatable.Rows(vRowPos)(strDSCol8))
                                        strDescription = strDescription.Replace("'", "''")
                                        ' Another level 4 code that already holds this exact
                                        ' description fails against column H.
                                        Dim drAry() As DataRow = dtblLevelFour.Select("COA_Code <> '" & Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & Trim(lDatatable.Rows(vRowPos)(strDSCol5)) & Trim(lDatatable.Rows(vRowPos)(strDSCol7)) & "' AND Description = '" & strDescription & "'")
                                        If drAry.Length > 0 Then ''error existing ; 
                                            Me.ps_ImportCOAExcelValidation(tblErrorLog, "H", vRowPos + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "level 4", sOrWorksheetName, "")
                                            gf_ValidatedImportCOAExcel = False
                                            vValidatedFlag = False
                                        End If
                                    End If
                                End If
                                If vValidatedFlag Then
                                    ''validate Level 1 acct with segment 1 
                                    With Me
                                        If .gf_ValidatedSegment(Trim(lDatatable.Rows(vRowPos)(strDSCol1)), 0, Trim(lDatatable.Rows(vRowPos)(strDSCol9)), sSegmentOne, "") = False Then
                                            ''1if segment code fail to validate then check if this coa level 1 account suppose to tie with another segmebt code
                                            Dim sSegmentCode As String = ""
                                            With Me
                                                If .gf_ValidatedSegment(Trim(lDatatable.Rows(vRowPos)(strDSCol1)), 1, "", sSegmentCode, "") = False Then
                                                    Me.ps_ImportCOAExcelValidation(tblErrorLog, "I", vRowPos + 1, 9, sSegmentCode, sOrWorksheetName, "")
                                                    gf_ValidatedImportCOAExcel = False
                                                    vValidatedFlag = False
                                                End If
                                            End With
                                        End If
                                    End With
                                End If
                            End If
                            ''
                            If (chkL4Code.Checked And chkSubCat.Checked) Or (chkL4Code.Checked And chkSubCat.Checked = False) Then
                                ' This block runs whenever level 4 is checked, however the
                                ' sub-category box is set. The mode 0 main-category lookup uses
                                ' column 1 with columns 10 and 11 and fills sCOAMainCate, which is
                                ' stored on an added sub-category row.
                                If vValidatedFlag Then
                                    With Me
                                        If .gf_ValidatedCFMainCat(Trim(lDatatable.Rows(vRowPos)(strDSCol1)), 0, Trim(lDatatable.Rows(vRowPos)(strDSCol10)), Trim(lDatatable.Rows(vRowPos)(strDSCol11)), sCOAMainCate, "") = False Then
                                            Dim sTempSubCate As String = ""
                                            ''try to find if cash flow main category tie with anoher L4 account 
                                            With Me
                                                ' The mode 1 and mode 2 fallback lookups are tested
                                                ' separately, without re-checking the flag between
                                                ' them, so one row can log errors for both column J
                                                ' and column K.
                                                If .gf_ValidatedCFMainCat(Trim(lDatatable.Rows(vRowPos)(strDSCol1)), 1, "", "", sTempSubCate, "") = False Then
                                                    Me.ps_ImportCOAExcelValidation(tblErrorLog, "J", vRowPos + 1, 9, sTempSubCate, sOrWorksheetName, "")
                                                    gf_ValidatedImportCOAExcel = False
                                                    vValidatedFlag = False

                                                End If
                                                ' Cleared so the mode 2 call starts from an empty
                                                ' output instead of the value left by the mode 1
                                                ' call.
                                                sTempSubCate = ""
                                                If .gf_ValidatedCFMainCat(Trim(lDatatable.Rows(vRowPos)(strDSCol1)), 2, "", "", sTempSubCate, "") = False Then
                                                    Me.ps_ImportCOAExcelValidation(tblErrorLog, "K", vRowPos + 1, 9, sTempSubCate, sOrWorksheetName, "")
                                                    gf_ValidatedImportCOAExcel = False
                                                    vValidatedFlag = False

                                                End If

                                            End With

                                        End If
                                    End With
                                End If
                                '   '' 2failed just means this coa does not have cf main category or it was existing in system, so need to check setup of sub category + subcategory desc here. 
                                With Me
                                    ' This call is not gated by vValidatedFlag, so a row that
                                    ' already failed can gain sub-category errors as well. The
                                    ' method receives the log table, the row index and the letters
                                    ' L and M, and writes its own entries; here only the flags are
                                    ' updated. sSubCate receives the code that decides below
                                    ' whether a sub-category row is added.
                                    If .gf_ValidateSubCategory(Trim(lDatatable.Rows(vRowPos)(strDSCol12)), Trim(lDatatable.Rows(vRowPos)(strDSCol13)), chkSubCat, sSubCate, tblErrorLog, vRowPos, dtblSubCategory, Trim(lDatatable.Rows(vRowPos)(strDSCol10)), Trim(lDatatable.Rows(vRowPos)(strDSCol11)), "L", "M", sOrWorksheetName, chkL4Code) = False Then
                                        gf_ValidatedImportCOAExcel = False
                                        vValidatedFlag = False
                                    End If
                                End With
                            End If



                            ''??????? sub category desc ,,sub category , and cash flow maain category ..just rookie "000..."
                            If chkL4Code.Checked = False And chkSubCat.Checked Then
                                If vValidatedFlag Then
                                    With Me
                                        ' With level 4 unchecked, the literal "0" is passed
                                        ' instead of the column 1 code, along with columns 10 and
                                        ' 11. A failure is logged against column J, with "cash
                                        ' flow main category" as the extra text.
                                        If .gf_ValidatedCFMainCat("0", 0, Trim(lDatatable.Rows(vRowPos)(strDSCol10)), Trim(lDatatable.Rows(vRowPos)(strDSCol11)), sCOAMainCate, "") = False Then
                                            Me.ps_ImportCOAExcelValidation(tblErrorLog, "J", vRowPos + 1, enumCOAValidation.RECORDNOTEXISTS_BUTSAMEDESC, "", sOrWorksheetName, "cash flow main category")

                                            gf_ValidatedImportCOAExcel = False
                                            vValidatedFlag = False

                                        End If
                                    End With

                                End If

                                ''2 check up sub category desc and sub categg code...
                                With Me
                                    ' The same sub-category validation as on the level 4 path. It
                                    ' is also run without checking vValidatedFlag first, and it
                                    ' writes its own log entries.
                                    If .gf_ValidateSubCategory(Trim(lDatatable.Rows(vRowPos)(strDSCol12)), Trim(lDatatable.Rows(vRowPos)(strDSCol13)), chkSubCat, sSubCate, tblErrorLog, vRowPos, dtblSubCategory, Trim(lDatatable.Rows(vRowPos)(strDSCol10)), Trim(lDatatable.Rows(vRowPos)(strDSCol11)), "L", "M", sOrWorksheetName, chkL4Code) = False Then
                                        gf_ValidatedImportCOAExcel = False
                                        vValidatedFlag = False
                                    End If
                                End With
                            End If

                            ''ReportTable Validation error or import part 
                            If chkL4Code.Checked Then
                                ' Schedule nine applies only to level 4 imports whose column 1
                                ' value, as returned by clsExtended.IsDBNumberNull, lies from 60
                                ' to 93 inclusive. Values 59 or 94 always give False, whatever
                                ' column 14 holds.
                                If FMergeBusiness.clsExtended.IsDBNumberNull(Trim(lDatatable.Rows(vRowPos)(strDSCol1))) >= 60 And FMergeBusiness.clsExtended.IsDBNumberNull(Trim(lDatatable.Rows(vRowPos)(strDSCol1))) <= 93 Then


                                    ' Within that range, column 14 must read "true" or "yes" in
                                    ' any letter case; for example code 75 with "YES" gives True,
                                    ' and 75 with "1" gives False.
                                    If FMergeBusiness.clsExtended.IsDBStrNull(Trim(lDatatable.Rows(vRowPos)(strDSCol14))).ToLower() = "true" Or FMergeBusiness.clsExtended.IsDBStrNull(Trim(lDatatable.Rows(vRowPos)(strDSCol14))).ToLower() = "yes" Then
                                        bScheduleNine = True

                                    Else
                                        bScheduleNine = False

                                    End If

                                Else
                                    bScheduleNine = False

                                End If

                            End If

                            ' Rows are added only for sheet rows that passed every check. Each
                            ' level adds a row only when its lookup returned no existing code and
                            ' the same code and description pair is not already in the table, so a
                            ' repeated sheet row adds a single entry.
                            If vValidatedFlag Then
                                'Entry 1
                                If chkL2Code.Checked Then
                                    If sCOALevelThree = "" Then

                                        Dim sDescriptionTwo As String = Trim(lDatatable.Rows(vRowPos)(strDSCol4))
                                        sDescriptionTwo = sDescriptionTwo.Replace("'", "''") ''special characterb
                                        ' Skips adding when this exact code and description are
                                        ' already in dtblLevelTwo, whether the caller loaded them
                                        ' or an earlier row added them.
                                        Dim drAry() As DataRow = dtblLevelTwo.Select("COA_LevelTwo_Code = '" & Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & "' AND Description = '" & sDescriptionTwo & "'")
                                        If drAry.Length = 0 Then
                                            Dim dr2 As DataRow = dtblLevelTwo.NewRow()
                                            ' New rows get an empty Fin code of their own. The
                                            ' parent's Fin code comes from the lookup output of
                                            ' the level above, here sCOALevelTwo from the level 1
                                            ' check.
                                            dr2("Fin_COA_LevelTwo_Code") = ""
                                            dr2("COA_LevelTwo_Code") = Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3))
                                            ' The stored description is the trimmed text without
                                            ' doubled quotes; the doubled form is used only inside
                                            ' the Select filter.
                                            dr2("Description") = Trim(lDatatable.Rows(vRowPos)(strDSCol4))
                                            dr2("Fin_COA_LevelOne_Code") = sCOALevelTwo
                                            dtblLevelTwo.Rows.Add(dr2)
                                        End If
                                    End If
                                End If
                                ''' Entry 2 of COA Level 3
                                If chkL3Code.Checked Then
                                    If sCOALevelFour = "" Then
                                        Dim sDescriptionThree As String = Trim(lDatatable.Rows(vRowPos)(strDSCol6))
                                        sDescriptionThree = sDescriptionThree.Replace("'", "''")
                                        Dim drAry() As DataRow = dtblLevelThree.Select("COA_LevelThree_Code = '" & Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & Trim(lDatatable.Rows(vRowPos)(strDSCol5)) & "' AND Description = '" & sDescriptionThree & "'")
                                        If drAry.Length = 0 Then
                                            Dim dr3 As DataRow = dtblLevelThree.NewRow()
                                            dr3("Fin_COA_LevelThree_Code") = ""
                                            dr3("COA_LevelThree_Code") = Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & Trim(lDatatable.Rows(vRowPos)(strDSCol5))
                                            dr3("Description") = Trim(lDatatable.Rows(vRowPos)(strDSCol6))
                                            ' The parent link stores sCOALevelThree together with
                                            ' the level 2 code and description taken again from
                                            ' columns 1, 3 and 4.
                                            dr3("Fin_COA_LevelTwo_Code") = sCOALevelThree
                                            dr3("COA_LevelTwo_Code") = Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3))
                                            dr3("L2Desc") = Trim(lDatatable.Rows(vRowPos)(strDSCol4))
                                            dtblLevelThree.Rows.Add(dr3)
                                        End If
                                    End If
                                End If
                                ''' Entry 3 of COA Level 4
                                If chkL4Code.Checked Then
                                    ' A level 4 row is added only if sCOALevelOne is still empty.
                                    If sCOALevelOne = "" Then
                                        Dim sDescriptionFour As String = Trim(lDatatable.Rows(vRowPos)(strDSCol8))
                                        sDescriptionFour = sDescriptionFour.Replace("'", "''")
                                        Dim drAry() As DataRow = dtblLevelFour.Select("COA_Code = '" & Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & Trim(lDatatable.Rows(vRowPos)(strDSCol5)) & Trim(lDatatable.Rows(vRowPos)(strDSCol7)) & "' AND Description = '" & sDescriptionFour & "'")
                                        If drAry.Length = 0 Then
                                            Dim dr4 As DataRow = dtblLevelFour.NewRow()
                                            ' COA_Code holds the full four-part code, while
                                            ' COA_LevelThree_Code and L3Desc repeat the parent's
                                            ' code and description from the sheet.
                                            dr4("COA_Code") = Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & Trim(lDatatable.Rows(vRowPos)(strDSCol5)) & Trim(lDatatable.Rows(vRowPos)(strDSCol7))
                                            dr4("Description") = Trim(lDatatable.Rows(vRowPos)(strDSCol8))
                                            dr4("Fin_COA_LevelThree_Code") = sCOALevelFour
                                            dr4("COA_LevelThree_Code") = Trim(lDatatable.Rows(vRowPos)(strDSCol1)) & Trim(lDatatable.Rows(vRowPos)(strDSCol3)) & Trim(lDatatable.Rows(vRowPos)(strDSCol5))
                                            dr4("L3Desc") = Trim(lDatatable.Rows(vRowPos)(strDSCol6))
                                            ' The sub-category, schedule nine and segment values
                                            ' collected earlier for this row are stored here. They
                                            ' keep their initial empty or False values if the
                                            ' calls above left them unchanged.
                                            dr4("Fin_SubCategoryCode") = sSubCate
                                            dr4("SubCategoryCode") = Trim(lDatatable.Rows(vRowPos)(strDSCol12))
                                            dr4("SubCategoryDesc") = Trim(lDatatable.Rows(vRowPos)(strDSCol13))
                                            dr4("Schedule_Nine") = bScheduleNine
                                            dr4("Fin_AccountTypeCode") = sSegmentOne
                                            dtblLevelFour.Rows.Add(dr4)
                                        End If
                                    End If
                                End If
                                If chkSubCat.Checked Then
                                    ' A sub-category row is added only when the lookup left
                                    ' sSubCate empty. Its main-category link is sCOAMainCate,
                                    ' which stays empty if no main-category lookup filled it.
                                    If sSubCate = "" Then
                                        Dim sSubCateCode As String = Trim(lDatatable.Rows(vRowPos)(strDSCol12))
                                        sSubCateCode = sSubCateCode.Replace("'", "''")
                                        Dim sSubCateDesc As String = Trim(lDatatable.Rows(vRowPos)(strDSCol13))
                                        sSubCateDesc = sSubCateDesc.Replace("'", "''")
                                        ' Both code and description come from the sheet, so both
                                        ' are quote-doubled before going into the filter.
                                        Dim drAry() As DataRow = dtblSubCategory.Select("SubCategoryCode = '" & sSubCateCode & "' AND Description = '" & sSubCateDesc & "'")
                                        If drAry.Length = 0 Then
                                            Dim dr5 As DataRow = dtblSubCategory.NewRow()
                                            dr5("Fin_SubCategoryCode") = ""
                                            dr5("SubCategoryCode") = Trim(lDatatable.Rows(vRowPos)(strDSCol12))
                                            dr5("Description") = Trim(lDatatable.Rows(vRowPos)(strDSCol13))
                                            dr5("Fin_MainCategoryCode") = sCOAMainCate
                                            dtblSubCategory.Rows.Add(dr5)
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' Only the local reference is cleared; the dataset and its table are left as
                    ' they are.
                    lDatatable = Nothing
                End If
            End With
        Catch ex As Exception
            ' Any exception, such as a row lacking a column named by a strDSCol field, goes to the
            ' shared error handler and makes the result False. Rows added before the exception
            ' stay in the caller's tables.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportCOAExcel = False
        End Try
    End Function
    
#End Region


End Class
