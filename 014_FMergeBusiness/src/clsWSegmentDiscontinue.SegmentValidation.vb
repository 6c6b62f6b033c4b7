' Validates and imports segment-discontinue trial balance rows that have been read from a
' spreadsheet into a DataSet, where table 0's row 0 is always skipped and the later rows hold a
' code, a description, a segment name and debit/credit amounts. gf_SegmentValidation checks each
' segment name through gf_SegmentValidationSec against the entity's master tables. It fills an
' error grid and returns False when any row fails. gf_ValidationImportTB checks that the debits
' and credits already stored for the entity, period and segment type balance.
' gf_ImportDiscontinueSegment_Industries converts each eligible row's amounts with a forex rate
' and sends one stored-procedure call per row. The three segment radio buttons choose which master
' tables or SegmentType value the validation methods use.
Imports FMergeSecurity
Imports DrateTix
Imports System.Data.SqlClient
Imports FMergeBusiness.clsExtended

Partial Public Class clsWSegmentDiscontinue
    Inherits clsWProcessTB

    'Populate Error List
    Public Function gf_SegmentValidation(ByRef lExcelDataset As DataSet, ByRef dgvErrorlist As FMerge_DataGridView, ByRef cboEntity As FMerge_LookUp, ByRef rbtnBusiness As RadioButton, ByRef rbtnCustomer As RadioButton, ByRef rbtnAssets As RadioButton) As Boolean
        Try
            Dim clocColCode As DataColumn
            Dim clocColDescription As DataColumn
            Dim clocColSegment As DataColumn
            Dim ltblGridData As DataTable
            Dim loRow As DataRow
            Dim i As Integer
            Dim intTotalErrors As Integer

            Dim larrDr() As DataRow

            ' Stays True unless at least one failing row is recorded or an exception occurs.
            gf_SegmentValidation = True

            ' The error table has three string columns matching the sheet's first three cells, and
            ' it is bound to the grid at the end.
            ltblGridData = New DataTable("ErrorList")
            ltblGridData.Rows.Clear()
            ltblGridData.Columns.Clear()

            clocColCode = New DataColumn("Code", Type.GetType("System.String"))
            ltblGridData.Columns.Add(clocColCode)

            clocColDescription = New DataColumn("Description", Type.GetType("System.String"))
            ltblGridData.Columns.Add(clocColDescription)

            clocColSegment = New DataColumn("Segment", Type.GetType("System.String"))
            ltblGridData.Columns.Add(clocColSegment)

            ' Counts only distinct error rows, so repeated failures for the same Code and Segment
            ' pair add one.
            intTotalErrors = 0
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Starts at 1, so sheet row 0 is never validated; a sheet with only
                            ' one row produces an empty error list and True.
                            For i = 1 To .Rows.Count - 1
                                With .Rows(i)
                                    ' Rows with a blank segment cell are skipped rather than
                                    ' reported.
                                    If IsDBStrNull(.Item(2)) <> "" Then
                                        If Not gf_SegmentValidationSec(IsDBStrNull(.Item(2)), cboEntity, rbtnBusiness, rbtnCustomer, rbtnAssets) Then
                                            ' Single quotes are doubled so the values fit the
                                            ' DataTable filter syntax; for example, two sheet rows
                                            ' with Code "A10" and Segment "North" give one error
                                            ' row, not two.
                                            larrDr = ltblGridData.Select("Code = '" & IsDBStrNull(.Item(0)).Replace("'", "''") & "' AND " & "Segment = '" & IsDBStrNull(.Item(2)).Replace("'", "''") & "'")
                                            If larrDr.Length = 0 Then
                                                intTotalErrors = intTotalErrors + 1
                                                loRow = ltblGridData.NewRow()
                                                ' Cells are copied as they are, so the grid shows
                                                ' the sheet's values even if they are not strings.
                                                loRow("Code") = .Item(0)
                                                loRow("Description") = .Item(1)
                                                loRow("Segment") = .Item(2)
                                                ltblGridData.Rows.Add(loRow)
                                            End If
                                        End If
                                    End If
                                End With
                            Next

                        End If
                    End With
                End If
            End With

            ' The grid is rebound even when no errors were found, which replaces any list from a
            ' previous run with an empty one.
            dgvErrorlist.DataSource = ltblGridData
            dgvErrorlist.Refresh()

            If intTotalErrors > 0 Then gf_SegmentValidation = False
        Catch ex As Exception
            ' Any exception during the loop reports through the global error handler and fails the
            ' whole validation.
            gf_SegmentValidation = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when the chosen master join finds a row for the current entity whose
    ''' Description equals the segment text exactly.
    ''' </summary>
    Private Function gf_SegmentValidationSec(ByRef sSegment As String, ByRef cboEntity As FMerge_LookUp, ByRef rbtnBusiness As RadioButton, ByRef rbtnCustomer As RadioButton, ByRef rbtnAssets As RadioButton) As Boolean
        Try
            gf_SegmentValidationSec = False
            Dim strSQL As String
            Dim dsPeriodCode As DataSet
            Dim dtPeriodCode As DataTable
            ' Business uses the industries tables, Customer uses country location and Assets uses
            ' country assets; if several were checked, the later assignment would win.
            If rbtnBusiness.Checked = True Then strSQL = "SELECT * FROM M_Entity_Details_Industries WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                                                         "     M_Entity_Details_Industries.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode "
            If rbtnCustomer.Checked = True Then strSQL = "SELECT * FROM M_Entity_Details_Country_Location WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                                         "     M_Entity_Details_Country_Location.Fin_CountryCode = M_Country.Fin_CountryCode "
            If rbtnAssets.Checked = True Then strSQL = "SELECT * FROM M_Entity_Details_Country_Assets WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                                       "     M_Entity_Details_Country_Assets.Fin_CountryCode = M_Country.Fin_CountryCode "
            ' The entity code comes from the lookup's Fin_Entity_Main_Code column, and both values
            ' are quote-escaped before concatenation.
            strSQL = strSQL & "WHERE Fin_Entity_Main_Code = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                      "      Description = '" & sSegment.Replace("'", "''") & "'"
            ' Any returned row counts as a match; its contents are not read.
            dsPeriodCode = gf_ExecuteDataset(strSQL)
            With dsPeriodCode
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_SegmentValidationSec = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Exceptions are swallowed, so a query failure shows up in the caller as an invalid
            ' segment rather than an error message.
            gf_SegmentValidationSec = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the stored import debits equal the stored import credits for the given
    ''' entity, period, segment type and import attributes, and also when no result table or row
    ''' comes back.
    ''' </summary>
    Public Function gf_ValidationImportTB(ByRef cboEntity As FMerge_LookUp, ByRef sFinPeriodCode As String, ByRef rbtnBusiness As RadioButton, ByRef rbtnCustomer As RadioButton, ByRef rbtnAssets As RadioButton, ByRef dtblSegment As DataTable, ByRef sDescription As String, ByRef sImportMethod As String, ByRef sImportPeriodCode As String) As Boolean
        Try
            gf_ValidationImportTB = True

            Dim strSQL As String
            Dim dsPeriodCode As DataSet
            Dim dtPeriodCode As DataTable
            Dim sSegmentCode As String
            Dim sSegmentType As String

            ' These codes are the SegmentType values stored in Trx_COA_SegmentDiscontinue_Main.
            If rbtnBusiness.Checked = True Then sSegmentType = "BizSeg"
            If rbtnCustomer.Checked = True Then sSegmentType = "CustLoc"
            If rbtnAssets.Checked = True Then sSegmentType = "AssetsLoc"

            ' The result is placed unquoted inside IN ( ), so it has to be a list SQL accepts.
            sSegmentCode = gf_pivotSegmentCode(dtblSegment)

            ' Each optional filter also accepts rows where that column is empty, NULL or zero, so
            ' rows saved without a segmentation code, description, method or period are included
            ' in every total; the outer ISNULL turns an empty match into 0.
            strSQL = "SELECT ISNULL(SUM(ISNULL(ImportDebit,0)),0), ISNULL(SUM(ISNULL(ImportCredit,0)),0) FROM Trx_COA_SegmentDiscontinue_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                    "      EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                    "      Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "' AND " & _
                    "SegmentType = '" & sSegmentType & "' AND " & _
                    "      ((ISNULL(Fin_SegmentationCode,'') = '') OR (ISNULL(Fin_SegmentationCode,'') IN (" & sSegmentCode & "))) AND " & _
                    "      (ISNULL(ImportDescription,'') = '' OR ISNULL(ImportDescription,'') = '" & Replace(sDescription, "'", "''") & "') AND " & _
                    "      (ISNULL(ImportMethod,'') = '' OR ISNULL(ImportMethod,'') = '" & Replace(sImportMethod, "'", "''") & "') AND " & _
                    "      (ISNULL(ImportPeriod,0) = 0 OR ISNULL(ImportPeriod,0) = '" & Replace(sImportPeriodCode, "'", "''") & "')"

            dsPeriodCode = gf_ExecuteDataset(strSQL)
            With dsPeriodCode
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The two sums are compared as returned; for example, debit 1500 and
                            ' credit 1500 give True, while 1500 and 1499.5 give False.
                            If .Rows(0).Item(0) = .Rows(0).Item(1) Then
                                gf_ValidationImportTB = True
                            Else
                                gf_ValidationImportTB = False
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' A failed query or comparison is reported and treated as unbalanced.
            gf_ValidationImportTB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Sends each eligible sheet row to the industries insert procedure, either once per forex grid
    ''' period (multiple mode) or once for the selected period.
    ''' </summary>
    Public Function gf_ImportDiscontinueSegment_Industries(ByRef chkMultiple As CheckBox, ByRef lExcelDataset As DataSet, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef txtCurRate As FMerge_NumberBox, ByRef txtPLCurRate As FMerge_NumberBox, ByRef dgvForex As FMerge_DataGridViewEntry, ByRef dtblSegment As DataTable, ByRef sDescription As String, ByRef sImportMethod As String, ByRef sImportPeriodCode As String) As Boolean
        Try
            gf_ImportDiscontinueSegment_Industries = True
            'Trx_COA_SegmentDiscontinue_Industries
            Dim strSPName As String = "Finproc_Trx_COA_SegmentDiscontinue_IndustriesInsert"
            ' The parameter objects are created once and reused, with their values overwritten
            ' before each procedure call.
            Dim sqlParameterSegmentCode As New SqlParameter("@Fin_SegmentCode", SqlDbType.Int)
            Dim sqlParameterIndustriesCode As New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            Dim sqlParameterExcelDebit As New SqlParameter("@ImportDebit", SqlDbType.Float)
            Dim sqlParameterExcelCredit As New SqlParameter("@ImportCredit", SqlDbType.Float)
            Dim SQLParameterForex_ImportRate As New SqlParameter("@Forex_ImportRate", SqlDbType.Float)
            Dim SQLParameterForex_ImportDebit As New SqlParameter("@Forex_ImportDebit", SqlDbType.Float)
            Dim SQLParameterForex_ImportCredit As New SqlParameter("@Forex_ImportCredit", SqlDbType.Float)

            ' Debit and credit for the first period sit in sheet columns 3 and 4; each further
            ' period uses the next pair.
            Dim intEntColDebit As Integer = 3
            Dim intEntColCredit As Integer = 4

            ' In multiple mode, forex grid row i maps to columns 3+2i and 4+2i, for example rows
            ' 0, 1 and 2 read (3,4), (5,6) and (7,8).
            If chkMultiple.Checked = True Then
                Dim i As Integer
                Dim sContent As String
                If dgvForex.Rows.Count > 0 Then
                    For i = 0 To dgvForex.Rows.Count - 1
                        ' A grid row with no period code imports nothing, but the column offsets
                        ' still advance below, so later periods keep their column pairs.
                        If IsDBNumberNothing(dgvForex.Rows(i).Cells("Fin_Period_Code").Value) <> 0 Then
                            ' This period code drives the segment code lookup for every sheet row
                            ' in this pass.
                            sContent = dgvForex.Rows(i).Cells("Fin_Period_Code").Value
                            With lExcelDataset
                                If .Tables.Count > 0 Then
                                    With .Tables(0)
                                        If .Rows.Count > 0 Then
                                            ' Sheet row 0 is skipped here as in validation.
                                            For msheetRow As Integer = 1 To .Rows.Count - 1
                                                With .Rows(msheetRow)
                                                    If IsDBStrNull(.Item(0).ToString) <> "" Then
                                                        ' A row is imported only when both the True and
                                                        ' False checks of
                                                        ' gf_CheckImportUnClassifiedUnallocated return False
                                                        ' for its code.
                                                        If gf_CheckImportUnClassifiedUnallocated(True, .Item(0), cboEntity, 1) = False Then
                                                            If gf_CheckImportUnClassifiedUnallocated(False, .Item(0), cboEntity, 1) = False Then
                                                                ' The segment code depends on the row code, the
                                                                ' entity, this grid row's period and the import
                                                                ' attributes passed in.
                                                                sqlParameterSegmentCode.Value = gf_RetrieveFinSegmentCode(.Item(0), cboEntity, sContent, 1, dtblSegment, sDescription, sImportMethod, sImportPeriodCode)
                                                                ' Column 2, the segment name checked during
                                                                ' validation, is resolved to the industries code.
                                                                sqlParameterIndustriesCode.Value = gf_RetrieveSegmentCode(.Item(2), 1)
                                                                sqlParameterExcelDebit.Value = IsDBNumberNull(.Item(intEntColDebit))
                                                                sqlParameterExcelCredit.Value = IsDBNumberNull(.Item(intEntColCredit))
                                                                ' The grid row index i selects which period's rate
                                                                ' gf_DiffRate uses.
                                                                SQLParameterForex_ImportRate.Value = gf_DiffRate(.Item(0), cboEntity, chkMultiple, txtCurRate, txtPLCurRate, dgvForex, i)
                                                                ' Forex amounts are rate times the imported amount;
                                                                ' a rate of 0.25 and a debit of 4000 give a forex
                                                                ' debit of 1000.
                                                                SQLParameterForex_ImportDebit.Value = SQLParameterForex_ImportRate.Value * sqlParameterExcelDebit.Value
                                                                SQLParameterForex_ImportCredit.Value = SQLParameterForex_ImportRate.Value * sqlParameterExcelCredit.Value

                                                                ' One procedure call per sheet row per period, using
                                                                ' the shared parameter objects filled above.
                                                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, _
                                                                                            sqlParameterSegmentCode, sqlParameterIndustriesCode, sqlParameterExcelDebit, sqlParameterExcelCredit, _
                                                                                            SQLParameterForex_ImportRate, SQLParameterForex_ImportDebit, SQLParameterForex_ImportCredit)
                                                            End If
                                                        End If
                                                    End If
                                                End With
                                            Next
                                        End If
                                    End With
                                End If
                            End With
                        End If
                        ' Advanced for every grid row, including skipped ones, to stay aligned
                        ' with the sheet's column pairs.
                        intEntColDebit = intEntColDebit + 2
                        intEntColCredit = intEntColCredit + 2
                    Next
                End If
            Else
                ' Single-period mode reads only columns 3 and 4 and takes its period from the
                ' period lookup.
                With lExcelDataset
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                For msheetRow As Integer = 1 To .Rows.Count - 1
                                    With .Rows(msheetRow)
                                        If CStr(IsDBStrNull(.Item(0).ToString)) <> "" Then
                                            If gf_CheckImportUnClassifiedUnallocated(True, .Item(0), cboEntity, 1) = False Then
                                                If gf_CheckImportUnClassifiedUnallocated(False, .Item(0), cboEntity, 1) = False Then

                                                    sqlParameterSegmentCode.Value = gf_RetrieveFinSegmentCode(.Item(0), cboEntity, cboPeriod.Text("Fin_Period_Code"), 1, dtblSegment, sDescription, sImportMethod, sImportPeriodCode)
                                                    sqlParameterIndustriesCode.Value = gf_RetrieveSegmentCode(.Item(2), 1)
                                                    sqlParameterExcelDebit.Value = IsDBNumberNull(.Item(intEntColDebit))
                                                    sqlParameterExcelCredit.Value = IsDBNumberNull(.Item(intEntColCredit))
                                                    ' Index 0 is passed as the grid row, since no
                                                    ' per-period row applies in this mode.
                                                    SQLParameterForex_ImportRate.Value = gf_DiffRate(.Item(0), cboEntity, chkMultiple, txtCurRate, txtPLCurRate, dgvForex, 0)

                                                    SQLParameterForex_ImportDebit.Value = SQLParameterForex_ImportRate.Value * sqlParameterExcelDebit.Value
                                                    SQLParameterForex_ImportCredit.Value = SQLParameterForex_ImportRate.Value * sqlParameterExcelCredit.Value

                                                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, _
                                                                                sqlParameterSegmentCode, sqlParameterIndustriesCode, sqlParameterExcelDebit, sqlParameterExcelCredit, _
                                                                                SQLParameterForex_ImportRate, SQLParameterForex_ImportDebit, SQLParameterForex_ImportCredit)
                                                End If
                                            End If
                                        End If
                                    End With
                                Next
                            End If
                        End With
                    End If
                End With
            End If
        Catch ex As Exception
            ' Any failure is shown as the InvalidFile message and ends the import; rows already
            ' sent to the procedure before the failure are not undone here.
            pclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
            gf_ImportDiscontinueSegment_Industries = False
        End Try
    End Function

End Class
