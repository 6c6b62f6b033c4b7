' Imports a trial balance for one entity and period, reads its rows from a compressed XML file, an
' Excel sheet or previously stored raw TB data, and writes them through stored procedures. In
' normal mode the import first deletes earlier TB and segment rows for the period, inserts each
' account, runs the pre-TB adjustment, then inserts the segment breakdowns. Pre-acquisition mode
' does the same using the date picker's period and extra rate and type parameters. The fields
' dtTBSegment and dtTBSegmentYTD are filled while the file is read and consumed later in the same
' call. The L5L4 update and the balance validation derive their period the same way, so with the
' same checkbox state all three methods act on the same group, entity and period.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms
Imports DrateTix

Partial Public Class clsWProcessOBTB

#Region "Module Variables"
#End Region

#Region "Import Excel - Import TB"
    ''' <summary>
    ''' Retrieve data from excel file
    ''' </summary>
    Public Function gf_ImportTrialBalance(ByRef lExcelDataset As DataSet _
                                          , ByRef txtLocation As FMerge_TextBox _
                                          , ByRef sEntityCode As String _
                                          , ByRef chkImportPreAcq As CheckBox _
                                          , ByRef dtDate As DateTimePicker _
                                          , ByRef sImportType As String _
                                          , ByRef sInvestingCompanyCode As String _
                                          , ByRef TxtCurRate As FMerge_NumberBox _
                                          , ByRef txtPLCurRate As FMerge_NumberBox _
                                          , ByRef sErrorMsg As String _
                                          , ByRef blnIsBatch As Boolean _
                                          , ByRef blnFromTBRawData As Boolean _
                                          ) As Boolean
        ' Any exception is reported through gclsError and makes the function return False. Later
        ' failures do not undo stored procedure calls that already ran.
        Try
            ' True is the default result. Only an undefined business segment sets it to False, and
            ' processing still continues after that.
            gf_ImportTrialBalance = True
            Dim strSQLstring As String = ""
            Dim sPeriod As String
            Dim dsTBSegmentTemp As New DataSet
            Dim dsTBImportTemp As New DataSet
            ' These parameter objects are created once and reused for every stored procedure call
            ' below. Only their values change from row to row, so each call sends whatever value
            ' was assigned last.
            Dim prmFGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmFEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmFSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim prmFPeriod As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim prmFAccSource As New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            Dim prmFDebit As New SqlParameter("@Debit", SqlDbType.Decimal)
            Dim prmFCredit As New SqlParameter("@Credit", SqlDbType.Decimal)
            Dim prmFTrxDate As New SqlParameter("@Trx_Date", SqlDbType.SmallDateTime)
            Dim prmFPreAcqType As New SqlParameter("@PreAcqType", SqlDbType.NVarChar)
            Dim prmFEntityHistory As New SqlParameter("@EntityHistoryCode", SqlDbType.Int)
            Dim prmFExcRate As New SqlParameter("@Forex_ImportRate", SqlDbType.Float)
            Dim prmFJournal As New SqlParameter("@Fin_JournalCode", SqlDbType.Int)
            ' lExcelDataset is ByRef, so the caller receives the loaded rows. Replacing it
            ' discards tables left over from an earlier call.
            lExcelDataset = New DataSet
            ' Both segment tables are cleared so a previous import's segments are never inserted
            ' again when this file has none.
            Me.dtTBSegment = Nothing
            Me.dtTBSegmentYTD = Nothing
            If Not blnFromTBRawData Then
                Dim ExtensionStr As String = Right(txtLocation.Text, 11)

                ' Right(…, 11) compares the last 11 characters, exactly the length of
                ' "Fingroup.bz". Anything else is treated as an Excel workbook.
                If ExtensionStr = "Fingroup.bz" Then
                    clsExtended.DecompressFile(txtLocation.Text)
                    ' The path with its last three characters removed is read as XML. For example,
                    ' Data.Fingroup.bz becomes Data.Fingroup.
                    Dim ImportFileName As String = txtLocation.Text.Remove(txtLocation.Text.Length - 3)
                    Dim fs As New FileStream(ImportFileName, FileMode.Open)
                    lExcelDataset.ReadXml(fs)
                    fs.Close()

                    ' In pre-acquisition mode only TBSegmentYTD is taken. dtTBSegment stays
                    ' Nothing, so the per-row segment insert further down is skipped.
                    If chkImportPreAcq.Checked Then
                        Me.dtTBSegment = Nothing
                        If lExcelDataset.Tables.Count > 0 Then
                            For i As Integer = 0 To lExcelDataset.Tables.Count - 1
                                If lExcelDataset.Tables(i).TableName = "TBSegmentYTD" Then
                                    Me.dtTBSegmentYTD = lExcelDataset.Tables(i)
                                End If
                            Next
                            ' The uncompressed copy is deleted once its tables are held in memory.
                            System.IO.File.Delete(ImportFileName)
                        Else
                            ' A file with no tables ends the import before any delete or insert
                            ' runs.
                            Return False
                        End If
                    Else
                        ' In normal mode both segment tables are picked up by name. Either may be
                        ' missing, and its later insert block is then skipped.
                        If lExcelDataset.Tables.Count > 0 Then
                            For i As Integer = 0 To lExcelDataset.Tables.Count - 1
                                If lExcelDataset.Tables(i).TableName = "TBSegment" Then
                                    Me.dtTBSegment = lExcelDataset.Tables(i)
                                End If

                                If lExcelDataset.Tables(i).TableName = "TBSegmentYTD" Then
                                    Me.dtTBSegmentYTD = lExcelDataset.Tables(i)
                                End If
                            Next
                            System.IO.File.Delete(ImportFileName)
                        Else
                            Return False
                        End If
                    End If
                Else
                    ' The workbook must not be open elsewhere. In batch mode no message box is
                    ' shown, and sErrorMsg carries the reason back to the caller.
                    If clsExtended.gf_ValidateExcelFileIsOpen(txtLocation.Text, sErrorMsg) = False Then
                        If Not blnIsBatch Then gclsError.gf_ErrorHandler(sErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                        Return False
                    End If

                    ' Only the sheet named TB is loaded. It must then pass the chart-of-accounts
                    ' validation before anything is written.
                    If clsExtended.ExcelConnection(txtLocation.Text, lExcelDataset, "TB$", False, "") Then
                        If Not clsWProcessTB.pf_ImportCOAExcelValidation(lExcelDataset) Then Return False
                    Else
                        Return False
                    End If

                End If
            Else
                ' In raw-data mode no file is read and no segment tables exist, so only the TB
                ' rows are imported.
                sPeriod = clsExtended.gf_retrieveMaxPeriod(Me.pf_getMinYear)

                ' The columns are aliased and ordered as Code, Description, Debit, Credit to match
                ' the positions 0, 2 and 3 read in the insert loop. The raw data is filtered to
                ' the current group, the entity, the period and ImportVersion 100.
                strSQLstring = "SELECT B.AccSource AS Code, B.AccSourceSaveDesc AS Description, " _
                             & "CAST(Debit AS NUMERIC(22,2)) AS Debit, " _
                             & "       CAST(Credit AS NUMERIC(22,2)) AS Credit " _
                             & "FROM Trx_TBRawData_Import_Main A WITH (NOLOCK) " _
                             & "INNER JOIN Trx_TBRawData_Import_TB B WITH (NOLOCK) ON " _
                             & "     A.Fin_TBRawData_Import_Code = B.Fin_TBRawData_Import_Code " _
                             & "WHERE A.GroupCode = '" & gCompanyCode & "' AND " _
                             & "      EntityCode = '" & sEntityCode & "' AND " _
                             & "      Fin_Period_Code = '" & sPeriod & "' AND " _
                             & "ImportVersion = '100' " _
                             & "ORDER BY B.AccSource"

                lExcelDataset = clsConnection.gf_NewExecuteDataset(strSQLstring)
            End If

            gf_ImportTrialBalance = True

            Dim strProc As String

            ' Normal mode uses the maximum period of the minimum year. Pre-acquisition mode
            ' derives the period from the chosen date and also sends that date and the import
            ' type.
            If chkImportPreAcq.Checked = False Then
                strProc = "Finproc_Trx_TBImport_Insert"
                sPeriod = clsExtended.gf_retrieveMaxPeriod(Me.pf_getMinYear)
            Else
                strProc = "Finproc_Trx_PreAcq_TBImport_Insert"
                sPeriod = clsExtended.gf_Period(dtDate.Value)
                prmFTrxDate.Value = dtDate.Value
                prmFPreAcqType.Value = sImportType
            End If

            prmFGroupCode.Value = gCompanyCode
            ' Sub-group is always sent as 0 by this import.
            prmFSubGroupCode.Value = 0
            prmFEntityCode.Value = sEntityCode
            prmFPeriod.Value = sPeriod
            prmFEntityHistory.Value = sInvestingCompanyCode

            ' Journal code 0 is sent only with the normal insert. The pre-acquisition insert does
            ' not take it.
            prmFJournal.Value = 0

            'delete the previously imported data for this period
            If chkImportPreAcq.Checked = False Then
                ' The two segment tables are cleared before the TB rows because segment rows are
                ' keyed to imported TB rows. Pre-acquisition mode skips this delete entirely.
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_TBImport_GroupSegmentYTD_Delete", New SqlParameter() {prmFGroupCode, prmFEntityCode, prmFPeriod})
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_TBImport_GroupSegment_Delete", New SqlParameter() {prmFGroupCode, prmFSubGroupCode, prmFEntityCode, prmFPeriod})
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_TBImport_Delete", New SqlParameter() {prmFGroupCode, prmFSubGroupCode, prmFEntityCode, prmFPeriod})
            End If

            Dim dsPreAcqItem As New DataSet
            ' dsPreAcqItem holds the entity's item classification. It decides, per account,
            ' whether the balance-sheet rate or the P&L rate applies.
            Call gf_Forex_RetrievePreAcqBSAndPlItem(sEntityCode, dsPreAcqItem)
            ' Only the first table is imported, whichever source filled the dataset.
            With lExcelDataset.Tables(0)
                For rwTemp As Integer = 0 To .Rows.Count - 1
                    ' Rows whose first column is blank are skipped, which drops empty lines and
                    ' trailers in the sheet.
                    If clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(rwTemp).Item(0).ToString) <> "" Then

                        prmFAccSource.Value = clsExtended.IsDBStrNull(.Rows(rwTemp).Item(0))
                        ' Debit and credit come from columns 2 and 3. Column 1 holds the
                        ' description and is not stored here.
                        prmFDebit.Value = clsExtended.IsDBNumberNull(.Rows(rwTemp).Item(2))
                        prmFCredit.Value = clsExtended.IsDBNumberNull(.Rows(rwTemp).Item(3))
                        ' Accounts classed as "BS" get TxtCurRate and all others get txtPLCurRate.
                        ' The rate is only passed in the pre-acquisition call.
                        If gf_Forex_NewPreAcqBSAndPlItem(dsPreAcqItem, prmFAccSource.Value, 0) = "BS" Then
                            prmFExcRate.Value = TxtCurRate.Text
                        Else
                            prmFExcRate.Value = txtPLCurRate.Text
                        End If
                        If chkImportPreAcq.Checked = False Then
                            ' The normal insert takes eight parameters and the pre-acquisition
                            ' insert takes eleven, including date, type, investing company and
                            ' rate.
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProc, New SqlParameter() {prmFGroupCode, prmFSubGroupCode, prmFEntityCode, prmFPeriod, prmFAccSource, prmFDebit, prmFCredit, prmFJournal})
                        Else
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProc, New SqlParameter() {prmFGroupCode, prmFSubGroupCode, prmFEntityCode, prmFPeriod, prmFTrxDate, prmFAccSource, prmFDebit, prmFCredit, prmFPreAcqType, prmFEntityHistory, prmFExcRate})
                        End If
                    End If
                Next rwTemp
            End With

            '-------------TB Adjustment from this point------------------
            If chkImportPreAcq.Checked = False Then
                ' The adjustment runs once, after every account row is inserted, so it sees the
                ' whole trial balance for the period.
                strProc = "Movement_TBImport_PreTBAdjustment"

                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProc, New SqlParameter() {prmFGroupCode, prmFSubGroupCode, prmFEntityCode, prmFPeriod})

            Else
                strProc = "Movement_PreAcq_TBImport_PreTBAdjustment"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProc, New SqlParameter() {prmFGroupCode, prmFSubGroupCode, prmFEntityCode, prmFPeriod, prmFTrxDate, prmFPreAcqType, prmFEntityHistory})
            End If


            'insert the TB Segment into the Segment Table
            Dim prmFinTBImportTrxCode As New SqlParameter("@Fin_TBImportTrxCode", SqlDbType.Int)
            Dim prmFSegmentType As New SqlParameter("@SegmentType", SqlDbType.NVarChar, 100)
            Dim prmFSegmentCode As New SqlParameter("@Fin_SegmentCode", SqlDbType.NVarChar, 100)

            ' The group's industries list is used to turn business ("Biz") segment names into
            ' segment codes.
            strSQLstring = "SELECT Fin_IndustriesCode, IndustriesCode, Description FROM M_Industries WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'"
            dsTBSegmentTemp = clsConnection.gf_ExecuteDataset(strSQLstring)


            If Not Me.dtTBSegment Is Nothing Then
                ' The TB rows just inserted are read back so each segment row can be linked to its
                ' TB row by AccSource.
                strSQLstring = "SELECT Fin_TBImport_Trx_Code, AccSource FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " _
                             & "      EntityCode='" & prmFEntityCode.Value & "' AND " _
                             & "      Fin_Period_Code='" & sPeriod & "'"

                dsTBImportTemp = clsConnection.gf_ExecuteDataset(strSQLstring)
                With Me.dtTBSegment
                    If .Rows.Count > 0 Then
                        strProc = "Finproc_Trx_TBImport_GroupSegment_Insert"
                        For rwTemp As Integer = 0 To .Rows.Count - 1
                            ' Segment rows use fixed columns: 1 account, 3 segment type, 4 code
                            ' for non-business segments, 5 and 6 for the business lookup, 7 debit
                            ' and 8 credit.
                            prmFSegmentType.Value = clsExtended.IsDBStrNull(.Rows(rwTemp).Item(3))

                            If prmFSegmentType.Value = "Biz" Then
                                prmFSegmentCode.Value = Me.pf_ImportSubGroupIndusCode(dsTBSegmentTemp _
                                                                                    , clsExtended.IsDBStrNull(.Rows(rwTemp).Item(5)) _
                                                                                    , clsExtended.IsDBStrNull(.Rows(rwTemp).Item(6)))
                                ' A result of "0" means no matching industry. The message is
                                ' shown, the remaining rows of this table are skipped, and rows
                                ' already inserted stay in place.
                                If prmFSegmentCode.Value = "0" Then
                                    gf_ImportTrialBalance = False
                                    gclsError.gf_ErrorHandler("Business Segment do not define the '" & clsExtended.IsDBStrNull(.Rows(rwTemp).Item(6)) & "'", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                    Exit For
                                End If
                            Else
                                prmFSegmentCode.Value = clsExtended.IsDBNumberNull(.Rows(rwTemp).Item(4))
                            End If

                            ' The TB transaction code is looked up by the row's account (column 1)
                            ' within the rows read back above.
                            prmFinTBImportTrxCode.Value = gf_FinTBImportTrxCode(dsTBImportTemp, .Rows(rwTemp).Item(1))
                            prmFDebit.Value = clsExtended.IsDBNumberNull(.Rows(rwTemp).Item(7))
                            prmFCredit.Value = clsExtended.IsDBNumberNull(.Rows(rwTemp).Item(8))

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProc, New SqlParameter() {prmFinTBImportTrxCode, prmFDebit, prmFCredit, prmFSegmentType, prmFSegmentCode})
                        Next
                    End If
                End With

            End If


            ' YTD segments are inserted by account rather than by TB transaction code, so they
            ' need no read-back of the TB rows.
            If Not Me.dtTBSegmentYTD Is Nothing Then
                Dim dsPreAcqItemForYTD As New DataSet
                Call gf_Forex_RetrievePreAcqBSAndPlItem(sEntityCode, dsPreAcqItemForYTD)
                With Me.dtTBSegmentYTD
                    If .Rows.Count > 0 Then
                        If chkImportPreAcq.Checked = False Then
                            strProc = "Finproc_Trx_TBImport_GroupSegmentYTD_Insert"
                        Else
                            strProc = "Finproc_Trx_PreAcq_TBImport_GroupSegment_Insert"
                        End If

                        ' The parameter values are set again from the inputs before the loop. They
                        ' are the same values assigned earlier.
                        prmFGroupCode.Value = gCompanyCode
                        prmFEntityCode.Value = sEntityCode
                        prmFPeriod.Value = sPeriod
                        prmFEntityHistory.Value = sInvestingCompanyCode
                        prmFPreAcqType.Value = sImportType

                        For rwTemp As Integer = 0 To .Rows.Count - 1
                            prmFAccSource.Value = clsExtended.IsDBStrNull(.Rows(rwTemp).Item(1))
                            prmFSegmentType.Value = clsExtended.IsDBStrNull(.Rows(rwTemp).Item(3))
                            If prmFSegmentType.Value = "Biz" Then
                                prmFSegmentCode.Value = Me.pf_ImportSubGroupIndusCode(dsTBSegmentTemp _
                                                                                    , clsExtended.IsDBStrNull(.Rows(rwTemp).Item(5)) _
                                                                                    , clsExtended.IsDBStrNull(.Rows(rwTemp).Item(6)))
                                ' As with the per-row segments, an unknown business segment stops
                                ' this loop, leaves the result False, and keeps rows already
                                ' written.
                                If prmFSegmentCode.Value = "0" Then
                                    gf_ImportTrialBalance = False
                                    gclsError.gf_ErrorHandler("Business Segment do not define the '" & clsExtended.IsDBStrNull(.Rows(rwTemp).Item(6)) & "'", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                    Exit For
                                End If
                            Else
                                prmFSegmentCode.Value = clsExtended.IsDBNumberNull(.Rows(rwTemp).Item(4))
                            End If

                            prmFDebit.Value = clsExtended.IsDBNumberNull(.Rows(rwTemp).Item(7))
                            prmFCredit.Value = clsExtended.IsDBNumberNull(.Rows(rwTemp).Item(8))

                            ' The same balance-sheet versus P&L rate choice as the TB rows is made
                            ' per account, using a separately loaded classification set.
                            If gf_Forex_NewPreAcqBSAndPlItem(dsPreAcqItemForYTD, prmFAccSource.Value, 0) = "BS" Then
                                prmFExcRate.Value = TxtCurRate.Text
                            Else
                                prmFExcRate.Value = txtPLCurRate.Text
                            End If

                            If chkImportPreAcq.Checked = False Then
                                ' The normal YTD insert takes no rate or pre-acquisition fields.
                                ' The pre-acquisition insert adds type, investing company and
                                ' rate.
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProc _
                                                        , New SqlParameter() {prmFGroupCode, prmFEntityCode, prmFPeriod, prmFAccSource, prmFDebit, prmFCredit, prmFSegmentType, prmFSegmentCode})
                            Else
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProc _
                                                        , New SqlParameter() {prmFGroupCode, prmFEntityCode, prmFPeriod, prmFAccSource, prmFDebit, prmFCredit, _
                                                            prmFPreAcqType, prmFEntityHistory, prmFExcRate, prmFSegmentType, prmFSegmentCode})
                            End If
                        Next
                    End If
                End With
            End If

        Catch ex As Exception
            ' The error is reported and False returned, whatever part of the import had already
            ' run.
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the L5L4 update procedure for the entity and period just imported. It picks the normal
    ''' or pre-acquisition variant from the checkbox and derives the period the same way the import
    ''' does.
    ''' </summary>
    Public Function gf_UpdateTrialBalanceL5L4(ByRef sEntityCode As String _
                                        , ByRef chkImportPreAcq As CheckBox _
                                        , ByRef dtDate As DateTimePicker _
                                        , ByRef sImportType As String _
                                        , ByRef sInvestingCompanyCode As String) As Boolean
        Try

            Dim strSqlstring As String = ""
            Dim strPeriod As String
            Dim prmFGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmFSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim prmFEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmFPeriod As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            ' Unlike the import, the date here is sent as text, formatted as day, abbreviated
            ' month name and four-digit year.
            Dim prmFTrxDate As New SqlParameter("@Trx_Date", SqlDbType.NVarChar)
            Dim prmFPreAcqType As New SqlParameter("@PreAcqType", SqlDbType.NVarChar)
            Dim prmFEntityHistory As New SqlParameter("@EntityHistoryCode", SqlDbType.Int)
            ' The result stays True unless the procedure call throws.
            gf_UpdateTrialBalanceL5L4 = True
            If chkImportPreAcq.Checked = False Then
                strSqlstring = "Finproc_Trx_TBImport_UpdateL5L4"
                strPeriod = clsExtended.gf_retrieveMaxPeriod(pf_getMinYear)
            Else
                strSqlstring = "Finproc_Trx_PreAcq_TBImport_UpdateL5L4"
                strPeriod = clsExtended.gf_Period(dtDate.Value)
                prmFTrxDate.Value = dtDate.Value.ToString("dd MMM yyyy")
                prmFPreAcqType.Value = sImportType
                prmFEntityHistory.Value = sInvestingCompanyCode
            End If

            prmFGroupCode.Value = gCompanyCode
            prmFSubGroupCode.Value = 0
            prmFEntityCode.Value = sEntityCode
            prmFPeriod.Value = strPeriod

            If chkImportPreAcq.Checked = False Then
                ' The pre-acquisition variant also receives the date, import type and investing
                ' company code.
                Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSqlstring, New SqlParameter() {prmFGroupCode, prmFSubGroupCode, prmFEntityCode, prmFPeriod})
            Else
                Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSqlstring, New SqlParameter() {prmFGroupCode, prmFSubGroupCode, prmFEntityCode, prmFPeriod, prmFTrxDate, prmFPreAcqType, prmFEntityHistory})
            End If
        Catch ex As Exception
            ' Exceptions are reported and turned into a False result.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' validation after processing the Trial Balance
    ''' </summary>
    Public Function ValidationImportTB(ByRef sEntityCode As String, ByVal cboPeriod As FMerge_LookUp, ByVal chkImportPreAcq As CheckBox, ByVal dtDate As DateTimePicker) As Boolean

        ' Runs the balance validation procedure for the imported period. The result is the
        ' procedure's output bit.
        Try
            Dim strMovementProc As String
            Dim prmCGroupCode As New SqlParameter("@sGroupCode", SqlDbType.Int)
            Dim prmCSubGroupCode As New SqlParameter("@sSubGroupCode", SqlDbType.Int)
            Dim prmCEntityCode As New SqlParameter("@sEntityCode", SqlDbType.Int)
            Dim prmCPeriodCode As New SqlParameter("@sPeriodCode", SqlDbType.Int)
            Dim prmBValidation As New SqlParameter("@bValidation", SqlDbType.Bit)
            Dim strPeriod As String

            ' False is the default, so an exception or a failed check both report failure.
            ValidationImportTB = False
            ' The pending window messages are processed so the form can repaint before the
            ' possibly long database call.
            Application.DoEvents()

            ' The pre-acquisition check uses the period of the chosen date. The normal check uses
            ' the maximum period of the minimum year, matching the import.
            If chkImportPreAcq.Checked Then
                strMovementProc = "Movement_ImportedPreAcqTB_Balance_Validation"
                strPeriod = clsExtended.gf_Period(dtDate.Value)
            Else
                strMovementProc = "Movement_ImportedTB_Balance_Validation"
                strPeriod = clsExtended.gf_retrieveMaxPeriod(Me.pf_getMinYear)
            End If
            prmCGroupCode.Value = gCompanyCode
            prmCSubGroupCode.Value = 0
            prmCEntityCode.Value = sEntityCode


            prmCPeriodCode.Value = strPeriod
            ' @bValidation is an output parameter filled by the procedure. Its value is read after
            ' the call returns.
            prmBValidation.Direction = ParameterDirection.Output
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strMovementProc, New SqlParameter() {prmCGroupCode, prmCSubGroupCode, prmCEntityCode, prmCPeriodCode, prmBValidation})
            ' True from the procedure means the imported TB passed the check.
            If prmBValidation.Value = True Then
                ValidationImportTB = True

            Else

                ValidationImportTB = False
            End If

        Catch ex As Exception
            ' Any exception is reported and counts as a failed validation.
            ValidationImportTB = False
            Call gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function
#End Region

End Class
