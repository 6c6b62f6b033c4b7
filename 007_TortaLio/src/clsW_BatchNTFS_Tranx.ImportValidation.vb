' Checks an imported NTFS Excel template against the notes setup tables before it is saved.
' gf_ValidatedImportDataRateExcel reads sub category codes from row index 4 and sub transaction
' codes from column 0 of the data worksheet into lookup tables owned by the caller. It checks
' those codes against M_NotesV2_Setup_SubCategory and M_NotesV2_Setup_SubTranx, then fills the
' rate lookup tables from the rate worksheet. gf_ExcelTemplateValidate uses the filled tables to
' find the cells that the formula setup requires to be zero, and only then calls gf_ImportTemp and
' writes an audit entry. Both methods log problems to tblErrorLog and share the ByRef
' blnCallSaveFunction flag, which they only ever set to False.
Imports System.Data.SqlClient
Imports System.Globalization
Imports DrateTix
Imports FMergeBusiness

Partial Public Class clsW_BatchNTFS_Tranx
    Inherits clsData

    ''' <summary>
    ''' Turns a sub category or sub transaction code into an invariant-culture decimal literal for
    ''' the SQL IN lists built below. Whitespace, a leading sign and a decimal point are allowed,
    ''' but thousands separators and exponents are not. So " 12.50 " becomes "12.50" and "-3" stays
    ''' "-3", while "1,000" or an empty value throws FormatException, which the caller's Catch turns
    ''' into a False result.
    ''' </summary>
    Private Shared Function gf_NTFSCodeNumericLiteral(ByVal oCode As Object) As String
        Dim sCode As String = Convert.ToString(oCode, CultureInfo.InvariantCulture)
        ' Decimal keeps the scale of its input, so trailing zeros survive the round trip: "5.0"
        ' comes back as "5.0", not "5".
        Dim dCode As Decimal = Decimal.Parse(sCode, NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture)
        Return dCode.ToString(CultureInfo.InvariantCulture)
    End Function


    ''' <summary>
    ''' Checks the data worksheet in stages, then collects the rate worksheet codes, and returns
    ''' False if any data-worksheet stage logged an error. Stage one maps each code to a column name
    ''' in dtblNTFSDataSubCat and to a row index in dtblNTFSDataSubTranx. Stage two checks the codes
    ''' against iFinNote's setup, stage three compares counts when chkValidatedTemplate is ticked,
    ''' and stage four fills the rate tables. The lookup tables are appended to and never cleared,
    ''' so rows already in them count as duplicates.
    ''' </summary>
    Private Function gf_ValidatedImportDataRateExcel( _
        ByRef dsExcelImport As DataSet, _
        ByRef dsRateWorksheet As DataSet, _
        ByRef iDataColumnCheckIndex As Integer, _
        ByRef iDataRowCheckIndex As Integer, _
        ByRef iRateColumnCheckIndex As Integer, _
        ByRef iRateRowCheckIndex As Integer, _
        ByRef tblErrorLog As DataTable, _
        ByRef sOriWsName As String, _
        ByRef iFinNote As Integer, _
        ByRef dtblNTFSDataSubCat As DataTable, _
        ByRef dtblNTFSDataSubTranx As DataTable, _
        ByRef dtblNTFSRateSubCat As DataTable, _
        ByRef dtblNTFSRateSubTranx As DataTable, _
        ByRef dgvDetail As FMerge_DataGridViewEntry, _
        ByRef iRow As Integer, _
        ByRef chkValidatedTemplate As CheckBox, _
        ByRef blnCallSaveFunction As Boolean _
        ) As Boolean

        '-----------------------------------------------------------------
        'Objective: Compare data subcategory range between Excel template and Database
        '           Compare data ranges between the Excel Template and Database
        '           Just compare NTFS Sub Category range and the range between Excel template and database
        '           Same should be done for the currency part too
        '           Rate worksheet is needed to be validate range for column which incorporates with rate sub category and rate sub transaction
        '-----------------------------------------------------------------
        Try
            ' This is the return value. It is cleared together with blnCallSaveFunction on every
            ' logged data-worksheet error.
            Dim blnValidatedData As Boolean = True
            ' Gates the later stages: once any check fails, the setup queries, the template count
            ' check and the rate worksheet scan are all skipped.
            Dim blnNextValid As Boolean = True

            Dim iRunningNo As Integer
            Dim sDataQuery As String
            Dim strColumn, strSubCatDesc, strRow, strSubTranxDesc As String

            ' Both IN lists start with "0" so the SQL stays well formed when no codes were
            ' collected; stored codes 3 and 7 give "0,3,7".
            Dim sExtractDataSubCat As String = "0"
            Dim sExtractDataSubTranx As String = "0"
            Dim dsSetupGroupMerge As New DataSet
            With dsExcelImport
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' A missing or empty first table skips collection entirely, which leaves
                        ' both IN lists as "0" unless the lookup tables already held rows.
                        If .Rows.Count > 0 Then
                            'Retrieving data from Excel template for Data Worksheet
                            'Validate data for Data Worksheet
                            For iRunningNo = 1 To iDataColumnCheckIndex
                                ' Sub category codes sit in row index 4 (the fifth row), in
                                ' columns 1 to iDataColumnCheckIndex inclusive, and a blank cell
                                ' is skipped without error. An index past the last row or column
                                ' throws and ends in the Catch.
                                If Trim(clsExtended.IsDBStrNull(.Rows(4).Item(iRunningNo))) <> "" Then
                                    strSubCatDesc = ""
                                    strColumn = ""
                                    ' An empty strSubCatDesc after this call is treated as an
                                    ' unrecognised code.
                                    Call pclsMAutomationNTFSTemplateSetup.gf_ValidatedNTFSSubCat(Trim(clsExtended.IsDBStrNull(.Rows(4).Item(iRunningNo))), strSubCatDesc)
                                    ' The DataTable column name is what gets logged and stored;
                                    ' gf_ExcelTemplateValidate later uses it to read cells by
                                    ' name.
                                    strColumn = .Columns(iRunningNo).ColumnName

                                    'Throw an error if ValidateSubCat return no value  i.e. "" , else populate the result in the Data Table
                                    If strSubCatDesc = "" Then
                                        'Do error catching here
                                        Call pclsMAutomationNTFSTemplateSetup.ps_ImportNTFSExcelValidation(tblErrorLog, strColumn, 4, sOriWsName, 12, "NTFS sub category")
                                        blnCallSaveFunction = False
                                        blnValidatedData = False
                                        blnNextValid = False
                                    End If
                                    If strSubCatDesc <> "" Then
                                        'Return a result
                                        'Do a duplicate check before inserting
                                        Dim dtrDuplicateCheck() As DataRow
                                        Dim dtrNew As DataRow

                                        ' A code may appear in only one column. A later column
                                        ' with the same code is logged as a duplicate, and the
                                        ' first column's mapping is kept.
                                        dtrDuplicateCheck = dtblNTFSDataSubCat.Select("Fin_Notes_SubCategory_Code = '" & strSubCatDesc & "'")
                                        If dtrDuplicateCheck.Length = 0 Then
                                            dtrNew = dtblNTFSDataSubCat.NewRow()
                                            dtrNew.Item("Fin_Notes_SubCategory_Code") = strSubCatDesc
                                            dtrNew.Item("ColumnName") = strColumn
                                            dtblNTFSDataSubCat.Rows.Add(dtrNew)
                                        Else
                                            'Do error catching here
                                            Call pclsMAutomationNTFSTemplateSetup.ps_ImportNTFSExcelValidation(tblErrorLog, strColumn, 4, sOriWsName, 5, "NTFS sub category")
                                            blnCallSaveFunction = False
                                            blnValidatedData = False
                                            blnNextValid = False
                                        End If
                                    End If
                                End If
                            Next

                            ' Sub transaction codes are read from column 0 of row indexes 6 to
                            ' iDataRowCheckIndex inclusive, so row index 5 is never inspected.
                            For iRunningNo = 6 To iDataRowCheckIndex
                                If Trim(clsExtended.IsDBStrNull(.Rows(iRunningNo).Item(0))) <> "" Then
                                    strSubTranxDesc = ""
                                    strRow = ""
                                    Call pclsMAutomationNTFSTemplateSetup.gf_ValidatedNTFSSubTranx(Trim(clsExtended.IsDBStrNull(.Rows(iRunningNo).Item(0))), strSubTranxDesc)
                                    ' strRow is always the name of column 0; the offending row is
                                    ' identified by iRunningNo in the log call.
                                    strRow = .Columns(0).ColumnName

                                    'Throw an error if ValidateSubTranx return no value  i.e. "" , else populate the result in the Data Table
                                    If strSubTranxDesc = "" Then
                                        'Do error catching here
                                        Call pclsMAutomationNTFSTemplateSetup.ps_ImportNTFSExcelValidation(tblErrorLog, strRow, iRunningNo, sOriWsName, 12, "NTFS sub transaction")

                                        blnCallSaveFunction = False
                                        blnValidatedData = False
                                        blnNextValid = False
                                    End If

                                    If strSubTranxDesc <> "" Then
                                        'Do a duplicate check before inserting
                                        Dim dtrDuplicateCheck() As DataRow
                                        Dim dtrNew As DataRow

                                        ' As with columns, the first row carrying a code keeps its
                                        ' RowIndex, and any later row with the same code is
                                        ' logged.
                                        dtrDuplicateCheck = dtblNTFSDataSubTranx.Select("Fin_Notes_SubTranx_Code = '" & strSubTranxDesc & "'")
                                        If dtrDuplicateCheck.Length = 0 Then
                                            dtrNew = dtblNTFSDataSubTranx.NewRow()
                                            dtrNew.Item("Fin_Notes_SubTranx_Code") = strSubTranxDesc
                                            ' RowIndex is the DataTable row index, which
                                            ' gf_ExcelTemplateValidate uses to address
                                            ' dsExcelImport.Tables(0).Rows directly.
                                            dtrNew.Item("RowIndex") = iRunningNo
                                            dtblNTFSDataSubTranx.Rows.Add(dtrNew)
                                        Else
                                            'Do error catching here
                                            Call pclsMAutomationNTFSTemplateSetup.ps_ImportNTFSExcelValidation(tblErrorLog, strRow, iRunningNo, sOriWsName, 5, "NTFS sub transaction")
                                            blnCallSaveFunction = False
                                            blnValidatedData = False
                                            blnNextValid = False
                                        End If
                                    End If
                                End If

                            Next
                        End If
                    End With
                End If
            End With

            'Do comparison for sub category and sub transaction.
            If blnNextValid = True Then

                Dim blnValidTemplate As Boolean = True
                'Sub Category
                With dtblNTFSDataSubCat
                    If .Rows.Count > 0 Then
                        For iRunningNo = 0 To .Rows.Count - 1
                            ' Every stored code passes through gf_NTFSCodeNumericLiteral, so a
                            ' non-numeric code throws here and never reaches the query.
                            sExtractDataSubCat = sExtractDataSubCat & "," & gf_NTFSCodeNumericLiteral(.Rows(iRunningNo).Item("Fin_Notes_SubCategory_Code"))
                        Next
                    End If
                End With

                'Sub Tranx
                With dtblNTFSDataSubTranx
                    If .Rows.Count > 0 Then
                        For iRunningNo = 0 To .Rows.Count - 1
                            sExtractDataSubTranx = sExtractDataSubTranx & "," & gf_NTFSCodeNumericLiteral(.Rows(iRunningNo).Item("Fin_Notes_SubTranx_Code"))
                        Next
                    End If
                End With

                'Retrieve all values to be compared from M_NotesV2_Setup_SubCategory
                sDataQuery = "SELECT * FROM M_NotesV2_Setup_SubCategory WITH (NOLOCK) WHERE Fin_Notes_Code = '" & iFinNote & "' AND Fin_Notes_SubCategory_Code IN (" & sExtractDataSubCat & ")"

                ' Zero rows means none of the template's sub category codes belong to this note.
                ' Partial matches pass this step.
                dsSetupGroupMerge = clsConnection.gf_ExecuteDataset(sDataQuery)

                With dsSetupGroupMerge
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count = 0 Then
                                Call pclsMAutomationNTFSTemplateSetup.ps_ImportNTFSExcelValidation(tblErrorLog, "", "", sOriWsName, 13, FMergeBusiness.clsError.resourcesError.GetString("NoDataImport"))
                                blnValidatedData = False
                                blnCallSaveFunction = False
                                blnValidTemplate = False
                                blnNextValid = False
                            End If
                        End With
                    End If
                End With


                'Sub Tranx
                If blnValidTemplate = True Then
                    ' Runs only when the sub category query found a match, so at most one "no
                    ' data" entry is logged per call.
                    sDataQuery = "SELECT * FROM M_NotesV2_Setup_SubTranx WITH (NOLOCK) WHERE Fin_Notes_Code = '" & iFinNote & "' AND Fin_Notes_SubTranx_Code IN (" & sExtractDataSubTranx & ")"

                    dsSetupGroupMerge = clsConnection.gf_ExecuteDataset(sDataQuery)

                    With dsSetupGroupMerge
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count = 0 Then
                                    Call pclsMAutomationNTFSTemplateSetup.ps_ImportNTFSExcelValidation(tblErrorLog, "", "", sOriWsName, 13, FMergeBusiness.clsError.resourcesError.GetString("NoDataImport"))
                                    blnCallSaveFunction = False
                                    blnValidatedData = False
                                    blnValidTemplate = False
                                    blnNextValid = False
                                End If
                            End With
                        End If
                    End With
                End If

                'Checking whether the template input is correct
                If blnValidTemplate = True Then
                    ' With the box ticked, the template must carry exactly as many codes as the
                    ' note's setup. For example, 5 setup sub categories against 4 collected
                    ' columns logs missing columns. Only the counts are compared.
                    If chkValidatedTemplate.Checked = True Then
                        Dim iSubCatCount As Integer = 0
                        Dim iSubTranxCount As Integer = 0

                        'Checking template for sub category
                        sDataQuery = "SELECT * FROM M_NotesV2_Setup_SubCategory WITH (NOLOCK) WHERE Fin_Notes_Code = '" & iFinNote & "'"

                        ' This query has no IN filter, so it counts every sub category set up for
                        ' the note.
                        dsSetupGroupMerge = clsConnection.gf_ExecuteDataset(sDataQuery)

                        With dsSetupGroupMerge
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        ' An empty result leaves the count at 0, which fails the
                                        ' comparison whenever any column was collected.
                                        iSubCatCount = .Rows.Count
                                    End If
                                End With
                            End If
                        End With

                        'Checking template for sub tranx
                        sDataQuery = "SELECT * FROM M_NotesV2_Setup_SubTranx WITH (NOLOCK) WHERE Fin_Notes_Code = '" & iFinNote & "'"

                        dsSetupGroupMerge = clsConnection.gf_ExecuteDataset(sDataQuery)

                        With dsSetupGroupMerge
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        iSubTranxCount = .Rows.Count
                                    End If
                                End With
                            End If
                        End With

                        If iSubCatCount <> dtblNTFSDataSubCat.Rows.Count Then
                            Call pclsMAutomationNTFSTemplateSetup.ps_ImportNTFSExcelValidation(tblErrorLog, "", "", sOriWsName, 13, "Incorrect template for " & sOriWsName & ": There are missing column(s) in imported file ")
                            blnValidatedData = False
                            blnValidTemplate = False
                            blnCallSaveFunction = False
                            blnNextValid = False
                        End If

                        ' The row count is checked only if the column count matched, so at most
                        ' one template error is logged.
                        If blnValidTemplate = True Then
                            If iSubTranxCount <> dtblNTFSDataSubTranx.Rows.Count Then
                                Call pclsMAutomationNTFSTemplateSetup.ps_ImportNTFSExcelValidation(tblErrorLog, "", "", sOriWsName, 13, "Incorrect template " & sOriWsName & ": There are missing row(s) in imported file ")
                                blnCallSaveFunction = False
                                blnValidatedData = False
                                blnValidTemplate = False
                                blnNextValid = False
                            End If
                        End If

                    End If
                End If
            End If

            'Validate data for Rate Worksheet
            If blnNextValid = True Then


                ' The rate worksheet is scanned with the same layout as the data worksheet but
                ' logs nothing. Unrecognised or duplicate codes are skipped, and the return value
                ' and save flag are left unchanged.
                If dsRateWorksheet.Tables.Count > 0 Then
                    With dsRateWorksheet.Tables(0)
                        If .Rows.Count > 0 Then
                            For iRunningNo = 1 To iRateColumnCheckIndex
                                If Trim(clsExtended.IsDBStrNull(.Rows(4).Item(iRunningNo))) <> "" Then
                                    Dim blnValidatedRate As Boolean = True
                                    Dim strRateSubCatDesc As String = ""
                                    Dim strRateColumn As String = ""
                                    Call pclsMAutomationNTFSTemplateSetup.gf_ValidatedNTFSSubCat(Trim(clsExtended.IsDBStrNull(.Rows(4).Item(iRunningNo))), strRateSubCatDesc)
                                    strRateColumn = .Columns(iRunningNo).ColumnName

                                    'Throw an error if ValidateSubCat return no value  i.e. "" , else populate the result in the Data Table
                                    If strRateSubCatDesc <> "" Then
                                        'Return a result
                                        'Do a duplicate check before inserting
                                        Dim dtrDuplicateCheck() As DataRow
                                        Dim dtrNew As DataRow

                                        ' Duplicate rate sub category codes keep the first column
                                        ' seen.
                                        dtrDuplicateCheck = dtblNTFSRateSubCat.Select("Fin_Notes_SubCategory_Code = '" & strRateSubCatDesc & "'")
                                        If dtrDuplicateCheck.Length = 0 Then
                                            dtrNew = dtblNTFSRateSubCat.NewRow()
                                            dtrNew.Item("Fin_Notes_SubCategory_Code") = strRateSubCatDesc
                                            dtrNew.Item("ColumnName") = strRateColumn
                                            dtblNTFSRateSubCat.Rows.Add(dtrNew)
                                        End If
                                    End If
                                End If
                            Next

                            ' Rate rows are read from row 6 up to iRateRowCheckIndex, in the same
                            ' way as the data worksheet rows.
                            For iRunningNo = 6 To iRateRowCheckIndex
                                If Trim(clsExtended.IsDBStrNull(.Rows(iRunningNo).Item(0))) <> "" Then
                                    Dim blnValidatedRateTranx As Boolean = True
                                    Dim strRateSubTranxDesc As String = ""
                                    Dim strRateRow As String = ""
                                    Call pclsMAutomationNTFSTemplateSetup.gf_ValidatedNTFSSubTranx(Trim(clsExtended.IsDBStrNull(.Rows(iRunningNo).Item(0))), strRateSubTranxDesc)

                                    'Throw an error if ValidateSubTranx return no value  i.e. "" , else populate the result in the Data Table
                                    If strRateSubTranxDesc <> "" Then
                                        'Do a duplicate check before inserting
                                        Dim dtrDuplicateCheck() As DataRow
                                        Dim dtrNew As DataRow

                                        ' Duplicate rate sub transaction codes keep the first row
                                        ' seen.
                                        dtrDuplicateCheck = dtblNTFSRateSubTranx.Select("Fin_Notes_SubTranx_Code = '" & strRateSubTranxDesc & "'")
                                        If dtrDuplicateCheck.Length = 0 Then
                                            dtrNew = dtblNTFSRateSubTranx.NewRow()
                                            dtrNew.Item("Fin_Notes_SubTranx_Code") = strRateSubTranxDesc
                                            dtrNew.Item("RowIndex") = iRunningNo
                                            dtblNTFSRateSubTranx.Rows.Add(dtrNew)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End If


            ' True only when no data-worksheet check logged an error; the rate worksheet's content
            ' never affects it.
            Return blnValidatedData
        Catch Excep As Exception
            'If error found, exit from program
            gclsError.gf_ErrorHandler(Excep, False)
            ' Any exception, such as an out-of-range row or column index or a non-numeric code, is
            ' reported and ends validation as failed, while blnCallSaveFunction is left as it was.
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Runs the notes report procedure and checks that the cells marked ValidatedZero in the note's
    ''' formula setup hold zero. When everything passed and saving is still allowed, it hands the
    ''' data to gf_ImportTemp and records an audit entry. It must run after
    ''' gf_ValidatedImportDataRateExcel has filled the lookup tables; with empty tables no formula
    ''' row finds its cell, and the zero check passes silently.
    ''' </summary>
    Private Function gf_ExcelTemplateValidate( _
        ByRef dgvDetail As FMerge_DataGridViewEntry, _
        ByRef dsExcelImport As DataSet, _
        ByRef dsRateWorksheet As DataSet, _
        ByRef iFinNote As Integer, _
        ByRef intDgvRow As Integer, _
        ByRef cboPeriod As DrateTix.FMerge_LookUp, _
        ByRef sEntity As String, _
        ByRef dClosingRate As Decimal, _
        ByRef dAverageRate As Decimal, _
        ByRef dPreviousClosingRate As Decimal, _
        ByRef strImportLocation As String, _
        ByRef sWorksheetName As String, _
        ByRef sFormName As String, _
        ByRef tblErrorLog As DataTable, _
        ByRef dtblNTFSDataSubCat As DataTable, _
        ByRef dtblNTFSDataSubTranx As DataTable, _
        ByRef dtblNTFSRateSubCat As DataTable, _
        ByRef dtblNTFSRateSubTranx As DataTable, _
        ByRef sCommentOne As String, _
        ByRef sCommentTwo As String, _
        ByRef blnCallSaveFunction As Boolean _
        ) As Boolean
        '-----------------------------------------------------------------
        'Objective: To validate data coming from excel template before inserting into temporary table
        '-----------------------------------------------------------------
        Dim blnValidatedData As Boolean
        Try
            blnValidatedData = True
            Dim strSQLQuery As String
            Dim dsData As New DataSet
            Dim dsValidation As New DataSet
            ' Each parameter name must match the stored procedure's. The array declared below has
            ' 18 slots (indexes 0 to 17), and every slot is filled.
            Dim sqlParam_iFinGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim sqlParam_iFinParent As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim sqlParam_iFinEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim sqlParam_iFinToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim sqlParam_bRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim sqlParam_bGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim sqlParam_CashFlow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim sqlParam_iFinNote As New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            Dim sqlParam_iProcessTranx As New SqlParameter("@Transaction", SqlDbType.Int)
            Dim sqlParam_iProcessCat As New SqlParameter("@Category", SqlDbType.Int)
            Dim sqlParam_iView As New SqlParameter("@iView", SqlDbType.Int)
            Dim sqlParam_iProcessType As New SqlParameter("@iProcessType", SqlDbType.Int)
            Dim sqlParam_bColumnAlternateText As New SqlParameter("@ColumnAlternateText", SqlDbType.Bit)
            Dim sqlParam_bRowAlternateText As New SqlParameter("@RowAlternateText", SqlDbType.Bit)
            Dim sqlParam_ShowHiddenColumn As New SqlParameter("@ShowHiddenColumn", SqlDbType.Bit)
            Dim sqlParam_ShowHiddenRow As New SqlParameter("@ShowHiddenRow", SqlDbType.Bit)
            Dim sqlParam_ShowHiddenTransactionDesc As New SqlParameter("@ShowHiddenTransactionDesc", SqlDbType.Bit)
            Dim sqlParam_iRptType As New SqlParameter("@RptType", SqlDbType.Int)
            Dim arrsqlParameter(17) As SqlParameter

            sqlParam_iFinGroup.Value = FMergeBusiness.clsData.GroupId
            sqlParam_iFinParent.Value = Nothing
            sqlParam_iFinEntity.Value = sEntity
            sqlParam_iFinToPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            sqlParam_bRemoveZero.Value = 0
            sqlParam_bGroupOnly.Value = 1
            sqlParam_CashFlow.Value = 0
            sqlParam_iFinNote.Value = iFinNote
            sqlParam_iProcessTranx.Value = 4
            sqlParam_iProcessCat.Value = 4
            sqlParam_iView.Value = 1
            sqlParam_iProcessType.Value = 3
            sqlParam_bColumnAlternateText.Value = False
            sqlParam_bRowAlternateText.Value = False
            sqlParam_ShowHiddenColumn.Value = True
            sqlParam_ShowHiddenRow.Value = True
            sqlParam_ShowHiddenTransactionDesc.Value = True
            sqlParam_iRptType.Value = 1


            arrsqlParameter(0) = sqlParam_iFinGroup
            arrsqlParameter(1) = sqlParam_iFinParent
            arrsqlParameter(2) = sqlParam_iFinEntity
            arrsqlParameter(3) = sqlParam_iFinToPeriod
            arrsqlParameter(4) = sqlParam_bRemoveZero
            arrsqlParameter(5) = sqlParam_bGroupOnly
            arrsqlParameter(6) = sqlParam_CashFlow
            arrsqlParameter(7) = sqlParam_iFinNote
            arrsqlParameter(8) = sqlParam_iProcessTranx
            arrsqlParameter(9) = sqlParam_iProcessCat
            arrsqlParameter(10) = sqlParam_iView
            arrsqlParameter(11) = sqlParam_iProcessType
            arrsqlParameter(12) = sqlParam_bColumnAlternateText
            arrsqlParameter(13) = sqlParam_bRowAlternateText
            arrsqlParameter(14) = sqlParam_ShowHiddenColumn
            arrsqlParameter(15) = sqlParam_ShowHiddenRow
            arrsqlParameter(16) = sqlParam_ShowHiddenTransactionDesc
            arrsqlParameter(17) = sqlParam_iRptType

            ' dsData is not inspected here; it is only passed on to gf_ImportTemp.
            dsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_NotesReport_Ver2", arrsqlParameter)

            ' Only formula rows flagged ValidatedZero = 1 for this note are fetched; each names a
            ' sub category and a sub transaction whose crossing cell must be zero.
            strSQLQuery = "SELECT * FROM M_NotesV2_Setup_Formula WITH (NOLOCK) WHERE Fin_Notes_Code = '" & iFinNote & "' AND ValidatedZero = 1"

            dsValidation = clsConnection.gf_ExecuteDataset(strSQLQuery)

            With dsValidation
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim iRunningNo As Integer

                            For iRunningNo = 0 To .Rows.Count - 1
                                Dim sCategoryCode As String = ""
                                Dim sTranxCode As String = ""
                                Dim sCategoryRowIndex As String = ""
                                Dim sTranxRowIndex As String = ""
                                Dim dtrNTFSDataSubCat() As DataRow
                                Dim dtrNTFSDataSubTranx() As DataRow

                                ' Each formula row is mapped to a cell through the lookup tables:
                                ' its sub category gives the column name and its sub transaction
                                ' gives the row index. For example, sub category 3 stored with
                                ' column name X and sub transaction 10 stored with RowIndex 8 lead
                                ' to reading Rows(8).Item(X) of the data worksheet.
                                dtrNTFSDataSubCat = dtblNTFSDataSubCat.Select("Fin_Notes_SubCategory_Code = '" & .Rows(iRunningNo).Item("Fin_Notes_SubCategory_Code") & "'")
                                If dtrNTFSDataSubCat.Length > 0 Then
                                    sCategoryCode = dtrNTFSDataSubCat(0).Item("Fin_Notes_SubCategory_Code")
                                    sCategoryRowIndex = dtrNTFSDataSubCat(0).Item("ColumnName")
                                End If

                                dtrNTFSDataSubTranx = dtblNTFSDataSubTranx.Select("Fin_Notes_SubTranx_Code = '" & .Rows(iRunningNo).Item("Fin_Notes_SubTranx_Code") & "'")
                                If dtrNTFSDataSubTranx.Length > 0 Then
                                    sTranxCode = dtrNTFSDataSubTranx(0).Item("Fin_Notes_SubTranx_Code")
                                    ' RowIndex is held as a string here and converted back with
                                    ' CInt when the cell is read.
                                    sTranxRowIndex = dtrNTFSDataSubTranx(0).Item("RowIndex")
                                End If

                                ' A formula row whose sub category or sub transaction is absent
                                ' from the template is skipped, not logged.
                                If sCategoryCode <> "" Then
                                    If sTranxCode <> "" Then
                                        ' Any nonzero value, positive or negative, is logged with
                                        ' its column name and row index. Checking continues, so
                                        ' every offending cell is reported in one pass.
                                        If clsExtended.IsDBNumberNull(dsExcelImport.Tables(0).Rows(CInt(sTranxRowIndex)).Item(sCategoryRowIndex)) <> 0 Then
                                            Call pclsMAutomationNTFSTemplateSetup.ps_ImportNTFSExcelValidation(tblErrorLog, sCategoryRowIndex, sTranxRowIndex, sWorksheetName, 13, "Value must be equal zero")
                                            blnCallSaveFunction = False
                                            blnValidatedData = False
                                        End If
                                    End If
                                End If

                            Next
                        End If
                    End With
                End If
            End With

            Dim strSystemDateTime As String
            Dim sFromPeriodCode As String
            Dim sToPeriodCode As String


            ' Saving needs both this method's result and the shared flag. If the earlier
            ' validation left blnCallSaveFunction False, gf_ImportTemp is not called even when the
            ' zero checks passed, and the method still returns True.
            If blnValidatedData = True Then
                If blnCallSaveFunction = True Then
                    If gf_ImportTemp(dClosingRate, dAverageRate, dPreviousClosingRate, dsExcelImport, dsRateWorksheet, dsData, iFinNote, _
                                       cboPeriod, sEntity, dtblNTFSDataSubCat, dtblNTFSDataSubTranx, dtblNTFSRateSubCat, dtblNTFSRateSubTranx, _
                                       sCommentOne, sCommentTwo) = False Then
                        ' A failed temporary import returns False before any audit entry is
                        ' written.
                        Return False
                    End If

                    'Inserting into Audit
                    sFromPeriodCode = ""
                    sToPeriodCode = ""
                    strSystemDateTime = ""
                    ' sFromPeriodCode and sToPeriodCode are reset first and then passed with the
                    ' selected period code to this call, for the audit record.
                    Call clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFromPeriodCode, sToPeriodCode)
                    ' The grid row's Description cell is what is recorded as the system date-time
                    ' in the audit entry.
                    strSystemDateTime = dgvDetail.Rows(intDgvRow).Cells("Description").Value
                    ' An audit failure returns False even though gf_ImportTemp has already
                    ' succeeded.
                    If clsExtended.gf_AuditTrialInsert(sFormName, strImportLocation, sWorksheetName, "", "", "", "", "", strSystemDateTime, "", "", sFromPeriodCode, sToPeriodCode, "", "Import", True, "") = False Then
                        Return False
                    End If
                End If
            End If

            Return blnValidatedData
        Catch Excep As Exception
            'If error found, exit from program
            gclsError.gf_ErrorHandler(Excep, False)
            ' The exception is reported without changing blnCallSaveFunction.
            blnValidatedData = False
        End Try
        ' This line is reached only after the Catch. It returns False, because the Catch sets
        ' blnValidatedData to False.
        Return blnValidatedData
    End Function

End Class
