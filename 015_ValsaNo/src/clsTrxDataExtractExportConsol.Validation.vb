' Checks the consolidated data extract/export setup form before an export runs. gf_Validate checks
' the header selections in a fixed order: period, the two reporting group entities, whether those
' entities differ, the template pack, and the save location. It stops at the first failure and
' marks that control through the ErrorProvider. It then walks every setup grid row, marks cells
' whose period inputs are missing or out of range for the row's data format code, and fails once
' if any cell was marked. Last, it finds which data sources the chosen template pack uses and, for
' each one, checks the group's master tables for non-numeric codes, warning and failing on the
' first hit.
Imports Microsoft.VisualBasic.PowerPacks
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Text
Imports System.Data.SqlClient
Imports FMergeBusiness

Partial Public Class clsTrxDataExtractExportConsol
    Inherits clsData

    ''' <summary>
    ''' Returns True only when every stage passes, and False on any failed check or raised
    ''' exception. The controls are passed ByRef but are only read and given error text; none is
    ''' reassigned. Header failures put an ErrorProvider icon on one control. Grid failures put
    ''' ErrorText on cells plus one icon on the grid. Master-data failures show a warning message
    ''' through gclsError and mark no control.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboRptGrpEntity1 As DrateTix.FMerge_LookUp, _
                                ByRef cboRptGrpEntity2 As DrateTix.FMerge_LookUp, _
                                ByRef cboTemplatePack As DrateTix.FMerge_LookUp, _
                                ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try

            ' bFlag starts True and is only set False by a failing check; its value at
            ' FINISH_VALIDATE is the method's result.
            Dim bFlag As Boolean

            bFlag = True
            ' Clearing first removes icons left by an earlier run, so only this run's failure
            ' shows; grid cell ErrorText is not covered by this and is reset separately in the row
            ' loop.
            ErrorProvider.Clear()

            Dim iRow, iError As Integer
            ' iError counts failing grid cells across all rows; the grid stage is judged only
            ' after the whole loop, so every bad row is marked in one pass.
            iError = 0

            Dim strDataFormat As String = ""
            Dim sTemplatePack As String
            Dim strSQL As String = ""
            Dim dtsCheck As New DataSet
            Dim dtsTemp As New DataSet

            '*********************************************
            '   SECTION 1: Validate Period Selection
            '*********************************************
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvalidPeriod"))
                bFlag = False
                ' Each header check jumps straight to FINISH_VALIDATE, so later checks never run
                ' after a failure and at most one header control shows an error at a time.
                GoTo FINISH_VALIDATE
            End If

            If cboRptGrpEntity1.Text.Trim = "" Then
                ErrorProvider.SetError(cboRptGrpEntity1, resourcesError.GetString("SelectRptGrpEntity1"))
                bFlag = False
                GoTo FINISH_VALIDATE
            End If

            If cboRptGrpEntity2.Text.Trim = "" Then
                ErrorProvider.SetError(cboRptGrpEntity2, resourcesError.GetString("SelectRptGrpEntity2"))
                bFlag = False
                GoTo FINISH_VALIDATE
            End If

            '******************************
            '   Check both Entities is same 
            '******************************

            Dim strValueEnt1, strValueEnt2 As String
            Dim intEType1, intEType2 As Boolean
            Dim strEntities As String
            Dim strEntityBrk() As String

            strEntities = ""
            ' The lookup's Text is read by column name here; only the part before the first "|" is
            ' kept, so "A01|B" and "A01|C" count as the same entity code, and a value with no "|"
            ' is compared whole.
            strEntities = cboRptGrpEntity1.Text("Fin_Entity_Main_Code")
            strEntityBrk = strEntities.Split("|")
            strValueEnt1 = strEntityBrk(0)

            ' Only an Etype of exactly "1" sets the flag; any other value, including empty, counts
            ' as the other type, so the type comparison below has just two outcomes.
            If cboRptGrpEntity1.Text("Etype") = "1" Then
                intEType1 = True
            Else
                intEType1 = False
            End If

            strEntities = ""
            strEntities = cboRptGrpEntity2.Text("Fin_Entity_Main_Code")
            strEntityBrk = strEntities.Split("|")
            strValueEnt2 = strEntityBrk(0)

            If cboRptGrpEntity2.Text("Etype") = "1" Then
                intEType2 = True
            Else
                intEType2 = False
            End If

            ' The pair is rejected only when both the code and the type flag match. Entity 1 "A01"
            ' with Etype "1" and entity 2 "A01" with Etype "2" pass, while both with Etype "1"
            ' fail. The error is attached to the second entity control.
            If (strValueEnt1 = strValueEnt2) And intEType1 = intEType2 Then
                ErrorProvider.SetError(cboRptGrpEntity2, resourcesError.GetString("RptGrpEntity1n2Same"))
                bFlag = False
                GoTo FINISH_VALIDATE
            End If

            '*********************************************
            '   SECTION 2: Validate Template Selection
            '*********************************************

            If cboTemplatePack.Text.Trim = "" Then
                ErrorProvider.SetError(cboTemplatePack, resourcesError.GetString("SelectTemplatePack"))
                bFlag = False
                GoTo FINISH_VALIDATE
            End If

            '*********************************************
            '   SECTION 3: Validate Excel Save Location
            '*********************************************
            If gf_Validate(ErrorProvider, txtLocation) = False Then
                ' Location checking is delegated to the two-argument overload of gf_Validate; this
                ' method only reads its result and stops here when it returns False.
                bFlag = False
                GoTo FINISH_VALIDATE
            End If

            '****************************************************************
            '   SECTION 4: Validate "Corresponding Period Month" to be 
            '   entered if selected "Data Format" has options (Latest/ "X"
            '   months ended) and Validate "Number of Year/Quarters/Period"
            '   to be entered if selected "Format" has options 
            '   (Latest/ "X" years ended) and 
            '   (Latest / "X" months ended)
            '****************************************************************

            If dgvSetup.Rows.Count > 0 Then
                ' Clear the values. 
                For iRow = 0 To dgvSetup.Rows.Count - 1
                    ' Resetting both cells before re-checking clears old messages from rows
                    ' corrected since the last run. Rows are only reset once validation reaches
                    ' this loop, so a header failure leaves earlier cell messages in place.
                    dgvSetup.Rows(iRow).Cells("CorrespondingPeriod").ErrorText = ""
                    dgvSetup.Rows(iRow).Cells("NumberOfYrQtrPeriod").ErrorText = ""
                    ' The data format code is compared as a string against the fixed lists below;
                    ' a format that is in neither list needs neither period column filled.
                    strDataFormat = IsDBStrNull(dgvSetup.Rows(iRow).Cells("DataFormat").Value)

                    '****************************************************************
                    '   Validate "Corresponding Period Month" to be 
                    '   entered if selected "Data Format" has options (Latest/ "X"
                    '   months ended)
                    '****************************************************************
                    If strDataFormat = "1120" Or strDataFormat = "1130" Or strDataFormat = "1160" Or _
                        strDataFormat = "1170" Or strDataFormat = "1270" Or strDataFormat = "1276" Or _
                            strDataFormat = "1278" Or strDataFormat = "1360" Or strDataFormat = "1140" _
                            Or strDataFormat = "1180" Or strDataFormat = "1760" Or strDataFormat = "1770" _
                                    Or strDataFormat = "1780" Or strDataFormat = "3100" Or strDataFormat = "3160" _
                                        Or strDataFormat = "2120" Or strDataFormat = "2130" Or _
                        strDataFormat = "2160" Or strDataFormat = "2170" Or strDataFormat = "2270" Or _
                            strDataFormat = "2276" Or strDataFormat = "2278" Or strDataFormat = "2360" Or strDataFormat = "5200" Or strDataFormat = "5630" _
                            Or strDataFormat = "4100" Or strDataFormat = "4620" Or strDataFormat = "4680" _
                                        Or strDataFormat = "4715" Or strDataFormat = "4785" Or strDataFormat = "4650" Or strDataFormat = "4765" Then

                        ' A blank or whitespace-only value fails; this column's content is not
                        ' range-checked anywhere in this method.
                        If IsDBStrNull(dgvSetup.Rows(iRow).Cells("CorrespondingPeriod").Value).Trim = "" Then
                            dgvSetup.Rows(iRow).Cells("CorrespondingPeriod").ErrorText = resourcesError.GetString("SelectCorrespondingPeriod")
                            iError += 1
                        End If
                    End If

                    '*****************************************************************
                    '   Validate "Number of Year/Quarters/Period" to be entered if 
                    '   selected "Format" has options (Latest/ "X" years ended) and 
                    '   (Latest/ "X" months ended)
                    '*****************************************************************
                    If strDataFormat = "1250" Or strDataFormat = "1255" Or strDataFormat = "1259" Or _
                        strDataFormat = "1270" Or strDataFormat = "1276" Or strDataFormat = "1278" Or _
                            strDataFormat = "1330" Or strDataFormat = "1360" Or _
                                            strDataFormat = "1550" Or strDataFormat = "1555" Or strDataFormat = "1559" Or _
                                                strDataFormat = "3100" Or strDataFormat = "3160" Or _
                                                    strDataFormat = "3230" Or strDataFormat = "3250" Or _
                                                        strDataFormat = "3270" Or strDataFormat = "3320" Or _
                                                            strDataFormat = "3350" Or strDataFormat = "3380" Or _
                                            strDataFormat = "2250" Or strDataFormat = "2255" Or strDataFormat = "2259" Or _
                                                         strDataFormat = "2270" Or strDataFormat = "2276" Or _
                                                          strDataFormat = "2278" Or strDataFormat = "2330" Or strDataFormat = "2360" Or _
                                                strDataFormat = "5500" Or strDataFormat = "5700" Or _
                                                    strDataFormat = "5800" Or strDataFormat = "4430" Or _
                                                        strDataFormat = "4480" Or _
                                                            strDataFormat = "4525" Or strDataFormat = "4575" Or _
                                                                strDataFormat = "4460" Or strDataFormat = "4545" Or _
                                                                    strDataFormat = "4620" Or strDataFormat = "4650" Or _
                                                                        strDataFormat = "4680" Or strDataFormat = "4715" Or _
                                                                            strDataFormat = "4765" Or strDataFormat = "4785" Or _
                                    strDataFormat = "6120" Or strDataFormat = "6130" Or _
                                        strDataFormat = "6250" Or strDataFormat = "6280" Or _
                                        strDataFormat = "1420" Then

                        ' Some codes, such as "1270", "3100" and "4620", appear in both lists, so
                        ' such a row can fail both columns and add two to iError.
                        If IsDBStrNull(dgvSetup.Rows(iRow).Cells("NumberOfYrQtrPeriod").Value).Trim = "" Then
                            dgvSetup.Rows(iRow).Cells("NumberOfYrQtrPeriod").ErrorText = resourcesError.GetString("DefineNoOfYrQtrPeriod")
                            iError += 1
                        Else
                            ' The converted number drives the range checks; a value that converts
                            ' to 0 falls to the Else branch and gets the same "define" message as
                            ' an empty cell.
                            Dim iNumval As Integer = IsDBNumberNull(dgvSetup.Rows(iRow).Cells("NumberOfYrQtrPeriod").Value)

                            If iNumval <> 0 Then
                                ' A negative value fails here and, being below every upper cap,
                                ' fails no other check, so it adds exactly one error.
                                If iNumval < 0 Then
                                    dgvSetup.Rows(iRow).Cells("NumberOfYrQtrPeriod").ErrorText = resourcesError.GetString("PositiveAmtOnly")
                                    iError += 1
                                End If

                                ' Every code in the list above falls into exactly one of the cap
                                ' groups that follow: 60 here, 12 for the next two groups, 10, 5,
                                ' 24, and 6 for the last three groups. Only one cap can therefore
                                ' fire for a given row.
                                If strDataFormat = "1250" Or strDataFormat = "1259" Or strDataFormat = "1330" _
                                    Or strDataFormat = "1550" Or strDataFormat = "1559" Or strDataFormat = "2250" _
                                        Or strDataFormat = "2259" Or strDataFormat = "2330" Or strDataFormat = "6120" _
                                        Or strDataFormat = "6130" Or strDataFormat = "6250" Or strDataFormat = "6280" Then

                                    ' The cap is inclusive: 60 passes and 61 fails.
                                    If iNumval > 60 Then
                                        dgvSetup.Rows(iRow).Cells("NumberOfYrQtrPeriod").ErrorText = resourcesError.GetString("MaxPeriodExced")
                                        iError += 1
                                    End If
                                End If

                                If strDataFormat = "3230" Or strDataFormat = "3250" Or strDataFormat = "3320" _
                                    Or strDataFormat = "3350" Or strDataFormat = "3380" Then

                                    ' This group and the next share the cap of 12 but use
                                    ' different message keys: "3230" with 13 gives
                                    ' MaxPeriodExced2, while "1255" with 13 gives MaxQuarterExced.
                                    If iNumval > 12 Then
                                        dgvSetup.Rows(iRow).Cells("NumberOfYrQtrPeriod").ErrorText = resourcesError.GetString("MaxPeriodExced2")
                                        iError += 1
                                    End If
                                End If

                                If strDataFormat = "1255" Or strDataFormat = "1555" _
                                    Or strDataFormat = "3270" Or strDataFormat = "2255" Then

                                    If iNumval > 12 Then
                                        dgvSetup.Rows(iRow).Cells("NumberOfYrQtrPeriod").ErrorText = resourcesError.GetString("MaxQuarterExced")
                                        iError += 1
                                    End If
                                End If

                                If strDataFormat = "1270" Or strDataFormat = "1276" Or strDataFormat = "1278" Or _
                                        strDataFormat = "1360" Or strDataFormat = "2270" Or strDataFormat = "2276" Or _
                                            strDataFormat = "2278" Or strDataFormat = "2360" Or strDataFormat = "1420" Then

                                    ' Worked example: format "1270" with 11 fails here with
                                    ' MaxYearExced, and 10 passes. Because "1270" is also in the
                                    ' first list, its CorrespondingPeriod must be filled as well.
                                    If iNumval > 10 Then
                                        dgvSetup.Rows(iRow).Cells("NumberOfYrQtrPeriod").ErrorText = resourcesError.GetString("MaxYearExced")
                                        iError += 1
                                    End If
                                End If

                                ' "3100" and "3160" have the smallest cap, 5, and are also in the
                                ' first list, so both columns are required for them.
                                If strDataFormat = "3100" Or strDataFormat = "3160" Then

                                    If iNumval > 5 Then
                                        dgvSetup.Rows(iRow).Cells("NumberOfYrQtrPeriod").ErrorText = resourcesError.GetString("MaxYearExced2")
                                        iError += 1
                                    End If
                                End If

                                If strDataFormat = "5500" Or strDataFormat = "5700" Or _
                                    strDataFormat = "5800" Then

                                    ' The 24 cap applies only to these three codes, none of which
                                    ' is in the first list, so only this column is checked for
                                    ' them.
                                    If iNumval > 24 Then
                                        dgvSetup.Rows(iRow).Cells("NumberOfYrQtrPeriod").ErrorText = resourcesError.GetString("MaxPeriodExced24")
                                        iError += 1
                                    End If
                                End If

                                ' The last three groups all cap at 6 and differ only in message
                                ' key. A value of 7 for "4430", "4460" or "4620" fails with
                                ' MaxPeriodExced6, MaxQtrExced6 or MaxYearExced6 respectively.
                                If strDataFormat = "4430" Or strDataFormat = "4480" Or strDataFormat = "4525" Or strDataFormat = "4575" Then
                                    If iNumval > 6 Then
                                        dgvSetup.Rows(iRow).Cells("NumberOfYrQtrPeriod").ErrorText = resourcesError.GetString("MaxPeriodExced6")
                                        iError += 1
                                    End If
                                End If

                                If strDataFormat = "4460" Or strDataFormat = "4545" Then
                                    If iNumval > 6 Then
                                        dgvSetup.Rows(iRow).Cells("NumberOfYrQtrPeriod").ErrorText = resourcesError.GetString("MaxQtrExced6")
                                        iError += 1
                                    End If
                                End If

                                If strDataFormat = "4620" Or strDataFormat = "4650" Or strDataFormat = "4680" Or _
                                    strDataFormat = "4715" Or strDataFormat = "4765" Or _
                                        strDataFormat = "4785" Then
                                    If iNumval > 6 Then
                                        dgvSetup.Rows(iRow).Cells("NumberOfYrQtrPeriod").ErrorText = resourcesError.GetString("MaxYearExced6")
                                        iError += 1
                                    End If
                                End If
                            Else
                                dgvSetup.Rows(iRow).Cells("NumberOfYrQtrPeriod").ErrorText = resourcesError.GetString("DefineNoOfYrQtrPeriod")
                                iError += 1
                            End If
                        End If
                    End If
                Next iRow
            End If

            ' The grid stage reports once for all rows: the grid control gets a summary icon while
            ' each failing cell keeps its own ErrorText.
            If iError <> 0 Then
                ErrorProvider.SetError(dgvSetup, resourcesError.GetString("ErrFixErrToCont"))
                bFlag = False
                GoTo FINISH_VALIDATE
            End If

            '************************************************************************
            '   SECTION 5 : Validate Numeric TranxValue can not be in Master Data
            '************************************************************************

            sTemplatePack = cboTemplatePack.Text("Fin_DataExtractExport_TemptPack_Code")
            ' The pack code comes from the lookup's Fin_DataExtractExport_TemptPack_Code column,
            ' and its apostrophes are doubled so it stays one SQL string literal. The query
            ' returns each distinct DataSource value, among the six listed, that any template in
            ' this pack uses for the current group.
            strSQL = "SELECT DISTINCT DataSource FROM M_DataExtractExport_TemptPack_Consol_Main A WITH (NOLOCK) INNER JOIN " + _
            "     M_DataExtractExport_TemptPack_Consol_Detail B WITH (NOLOCK) ON " + _
            "     A.Fin_DataExtractExport_TemptPack_Code = B.Fin_DataExtractExport_TemptPack_Code " + _
            "     INNER JOIN M_DataExtractExport_TemptSetup_Consol C WITH (NOLOCK) ON " + _
            "     B.Fin_DataExtractExport_Tempt_Code = C.Fin_DataExtractExport_Tempt_Code" + _
            " WHERE A.GroupCode = '" & clsData.GroupId & "' AND " + _
            "      A.Fin_DataExtractExport_TemptPack_Code = '" & Replace(sTemplatePack, "'", "''") & "' AND " + _
            "      DataSource IN (150, 170, 300, 500, 400, 600)"

            ' This query runs only after all header and grid checks have passed, so the database
            ' is not queried while form input still has errors.
            dtsCheck = clsConnection.gf_ExecuteDataset(strSQL)

            With dtsCheck
                ' An empty result, either no table or no rows, means the pack uses none of the
                ' listed data sources, and validation passes.
                If .Tables.Count > 0 Then
                    Dim dtbTemp As DataTable = dtsCheck.Tables(0)
                    If dtbTemp.Rows.Count > 0 Then

                        For iRow = 0 To dtbTemp.Rows.Count - 1
                            ' The cell is compared with strings. Both 150 and 170 lead to the two
                            ' other-category checks, and 170 also runs the four SOCIE checks
                            ' further down, so a pack using 170 is checked against six tables.
                            If dtbTemp.Rows(iRow)(0) = "150" Or dtbTemp.Rows(iRow)(0) = "170" Then

                                ' ISNUMERIC(...) <> 1 selects codes that SQL Server does not treat
                                ' as numeric, and any returned row fails validation; only the row
                                ' count is used, so the ORDER BY does not change the outcome.
                                strSQL = "SELECT OtherCategoryCode FROM Trx_OtherCategory wITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                         " AND ISNUMERIC(OtherCategoryCode) <> 1 ORDER BY OtherCategoryCode"

                                ' The previous DataSet is disposed before each new query replaces
                                ' it; on the first pass this disposes the empty DataSet created at
                                ' declaration.
                                dtsTemp.Dispose()
                                dtsTemp = clsConnection.gf_ExecuteDataset(strSQL)
                                If dtsTemp.Tables.Count > 0 Then
                                    If dtsTemp.Tables(0).Rows.Count > 0 Then
                                        ' The message key is shown as a warning. The first
                                        ' offending table stops all remaining checks, including
                                        ' those for data sources later in dtbTemp.
                                        gclsError.gf_ErrorHandler("OCITranxCodeNumeric", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        bFlag = False
                                        GoTo FINISH_VALIDATE

                                    End If
                                End If

                                ' The sub-category table is queried only when the category table
                                ' had no non-numeric codes, because a failure above jumps straight
                                ' to the end.
                                strSQL = "SELECT OtherSubCategoryCode FROM Trx_OtherSubCategory WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                         " AND ISNUMERIC(OtherSubCategoryCode) <> 1 ORDER BY OtherSubCategoryCode"

                                dtsTemp.Dispose()
                                dtsTemp = clsConnection.gf_ExecuteDataset(strSQL)
                                If dtsTemp.Tables.Count > 0 Then
                                    If dtsTemp.Tables(0).Rows.Count > 0 Then
                                        gclsError.gf_ErrorHandler("OCITranxCodeNumeric", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        bFlag = False
                                        GoTo FINISH_VALIDATE

                                    End If
                                End If

                            End If

                            If dtbTemp.Rows(iRow)(0) = "170" Then

                                ' Four SOCIE tables are checked in turn; the main and sub category
                                ' tables share one message key, and the two transaction tables
                                ' share another.
                                strSQL = "SELECT Code FROM M_SOCIE_MainCategory WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                         " AND ISNUMERIC(Code) <> 1 ORDER BY Code"

                                dtsTemp.Dispose()
                                dtsTemp = clsConnection.gf_ExecuteDataset(strSQL)
                                If dtsTemp.Tables.Count > 0 Then
                                    If dtsTemp.Tables(0).Rows.Count > 0 Then
                                        gclsError.gf_ErrorHandler("SOCIECatCodeNumeric", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        bFlag = False
                                        GoTo FINISH_VALIDATE

                                    End If
                                End If

                                '''''''''''''''''SOCIE_SubCategory_Main''' 
                                strSQL = "SELECT Code FROM M_SOCIE_SubCategory_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                         " AND ISNUMERIC(Code) <> 1 ORDER BY Code"

                                dtsTemp.Dispose()
                                dtsTemp = clsConnection.gf_ExecuteDataset(strSQL)
                                If dtsTemp.Tables.Count > 0 Then
                                    If dtsTemp.Tables(0).Rows.Count > 0 Then
                                        gclsError.gf_ErrorHandler("SOCIECatCodeNumeric", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        bFlag = False
                                        GoTo FINISH_VALIDATE

                                    End If
                                End If

                                '''''''''''''''''''''SOCIE_Tranx_Main
                                strSQL = "SELECT Code FROM M_SOCIE_Tranx_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                         " AND ISNUMERIC(Code) <> 1 ORDER BY Code"

                                dtsTemp.Dispose()
                                dtsTemp = clsConnection.gf_ExecuteDataset(strSQL)
                                If dtsTemp.Tables.Count > 0 Then
                                    If dtsTemp.Tables(0).Rows.Count > 0 Then
                                        gclsError.gf_ErrorHandler("SOCIETranxCodeNumeric", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        bFlag = False
                                        GoTo FINISH_VALIDATE

                                    End If
                                End If

                                '''''''''''''''''''SOCIE_Tranx_Sub
                                strSQL = "SELECT Code FROM M_SOCIE_Tranx_Sub WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                         " AND ISNUMERIC(Code) <> 1 ORDER BY Code"

                                dtsTemp.Dispose()
                                dtsTemp = clsConnection.gf_ExecuteDataset(strSQL)
                                If dtsTemp.Tables.Count > 0 Then
                                    If dtsTemp.Tables(0).Rows.Count > 0 Then
                                        gclsError.gf_ErrorHandler("SOCIETranxCodeNumeric", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        bFlag = False
                                        GoTo FINISH_VALIDATE

                                    End If
                                End If
                            End If

                            If dtbTemp.Rows(iRow)(0) = "300" Then

                                ' Data source 300 checks the segment header table and then the
                                ' transaction description table, and reports both with the same
                                ' message key.
                                strSQL = "SELECT HeaderCode FROM M_SegmentInfo_Header WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                         " AND ISNUMERIC(HeaderCode) <> 1 ORDER BY HeaderCode"

                                dtsTemp.Dispose()
                                dtsTemp = clsConnection.gf_ExecuteDataset(strSQL)
                                If dtsTemp.Tables.Count > 0 Then
                                    If dtsTemp.Tables(0).Rows.Count > 0 Then
                                        gclsError.gf_ErrorHandler("SegmentDiscolureCodeNumeric", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        bFlag = False
                                        GoTo FINISH_VALIDATE

                                    End If
                                End If

                                '''''''''''''''''''''''SegmentInfo_TranDesc
                                strSQL = "SELECT TranDescCode FROM M_SegmentInfo_TranDesc WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                         " AND ISNUMERIC(TranDescCode) <> 1 ORDER BY TranDescCode"

                                dtsTemp.Dispose()
                                dtsTemp = clsConnection.gf_ExecuteDataset(strSQL)
                                If dtsTemp.Tables.Count > 0 Then
                                    If dtsTemp.Tables(0).Rows.Count > 0 Then
                                        gclsError.gf_ErrorHandler("SegmentDiscolureCodeNumeric", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        bFlag = False
                                        GoTo FINISH_VALIDATE

                                    End If
                                End If
                            End If

                            If dtbTemp.Rows(iRow)(0) = "400" Then
                                ' Data source 400 checks five notes tables in turn under one
                                ' message key; SELECT * is used here only for its row count.
                                strSQL = "SELECT * FROM M_NotesV2_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                         " AND ISNUMERIC(Notes_Main_Code) <> 1 ORDER BY Notes_Main_Code"

                                dtsTemp.Dispose()
                                dtsTemp = clsConnection.gf_ExecuteDataset(strSQL)
                                If dtsTemp.Tables.Count > 0 Then
                                    If dtsTemp.Tables(0).Rows.Count > 0 Then
                                        gclsError.gf_ErrorHandler("NTFSCodeNumeric", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        bFlag = False
                                        GoTo FINISH_VALIDATE

                                    End If
                                End If

                                '''''''''''''''' Notes_MainCategory
                                strSQL = "SELECT * FROM M_Notes_MainCategory WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                         " AND ISNUMERIC(Code) <> 1 ORDER BY Code"

                                dtsTemp.Dispose()
                                dtsTemp = clsConnection.gf_ExecuteDataset(strSQL)
                                If dtsTemp.Tables.Count > 0 Then
                                    If dtsTemp.Tables(0).Rows.Count > 0 Then
                                        gclsError.gf_ErrorHandler("NTFSCodeNumeric", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        bFlag = False
                                        GoTo FINISH_VALIDATE

                                    End If
                                End If

                                '''''''''''''''''''Notes_SubCategory
                                strSQL = "SELECT * FROM M_Notes_SubCategory WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                         " AND ISNUMERIC(Code) <> 1 ORDER BY Code"

                                dtsTemp.Dispose()
                                dtsTemp = clsConnection.gf_ExecuteDataset(strSQL)
                                If dtsTemp.Tables.Count > 0 Then
                                    If dtsTemp.Tables(0).Rows.Count > 0 Then
                                        gclsError.gf_ErrorHandler("NTFSCodeNumeric", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        bFlag = False
                                        GoTo FINISH_VALIDATE

                                    End If
                                End If

                                ''''''''''''''''''''Notes_MainTranx
                                strSQL = "SELECT * FROM M_Notes_MainTranx WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                         " AND ISNUMERIC(Code) <> 1 ORDER BY Code"

                                dtsTemp.Dispose()
                                dtsTemp = clsConnection.gf_ExecuteDataset(strSQL)
                                If dtsTemp.Tables.Count > 0 Then
                                    If dtsTemp.Tables(0).Rows.Count > 0 Then
                                        gclsError.gf_ErrorHandler("NTFSCodeNumeric", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        bFlag = False
                                        GoTo FINISH_VALIDATE
                                    End If
                                End If

                                '''''''''''''''''''Notes_SubTranx
                                strSQL = "SELECT * FROM M_Notes_SubTranx WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                         " AND ISNUMERIC(Code) <> 1 ORDER BY Code"

                                dtsTemp.Dispose()
                                dtsTemp = clsConnection.gf_ExecuteDataset(strSQL)
                                If dtsTemp.Tables.Count > 0 Then
                                    If dtsTemp.Tables(0).Rows.Count > 0 Then
                                        gclsError.gf_ErrorHandler("NTFSCodeNumeric", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        bFlag = False
                                        GoTo FINISH_VALIDATE

                                    End If
                                End If
                            End If

                            If dtbTemp.Rows(iRow)(0) = "600" Then
                                ' Data source 600 checks the entity reference codes, with its own
                                ' message key.
                                strSQL = "SELECT * FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                                         " AND ISNUMERIC(Code) <> 1 ORDER BY Code"

                                dtsTemp.Dispose()
                                dtsTemp = clsConnection.gf_ExecuteDataset(strSQL)
                                If dtsTemp.Tables.Count > 0 Then
                                    If dtsTemp.Tables(0).Rows.Count > 0 Then
                                        gclsError.gf_ErrorHandler("RefEntityCodeNumeric", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        bFlag = False
                                        GoTo FINISH_VALIDATE

                                    End If
                                End If
                            End If
                        Next iRow
                    End If
                End If
            End With

' Every early exit lands here with bFlag already False; reaching this label by falling through the
' checks leaves it True.
FINISH_VALIDATE:
            Return bFlag

        Catch ex As Exception
            ' Any exception from the queries or from reading the controls is reported here, and
            ' the method returns False instead of rethrowing, so callers treat it as a failed
            ' validation.
            gclsError.gf_ErrorHandler(ex, False)

            Return False
        End Try

    End Function

End Class
