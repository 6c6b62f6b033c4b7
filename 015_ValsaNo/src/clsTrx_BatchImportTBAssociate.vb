''' <summary>
''' Runs a batch import of associate trial balance spreadsheets, where each row of an entry grid
''' stands for one entity and its Excel file. gf_AISelect fills each row's FileName from a chosen
''' folder by matching entity short descriptions against file names, and gf_IntializeForm fills each
''' row's closing and average rates. gf_Validate runs read-only pre-checks on a ticked row, and
''' gf_SaveRecord then imports that row's file inside one database transaction. The grid's Select,
''' Status and Progress cells are the shared state: each stage writes its text to Status and adds to
''' Progress, and failures turn Status light yellow. The permission functions check the
''' "ImportAssoTB" form against the current user group.
''' </summary>
Public Class clsTrx_BatchImportTBAssociate


    ''' <summary>
    ''' Business objects are created once per instance of this class, and the same objects are
    ''' reused for every row.
    ''' </summary>
    Dim pclsWProcessTB As New FMergeBusiness.clsWProcessTB
    Dim pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    Dim pclsWProcessAssociateTB As New FMergeBusiness.clsWProcessAssociateTB
    Dim pclsEntity As New FMergeBusiness.clsEntity

    ''' <summary>
    ''' gf_SaveRecord passes this field first to the import call and then to the COA mapping
    ''' validation. It is a class field, so it is not reset between rows.
    ''' </summary>
    Dim lExcelDataset As DataSet

    ''' <summary>
    ''' Imports one ticked grid row. It opens a transaction, then runs clearing, import, COA mapping
    ''' check, the TBNoRE check, balance validation and an audit trail insert, in that order. The
    ''' first failure rolls back, writes a message to Status and returns False. Success commits and
    ''' sets Progress to 100. After gf_Validate a fully passing row sits at 40 (5 × 8), and this
    ''' method adds 20 + 20 + 2 + 2 to reach 84 just before the commit.
    ''' </summary>
    Public Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef strDirectory As String, ByRef intRow As Integer, ByRef sFormName As String) As Boolean
        ' This is set only after gf_BeginTrans, so an exception thrown earlier does not roll back
        ' a transaction that was never opened.
        Dim blnInTrans As Boolean = False
        Try

            ' The business methods exchange values through control objects. These local controls
            ' carry values in and out of those calls and are never added to a form here.
            Dim objModuleInfo As New DrateTix.FMerge_LookUp
            Dim objEntityHistoryInfo As New DrateTix.FMerge_LookUp
            Dim txtFileLocation As New DrateTix.FMerge_TextBox
            Dim NumAverageRate As New DrateTix.FMerge_NumberBox
            Dim NumClosingRate As New DrateTix.FMerge_NumberBox
            Dim NumAmount As New DrateTix.FMerge_NumberBox
            Dim NumTotalCredit As New DrateTix.FMerge_NumberBox
            Dim NumTotalDebit As New DrateTix.FMerge_NumberBox
            Dim NumRow As New DrateTix.FMerge_NumberBox
            Dim dgvSummary As New DrateTix.FMerge_DataGridView
            Dim dtLocalCurrencyEndDate As New DateTimePicker
            Dim chkClear As New CheckBox

            Dim strEntityCode As String
            Dim strPeriodCode As String

            ' An unticked row returns False without touching Status, so the return value alone
            ' does not tell a skipped row from a failed one.
            If CBool(dgvDetail.Rows(intRow).Cells("Select").Value) = False Then
                Return False
            End If

            ' Builds the full file path, e.g. "C:\TB" and "abc.xls" give "C:\TB\abc.xls".
            txtFileLocation.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value
            strEntityCode = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            strPeriodCode = cboPeriod.Text("Fin_Period_Code")

            pclsWProcessAssociateTB.gf_IntializeForm(objModuleInfo, Nothing, Nothing, Nothing, Nothing)
            ' Fills dtLocalCurrencyEndDate for the chosen period. That date is then used by the
            ' clearing, import and balance validation calls.
            pclsWProcessAssociateTB.gf_RetrieveRecord(dtLocalCurrencyEndDate, strPeriodCode)

            'Retrieve Generate Info
            objModuleInfo.Text = dgvDetail.Rows(intRow).Cells("Description").Value
            ' The module lookup carries this row's entity. gf_LoadReport later receives it, and
            ' its Text becomes the audit trail description.
            objModuleInfo.Tag = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            objModuleInfo.ReturnID(dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value, "Fin_Entity_Main_Code")

            ' These rates come from the grid cells that gf_IntializeForm filled and locked.
            NumAverageRate.Text = dgvDetail.Rows(intRow).Cells("AverageRate").Value
            NumClosingRate.Text = dgvDetail.Rows(intRow).Cells("ClosingRate").Value
            ' Entity history is read before the transaction opens and is passed to the import
            ' below.
            pclsWProcessAssociateTB.gf_RetrieveEntityHistoryInfo(strEntityCode, objEntityHistoryInfo)

            'Save record as process
            FMergeBusiness.clsConnection.gf_BeginTrans()
            ' From here on, every exit path either rolls back or commits.
            blnInTrans = True
            dgvDetail.Rows(intRow).Cells("Status").Value = "Process excel file"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 20
            ' Clearing runs inside the same transaction as the import, so any later failure also
            ' undoes the clearing.
            If pclsWProcessAssociateTB.gf_ClearDuplicateTB(strEntityCode, dtLocalCurrencyEndDate, 0, "AddAss") = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBImportClearTBDataFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                Return False
            End If

            Dim sMessage As String = ""
            dgvDetail.Rows(intRow).Cells("Status").Value = "Process excel file"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 20
            ' On failure, a message returned through sMessage takes priority; otherwise the
            ' TBImportFailed resource text is shown.
            If pclsWProcessAssociateTB.gf_ImportTrialBalance(txtFileLocation, strEntityCode, chkClear, dtLocalCurrencyEndDate, "AddAss", objEntityHistoryInfo, NumAverageRate, NumClosingRate, cboPeriod, lExcelDataset, sMessage, True) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = IIf(sMessage <> "", sMessage, FMergeBusiness.clsError.resourcesError.GetString("TBImportFailed"))
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                Return False
            End If

            Dim lblDataGridViewErrorMessage As New Label

            'Check COA Mapping
            dgvDetail.Rows(intRow).Cells("Status").Value = "Check COA Mapping"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            ' This call checks the data held in lExcelDataset and fills dgvSummary. On failure
            ' Progress is left as it is, unlike the other failure branches.
            If pclsWProcessOBTB.gf_TBValidation(Nothing, lExcelDataset, dgvSummary, strEntityCode, lblDataGridViewErrorMessage) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                ' The rollback comes first, so writing the unmapped-accounts worksheet into the
                ' source file happens outside the transaction. The Status text then reports
                ' whether that write succeeded.
                If pclsWProcessTB.gf_LoadReport(objModuleInfo, txtFileLocation.Text, dgvSummary, False, True) Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. New worksheet has been inserted to existing TB file for account code without mapping."
                Else
                    dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping. Insert new worksheet fail please use Import associates trial balance wizard to try"
                End If
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            ' Runs in AddAss mode with 0 for the entity and period. A False result is reported
            ' with the TBNoRE resource message.
            If pclsWProcessAssociateTB.gf_ValidateAssoTBExcelFileGotRE(strEntityCode, strPeriodCode, "AddAss", 0) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("TBNoRE")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                Return False
            End If


            'Validation on Imported T/B
            dgvDetail.Rows(intRow).Cells("Status").Value = "Verify the imported trial balance"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2
            ' Validates the imported trial balance for the entity, period and end date while the
            ' transaction is still open.
            If pclsWProcessAssociateTB.ValidationImportTB(strEntityCode, cboPeriod, chkClear, dtLocalCurrencyEndDate) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("ImportedTBNotBalance")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If


            Dim strPrevYearFinYear As String = ""
            Dim strPrevYearFinPeriod As String = ""
            ' Fills the two strings by reference from the period code. They are recorded in the
            ' audit trail entry below.
            FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(strPeriodCode, strPrevYearFinYear, strPrevYearFinPeriod)

            ' The audit entry is written inside the same transaction, so it is committed or rolled
            ' back together with the import.
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", objModuleInfo.Text.Trim, "", "", strPrevYearFinYear, strPrevYearFinPeriod, "", "Import", True, txtFileLocation.Text) = False Then
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("ImportedTBNotBalance")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                Return False
            End If

            ' The commit is reached only when every step above returned True.
            FMergeBusiness.clsConnection.gf_CommitTrans()
            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen
            Return True

        Catch ex As Exception
            ' The exception text replaces Status. The cell's background colour is not changed on
            ' this path.
            If blnInTrans Then FMergeBusiness.clsConnection.gf_RollbackTrans()
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Attaches a lookup only when the clicked column index is 5. It lists system parameters of
    ''' type ImportType and displays their Description; any other column gets nothing. Exceptions
    ''' are caught without reporting.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef ClickColumn As Integer)
        Dim strSQLWhere As String
        Try
            Dim sqlSelect As String
            Dim display As String
            strSQLWhere = ""
            Select Case ClickColumn
                Case 5

                    sqlSelect = "SELECT ParameterID,Description FROM M_SystemParameter WITH (NOLOCK)"
                    strSQLWhere = "WHERE ParameterType='ImportType'"

                    display = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, sqlSelect, strSQLWhere, display, "", "", "", True)

                Case Else


            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs pre-import checks on one ticked row without opening a transaction, in this order: file
    ''' exists, COA mapping exists, period is not the opening period, opening balance, previous
    ''' month opening, prior monthly TB. It stops at the first failure, writes the matching resource
    ''' message, turns Status yellow and resets Progress to 0.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef strDirectory As String, ByVal cboPeriod As DrateTix.FMerge_LookUp, ByRef intRow As Integer, ByRef blnReImport As Boolean) As Boolean
        Try
            Dim strEntityCode As String
            Dim strPeriodCode As String
            Dim NumClosingRate As New DrateTix.FMerge_NumberBox
            Dim txtFileLocation As New DrateTix.FMerge_TextBox

            If CBool(dgvDetail.Rows(intRow).Cells("Select").Value) = False Then
                Return False
            End If

            ' Progress restarts from 0 on each run, so five passing checks at 8 each leave it at
            ' 40.
            dgvDetail.Rows(intRow).Cells("Progress").Value = 0

            txtFileLocation.Text = strDirectory & "\" & dgvDetail.Rows(intRow).Cells("FileName").Value
            NumClosingRate.Text = dgvDetail.Rows(intRow).Cells("ClosingRate").Value
            strEntityCode = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            strPeriodCode = cboPeriod.Text("Fin_Period_Code")

            'Check excel file having excel into the location directory
            dgvDetail.Rows(intRow).Cells("Status").Value = "Determine is the selected file exists"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8
            ' The "Batch" mode argument is passed to the file check together with the error
            ' provider and the path text box.
            If FMergeBusiness.clsExtended.gf_DetermineIfFileExists(txtFileLocation.Text, ErrorProvider, txtFileLocation, "Batch") = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("FileNotExits")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                Return False
            End If


            'Validation COA need to completely mapping
            dgvDetail.Rows(intRow).Cells("Status").Value = "Verify is all the Chart of Account completely map"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8
            If pclsWProcessAssociateTB.gf_CheckIsCOAExits(strEntityCode, "Batch") = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("COAMapError")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                Return False
            End If

            'validate is on opening period
            If pclsWProcessTB.gf_CheckOnOpeningPeriod(strPeriodCode) Then
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("MTBonOpen")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                Return False
            End If


            dgvDetail.Rows(intRow).Cells("Status").Value = "Verify Opening Balance"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8
            ' This check is inverted: a True result is the failure case and shows the
            ' OpeningPreAcqNotExits message.
            If pclsWProcessAssociateTB.gf_ValidateAssOpeningExits(strEntityCode, Nothing) = True Then
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("OpeningPreAcqNotExits")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                Return False
            End If


            'Validation Previous month opening
            dgvDetail.Rows(intRow).Cells("Status").Value = "Verify previous month opening"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8
            If pclsWProcessAssociateTB.gf_ValidatePreviousMonthOpeningExits(strEntityCode, strPeriodCode, "Batch") = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("NoPervPeriodImportTB")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                Return False
            End If


            dgvDetail.Rows(intRow).Cells("Status").Value = "Verify trial balance import before"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8
            ' A False result fails the row only when blnReImport is False; on a re-import the row
            ' passes this check.
            If pclsWProcessAssociateTB.gf_ValidateAssMonthlyTBExits(strEntityCode, strPeriodCode) = False Then
                If Not blnReImport Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = FMergeBusiness.clsError.resourcesError.GetString("MonthlyAssNotExitsBatch")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                    Return False
                End If
            End If



            Return True
        Catch ex As Exception
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills every grid row with its entity's closing and average rates, locks those cells and
    ''' clears Progress and Status. One set of local controls is reused across all rows, so each
    ''' row's values overwrite the previous row's.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim objModuleInfo As New DrateTix.FMerge_LookUp
            Dim NumClosing As New DrateTix.FMerge_NumberBox
            Dim txtFinYear As New DrateTix.FMerge_TextBox
            Dim txtFinPeriod As New DrateTix.FMerge_TextBox
            Dim txtGroupCode As New DrateTix.FMerge_TextBox
            Dim txtGroupName As New DrateTix.FMerge_TextBox
            Dim NumAverage As New DrateTix.FMerge_NumberBox


            ' The module lookup is prepared once before the loop. Each iteration then repoints it
            ' at the row's entity.
            pclsWProcessAssociateTB.gf_IntializeForm(objModuleInfo, Nothing, Nothing, Nothing, Nothing)


            If dgvSummary.Rows.Count > 0 Then
                For intRow As Integer = 0 To dgvSummary.Rows.Count - 1


                    objModuleInfo.Text = dgvSummary.Rows(intRow).Cells("Description").Value
                    objModuleInfo.Tag = dgvSummary.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
                    objModuleInfo.ReturnID(dgvSummary.Rows(intRow).Cells("Fin_Entity_Main_Code").Value, "Fin_Entity_Main_Code")

                    ' Called twice, with the "Closing" and "Average" modes. Only the two number
                    ' boxes are read afterwards; the text boxes just receive values the calls
                    ' return.
                    FMergeBusiness.clsExtended.gf_RetrieveCurrency(objModuleInfo, NumClosing, txtFinYear, txtFinPeriod, cboPeriod, "Closing")
                    FMergeBusiness.clsExtended.gf_RetrieveCurrency(objModuleInfo, NumAverage, txtGroupName, txtGroupCode, cboPeriod, "Average")

                    ' Grids with 8 or fewer columns get no values written, although the rates are
                    ' still retrieved for each row.
                    If dgvSummary.Columns.Count > 8 Then
                        dgvSummary.Rows(intRow).Cells("ClosingRate").Value = NumClosing.Text
                        dgvSummary.Rows(intRow).Cells("AverageRate").Value = NumAverage.Text

                        dgvSummary.Rows(intRow).Cells("ClosingRate").ReadOnly = True
                        dgvSummary.Rows(intRow).Cells("AverageRate").ReadOnly = True

                        dgvSummary.Rows(intRow).Cells("Progress").Value = 0
                        dgvSummary.Rows(intRow).Cells("Status").Style.BackColor = Color.White
                        dgvSummary.Rows(intRow).Cells("Status").Value = ""
                    End If

                Next
            End If


        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' blnIsSave True checks save permission and False checks delete permission, both for the
    ''' ImportAssoTB form and the current user group. Any exception is passed to the error handler
    ''' and the result becomes False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowSaveForm("ImportAssoTB", FMergeBusiness.clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowDeleteForm("ImportAssoTB", FMergeBusiness.clsData.UserGroupId)
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False

        End Try
    End Function

    ''' <summary>
    ''' Checks process permission for the ImportAssoTB form. An exception gives False after the
    ''' error handler runs.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowProcessForm("ImportAssoTB", FMergeBusiness.clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False

        End Try
    End Function

    ''' <summary>
    ''' Matches Excel files in the chosen folder to grid rows. It lists .xls and .xlsx files and
    ''' looks up each row's entity short description in the current group. A file matches when the
    ''' description appears as a whole space-separated word in the file name, compared in lower
    ''' case.
    ''' </summary>
    Public Sub gf_AISelect(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry)
        Try
            ErrorProvider.Clear()

            ' The entity object validates the location text box first, and the method exits
            ' silently if that validation fails.
            If pclsEntity.gf_Validate(ErrorProvider, txtImportLocation) = False Then
                Exit Sub
            End If

            Dim lExistEntityDataset As New DataSet
            Dim sSQL As String

            ' Loads only the entities of the current group. Rows whose entity code is not among
            ' them are skipped during matching.
            sSQL = "SELECT Fin_Entity_Main_Code, Short_Description FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' ORDER BY EntityFrontCode "
            lExistEntityDataset = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            With lExistEntityDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' With no entities in the group, the method exits before reading the
                        ' folder.
                        If .Rows.Count = 0 Then
                            Exit Sub
                        End If
                    End With
                End If
            End With

            Dim sDirectory As String = ""
            Dim lrow As DataRow
            Dim lrowArr As DataRow()
            Dim dirF As New System.IO.DirectoryInfo(txtImportLocation.Text)
            Dim lDt As New DataTable
            With lDt
                .Columns.Add("FileName", GetType(String))
                .Columns.Add("ExtName", GetType(String))
                .Columns.Add("FileNameNoExt", GetType(String))
                .Columns.Add("FileNameNoExtWithSpace", GetType(String))
                .Columns.Add("FullName", GetType(String))
                .Columns.Add("Location", GetType(String))

            End With
            Try
                ' A three-letter extension pattern such as "*.xls" can also return ".xlsx" files.
                ' The Extension test keeps only real .xls files, so the second loop does not add
                ' any file twice.
                For Each filBase As System.IO.FileInfo In dirF.GetFiles("*.xls")
                    If String.Equals(filBase.Extension, ".xls", StringComparison.OrdinalIgnoreCase) Then
                        Dim sFileName As String
                        Dim sExtName As String
                        Dim sFileNameNoExt As String

                        sFileName = filBase.Name
                        sExtName = filBase.Extension
                        sFileNameNoExt = filBase.Name
                        ' Removes the extension and lowercases the name, e.g. "ABC Sdn TB.xls"
                        ' becomes "abc sdn tb".
                        sFileNameNoExt = sFileNameNoExt.Replace(sExtName, "")
                        sFileNameNoExt = sFileNameNoExt.ToLower
                        lrow = lDt.NewRow
                        lrow("FileName") = sFileName
                        lrow("ExtName") = sExtName
                        lrow("FileNameNoExt") = sFileNameNoExt
                        ' Padding with spaces lets the LIKE pattern match whole words at the start
                        ' or end of the name. For example, " abc sdn tb " contains " abc ", but "
                        ' abcd tb " does not.
                        lrow("FileNameNoExtWithSpace") = " " & sFileNameNoExt & " "
                        lrow("FullName") = filBase.FullName
                        lrow("Location") = txtImportLocation.Text
                        lDt.Rows.Add(lrow)
                    End If

                Next

                ' The .xlsx loop has no extension test, because this pattern has a four-letter
                ' extension.
                For Each filBase As System.IO.FileInfo In dirF.GetFiles("*.xlsx")
                    Dim sFileName As String
                    Dim sExtName As String
                    Dim sFileNameNoExt As String

                    sFileName = filBase.Name
                    sExtName = filBase.Extension
                    sFileNameNoExt = filBase.Name
                    sFileNameNoExt = sFileNameNoExt.Replace(sExtName, "")
                    sFileNameNoExt = sFileNameNoExt.ToLower
                    lrow = lDt.NewRow
                    lrow("FileName") = sFileName
                    lrow("ExtName") = sExtName
                    lrow("FileNameNoExt") = sFileNameNoExt
                    lrow("FileNameNoExtWithSpace") = " " & sFileNameNoExt & " "
                    lrow("FullName") = filBase.FullName
                    lrow("Location") = txtImportLocation.Text
                    lDt.Rows.Add(lrow)

                Next
            Catch ex As Exception

            End Try

            ' Reports a folder with no Excel files on the location box and stops before the grid
            ' is touched.
            If lDt.Rows.Count = 0 Then
                ErrorProvider.SetError(txtImportLocation, FMergeBusiness.clsError.resourcesError.GetString("NoExcelFolder"))
                Exit Sub
            End If

            Dim strFinEntityCode As String = ""
            Dim strFinEntityShortDescription As String = ""


            ' The loop exits at the first ticked row, so this count is only ever 0 or 1 and serves
            ' as a flag.
            Dim iTotalCount As Integer
            With dgvDetails
                If .Rows.Count > 0 Then
                    For intRow As Integer = 0 To dgvDetails.Rows.Count - 1
                        If dgvDetails.Rows(intRow).Cells("Select").Value = True Then
                            iTotalCount = iTotalCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            ' When no row is ticked, every row is matched. Rows that find a file get its name and
            ' are ticked; rows without a match keep their existing values.
            If iTotalCount = 0 Then
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For intRow As Integer = 0 To .Rows.Count - 1
                            strFinEntityCode = dgvDetails.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
                            strFinEntityShortDescription = ""
                            ' The entity is looked up in the group's dataset; a code that is not
                            ' found leaves the row unchanged.
                            lrowArr = lExistEntityDataset.Tables(0).Select("Fin_Entity_Main_Code = '" & strFinEntityCode & "'")
                            If lrowArr.Length > 0 Then
                                strFinEntityShortDescription = lrowArr(0)("Short_Description")

                                ' The helper changes the description in place by reference, and
                                ' lowercasing it here matches the lowercased file names.
                                FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFinEntityShortDescription)
                                strFinEntityShortDescription = strFinEntityShortDescription.ToLower
                                Dim lrowAL As DataRow()
                                ' Single quotes are doubled for the DataTable filter expression.
                                ' When several files match, the first one returned is used, and
                                ' .xls files were added before .xlsx.
                                lrowAL = lDt.Select("FileNameNoExtWithSpace LIKE '% " & strFinEntityShortDescription.Replace("'", "''") & " %'")
                                If lrowAL.Length > 0 Then
                                    dgvDetails.Rows(intRow).Cells("FileName").Value = lrowAL(0)("FileName")
                                    dgvDetails.Rows(intRow).Cells("Select").Value = True
                                End If
                            End If
                        Next
                    End If
                End With

            Else
                ' When rows are already ticked, only those rows are refreshed. Each gets its
                ' matching file name or an empty one if nothing matches, and their ticks are left
                ' as they are. Unticked rows are not touched.
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For intRow As Integer = 0 To .Rows.Count - 1
                            If dgvDetails.Rows(intRow).Cells("Select").Value = True Then
                                strFinEntityCode = dgvDetails.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
                                strFinEntityShortDescription = ""
                                lrowArr = lExistEntityDataset.Tables(0).Select("Fin_Entity_Main_Code = '" & strFinEntityCode & "'")
                                If lrowArr.Length > 0 Then
                                    strFinEntityShortDescription = lrowArr(0)("Short_Description")

                                    FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFinEntityShortDescription)
                                    strFinEntityShortDescription = strFinEntityShortDescription.ToLower
                                    Dim lrowAL As DataRow()
                                    lrowAL = lDt.Select("FileNameNoExtWithSpace LIKE '% " & strFinEntityShortDescription.Replace("'", "''") & " %'")
                                    If lrowAL.Length > 0 Then
                                        dgvDetails.Rows(intRow).Cells("FileName").Value = lrowAL(0)("FileName")
                                    Else
                                        dgvDetails.Rows(intRow).Cells("FileName").Value = ""
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With
            End If
        Catch ex As Exception
            ' Exceptions from the whole selection go to the error handler with True.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


End Class
