' Loads the "TB$" sheet of a trial-balance workbook, totals each account source's amounts per
' period, and inserts them as discontinued-segment records through a stored procedure. The Excel
' file is loaded and validated first. Then the periods are taken either from every grid row with a
' nonzero period code or from the single period lookup. Each account source is inserted only when
' gf_ImportDiscontinueSegmentCheck finds no matching record, with a rate from gf_DiffRate.
' gf_TBValidation, with gf_TBValidationSec, separately lists account sources that have no
' Trx_COAMap row for the current group and entity.
Imports System.Data.SqlClient
Imports DrateTix

Partial Public Class clsWSegmentDiscontinue
    Inherits clsWProcessTB

    ''' <summary>
    ''' Returns True when the file loads and the loop finishes without an exception. lExcelDataset
    ''' is replaced with a new DataSet and holds the loaded sheet afterwards, with blank amount
    ''' cells in the processed columns overwritten by numbers.
    ''' </summary>
    Public Function gf_ImportDiscontinueSegment(ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef chkMultiple As CheckBox, _
                                ByRef txtLocation As FMerge_TextBox, ByRef txtCurRate As FMerge_NumberBox, ByRef txtPLCurRate As FMerge_NumberBox, ByRef dgvForex As FMerge_DataGridViewEntry, _
                                ByRef lExcelDataset As DataSet, ByRef rbtnBusiness As RadioButton, ByRef rbtnCustomer As RadioButton, ByRef rbtnAssets As RadioButton, _
                                ByRef ProgressBar As ProgressBar, ByRef dtblSegment As DataTable, _
                                ByRef sDescription As String, ByRef sImportMethod As String, ByRef sImportPeriodCode As String) As Boolean
        Dim bFlag As Boolean
        Dim dblDebit, dblCredit As Double
        Dim drSelected() As DataRow

        Dim iNoOfColumn As Integer
        Dim j, i As Integer
        Dim k As Integer
        Dim m As Integer

        Dim objParam10, objParam11, objParam12, objParam13, objParam14, objParam15, objParam16, objParam17, objParam18, objParam19, objParam20, objParam21, objParam22, objParam23, objParam24, objParam25, objParam26, objParam27, objParam28 As SqlParameter
        Dim sSQLCmd As String
        Dim sSQL As String
        Dim iRow As Integer
        Dim iRowIndex As Integer, iCol As Integer
        Try
            bFlag = True
            ' One set of SqlParameter objects is built once and reused for every insert. Only the
            ' values change between calls.
            sSQLCmd = "Finproc_Trx_COA_SegmentDiscontinue_Main_Insert"
            lExcelDataset = New DataSet

            objParam10 = New SqlParameter("@Fin_SegmentCode", SqlDbType.Int)
            objParam11 = New SqlParameter("@GroupCode", SqlDbType.Int)
            objParam12 = New SqlParameter("@EntityCode", SqlDbType.Int)
            objParam13 = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            objParam14 = New SqlParameter("@SegmentType", SqlDbType.NVarChar, 20)
            objParam15 = New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            objParam16 = New SqlParameter("@ImportDebit", SqlDbType.Float)
            objParam17 = New SqlParameter("@ImportCredit", SqlDbType.Float)
            objParam18 = New SqlParameter("@Forex_ImportRate", SqlDbType.Float)
            objParam19 = New SqlParameter("@Forex_ImportDebit", SqlDbType.Float)
            objParam20 = New SqlParameter("@Forex_ImportCredit", SqlDbType.Float)
            objParam21 = New SqlParameter("@Fin_JournalDiscontinueCode", SqlDbType.Int)
            objParam22 = New SqlParameter("@Fin_JournalInterCode", SqlDbType.Int)
            objParam23 = New SqlParameter("@Fin_JournalIntraCode", SqlDbType.Int)
            objParam24 = New SqlParameter("@Fin_SegmentCodeReturn", SqlDbType.Int)
            objParam25 = New SqlParameter("@Fin_SegmentationCode", SqlDbType.NVarChar, 100)

            objParam26 = New SqlParameter("@sDescription", SqlDbType.NVarChar, 255)
            objParam27 = New SqlParameter("@sImportMethod", SqlDbType.NVarChar, 20)
            objParam28 = New SqlParameter("@ImportPeriodCode", SqlDbType.Int)

            ' Lets the form process pending messages before the workbook is opened.
            Application.DoEvents()
            ' If the sheet cannot be loaded or fails validation, Exit Function returns the
            ' function's own default value, False. The function name was never assigned, so this
            ' path does not go through Return bFlag.
            If ExcelConnectionMP(txtLocation.Text, lExcelDataset, "TB$") = True Then
                If pf_ImportExcelFileValidation(lExcelDataset) = False Then bFlag = False : Exit Function
            Else
                bFlag = False : Exit Function
            End If

            bFlag = True

            objParam24.Direction = ParameterDirection.Output
            objParam24.Value = ""

            objParam10.Value = 0
            objParam11.Value = gCompanyCode
            ' Group, entity, segment type, journal codes and the description/method/period filters
            ' stay the same for every row and period of this import. Only the period, account
            ' source and amounts are reset inside the loops.
            objParam12.Value = cboEntity.Text("Fin_Entity_Main_Code")

            ' The last checked radio button wins. If none is checked, @SegmentType keeps no value.
            If rbtnBusiness.Checked = True Then objParam14.Value = "BizSeg"
            If rbtnCustomer.Checked = True Then objParam14.Value = "CustLoc"
            If rbtnAssets.Checked = True Then objParam14.Value = "AssetsLoc"

            objParam21.Value = 0
            objParam22.Value = 0
            objParam23.Value = 0

            ' The same segmentation string is recomputed by gf_ImportDiscontinueSegmentCheck for
            ' each row.
            objParam25.Value = gf_pivotSegmentCode(dtblSegment)
            objParam26.Value = sDescription
            objParam27.Value = sImportMethod
            objParam28.Value = sImportPeriodCode

            dblCredit = 0 : dblDebit = 0
            ' Column 0 holds the account source, and each period reads a pair of amount columns.
            ' Single-period imports use columns 3 and 4.
            iNoOfColumn = 3 : m = 4

            ' In multiple mode, grid row r reads columns 3+2r and 4+2r. For example, row 0 uses
            ' 3/4, row 1 uses 5/6 and row 2 uses 7/8.
            If chkMultiple.Checked = True Then
                If dgvForex.Rows.Count > 0 Then
                    For iRowIndex = 0 To dgvForex.Rows.Count - 1
                        ' A grid row with a zero or empty period code imports nothing. Its column
                        ' pair is still skipped, because the increment below runs for every grid
                        ' row.
                        If clsExtended.IsDBNumberNothing(dgvForex.Rows(iRowIndex).Cells("Fin_Period_Code").Value) <> 0 Then
                            objParam13.Value = dgvForex.Rows(iRowIndex).Cells("Fin_Period_Code").Value
                            With lExcelDataset
                                If .Tables.Count > 0 Then
                                    With .Tables(0)
                                        If .Rows.Count > 0 Then
                                            ' Row 0 is never processed by these loops. Blank cells
                                            ' in the current column pair are replaced on every row
                                            ' with a non-empty account source before any totals
                                            ' are summed.
                                            For i = 1 To .Rows.Count - 1
                                                If clsExtended.IsDBStrNull(.Rows(i).Item(0).ToString) <> "" Then
                                                    .Rows(i).Item(iNoOfColumn) = clsExtended.IsDBNumberNull(.Rows(i).Item(iNoOfColumn))
                                                    .Rows(i).Item(m) = clsExtended.IsDBNumberNull(.Rows(i).Item(m))
                                                End If
                                            Next
                                            For iRow = 1 To .Rows.Count - 1
                                                If clsExtended.IsDBStrNull(.Rows(iRow).Item(0).ToString) <> "" Then
                                                    ' An account source is inserted only when no
                                                    ' existing record matches the group, entity, period,
                                                    ' segment type, source and the
                                                    ' segmentation/description/method/period filters.
                                                    If gf_ImportDiscontinueSegmentCheck(cboEntity, objParam13.Value, rbtnBusiness, rbtnCustomer, rbtnAssets, .Rows(iRow).Item(0), dtblSegment, sDescription, sImportMethod, sImportPeriodCode) = False Then
                                                        objParam15.Value = clsExtended.IsDBStrNull(.Rows(iRow).Item(0))
                                                        ' The filter uses column 0's caption, with single
                                                        ' quotes doubled, so the Select returns every sheet
                                                        ' row with the same account source. Duplicate rows
                                                        ' are added into one total. For example, rows with
                                                        ' 100 and 50 under the same source give 150.
                                                        sSQL = lExcelDataset.Tables(0).Columns(0).Caption & " = '" & Replace(objParam15.Value, "'", "''") & "'"
                                                        drSelected = lExcelDataset.Tables(0).Select(sSQL)
                                                        dblCredit = 0 : dblDebit = 0
                                                        If drSelected.Length > 0 Then
                                                            For k = 0 To drSelected.Length - 1
                                                                dblCredit += clsExtended.IsDBNumberNull(drSelected(k).Item(iNoOfColumn))
                                                                dblDebit += clsExtended.IsDBNumberNull(drSelected(k).Item(m))
                                                            Next
                                                        End If
                                                        ' The sum of the first column of the pair is sent as
                                                        ' @ImportDebit, and the sum of the second column as
                                                        ' @ImportCredit.
                                                        objParam16.Value = clsExtended.IsDBNumberNull(dblCredit)
                                                        objParam17.Value = clsExtended.IsDBNumberNull(dblDebit)
                                                        ' The rate depends on whether the account maps to a
                                                        ' BS or PL chart entry. In multiple mode, the
                                                        ' current grid row's closing or average rate is
                                                        ' used.
                                                        objParam18.Value = gf_DiffRate(objParam15.Value, cboEntity, chkMultiple, txtCurRate, txtPLCurRate, dgvForex, iRowIndex)

                                                        ' The forex amounts are rate times total. For
                                                        ' example, a rate of 1.25 and a total of 400 give
                                                        ' 500.
                                                        objParam19.Value = objParam18.Value * objParam16.Value
                                                        objParam20.Value = objParam18.Value * objParam17.Value

                                                        Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLCmd, _
                                                                                    {objParam11, objParam12, objParam13, objParam14, objParam15, objParam16, objParam17, _
                                                                                    objParam18, objParam19, objParam20, objParam21, objParam22, objParam23, objParam25, objParam26, objParam27, objParam28})
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End With
                                End If
                            End With
                        End If
                        ' Moves to the next period's column pair. Runs once per grid row, whether
                        ' or not that row was imported.
                        iNoOfColumn = iNoOfColumn + 2 : m = m + 2
                    Next
                End If
            Else
                ' In single-period mode, the period comes from the lookup, and the rates come from
                ' the two text boxes.
                objParam13.Value = cboPeriod.Text("Fin_Period_Code")
                With lExcelDataset
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                For i = 1 To .Rows.Count - 1
                                    If clsExtended.IsDBStrNull(.Rows(i).Item(0).ToString) <> "" Then
                                        .Rows(i).Item(iNoOfColumn) = clsExtended.IsDBNumberNull(.Rows(i).Item(iNoOfColumn))
                                        .Rows(i).Item(m) = clsExtended.IsDBNumberNull(.Rows(i).Item(m))
                                    End If
                                Next
                                For iRow = 1 To .Rows.Count - 1
                                    If clsExtended.IsDBStrNull(.Rows(iRow).Item(0).ToString) <> "" Then
                                        If gf_ImportDiscontinueSegmentCheck(cboEntity, objParam13.Value, rbtnBusiness, rbtnCustomer, rbtnAssets, .Rows(iRow).Item(0), dtblSegment, sDescription, sImportMethod, sImportPeriodCode) = False Then
                                            objParam15.Value = clsExtended.IsDBStrNull(.Rows(iRow).Item(0))
                                            sSQL = lExcelDataset.Tables(0).Columns(0).Caption & " = '" & Replace(objParam15.Value, "'", "''") & "'"
                                            drSelected = lExcelDataset.Tables(0).Select(sSQL)
                                            dblCredit = 0 : dblDebit = 0
                                            If drSelected.Length > 0 Then
                                                For k = 0 To drSelected.Length - 1
                                                    dblCredit += clsExtended.IsDBNumberNull(drSelected(k).Item(iNoOfColumn))
                                                    dblDebit += clsExtended.IsDBNumberNull(drSelected(k).Item(m))
                                                Next
                                            End If
                                            objParam16.Value = clsExtended.IsDBNumberNull(dblCredit)
                                            objParam17.Value = clsExtended.IsDBNumberNull(dblDebit)
                                            ' Row index 0 is passed here, but gf_DiffRate reads
                                            ' the grid only when chkMultiple is checked, so it is
                                            ' not used in this branch.
                                            objParam18.Value = gf_DiffRate(objParam15.Value, cboEntity, chkMultiple, txtCurRate, txtPLCurRate, dgvForex, 0)

                                            objParam19.Value = objParam18.Value * objParam16.Value
                                            objParam20.Value = objParam18.Value * objParam17.Value

                                            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLCmd, _
                                                                             {objParam11, objParam12, objParam13, objParam14, objParam15, objParam16, objParam17, _
                                                                             objParam18, objParam19, objParam20, objParam21, objParam22, objParam23, objParam25, objParam26, objParam27, objParam28})
                                        End If
                                    End If
                                Next
                            End If
                        End With
                    End If
                End With
            End If

        Catch ex As Exception
            ' Any exception, including one rethrown by gf_DiffRate, stops the import with an
            ' "InvalidFile" message. Rows inserted before the failure are not rolled back by this
            ' code.
            bFlag = False
            pclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
        End Try
        Return bFlag
    End Function

    ''' <summary>
    ''' Returns True when Trx_COA_SegmentDiscontinue_Main already has a matching record, which makes
    ''' the caller skip that account source. Any query failure returns False, so the row is then
    ''' inserted.
    ''' </summary>
    Private Function gf_ImportDiscontinueSegmentCheck(ByRef cboEntity As FMerge_LookUp, ByRef sFinPeriodCode As String, ByRef rbtnBusiness As RadioButton, ByRef rbtnCustomer As RadioButton, ByRef rbtnAssets As RadioButton, ByRef sAccSource As String, ByRef dtblSegment As DataTable, ByRef sDescription As String, ByRef sImportMethod As String, ByRef sImportPeriodCode As String) As Boolean
        Dim bFlag As Boolean
        Dim dsList As DataSet
        Dim sSQLCmd As String
        Dim sType As String = Nothing
        Dim sSegmentationCode As String
        Try
            ' Starts at False, so an empty result means "not yet imported".
            bFlag = False

            If rbtnBusiness.Checked = True Then sType = "BizSeg"
            If rbtnCustomer.Checked = True Then sType = "CustLoc"
            If rbtnAssets.Checked = True Then sType = "AssetsLoc"

            sSegmentationCode = gf_pivotSegmentCode(dtblSegment)

            ' Blank or zero segmentation, description, method and import period in a stored record
            ' act as wildcards that match any import. The segmentation string is placed unescaped
            ' inside IN (...), so it must already be a valid SQL value list. If no radio button is
            ' checked, sType is Nothing and is concatenated as an empty string.
            sSQLCmd = "SELECT * FROM Trx_COA_SegmentDiscontinue_Main WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                      "       ISNULL(EntityCode,0) = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                      "       Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "' AND SegmentType = '" & sType & "' AND " & _
                      "       AccSource = '" & Replace(sAccSource, "'", "''") & "' AND " & _
                      "       ((ISNULL(Fin_SegmentationCode,'') = '') OR (ISNULL(Fin_SegmentationCode,'') IN (" & sSegmentationCode & "))) AND " & _
                      "       (ISNULL(ImportDescription,'') = '' OR ISNULL(ImportDescription,'') = '" & Replace(sDescription, "'", "''") & "') AND " & _
                      "       (ISNULL(ImportMethod,'') = '' OR ISNULL(ImportMethod,'') = '" & Replace(sImportMethod, "'", "''") & "') AND " & _
                      "       (ISNULL(ImportPeriod,0) = 0 OR ISNULL(ImportPeriod,0) = '" & Replace(sImportPeriodCode, "'", "''") & "')"

            dsList = clsConnection.gf_ExecuteDataset(sSQLCmd)

            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any returned row counts as a match; the row contents are not examined.
                        If .Rows.Count > 0 Then
                            bFlag = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            bFlag = False
        End Try
        Return bFlag
    End Function

    ''' <summary>
    ''' Returns the rate for an account source, based on the Type of the first chart entry it maps
    ''' to for this group and entity. "BS" uses the closing rate, and "PL" uses the average rate.
    ''' With no mapping or any other type, the function returns its default of 0, which makes both
    ''' forex amounts 0.
    ''' </summary>
    Private Function gf_DiffRate(ByRef sAccSource As String, ByRef cboEntity As FMerge_LookUp, ByRef chkMultiple As CheckBox, ByRef txtCurRate As FMerge_NumberBox, ByRef txtPLCurRate As FMerge_NumberBox, ByRef dgvForex As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer) As Decimal
        Dim dsList As DataSet
        Dim sSQLCmd As String

        Try
            ' Only the first row of the join is used when a source maps to several chart entries.
            sSQLCmd = "SELECT ListCOA.Type FROM Trx_COAMap WITH (NOLOCK) INNER JOIN ListCOA WITH (NOLOCK) ON " & _
                      "     Trx_COAMap.Fin_COA_Code = ListCOA.Fin_COA_Code " & _
                      "WHERE Trx_COAMap.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Trx_COAMap.Accsource = '" & Replace(sAccSource, "'", "''") & "' AND " & _
                      "       Trx_COAMap.EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "'"

            dsList = clsConnection.gf_ExecuteDataset(sSQLCmd)

            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If .Rows(0)("Type") = "BS" Then
                                ' In multiple mode, the rate comes from the given grid row.
                                ' Otherwise the rate is the text-box value converted to Decimal,
                                ' and non-numeric text throws.
                                If chkMultiple.Checked = True Then
                                    gf_DiffRate = dgvForex.Rows(iRowIndex).Cells("Closing_Rate").Value
                                Else
                                    gf_DiffRate = txtCurRate.Text
                                End If
                            ElseIf .Rows(0)("Type") = "PL" Then
                                If chkMultiple.Checked = True Then
                                    gf_DiffRate = dgvForex.Rows(iRowIndex).Cells("Average_Rate").Value
                                Else
                                    gf_DiffRate = txtPLCurRate.Text
                                End If
                            End If
                        End If
                    End With
                End If
            End With
            gf_DiffRate = gf_DiffRate
        Catch ex As Exception
            ' Logs the error and rethrows it, so the import's own handler reports the file as
            ' invalid.
            gclsError.gf_ErrorHandler(ex, False)
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Lists every distinct non-blank account source from row 1 onward that has no Trx_COAMap row
    ''' for the group and entity. Each one is listed with its column-1 description. The list is
    ''' bound to dgvErrorlist, and the function returns False if anything was listed or an exception
    ''' occurred.
    ''' </summary>
    Public Function gf_TBValidation(ByRef lExcelDataset As DataSet, ByRef dgvErrorlist As FMerge_DataGridView, ByVal cboEntity As FMerge_LookUp) As Boolean
        Dim bflag As Boolean
        Dim colCode As DataColumn, colDesc As DataColumn
        Dim dtblErrorList As DataTable
        Dim lNoOfError As Integer
        Dim iRowIndex As Integer
        Dim drSelected() As DataRow
        Dim dtrow2 As DataRow
        Try
            bflag = True
            dtblErrorList = New DataTable("ErrorList")
            dtblErrorList.Rows.Clear()
            dtblErrorList.Columns.Clear()

            colCode = New DataColumn("Code", GetType(System.String))
            dtblErrorList.Columns.Add(colCode)

            colDesc = New DataColumn("Description", GetType(System.String))
            dtblErrorList.Columns.Add(colDesc)

            lNoOfError = 0

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Starts at index 1, like the import loops, so row 0 is never checked.
                            For iRowIndex = 1 To .Rows.Count - 1
                                With .Rows(iRowIndex)
                                    If clsExtended.IsDBStrNull(.Item(0)) <> "" Then
                                        If gf_TBValidationSec(.Item(0), cboEntity) = False Then
                                            ' Deduplicates by code, so a source repeated in the
                                            ' sheet is listed and counted once. The description
                                            ' shown comes from its first failing row.
                                            drSelected = dtblErrorList.Select("Code = '" & Replace(.Item(0), "'", "''") & "'")
                                            If drSelected.Length = 0 Then
                                                lNoOfError = lNoOfError + 1
                                                dtrow2 = dtblErrorList.NewRow()
                                                dtrow2("Code") = .Item(0)
                                                dtrow2("Description") = .Item(1)
                                                dtblErrorList.Rows.Add(dtrow2)
                                            End If
                                        End If
                                    End If
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            ' The grid is bound even when the list is empty, which clears errors from an earlier
            ' run.
            dgvErrorlist.DataSource = dtblErrorList
            dgvErrorlist.Refresh()

            '' Returning Boolean 
            If lNoOfError > 0 Then bflag = False

            gf_TBValidation = bflag

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_TBValidation = False
        Finally
        End Try
    End Function


    ''' <summary>
    ''' True only when Trx_COAMap has at least one row for this group, entity and account source. A
    ''' query failure also returns False, so a database error shows up as an unmapped account.
    ''' </summary>
    Private Function gf_TBValidationSec(ByRef sAccSource As String, ByRef cboEntity As FMerge_LookUp) As Boolean
        Dim dsList As DataSet
        Dim sSQLCmd As String

        Try
            ' Unlike gf_DiffRate, this query does not join ListCOA. A mapping row passes here even
            ' when it has no BS or PL chart type, in which case gf_DiffRate returns 0.
            sSQLCmd = "SELECT * FROM Trx_COAMap WHERE " & _
                      "GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND AccSource = '" & Replace(sAccSource, "'", "''") & "'"
            dsList = clsConnection.gf_ExecuteDataset(sSQLCmd)

            With dsList
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_TBValidationSec = True
                        Else
                            gf_TBValidationSec = False
                        End If
                    End With
                Else
                    gf_TBValidationSec = False
                End If
            End With
        Catch ex As Exception
            gf_TBValidationSec = False
        Finally
        End Try
    End Function

End Class
