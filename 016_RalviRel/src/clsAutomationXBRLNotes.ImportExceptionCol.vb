' Validates the rows of an uploaded Excel sheet of XBRL exception-column records and appends each
' row that passes to an in-memory linkage table. The rest of the file holds lookup helpers that
' each resolve a code and description pair to a key through one SQL query. The main function runs
' a fixed chain of checks on each row: source, linkage, entity, duplicates, worksheet, then
' category. Each check feeds values to the later ones, and every failure is written to a shared
' error-log table. The helpers only read the database and report results through ByRef parameters,
' so each caller must clear its output variables first.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports FMergeBusiness.clsAuthenticate
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports GraphLibrary
Imports FMergeControl.ctrGeneric


Partial Public Class clsAutomationXBRLNotes
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Returns True only when every row passes, but it keeps looping after a failure so one call
    ''' logs errors for all rows. The caller's dtblXBRLLinkageExceptionCol is both the reference set
    ''' and the output. Because rows that pass are added to it, later rows in the same sheet are
    ''' also checked against earlier accepted rows.
    ''' </summary>
    Public Function gf_ValidatedImportXBRLExceptionColExcel(ByRef sFin_XBRL_Set_Code As String,
                                                              ByVal sParameterID As String,
                                                              ByRef lExcelDataset As DataSet,
                                                              ByRef blnIsNotes As Boolean,
                                                              ByRef tblErrorLog As DataTable,
                                                              ByRef dtblXBRLLinkageMain As DataTable,
                                                              ByRef dtblXBRLLinkageExtra As DataTable,
                                                              ByRef dtblXBRLLinkageExceptionCol As DataTable,
                                                              ByRef sMainWorksheetName As String,
                                                              ByRef sOriWorksheetName As String) As Boolean
        Try
            Dim dtblExcel As DataTable
            Dim lngCtr As Integer
            Dim blnPass As Boolean
            Dim strExceptionCode As String
            Dim sEntityCode As String
            Dim sIsGroup As String
            Dim sFin_XBRL_LinkageCode As String
            Dim sFin_XBRL_SubCat_Code As String
            Dim sXBRLWorkSheet As String
            Dim sXBRLCategory As String
            Dim sObreRixSource As String
            Dim dr As DataRow
            Dim strDescriptionSearch As String
            Dim strCodeSearch As String
            Dim arrRow() As DataRow


            ' Starts optimistic. Any failing row turns it False, and nothing sets it back to True.
            gf_ValidatedImportXBRLExceptionColExcel = True

            With lExcelDataset
                ' An empty dataset or a sheet with no rows skips the whole loop, so the function
                ' returns True without adding anything.
                If .Tables.Count > 0 Then
                    dtblExcel = .Tables(0)
                    If dtblExcel.Rows.Count > 0 Then
                        For lngCtr = 0 To dtblExcel.Rows.Count - 1
                            ' Each check below runs only while blnPass is still True, so a row
                            ' stops at its first failure and logs only one entry.
                            blnPass = True

                            ' These are cleared for every row so that results from the previous
                            ' row cannot leak into this one. This matters for
                            ' sFin_XBRL_SubCat_Code, which the notes lookup assigns only when it
                            ' finds a match.
                            sObreRixSource = ""
                            sFin_XBRL_LinkageCode = ""
                            sEntityCode = ""
                            sIsGroup = ""
                            sXBRLWorkSheet = ""
                            sXBRLCategory = ""
                            sFin_XBRL_SubCat_Code = ""

                            'Validate Financial Integrate Source
                            If pclsAutomationXBRLCOA.gf_ValidatedObreRixSource(sParameterID, 0, Trim(CStr(dtblExcel.Rows(lngCtr).Item("ObreRixSource"))), sObreRixSource) = False Then
                                ' Cleared so that an exception code left over from an earlier row
                                ' is not reused as this row's error detail.
                                strExceptionCode = ""
                                ' The second call, with mode 1, writes its result into
                                ' strExceptionCode, which becomes the detail of the logged error.
                                ' If this call succeeds, the row continues with
                                ' sObreRixSource still blank.
                                If pclsAutomationXBRLCOA.gf_ValidatedObreRixSource(sParameterID, 1, Trim(CStr(dtblExcel.Rows(lngCtr).Item("ObreRixSource"))), strExceptionCode) = False Then
                                    ' Row numbers are logged one-based, so the first data row
                                    ' (lngCtr 0) is reported as row 1.
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", CStr(lngCtr + 1), sOriWorksheetName, 16, strExceptionCode)
                                    gf_ValidatedImportXBRLExceptionColExcel = False
                                    blnPass = False
                                End If
                            End If

                            'Validate XBRL Linkage via code/description
                            If blnPass = True Then
                                ' The return value is ignored. The outcome is read from
                                ' sFin_XBRL_LinkageCode instead: a non-blank value means an
                                ' existing linkage was found, and the duplicate and conflict
                                ' checks that follow are skipped.
                                pclsAutomationXBRLCOA.gf_ValidatedXBRLLInkage(Trim(CStr(dtblExcel.Rows(lngCtr).Item("Code"))), Trim(CStr(dtblExcel.Rows(lngCtr).Item("Description"))), sParameterID, sFin_XBRL_LinkageCode)
                                ' When no linkage matches both code and description, this asks
                                ' whether the code or description clashes with another linkage for
                                ' this parameter, and a clash rejects the row.
                                If sFin_XBRL_LinkageCode = "" Then
                                    'check if duplicated
                                    If pclsAutomationXBRLCOA.gf_ValidatedXBRLLInkageDuplicated(Trim(CStr(dtblExcel.Rows(lngCtr).Item("Code"))), Trim(CStr(dtblExcel.Rows(lngCtr).Item("Description"))), sParameterID) = True Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(lngCtr + 1), sOriWorksheetName, 12, "XBRL Taxonomy Linkage")
                                        gf_ValidatedImportXBRLExceptionColExcel = False
                                        blnPass = False
                                    End If
                                End If
                            End If

                            'Validate XBRL Linkage via description/code
                            If blnPass = True Then
                                If sFin_XBRL_LinkageCode = "" Then
                                    ' This is the same kind of clash test as above, done through
                                    ' the description-based helper, and it is still only reached
                                    ' when no linkage code was resolved.
                                    If pclsAutomationXBRLCOA.gf_ValidatedXBRLLinkageDescDuplicated(Trim(CStr(dtblExcel.Rows(lngCtr).Item("Code"))), Trim(CStr(dtblExcel.Rows(lngCtr).Item("Description"))), sParameterID) = True Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(lngCtr + 1), sOriWorksheetName, 12, "XBRL Taxonomy Linkage")
                                        gf_ValidatedImportXBRLExceptionColExcel = False
                                        blnPass = False
                                    End If
                                End If
                            End If

                            'Validate related Linkage record inside Excel record
                            'validate if the code/linkage is exists inside the Excel
                            If blnPass = True Then
                                'Validate from Source
                                If sFin_XBRL_LinkageCode = "" Then
                                    ' With an empty exception-column table this conflict check is
                                    ' skipped. The table also grows as rows are accepted, so the
                                    ' check can catch clashes inside the sheet itself.
                                    If dtblXBRLLinkageExceptionCol.Rows.Count > 0 Then
                                        strCodeSearch = Trim(CStr(dtblExcel.Rows(lngCtr).Item("Code")))
                                        ' Single quotes are doubled because the value is embedded
                                        ' in a DataTable.Select filter string. For example, O'Neil
                                        ' becomes O''Neil, which keeps the quoted literal intact.
                                        strCodeSearch = strCodeSearch.Replace("'", "''")
                                        strDescriptionSearch = Trim(CStr(dtblExcel.Rows(lngCtr).Item("Description")))
                                        strDescriptionSearch = strDescriptionSearch.Replace("'", "''")

                                        ' Rejects a row whose code is already paired with a
                                        ' different description. For example, an accepted row with
                                        ' Code X1 and Description Cash makes a later row with X1
                                        ' and Bank match here and fail with 14.
                                        arrRow = dtblXBRLLinkageExceptionCol.Select("Code = '" & strCodeSearch & "' AND Description <> '" & strDescriptionSearch & "'")
                                        If arrRow.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(lngCtr + 1), sOriWorksheetName, 14, "XBRL Taxonomy Linkage")
                                            gf_ValidatedImportXBRLExceptionColExcel = False
                                            blnPass = False
                                        End If
                                    End If
                                End If
                            End If

                            If blnPass = True Then
                                If sFin_XBRL_LinkageCode = "" Then
                                    If dtblXBRLLinkageExceptionCol.Rows.Count > 0 Then
                                        strCodeSearch = Trim(CStr(dtblExcel.Rows(lngCtr).Item("Code")))
                                        strCodeSearch = strCodeSearch.Replace("'", "''")
                                        strDescriptionSearch = Trim(CStr(dtblExcel.Rows(lngCtr).Item("Description")))
                                        strDescriptionSearch = strDescriptionSearch.Replace("'", "''")

                                        ' This is the mirror of the previous check: the same
                                        ' description under a different code is rejected with 15.
                                        ' For example, a later row with X2 and Cash fails after X1
                                        ' and Cash was accepted.
                                        arrRow = dtblXBRLLinkageExceptionCol.Select("Code <> '" & strCodeSearch & "' AND Description = '" & strDescriptionSearch & "'")
                                        If arrRow.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(lngCtr + 1), sOriWorksheetName, 15, "XBRL Taxonomy Linkage")
                                            gf_ValidatedImportXBRLExceptionColExcel = False
                                            blnPass = False
                                        End If
                                    End If
                                End If
                            End If

                            'validate code and description with main worksheet. BSO column
                            If blnPass = True Then
                                ' This runs whether or not a linkage code was resolved. The code
                                ' and description must appear together as one row of the main
                                ' worksheet's table. If that table is empty, the check is skipped.
                                If dtblXBRLLinkageMain.Rows.Count > 0 Then
                                    strCodeSearch = Trim(CStr(dtblExcel.Rows(lngCtr).Item("Code")))
                                    strCodeSearch = strCodeSearch.Replace("'", "''")
                                    strDescriptionSearch = Trim(CStr(dtblExcel.Rows(lngCtr).Item("Description")))
                                    strDescriptionSearch = strDescriptionSearch.Replace("'", "''")
                                    arrRow = dtblXBRLLinkageMain.Select("Code = '" & strCodeSearch & "' AND Description = '" & strDescriptionSearch & "'")
                                    If arrRow.Length = 0 Then
                                        ' The message names sMainWorksheetName so the user knows
                                        ' which worksheet to compare against.
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(lngCtr + 1), sOriWorksheetName, 16, "Either this XBRL Linkage code or description doesn’t exists on """ & sMainWorksheetName & """ worksheet. Please verify before continue")
                                        gf_ValidatedImportXBRLExceptionColExcel = False
                                        blnPass = False
                                    End If
                                End If
                            End If

                            ' This check only applies to notes uploads. The sub-category is looked
                            ' up by code alone in dtblXBRLLinkageExtra.
                            If blnIsNotes = True Then
                                'validate Exception Category cannot be blank or 0 base during NOTES upload only
                                If blnPass = True Then
                                    If dtblXBRLLinkageExtra.Rows.Count > 0 Then
                                        strCodeSearch = Trim(CStr(dtblExcel.Rows(lngCtr).Item("Code")))
                                        strCodeSearch = strCodeSearch.Replace("'", "''")

                                        arrRow = dtblXBRLLinkageExtra.Select("Code = '" & strCodeSearch & "'")
                                        ' Only the first matching row is used. If the code is
                                        ' absent, sFin_XBRL_SubCat_Code stays blank and the row
                                        ' passes, because only the exact value "0" rejects it.
                                        If arrRow.Length > 0 Then sFin_XBRL_SubCat_Code = CStr(arrRow(0).Item("Fin_XBRL_SubCat_Code"))

                                        If sFin_XBRL_SubCat_Code = "0" Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", CStr(lngCtr + 1), sOriWorksheetName, 16, "You are not allowed to define any Exception (Category) for this code")
                                            gf_ValidatedImportXBRLExceptionColExcel = False
                                            blnPass = False
                                        End If
                                    End If
                                End If
                            End If

                            'validate entity
                            If blnPass = True Then
                                ' On success this supplies sEntityCode and sIsGroup. Both are used
                                ' by the duplicate test below and stored in the new row.
                                If pclsAutomationXBRLCOA.gf_ValidateGroupEntity(Trim(CStr(dtblExcel.Rows(lngCtr).Item("Entity"))), sEntityCode, sIsGroup) = False Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", CStr(lngCtr + 1), sOriWorksheetName, 23, "")
                                    gf_ValidatedImportXBRLExceptionColExcel = False
                                    blnPass = False
                                End If
                            End If

                            'validate existing exceptional columns record
                            If blnPass = True Then
                                If dtblXBRLLinkageExceptionCol.Rows.Count > 0 Then
                                    strCodeSearch = Trim(CStr(dtblExcel.Rows(lngCtr).Item("Code")))
                                    strCodeSearch = strCodeSearch.Replace("'", "''")
                                    strDescriptionSearch = Trim(CStr(dtblExcel.Rows(lngCtr).Item("Description")))
                                    strDescriptionSearch = strDescriptionSearch.Replace("'", "''")

                                    ' A record counts as a duplicate only when code, description,
                                    ' entity code and group flag all match. The same linkage under
                                    ' a different entity is therefore accepted, and so is a repeat
                                    ' of the same four values as an earlier row only if one of
                                    ' them differs.
                                    arrRow = dtblXBRLLinkageExceptionCol.Select("Code = '" & strCodeSearch & "' AND Description = '" & strDescriptionSearch & "' AND EntityCode = '" & sEntityCode & "' AND IsGroup = '" & sIsGroup & "'")
                                    If arrRow.Length > 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", CStr(lngCtr + 1), sOriWorksheetName, 16, "System detected that this XBRL Linkage record and Group/Entity Name records already exists. Please verify before continue")
                                        gf_ValidatedImportXBRLExceptionColExcel = False
                                        blnPass = False
                                    End If
                                End If
                            End If

                            'Validate category/sub-category
                            'XBRL Worksheet
                            If blnPass = True Then
                                ' The worksheet lookup needs sObreRixSource from the first check
                                ' and the caller's set code. Its result, sXBRLWorkSheet, is the
                                ' main-category key that the category lookup needs, so these two
                                ' steps must stay in this order.
                                If Me.gf_ValidatedXBRLWorksheet(Trim(CStr(dtblExcel.Rows(lngCtr).Item("XBRLWorksheetCode"))), Trim(CStr(dtblExcel.Rows(lngCtr).Item("XBRLWorksheet"))), sObreRixSource, sFin_XBRL_Set_Code, sXBRLWorkSheet) = False Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", CStr(lngCtr + 1), sOriWorksheetName, 22, "Exception (Category) XBRL Worksheet")
                                    gf_ValidatedImportXBRLExceptionColExcel = False
                                    blnPass = False
                                End If
                            End If

                            'XBRL Category
                            If blnPass = True Then
                                ' The category must belong to the worksheet just resolved. Its key
                                ' in sXBRLCategory is what gets stored in the new row.
                                If Me.gf_ValidatedXBRLCategory(Trim(CStr(dtblExcel.Rows(lngCtr).Item("XBRLCategoryCode"))), Trim(CStr(dtblExcel.Rows(lngCtr).Item("XBRLCategory"))), sFin_XBRL_Set_Code, sXBRLWorkSheet, sXBRLCategory) = False Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "G", CStr(lngCtr + 1), sOriWorksheetName, 28, "Exception (Category) XBRL Category")
                                    gf_ValidatedImportXBRLExceptionColExcel = False
                                    blnPass = False
                                End If
                            End If

                            ' Only a row that passed every check reaches this point.
                            If blnPass = True Then
                                'add records
                                dr = dtblXBRLLinkageExceptionCol.NewRow
                                ' This can be blank when no existing linkage was found and the row
                                ' was accepted on its code and description alone.
                                dr("Fin_XBRL_LinkageCode") = sFin_XBRL_LinkageCode
                                dr("Code") = Trim(CStr(dtblExcel.Rows(lngCtr).Item("Code")))
                                dr("Description") = Trim(CStr(dtblExcel.Rows(lngCtr).Item("Description")))
                                dr("EntityCode") = sEntityCode
                                dr("IsGroup") = sIsGroup
                                ' The stored sub-category is the one resolved by
                                ' gf_ValidatedXBRLCategory. It is not the value read from
                                ' dtblXBRLLinkageExtra during the notes check.
                                dr("Fin_XBRL_SubCat_Code") = sXBRLCategory
                                ' Adding the row here is what lets the conflict and duplicate
                                ' selects for later rows see this record.
                                dtblXBRLLinkageExceptionCol.Rows.Add(dr)
                            End If
                        Next
                    End If
                End If
            End With
        Catch ex As Exception
            ' Any exception, including CStr on a DBNull cell, ends the whole loop and is reported
            ' through gclsError. Rows already added stay in dtblXBRLLinkageExceptionCol.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportXBRLExceptionColExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Resolves a notes main-category key from its code and description, limited to main categories
    ''' that have a sub-category set up under the given notes code and owned by the current group.
    ''' It writes sFin_Notes_MainCategory_Code only on a match, so the caller's value is left
    ''' unchanged otherwise.
    ''' </summary>
    Private Function gf_ValidatedNTFSMainCat(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_Notes_Code As String, ByRef sFin_Notes_MainCategory_Code As String) As Boolean
        Try
            Dim strSQL As String
            Dim dtblDataExist As DataSet
            Dim strCode As String
            Dim strDesc As String

            ' The result stays False unless a row is found, so an empty result set and an error
            ' both report False.
            gf_ValidatedNTFSMainCat = False

            'Validate data
            strSQL = ""
            dtblDataExist = New DataSet

            strCode = sCode
            ' Quotes are doubled here and inline below so that values containing apostrophes stay
            ' inside their SQL string literals.
            strCode = strCode.Replace("'", "''")
            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")

            ' The path runs from setup sub-category to sub-category to main category. DISTINCT
            ' collapses the repeats that occur when several set-up sub-categories share one main
            ' category.
            strSQL = "SELECT DISTINCT C.Fin_Notes_MainCategory_Code FROM M_NotesV2_Setup_SubCategory A WITH (NOLOCK) INNER JOIN M_Notes_SubCategory B WITH (NOLOCK) ON " &
                    "     A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code " &
                    "     INNER JOIN M_Notes_MainCategory C WITH (NOLOCK) ON B.Fin_Notes_MainCategory_Code = C.Fin_Notes_MainCategory_Code WHERE A.Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "' AND C.GroupCode = '" & clsData.GroupId & "' AND " &
                    "      C.Code = '" & strCode & "' AND C.Description = '" & strDesc & "'"

            dtblDataExist = clsConnection.gf_ExecuteDataset(strSQL)
            With dtblDataExist
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If several rows still come back, only the first is taken.
                            sFin_Notes_MainCategory_Code = CStr(.Rows(0).Item("Fin_Notes_MainCategory_Code"))
                            gf_ValidatedNTFSMainCat = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Unlike gf_ValidatedXBRLWorksheet, this path returns False without passing the
            ' exception to gclsError.
            gf_ValidatedNTFSMainCat = False
        End Try
    End Function

    ''' <summary>
    ''' Resolves a notes sub-category key. It requires an already resolved main-category code, so
    ''' gf_ValidatedNTFSMainCat has to run first to supply sFin_Notes_MainCategory_Code.
    ''' </summary>
    Private Function gf_ValidatedNTFSSubCat(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_Notes_Code As String, ByRef sFin_Notes_MainCategory_Code As String, ByRef sFin_Notes_SubCategory_Code As String) As Boolean
        Try
            Dim strSQL As String
            Dim dtblDataExist As DataSet
            Dim strCode As String
            Dim strDesc As String

            gf_ValidatedNTFSSubCat = False

            'Validate data
            strSQL = ""
            dtblDataExist = New DataSet

            strCode = sCode
            strCode = strCode.Replace("'", "''")
            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")

            ' Matches sub-categories set up under the notes code, restricted to the current group
            ' and the given main category, with code and description compared exactly.
            strSQL = "SELECT B.Fin_Notes_SubCategory_Code FROM M_NotesV2_Setup_SubCategory A WITH (NOLOCK) INNER JOIN M_Notes_SubCategory B WITH (NOLOCK) ON " &
                    "     A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code WHERE A.Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "' AND B.GroupCode = '" & clsData.GroupId & "' AND " &
                    "      Fin_Notes_MainCategory_Code = '" & Replace(sFin_Notes_MainCategory_Code, "'", "''") & "' AND " &
                    "      B.Code = '" & strCode & "' AND B.Description = '" & strDesc & "'"

            dtblDataExist = clsConnection.gf_ExecuteDataset(strSQL)
            With dtblDataExist
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The key is written only when at least one row matches, and the first
                            ' row wins.
                            sFin_Notes_SubCategory_Code = CStr(.Rows(0).Item("Fin_Notes_SubCategory_Code"))
                            gf_ValidatedNTFSSubCat = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Failures are not logged here; the caller only sees False.
            gf_ValidatedNTFSSubCat = False
        End Try
    End Function

    ''' <summary>
    ''' Resolves an XBRL worksheet (main-category) key for the current group, source and XBRL set.
    ''' The main function uses it to obtain the key that gf_ValidatedXBRLCategory then needs.
    ''' </summary>
    Public Function gf_ValidatedXBRLWorksheet(ByRef sCode As String, ByRef sDesc As String, ByRef ObreRixSource As String, ByRef sFin_XBRL_Set_Code As String, ByRef sFin_XBRL_MainCat_Code As String) As Boolean
        Try
            Dim strSQL As String
            Dim dtblDataExist As DataSet
            Dim strCode As String
            Dim strDesc As String

            gf_ValidatedXBRLWorksheet = False

            'Validate data
            strSQL = ""
            dtblDataExist = New DataSet

            strCode = sCode
            strCode = strCode.Replace("'", "''")
            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")

            ' The inner join to the detail table means a main category with no detail row is never
            ' matched. If it has several detail rows, the same key can come back more than once.
            strSQL = "SELECT A.Fin_XBRL_MainCat_Code FROM M_XBRL_MainCat_Main A WITH (NOLOCK) INNER JOIN M_XBRL_MainCat_Detail B WITH (NOLOCK) ON " &
                        "     A.Fin_XBRL_MainCat_Code = B.Fin_XBRL_MainCat_Code WHERE GroupCode = '" & clsData.GroupId & "' AND ObreRixSource = '" & Replace(ObreRixSource, "'", "''") & "' AND " &
                        "      Fin_XBRL_Set_Code = '" & Replace(sFin_XBRL_Set_Code, "'", "''") & "' AND Code = '" & strCode & "' AND Description = '" & strDesc & "'"

            dtblDataExist = clsConnection.gf_ExecuteDataset(strSQL)
            With dtblDataExist
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Duplicate rows do not matter here, because only the first row's key
                            ' is returned.
                            sFin_XBRL_MainCat_Code = CStr(.Rows(0).Item("Fin_XBRL_MainCat_Code"))
                            gf_ValidatedXBRLWorksheet = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Errors are reported through gclsError and also make the result False, so the caller
            ' logs a validation failure for the row.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedXBRLWorksheet = False
        End Try
    End Function

    ''' <summary>
    ''' Resolves an XBRL sub-category key for a code and description, limited to the given set and
    ''' to the main category previously resolved by gf_ValidatedXBRLWorksheet.
    ''' </summary>
    Public Function gf_ValidatedXBRLCategory(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_XBRL_Set_Code As String, ByRef sFin_XBRL_MainCat_Code As String, ByRef sFin_XBRL_SubCat_Code As String) As Boolean
        Try
            Dim strSQL As String
            Dim dtblDataExist As DataSet
            Dim strCode As String
            Dim strDesc As String

            gf_ValidatedXBRLCategory = False

            'Validate data
            strSQL = ""
            dtblDataExist = New DataSet

            strCode = sCode
            strCode = strCode.Replace("'", "''")
            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")

            ' The join to the main-category table is what ties the set code to the sub-category. A
            ' sub-category whose main category belongs to another set is therefore not found.
            strSQL = "SELECT Fin_XBRL_SubCat_Code FROM M_XBRL_SubCat A WITH (NOLOCK) INNER JOIN M_XBRL_MainCat_Main B WITH (NOLOCK) ON " &
                        "     A.Fin_XBRL_MainCat_Code = B.Fin_XBRL_MainCat_Code WHERE A.GroupCode = '" & clsData.GroupId & "' AND Fin_XBRL_Set_Code = '" & Replace(sFin_XBRL_Set_Code, "'", "''") & "' AND " &
                        "      B.Fin_XBRL_MainCat_Code = '" & Replace(sFin_XBRL_MainCat_Code, "'", "''") & "' AND A.Code = '" & strCode & "' AND " &
                        "      A.Description = '" & strDesc & "'"

            dtblDataExist = clsConnection.gf_ExecuteDataset(strSQL)
            With dtblDataExist
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' On success the key is returned through sFin_XBRL_SubCat_Code. On no
                            ' match that variable keeps whatever the caller passed in.
                            sFin_XBRL_SubCat_Code = CStr(.Rows(0).Item("Fin_XBRL_SubCat_Code"))
                            gf_ValidatedXBRLCategory = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Exceptions are not reported here and only yield False.
            gf_ValidatedXBRLCategory = False
        End Try
    End Function

    ''' <summary>
    ''' Resolves a notes main-transaction key for a code and description, limited to main
    ''' transactions that have a sub-transaction set up under the given notes code. It follows the
    ''' same pattern as gf_ValidatedNTFSMainCat but uses the transaction tables.
    ''' </summary>
    Private Function gf_ValidatedNTFSMainTranx(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_Notes_Code As String, ByRef sFin_Notes_MainTranx_Code As String) As Boolean
        Try
            Dim strSQL As String
            Dim dtblDataExist As DataSet
            Dim strCode As String
            Dim strDesc As String

            gf_ValidatedNTFSMainTranx = False

            'Validate data
            strSQL = ""
            dtblDataExist = New DataSet

            strCode = sCode
            strCode = strCode.Replace("'", "''")
            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")

            ' DISTINCT removes the repeats that occur when several set-up sub-transactions lead to
            ' the same main transaction.
            strSQL = "SELECT DISTINCT C.Fin_Notes_MainTranx_Code FROM M_NotesV2_Setup_SubTranx A WITH (NOLOCK) INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON " &
                    "     A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " &
                    "     INNER JOIN M_Notes_MainTranx C WITH (NOLOCK) ON B.Fin_Notes_MainTranx_Code = C.Fin_Notes_MainTranx_Code WHERE A.Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "' AND C.GroupCode = '" & clsData.GroupId & "' AND " &
                    "      C.Code = '" & strCode & "' AND C.Description = '" & strDesc & "'"

            dtblDataExist = clsConnection.gf_ExecuteDataset(strSQL)
            With dtblDataExist
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row's key is written, and only when a row exists.
                            sFin_Notes_MainTranx_Code = CStr(.Rows(0).Item("Fin_Notes_MainTranx_Code"))
                            gf_ValidatedNTFSMainTranx = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' As in the other notes helpers, an exception yields False with no error report.
            gf_ValidatedNTFSMainTranx = False
        End Try
    End Function

End Class
