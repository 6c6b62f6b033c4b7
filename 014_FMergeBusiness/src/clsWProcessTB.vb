' Sets up the lookup controls and the forex entry grid for trial-balance import, and loads one
' entity-period trial balance into import tables through stored procedures. gf_IntializeForm
' points the group, entity and period lookups at their queries and builds the grid's columns.
' gf_ImportTrialBalance reads account rows from one of three sources: a compressed XML package,
' the TB sheet of an Excel file, or raw TB data saved earlier. It then clears the entity-period's
' existing import rows, inserts each account row and runs a follow-up procedure. Last, it inserts
' segment and year-to-date segment rows, which the package source alone can supply through the
' class-level segment tables.
Imports System.Windows.Forms
Imports DrateTix
Imports System.Data.SqlClient
Partial Public Class clsWProcessTB

    ''' <summary>Return codes of the import-TB validation procedure, in the order gf_ValidateImportTB checks them.</summary>
    Public Enum enumErrorType
        ''' <summary>
        ''' Members after COANotFound number on from 1, so PervOpenTBNotExist is 2 and
        ''' InvalidPreviousTBorTBRawDataNotExist is 11; inserting a member in the middle shifts
        ''' every value after it.
        ''' </summary>
        COANotFound = 1
        PervOpenTBNotExist
        TBDataNotSameAsAudited
        PervAcqPeriodNotExist
        PervFiscTBNotExist
        PervTBRawDataNotExist
        InvalidAcqPeriodDetailOBTB
        InvalidAcqPeriod
        OBTBExist
        NewAcqTBExist
        InvalidPreviousTBorTBRawDataNotExist
    End Enum

    Dim dtErrorList As New DataTable("ErrorList")
    ''' <summary>
    ''' Copied from gTransactionYearType when the form is initialised and shown in the period label.
    ''' </summary>
    Public pgTransactionYearType As String
    Private pclsTrialBalance As New clsTrialBalance
    Private pclsCommon As New clsCommon
    Private pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Set to Nothing at the start of every import and filled only when a package carries a
    ''' TBSegment table; Nothing means no segment rows are inserted.
    ''' </summary>
    Dim dtTBSegment As New DataTable
    ''' <summary>
    ''' Not cleared when an import starts, so it keeps the last assigned table until a package with
    ''' a TBOCI table replaces it.
    ''' </summary>
    Public dtTBOCI As New DataTable
    ''' <summary>
    ''' Follows the same reset-then-fill rule as dtTBSegment, using the package's TBSegmentYTD
    ''' table.
    ''' </summary>
    Dim dtTBSegmentYTD As New DataTable

    ''' <summary>
    ''' To set the design of space control
    ''' </summary>
    ''' <returns>Boolean</returns>

    Public Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef dgvTBForex As FMerge_DataGridViewEntry, ByRef lblPeriod As Label) As Boolean
        ' No return value is assigned anywhere in this function, so callers receive the default
        ' False.
        pgTransactionYearType = gTransactionYearType
        ' Each control argument is optional; passing Nothing skips its setup.
        If Not cboGroup Is Nothing Then
            With cboGroup
                .ConnectionString = strConnection
                ' Lists entities flagged IsGroup for the current company, and the lookup hands
                ' back the Description column.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                            "M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With
        End If
        If Not cboEntity Is Nothing Then
            With cboEntity
                .ConnectionString = strConnection
                ' DISTINCT is needed because the join to the entity history can match several
                ' history rows per entity.
                .SetQuerry = "SELECT DISTINCT A.Fin_Entity_Main_Code, A.Description FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " _
                             & "     A.Fin_Entity_Main_Code=B.Fin_Entity_Main_Code "
                ' Only entities whose history carries entity type code 1, 2 or 5 are offered.
                .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND B.EntityTypeCode IN (1, 2, 5)"
                .OrderBy = "ORDER BY A.Description"
                .ReturnValue = "Description"
            End With
        End If
        Call gf_retrieveLookUpPeriod(cboPeriod, "")
        If Not lblPeriod Is Nothing Then
            lblPeriod.Text = pgTransactionYearType
        End If
        ' Columns are inserted by position 0 to 8, and the later width lines read earlier headers,
        ' so the insert order must be kept.
        If Not dgvTBForex Is Nothing Then
            With dgvTBForex
                .Columns.Insert(0, New FMerge_DataGridViewEntry.CalendarColumn())
                .Columns(0).HeaderText = "Date"
                ' The Tag holds the field name the column maps to; both account columns map to
                ' Fin_COA_Code.
                .Columns(0).Tag = "Trx_Date"
                .Columns(0).Visible = False
                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(1).HeaderText = "Account Code"
                .Columns(1).Tag = "Fin_COA_Code"
                ' Width comes from the previous column's header length, e.g. Len("Date")=4 gives
                ' 4*5=20, and Description gets Len("Account Code")=12, 12*45=540.
                .Columns(1).Width = Len(.Columns(0).HeaderText) * 5
                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(2).HeaderText = "Description"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Width = Len(.Columns(1).HeaderText) * 45
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(3).HeaderText = "TB Debit"
                ' Columns 3 to 7 all size from the "Description" header (11 chars): TB Debit 176,
                ' TB Credit 154, Exchange Rate 110, Debit and Credit 88 each.
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 16
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(4).HeaderText = "TB Credit"
                .Columns(4).Width = Len(.Columns(2).HeaderText) * 14
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(5).HeaderText = "Exchange Rate "
                .Columns(5).Width = Len(.Columns(2).HeaderText) * 10
                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(6).HeaderText = "Debit"
                .Columns(6).Width = Len(.Columns(2).HeaderText) * 8
                ' The converted Debit and Credit columns cannot be edited by the user.
                .Columns(6).ReadOnly = True
                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(7).HeaderText = "Credit"
                .Columns(7).Width = Len(.Columns(2).HeaderText) * 8
                .Columns(7).ReadOnly = True
                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox())
                .Columns(8).HeaderText = "ImportType"
                .Columns(8).Visible = False
            End With
        End If


    End Function


    ''' <summary>
    ''' To read data from excel file and insert into temp table
    ''' </summary>
    ''' <returns>Boolean</returns>

    Public Function gf_ImportTrialBalance(ByRef lExcelDataset As DataSet, _
                                          ByRef txtLocation As FMerge_TextBox, _
                                          ByRef sEntityCode As String, _
                                          ByRef sPeriodCode As String, _
                                          ByRef sErrorMsg As String, _
                                          ByRef blnIsBatch As Boolean, _
                                          ByRef blnFromTBRawData As Boolean) As Boolean
        ' Any exception raised after this point is reported through the error handler, and the
        ' function returns False.
        Try
            gf_ImportTrialBalance = True
            Dim sSQLstring As String = ""
            Dim sStoreProc, sExtension As String
            Dim dsTmpDataset, dsAccSourceDataset As New DataSet
            Dim pGroupCode, pEntityCode As SqlParameter
            Dim pSubGroupCode, pFin_Period_Code As SqlParameter
            Dim pAccSource As SqlParameter
            Dim pNewDebit, pNewCredit As SqlParameter
            Dim pFin_JournalCode As SqlParameter
            Dim pFin_TBImportTrxCode As SqlParameter

            Dim pSegmentType As SqlParameter
            Dim pFin_SegmentCode As SqlParameter

            'Import Direct Link to TB Adjustment Details
            pGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            pEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            pSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            pFin_Period_Code = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            pAccSource = New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            pNewDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            pNewCredit = New SqlParameter("@Credit", SqlDbType.Decimal)
            pFin_JournalCode = New SqlParameter("@Fin_JournalCode", SqlDbType.Int)

            Application.DoEvents()
            'always create a dataset at tis stage to cope with both situations
            lExcelDataset = New DataSet()
            ' Passed as the SubGroupCode to the delete, insert and follow-up procedures.
            Const clngExcelValueNotSet As Integer = 0
            ' Clearing both tables stops segment data from an earlier import being re-inserted
            ' when this source supplies none.
            dtTBSegment = Nothing
            dtTBSegmentYTD = Nothing
            If Not blnFromTBRawData Then
                ' "Fingroup.bz" is exactly 11 characters, so this tests whether the path ends with
                ' that suffix.
                sExtension = Right(txtLocation.Text, 11)
                If sExtension = "Fingroup.bz" Then
                    DecompressFile(txtLocation.Text)
                    ' Dropping the last 3 characters (".bz") gives the decompressed file's path,
                    ' e.g. "a.Fingroup.bz" becomes "a.Fingroup".
                    Dim sTxtFilePath As String = txtLocation.Text.Remove(txtLocation.Text.Length - 3)
                    Dim objReader As New System.IO.FileStream(sTxtFilePath, IO.FileMode.Open)
                    ' ReadXml loads every table in the file; the first table is later treated as
                    ' the account rows, and the named ones feed the segment tables.
                    lExcelDataset.ReadXml(objReader)
                    objReader.Close()
                    If lExcelDataset.Tables.Count > 0 Then
                        For intInd As Integer = 0 To lExcelDataset.Tables.Count - 1
                            If lExcelDataset.Tables(intInd).TableName = "TBSegment" Then
                                dtTBSegment = lExcelDataset.Tables(intInd)
                            End If

                            If lExcelDataset.Tables(intInd).TableName = "TBOCI" Then
                                dtTBOCI = lExcelDataset.Tables(intInd)
                            End If

                            If lExcelDataset.Tables(intInd).TableName = "TBSegmentYTD" Then
                                dtTBSegmentYTD = lExcelDataset.Tables(intInd)
                            End If
                        Next
                        ' The decompressed file is deleted only after its tables have been
                        ' captured.
                        IO.File.Delete(sTxtFilePath)
                    Else
                        ' An empty package returns False with no message and before anything is
                        ' deleted.
                        gf_ImportTrialBalance = False
                        Exit Function
                    End If
                Else
                    'To be checked if file is opened
                    If gf_ValidateExcelFileIsOpen(txtLocation.Text, sErrorMsg) = False Then
                        If blnIsBatch = False Then
                            gclsError.gf_ErrorHandler(sErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        End If
                        Return False
                    End If
                    ' The sheet is read and validated before any existing rows are deleted, so a
                    ' failed read leaves the stored import untouched.
                    If ExcelConnection(txtLocation.Text, lExcelDataset, "TB$", False, "") = True Then
                        If pf_ImportCOAExcelValidation(lExcelDataset) = False Then
                            gf_ImportTrialBalance = False
                            Exit Function
                        End If
                    Else
                        gf_ImportTrialBalance = False
                        Exit Function
                    End If
                End If
            Else
                ' The columns are aliased and ordered Code, Description, Debit, Credit to match
                ' the positions the insert loop reads (0, 2, 3); only ImportVersion '100' rows are
                ' taken.
                sSQLstring = "SELECT B.AccSource AS Code, B.AccSourceSaveDesc AS Description, " & _
                            "CAST(Debit AS NUMERIC(22,2)) AS Debit,        CAST(Credit AS NUMERIC(22,2)) AS Credit " & _
                            "FROM Trx_TBRawData_Import_Main A WITH (NOLOCK) INNER JOIN Trx_TBRawData_Import_TB B WITH (NOLOCK) ON " _
                            & "     A.Fin_TBRawData_Import_Code = B.Fin_TBRawData_Import_Code " & _
                            "WHERE A.GroupCode = '" & gCompanyCode & "' AND  " & _
                            "     EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND  " & _
                            "     Fin_Period_Code = '" & Replace(sPeriodCode, "'", "''") & "' AND ImportVersion = '100' " & _
                            "ORDER BY B.AccSource"
                lExcelDataset = gf_NewExecuteDataset(sSQLstring)
            End If

            gf_ImportTrialBalance = True

            'Insert
            sStoreProc = "Finproc_Trx_TBImport_Insert"
            pGroupCode.Value = gCompanyCode
            pSubGroupCode.Value = clngExcelValueNotSet
            pEntityCode.Value = sEntityCode
            pFin_Period_Code.Value = sPeriodCode
            pFin_JournalCode.Value = 0
            ' YTD segment, segment and TB rows for this group, entity and period are all removed
            ' first, so re-importing replaces the data rather than adding to it.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_TBImport_GroupSegmentYTD_Delete", New SqlParameter() {pGroupCode, pEntityCode, pFin_Period_Code})

            'Call new stored procedure to delete this module and entity trx first
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_TBImport_GroupSegment_Delete", New SqlParameter() {pGroupCode, pSubGroupCode, pEntityCode, pFin_Period_Code})
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_TBImport_Delete", New SqlParameter() {pGroupCode, pSubGroupCode, pEntityCode, pFin_Period_Code})

            ' The first table is used whatever the source: column 0 is the account, 2 the debit
            ' and 3 the credit, and column 1 is ignored.
            Dim dtCombine As DataTable = lExcelDataset.Tables(0)
            For i As Integer = 0 To dtCombine.Rows.Count - 1
                System.Windows.Forms.Application.DoEvents()
                gf_ImportTrialBalance = True
                sStoreProc = "Finproc_Trx_TBImport_Insert"
                pGroupCode.Value = gCompanyCode
                pSubGroupCode.Value = clngExcelValueNotSet
                pEntityCode.Value = sEntityCode
                pFin_Period_Code.Value = sPeriodCode
                pFin_JournalCode.Value = 0

                ' Rows with a blank first column, such as empty trailing spreadsheet rows, are
                ' skipped.
                If IsDBStrNull(lExcelDataset.Tables(0).Rows(i).Item(0).ToString) <> "" Then
                    pAccSource.Value = IsDBStrNull(dtCombine.Rows(i).Item(0))
                    pNewDebit.Value = IsDBNumberNull(dtCombine.Rows(i).Item(2))
                    pNewCredit.Value = IsDBNumberNull(dtCombine.Rows(i).Item(3))
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProc, New SqlParameter() {pGroupCode, pSubGroupCode, pEntityCode, pFin_Period_Code, pAccSource, pNewDebit, pNewCredit, pFin_JournalCode})
                End If
            Next
            dtCombine = Nothing
            sStoreProc = "Movement_TBImport_PreTBAdjustment"
            ' Runs once after every account row is inserted, with the same group, subgroup, entity
            ' and period values.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProc, New SqlParameter() {pGroupCode, pSubGroupCode, pEntityCode, pFin_Period_Code})

            pFin_TBImportTrxCode = New SqlParameter("@Fin_TBImportTrxCode", SqlDbType.Int)
            pSegmentType = New SqlParameter("@SegmentType", SqlDbType.NVarChar, 100)
            pFin_SegmentCode = New SqlParameter("@Fin_SegmentCode", SqlDbType.NVarChar, 100)

            ' The company's industries are loaded once and used to turn Biz segment entries into
            ' codes.
            sSQLstring = "SELECT Fin_IndustriesCode, IndustriesCode, Description FROM M_Industries WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'"
            dsTmpDataset = gf_ExecuteDataset(sSQLstring)

            ' Only the package source sets dtTBSegment, so Excel and raw-data imports skip this
            ' block.
            If Not dtTBSegment Is Nothing Then
                ' Reads back the account rows just inserted so each segment row can be linked to
                ' its row code by account source.
                sSQLstring = "SELECT Fin_TBImport_Trx_Code, AccSource FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                                "      EntityCode='" & Replace(CStr(pEntityCode.Value), "'", "''") & "' AND " & _
                                "      Fin_Period_Code='" & Replace(CStr(pFin_Period_Code.Value), "'", "''") & "'"

                dsAccSourceDataset = gf_ExecuteDataset(sSQLstring)

                With dtTBSegment
                    If .Rows.Count > 0 Then
                        For intSegment As Integer = 0 To .Rows.Count - 1
                            System.Windows.Forms.Application.DoEvents()
                            sStoreProc = "Finproc_Trx_TBImport_GroupSegment_Insert"
                            pSegmentType.Value = IsDBStrNull(.Rows(intSegment).Item(3))
                            ' Biz segments resolve their code from columns 5 and 6 against the
                            ' industries list; other types take column 4 directly.
                            If pSegmentType.Value = "Biz" Then
                                pFin_SegmentCode.Value = pf_ImportSubGroupIndusCode(dsTmpDataset, IsDBStrNull(.Rows(intSegment).Item(5)), IsDBStrNull(.Rows(intSegment).Item(6)))
                                ' A result of "0" stops the import with a message even in batch
                                ' mode, and rows already inserted during this call are left in
                                ' place.
                                If pFin_SegmentCode.Value = "0" Then
                                    gf_ImportTrialBalance = False
                                    gclsError.gf_ErrorHandler("Business Segment do not define the '" & IsDBStrNull(.Rows(intSegment).Item(6)) & "'", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                    Exit Function
                                End If
                            Else
                                pFin_SegmentCode.Value = IsDBNumberNull(.Rows(intSegment).Item(4))
                            End If
                            ' Column 1 holds the account source, which is matched to the import
                            ' row code read back above.
                            pFin_TBImportTrxCode.Value = gf_FinTBImportTrxCode(dsAccSourceDataset, .Rows(intSegment).Item(1))
                            ' Segment debit and credit come from columns 7 and 8.
                            pNewDebit.Value = IsDBNumberNull(.Rows(intSegment).Item(7))
                            pNewCredit.Value = IsDBNumberNull(.Rows(intSegment).Item(8))

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProc, New SqlParameter() {pFin_TBImportTrxCode, pNewDebit, pNewCredit, pSegmentType, pFin_SegmentCode})
                        Next
                    End If
                End With
            End If

            ' YTD segment rows pass the account source and group, entity and period instead of an
            ' import row code, so they do not depend on the read-back.
            If Not dtTBSegmentYTD Is Nothing Then
                With dtTBSegmentYTD
                    If .Rows.Count > 0 Then
                        sStoreProc = "Finproc_Trx_TBImport_GroupSegmentYTD_Insert"
                        pGroupCode.Value = gCompanyCode
                        pEntityCode.Value = sEntityCode
                        pFin_Period_Code.Value = sPeriodCode

                        For intSegment As Integer = 0 To .Rows.Count - 1
                            pAccSource.Value = IsDBStrNull(.Rows(intSegment).Item(1))
                            pSegmentType.Value = IsDBStrNull(.Rows(intSegment).Item(3))
                            ' Same Biz lookup and abort rule as the segment loop above.
                            If pSegmentType.Value = "Biz" Then
                                pFin_SegmentCode.Value = pf_ImportSubGroupIndusCode(dsTmpDataset, IsDBStrNull(.Rows(intSegment).Item(5)), IsDBStrNull(.Rows(intSegment).Item(6)))
                                If pFin_SegmentCode.Value = "0" Then
                                    gf_ImportTrialBalance = False
                                    gclsError.gf_ErrorHandler("Business Segment do not define the '" & IsDBStrNull(.Rows(intSegment).Item(6)) & "'", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                    Exit Function
                                End If
                            Else
                                pFin_SegmentCode.Value = IsDBNumberNull(.Rows(intSegment).Item(4))
                            End If
                            pNewDebit.Value = IsDBNumberNull(.Rows(intSegment).Item(7))
                            pNewCredit.Value = IsDBNumberNull(.Rows(intSegment).Item(8))

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProc, New SqlParameter() {pGroupCode, pEntityCode, pFin_Period_Code, pAccSource, pNewDebit, pNewCredit, pSegmentType, pFin_SegmentCode})
                        Next
                    End If
                End With
            End If

        Catch ex As Exception
            ' Work done by stored procedure calls before the failure is not undone here.
            gf_ImportTrialBalance = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function


End Class
