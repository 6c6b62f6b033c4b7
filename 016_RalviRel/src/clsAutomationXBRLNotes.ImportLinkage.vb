' Validates each row of an imported Excel worksheet of XBRL notes linkages and turns the rows that
' pass into new rows in three caller-supplied DataTables (main linkage, extra category link, notes
' link). Each row runs through a fixed chain of checks in which a code resolved by one step feeds
' the next: source, then notes template, main category and sub category; worksheet, then category;
' main transaction, then the From and To sub transactions; section, then item, then amount type. A
' failing check writes one entry to tblErrorLog and skips the remaining checks for that row. Other
' rows are still processed, and the function reports overall success through its Boolean result.
Imports FMergeBusiness.clsExtended
Imports System.Data.SqlClient

Partial Public Class clsAutomationXBRLNotes
    Inherits FMergeBusiness.clsData

#Region "2. Ent Reference Variables"
    ' - New Variable (Easy Access) under Ent Reference
#End Region

#Region "4. NTFS Setup Code Variables"
#End Region

#Region "7(b) XBRL Interpretation - Importing XBRL Interpretation"

#Region "4. Validated Import XBRL Notes Linkage - Excel"
    ''' <summary>
    ''' Returns True only when every row passes and no exception occurs. Rows that pass are appended
    ''' to dtblXBRLLinkageMain, dtblXBRLLinkageNotes and dtblXBRLLinkageExtra. Failures are appended
    ''' to tblErrorLog with sOriWorksheetName attached. Nothing is written to the database here; the
    ''' filled tables are left for the caller to persist.
    ''' </summary>
    Private Function gf_ValidatedImportXBRLNotesLinkageExcel( _
         ByRef sFin_XBRL_Set_Code As String, ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef dtblXBRLLinkageMain As DataTable, _
                                        ByRef dtblXBRLLinkageNotes As DataTable, ByRef dtblXBRLLinkageExtra As DataTable, _
                                          ByRef sOriWorksheetName As String) As Boolean
        Try
            ' Starts as success and is set to False by any failing row, but the loop keeps going
            ' so that every bad row of the sheet gets its own error-log entry in a single pass.
            gf_ValidatedImportXBRLNotesLinkageExcel = True

            ' These hold the codes that the validation helpers resolve through their ByRef
            ' arguments for the current row; later checks and the rows added at the end read them.
            Dim sObreRixSource As String = ""
            Dim sFin_XBRL_LinkageCode As String = ""
            Dim sFin_Notes_Code As String = ""
            Dim sFin_Notes_MainCat_Code As String = ""
            Dim sFin_Notes_MainTransCode As String = ""
            Dim sFin_Notes_SubCategory_Code As String = ""
            Dim strDisableXBRLCat As String = ""
            Dim sFin_From_Notes_SubTranx_Code As String = ""
            Dim sFin_To_Notes_SubTranx_Code As String = ""
            Dim sFin_XBRLWorksheet_Code As String = ""
            Dim sFin_XBRL_Category_Code As String = ""
            Dim sFin_XBRL_Section_Code As String = ""
            Dim sFin_XBRL_Item_Code As String = ""
            Dim sNature As String = ""
            Dim sValueType As String = ""
            Dim sFin_XBRL_AmtType_Code As String = ""
            ' Although the names start with i, these are Strings filled by
            ' gf_RerieveNTFSSubTranxRowCode; they are converted with IsDBNumberNull only at the
            ' range comparison.
            Dim iFromSubTranxCodeNumber As String = ""
            Dim iToSubTranxCodeNumber As String = ""

            With lExcelDataset
                ' An empty DataSet or a first table with no rows skips all work, so the function
                ' returns True and adds nothing to any table.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' i is zero-based, and i + 1 is the row number handed to the error log
                            ' with each failure.
                            For i = 0 To .Rows.Count - 1
                                ' Per-row gate: once a check sets this to False, every later check
                                ' except the Nature default is skipped for the row, and no rows
                                ' are added for it.
                                Dim bValidated As Boolean = True

                                ' All resolved values are reset at the start of each row so that a
                                ' helper which leaves its ByRef output untouched cannot pass on a
                                ' code from the previous row.
                                sObreRixSource = ""
                                sFin_XBRL_LinkageCode = ""
                                sFin_Notes_Code = ""
                                sFin_Notes_MainCat_Code = ""
                                sFin_Notes_SubCategory_Code = ""
                                strDisableXBRLCat = ""
                                sFin_XBRLWorksheet_Code = ""
                                sFin_XBRL_Category_Code = ""
                                sFin_Notes_MainTransCode = ""
                                sFin_From_Notes_SubTranx_Code = ""
                                sFin_To_Notes_SubTranx_Code = ""
                                sFin_XBRL_Section_Code = ""
                                sFin_XBRL_Item_Code = ""
                                sNature = ""
                                sValueType = ""
                                sFin_XBRL_AmtType_Code = ""
                                iFromSubTranxCodeNumber = ""
                                iToSubTranxCodeNumber = ""

                                'Validate ObreRixSource --> Validation with IsCriSimilarExist
                                If pclsAutomationXBRLCOA.gf_ValidatedObreRixSource("6,7", 0, _
                                                                                    Trim(.Rows(i)("ObreRixSource")), _
                                                                                    sObreRixSource) = False Then

                                    ' - To Validate whether the Description has existed in different Code
                                    Dim strFoundObreRixSourceDesc As String = ""
                                    ' Runs only after the first lookup (mode 0) fails. The same
                                    ' source value is checked again in mode 1, which also fills
                                    ' the description used in the error text. The row fails only
                                    ' when both calls return False.
                                    If pclsAutomationXBRLCOA.gf_ValidatedObreRixSource("6,7", 1, _
                                                                                    Trim(.Rows(i)("ObreRixSource")), _
                                                                                    strFoundObreRixSourceDesc) = False Then
                                        ' The letter tags the field in the log, matching the later
                                        ' calls (A for the source, B for code, C for description
                                        ' and so on). The number selects the message and the last
                                        ' argument is its detail.
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", i + 1, sOriWorksheetName, 16, strFoundObreRixSourceDesc)

                                        gf_ValidatedImportXBRLNotesLinkageExcel = False
                                        bValidated = False
                                    End If
                                    ' - End Here
                                End If
                                ' - End
                                If bValidated = True Then
                                    'Validate Code
                                    pclsAutomationXBRLCOA.gf_ValidatedXBRLLInkage(Trim(.Rows(i)("Code")), Trim(.Rows(i)("Description")), "6,7", sFin_XBRL_LinkageCode)
                                    ' An empty linkage code means the Code and Description pair
                                    ' did not resolve to an existing linkage. Only then do the
                                    ' duplicate checks for a new linkage run, here and in the next
                                    ' three blocks.
                                    If sFin_XBRL_LinkageCode = "" Then
                                        ' - Verifying Duplicated Code
                                        If pclsAutomationXBRLCOA.gf_ValidatedXBRLLInkageDuplicated(Trim(.Rows(i)("Code")), Trim(.Rows(i)("Description")), "6,7") = True Then
                                            ' Reached when the Code is already in use under the
                                            ' "6,7" source set; the failure is logged against
                                            ' column B.
                                            Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", i + 1, sOriWorksheetName, 12, "XBRL Taxonomy Linkage")

                                            gf_ValidatedImportXBRLNotesLinkageExcel = False
                                            bValidated = False
                                        End If
                                    End If
                                End If

                                If bValidated = True Then
                                    'Validate Description
                                    If sFin_XBRL_LinkageCode = "" Then
                                        ' - Verifying Duplicated Description
                                        If pclsAutomationXBRLCOA.gf_ValidatedXBRLLinkageDescDuplicated(Trim(.Rows(i)("Code")), Trim(.Rows(i)("Description")), "6,7") = True Then
                                            ' Same idea for the Description, logged against column
                                            ' C; this check runs only when the Code check above
                                            ' passed.
                                            Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", i + 1, sOriWorksheetName, 12, "XBRL Taxonomy Linkage")

                                            gf_ValidatedImportXBRLNotesLinkageExcel = False
                                            bValidated = False
                                        End If
                                    End If
                                End If

                                If bValidated = True Then
                                    'Validations with XBRL Code COA, and both the Code and Description in this system no duplicated
                                    If sFin_XBRL_LinkageCode = "" Then
                                        ' dtblXBRLLinkageMain also receives rows added earlier in
                                        ' this loop, so this check catches conflicts both with
                                        ' preloaded data and with earlier rows of the same
                                        ' worksheet.
                                        If dtblXBRLLinkageMain.Rows.Count > 0 Then
                                            ' - To Verify the same Code but other had different Description duplicate
                                            Dim stPreDupeCode As String = Trim(.Rows(i)("Code"))
                                            ' Doubling single quotes escapes them inside the
                                            ' DataTable.Select filter literal; for example O'Neil
                                            ' becomes 'O''Neil', so the filter neither breaks nor
                                            ' matches the wrong rows.
                                            stPreDupeCode = stPreDupeCode.Replace("'", "''")
                                            Dim stPreDupeDesc As String = Trim(.Rows(i)("Description"))
                                            stPreDupeDesc = stPreDupeDesc.Replace("'", "''")

                                            Dim foundRows() As DataRow
                                            ' Finds rows with the same Code but a different
                                            ' Description; for example, Code A1 with Description
                                            ' Cash conflicts with an existing A1 whose Description
                                            ' is Bank.
                                            foundRows = dtblXBRLLinkageMain.Select("Code = '" & stPreDupeCode & "' AND Description <> '" & stPreDupeDesc & "'")

                                            If foundRows.Length() > 0 Then
                                                ' Logged against column B with message 14, so this
                                                ' conflict is reported on the Code.
                                                Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", i + 1, sOriWorksheetName, 14, "XBRL Taxonomy Linkage")

                                                gf_ValidatedImportXBRLNotesLinkageExcel = False
                                                bValidated = False
                                            End If
                                        End If
                                    End If
                                End If

                                If bValidated = True Then
                                    If sFin_XBRL_LinkageCode = "" Then
                                        If dtblXBRLLinkageMain.Rows.Count > 0 Then

                                            ' - To Verify the same Description but other had different Code duplicate
                                            Dim stPreDupeCode As String = Trim(.Rows(i)("Code"))
                                            stPreDupeCode = stPreDupeCode.Replace("'", "''")
                                            Dim stPreDupeDesc As String = Trim(.Rows(i)("Description"))
                                            stPreDupeDesc = stPreDupeDesc.Replace("'", "''")

                                            Dim foundRows() As DataRow
                                            ' The mirror case: the same Description under a
                                            ' different Code. It is reported against column C with
                                            ' message 15.
                                            foundRows = dtblXBRLLinkageMain.Select("Code <> '" & stPreDupeCode & "' AND Description = '" & stPreDupeDesc & "'")

                                            If foundRows.Length() > 0 Then
                                                Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", i + 1, sOriWorksheetName, 15, "XBRL Taxonomy Linkage")

                                                gf_ValidatedImportXBRLNotesLinkageExcel = False
                                                bValidated = False
                                            End If

                                            ' - End Here
                                        End If
                                    End If
                                End If

                                'Validations with exactly the same Code and Description (not conditional on the Code Not Exist)
                                If bValidated = True Then
                                    ' Runs whether or not the linkage code was resolved. A row
                                    ' whose exact Code and Description pair is already in the main
                                    ' table, including a repeat of an earlier row in this sheet,
                                    ' is rejected with message 5.
                                    If dtblXBRLLinkageMain.Rows.Count > 0 Then
                                        'Validate Code that exists in both Excel importing dataset and dtblXBRLLinkage(which is DataTable that extracted from Database table Fin_XBRL_Linkage)
                                        Dim stPreDupeCode As String = Trim(.Rows(i)("Code"))
                                        stPreDupeCode = stPreDupeCode.Replace("'", "''")
                                        Dim stPreDupeDesc As String = Trim(.Rows(i)("Description"))
                                        stPreDupeDesc = stPreDupeDesc.Replace("'", "''")

                                        Dim foundRows() As DataRow
                                        foundRows = dtblXBRLLinkageMain.Select("Code = '" & stPreDupeCode & "' AND Description = '" & stPreDupeDesc & "'")

                                        If foundRows.Length() > 0 Then
                                            Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", i + 1, sOriWorksheetName, 5, "XBRL Taxonomy Linkage")

                                            gf_ValidatedImportXBRLNotesLinkageExcel = False
                                            bValidated = False
                                        End If
                                    End If
                                End If
                                'End here

                                'Validate NotesMain_FS_Code
                                If bValidated = True Then
                                    ' Resolves the notes template code. Every later notes step is
                                    ' scoped by it: main category, sub category, main transaction,
                                    ' both sub transactions and the range lookup. It is also
                                    ' stored in the notes row.
                                    If pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSTemplate(Trim(.Rows(i)("Notes_Main_Code")), Trim(.Rows(i)("Notes_Main_Description")), sFin_Notes_Code) = False Then
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", i + 1, sOriWorksheetName, 25, "NTFS Template")

                                        gf_ValidatedImportXBRLNotesLinkageExcel = False
                                        bValidated = False
                                    End If
                                End If
                                'End here

                                'Validate NotesMainCatCode
                                If bValidated = True Then
                                    ' The main category is looked up within the resolved notes
                                    ' template, so a category code that exists only under another
                                    ' template fails here.
                                    If gf_ValidatedNTFSMainCat(Trim(.Rows(i)("NotesMainCatCode")), Trim(.Rows(i)("NotesMainCat")), _
                                                               sFin_Notes_Code, sFin_Notes_MainCat_Code) = False Then
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", i + 1, sOriWorksheetName, 26, "NTFS Main Category")

                                        gf_ValidatedImportXBRLNotesLinkageExcel = False
                                        bValidated = False
                                    End If
                                End If
                                'End here

                                'Validate NotesSubCatCode
                                If bValidated = True Then
                                    ' The sub category is scoped by both the template and the main
                                    ' category resolved above.
                                    If gf_ValidatedNTFSSubCat(Trim(.Rows(i)("NotesSubCatCode")), Trim(.Rows(i)("NotesSubCat")), _
                                                              sFin_Notes_Code, sFin_Notes_MainCat_Code, sFin_Notes_SubCategory_Code) = False Then
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "H", i + 1, sOriWorksheetName, 27, "NTFS Sub Category")

                                        gf_ValidatedImportXBRLNotesLinkageExcel = False
                                        bValidated = False
                                    End If
                                End If
                                'End here

                                'Conditional Validation 
                                'Validate XBRLWorksheetCode Based on the DisableXBRLCat
                                If bValidated = True Then
                                    ' Any non-empty value returned by IsDBStrNull, even the text
                                    ' No, counts as Yes, and only an empty cell keeps worksheet
                                    ' and category validation enabled.
                                    If IsDBStrNull(.Rows(i)("DisableXBRLCat")) <> "" Then
                                        strDisableXBRLCat = "Yes"
                                    Else
                                        strDisableXBRLCat = "No"
                                    End If
                                End If

                                If bValidated = True Then
                                    If strDisableXBRLCat = "No" Then
                                        ' The worksheet is resolved against both the source code
                                        ' from the first check and the caller's XBRL set code.
                                        If gf_ValidatedXBRLWorksheet(Trim(.Rows(i)("XBRLWorksheetCode")), Trim(.Rows(i)("XBRLWorksheet")), _
                                                                     sObreRixSource, sFin_XBRL_Set_Code, sFin_XBRLWorksheet_Code) = False Then
                                            Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "K", i + 1, sOriWorksheetName, 22, "XBRL Worksheet")

                                            gf_ValidatedImportXBRLNotesLinkageExcel = False
                                            bValidated = False
                                        End If
                                    Else
                                        ' With categories disabled, the worksheet is set to "0"
                                        ' and never validated, and the category block below is
                                        ' skipped the same way.
                                        sFin_XBRLWorksheet_Code = "0" 'Default to none existence / irrelevance
                                    End If
                                End If
                                'End here

                                'Conditional Validation
                                'Validate XBRLCategoryCode Based on the DisableXBRLCat

                                If bValidated = True Then
                                    If strDisableXBRLCat = "No" Then
                                        ' The category is resolved under the worksheet code found
                                        ' above. The result is stored as Fin_XBRL_SubCat_Code in
                                        ' the extra row.
                                        If gf_ValidatedXBRLCategory(Trim(.Rows(i)("XBRLCategoryCode")), Trim(.Rows(i)("XBRLCategory")), _
                                                                    sFin_XBRL_Set_Code, sFin_XBRLWorksheet_Code, sFin_XBRL_Category_Code) = False Then
                                            Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "M", i + 1, sOriWorksheetName, 28, "XBRL Category")

                                            gf_ValidatedImportXBRLNotesLinkageExcel = False
                                            bValidated = False
                                        End If
                                    Else
                                        sFin_XBRL_Category_Code = "0" 'Default to none existence / irrelevance
                                    End If
                                End If
                                'End here

                                'Validate NotesMainTranxCode
                                If bValidated = True Then
                                    ' The main transaction is scoped by the notes template only,
                                    ' independently of the category chain.
                                    If gf_ValidatedNTFSMainTranx(Trim(.Rows(i)("NotesMainTranxCode")), Trim(.Rows(i)("NotesMainTranx")), _
                                                                 sFin_Notes_Code, sFin_Notes_MainTransCode) = False Then
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "O", i + 1, sOriWorksheetName, 26, "NTFS Main Transaction")

                                        gf_ValidatedImportXBRLNotesLinkageExcel = False
                                        bValidated = False
                                    End If
                                End If
                                'End here

                                'Validate NotesFromSubTranxCode
                                If bValidated = True Then
                                    ' The same helper validates the From end and, below, the To
                                    ' end of the sub transaction range. Both are scoped by the
                                    ' template and the main transaction.
                                    If gf_ValidatedNTFSSubTranx(Trim(.Rows(i)("NotesFromSubTranxCode")), Trim(.Rows(i)("NotesFromSubTranx")), _
                                                                sFin_Notes_Code, sFin_Notes_MainTransCode, sFin_From_Notes_SubTranx_Code) = False Then
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "Q", i + 1, sOriWorksheetName, 29, "NTFS Sub Transaction From Range")

                                        gf_ValidatedImportXBRLNotesLinkageExcel = False
                                        bValidated = False
                                    End If
                                End If
                                'End here

                                'Validate NotesToSubTranxCode
                                If bValidated = True Then
                                    If gf_ValidatedNTFSSubTranx(Trim(.Rows(i)("NotesToSubTranxCode")), Trim(.Rows(i)("NotesToSubTranx")), _
                                                              sFin_Notes_Code, sFin_Notes_MainTransCode, sFin_To_Notes_SubTranx_Code) = False Then
                                        ' A bad To end is logged against column S, the From end
                                        ' against column Q.
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "S", i + 1, sOriWorksheetName, 29, "NTFS Sub Transaction To Range")

                                        gf_ValidatedImportXBRLNotesLinkageExcel = False
                                        bValidated = False
                                    End If
                                End If
                                'End here

                                'Validate NTFS Sub Transaction From and To code number range checking
                                If bValidated = True Then
                                    'Handle to check those imported form Notes_SubTranx_Code is within the range of Notes_Code (Min and Max)
                                    gf_RerieveNTFSSubTranxRowCode(sFin_Notes_Code, sFin_From_Notes_SubTranx_Code, iFromSubTranxCodeNumber)
                                    ' Both ends are turned into row numbers within the notes
                                    ' template so the range can be compared in order.
                                    gf_RerieveNTFSSubTranxRowCode(sFin_Notes_Code, sFin_To_Notes_SubTranx_Code, iToSubTranxCodeNumber)

                                    ' The range must not run backwards. For example, From at row 5
                                    ' and To at row 3 fails, while equal positions pass. The error
                                    ' is logged against the From column Q.
                                    If IsDBNumberNull(iFromSubTranxCodeNumber) > IsDBNumberNull(iToSubTranxCodeNumber) Then
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "Q", i + 1, sOriWorksheetName, 6, "ErrRange")

                                        gf_ValidatedImportXBRLNotesLinkageExcel = False
                                        bValidated = False
                                    End If
                                End If
                                'End here

                                'Validate XBRLSection
                                If bValidated = True Then
                                    ' The section is resolved against the source and set codes.
                                    ' The item lookup below depends on its result.
                                    If pclsAutomationXBRLCOA.gf_ValidatedXBRLSection(Trim(.Rows(i)("XBRLSectionCode")), Trim(.Rows(i)("XBRLSection")), sObreRixSource, sFin_XBRL_Set_Code, sFin_XBRL_Section_Code) = False Then
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "U", i + 1, sOriWorksheetName, 22, "XBRL Section")

                                        gf_ValidatedImportXBRLNotesLinkageExcel = False
                                        bValidated = False
                                    End If
                                End If
                                'End here

                                'Validate XBRLItem
                                If bValidated = True Then
                                    ' The item is scoped by the section. Its code is stored in the
                                    ' main row and is used to fetch the amount type for the value
                                    ' type check.
                                    If pclsAutomationXBRLCOA.gf_ValidatedXBRLItem(Trim(.Rows(i)("XBRLItemCode")), Trim(.Rows(i)("XBRLItem")), sFin_XBRL_Set_Code, sFin_XBRL_Section_Code, sFin_XBRL_Item_Code) = False Then
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "W", i + 1, sOriWorksheetName, 24, "XBRL Item")

                                        gf_ValidatedImportXBRLNotesLinkageExcel = False
                                        bValidated = False
                                    End If
                                End If
                                'End here

                                'Validate Nature
                                If Trim(IsDBStrNull(.Rows(i)("Nature"))) <> "" Then
                                    ' This step is not gated by bValidated because it only assigns
                                    ' a value. A blank Nature defaults to "+".
                                    sNature = Trim(IsDBStrNull(.Rows(i)("Nature")))
                                Else
                                    sNature = "+"
                                End If

                                'Validate ValueType
                                If bValidated = True Then
                                    ' A blank ValueType skips both value type checks and stores
                                    ' "0". A non-blank one must resolve and must suit the item's
                                    ' amount type.
                                    If Trim(IsDBStrNull(.Rows(i)("ValueType"))) <> "" Then
                                        ' Mode 0 resolves the value into sValueType. Only when
                                        ' that fails is mode 1 run to build the error description,
                                        ' and only a mode 1 failure rejects the row.
                                        If pclsAutomationXBRLCOA.gf_ValidatedValueType(0, Trim(.Rows(i)("ValueType")), sValueType) = False Then
                                            Dim sErrDescp_CheckValueTypeAsWhole As String = ""
                                            If pclsAutomationXBRLCOA.gf_ValidatedValueType(1, Trim(.Rows(i)("ValueType")), sErrDescp_CheckValueTypeAsWhole) = False Then
                                                Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "Z", i + 1, sOriWorksheetName, 16, sErrDescp_CheckValueTypeAsWhole)

                                                gf_ValidatedImportXBRLNotesLinkageExcel = False
                                                bValidated = False
                                            End If
                                        End If

                                        'Verify the Default Value Type with the Item AmtType being grouping/entry
                                        If bValidated = True Then
                                            ' Fetches the amount type of the item resolved above,
                                            ' so this step depends on the item check having
                                            ' passed.
                                            pclsAutomationXBRLCOA.gf_RetrieveXBRLItemAmtType(sFin_XBRL_Item_Code, sFin_XBRL_AmtType_Code)

                                            Dim sErrDescp_CheckValueTypeWithinItemAmtType As String = ""
                                            ' Rejects a value type that does not fit the item's
                                            ' amount type; the helper supplies the message text.
                                            If pclsAutomationXBRLCOA.gf_ValidatedValueTypeWithAmtType(sFin_XBRL_AmtType_Code, sValueType, sErrDescp_CheckValueTypeWithinItemAmtType) = False Then
                                                Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "Z", i + 1, sOriWorksheetName, 16, sErrDescp_CheckValueTypeWithinItemAmtType)

                                                gf_ValidatedImportXBRLNotesLinkageExcel = False
                                                bValidated = False
                                            End If
                                        End If
                                        'End here
                                    Else
                                        sValueType = "0" 'None existence / irrelevance of such Valuetype
                                    End If
                                End If

                                'Inserting into Fin_XBRL_LinkageCode
                                If bValidated = True Then
                                    'If not exists insert into Fin_XBRL_Linkage
                                    Dim sFilterCode As String = Trim(.Rows(i)("Code"))
                                    sFilterCode = sFilterCode.Replace("'", "''")
                                    Dim sFilterDescription As String = Trim(.Rows(i)("Description"))
                                    sFilterDescription = sFilterDescription.Replace("'", "''")

                                    Dim foundRows() As DataRow
                                    ' Looks for an existing main row with the same Code and
                                    ' Description, using the same quote escaping as the earlier
                                    ' filters.
                                    foundRows = dtblXBRLLinkageMain.Select("Code = '" & sFilterCode & "' AND Description = '" & sFilterDescription & "'")

                                    If foundRows.Length() = 0 Then
                                        'Insert data into the new datatable that parse to Database
                                        Dim adrowXBRLLinkageMain As DataRow = dtblXBRLLinkageMain.NewRow
                                        ' Holds the linkage code resolved at the first Code check,
                                        ' which stays empty when no existing linkage matched.
                                        adrowXBRLLinkageMain("Fin_XBRL_LinkageCode") = sFin_XBRL_LinkageCode
                                        adrowXBRLLinkageMain("Code") = Trim(.Rows(i)("Code"))
                                        adrowXBRLLinkageMain("Description") = Trim(.Rows(i)("Description"))
                                        adrowXBRLLinkageMain("ObreRixSource") = sObreRixSource
                                        adrowXBRLLinkageMain("Fin_XBRL_Item_Code") = sFin_XBRL_Item_Code
                                        adrowXBRLLinkageMain("Nature") = sNature
                                        adrowXBRLLinkageMain("ValueType") = sValueType
                                        ' Adding the row here lets the duplicate checks above see
                                        ' it when later rows of the same sheet are validated.
                                        dtblXBRLLinkageMain.Rows.Add(adrowXBRLLinkageMain)
                                    End If
                                    'Insert data into the new datatable that parse to Database
                                    Dim adrowXBRLLinkageExtra As DataRow = dtblXBRLLinkageExtra.NewRow
                                    ' The extra row links the imported Code to the resolved
                                    ' category code. Its Fin_XBRL_LinkageCode column is filled
                                    ' from the source code, not from the linkage code.
                                    adrowXBRLLinkageExtra("Fin_XBRL_LinkageCode") = sObreRixSource
                                    adrowXBRLLinkageExtra("Code") = Trim(.Rows(i)("Code"))
                                    adrowXBRLLinkageExtra("Fin_XBRL_SubCat_Code") = sFin_XBRL_Category_Code

                                    ' One extra row and one notes row are added for every row that
                                    ' passes validation.
                                    dtblXBRLLinkageExtra.Rows.Add(adrowXBRLLinkageExtra)
                                    'Insert data into the new datatable that parse to Database
                                    Dim adrowXBRLLinkageNotes As DataRow = dtblXBRLLinkageNotes.NewRow
                                    ' Like the extra row, the notes row is keyed by the source
                                    ' code and the imported Code.
                                    adrowXBRLLinkageNotes("Fin_XBRL_LinkageCode") = sObreRixSource
                                    adrowXBRLLinkageNotes("Code") = Trim(.Rows(i)("Code"))
                                    adrowXBRLLinkageNotes("Fin_Notes_Code") = sFin_Notes_Code
                                    adrowXBRLLinkageNotes("Fin_Notes_SubCategory_Code") = sFin_Notes_SubCategory_Code
                                    ' Both range ends are stored as the sub transaction codes
                                    ' resolved above, not as the row numbers used for the range
                                    ' check.
                                    adrowXBRLLinkageNotes("Fin_From_Notes_SubTranx_Code") = sFin_From_Notes_SubTranx_Code
                                    adrowXBRLLinkageNotes("Fin_To_Notes_SubTranx_Code") = sFin_To_Notes_SubTranx_Code

                                    dtblXBRLLinkageNotes.Rows.Add(adrowXBRLLinkageNotes)
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any exception ends the loop early. Rows already added to the output tables and the
            ' error log stay there.
            gclsError.gf_ErrorHandler(ex, False)

            ' An exception counts as a failed import even if every row checked so far had passed.
            gf_ValidatedImportXBRLNotesLinkageExcel = False
        End Try
    End Function
#End Region

#End Region

End Class
