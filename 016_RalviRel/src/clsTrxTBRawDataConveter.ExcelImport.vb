' Reads a trial-balance worksheet from an Excel file through the ACE OLE DB provider into a
' DataSet, checks it, and normalises its amounts before import. ExcelConnection loads the chosen
' code, description, debit and credit columns, and can also load a code-and-description table.
' gf_HandleExcelColumn renames the first two columns so that gf_ImportExcelValidation can check
' every row and report the first failure against a grid row. gf_ExcludeZeroAmtNotRE,
' gf_RoundingDiffComputation and gf_TrancateCodeSpace then work on the same first table by the
' column names COA, Level4, Debit and Credit, which the query aliases and the restored names
' supply. Most failures come back as a False result rather than an exception.
Imports FMergeBusiness.clsTable
Imports DrateTix
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports MelbeTor
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.ApplicationServices

Partial Public Class clsTrxTBRawDataConveter
    Inherits clsData

    'Validation for Excel header and contain content


#Region "Import Excel To Dataset/ Excel Fail Row/ Validation"

    ''' <summary>
    ''' Reads the sheet twice: first the whole sheet, to check its header and column count, then
    ''' only the chosen columns from StartRow onward. The four column arguments are 1-based
    ''' positions because HDR=No makes the provider name the columns F1, F2 and so on. Results are
    ''' returned through the ByRef datasets, and sErrorType is set to "WrongHeader" when the header
    ''' check fails.
    ''' </summary>
    Public Function ExcelConnection(ByRef strLocation As String, _
                                    ByRef lDataset As DataSet, _
                                    ByRef lDatasetCOA As DataSet, _
                                    ByRef ExcelSheetName As String, _
                                    ByRef StartRow As String, _
                                    ByRef AccCode As Integer, _
                                    ByRef DescCo As Integer, _
                                    ByRef DrCo As Integer, _
                                    ByRef CrCo As Integer, _
                                    ByRef ChkCOA As Boolean, _
                                    Optional ByRef bValidation As Boolean = False, _
                                    Optional ByRef bSelectHeader As Boolean = False, _
                                    Optional ByRef sErrorType As String = "", _
                                    Optional ByRef bIsGroupBySelectionType As Boolean = False, _
                                    Optional ByRef sGroupByCurrentWorksheetName As String = "") As Boolean


        'For Excel 2007 
        Dim strConnectionString As String = "Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" + _
             strLocation + "; Extended Properties=""Excel 12.0 Xml;HDR=No;IMEX=1;FirstRowHasNames=0;"""

        ' Stays True unless a check, an empty result or an exception clears it. It is the
        ' function's return value.
        Dim bValid As Boolean = True

        'OleDbCommand object
        Dim olecmd, olecmd_header As New OleDbCommand
        Dim adp, adp_header As New OleDbDataAdapter
        ' Each name in these Dim lists gets its own New instance, so the header read and the data
        ' read use separate commands, adapters and connections.
        Dim olecon, olecon_header As New OleDbConnection(strConnectionString)


        Dim ods, ods_header As New DataSet

        Dim bValidColumn As Boolean = True

        Try


            ' The whole sheet is read with no row range, so row 0 of ods_header is the sheet's
            ' first row and Columns.Count is the sheet's used width.
            olecmd_header.CommandText = "SELECT * FROM [" & ExcelSheetName & "$]"
            adp_header.SelectCommand = olecmd_header
            adp_header.SelectCommand.Connection = olecon_header
            olecon_header.Open()
            adp_header.Fill(ods_header, "ImportTable")
            olecon_header.Close()


            With ods_header
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        ' With only one row or none, the sheet is treated as empty. bValidColumn
                        ' goes False but bValid is left as it was, so the empty-sheet branch below
                        ' runs and the function can still return True.
                        If .Rows.Count > 1 Then
                            If bSelectHeader = True Then
                                ' When bSelectHeader is set, the first four cells of the sheet's
                                ' first row must read code, description, debit and credit in that
                                ' order, ignoring case. Any mismatch stops the data query.
                                If .Rows(0)("F1").ToString.ToLower = "code" Then
                                    If .Rows(0)("F2").ToString.ToLower = "description" Then
                                        If .Rows(0)("F3").ToString.ToLower = "debit" Then
                                            If .Rows(0)("F4").ToString.ToLower = "credit" Then
                                                bValidColumn = True
                                            Else
                                                sErrorType = "WrongHeader"
                                                bValidColumn = False
                                                bValid = False
                                            End If
                                        Else
                                            sErrorType = "WrongHeader"
                                            bValidColumn = False
                                            bValid = False
                                        End If
                                    Else
                                        sErrorType = "WrongHeader"
                                        bValidColumn = False
                                        bValid = False
                                    End If
                                Else
                                    sErrorType = "WrongHeader"
                                    bValidColumn = False
                                    bValid = False
                                End If
                            End If
                            If bValidColumn = True Then
                                ' Each chosen position must fit within the sheet's width. For
                                ' example, with four used columns, CrCo = 5 fails because F5 does
                                ' not exist, while 1 to 4 pass.
                                If .Columns.Count >= AccCode Then
                                    If .Columns.Count >= DescCo Then
                                        If .Columns.Count >= DrCo Then
                                            If .Columns.Count >= CrCo Then
                                                bValidColumn = True
                                            Else
                                                bValidColumn = False
                                                bValid = False
                                            End If
                                        Else
                                            bValidColumn = False
                                            bValid = False
                                        End If
                                    Else
                                        bValidColumn = False
                                        bValid = False
                                    End If
                                Else
                                    bValidColumn = False
                                    bValid = False
                                End If
                            End If
                        Else
                            ' bValid is not changed here, so an empty sheet is told apart only by
                            ' the cleared datasets.
                            bValidColumn = False
                        End If
                    End With
                End If
            End With

            If bValidColumn = True Then

                If bIsGroupBySelectionType = False Then
                    ' With AccCode=1, DescCo=2, DrCo=3, CrCo=4 and StartRow "2", the query is
                    ' SELECT F1 AS COA,F2 AS Level4, F3 AS Debit,F4 AS Credit FROM
                    ' [Sheet$A2:Z65536] with the WHERE filter. Because the range starts at column
                    ' A, F1 still means column A. Rows whose code or description cell is null or
                    ' empty are dropped before they reach the dataset.
                    olecmd.CommandText = "SELECT F" & AccCode & " AS COA,F" & DescCo & " AS Level4, F" _
                   & DrCo & "  AS Debit,F" & CrCo & " AS Credit FROM [" & ExcelSheetName & "$A" & StartRow & ":Z65536]" _
                   & "WHERE IsNull([F" & AccCode & "]) = False AND IsNull([F" & DescCo & _
                   "])=False AND IsEmpty([F" & AccCode & "])=False AND IsEmpty([F" & DescCo & _
                   "])=False "
                Else
                    ' Same query plus a constant WorksheetName column that tags every row with the
                    ' given sheet name. Single quotes are doubled so that a name like O'Neil stays
                    ' a valid SQL literal, and Nothing becomes an empty name.
                    olecmd.CommandText = "SELECT F" & AccCode & " AS COA,F" & DescCo & " AS Level4, F" _
                   & DrCo & "  AS Debit,F" & CrCo & " AS Credit, " _
                   & "'" & If(sGroupByCurrentWorksheetName, "").Replace("'", "''") & "' AS WorksheetName " _
                   & "FROM [" & ExcelSheetName & "$A" & StartRow & ":Z65536]" _
                   & "WHERE IsNull([F" & AccCode & "]) = False AND IsNull([F" & DescCo & _
                   "])=False AND IsEmpty([F" & AccCode & "])=False AND IsEmpty([F" & DescCo & _
                   "])=False "

                End If

                adp.SelectCommand = olecmd
                adp.SelectCommand.Connection = olecon
                olecon.Open()
                ' Fill adds the rows to a table named ImportTable in the caller's dataset. The
                ' following checks look at Tables(0), and an empty result marks the import as
                ' failed.
                adp.Fill(lDataset, "ImportTable")
                olecon.Close()

                With lDataset
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            ' A sheet whose header passed but whose filtered rows are all blank
                            ' ends here with bValid False.
                            If .Rows.Count = 0 Then
                                bValid = False
                            End If
                        End With
                    Else
                        bValid = False
                    End If
                End With

                If ChkCOA = True Then
                    ' Reuses the same command, adapter and connection, so the data read above must
                    ' be closed first. Only code and description are loaded, into COATable.
                    olecmd.CommandText = "SELECT F" & AccCode & " AS COA,F" & DescCo & " AS Level4  FROM [" & ExcelSheetName & "$A" & StartRow & ":Z65536]" _
                                        & "WHERE IsNull([F" & AccCode & "]) = False AND IsNull([F" & DescCo & _
                                        "])=False AND IsEmpty([F" & AccCode & "])=False AND IsEmpty([F" & DescCo & _
                                        "])=False "
                    adp.SelectCommand = olecmd
                    adp.SelectCommand.Connection = olecon
                    olecon.Open()
                    adp.Fill(lDatasetCOA, "COATable")
                    olecon.Close()
                End If

            Else
                'Clear the rows when the Excel is empty or its columns are invalid

                ods_header.Tables(0).Rows.Clear()
                ' Both ByRef datasets are pointed at the same emptied header dataset, so the
                ' caller gets a table with no rows instead of its own datasets. If ods_header had
                ' no table, Tables(0) throws and the Catch returns False.
                lDataset = ods_header
                lDatasetCOA = ods_header

            End If

        Catch ex As Exception
            ' Any provider or query error, for example a missing file or sheet name, becomes a
            ' False result with no message. sErrorType is set only for a wrong header.
            bValid = False
        Finally
            ' Close is allowed on a connection that is already closed, so this also covers paths
            ' where an exception hit before the explicit Close calls.
            olecmd.Dispose()
            olecon.Close()
            olecon_header.Close()
        End Try

        Return bValid

    End Function

    ''' <summary>
    ''' Wraps gf_ImportExcelValidation. It renames the first two columns to Code and Desc for the
    ''' check, then back to COA and Level4 so that the later methods can find them by name. On a
    ''' failed check it returns early, and the names stay Code and Desc.
    ''' </summary>
    Public Function gf_HandleExcelColumn(ByRef ExcelDataset As DataSet, _
                                         ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                         ByRef iRow As Integer, _
                                         ByRef sWorksheetName As String) As Boolean

        Try
            gf_HandleExcelColumn = True

            If ExcelDataset.Tables.Count > 0 Then
                If ExcelDataset.Tables(0).Rows.Count > 0 Then

                    Dim dsOrg As New DataSet

                    gf_CreateTableColumn(dsOrg)

                    With dsOrg
                        If .Tables.Count > 0 Then
                            With .Tables(0)

                                .Columns(0).ColumnName = "COA"
                                .Columns(1).ColumnName = "Level4"

                            End With
                        End If
                    End With

                End If
            End If

            With ExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        ' gf_ImportExcelValidation checks Columns(0).Caption against "Code". A
                        ' DataColumn without its own caption reports its ColumnName as the
                        ' caption, so this rename is what lets the check pass.
                        .Columns(0).ColumnName = "Code"
                        .Columns(1).ColumnName = "Desc"

                    End With
                End If
            End With
            'Execute when the Excel column name = field name

            If gf_ImportExcelValidation(ExcelDataset, dgvDetails, iRow, sWorksheetName) = False Then
                ' Returning here skips the rename back, so the caller's table keeps the Code and
                ' Desc names after a failed check.
                Return False
            End If

            With ExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        ' Restores the names that come from ExcelConnection's query aliases.
                        ' gf_ExcludeZeroAmtNotRE, gf_RoundingDiffComputation and
                        ' gf_TrancateCodeSpace read the COA column by this name.
                        .Columns(0).ColumnName = "COA"
                        .Columns(1).ColumnName = "Level4"

                    End With
                End If
            End With

        Catch ex As Exception
            Return False
        End Try


    End Function

    'Excel validation and Handling value (eg. 1,000) to (1000)
    Public Function gf_ImportExcelValidation(ByRef lExcelDataset As DataSet, _
                                             ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                             ByRef iRow As Integer, _
                                             ByRef sWorksheetName As String) As Boolean

        ' Stops at the first problem found. It sends one error type and message to
        ' gf_ErrorMessageHandling for grid row iRow and returns False. Columns are read by
        ' position (0 code, 1 description, 2 debit, 3 credit), so the column order from
        ' ExcelConnection's query matters. A dataset with no tables throws at Tables(0), and the
        ' Catch turns that into False without a message.
        Try
            gf_ImportExcelValidation = True

            Dim sMsg As String = ""
            Dim sErrorType As String = ""
            Dim dtTB As DataTable = lExcelDataset.Tables(0)

            If dtTB.Rows.Count = 0 Then
                sErrorType = "ImportTBError"
                sMsg = FMergeBusiness.clsError.resourcesError.GetString("TBConvertFail")
                Call gf_ErrorMessageHandling(dgvDetails, iRow, sErrorType, sMsg)
                Return False
            End If
            ' Rejects a table whose first column is not labelled Code, for example one not passed
            ' through gf_HandleExcelColumn's rename.
            If dtTB.Columns(0).Caption <> "Code" Then
                sErrorType = "ImportTBError"
                sMsg = FMergeBusiness.clsError.resourcesError.GetString("InvalidFile")
                Call gf_ErrorMessageHandling(dgvDetails, iRow, sErrorType, sMsg)
                Return False
            End If
            ' Reported row numbers are the table index plus 2, so index 0 is reported as row 2.
            ' The checks run in a fixed order for each row, and the first one that fails decides
            ' the message.
            For i As Integer = 0 To dtTB.Rows.Count - 1

                If clsExtended.IsDBStrNull(dtTB.Rows(i)(0)).Length = 0 Then


                    sErrorType = "ImportTBError"
                    ' This message differs from the resource-based ones above in that it is built
                    ' inline and names the worksheet.
                    sMsg = "Not allow to blank," & vbCrLf & "at row " & i + 2 & " in Code for " & sWorksheetName & " worksheet"
                    Call gf_ErrorMessageHandling(dgvDetails, iRow, sErrorType, sMsg)
                    Return False


                End If


                If clsExtended.IsDBStrNull(dtTB.Rows(i)(1)).Length = 0 Then

                    sErrorType = "ImportTBError"
                    sMsg = "Not allow to blank," & vbCrLf & "at row " & i + 2 & "In Description for " & sWorksheetName & " worksheet"
                    Call gf_ErrorMessageHandling(dgvDetails, iRow, sErrorType, sMsg)
                    Return False


                End If

                'if code exceed 20 characters
                If clsExtended.IsDBStrNull(dtTB.Rows(i)(0)).Length > 20 Then
                    sErrorType = "ImportTBError"
                    sMsg = "Code is over 20 characters, at Row " & i + 2 & " in " & sWorksheetName & " Worksheet" & vbCrLf & "please truncate the number of character before import"
                    Call gf_ErrorMessageHandling(dgvDetails, iRow, sErrorType, sMsg)
                    Return False
                End If
                'if Description exceed 100 characters
                If clsExtended.IsDBStrNull(dtTB.Rows(i)(1)).Length > 100 Then
                    sErrorType = "ImportTBError"
                    sMsg = "Description is over 100 characters, at Row " & i + 2 & " in " & sWorksheetName & " Worksheet" & vbCrLf & "please truncate the number of character before import"
                    Call gf_ErrorMessageHandling(dgvDetails, iRow, sErrorType, sMsg)
                    Return False
                End If

                'prevent Invalid Value for Debit
                If clsExtended.IsDBStrNull(dtTB.Rows(i)(2)).Length > 0 Then
                    ' A non-empty debit must pass IsNumeric. An empty debit is allowed and is
                    ' treated as zero later by IsDBNumberNull.
                    If IsNumeric(dtTB.Rows(i)(2)) = False Then
                        sErrorType = "ImportTBError"
                        sMsg = "Invalid value in debit," & vbCrLf & "at row " & i + 2 & " in " & sWorksheetName & " Worksheet, is allow number only"
                        Call gf_ErrorMessageHandling(dgvDetails, iRow, sErrorType, sMsg)
                        Return False
                    End If
                End If

                If clsExtended.IsDBStrNull(dtTB.Rows(i)(3)).Length > 0 Then
                    If IsNumeric(dtTB.Rows(i)(3)) = False Then
                        sErrorType = "ImportTBError"
                        sMsg = "Invalid value in credit," & vbCrLf & "at row " & i + 2 & " in " & sWorksheetName & " Worksheet, is allow number only"
                        Call gf_ErrorMessageHandling(dgvDetails, iRow, sErrorType, sMsg)
                        Return False
                    End If
                End If
                'prevent total of more than 13 digits
                If clsExtended.IsDBStrNull(dtTB.Rows(i)(2)) <> "" Then
                    Try
                        ' The limit is 10^13, so 9999999999999.99 passes and 10000000000000 fails.
                        ' This keeps the integer part to 13 digits.
                        If CDbl(clsExtended.IsDBStrNull(dtTB.Rows(i)(2))) >= 10 ^ 13 Then
                            sErrorType = "ImportTBError"
                            sMsg = "Invalid Value,Please enter value less than 13 digits, " & vbCrLf & "at row " & i + 2 & " in Debit for " & sWorksheetName & " worksheet"
                            Call gf_ErrorMessageHandling(dgvDetails, iRow, sErrorType, sMsg)
                            Return False
                        End If
                    Catch ex As Exception
                        ' CDbl can still fail where IsNumeric passed, for example on an
                        ' overflowing value. That case gets the same number-only message.
                        sErrorType = "ImportTBError"
                        sMsg = "Invalid value in debit," & vbCrLf & "at row " & i + 2 & " in " & sWorksheetName & " Worksheet, is allow number only"
                        Call gf_ErrorMessageHandling(dgvDetails, iRow, sErrorType, sMsg)
                        Return False

                    End Try

                End If
                If clsExtended.IsDBStrNull(dtTB.Rows(i)(3)) <> "" Then
                    Try
                        ' Same 13-digit limit and conversion-failure handling as for the debit
                        ' column, applied to the credit column.
                        If CDbl(clsExtended.IsDBStrNull(dtTB.Rows(i)(3))) >= 10 ^ 13 Then
                            sErrorType = "ImportTBError"
                            sMsg = "Invalid Value,Please enter value less than 13 digits, " & vbCrLf & "at row " & i + 2 & " in Credit for " & sWorksheetName & " worksheet"
                            Call gf_ErrorMessageHandling(dgvDetails, iRow, sErrorType, sMsg)
                            Return False
                        End If
                    Catch ex As Exception
                        sErrorType = "ImportTBError"
                        sMsg = "Invalid value in credit," & vbCrLf & "at row " & i + 2 & " in " & sWorksheetName & " Worksheet, is allow number only"
                        Call gf_ErrorMessageHandling(dgvDetails, iRow, sErrorType, sMsg)
                        Return False

                    End Try
                End If
            Next

        Catch ex As Exception
            Return False
        End Try

    End Function


    ' Create Table Column for Trial Balance
    Public Sub gf_CreateTableColumn(ByRef lDataset As DataSet)
        Try
            ' Builds an empty trial-balance table: text code and description, and Double debit and
            ' credit.
            Dim dtTB As New DataTable("ImportTable")

            With dtTB
                .Columns.Add("Code", GetType(String))
                .Columns.Add("Desc", GetType(String))
                .Columns.Add("Debit", GetType(Double))
                .Columns.Add("Credit", GetType(Double))
            End With
            'Clear Existing Table
            If lDataset.Tables.Count > 0 Then
                ' Removes every existing table, so the new table is always Tables(0) afterward.
                ' Any exception is swallowed, and the caller gets no sign of it.
                lDataset.Tables.Clear()
            End If

            'Add Table to the dataset
            lDataset.Tables.Add(dtTB)

        Catch ex As Exception

        End Try
    End Sub

    'Remove unchange code which debit and credit is empty
    Public Function gf_ExcludeZeroAmtNotRE(ByRef sEntityCode As String, _
                                           ByRef lExcelDataset As DataSet) As Boolean

        Try

            ' Rounds both amounts on every row to two places. It then removes rows whose debit and
            ' credit are both zero, except those whose COA is mapped as a source account for the
            ' retained-earnings code of this group and entity.
            gf_ExcludeZeroAmtNotRE = True

            Dim intRow As Integer
            Dim ds As New DataSet
            Dim sSQLstmt As String
            Dim drList() As DataRow
            Dim sAccSource As String

            ' Looks up the source codes mapped to the retained-earnings account for the current
            ' group and entity. The entity code has its single quotes doubled before it is placed
            ' in the SQL text.
            sSQLstmt = "SELECT AccSource " _
                        & "FROM Trx_COAMap WITH (NOLOCK) " _
                        & "WHERE GroupCode = '" & GroupId & "' " _
                        & "AND EntityCode = '" & If(sEntityCode, "").Replace("'", "''") & "' " _
                        & "AND       Fin_COA_Code = '" & gRetainedEarning & "'"
            ds = clsConnection.gf_ExecuteDataset(sSQLstmt)

            With lExcelDataset

                'Excel rounding value
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Math.Round uses round-half-to-even by default. An amount of 0.004
                            ' therefore becomes 0, and such a row can then be removed as zero
                            ' below.
                            For intRow = 0 To .Rows.Count - 1
                                '----- Round off to 2 decimal places =========================

                                .Rows(intRow).Item("Debit") = Math.Round(clsExtended.IsDBNumberNull(.Rows(intRow).Item("Debit")), 2)
                                .Rows(intRow).Item("Credit") = Math.Round(clsExtended.IsDBNumberNull(.Rows(intRow).Item("Credit")), 2)
                                '----- Round off to 2 decimal places =========================

                            Next

                        End If
                    End With
                End If

                'Check here is code not equal to retained earning and no debit/credit
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Walks backwards so that RemoveAt only shifts rows that have already
                            ' been visited. A forward loop would skip the row after each removal.
                            For intRow = .Rows.Count - 1 To 0 Step -1

                                If clsExtended.IsDBNumberNull(.Rows(intRow).Item("Debit")) = 0 And clsExtended.IsDBNumberNull(.Rows(intRow).Item("Credit")) = 0 Then
                                    If ds.Tables.Count > 0 Then
                                        sAccSource = CStr(.Rows(intRow).Item("COA"))
                                        sAccSource = sAccSource.Replace("'", "''")
                                        ' The code is escaped for the DataTable.Select filter
                                        ' expression. A match means the code is a
                                        ' retained-earnings source, and the row is kept even with
                                        ' zero amounts.
                                        drList = ds.Tables(0).Select("AccSource = '" & sAccSource & "'")
                                        If drList.Length = 0 Then .Rows.RemoveAt(intRow)
                                    Else
                                        ' With no lookup table at all, every zero-amount row is
                                        ' dropped. A lookup table with no rows has the same
                                        ' effect, through the empty match above.
                                        .Rows.RemoveAt(intRow)
                                    End If

                                End If

                            Next

                        End If
                    End With
                End If
                '----------------------------------------------------------------------------

            End With

        Catch ex As Exception
            ' A failure, such as a DBNull COA in CStr, returns False after some rows may already
            ' have been rounded or removed.
            gf_ExcludeZeroAmtNotRE = False

        End Try
    End Function

    'rounding difference computation and error handling
    Public Function gf_RoundingDiffComputation(ByRef lExcelDataset As DataSet, ByRef sRoundingDiffCode As String, _
                                               ByRef sRoundingDiffDesc As String, ByRef intRoundingDiffRow As Integer, _
                                               ByRef dblUpperTresHold As Double, ByRef dblLowerTresHold As Double, _
                                               ByRef sErrorMsg As String, ByRef iErrorType As Integer) As Boolean

        Try
            ' Rounds every row and sums debit minus credit. If the rounded total is not zero, a
            ' balancing row is appended under sRoundingDiffCode, but only when the total lies
            ' inside the inclusive thresholds. iErrorType and sErrorMsg are set only for an
            ' out-of-range total.
            gf_RoundingDiffComputation = True
            intRoundingDiffRow = 0
            iErrorType = 0
            'iErrorType = 1 for Not Within Range
            Dim sng_TotalDebit As Double = 0
            Dim sng_TotalCredit As Double = 0
            Dim sng_TotaRoundingDifferences As Double = 0
            Dim sng_Credit As Double = 0
            Dim sng_Debit As Double = 0
            Dim intRow As Integer
            Dim sng_RoundingDifferenceDebit As Double
            Dim sng_RoundingDifferenceCredit As Double

            sErrorMsg = ""

            sng_RoundingDifferenceDebit = 0
            sng_RoundingDifferenceCredit = 0

            'Excel rounding value
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Each row's rounded values are written back into the table before
                            ' they are added, so the stored amounts and the total agree.
                            For intRow = 0 To .Rows.Count - 1
                                sng_RoundingDifferenceDebit = 0
                                sng_RoundingDifferenceCredit = 0

                                .Rows(intRow).Item("Debit") = Math.Round(clsExtended.IsDBNumberNull(.Rows(intRow).Item("Debit")), 2)
                                .Rows(intRow).Item("Credit") = Math.Round(clsExtended.IsDBNumberNull(.Rows(intRow).Item("Credit")), 2)
                                sng_RoundingDifferenceDebit = CDbl(.Rows(intRow).Item("Debit"))
                                sng_RoundingDifferenceCredit = CDbl(.Rows(intRow).Item("Credit"))

                                ' A positive total means debits exceed credits. For example,
                                ' debits 100.00 and credits 99.98 give +0.02.
                                sng_TotaRoundingDifferences += sng_RoundingDifferenceDebit - sng_RoundingDifferenceCredit

                            Next

                        End If
                    End With
                End If
            End With

            'avoid 0.0002 value for rounding difference balance
            sng_TotaRoundingDifferences = Math.Round(sng_TotaRoundingDifferences, 2)

            'Insert Row
            'Execute if the value is not 0
            If sng_TotaRoundingDifferences <> 0 Then
                'Check RoundingDiffCode Is Empty
                If clsExtended.IsDBStrNull(sRoundingDiffCode) <> "" Then
                    'Check the value within the range
                    If sng_TotaRoundingDifferences <= clsExtended.IsDBNumberNull(dblUpperTresHold) And sng_TotaRoundingDifferences >= clsExtended.IsDBNumberNull(dblLowerTresHold) Then
                        ' The balancing row takes the opposite side of the difference. A +0.02
                        ' total becomes a 0.02 credit, and a -0.02 total becomes a 0.02 debit, so
                        ' the table then sums to zero.
                        Dim dr As DataRow = lExcelDataset.Tables(0).NewRow
                        dr.Item("COA") = sRoundingDiffCode
                        dr.Item("Level4") = sRoundingDiffDesc
                        If sng_TotaRoundingDifferences > 0 Then
                            dr.Item("Debit") = 0
                            dr.Item("Credit") = sng_TotaRoundingDifferences
                        Else
                            dr.Item("Debit") = sng_TotaRoundingDifferences * -1
                            dr.Item("Credit") = 0
                        End If

                        'Execute Insert
                        lExcelDataset.Tables(0).Rows.Add(dr)

                        ' The new row's 1-based position, which is the row count after the add. It
                        ' stays 0 when no row is added.
                        intRoundingDiffRow = lExcelDataset.Tables(0).Rows.Count
                    Else
                        ' With thresholds of -1 and 1, a total of 1.50 ends here and no row is
                        ' added.
                        iErrorType = 1
                        sErrorMsg = "NotWithinRange"
                        Return False

                    End If
                Else
                    ' A non-zero difference with a blank rounding code fails with iErrorType 0 and
                    ' an empty message. Callers can use that to tell it apart from the
                    ' out-of-range case.
                    Return False

                End If
            End If


        Catch ex As Exception
            gf_RoundingDiffComputation = False
        End Try
    End Function

    Public Function gf_TrancateCodeSpace(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_TrancateCodeSpace = True

            Dim intRow As Integer
            Dim sCodeWithSpace As String

            'Remove spaces in code
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For intRow = 0 To .Rows.Count - 1

                                sCodeWithSpace = clsExtended.IsDBStrNull(.Rows(intRow).Item("COA"))

                                ' Only the ordinary space character is removed, so "1000 10"
                                ' becomes "100010". Tabs and other whitespace are left in place.
                                sCodeWithSpace = sCodeWithSpace.Replace(" ", "")

                                .Rows(intRow).Item("COA") = sCodeWithSpace

                            Next

                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' A failure part-way leaves earlier rows already changed.
            Return False

        End Try
    End Function
#End Region
End Class
