' Holds the retrieval and permission helpers for batch NTFS transaction processing. They choose
' the exchange rate for an imported value and sum earlier import values into a year-to-date
' figure. They write an error-log sheet into an Excel workbook, load fin note setup for a template
' plan, check whether a batch name is taken, and check the user group's save, delete and process
' rights on the "NTFSTrans" form. The methods do not call each other and need no call order; they
' share only GroupId and UserGroupId from clsData. Each one catches its own exceptions and returns
' a fallback value instead of throwing.
Imports FMergeBusiness
Imports DrateTix
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Interop.Excel
Imports FmergeReport.RptFmerge_Report
Imports FMergeControl.FMerge_Form
Partial Public Class clsW_BatchNTFS_Tranx : Inherits clsData

    ''' <summary>
    ''' Picks the rate for one sub-transaction and sub-category. It returns 1 when the entity's "BS"
    ''' currency value for the period is 1. Otherwise it uses the number in the rate worksheet cell
    ''' found through the two lookup tables, and falls back to the rate chosen by sRateOption. Any
    ''' exception gives 0.
    ''' </summary>
    Private Function gf_RetrieveImportRate(ByRef sEntity As String, ByRef sFinNote As String, ByRef cboPeriod As FMerge_LookUp, ByRef dsRateWorksheet As DataSet, ByRef dClosingRate As Decimal, ByRef dAverageRate As Decimal, ByRef dPreviousClosingRate As Decimal, ByRef sRateOption As String, ByRef dtblNTFSRateSubCat As DataTable, ByRef dtblNTFSRateSubTranx As DataTable, ByRef sFin_Notes_SubTranx_Code As String, ByRef sFin_Notes_SubCategory_Code As String) As Decimal

        Try
            gf_RetrieveImportRate = 0

            Dim txtCurrency As New FMerge_NumberBox
            ' gf_RetrieveCurrency fills the number box. If its text is not numeric, the CDec below
            ' throws and the catch returns 0.
            clsExtended.gf_RetrieveCurrency(sEntity, txtCurrency, cboPeriod, "BS")

            Dim dCurrency As Decimal = CDec(txtCurrency.Text)

            If dCurrency <> 1 Then
                Dim sSubCategory As String = ""
                Dim sSubTranx As String = ""
                Dim sColumnName As String = ""
                Dim sRowIndex As String = ""

                ' Only the first matching row is used. Its ColumnName gives the worksheet column
                ' that holds rates for this sub-category.
                Dim drSubCategory() As DataRow = dtblNTFSRateSubCat.Select("Fin_Notes_SubCategory_Code = '" & sFin_Notes_SubCategory_Code & "'")
                If drSubCategory.Length > 0 Then
                    sSubCategory = CStr(drSubCategory(0)("Fin_Notes_SubCategory_Code"))
                    sColumnName = CStr(drSubCategory(0)("ColumnName"))
                End If

                ' RowIndex from the first matching row is the zero-based row in the first table of
                ' dsRateWorksheet.
                Dim drSubTranx() As DataRow = dtblNTFSRateSubTranx.Select("Fin_Notes_SubTranx_Code = '" & sFin_Notes_SubTranx_Code & "'")
                If drSubTranx.Length > 0 Then
                    sSubTranx = CStr(drSubTranx(0)("Fin_Notes_SubTranx_Code"))
                    sRowIndex = CStr(drSubTranx(0)("RowIndex"))
                End If

                ' The worksheet cell is read only when both lookups found a row. If either one is
                ' missing, the rate option decides.
                If sSubCategory <> "" And sSubTranx <> "" Then
                    ' Example: ColumnName "C", RowIndex "5" and a cell value of 4.25 return 4.25.
                    ' When IsDBNumberNull gives 0 for the cell, the rate option decides instead. A
                    ' row index beyond the table throws and ends in the catch with 0.
                    If clsExtended.IsDBNumberNull(dsRateWorksheet.Tables(0).Rows(CInt(sRowIndex))(sColumnName)) <> 0 Then
                        ' A cell that is non-zero but not numeric leaves the result at 0 and does
                        ' not fall back to the rate option.
                        If IsNumeric(dsRateWorksheet.Tables(0).Rows(CInt(sRowIndex))(sColumnName)) Then
                            gf_RetrieveImportRate = CDec(CDbl(dsRateWorksheet.Tables(0).Rows(CInt(sRowIndex))(sColumnName)))
                        End If
                    Else
                        ' Any option other than the three named ones, including an empty string,
                        ' uses the closing rate.
                        Select Case sRateOption
                            Case "AverageRate"
                                gf_RetrieveImportRate = dAverageRate
                            Case "ClosingRate"
                                gf_RetrieveImportRate = dClosingRate
                            Case "PreviousClosingRate"
                                gf_RetrieveImportRate = dPreviousClosingRate
                            Case Else
                                gf_RetrieveImportRate = dClosingRate
                        End Select
                    End If
                Else
                    Select Case sRateOption
                        Case "AverageRate"
                            gf_RetrieveImportRate = dAverageRate
                        Case "ClosingRate"
                            gf_RetrieveImportRate = dClosingRate
                        Case "PreviousClosingRate"
                            gf_RetrieveImportRate = dPreviousClosingRate
                        Case Else
                            gf_RetrieveImportRate = dClosingRate
                    End Select
                End If
            Else
                gf_RetrieveImportRate = 1
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_RetrieveImportRate = 0
        End Try

    End Function

    ''' <summary>
    ''' Sums ImportValue for one group, entity, fin note, sub-transaction, sub-category and value
    ''' type. It covers periods up to and including the period before the selected one, limited to
    ''' the selected period's financial year. It returns 0 when nothing matches or on error.
    ''' </summary>
    Public Function gf_RetrievePreviousYTD(ByRef sEntity As String, ByRef sFinNote As String, ByRef sValuesType As String, ByRef sFin_Notes_SubTranx_Code As String, ByRef sFin_Notes_SubCategory_Code As String, ByRef cboPeriod As FMerge_LookUp) As Decimal

        Try
            Dim dsList As DataSet
            Dim sSQL As String
            Dim sPrevPeriod As String

            gf_RetrievePreviousYTD = 0
            sSQL = ""
            sPrevPeriod = "0"
            dsList = New DataSet

            ' The previous period comes from gf_RetrievePrevPeriod on the same period lookup and
            ' is passed on as text.
            sPrevPeriod = CStr(pclsW_BatchNotesToAccount.gf_RetrievePrevPeriod(cboPeriod))

            Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.VarChar)
            Dim paramEntity As New SqlParameter("@EntityCode", SqlDbType.VarChar)
            Dim paramFinNote As New SqlParameter("@Fin_Notes_Code", SqlDbType.VarChar)
            Dim paramSubTranx As New SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.VarChar)
            Dim paramSubCategory As New SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.VarChar)
            Dim paramPrevPeriod As New SqlParameter("@PrevPeriod", SqlDbType.VarChar)
            Dim paramPeriod As New SqlParameter("@Period", SqlDbType.VarChar)
            Dim paramValuesType As New SqlParameter("@ValuesType", SqlDbType.VarChar)

            paramGroupCode.Value = CStr(GroupId)
            ' Appending "" turns a Nothing argument into an empty string, so each parameter gets a
            ' value rather than being left unset.
            paramEntity.Value = sEntity & ""
            paramFinNote.Value = sFinNote & ""
            paramSubTranx.Value = sFin_Notes_SubTranx_Code & ""
            paramSubCategory.Value = sFin_Notes_SubCategory_Code & ""
            paramPrevPeriod.Value = sPrevPeriod & ""
            paramPeriod.Value = cboPeriod.Text("Fin_Period_Code") & ""
            paramValuesType.Value = sValuesType & ""

            ' If @Period is not found in M_Period, the year subquery gives 0, which filters by
            ' financial year 0. SUM wrapped in ISNULL always returns one row, with 0 when no rows
            ' qualify.
            sSQL = "SELECT ISNULL(SUM(ImportValue),0) FROM Trx_NotesV2_Import A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Period_Code = B.Fin_Period_Code WHERE A.GroupCode = @GroupCode AND EntityCode = @EntityCode AND " &
                   "      Fin_Notes_Code = @Fin_Notes_Code AND Fin_Notes_SubTranx_Code = @Fin_Notes_SubTranx_Code AND " &
                   "      Fin_Notes_SubCategory_Code = @Fin_Notes_SubCategory_Code AND " &
                   "      B.Fin_Period_Code <= @PrevPeriod AND " &
                   "      Fin_Year_Code = ISNULL((SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " &
                   "                              WHERE Fin_Period_Code = @Period),0) AND " &
                   "      Type = @ValuesType"

            dsList = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, paramGroupCode, paramEntity, paramFinNote, paramSubTranx, paramSubCategory, paramPrevPeriod, paramPeriod, paramValuesType)

            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Reads that single scalar. The empty-table checks only guard against
                            ' the data layer returning no table or no row.
                            gf_RetrievePreviousYTD = CDec(.Rows(0)(0))
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_RetrievePreviousYTD = 0
        End Try

    End Function

    ''' <summary>
    ''' Opens the workbook at strLocation in a new Excel instance and appends a sheet named
    ''' sErrorWsName. The sheet gets a bold header, then one row per error with an index, a jump
    ''' link and the message. The sheet is moved before "Current" and the workbook is saved. It
    ''' returns True on success; on failure it closes Excel and returns False.
    ''' </summary>
    Private Function gf_ExportErrorWorkSheet(ByRef strLocation As String, ByRef bWorkBookLock As Boolean, ByRef sPassword As String, ByRef tblErrorLog As DataTable, ByRef sErrorWsName As String) As Boolean

        Dim xlApp As Excel.Application = Nothing
        Dim xlWorkBook As Excel.Workbook = Nothing
        Try
            Dim nCol As Integer
            Dim iColumnWidth As Integer
            Dim xlWorkSheet As Excel.Worksheet  'add new worksheet name
            xlApp = New Excel.Application
            ' Stops other applications' DDE requests from being routed into this Excel instance
            ' while it is being driven here.
            xlApp.IgnoreRemoteRequests = True

            xlWorkBook = xlApp.Workbooks.Open(strLocation)
            If bWorkBookLock = True Then
                xlWorkBook.Unprotect(sPassword)
            End If

            ' The sheet is added after the last worksheet, so the worksheet with index Count is
            ' the new one.
            xlWorkBook.Sheets.Add(After:=xlWorkBook.Worksheets(xlWorkBook.Worksheets.Count))

            xlWorkSheet = xlWorkBook.Worksheets(xlWorkBook.Worksheets.Count)
            xlWorkSheet.Name = sErrorWsName

            'worksheet columns header
            With xlWorkSheet

                .Cells(1, 1) = "Index"
                .Cells(1, 2) = "Error Link"
                .Cells(1, 3) = "Error Message"

                .Rows(1).Font.Bold = True

            End With

            Dim nCount As Integer = 1
            Dim nRow As Integer
            With tblErrorLog
                If .Rows.Count > 0 Then

                    For nRow = 0 To .Rows.Count - 1

                        ' The index is 1-based and the data starts on sheet row 2 under the
                        ' header. For example, log row 0 goes to row 2 with index 1.
                        xlWorkSheet.Cells(nRow + 2, 1) = nCount + nRow
                        Dim strHyperLink As String = ""

                        ' A link is written only when both ColumnIndex and RowCode are non-empty;
                        ' otherwise the link cell is left blank.
                        If clsExtended.IsDBStrNull(.Rows(nRow).Item("ColumnIndex")) <> "" And clsExtended.IsDBStrNull(.Rows(nRow).Item("RowCode")) <> "" Then
                            ' Builds a HYPERLINK formula that jumps inside the workbook and shows
                            ' "Sheet!Cell" as its text. RowCode is offset by one. For example,
                            ' OriWorksheet "Current", ColumnIndex "C" and RowCode 5 target
                            ' 'Current'!C6 and display Current!C6.
                            strHyperLink = "=HYPERLINK(" & Chr(34) & "#" & "" & Chr(34) & "&CELL(""address""," & "" & Chr(39) & .Rows(nRow).Item("OriWorksheet") & Chr(39) & "!" & .Rows(nRow).Item("ColumnIndex") & clsExtended.IsDBNumberNull(.Rows(nRow).Item("RowCode")) + 1 & ")," & Chr(34) & .Rows(nRow).Item("OriWorksheet") & "!" & .Rows(nRow).Item("ColumnIndex") & clsExtended.IsDBNumberNull(.Rows(nRow).Item("RowCode")) + 1 & Chr(34) & ")"
                        End If

                        xlWorkSheet.Cells(nRow + 2, 2) = strHyperLink
                        xlWorkSheet.Cells(nRow + 2, 3) = .Rows(nRow).Item("ErrorMsg")

                    Next

                End If
            End With

            'freeze panes
            clsExtended.gf_FreezePanel("A2", xlWorkSheet, xlApp, xlWorkBook)

            'columns wrap text
            With xlWorkSheet
                ' Sets column widths of 20, 40 and 150 for index, link and message. Each column
                ' then gets wrap text and autofit, in that order.
                For nCol = 0 To 2
                    Select Case nCol
                        Case 0
                            iColumnWidth = 20
                        Case 1
                            iColumnWidth = 40
                        Case Else
                            iColumnWidth = 150
                    End Select

                    .Columns(nCol + 1).ColumnWidth = iColumnWidth
                    .Columns(nCol + 1).WrapText = True
                    .Columns(nCol + 1).autofit()

                Next


            End With

            ' The workbook must contain a sheet named "Current". If it does not, this throws and
            ' nothing is saved.
            xlWorkSheet.Move(Before:=xlWorkBook.Sheets("Current"))
            xlWorkSheet.Select()

            'save file
            If bWorkBookLock = True Then
                ' Protection is restored before saving, so the saved file stays locked whenever it
                ' was unlocked above.
                xlWorkBook.Protect(sPassword)
            End If

            ' Alerts are turned off so that SaveAs over the existing file does not raise a prompt.
            xlApp.DisplayAlerts = False
            Dim strExt As String = xlWorkBook.Path
            ' A workbook path containing "http" is saved in place with Save; a local path uses
            ' SaveAs to the original location.
            If strExt.Contains("http") = False Then
                xlWorkBook.SaveAs(strLocation)
            Else
                xlWorkBook.Save()
            End If

            xlApp.DisplayAlerts = True

            ' Closes the workbook and the Excel instance so that no Excel process is left running.
            clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
            gf_ExportErrorWorkSheet = True

        Catch ex As Exception
            ' Excel is closed only if it was started; xlWorkBook may still be Nothing at this
            ' point.
            If xlApp IsNot Nothing Then clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ExportErrorWorkSheet = False
        End Try

    End Function

    ''' <summary>
    ''' Fills lFinNoteDataSet by reference. With "all templates" checked it runs the setup select
    ''' and returns True. With only the template plan checked it runs the template plan select for
    ''' the chosen plan, with ShowAll off and bTransaction on, and returns True. Otherwise it runs
    ''' the setup select and returns False. An exception returns the default False.
    ''' </summary>
    Private Function gf_RetrieveTemplatePlanFinNote(ByRef lFinNoteDataSet As DataSet, ByRef chkTemplatePlan As CheckBox, ByRef chkAllTemplate As CheckBox, ByRef cboTemplate As FMerge_LookUp) As Boolean

        Try

            Dim paramGroupId As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim paramFin_Notes_TemplatePlan_Code As New SqlParameter("@Fin_Notes_TemplatePlan_Code", SqlDbType.Int)
            Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit)
            Dim paramTransaction As New SqlParameter("@bTransaction", SqlDbType.Bit)

            paramGroupId.Value = GroupId
            paramShowAll.Value = False
            paramTransaction.Value = True

            If chkAllTemplate.Checked = True Then
                gf_RetrieveTemplatePlanFinNote = True
                ' The all-template case passes only the group, so the plan code, ShowAll and
                ' bTransaction parameters are ignored.
                lFinNoteDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_M_NotesV2_Setup_MainSelect", paramGroupId)
            Else
                If chkTemplatePlan.Checked = True Then
                    gf_RetrieveTemplatePlanFinNote = True
                    ' The plan code is set only in this branch; it comes from the
                    ' Fin_Notes_TemplatePlan_Code column of the template lookup.
                    paramFin_Notes_TemplatePlan_Code.Value = cboTemplate.Text("Fin_Notes_TemplatePlan_Code")
                Else
                    gf_RetrieveTemplatePlanFinNote = False
                End If

                If gf_RetrieveTemplatePlanFinNote = True Then
                    lFinNoteDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_M_NotesV2_TemplatePlan_MainSelect", paramGroupId, paramFin_Notes_TemplatePlan_Code, paramShowAll, paramTransaction)

                Else
                    lFinNoteDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_M_NotesV2_Setup_MainSelect", paramGroupId)

                End If
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Returns 1 when a batch with this name already exists for the current group and 0 otherwise.
    ''' Errors also give 0, with no call to the error handler.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try

            Dim dsList As New DataSet
            Dim sSQL As String
            Dim nCount As Integer
            Dim sBatch As String

            gf_RetrieveDeleteRecord = 0

            ' Doubling each single quote lets the batch name sit inside the quoted SQL literal
            ' below. For example, O'Neil becomes O''Neil.
            sBatch = sBatchName.Replace("'", "''")

            sSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_NotesV2_Tranx_Batch_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND BatchName = '" & sBatch & "' "
            dsList = clsConnection.gf_ExecuteDataset(sSQL)

            If dsList.Tables.Count > 0 Then
                With dsList.Tables(0)

                    If .Rows.Count > 0 Then
                        ' COUNT(*) always yields one row, so nCount is 0 when no batch matches.
                        nCount = .Rows(0)("NoOfBatch")

                        If nCount > 0 Then
                            gf_RetrieveDeleteRecord = 1
                        Else
                            gf_RetrieveDeleteRecord = 0
                        End If

                    End If

                End With
            End If

        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0
        End Try
    End Function


    ''' <summary>
    ''' Checks the current user group's rights on the "NTFSTrans" form. blnIsSave True checks the
    ''' right to save, False the right to delete. Any exception gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Dim sFormID As String
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                'Save
                sFormID = "NTFSTrans"
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm(sFormID, clsData.UserGroupId)
            Else
                'Delete
                sFormID = "NTFSTrans"
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm(sFormID, clsData.UserGroupId)
            End If
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether the current user group may run the process action on the "NTFSTrans" form. An
    ''' exception gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Dim sFormID As String
        Try
            gf_ValidateBatchProcessUserSecurities = True
            sFormID = "NTFSTrans"

            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm(sFormID, clsData.UserGroupId)

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

End Class
