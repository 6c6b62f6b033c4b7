' Validates the rows of an imported Segment or NTFS worksheet against the template setups already
' loaded, and copies each row that passes into a DataTable supplied by the caller. Both functions
' go through the first table of the imported DataSet one row at a time. Each row's Template Setup
' Code and Description are looked up in dtblDEETemptSetup, and the row takes its data source and
' data format from that setup. The row then goes through the shared
' gf_ValidatedImportDEETemptSetupExcelCommon check and then through checks specific to its tab.
' Each failure is written to tblErrorLog and makes the function return False, but the loop keeps
' going so that one pass collects errors for every row. dtblDEETemptSetup has to be filled before
' either function is called.
Imports FMergeBusiness

Partial Public Class clsAutomationDEETemptSetup
    Inherits clsData


#Region "Common Class Variable Begin"
#End Region

#Region "Validate Import Excel Information Begin"

    ''' <summary>
    ''' Validates each row of the Segment worksheet and appends every row that passes to
    ''' dtblDEESegment. The result starts as True and is set to False by any failed check on any
    ''' row. A failed row is logged and skipped, not added. The function still returns False after a
    ''' failure while keeping the rows that passed, so the caller has to decide what to do with a
    ''' partly filled dtblDEESegment.
    ''' </summary>
    Private Function gf_ValidatedImportDEESegmentExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, _
                                             ByRef sOriWsName As String, ByRef strDEETemptSetupWSName As String, _
                                             ByRef dtblDEETemptSetup As DataTable, ByRef dtblDEESegment As DataTable, _
                                             ByRef dtblBizSegment As DataTable, ByRef dtblCustSegment As DataTable, _
                                             ByRef dtblAssetsSegment As DataTable) As Boolean
        Dim lDataTable As DataTable
        ' Despite its name, this is the zero-based index of the data row. Errors report it as
        ' iColCnt + 1, so the third data row (index 2) is logged as row 3.
        Dim iColCnt As Integer
        ' Per-row gate. Once any check clears it, every later check block for that row is skipped.
        ' This means at most one entry is written to the error log per failed check stage, and a
        ' failed row is never added to the table.
        Dim blnValidatedCommon As Boolean
        Dim strFin_Tempt_Code As String
        Dim strDataSource As String
        Dim strDataSourceDesc As String
        Dim strDataFormat As String
        Dim strDataFormatDesc As String
        Dim strSegmentType As String
        Dim strSegment As String
        Dim strSegmentListing As String
        Dim strFilter As String
        Dim sStrErr As String
        Dim rsData() As DataRow
        Dim sTempSetupCode As String
        Dim sTempSetupDesc As String
        Dim NewRow As DataRow

        Try

            '====================================================================================
            ' Initialize Variables
            '====================================================================================
            gf_ValidatedImportDEESegmentExcel = True

            With lExcelDataset
                ' With no tables, or with an empty first table, the loop never runs. The function
                ' then returns True and adds nothing.
                If .Tables.Count > 0 Then
                    lDataTable = .Tables(0)

                    If lDataTable.Rows.Count > 0 Then
                        ' Validate Mandatory Cell Input
                        For iColCnt = 0 To lDataTable.Rows.Count - 1
                            ' Initiate the value
                            ' Load all excel information into temp table
                            blnValidatedCommon = True

                            ' Reset for each row so that a data source, format or resolved segment
                            ' from the previous row cannot carry over into this row's new DataRow.
                            strFin_Tempt_Code = ""
                            strDataSource = ""
                            strDataSourceDesc = ""
                            strDataFormat = ""
                            strDataFormatDesc = ""
                            strSegmentType = ""
                            strSegment = ""
                            strSegmentListing = ""

                            ' When dtblDEETemptSetup has no rows, this lookup is skipped and the
                            ' row is not rejected here. strDataSource and strDataFormat stay
                            ' empty, and an empty format matches neither format list below, so
                            ' Segment and Segment Listing must both be blank for the row to pass.
                            If dtblDEETemptSetup.Rows.Count > 0 Then
                                '====================================================================================================================
                                ' - do not allow duplication of Template Setup Code and Description.
                                '====================================================================================================================
                                ' Initiate the value
                                sTempSetupCode = Trim(lDataTable.Rows(iColCnt).Item("TemptSetupCode"))
                                ' Single quotes are doubled so the value can sit inside a quoted
                                ' DataTable.Select literal. For example, a code of AB'1 becomes
                                ' 'AB''1' in the filter expression instead of ending the string
                                ' early.
                                sTempSetupCode = sTempSetupCode.Replace("'", "''")
                                sTempSetupDesc = Trim(lDataTable.Rows(iColCnt).Item("TemptSetupDesc"))
                                sTempSetupDesc = sTempSetupDesc.Replace("'", "''")
                                strFilter = "TemptSetupCode = '" & sTempSetupCode & "' AND TemptSetupDesc = '" & sTempSetupDesc & "'"

                                ' if validated data is already in dtblDEETemptSetup
                                rsData = dtblDEETemptSetup.Select("TemptSetupCode = '" & sTempSetupCode & "' AND TemptSetupDesc = '" & sTempSetupDesc & "'")

                                ' No setup has this exact code and description pair, so the same
                                ' message is logged against both column letters A and B of this
                                ' row.
                                If rsData.Length = 0 Then
                                    gf_ValidatedImportDEESegmentExcel = False
                                    blnValidatedCommon = False
                                    sStrErr = "Please select DEnE Template Setup Code and Description within """ & strDEETemptSetupWSName & """ worksheet"

                                    ' Template - Template Setup Code
                                    Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iColCnt + 1, sOriWsName, 16, sStrErr)
                                    ''Column B on Excel file - Template Setup Code is not existed in the dtblDEETemptSetup temp table.
                                    Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iColCnt + 1, sOriWsName, 16, sStrErr)
                                    '====================================================================================================================
                                    ' Validate - IF Template Template Code got value.
                                    '               - IF Template Template Code got the records in DEETemptSetup temp table
                                    '====================================================================================================================
                                Else
                                    ' Only the first matching setup row is used. If several setups
                                    ' share the code and description, the later ones are ignored.
                                    strDataSource = rsData(0).Item("DataSource")

                                    ' Only setups whose data source is "300" can be used on this
                                    ' worksheet. Any other data source rejects the row with a
                                    ' message that names the setup worksheet.
                                    If strDataSource = "300" Then
                                        strDataSourceDesc = rsData(0).Item("DataSourceDesc")
                                        strDataFormat = rsData(0).Item("DataFormat")
                                        strDataFormatDesc = rsData(0).Item("DataFormatDesc")

                                    Else
                                        gf_ValidatedImportDEESegmentExcel = False
                                        blnValidatedCommon = False
                                        sStrErr = "Please select DEnE Template Setup Code and Description within """ & strDEETemptSetupWSName & """ worksheet and it Data Source is Segment"

                                        ' Template - Template Setup Code
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iColCnt + 1, sOriWsName, 16, sStrErr)
                                        ''Column B on Excel file - Template Setup Code is not existed in the dtblDEETemptSetup temp table.
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iColCnt + 1, sOriWsName, 16, sStrErr)

                                    End If
                                End If
                            End If

                            '====================================================================================================================================
                            ' Validate Common part - Template Setup Code, Description, Data Source, Data Format, validation of Excel input - Column C to F
                            '====================================================================================================================================
                            If blnValidatedCommon = True Then
                                ' Runs the shared checks only when the setup lookup passed.
                                ' strFin_Tempt_Code is changed nowhere else in the loop, so the
                                ' value later written to Fin_DataExtractExport_Tempt_Code is
                                ' whatever this call leaves in it. The final argument True is the
                                ' one difference from the NTFS version of this call.
                                If gf_ValidatedImportDEETemptSetupExcelCommon(lExcelDataset, iColCnt, blnValidatedCommon, strFin_Tempt_Code, tblErrorLog, sOriWsName, dtblDEESegment, True) = False Then
                                    gf_ValidatedImportDEESegmentExcel = False
                                    blnValidatedCommon = False
                                End If
                            End If

                            '====================================================================================================================================
                            ' Column E: Segment Type
                            '====================================================================================================================================
                            If blnValidatedCommon = True Then
                                ' Two calls with a mode argument. Mode 0 checks the cell's value
                                ' and fills strSegmentType. Only when that check fails is mode 1
                                ' called with an empty value, which fills strSegmentTypeName. The
                                ' row is rejected only if the second call also returns False, and
                                ' then strSegmentTypeName is used as the logged message under
                                ' column letter C.
                                If gf_ValidatedSegmentType(0, Trim(lDataTable.Rows(iColCnt).Item("SegmentType")), strSegmentType) = False Then
                                    Dim strSegmentTypeName As String = ""

                                    If gf_ValidatedSegmentType(1, "", strSegmentTypeName) = False Then
                                        ' Column E: Template Name - Segment Type is not existed in the Reference Entity table.

                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iColCnt + 1, sOriWsName, 16, strSegmentTypeName)
                                        gf_ValidatedImportDEESegmentExcel = False
                                        blnValidatedCommon = False
                                    End If
                                End If
                            End If

                            '====================================================================================================================================
                            ' Validate non-Common part - Column G: Segment , validation of Excel input
                            '====================================================================================================================================
                            If blnValidatedCommon = True Then
                                ' The data format taken from the setup decides whether Segment is
                                ' required or must be blank. For formats 3100, 3160, 3230, 3250
                                ' and 3270 it is required. For every other format, including the
                                ' empty format left when no setup was found, a value in the cell
                                ' is an error.
                                If strDataFormat = "3100" Or _
                                    strDataFormat = "3160" Or _
                                    strDataFormat = "3230" Or _
                                    strDataFormat = "3250" Or _
                                    strDataFormat = "3270" Then
                                    ' A blank cell is logged with message code 0 and the field
                                    ' name "Segment", under column letter D.
                                    If Trim(clsExtended.IsDBStrNull(lDataTable.Rows(iColCnt).Item("Segment"))).Length = 0 Then
                                        ' Column G: 'Segment' value is required
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iColCnt + 1, sOriWsName, 0, "Segment")
                                        gf_ValidatedImportDEESegmentExcel = False
                                        blnValidatedCommon = False
                                    Else
                                        ' Same two-step pattern as the segment type check. Mode 0
                                        ' resolves the cell into strSegment, and mode 1 supplies
                                        ' strSegmentCode as the error text. The row is rejected
                                        ' only when both calls return False.
                                        If gf_ValidatedSegment(0, Trim(lDataTable.Rows(iColCnt).Item("Segment")), strSegment) = False Then
                                            Dim strSegmentCode As String = ""
                                            If gf_ValidatedSegment(1, "", strSegmentCode) = False Then
                                                ' Column - G - Segment is not existed in the Reference Entity table.
                                                Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iColCnt + 1, sOriWsName, 16, strSegmentCode)
                                                gf_ValidatedImportDEESegmentExcel = False
                                                blnValidatedCommon = False
                                            End If
                                        End If
                                    End If

                                Else
                                    ' For formats outside the Segment list, any non-blank Segment
                                    ' cell is rejected with message code 30. For example, a row
                                    ' whose setup has format 3320 and that fills in Segment fails
                                    ' here before Segment Listing is looked at.
                                    If Trim(clsExtended.IsDBStrNull(lDataTable.Rows(iColCnt).Item("Segment"))).Length <> 0 Then
                                        ' Column G: 'Segment' is not mandatory
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iColCnt + 1, sOriWsName, 30, "")
                                        gf_ValidatedImportDEESegmentExcel = False
                                        blnValidatedCommon = False
                                    End If
                                End If
                            End If

                            '====================================================================================================================================
                            ' Validate non-Common part - Column H: Segment Listing, validation of Excel input
                            '====================================================================================================================================
                            If blnValidatedCommon = True Then
                                ' The second format list works the same way for Segment Listing.
                                ' For formats 3320, 3350 and 3380 it is required, and for all
                                ' other formats it must be blank. The two lists share no format,
                                ' so a row can pass with a Segment or with a Segment Listing,
                                ' never with both. A format in neither list needs both to be
                                ' blank.
                                If strDataFormat = "3320" Or _
                                    strDataFormat = "3350" Or _
                                    strDataFormat = "3380" Then
                                    If Trim(clsExtended.IsDBStrNull(lDataTable.Rows(iColCnt).Item("SegmentListing"))).Length = 0 Then
                                        ' Column H: 'Segment Listing' value is mandatory.
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iColCnt + 1, sOriWsName, 0, "Segment Listing")
                                        gf_ValidatedImportDEESegmentExcel = False
                                        blnValidatedCommon = False

                                    Else
                                        ' The listing is checked against one of the three segment
                                        ' tables that are passed in, together with the segment
                                        ' type resolved above. So strSegmentType has to be set
                                        ' before this point, which the earlier segment type block
                                        ' ensures for any row that reaches here. As before, mode 1
                                        ' is called only after mode 0 fails, and it supplies the
                                        ' message text.
                                        If gf_ValidatedSegmentListing(strSegmentType, dtblBizSegment, dtblCustSegment, dtblAssetsSegment, _
                                            0, Trim(lDataTable.Rows(iColCnt).Item("SegmentListing")), strSegmentListing) = False Then
                                            Dim strSegmentListingName As String = ""

                                            If gf_ValidatedSegmentListing(strSegmentType, dtblBizSegment, dtblCustSegment, dtblAssetsSegment, _
                                                1, "", strSegmentListingName) = False Then
                                                ''Column H: Segment Listing is not existed in the zsys_SegmentListing.
                                                Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iColCnt + 1, sOriWsName, 16, strSegmentListingName)
                                                gf_ValidatedImportDEESegmentExcel = False
                                                blnValidatedCommon = False
                                            End If
                                        End If
                                    End If

                                Else
                                    ' Format is outside the Segment Listing list, so a filled
                                    ' Segment Listing cell is rejected with message code 30 under
                                    ' column letter E.
                                    If Trim(clsExtended.IsDBStrNull(lDataTable.Rows(iColCnt).Item("SegmentListing"))).Length <> 0 Then
                                        ' Column H: 'Segment Listing' is not mandatory
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iColCnt + 1, sOriWsName, 30, "")
                                        gf_ValidatedImportDEESegmentExcel = False
                                        blnValidatedCommon = False
                                    End If
                                End If
                            End If

                            '====================================================================================================================================
                            ' Building Temp table structure - dtblDEESegment
                            ' Loading the information into the dtblDEESegment temp table
                            '====================================================================================================================================
                            If blnValidatedCommon = True Then
                                ' Reached only when every check for this row passed. The data
                                ' source, format and descriptions come from the matched setup row
                                ' rather than from the worksheet.
                                NewRow = dtblDEESegment.NewRow

                                ' The setup code and description are written trimmed but not
                                ' quote-escaped. The doubled-quote copies were only for the Select
                                ' filter.
                                NewRow.Item("Fin_DataExtractExport_Tempt_Code") = strFin_Tempt_Code
                                ' Column C: Template Setup Code
                                NewRow.Item("TemptSetupCode") = Trim(lDataTable.Rows(iColCnt).Item("TemptSetupCode"))
                                ' Column D: Template Setup Description
                                NewRow.Item("TemptSetupDesc") = Trim(lDataTable.Rows(iColCnt).Item("TemptSetupDesc"))
                                ' Column E: Data Source
                                NewRow.Item("DataSource") = strDataSource
                                NewRow.Item("DataSourceDesc") = strDataSourceDesc
                                ' Column F: Data Format
                                NewRow.Item("DataFormat") = strDataFormat
                                NewRow.Item("DataFormatDesc") = strDataFormatDesc

                                ' These are the values resolved by the validators, not the raw
                                ' cells. A field that does not apply to the row's format stays as
                                ' the empty string set at the start of the loop.
                                NewRow.Item("SegmentType") = strSegmentType
                                NewRow.Item("Segment") = strSegment
                                NewRow.Item("SegmentListing") = strSegmentListing

                                ' Adding the row right away means later rows in the same loop will
                                ' see it in dtblDEESegment when they are checked.
                                dtblDEESegment.Rows.Add(NewRow)
                            End If
                        Next iColCnt
                    End If
                End If
            End With

        Catch ex As Exception
            ' An exception stops the loop at the current row, and the function returns False. Rows
            ' already added to dtblDEESegment and entries already written to tblErrorLog are kept.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportDEESegmentExcel = False
        End Try

    End Function

    ''' <summary>
    ''' Validates each row of the NTFS worksheet and appends every row that passes to dtblDEENTFS.
    ''' It follows the same flow and return rules as the Segment version. The differences are that
    ''' the setup's data source must be "400", that the row's NTFS template must resolve to a
    ''' Fin_Notes_Code, and that a setup code may not be paired with the same NTFS template twice.
    ''' </summary>
    Private Function gf_ValidatedImportDEENTFSExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, _
                                         ByRef sOriWsName As String, ByRef strDEETemptSetupWSName As String, _
                                         ByRef dtblDEETemptSetup As DataTable, ByRef dtblDEENTFS As DataTable) As Boolean

        Dim lDataTable As DataTable
        Dim iColCnt As Integer
        Dim blnValidatedCommon As Boolean
        Dim strFin_Tempt_Code As String
        Dim strDataSource As String
        Dim strDataSourceDesc As String
        Dim strDataFormat As String
        Dim strDataFormatDesc As String
        Dim strFin_Notes_Code As String
        Dim strFilter As String
        Dim sStrErr As String
        Dim rsData() As DataRow
        Dim sTempSetupCode As String
        Dim sTempSetupDesc As String
        Dim NewRow As DataRow
        ' Holds the result of the duplicate lookup against dtblDEENTFS, kept apart from rsData,
        ' which holds the setup lookup.
        Dim rsData2() As DataRow


        Try

            '====================================================================================
            ' Initialize Variables
            '====================================================================================
            gf_ValidatedImportDEENTFSExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    lDataTable = .Tables(0)

                    If lDataTable.Rows.Count > 0 Then
                        ' Validate Mandatory Cell Input
                        For iColCnt = 0 To lDataTable.Rows.Count - 1
                            ' Initiate the value
                            ' Load all excel information into temp table
                            blnValidatedCommon = True

                            strFin_Tempt_Code = ""
                            strDataSource = ""
                            strDataSourceDesc = ""
                            strDataFormat = ""
                            strDataFormatDesc = ""
                            strFin_Notes_Code = ""

                            ' As in the Segment version, an empty dtblDEETemptSetup skips this
                            ' lookup and leaves the data source and format empty instead of
                            ' rejecting the row.
                            If dtblDEETemptSetup.Rows.Count > 0 Then
                                '====================================================================================================================
                                ' - do not allow duplication of Template Setup Code and Description.
                                '====================================================================================================================
                                ' Initiate the value
                                sTempSetupCode = Trim(lDataTable.Rows(iColCnt).Item("TemptSetupCode"))
                                ' Quotes are doubled for the Select filter literal. For example,
                                ' AB'1 is matched as 'AB''1'.
                                sTempSetupCode = sTempSetupCode.Replace("'", "''")
                                sTempSetupDesc = Trim(lDataTable.Rows(iColCnt).Item("TemptSetupDesc"))
                                sTempSetupDesc = sTempSetupDesc.Replace("'", "''")
                                strFilter = "TemptSetupCode = '" & sTempSetupCode & "' AND TemptSetupDesc = '" & sTempSetupDesc & "'"

                                ' if validated data is already in dtblDEETemptSetup
                                rsData = dtblDEETemptSetup.Select("TemptSetupCode = '" & sTempSetupCode & "' AND TemptSetupDesc = '" & sTempSetupDesc & "'")

                                If rsData.Length = 0 Then
                                    gf_ValidatedImportDEENTFSExcel = False
                                    blnValidatedCommon = False
                                    sStrErr = "Please select DEnE Template Setup Code and Description within """ & strDEETemptSetupWSName & """ worksheet"

                                    ' Template - Template Setup Code
                                    Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iColCnt + 1, sOriWsName, 16, sStrErr)
                                    ''Column B on Excel file - Template Setup Code is not existed in the DEETemptSetup temp table.
                                    Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iColCnt + 1, sOriWsName, 16, sStrErr)
                                    '====================================================================================================================
                                    ' Validate - IF Template Template Code got value.
                                    '               - IF Template Template Code got the records in DEETemptSetup temp table
                                    '====================================================================================================================
                                Else
                                    ' Only the first matching setup is used. Its data source
                                    ' decides whether it can be used on the NTFS worksheet.
                                    strDataSource = rsData(0).Item("DataSource")

                                    ' Only data source "400" is accepted here. Any other setup is
                                    ' rejected with a message pointing the user back to the setup
                                    ' worksheet.
                                    If strDataSource = "400" Then
                                        strDataSourceDesc = rsData(0).Item("DataSourceDesc")
                                        strDataFormat = rsData(0).Item("DataFormat")
                                        strDataFormatDesc = rsData(0).Item("DataFormatDesc")
                                    Else
                                        gf_ValidatedImportDEENTFSExcel = False
                                        blnValidatedCommon = False
                                        sStrErr = "Please select DEnE Template Setup Code and Description within """ & strDEETemptSetupWSName & """ worksheet and it Data Source is NTFS"

                                        ' Template - Template Setup Code
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iColCnt + 1, sOriWsName, 16, sStrErr)
                                        ''Column B on Excel file - Template Setup Code is not existed in the DEETemptSetup temp table.
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iColCnt + 1, sOriWsName, 16, sStrErr)
                                    End If
                                End If
                            End If

                            '====================================================================================================================================
                            ' Validate Common part - Template Setup Code, Description, Data Source, Data Format, validation of Excel input - Column C to F
                            '====================================================================================================================================
                            If blnValidatedCommon = True Then
                                ' Same shared check as the Segment version, but given dtblDEENTFS
                                ' and False as the last argument. strFin_Tempt_Code gets its value
                                ' only through this call.
                                If gf_ValidatedImportDEETemptSetupExcelCommon(lExcelDataset, iColCnt, blnValidatedCommon, strFin_Tempt_Code, tblErrorLog, sOriWsName, dtblDEENTFS, False) = False Then
                                    gf_ValidatedImportDEENTFSExcel = False
                                    blnValidatedCommon = False
                                End If
                            End If

                            '====================================================================================================================================
                            ' Column G: NTFS Template Code, validation of Excel input
                            '====================================================================================================================================
                            If blnValidatedCommon = True Then
                                ' The NTFS template code and description cells are checked
                                ' together by the NTFS subgroup component, which puts the matching
                                ' Fin_Notes_Code into strFin_Notes_Code. A failure is logged under
                                ' column letter C with message code 52.
                                If pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSTemplate(Trim(lDataTable.Rows(iColCnt).Item("Notes_Main_Code")), _
                                                            Trim(lDataTable.Rows(iColCnt).Item("Notes_Main_Description")), strFin_Notes_Code) = False Then
                                    ' Column G: 'NTFS Template' : Notes_Main_Code - NTFS Template is not existed in the Refence NTFS Template.
                                    Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iColCnt + 1, sOriWsName, 52, "NTFS Template")
                                    gf_ValidatedImportDEENTFSExcel = False
                                    blnValidatedCommon = False
                                End If
                            End If

                            '====================================================================================================================================
                            ' Validated if the NTFS Template is already in NTFS Subgroup tab
                            '====================================================================================================================================
                            If blnValidatedCommon = True Then
                                ' Found previous loaded data in "dtblDEENTFS"
                                If dtblDEENTFS.Rows.Count > 0 Then
                                    ' The setup code is escaped again because this filter is built
                                    ' separately from the setup lookup.
                                    sTempSetupCode = Trim(lDataTable.Rows(iColCnt).Item("TemptSetupCode"))
                                    sTempSetupCode = sTempSetupCode.Replace("'", "''")
                                    ' The duplicate key is setup code plus resolved
                                    ' Fin_Notes_Code, and the description is not part of it. Two
                                    ' rows with setup TS01 whose templates resolve to the same
                                    ' notes code are duplicates even if their descriptions differ.
                                    rsData2 = dtblDEENTFS.Select("TemptSetupCode = '" & sTempSetupCode & "' AND Fin_Notes_Code = '" & _
                                            strFin_Notes_Code & "'")

                                    ' Accepted rows are added to dtblDEENTFS inside this same
                                    ' loop, so this catches a repeat later in the same worksheet
                                    ' as well as rows that were already in the table. The first
                                    ' occurrence is kept, and the later one is logged with message
                                    ' code 53.
                                    If rsData2.Length > 0 Then
                                        Call pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iColCnt + 1, sOriWsName, 53, "")
                                        gf_ValidatedImportDEENTFSExcel = False
                                        blnValidatedCommon = False
                                    End If
                                End If
                            End If

                            '====================================================================================================================================
                            ' Building Temp table structure - dtblDEENTFS
                            ' Loading the information into the dtblDEENTFS temp table
                            '====================================================================================================================================
                            If blnValidatedCommon = True Then
                                ' Only rows that passed every check reach this point. The resolved
                                ' Fin_Notes_Code is stored next to the raw trimmed template code
                                ' and description from the worksheet.
                                NewRow = dtblDEENTFS.NewRow

                                NewRow.Item("Fin_DataExtractExport_Tempt_Code") = strFin_Tempt_Code
                                ' Column C: Template Setup Code
                                NewRow.Item("TemptSetupCode") = Trim(lDataTable.Rows(iColCnt).Item("TemptSetupCode"))
                                ' Column D: Template Setup Description
                                NewRow.Item("TemptSetupDesc") = Trim(lDataTable.Rows(iColCnt).Item("TemptSetupDesc"))
                                ' Column E: Data Source
                                NewRow.Item("DataSource") = strDataSource
                                NewRow.Item("DataSourceDesc") = strDataSourceDesc
                                ' Column F: Data Format
                                NewRow.Item("DataFormat") = strDataFormat
                                NewRow.Item("DataFormatDesc") = strDataFormatDesc
                                ' Column G: NTFS Template Code
                                NewRow.Item("Fin_Notes_Code") = strFin_Notes_Code
                                ' Column G: NTFS Template, Notes_Main_Code
                                NewRow.Item("Notes_Main_Code") = Trim(lDataTable.Rows(iColCnt).Item("Notes_Main_Code"))
                                ' Column H: NTFS Template, Notes_Main_Description
                                NewRow.Item("Notes_Main_Description") = Trim(lDataTable.Rows(iColCnt).Item("Notes_Main_Description"))

                                ' Adding right away is what lets the duplicate check above see
                                ' this row while later rows are being checked.
                                dtblDEENTFS.Rows.Add(NewRow)
                            End If
                        Next iColCnt
                    End If
                End If
            End With
        Catch ex As Exception
            ' Any exception ends validation at the current row and makes the function return
            ' False. Rows already added to dtblDEENTFS and entries already logged are kept.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportDEENTFSExcel = False
        End Try
    End Function

#End Region

End Class
