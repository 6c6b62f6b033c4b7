' Maintains the M_COA_Dictionary table for a WinForms screen, where each row pairs an Excel
' description (Level5) with a description (Level4) under a numeric Fin_DictionaryCode. The code
' fills the grid, validates input, inserts, updates, deletes, bulk-imports from a workbook and
' exports to Excel. Validation and saving share state: for a new record whose import box holds
' anything other than the default location, gf_Validate reads the workbook into lExcelDataset, and
' gf_SaveRecord later loops over that dataset, so a successful gf_Validate must come first. Each
' insert, update and delete writes its audit trail entry first and calls the stored procedure only
' if that succeeds. The export query names its columns Excel, Description and RowNo, the same
' layout the import check demands.
Imports DralaNorBusiness.clsConnection
Imports DralaNorBusiness.clsError

Public Class clsDictionary
    Inherits DralaNorBusiness.clsData

    ''' <summary>
    ''' Default text of the import path box. When the box still holds exactly this text, gf_Validate
    ''' and gf_SaveRecord treat the action as a single manual entry rather than a workbook import.
    ''' </summary>
    Dim strDefLocation = "C:\Program Files\Mimetia Technologies\ObreRix"
    ''' <summary>
    ''' Workbook rows loaded by gf_retrieveExcelFile during validation and read again by
    ''' gf_SaveRecord. A new DataSet replaces it on each load, so a save uses whatever the last
    ''' validation read.
    ''' </summary>
    Private lExcelDataset As DataSet
    ''' <summary>
    ''' Used here only to check that the chosen import file exists.
    ''' </summary>
    Private pclsWMapping As New clsWMapping
    ''' <summary>
    ''' A new report object is created here on every gf_LoadReport call.
    ''' </summary>
    Public gclsReport As DralanorReport.clsReportView

    ''' <summary>
    ''' The parameterless overrides have empty bodies, so each returns its type's default (False or
    ''' Nothing). The screen's work goes through the overloads below.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Loads every dictionary row, ordered by Level5 and then Level4, and binds it to the wrapped
    ''' grid.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext) As Boolean
        Try
            Dim dsTemp As DataSet
            Dim sSQL As String
            ' NOLOCK reads without waiting on locks, so rows that other sessions are still writing
            ' can appear.
            sSQL = "SELECT Fin_DictionaryCode, Level5, Level4 " & _
                    "FROM M_COA_Dictionary WITH (NOLOCK) " & _
                    "ORDER BY Level5, Level4"
            dsTemp = gf_ExecuteDataset(sSQL)

            ' Automatic sizing is switched off before binding so the grid keeps fixed column
            ' widths and row heights.
            With dgvSummary.dgvData
                .AutoSize = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .DataSource = dsTemp.Tables(0)
                .Refresh()

                ' The columns exist only once binding has generated them, so these name lookups
                ' must follow the DataSource assignment. The code column stays in the bound table
                ' but is hidden.
                .Columns("Fin_DictionaryCode").Visible = False
                .Columns("Level5").HeaderText = "Excel Description"
                .Columns("Level4").HeaderText = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Chooses which checks apply. A new record with the default location in the import box is
    ''' checked as a manual entry, a new record with any other path goes through the import checks,
    ''' and an existing record is always checked as a manual entry.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtExcelDescription As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef sFinDictionaryCode As String, _
                                ByRef txtImport As TextBox, ByRef btnImport As Button) As Boolean
        Try
            gf_Validate = True

            ' An empty code means a new record. A non-empty code is an edit, which never takes the
            ' import path.
            If sFinDictionaryCode = "" Then
                If txtImport.Text = strDefLocation Then
                    If Not gf_Validate(ErrorProvider, txtExcelDescription, txtDescription, sFinDictionaryCode) Then
                        gf_Validate = False
                        Exit Function
                    End If
                Else
                    ' Import path: the box must be non-empty, the file must exist, and the
                    ' workbook must load and pass its content checks. These run in that order and
                    ' stop at the first failure.
                    If Not gf_Validate(ErrorProvider, txtImport, btnImport) Then
                        gf_Validate = False
                        Exit Function
                    End If

                    If Not pclsWMapping.gf_DetermineIfFileExists(txtImport.Text, ErrorProvider, btnImport) Then
                        gf_Validate = False
                        Exit Function
                    End If

                    ' Besides validating, this call fills lExcelDataset, which gf_SaveRecord reads
                    ' afterwards.
                    If Not gf_retrieveExcelFile(ErrorProvider, txtImport, btnImport) Then
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            Else
                If Not gf_Validate(ErrorProvider, txtExcelDescription, txtDescription, sFinDictionaryCode) Then
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Manual-entry checks in order: both fields non-blank, Excel description longer than one
    ''' character and without inner spaces, no special characters in either field, and finally no
    ''' duplicate pair in the table. The first failure sets its error and stops the rest.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtExcelDescription As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef sFinDictionaryCode As String) As Boolean
        Try
            gf_Validate = True

            ' Checks use the trimmed text, so a field holding only spaces counts as blank.
            If txtExcelDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtExcelDescription, resourcesError.GetString("ErrorExcelDescription"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("ErrorDescription"))
                gf_Validate = False
                Exit Function
            End If

            ' A one-character Excel description such as "A" is rejected here, after the blank
            ' checks have already passed.
            If Len(txtExcelDescription.Text.Trim) = 1 Then
                ErrorProvider.SetError(txtExcelDescription, resourcesError.GetString("InvalidExcelDescriptionSpaceOneAlpha"))
                gf_Validate = False
                Exit Function
            End If

            Dim lstrSplitter() As String
            ' Splitting the trimmed text on single spaces catches inner spaces. "Cash Bank" yields
            ' two parts and fails, while " Cash " trims to one part and passes.
            lstrSplitter = Split(Trim(txtExcelDescription.Text), " ")
            If lstrSplitter.Length > 1 Then
                ErrorProvider.SetError(txtExcelDescription, resourcesError.GetString("InvalidExcelDescriptionSpace"))
                gf_Validate = False
                Exit Function
            End If


            ' The duplicate lookup comes last, so the database is queried only after every local
            ' check has passed.
            If Not gf_Validate(ErrorProvider, txtExcelDescription) Then
                gf_Validate = False
                Exit Function
            End If


            If Not gf_Validate(ErrorProvider, txtDescription) Then
                gf_Validate = False
                Exit Function
            End If

            If Not gf_ValidateRedundant(ErrorProvider, txtExcelDescription, txtDescription, sFinDictionaryCode) Then
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Rejects text containing any listed punctuation character, including the single quote.
    ''' Example: "Cash.Bank" fails on the dot. Or does not short-circuit, so every Contains call is
    ''' evaluated.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtText As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True

            If txtText.Text.Contains("+") Or txtText.Text.Contains("(") Or txtText.Text.Contains(")") Or txtText.Text.Contains("-") Or txtText.Text.Contains("/") Or _
                txtText.Text.Contains("%") Or txtText.Text.Contains(",") Or txtText.Text.Contains("=") Or txtText.Text.Contains("[") Or txtText.Text.Contains("]") Or txtText.Text.Contains("<") Or txtText.Text.Contains(">") Or txtText.Text.Contains("&") Or _
                txtText.Text.Contains("|") Or _
                txtText.Text.Contains("\") Or txtText.Text.Contains("?") Or txtText.Text.Contains("#") Or txtText.Text.Contains("$") Or txtText.Text.Contains("!") Or txtText.Text.Contains("@") Or txtText.Text.Contains("%") Or txtText.Text.Contains("*") Or txtText.Text.Contains("'s") Or txtText.Text.Contains(".") Or txtText.Text.Contains("'") Then
                ErrorProvider.SetError(txtText, resourcesError.GetString("InvalidDescriptionSpecialChar"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Returns False and flags both boxes when a row already holds the same Level5 and Level4 pair.
    ''' The values pass through validSQLStr so embedded quotes stay inside the SQL literals.
    ''' </summary>
    Private Function gf_ValidateRedundant(ByRef ErrorProvider As ErrorProvider, ByRef txtExcelDescription As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef sFinDictionaryCode As String) As Boolean
        Try
            gf_ValidateRedundant = True

            Dim dsTemp As New DataSet
            Dim sSQL As String

            'Level5 = Excel Description
            sSQL = "SELECT * FROM M_COA_Dictionary WITH (NOLOCK) WHERE Level5 = '" & validSQLStr(txtExcelDescription.Text) & "' AND Level4 = '" & validSQLStr(txtDescription.Text) & "'"
            ' For an edit, the record's own code is excluded, so saving a record unchanged is not
            ' reported as a duplicate of itself. For a new record, every row counts.
            If sFinDictionaryCode <> "" Then
                sSQL = sSQL & " AND Fin_DictionaryCode <> '" & validSQLStr(sFinDictionaryCode) & "'"
            End If
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Both fields are flagged because the duplicate is the pair, not
                            ' either value alone.
                            ErrorProvider.SetError(txtExcelDescription, resourcesError.GetString("InvalidRedundantDescription"))
                            ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidRedundantDescription"))
                            gf_ValidateRedundant = False
                            Exit Function
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRedundant = False
        End Try
    End Function

    ''' <summary>
    ''' Variant used for import rows: returns True when the pair is not yet in the table.
    ''' gf_SaveRecord therefore inserts only new pairs and skips existing ones without any message.
    ''' </summary>
    Private Function gf_ValidateRedundant(ByRef sExcelDescription As String, ByRef sDescription As String) As Boolean
        Try
            gf_ValidateRedundant = True

            Dim dsTemp As New DataSet
            Dim sSQL As String

            'Level5 = Excel Description
            sSQL = "SELECT * FROM M_COA_Dictionary WITH (NOLOCK) WHERE Level5 = '" & validSQLStr(sExcelDescription) & "' AND Level4 = '" & validSQLStr(sDescription) & "'"
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidateRedundant = False
                            Exit Function
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRedundant = False
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal. Example: "a'b"
    ''' finds the quote at 2, Left gives "a'" and Mid gives "'b", making "a''b". The next search
    ''' starts at 4, past both quotes, so it finds nothing and the loop ends.
    ''' </summary>
    Private Function validSQLStr(ByVal InputString As String) As String
        Dim PositionFinder As Integer = 0

        PositionFinder = InStr(InputString, "'")
        Do Until PositionFinder = 0
            InputString = Left(InputString, PositionFinder) & Mid(InputString, PositionFinder)
            PositionFinder = InStr(PositionFinder + 2, InputString, "'")
        Loop

        Return InputString
    End Function

    ''' <summary>
    ''' Checks only that an import file has been chosen. The error is attached to the button rather
    ''' than the text box.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As TextBox, _
                                ByRef btnImport As Button) As Boolean
        Try
            gf_Validate = True

            If txtImportLocation.Text = "" Then
                ErrorProvider.SetError(btnImport, resourcesError.GetString("InvalidNoImportDictionaryFileSelect"))
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts or updates one entry, or inserts every new pair from the loaded workbook. An empty
    ''' code selects the insert procedure with code 0. Otherwise the current values are read first
    ''' for the audit text, and the update procedure receives the code. GroupCode is always 0.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinDictionaryCode As String, ByRef txtExcelDescription As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                  ByRef txtImport As TextBox, ByRef sFormName As String) As Boolean
        Dim pSP_Insert_UserFirm As SqlClient.SqlParameter
        Dim pSP_Insert_UserFirm_GroupCode As SqlClient.SqlParameter
        Dim pSP_Insert_UserFirmStorePort_Level5 As SqlClient.SqlParameter
        Dim pSP_Insert_UserFirmStorePort_Level4 As SqlClient.SqlParameter
        Dim sSPName As String

        Dim sEvent As String
        Dim sStatus As String

        Dim sOldExcelDescription As String
        Dim sOldDescription As String

        Try
            gf_SaveRecord = True


            sSPName = ""
            sStatus = ""
            sEvent = ""
            sOldExcelDescription = ""
            sOldDescription = ""

            pSP_Insert_UserFirm = New SqlClient.SqlParameter("@Fin_DictionaryCode", SqlDbType.Int)
            pSP_Insert_UserFirm_GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' Both Level parameters are NVarChar(100), which matches the 100-character limit that
            ' the import check enforces.
            pSP_Insert_UserFirmStorePort_Level5 = New SqlClient.SqlParameter("@Level5", SqlDbType.NVarChar, 100)
            pSP_Insert_UserFirmStorePort_Level4 = New SqlClient.SqlParameter("@Level4", SqlDbType.NVarChar, 100)

            If sFinDictionaryCode = "" Then
                sSPName = "Finproc_M_COA_Dictionary_Insert"
                pSP_Insert_UserFirm.Value = 0
                sStatus = "Insert"
            Else
                ' Read before the update so the audit entry can record what the values were.
                gf_RetrieveRecord(sFinDictionaryCode, sOldExcelDescription, sOldDescription)
                sSPName = "Finproc_M_COA_Dictionary_Update"
                ' The code string is assigned to an Int parameter, so it must convert to a whole
                ' number when the procedure runs.
                pSP_Insert_UserFirm.Value = sFinDictionaryCode
                sStatus = "Update"
            End If

            pSP_Insert_UserFirm_GroupCode.Value = 0


            ' The import branch runs only for new records whose path box differs from the default
            ' location, the same choice gf_Validate made. lExcelDataset must already hold the rows
            ' that validation loaded.
            If sFinDictionaryCode = "" And txtImport.Text <> strDefLocation Then
                With lExcelDataset
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                Dim lI As Integer
                                For lI = 0 To .Rows.Count - 1
                                    ' Columns 0 and 1 are the Excel and Description columns whose
                                    ' names the import check verified. Pairs already in the table
                                    ' are skipped.
                                    If gf_ValidateRedundant(DralaNorBusiness.clsExtended.IsDBStrNull(.Rows(lI).Item(0)), DralaNorBusiness.clsExtended.IsDBStrNull(.Rows(lI).Item(1))) Then
                                        pSP_Insert_UserFirmStorePort_Level5.Value = DralaNorBusiness.clsExtended.IsDBStrNull(.Rows(lI).Item(0))
                                        ' The same four parameter objects are reused for each row,
                                        ' with only the Level values changing. Each row is audited
                                        ' before its insert, so a failed audit write stops the
                                        ' loop: rows already inserted remain and the rest are not
                                        ' imported.
                                        pSP_Insert_UserFirmStorePort_Level4.Value = DralaNorBusiness.clsExtended.IsDBStrNull(.Rows(lI).Item(1))

                                        '======================================================================>
                                        ' Audit Log
                                        '======================================================================>
                                        If Not DralaNorBusiness.clsExtended.gf_AuditTrialInsert(sFormName, _
                                                                                              pSP_Insert_UserFirmStorePort_Level5.Value, pSP_Insert_UserFirmStorePort_Level4.Value, "", "", "", "", "", "", "", "", "", "", "", "Insert", False) Then
                                            gf_SaveRecord = False
                                            Exit Function
                                        End If
                                        '========================
                                        ' Audit Log
                                        '======================================================================>
                                        gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, pSP_Insert_UserFirm, pSP_Insert_UserFirm_GroupCode, pSP_Insert_UserFirmStorePort_Level5, pSP_Insert_UserFirmStorePort_Level4)
                                    End If
                                Next lI

                            End If
                        End With
                    End If

                End With
            Else
                ' Manual branch, used for both single inserts and updates. The text is saved as
                ' typed, without trimming.
                pSP_Insert_UserFirmStorePort_Level5.Value = txtExcelDescription.Text
                pSP_Insert_UserFirmStorePort_Level4.Value = txtDescription.Text


                ' A change note is written only for a field that had an old value and now differs.
                ' On insert both old values are empty, so sEvent stays empty. Example: old Level5
                ' "Cash" and new "Bank" give the note Excel description has been change from
                ' "Cash" to "Bank".
                If sOldExcelDescription <> "" Then
                    If sOldExcelDescription <> txtExcelDescription.Text Then
                        sEvent = "Excel description has been change from """ & sOldExcelDescription & """ to """ & txtExcelDescription.Text & """"
                    End If
                End If

                If sOldDescription <> "" Then
                    If sOldDescription <> txtDescription.Text Then
                        ' When both fields change, the two notes are joined by a line break.
                        If sEvent <> "" Then sEvent = sEvent & vbNewLine
                        sEvent = sEvent & "Description has been change from """ & sOldDescription & """ to """ & txtDescription.Text & """"
                    End If
                End If

                '======================================================================>
                ' Audit Log
                '======================================================================>
                If Not DralaNorBusiness.clsExtended.gf_AuditTrialInsert(sFormName, _
                                                                      pSP_Insert_UserFirmStorePort_Level5.Value, pSP_Insert_UserFirmStorePort_Level4.Value, "", "", "", "", "", "", "", "", "", "", sEvent, sStatus, False) Then
                    gf_SaveRecord = False
                    Exit Function
                End If
                '========================
                ' Audit Log
                '======================================================================>
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, pSP_Insert_UserFirm, pSP_Insert_UserFirm_GroupCode, pSP_Insert_UserFirmStorePort_Level5, pSP_Insert_UserFirmStorePort_Level4)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads one entry by code into the two boxes. If no row matches, the boxes keep their current
    ''' text, so the result is False only when both end up empty.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinDictionaryCode As String, ByRef txtExcelDescription As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_RetrieveRecord = True

            Dim dsTemp As DataSet
            Dim sSQL As String
            sSQL = "SELECT * FROM M_COA_Dictionary WITH (NOLOCK) WHERE Fin_DictionaryCode = '" & validSQLStr(sFinDictionaryCode) & "'"
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            txtExcelDescription.Text = DralaNorBusiness.clsExtended.IsDBStrNull(.Rows(0).Item("Level5"))
                            txtDescription.Text = DralaNorBusiness.clsExtended.IsDBStrNull(.Rows(0).Item("Level4"))
                        End If
                    End With
                End If
                If txtExcelDescription.Text = "" And txtDescription.Text = "" Then
                    gf_RetrieveRecord = False
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Fills the ByRef strings with the stored Level5 and Level4, and its callers ignore its
    ''' result. When no row matches, the strings keep the values passed in, which both callers set
    ''' to empty first.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sLevel5 As String, ByRef sLevel4 As String) As Boolean
        Try
            Dim dsTemp As New DataSet
            Dim sSQL As String
            sSQL = "SELECT Level5, Level4 FROM M_COA_Dictionary WITH (NOLOCK) WHERE Fin_DictionaryCode = '" & validSQLStr(sFinCode) & "'"
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sLevel5 = .Rows(0).Item("Level5")
                            sLevel4 = .Rows(0).Item("Level4")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Deletes one entry by code. An empty code returns True without touching the database.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinDictionaryCode As String, ByRef sFormName As String) As Boolean
        Dim pSP As SqlClient.SqlParameter
        Dim sSPName As String
        Try
            gf_DeleteRecord = True
            Dim sOldExcelDescription As String
            Dim sOldDescription As String

            If sFinDictionaryCode = "" Then
                Exit Function
            End If

            sOldExcelDescription = ""
            sOldDescription = ""

            sSPName = "Finproc_M_COA_Dictionary_Delete"
            pSP = New SqlClient.SqlParameter("@Fin_DictionaryCode", SqlDbType.Int)

            pSP.Value = sFinDictionaryCode

            ' The values are read before deletion because the audit entry records what is being
            ' removed.
            Call gf_RetrieveRecord(sFinDictionaryCode, sOldExcelDescription, sOldDescription)

            '====>
            ' Audit Log
            '========================================================================================>
            If Not DralaNorBusiness.clsExtended.gf_AuditTrialInsert(sFormName, _
                                                                  sOldExcelDescription, sOldDescription, "", "", "", "", "", "", "", "", "", "", "", "Delete", False) Then
                ' An audit failure returns before the delete procedure runs, so the row stays in
                ' the table.
                gf_DeleteRecord = False
                Exit Function
            End If
            '========================
            ' Audit Log
            '========================================================================================>

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, pSP)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Opens the workbook through the ACE OLE DB provider and fills lDataset with the distinct rows
    ''' of the sheet chosen by sType, in a table named ImportTable. HDR=YES makes the first sheet
    ''' row the column names, and IMEX=1 reads mixed-type columns as text.
    ''' </summary>
    Private Function ExcelConnection(ByRef strLocation As String, ByRef lDataset As DataSet, ByVal sType As String) As Boolean

        Dim strConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" + strLocation & "; Extended Properties=""Excel 12.0 Xml;HDR=YES;MAXSCANROWS=0;IMEX=1;"""

        ExcelConnection = True

        Dim lExcelObjConnection As New System.Data.OleDb.OleDbConnection(strConnectionString)
        Dim lExcelObjCmd As New System.Data.OleDb.OleDbCommand
        Dim lExcelObjDatAdp As New System.Data.OleDb.OleDbDataAdapter
        Dim lTable As DataTable
        Dim strWorksheetName As String = ""

        Try
            lExcelObjConnection.Open()
            ' The schema read only confirms that the workbook has at least one table. The sheet
            ' name comes from sType, so a workbook without that sheet fails later at the select.
            lTable = lExcelObjConnection.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, Nothing)
            If lTable Is Nothing OrElse lTable.Rows.Count < 1 Then
                ' The result of gf_ErrorHandler becomes the message of a new exception, which the
                ' Catch below then handles.
                Throw New Exception(gclsError.gf_ErrorHandler("NoWorksheetName", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False))
            Else
                Select Case sType
                    ' Only DICTIONARY is mapped. The trailing $ is how the provider names a
                    ' worksheet.
                    Case "DICTIONARY"
                        strWorksheetName = "DICTIONARY$"
                End Select
            End If
            lExcelObjConnection.Close()

            'selecting the work_sheet
            lExcelObjCmd.CommandText = "SELECT DISTINCT *  " & _
                                        " FROM [" & strWorksheetName & "]"

            lExcelObjDatAdp.SelectCommand = lExcelObjCmd
            lExcelObjDatAdp.SelectCommand.Connection = lExcelObjConnection
            lExcelObjConnection.Open()
            ' With a fresh DataSet, the ImportTable added here is Tables(0), which the validation
            ' and save code read.
            lExcelObjDatAdp.Fill(lDataset, "ImportTable")

            lExcelObjConnection.Close()
        Catch ex As Exception
            ExcelConnection = False
            gclsError.gf_ErrorHandler(ex, True)
        Finally
            ' The connection is closed again here so it is released even when Open or Fill throws.
            ' Closing an already closed connection does nothing.
            lExcelObjCmd.Dispose()
            lExcelObjConnection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Replaces lExcelDataset with a new DataSet, loads the workbook path from the box into it, and
    ''' then runs the content checks. A load failure has already been reported inside
    ''' ExcelConnection.
    ''' </summary>
    Private Function gf_retrieveExcelFile(ByRef ErrorProvider As ErrorProvider, ByRef txtLocation As TextBox, _
                                          ByRef btnImport As Button) As Boolean
        Try
            gf_retrieveExcelFile = True

            lExcelDataset = New DataSet

            If ExcelConnection(txtLocation.Text, lExcelDataset, "DICTIONARY") Then
                If Not pf_ImportCOAExcelValidation(ErrorProvider, btnImport) Then
                    gf_retrieveExcelFile = False
                    Exit Function
                End If

            Else
                gf_retrieveExcelFile = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_retrieveExcelFile = False
        End Try
    End Function
    ''' <summary>
    ''' Checks the loaded sheet. It must have rows, its first three columns must be named Excel,
    ''' Description and RowNo in that order, RowNo must be numeric, and each row must pass the
    ''' blank, length, space and special-character rules. Checks stop at the first failure, and only
    ''' the first offending row is reported.
    ''' </summary>
    Private Function pf_ImportCOAExcelValidation(ByRef ErrorProvider As ErrorProvider, ByRef btnImport As Button) As Boolean
        Try
            pf_ImportCOAExcelValidation = True

            Dim dr() As DataRow
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Caption defaults to the column name, which HDR=YES took from the
                            ' sheet's header row.
                            If .Columns(0).Caption <> "Excel" Then
                                ErrorProvider.SetError(btnImport, resourcesError.GetString("InvalidFile"))
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If

                            If .Columns(1).Caption <> "Description" Then
                                ErrorProvider.SetError(btnImport, resourcesError.GetString("InvalidFile"))
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If

                            If .Columns(2).Caption <> "RowNo" Then
                                ErrorProvider.SetError(btnImport, resourcesError.GetString("InvalidFile"))
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If

                            ' Any integer width or Double is accepted for RowNo. A RowNo column
                            ' read as text fails here.
                            If .Columns(2).DataType.ToString <> "System.Int64" And .Columns(2).DataType.ToString <> "System.Int32" And _
                                    .Columns(2).DataType.ToString <> "System.Int16" And .Columns(2).DataType.ToString <> "System.Double" Then
                                ErrorProvider.SetError(btnImport, resourcesError.GetString("InvalidFile"))
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If

                            '******** Validationa A *********
                            dr = .Select("LEN(ISNULL(Excel,'')) = 0")
                            ' The filters use DataTable expression syntax, and ISNULL turns empty
                            ' cells into an empty string so LEN gives 0. The reported row is 1 +
                            ' RowNo, so RowNo 5 is shown as row 6.
                            If dr.Length > 0 Then
                                gclsError.gf_ErrorHandler("Not allow to blank," & vbNewLine & "at row " & 1 + dr(0).Item("RowNo") & " in Excel", MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If

                            '******** Validationa B *********
                            dr = .Select("LEN(ISNULL(Description,'')) = 0")
                            If dr.Length > 0 Then
                                gclsError.gf_ErrorHandler("Not allow to blank," & vbNewLine & "at row " & 1 + dr(0).Item("RowNo") & " in Description", MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If

                            '******** Validationa C *********
                            dr = .Select("ISNULL(RowNo,0) = 0")
                            ' ISNULL(RowNo,0) = 0 rejects both an empty RowNo and a RowNo of 0.
                            If dr.Length > 0 Then
                                gclsError.gf_ErrorHandler("RowNo not allow to blank", MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If

                            '******** Validationa lenght A *********
                            dr = .Select("LEN(ISNULL(Excel,'')) > 100")
                            ' The limit of 100 matches the NVarChar(100) parameters used when
                            ' saving.
                            If dr.Length > 0 Then
                                gclsError.gf_ErrorHandler("Excel is over 100 characters, at Row " & 1 + dr(0).Item("RowNo") & vbNewLine & "please truncate the number of character before import", MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If

                            '******** Validationa lenght B *********
                            dr = .Select("LEN(ISNULL(Description,'')) > 100")
                            If dr.Length > 0 Then
                                gclsError.gf_ErrorHandler("Description is over 100 characters, at Row " & 1 + dr(0).Item("RowNo") & vbNewLine & "please truncate the number of character before import", MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If

                            '******** Validationa space for excel *********
                            dr = .Select("Excel LIKE '% %'")
                            ' LIKE '% %' matches a space anywhere in the value, the same rule
                            ' manual entry enforces by splitting.
                            If dr.Length > 0 Then
                                gclsError.gf_ErrorHandler("Excel description not allow to have space, at Row " & 1 + dr(0).Item("RowNo"), MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If


                            Dim lI As Integer
                            For lI = 0 To .Rows.Count - 1
                                With .Rows(lI)
                                    ' Each Excel cell goes through the same character list used
                                    ' for manual entry. Description cells are not checked for
                                    ' special characters on import.
                                    If Not pf_ImportCOAExcelValidation(.Item(0)) Then
                                        gclsError.gf_ErrorHandler("Invalid. Excel field not allow to have special character, at Row " & 1 + .Item("RowNo"), MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                                        pf_ImportCOAExcelValidation = False
                                        Exit Function
                                    End If
                                End With
                            Next lI

                        Else
                            ' A sheet with a header row but no data rows, and a workbook that
                            ' produced no table, are both reported as no data on the import
                            ' button.
                            ErrorProvider.SetError(btnImport, resourcesError.GetString("NoData"))
                            pf_ImportCOAExcelValidation = False
                            Exit Function
                        End If
                    End With
                Else
                    ErrorProvider.SetError(btnImport, resourcesError.GetString("NoData"))
                    pf_ImportCOAExcelValidation = False
                    Exit Function
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_ImportCOAExcelValidation = False
        End Try
    End Function
    ''' <summary>
    ''' Uses the same character list as the manual-entry check, but only returns the result and
    ''' leaves reporting to the caller.
    ''' </summary>
    Private Function pf_ImportCOAExcelValidation(ByRef sText As String) As Boolean
        Try
            pf_ImportCOAExcelValidation = True

            If sText.Contains("+") Or sText.Contains("(") Or sText.Contains(")") Or sText.Contains("-") Or sText.Contains("/") Or _
                sText.Contains("%") Or sText.Contains(",") Or sText.Contains("=") Or sText.Contains("[") Or sText.Contains("]") Or sText.Contains("<") Or sText.Contains(">") Or sText.Contains("&") Or _
                sText.Contains("|") Or _
                sText.Contains("\") Or sText.Contains("?") Or sText.Contains("#") Or sText.Contains("$") Or sText.Contains("!") Or sText.Contains("@") Or sText.Contains("%") Or sText.Contains("*") Or sText.Contains("'s") Or sText.Contains(".") Or sText.Contains("'") Then

                pf_ImportCOAExcelValidation = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_ImportCOAExcelValidation = False
        End Try
    End Function

    'Export Report

    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                ByRef txtExport As TextBox, ByRef btnExport As Button) As Boolean
        ' Export check: clears earlier errors, then requires a file name and a target folder,
        ' reporting the first one missing.
        Try
            gf_Validate = True

            ErrorProvider.Clear()

            If txtFileName.Text = "" Then
                ErrorProvider.SetError(txtFileName, resourcesError.GetString("InvalidFileName"))
                gf_Validate = False
                Exit Function
            End If

            If txtExport.Text = "" Then
                ErrorProvider.SetError(btnExport, resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the export only when the target folder exists. Otherwise nothing is exported and the
    ''' result stays True.
    ''' </summary>
    Public Function ExportData(ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef txtExport As TextBox, ByRef sFormName As String) As Boolean
        Try
            ExportData = True

            If DralaNorBusiness.clsExtended.CheckFolderExists(txtExport.Text) Then
                If Not gf_LoadReport(txtExport.Text, txtFileName, sFormName) Then
                    ExportData = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ExportData = False
        End Try
    End Function

    ''' <summary>
    ''' Reads all dictionary rows and hands them to the report object, which writes an Excel file
    ''' named from the text box into strLocation. An Export audit entry is then recorded.
    ''' </summary>
    Public Function gf_LoadReport(ByRef strLocation As String, ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef sFormName As String) As Boolean
        Try
            gf_LoadReport = True
            Dim rv As New Microsoft.Reporting.WinForms.ReportViewer
            gclsReport = New DralanorReport.clsReportView
            Dim sDataSetName As String
            Dim sReportName As String
            Dim sSheetName As String
            Dim strConnectionString As String
            Dim dsTemp As DataSet
            Dim sSQL As String

            sReportName = "Dictionary.rdlc"
            sDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            sSheetName = "Dictionary"
            strConnectionString = ""

            ' Aliases give the import column names, and ROW_NUMBER ordered by Level5 numbers the
            ' rows 1, 2, 3 and so on. Every exported row therefore has a nonzero RowNo, as the
            ' import check requires.
            sSQL = "SELECT Level5 AS Excel, Level4 AS Description, ROW_NUMBER() OVER (ORDER BY Level5) AS RowNo FROM M_COA_Dictionary WITH (NOLOCK)"
            dsTemp = gf_ExecuteDataset(sSQL)

            gclsReport.gf_ExecuteExcel(True, rv, dsTemp, sSheetName, sDataSetName, sReportName, "", strConnectionString, strLocation, txtFileName.Text)

            ' The audit is written after the export call. A failed audit write only changes the
            ' result to False.
            If Not DralaNorBusiness.clsExtended.gf_AuditTrialInsert(sFormName, _
                                                              strLocation, txtFileName.Text, "", "", "", "", "", "", "", "", "", "", "", "Export", False) Then
                gf_LoadReport = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_LoadReport = False
        End Try
    End Function

    ''' <summary>
    ''' blnIsSave chooses between the save permission and the delete permission for the same form
    ''' name, checked against the current UserGroupId.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Dim sFormName As String
        Try
            gf_ValidateUserSecurities = True

            'Check user group security for this company
            If blnIsSave Then
                sFormName = "COAMapTool"
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(sFormName, UserGroupId)
            Else
                sFormName = "COAMapTool"
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(sFormName, UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the process permission for the same form name and the current UserGroupId.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Dim sFormName As String
        Try
            gf_ValidateBatchProcessUserSecurities = True

            'Check user group security for this company
            sFormName = "COAMapTool"
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm(sFormName, UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function


End Class
