Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.IO
Imports Microsoft.VisualBasic
Imports DrateTix
Imports DrateTix.clsExtend


''' <summary>
''' None of the Try blocks rethrow, so callers learn of a failure only through the Boolean result or
''' a message from gclsError; rows are scoped to the current group through gCompanyCode, except in
''' the two M_Period lookups of gf_CheckAcqCorrectPeriod, which filter by period code alone.
''' </summary>
Public Class clsWProcessAssociateTB
    Dim clsCOA_LevelFour As New clsCOA_LevelFour
    Dim pclsWProcessTB As New clsWProcessTB
    Public sPrevReqMonth As String
    ''' <summary>
    ''' Copied from globalModule when the instance is created; gf_PreAcqInitialize formats its Debit
    ''' and Credit columns with this copy, while gf_RetrieveAvailablePreAcq reads
    ''' globalModule.FinmergeDecimalFormat directly.
    ''' </summary>
    Public FinmergeDecimalFormat As String = globalModule.FinmergeDecimalFormat
    ''' <summary>
    ''' Set by gf_IntializeForm from gTransactionYearType and shown in lblPeriod;
    ''' gf_CheckAcqCorrectPeriod branches on the global itself, not on this field.
    ''' </summary>
    Public pgTransactionYearType As String

    ''' <summary>
    ''' Prepares the import form: the entity lookup (only when cboEntity is passed), the period
    ''' lookup, and two labels for the group's exchange-difference account code and description. The
    ''' labels come from a join of M_GroupProfile.ExDifference to M_COA_LevelFour.Fin_COA_Code, with
    ''' both tables limited to the current group; either label may be Nothing to skip it.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblExchangeDiff As Label, ByRef lblExchangeDiff1 As Label, ByRef lblPeriod As Label) As Boolean
        Dim sSQL As String
        Dim ds As DataSet

        pgTransactionYearType = gTransactionYearType

        If cboEntity IsNot Nothing Then
            ' Populate Group and SubGroupEntity
            gs_IntializecboEntity(cboEntity)
        End If

        clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
        ' lblPeriod is optional; it shows the year-type setting that gf_CheckAcqCorrectPeriod
        ' branches on ("Year", "Quarter" or any other value).
        If lblPeriod IsNot Nothing Then
            lblPeriod.Text = pgTransactionYearType
        End If

        'ExDiff
        sSQL = "SELECT COA_Code, M_COA_LevelFour.Description " & _
              "FROM M_GroupProfile WITH (NOLOCK) " & _
              "INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON " & _
              "     M_GroupProfile.ExDifference = M_COA_LevelFour.Fin_COA_Code AND " & _
              "     M_GroupProfile.GroupCode = M_COA_LevelFour.GroupCode " & _
              "WHERE M_GroupProfile.GroupCode='" & pf_SqlText(gCompanyCode) & "' AND " & _
              "      M_COA_LevelFour.GroupCode='" & pf_SqlText(gCompanyCode) & "'"

        ds = clsConnection.gf_ExecuteDataset(sSQL)
        With ds.Tables(0)
            ' Only the first row is used; when the group profile has no ExDifference account that
            ' resolves in M_COA_LevelFour, both labels keep whatever text they had.
            If .Rows.Count > 0 Then
                If lblExchangeDiff IsNot Nothing Then
                    lblExchangeDiff.Text = .Rows(0)("COA_Code")
                End If
                If lblExchangeDiff1 IsNot Nothing Then
                    lblExchangeDiff1.Text = .Rows(0)("Description")
                End If
            End If
        End With

    End Function

    ''' <summary>
    ''' Configures rather than fills the lookup: it sets the connection, query pieces, ordering and
    ''' returned column, and no query runs here. DISTINCT collapses an entity that has several
    ''' matching Trx_Entity_History rows into one entry. Other methods read the chosen entity's key
    ''' back through cboEntity.Text("Fin_Entity_Main_Code"), so that column must stay in the SELECT
    ''' list.
    ''' </summary>
    Public Sub gs_IntializecboEntity(ByRef cboEntity As DrateTix.FMerge_LookUp)
        With cboEntity
            .ConnectionString = clsConnection.strConnection
            'Retrieve SubGroupEntity
            .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description " & _
                         "FROM M_Entity_Main WITH (NOLOCK) " & _
                         "INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                         "     M_Entity_Main.Fin_Entity_Main_Code=Trx_Entity_History.Fin_Entity_Main_Code "
            ' Keeps only history rows of the current group whose EntityTypeCode is 3; entities
            ' without such a row are not offered.
            .WhereClause = "WHERE Group_Code='" & pf_SqlText(gCompanyCode) & "' AND " & _
                            "Trx_Entity_History.EntityTypeCode IN (3)"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            .ReturnValue = "Description"
        End With
    End Sub

    ''' <summary>
    ''' Checks preconditions for the action named by sType. For "ImportTB" the four group-level
    ''' account settings are tested first, each showing a message box and returning False at once,
    ''' and only when all four exist are the form fields checked. Field checks don't stop early:
    ''' each failing field gets its own ErrorProvider message and the result becomes False, so the
    ''' user sees every problem together. An sType other than "ImportTB" or "DeletePreAcq" passes
    ''' with no checks at all.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                ByRef sType As String, _
                                ByVal txtCurRate As DrateTix.FMerge_NumberBox) As Boolean
        Try
            ' Clearing first removes marks left by an earlier attempt, so only the current
            ' failures stay visible.
            ErrorProvider.Clear()
            gf_Validate = True

            Select Case sType
                Case "ImportTB"
                    If Not clsExtended.gf_DetermineIsProfitAndLossExists Then
                        gclsError.gf_ErrorHandler("ProfitAndLossBlank", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        Return False
                    End If

                    If Not clsExtended.gf_DetermineRetainEarningExists Then
                        gclsError.gf_ErrorHandler("RetainedEarningBlank", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        Return False
                    End If

                    'Fin_MiscAcc code Checking
                    If Not clsExtended.gf_DetermineMiscAccExists Then
                        gclsError.gf_ErrorHandler("MiscAccCodeBlank", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        Return False
                    End If

                    If Not clsExtended.gf_DetermineExDifferenceExists Then
                        gclsError.gf_ErrorHandler("ExDifferenceCodeBlank", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        Return False
                    End If

                    If cboPeriod.Text = "" Then
                        ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("PeriodBlank"))
                        gf_Validate = False
                    End If

                    ' Blank text and an unresolved entry are told apart: text that is present but
                    ' whose Fin_Entity_Main_Code column reads 0 gets the not-found message instead
                    ' of the blank one.
                    If cboEntity.Text = "" Then
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("SubGroupEntityBlank"))
                        gf_Validate = False
                    ElseIf cboEntity.Text("Fin_Entity_Main_Code") = 0 Then
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("EnityNotFound"))
                        gf_Validate = False
                    End If

                    ' OrElse stops before CDbl when the text isn't numeric, so CDbl never sees
                    ' text like "abc"; a rate of 0 or -1.5 fails the second test, while 2.75
                    ' passes.
                    If Not IsNumeric(txtCurRate.Text) OrElse CDbl(txtCurRate.Text) <= 0 Then
                        ErrorProvider.SetError(txtCurRate, clsError.resourcesError.GetString("InvalidForex"))
                        gf_Validate = False
                    End If

                ' Deleting needs only an entity; period and rate are not checked for this action.
                Case "DeletePreAcq"
                    If cboEntity.Text = "" Then
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("rbtnDeletePreAcq"))
                        gf_Validate = False
                    End If


            End Select

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Overload for when only a file path matters: an empty txtLocation marks the box and returns
    ''' False, and any other text returns True without testing that the file exists.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtLocation As DrateTix.FMerge_TextBox) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If txtLocation.Text = "" Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("InvalidFile"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Configures cboEntityInvestInfo to list the Trx_Investing_Company rows of sEntityCode; no
    ''' query runs here. Each entry carries InvestingCompanyCode and TrxDate, which
    ''' gf_ImportTrialBalance, gf_PreAcqInitialize, gf_ValidateAssOpeningExits and
    ''' gf_CheckAcqCorrectPeriod read back by name, so this must be set up before those run. The
    ''' displayed Percentage is shares bought divided by all shares issued up to that purchase,
    ''' times 100, cut to its first 8 characters, followed by "% / " and the raw share count.
    ''' </summary>
    Public Function gf_RetrieveEntityHistoryInfo(ByRef sEntityCode As String, ByRef cboEntityInvestInfo As DrateTix.FMerge_LookUp) As Boolean
        Dim sSQL As String

        Try

            With cboEntityInvestInfo
                .ConnectionString = clsConnection.strConnection
                ' The correlated subquery sums TotalShareIssued over every issue row dated on or
                ' before the purchase; converting both dates to style-106 text and back drops the
                ' time of day, so an issue recorded later on the same calendar day still counts.
                .SetQuerry = "SELECT InvestingCompanyCode, CONVERT(char(12),TrxDate, 106) AS TrxDate, " & _
                             "       SUBSTRING(CAST((ISNULL(NoofSharePurchased,0)/ISNULL((SELECT ISNULL(SUM(ISNULL(TotalShareIssued,0)),0) " & _
                             "              FROM M_Entity_TotalShareIssued B WITH (NOLOCK) " & _
                             "              WHERE B.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code AND " & _
                             "                    CONVERT(DATETIME, CONVERT(char(25), B.TrxDate, 106)) <= " & _
                             "                    CONVERT(DATETIME, CONVERT(char(25), A.TrxDate, 106))),0))*100 AS NVarchar ),1,8) + '% / ' + " & _
                             "       CAST(NoOfSharePurchased AS Nvarchar) AS 'Percentage' " & _
                             "FROM Trx_Investing_Company A WITH (NOLOCK) "

                .WhereClause = "WHERE Fin_Entity_Main_Code=ISNULL('" & pf_SqlText(sEntityCode) & "',0)"
                .ReturnValue = "Percentage"
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Tells whether any account rows exist in Trx_COAImport_TB for the entity at entity level
    ''' (SubGroupCode NULL or 0) in the current group. An empty sBatch means an interactive call and
    ''' shows the COANotFound warning on a miss; any non-empty sBatch suppresses it so a batch run
    ''' stays silent. An exception also yields False, after the error handler runs.
    ''' </summary>
    Public Function gf_CheckIsCOAExits(ByVal sEntityCode As String, Optional ByRef sBatch As String = "") As Boolean
        Dim tds As DataSet
        Dim sSQL As String
        Try
            tds = New DataSet
            gf_CheckIsCOAExits = True

            sSQL = "SELECT * FROM Trx_COAImport_TB WITH (NOLOCK) WHERE GroupCode='" & pf_SqlText(gCompanyCode) & "'" & _
                   "AND ISNULL(EntityCode,0)=ISNULL('" & pf_SqlText(sEntityCode) & "',0)" & _
                   " AND ISNULL(SubGroupCode,0)=0 "

            tds = clsConnection.gf_ExecuteDataset(sSQL)
            ' Any row at all counts as present; the rows themselves are not inspected.
            If tds.Tables(0).Rows.Count > 0 Then
                gf_CheckIsCOAExits = True
            Else
                If sBatch = "" Then
                    gf_CheckIsCOAExits = False
                    gclsError.gf_ErrorHandler("COANotFound", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                Else
                    gf_CheckIsCOAExits = False
                End If
            End If

        Catch ex As Exception
            gf_CheckIsCOAExits = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Deletes one imported set through Finproc_Trx_Associate_TBImport_Delete, identified by group,
    ''' entity, date, AssociateType, period and entity-history code. Both delete methods call it
    ''' inside their open transaction and roll back when it returns False. They pass the history
    ''' code as a string such as "0", which VB converts for this ByRef Integer parameter.
    ''' </summary>
    Public Function gf_ClearDuplicateTB(ByRef sEntityCode As String, ByVal dtDate As DateTimePicker, ByRef iInvestingCompCode As Integer, ByVal sImportType As String) As Boolean
        Try
            Dim parGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim parDate As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim parTrxDate As New SqlParameter("@Trx_Date", SqlDbType.NVarChar)
            Dim parType As New SqlParameter("@AssociateType", SqlDbType.NVarChar)
            Dim parInvestingCompCode As New SqlParameter("@EntityHistoryCode", SqlDbType.Int)

            Dim sCurrentyear, sQuery As String
            Dim sProcedureName As String

            ' sCurrentyear, the result of gf_retrieveMaxPeriod for the year pf_getMinYear returns,
            ' only gates the call: when it is empty nothing is deleted, yet True is still returned
            ' below.
            sCurrentyear = clsExtended.gf_retrieveMaxPeriod(pf_getMinYear())
            If sCurrentyear <> "" Then

                Application.DoEvents()

                parGroupCode.Value = gCompanyCode
                parEntityCode.Value = sEntityCode

                ' This value is replaced by gf_Period(dtDate.Value) before the call, so the set is
                ' matched by the period of its own date.
                parDate.Value = sCurrentyear
                ' The date is sent as "dd MMM yyyy" text because @Trx_Date is declared NVarChar
                ' for this procedure, unlike the SmallDateTime parameter of the insert.
                parTrxDate.Value = Format(dtDate.Value, "dd MMM yyyy")
                parType.Value = sImportType
                parInvestingCompCode.Value = iInvestingCompCode

                sProcedureName = "Finproc_Trx_Associate_TBImport_Delete"
                'Get current period
                parDate.Value = clsExtended.gf_Period(dtDate.Value)

                ' The parameters are listed in a different order from their declaration; with
                ' CommandType.StoredProcedure SqlClient binds them by name, so the order has no
                ' effect.
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, _
                                                parGroupCode, parEntityCode, parTrxDate, parType, parDate, parInvestingCompCode)
            End If

            Return True

        Catch ex As Exception
            gf_ClearDuplicateTB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Reads the TB$ sheet of the workbook at txtLocation into lExcelDataset, which the caller gets
    ''' back, and inserts each row with Finproc_Trx_Associate_TBImport_Insert, then runs
    ''' Movement_Associate_TBImport_PreTBAdjustment once for the whole set. It returns False without
    ''' importing when gf_ValidateExcelFileIsOpen rejects the file or pf_ImportCOAExcelValidation
    ''' rejects the data; in batch mode the rejection text in sErrorMsg is not shown.
    ''' cboEntityInvestInfo must already have a selection, because its InvestingCompanyCode goes
    ''' with every row.
    ''' </summary>
    Public Function gf_ImportTrialBalance(ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef sEntityCode As String, _
                    ByVal chkImportPreAcq As CheckBox, ByVal dtDate As DateTimePicker, ByVal sImportType As String, _
                    ByRef cboEntityInvestInfo As DrateTix.FMerge_LookUp, txtPLCurRate As DrateTix.FMerge_NumberBox, _
                    ByVal txtCurClosingRate As DrateTix.FMerge_NumberBox, cboPeriod As DrateTix.FMerge_LookUp, _
                    ByRef lExcelDataset As DataSet, _
                    ByRef sErrorMsg As String, ByRef blnIsBatch As Boolean) As Boolean

        Dim tdsDataSet As DataSet
        Dim parGroupCode, parEntitycode, parPeriodCode, parAccSource, parDebit, parCredit, parTrxDate, _
        parTrxType, parInvestingCompCode, parForex_Rate, parSPIForex_Rate, parSubGroupCode, parAccSourceDesc, _
        parDescription, parFin_Effect_COA_Code As SqlParameter
        Dim sQuery As String
        Dim sCurrentyear As String
        Dim lRow, iEntityCode As Integer

        Dim lNewExcelDatset As DataSet

        Dim sProc As String
        Dim sDDate As String

        Try


            tdsDataSet = New DataSet
            ' Replaced before reading, so the caller receives only what ExcelConnection loads into
            ' it, never rows left from an earlier call.
            lExcelDataset = New DataSet
            parGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            parEntitycode = New SqlParameter("@EntityCode", SqlDbType.Int)
            parPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            parAccSource = New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            parDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            parCredit = New SqlParameter("@Credit", SqlDbType.Decimal)
            parTrxDate = New SqlParameter("@Trx_Date", SqlDbType.SmallDateTime)
            parTrxType = New SqlParameter("@AssociateType", SqlDbType.NVarChar)
            parInvestingCompCode = New SqlParameter("@EntityHistoryCode", SqlDbType.Int)
            parForex_Rate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            parSPIForex_Rate = New SqlParameter("@Forex_ClosingRate", SqlDbType.Decimal)
            parAccSourceDesc = New SqlParameter("@AccSourceDesc", SqlDbType.NVarChar, 100)
            parFin_Effect_COA_Code = New SqlParameter("@Fin_Effect_COA_Code", SqlDbType.Int)

            ' Lets pending window messages be processed before the file checks; the row loop does
            ' the same on every row to keep the form responsive during a long import.
            Application.DoEvents()

            If Not clsExtended.gf_ValidateExcelFileIsOpen(txtLocation.Text, sErrorMsg) Then
                If Not blnIsBatch Then
                    gclsError.gf_ErrorHandler(sErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                End If
                Return False
            End If

            'Read data from excel file
            If clsExtended.ExcelConnection(txtLocation.Text, lExcelDataset, "TB$", False, "") Then
                'Validation
                If Not clsWProcessTB.pf_ImportCOAExcelValidation(lExcelDataset) Then
                    Return False
                End If

                ' From here the result is True unless an exception occurs; a workbook that
                ' ExcelConnection could not read never reaches this point and leaves the result at
                ' its default False.
                gf_ImportTrialBalance = True
                sProc = "Finproc_Trx_Associate_TBImport_Insert"
                sDDate = clsExtended.gf_Period(dtDate.Value)

                parTrxDate.Value = dtDate.Value

                ' Period codes are chosen two ways: "OpenAss" takes the period of the transaction
                ' date itself, and every other type takes the period selected in cboPeriod, so an
                ' "AddAss" set dated in one month but filed against another period is stored under
                ' the chosen period.
                If sImportType = "OpenAss" Then
                    parPeriodCode.Value = sDDate
                Else
                    parPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
                End If

                parTrxType.Value = sImportType
                parGroupCode.Value = gCompanyCode
                parEntitycode.Value = sEntityCode
                parInvestingCompCode.Value = cboEntityInvestInfo.Text("InvestingCompanyCode")
                ' txtPLCurRate feeds @Forex_Rate and txtCurClosingRate feeds @Forex_ClosingRate;
                ' both, like the other header values set above, stay fixed for every row of this
                ' import.
                parForex_Rate.Value = txtPLCurRate.Text
                parSPIForex_Rate.Value = txtCurClosingRate.Text

                ' The same parameter objects are reused for every row: only account source,
                ' description, amounts and mapped account change per row.
                With lExcelDataset.Tables(0)
                    For lRow = 0 To .Rows.Count - 1
                        Application.DoEvents()

                        ' A row is imported only when its first cell, the account source, is
                        ' non-blank; a row with amounts but no account source is skipped, and
                        ' trailing blank rows of the sheet add nothing.
                        If clsExtended.IsDBStrNull(lExcelDataset.Tables(0).Rows(lRow).Item(0).ToString) <> "" Then
                            ' Cells are taken by position, 0 account source, 1 description, 2
                            ' debit, 3 credit; header text in the sheet is not consulted here.
                            parAccSource.Value = clsExtended.IsDBStrNull(.Rows(lRow).Item(0))
                            parAccSourceDesc.Value = clsExtended.IsDBStrNull(.Rows(lRow).Item(1))
                            parDebit.Value = clsExtended.IsDBNumberNull(.Rows(lRow).Item(2))
                            parCredit.Value = clsExtended.IsDBNumberNull(.Rows(lRow).Item(3))
                            ' Reset to 0 on every row so a mapping found for the previous row
                            ' never carries over to an unmapped one.
                            parFin_Effect_COA_Code.Value = 0

                            iEntityCode = 0
                            ' Looks up the account that this AccSource is mapped to for the group
                            ' and entity in Trx_COAMap; the first match wins, and with none the
                            ' row is stored with Fin_Effect_COA_Code 0. gf_WizardAssInitialize
                            ' later counts such zero rows to decide whether it can join on this
                            ' stored code.
                            sQuery = "SELECT Fin_COA_Code FROM Trx_COAMap WITH (NOLOCK) WHERE GroupCode = '" & pf_SqlText(gCompanyCode) & "' AND " & _
                                      "EntityCode = '" & pf_SqlText(parEntitycode.Value) & "' AND " & _
                                      "      AccSource = '" & pf_SqlText(parAccSource.Value) & "'"

                            tdsDataSet = clsConnection.gf_ExecuteDataset(sQuery)
                            With tdsDataSet
                                If .Tables.Count > 0 Then
                                    With .Tables(0)
                                        If .Rows.Count > 0 Then
                                            parFin_Effect_COA_Code.Value = .Rows(0).Item("Fin_COA_Code")
                                        End If
                                    End With
                                End If
                            End With
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                sProc, parGroupCode, parEntitycode, parPeriodCode, parTrxDate, _
                                parAccSource, parDebit, parCredit, _
                                parTrxType, parInvestingCompCode, parForex_Rate, _
                                parSPIForex_Rate, parAccSourceDesc, parFin_Effect_COA_Code)

                        End If
                    Next
                End With

                ' Runs once after every row is inserted, so the adjustment sees the complete
                ' import; it reuses the group, entity, period, date, type and investing-company
                ' values sent with the inserts.
                sProc = "Movement_Associate_TBImport_PreTBAdjustment"
                ' Adjustment of Previous Movement
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                     sProc, parGroupCode, parEntitycode, parPeriodCode, parTrxDate, parTrxType, parInvestingCompCode)
            End If

        Catch ex As Exception
            gf_ImportTrialBalance = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Asks Movement_ImportedAssTB_Balance_Validation whether the imported set of the entity in the
    ''' period of dtDate passes its check, and returns True only when the output bit comes back
    ''' True; any other outcome, including an exception, gives False.
    ''' </summary>
    Public Function ValidationImportTB(ByRef sEntityCode As String, cboPeriod As DrateTix.FMerge_LookUp, _
                                       ByVal chkImportPreAcq As CheckBox, ByVal dtDate As DateTimePicker) As Boolean
        Dim parGroupCode, parEntitycode, parPeriodCode, parValidation As SqlParameter
        Dim sQuery As String
        Dim sCurrentyear As String
        Dim lRow, iEntityCode As Integer
        Dim sProc As String
        Dim sDDate As String

        Try
            parGroupCode = New SqlParameter("@sGroupCode", SqlDbType.Int)
            parEntitycode = New SqlParameter("@sEntityCode", SqlDbType.Int)
            parPeriodCode = New SqlParameter("@sPeriodCode", SqlDbType.Int)
            parValidation = New SqlParameter("@bValidation", SqlDbType.Bit)
            ValidationImportTB = False

            Application.DoEvents()
            sProc = "Movement_ImportedAssTB_Balance_Validation"
            sDDate = clsExtended.gf_Period(dtDate.Value)
            parGroupCode.Value = gCompanyCode
            parEntitycode.Value = sEntityCode

            parPeriodCode.Value = sDDate

            ' Marked as output so the procedure's verdict can be read from parValidation.Value
            ' once the call returns.
            parValidation.Direction = ParameterDirection.Output
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                sProc, parGroupCode, parEntitycode, parPeriodCode, parValidation)

            If parValidation.Value = True Then
                Return True
            Else
                ValidationImportTB = False
            End If

        Catch ex As Exception
            ValidationImportTB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Binds dgvPreAcqList to one line per imported set (date, type, investing company) for the
    ''' selected entity, with a checkbox column appended for selection. With sType empty, LEFT JOINs
    ''' keep sets that have no investing company, shown with code 0, company "-" and percentage 0,
    ''' and sSelectType "acquisition" narrows the list to "OpenAss". With any sType, only "OpenAss"
    ''' and "PieceAss" sets that join to an investing company are listed. gf_DeleteSelectedPreAcq
    ''' reads these cells back by column name.
    ''' </summary>
    Public Function gf_RetrieveAvailablePreAcq(ByRef dgvPreAcqList As DrateTix.FMerge_DataGridViewEntry, _
                                               ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                               Optional ByRef sType As String = "", _
                                               Optional ByRef sSelectType As String = "") As Boolean

        Dim sSQL As String
        Dim ds As DataSet
        Dim chkCell As New DataGridViewCheckBoxColumn

        Try
            ds = New DataSet
            dgvPreAcqList.Columns.Clear()

            chkCell = New DataGridViewCheckBoxColumn()
            chkCell.HeaderText = "Select"
            chkCell.Name = "Select"
            chkCell.ThreeState = False
            chkCell.ReadOnly = False

            If sType = "" Then

                ' DISTINCT collapses the many account rows of one import into a single line, since
                ' only date, type and investing-company fields are selected.
                sSQL = "SELECT DISTINCT A.Trx_Date, A.AssociateType, B.Description, ISNULL(InvestingCompanyCode,0) AS InvestingCompanyCode, " & _
                        "       ISNULL(D.Description,'-') AS InvestingCompany, CASE WHEN InvestingCompanyCode IS NULL THEN 0 ELSE " & _
                        "       ISNULL(NoofSharePurchased,0)/ISNULL(TotalShareIssued,0)*100 END AS Percentage " & _
                        "FROM Trx_Associate_TBImport A WITH (NOLOCK) " & _
                        "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
                        "     A.AssociateType = B.ParameterID " & _
                        "     LEFT JOIN Trx_Investing_Company WITH (NOLOCK) ON InvestingCompanyCode = EntityHistoryCode " & _
                        "     LEFT JOIN M_Entity_Main D WITH (NOLOCK) ON ISNULL(Investing_Company,0) = D.Fin_Entity_Main_Code " & _
                        "WHERE A.GroupCode= '" & pf_SqlText(gCompanyCode) & "' AND " & _
                        "      ISNULL(A.EntityCode, 0)=ISNULL('" & pf_SqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "', 0)"

                If sSelectType = "acquisition" Then
                    sSQL = sSQL & " AND AssociateType = 'OpenAss'"
                End If

            Else
                ' In this branch the percentage is text cut to its first 5 characters, and the
                ' INNER JOINs drop any set without an investing company.
                sSQL = "SELECT DISTINCT A.Trx_Date, A.AssociateType, B.Description, InvestingCompanyCode, D.Description AS InvestingCompany, " & _
                        "       SUBSTRING(CAST((ISNULL(NoofSharePurchased,0)/ISNULL(TotalShareIssued,0))*100 AS NVarchar ),1,5) AS Percentage " & _
                        "FROM Trx_Associate_TBImport A WITH (NOLOCK) " & _
                        "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
                        "     A.AssociateType = B.ParameterID " & _
                        "     INNER JOIN Trx_Investing_Company WITH (NOLOCK) ON InvestingCompanyCode = EntityHistoryCode " & _
                        "     INNER JOIN M_Entity_Main D WITH (NOLOCK) ON Investing_Company = D.Fin_Entity_Main_Code " & _
                        "WHERE A.GroupCode= '" & pf_SqlText(gCompanyCode) & "' AND " & _
                        "      (ISNULL(A.EntityCode, 0)=ISNULL('" & pf_SqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "', 0)) AND " & _
                        "      AssociateType IN ('OpenAss','PieceAss')"
            End If

            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With dgvPreAcqList
                .Columns.Clear()
                .DataSource = ds.Tables(0)
                .Refresh()

                ' The checkbox column is added after binding, so it follows the data columns; its
                ' name "Select" is what both delete methods test.
                .Columns.Add(chkCell)
                .ReadOnly = False

                ' AssociateType and InvestingCompanyCode are hidden but must stay in the grid,
                ' since the delete method passes both to gf_ClearDuplicateTB.
                .Columns("AssociateType").Visible = False
                .Columns("Trx_Date").HeaderText = "Date"
                .Columns("Trx_Date").Width = 90
                .Columns("Trx_Date").ReadOnly = True
                .Columns("Description").ReadOnly = True
                .Columns("InvestingCompanyCode").Visible = False
                .Columns("InvestingCompany").Visible = True
                .Columns("InvestingCompany").HeaderText = "Investing Company"
                .Columns("InvestingCompany").ReadOnly = True
                .Columns("Percentage").Visible = True
                .Columns("Percentage").DefaultCellStyle.Format = globalModule.FinmergeDecimalFormat
                .AllowUserToAddRows = False
            End With

            Return True

        Catch ex As Exception
            gf_RetrieveAvailablePreAcq = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Lists the "AddAss" sets of the selected entity, one line per date and fiscal year and
    ''' period, with the same checkbox column as gf_RetrieveAvailablePreAcq but no investing-company
    ''' columns. gf_DeleteSelectedMonthlyTB reads Select, Trx_Date, Description, FiscalYear,
    ''' FiscalPeriod and AssociateType back from this grid, and sends entity-history code "0"
    ''' because no such column exists here.
    ''' </summary>
    Public Function gf_RetrieveAvailableMonthlyPreAcq(ByRef dgvPreAcqList As DrateTix.FMerge_DataGridViewEntry, _
                                                       ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean

        Dim sSQL As String
        Dim ds As DataSet
        Dim chkCell As New DataGridViewCheckBoxColumn

        Try
            ds = New DataSet
            dgvPreAcqList.Columns.Clear()

            chkCell = New DataGridViewCheckBoxColumn()
            chkCell.HeaderText = "Select"
            chkCell.Name = "Select"
            chkCell.ThreeState = False
            chkCell.ReadOnly = False


            ' M_Period and M_Year are joined only to show FiscalYear and FiscalPeriod for each
            ' set's Fin_Period_Code; being inner joins, they leave out a set whose period has no
            ' M_Period or M_Year row.
            sSQL = "SELECT DISTINCT A.Trx_Date, FiscalYear, FiscalPeriod, A.AssociateType, B.Description " & _
                    "FROM Trx_Associate_TBImport A WITH (NOLOCK) " & _
                    "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
                    "     A.AssociateType = B.ParameterID " & _
                    "     INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code " & _
                    "     INNER JOIN M_Year K WITH (NOLOCK) ON C.Fin_Year_Code = K.Fin_Year_Code " & _
                    "WHERE A.GroupCode= '" & pf_SqlText(gCompanyCode) & "' AND " & _
                    "      ISNULL(A.EntityCode, 0)=ISNULL('" & pf_SqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "', 0) AND " & _
                    "      AssociateType = 'AddAss'"

            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With dgvPreAcqList
                .Columns.Clear()
                .DataSource = ds.Tables(0)
                .Refresh()

                .Columns.Add(chkCell)
                .ReadOnly = False

                .Columns("AssociateType").Visible = False
                .Columns("Trx_Date").HeaderText = "Date"
                .Columns("Trx_Date").Width = 90
                .Columns("Trx_Date").ReadOnly = True
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 110
                .Columns("FiscalYear").ReadOnly = True
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 110
                .Columns("FiscalPeriod").ReadOnly = True
                .Columns("Description").ReadOnly = True
                .AllowUserToAddRows = False
            End With

            Return True

        Catch ex As Exception
            gf_RetrieveAvailableMonthlyPreAcq = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Deletes every checked set in dgvPreAcqList within one transaction. Each checked row is first
    ''' tested against the year lock for its date; a locked row gets the lock text on its Select
    ''' cell and makes the result False, but the loop goes on. An open row is written to the audit
    ''' trail as a "Delete" and then removed with gf_ClearDuplicateTB; if either step fails,
    ''' everything is rolled back and the method stops.
    ''' </summary>
    Public Function gf_DeleteSelectedPreAcq(ByRef dgvPreAcqList As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                            ByRef sEntityCode As String, _
                                            ByRef ProgressBarCOA As ProgressBar, _
                                            ByRef sFormName As String) As Boolean
        ' A scratch DateTimePicker carries each row's date because gf_ValidateYearLock and
        ' gf_ClearDuplicateTB take a DateTimePicker rather than a Date.
        Dim dtDate As New DateTimePicker
        Dim i As Integer
        Dim sEntityHistoryCode As String
        Dim sErrorText As String
        Dim sPrevName As String

        Try
            gf_DeleteSelectedPreAcq = True

            clsConnection.gf_BeginTrans()
            With dgvPreAcqList
                For i = 0 To .Rows.Count - 1
                    ' Set on each pass to the row count; Increment runs for every row, checked or
                    ' not, so the bar reaches its maximum when the loop ends.
                    ProgressBarCOA.Maximum = .Rows.Count
                    ' Select Case matches only a cell value of True; unchecked cells and cells
                    ' never touched (Nothing) go straight to the progress step.
                    Select Case .Rows(i).Cells("Select").Value
                        Case True
                            dtDate.Value = CDate(.Rows(i).Cells("Trx_Date").Value)
                            ' The hidden InvestingCompanyCode cell tells gf_ClearDuplicateTB which
                            ' investing company's set to delete; sets listed without one carry 0.
                            sEntityHistoryCode = .Rows(i).Cells("InvestingCompanyCode").Value
                            sErrorText = "a"

                            ' sErrorText is handed to gf_ValidateYearLock, and when the date is
                            ' locked whatever it holds afterwards is shown on the row.
                            If clsData.gf_ValidateYearLock(dtDate, False, sErrorText) = True Then

                                ' The audit row is written before the delete so both belong to the
                                ' same transaction; an audit failure therefore also undoes
                                ' deletions already made in this call.
                                If Not clsExtended.gf_AuditTrialInsert(sFormName, _
                                                .Rows(i).Cells("Description").Value, _
                                                Format(dtDate.Value, "dd MMM yyyy"), _
                                                clsExtended.IsDBNumberNull(.Rows(i).Cells("Percentage").Value), _
                                                "", "", "", _
                                                .Rows(i).Cells("InvestingCompany").Value, _
                                                cboEntity.Text.Trim, _
                                                "", "", "", "", "", _
                                                "Delete", True, "") Then

                                    clsConnection.gf_RollbackTrans()
                                    gf_DeleteSelectedPreAcq = False
                                    gclsError.gf_ErrorHandler("Deletion of records fail", MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                                    Exit Function
                                End If

                                If Not gf_ClearDuplicateTB(sEntityCode, dtDate, sEntityHistoryCode, _
                                                    .Rows(i).Cells("AssociateType").Value) Then
                                    clsConnection.gf_RollbackTrans()
                                    gf_DeleteSelectedPreAcq = False
                                    Exit Function
                                End If
                            Else
                                dgvPreAcqList.Rows(i).Cells("Select").ErrorText = sErrorText
                                gf_DeleteSelectedPreAcq = False
                            End If


                    End Select
                    ProgressBarCOA.Increment(1)

                Next
            End With

            ' Reached even when some rows were skipped as locked: the deletions of open rows are
            ' kept, and the False result tells the caller that not every selected row was removed.
            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            ' Any exception inside the loop rolls back the whole batch, including rows already
            ' deleted in this call.
            clsConnection.gf_RollbackTrans()
            gf_DeleteSelectedPreAcq = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Same flow as gf_DeleteSelectedPreAcq for "AddAss" sets: checked rows are lock-checked,
    ''' audited with their fiscal year and period instead of percentage and company, and deleted in
    ''' one transaction.
    ''' </summary>
    Public Function gf_DeleteSelectedMonthlyTB(ByRef dgvPreAcqList As DrateTix.FMerge_DataGridViewEntry, _
                                               cboEntity As DrateTix.FMerge_LookUp, _
                                               ByRef sEntityCode As String, _
                                               ByRef ProgressBarCOA As ProgressBar, _
                                               ByRef sFormName As String) As Boolean
        Dim dtDate As New DateTimePicker
        Dim i As Integer
        Dim sEntityHistoryCode As String
        Dim sErrorText As String
        Dim dtDateCell As DataGridViewCell
        Dim sPName As String

        Try
            gf_DeleteSelectedMonthlyTB = True

            clsConnection.gf_BeginTrans()

            With dgvPreAcqList
                For i = 0 To .Rows.Count - 1
                    ProgressBarCOA.Maximum = .Rows.Count

                    Select Case .Rows(i).Cells("Select").Value
                        Case True
                            dtDate.Value = CDate(.Rows(i).Cells("Trx_Date").Value)


                            ' Fixed at "0" because monthly sets carry no investing company in this
                            ' grid; gf_ClearDuplicateTB converts it to 0 for @EntityHistoryCode.
                            sEntityHistoryCode = "0"
                            sErrorText = "a"

                            If clsData.gf_ValidateYearLock(dtDate, False, sErrorText) = True Then
                                If Not clsExtended.gf_AuditTrialInsert(sFormName, _
                                                .Rows(i).Cells("Description").Value, _
                                                Format(dtDate.Value, "dd MMM yyyy"), _
                                                "", "", "", "", "", cboEntity.Text.Trim, "", "", _
                                                .Rows(i).Cells("FiscalYear").Value, _
                                                .Rows(i).Cells("FiscalPeriod").Value, _
                                                "", "Delete", True, "") Then

                                    clsConnection.gf_RollbackTrans()
                                    gf_DeleteSelectedMonthlyTB = False
                                    gclsError.gf_ErrorHandler("Deletion of records fail", MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                                    Exit Function
                                End If

                                If Not gf_ClearDuplicateTB(sEntityCode, dtDate, sEntityHistoryCode, .Rows(i).Cells("AssociateType").Value) Then
                                    clsConnection.gf_RollbackTrans()
                                    gf_DeleteSelectedMonthlyTB = False
                                    Exit Function
                                End If
                            Else
                                dgvPreAcqList.Rows(i).Cells("Select").ErrorText = sErrorText
                                gf_DeleteSelectedMonthlyTB = False
                            End If

                    End Select
                    ProgressBarCOA.Increment(1)
                Next
            End With

            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gf_DeleteSelectedMonthlyTB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function


    ''' <summary>
    ''' Shows the imported set for one date read-only in dgvImportedPreAcq, summed per mapped
    ''' account. Rows of Trx_Associate_TBImport reach accounts through Trx_COAMap on AccSource and
    ''' EntityCode, limited to entity-level mappings (SubGroupCode 0). For "AddAss" every investing
    ''' company on that date is included; for any other type only the one selected in
    ''' cboEntityInvestInfo. The GROUP BY includes the rate, so 100 debit at rate 1.2 and 50 debit
    ''' at rate 1.3 on one account show as two lines, not one of 150.
    ''' </summary>
    Public Function gf_PreAcqInitialize(ByRef dgvImportedPreAcq As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef sEntityCode As String, _
                                       ByRef dtDate As DateTimePicker, _
                                       ByVal sImportType As String, _
                                       ByRef cboEntityInvestInfo As DrateTix.FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Dim sQuery, sInvestingCoCode, sDDate As String
        Dim iLoopControl As Integer
        Dim pReturnValue As New DataGridViewRow
        ds = New DataSet
        Dim _ltotal_CreditCount, _ltotal_DebitCount As Long
        Dim iReturnInt As Integer
        Dim lDbl As Double
        Dim lShowNewRate As String

        Try
            sQuery = ""

            With dgvImportedPreAcq
                .Columns.Clear()
            End With
            If sImportType = "AddAss" Then
                ' Associate Addition TB

                sDDate = clsExtended.gf_Period(dtDate.Value)

                ' Trx_Date is compared as style-106 text on both sides, which ignores the time of
                ' day; the date is written with the invariant culture so the text sent doesn't
                ' depend on the user's locale.
                sQuery = "SELECT A.Fin_COA_Code, COA_Code, A.Description, SUM(ISNULL(Debit,0)) AS Debit, SUM(ISNULL(Credit,0)) AS Credit, " & _
                            "       ISNULL(Forex_Rate,0) AS Forex_Rate, SUM(ISNULL(Forex_Debit,0)) AS Forex_Debit, " & _
                            "       SUM(ISNULL(Forex_Credit,0)) AS Forex_Credit, C.AccSource " & _
                            "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                            "INNER JOIN Trx_COAMap B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                            "     INNER JOIN Trx_Associate_TBImport C WITH (NOLOCK) ON B.AccSource = C.AccSource AND B.EntityCode = C.EntityCode " & _
                            "WHERE B.GroupCode = '" & pf_SqlText(gCompanyCode) & "' AND " & _
                            "      ISNULL(B.EntityCode, 0) = ISNULL('" & pf_SqlText(sEntityCode) & "', 0) AND " & _
                            "      ISNULL(B.SubGroupCode, 0) = '0' AND A.GroupCode = '" & pf_SqlText(gCompanyCode) & "' AND " & _
                            "      C.GroupCode = '" & pf_SqlText(gCompanyCode) & "' AND " & _
                            "      ISNULL(C.EntityCode , 0) = ISNULL('" & pf_SqlText(sEntityCode) & "', 0) AND " & _
                            "      CONVERT(CHAR(25), Trx_Date, 106)=CONVERT(CHAR(25), CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'), 106) AND " & _
                            "      AssociateType='" & pf_SqlText(sImportType) & "' AND Fin_Period_Code=" & clsExtended.gf_Period(dtDate.Value) & _
                            " GROUP BY A.Fin_COA_Code, COA_Code, A.Description, ISNULL(Forex_Rate,0), C.AccSource ORDER BY COA_Code"

            Else
                ' Associate Investing Add TB
                sQuery = "SELECT A.Fin_COA_Code, COA_Code, A.Description, SUM(ISNULL(Debit,0)) AS Debit, SUM(ISNULL(Credit,0)) AS Credit, " & _
                            "       ISNULL(Forex_Rate,0) AS Forex_Rate, SUM(ISNULL(Forex_Debit,0)) AS Forex_Debit, " & _
                            "       SUM(ISNULL(Forex_Credit,0)) AS Forex_Credit, C.AccSource " & _
                            "FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                            "INNER JOIN Trx_COAMap B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                            "     INNER JOIN Trx_Associate_TBImport C WITH (NOLOCK) ON B.AccSource = C.AccSource AND B.EntityCode = C.EntityCode " & _
                        "     INNER JOIN Trx_Investing_Company D WITH (NOLOCK) ON D.InvestingCOmpanyCode=C.EntityHistoryCode " & _
                            "WHERE B.GroupCode = '" & pf_SqlText(gCompanyCode) & "' AND " & _
                            "      ISNULL(B.EntityCode, 0) = ISNULL('" & pf_SqlText(sEntityCode) & "', 0) AND " & _
                            "      ISNULL(B.SubGroupCode, 0) = '0' AND A.GroupCode = '" & pf_SqlText(gCompanyCode) & "' AND " & _
                            "      C.GroupCode = '" & pf_SqlText(gCompanyCode) & "' AND " & _
                            "      ISNULL(C.EntityCode , 0) = ISNULL('" & pf_SqlText(sEntityCode) & "', 0) AND " & _
                            "      CONVERT(CHAR(25), Trx_Date, 106)=CONVERT(CHAR(25), CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'), 106) AND " & _
                            "      AssociateType='" & pf_SqlText(sImportType) & "' AND Fin_Period_Code=" & clsExtended.gf_Period(dtDate.Value) & _
                            " AND       D.InvestingCOmpanyCode='" & pf_SqlText(cboEntityInvestInfo.Text("InvestingCompanyCode")) & "'" & _
                            " GROUP BY A.Fin_COA_Code, COA_Code, A.Description, ISNULL(Forex_Rate,0), C.AccSource ORDER BY COA_Code"
            End If

            ds = clsConnection.gf_NewExecuteDataset(sQuery)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Each Forex_Rate is rewritten in the table before binding, first
                            ' formatted with FinmergeExRateDecimalFormat and then passed through
                            ' gf_NumBoxFormatNumber, so the grid shows rates at exchange-rate
                            ' precision.
                            For iLoopControl = 0 To .Rows.Count - 1 Step 1
                                lDbl = .Rows(iLoopControl)("Forex_Rate")

                                lShowNewRate = Format(lDbl, FinmergeExRateDecimalFormat)
                                .Rows(iLoopControl)("Forex_Rate") = gf_NumBoxFormatNumber(lShowNewRate)
                            Next
                        End If
                    End With
                End If
            End With

            With dgvImportedPreAcq

                .Columns.Clear()
                .DataSource = ds.Tables(0)
                .Refresh()
                .Columns("COA_Code").HeaderText = "Account Code"
                .Columns("Description").HeaderText = "Description"
                ' The raw amounts Debit and Credit are headed "TB Debit" and "TB Credit", while
                ' Forex_Debit and Forex_Credit are headed plain "Debit" and "Credit" and use the
                ' integer format.
                .Columns("Debit").HeaderText = "TB Debit"
                .Columns("Credit").HeaderText = "TB Credit"
                .Columns("Forex_Rate").HeaderText = "Exchange Rate"
                .Columns("Forex_Debit").HeaderText = "Debit"
                .Columns("Forex_Credit").HeaderText = "Credit"

                .Columns("COA_Code").Width = 50
                .Columns("Description").Width = 160
                .Columns("Debit").Width = 50
                .Columns("Credit").Width = 50
                .Columns("Forex_Rate").Width = 50
                .Columns("Forex_Debit").Width = 50
                .Columns("Forex_Credit").Width = 50
                .Columns("AccSource").Visible = False
                .Columns("Fin_COA_Code").Visible = False
                .Columns("Debit").DefaultCellStyle.Format = FinmergeDecimalFormat
                .Columns("Credit").DefaultCellStyle.Format = FinmergeDecimalFormat
                .Columns("Forex_Debit").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("Forex_Debit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("Forex_Credit").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("Forex_Credit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .AllowUserToAddRows = False
                .ReadOnly = True

            End With

            Return True

        Catch ex As Exception
            gf_PreAcqInitialize = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Builds an editable nine-column grid and, when dtDate is given, fills it with the imported
    ''' set for that date, type and entity, summed per account. With dtDate Nothing the method exits
    ''' after building the columns and returns False. Rows are added already filled, and
    ''' AllowUserToAddRows is turned on at the end so the user can add lines; iInvestingCompCode 0
    ''' means no investing-company filter.
    ''' </summary>
    Public Function gf_WizardAssInitialize(ByRef dgvImportedPreAcq As DrateTix.FMerge_DataGridViewEntry, _
                                           ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                           ByRef dtDate As DateTimePicker, ByRef sImportType As String, ByRef dblRate As Double, _
                                           Optional ByRef iInvestingCompCode As Integer = 0) As Boolean
        Dim i, iLoopControl As Integer
        Dim ds As DataSet
        Dim sQuery, sDDate As String
        Dim pReturnValue As DataGridViewRow
        Dim lShowNewRate As String

        Try
            ds = New DataSet

            With dgvImportedPreAcq
                .Rows.Clear()
                .Columns.Clear()


                ' Columns are inserted at fixed indexes and the fill loop writes cells by index,
                ' so the order here and in that loop must stay in step.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                ' Widths scale with header length: "Account Code" has 12 characters, so 12 times
                ' 10 gives 120.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(0).Name = "Fin_COA_Code"

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                ' "Description" has 11 characters, so 11 times 45 gives 495, the widest column.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45
                .Columns(1).Name = "Description"

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "TB Debit "
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 18
                ' Named Forex_Debit but headed "TB Debit": the fill loop puts the query's Debit
                ' here and the query's Forex_Debit into the read-only column named Debit, and
                ' likewise for the credit pair.
                .Columns(2).Name = "Forex_Debit"

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "TB Credit"
                ' The width measures column 2's header "TB Debit " (9 characters, trailing space
                ' included), so 9 times 16 gives 144.
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 16
                .Columns(3).Name = "Forex_Credit"

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Rate"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 20
                .Columns(4).Name = "Rate"

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Debit "
                ' Columns 5 and 6 also measure column 2's header, 9 times 11 giving 99 each; both
                ' are read-only and receive the summed Forex_Debit and Forex_Credit.
                .Columns(5).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(5).Name = "Debit"
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Credit"
                .Columns(6).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(6).Name = "Credit"
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(7).HeaderText = "Account Type"
                .Columns(7).Tag = "Type"
                .Columns(7).Width = Len(.Columns(0).HeaderText) * 10
                ' Type and COA_LevelOne_Code are hidden but kept, with each value also copied into
                ' its cell's Tag.
                .Columns(7).Visible = False
                .Columns(7).Name = "Type"

                .Columns.Insert(8, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(8).HeaderText = "Level One"
                .Columns(8).Tag = "COA_LevelOne_Code"
                .Columns(8).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(8).Visible = False
                .Columns(8).Name = "COA_LevelOne_Code"

            End With

            If dtDate Is Nothing Then
                Exit Function
            End If

            Dim lTBRecCount, lTBTotalCount As Integer

            ' lTBRecCount starts at 1 and lTBTotalCount at 0 so that a date with no non-zero rows
            ' gives differing counts and takes the Trx_COAMap branch, instead of 0 = 0 counting as
            ' a match.
            lTBRecCount = 1
            lTBTotalCount = 0

            ' First count: rows of the set with a non-zero forex amount.
            sQuery = "SELECT * FROM Trx_Associate_TBImport WITH (NOLOCK) WHERE GroupCode = '" & pf_SqlText(gCompanyCode) & "' AND " & _
                        "      ISNULL(EntityCode, 0) = ISNULL('" & pf_SqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "', 0) AND " & _
                        "      CONVERT(CHAR(25), Trx_Date, 106)=CONVERT(CHAR(25), CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'), 106) AND " & _
                        "      AssociateType='" & pf_SqlText(sImportType) & "' AND Fin_Period_Code='" & clsExtended.gf_Period(dtDate.Value) & "' AND " & _
                        "      (Forex_Debit <> 0 OR Forex_Credit <> 0)"

            If iInvestingCompCode <> 0 Then
                sQuery = sQuery & " AND ISNULL(EntityHistoryCode,0) = '" & iInvestingCompCode & "'"
            End If

            ds = clsConnection.gf_ExecuteDataset(sQuery)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            lTBRecCount = .Rows.Count
                        End If
                    End With
                End If
            End With

            ' Second count: the same rows that also carry a non-zero Fin_Effect_COA_Code, the
            ' account gf_ImportTrialBalance stored at insert time.
            sQuery = "SELECT * FROM Trx_Associate_TBImport WITH (NOLOCK) WHERE GroupCode = '" & pf_SqlText(gCompanyCode) & "' AND " & _
                        "      ISNULL(EntityCode, 0) = ISNULL('" & pf_SqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "', 0) AND " & _
                        "      CONVERT(CHAR(25), Trx_Date, 106)=CONVERT(CHAR(25), CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'), 106) AND " & _
                        "      AssociateType='" & pf_SqlText(sImportType) & "' AND Fin_Period_Code='" & clsExtended.gf_Period(dtDate.Value) & "' AND " & _
                        "      ISNULL(Fin_Effect_COA_Code,0) <> 0 AND (Forex_Debit <> 0 OR Forex_Credit <> 0)"

            If iInvestingCompCode <> 0 Then
                sQuery = sQuery & " AND ISNULL(EntityHistoryCode,0) = '" & iInvestingCompCode & "'"
            End If

            ds = clsConnection.gf_ExecuteDataset(sQuery)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            lTBTotalCount = .Rows.Count

                        End If
                    End With
                End If
            End With

            ' When every non-zero row already carries an account code, ListCOA is joined directly
            ' on Fin_Effect_COA_Code; if even one lacks it, accounts are resolved through
            ' Trx_COAMap on AccSource instead. For example 12 non-zero rows with 12 coded use the
            ' direct join, while 12 with 11 coded use Trx_COAMap.
            If lTBRecCount = lTBTotalCount Then

                sQuery = "SELECT A.Fin_COA_Code, COA_Code, Level4 AS Description, SUM(ISNULL(Debit,0)) AS Debit, SUM(ISNULL(Credit,0)) AS Credit, " & _
                            "       ISNULL(Forex_Rate,0) AS Forex_Rate, SUM(ISNULL(Forex_Debit,0)) AS Forex_Debit, " & _
                            "       SUM(ISNULL(Forex_Credit,0)) AS Forex_Credit, Type, COA_LevelOne_Code " & _
                            "FROM ListCOA A WITH (NOLOCK) " & _
                            "INNER JOIN Trx_Associate_TBImport C WITH (NOLOCK) ON A.Fin_COA_Code = C.Fin_Effect_COA_Code " & _
                            "WHERE A.GroupCode = '" & pf_SqlText(gCompanyCode) & "' AND " & _
                            "      ISNULL(C.EntityCode , 0) = ISNULL('" & pf_SqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "', 0) AND " & _
                            "      CONVERT(CHAR(25), Trx_Date, 106)=CONVERT(CHAR(25), CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'), 106) AND " & _
                            "      AssociateType='" & pf_SqlText(sImportType) & "' AND Fin_Period_Code='" & clsExtended.gf_Period(dtDate.Value) & "' AND " & _
                            "      (Forex_Debit <> 0 OR Forex_Credit <> 0) "
            Else
                ' This branch also limits mappings to entity level (SubGroupCode 0) and checks the
                ' group on all three tables, where the direct branch checks it only on ListCOA.
                sQuery = "SELECT A.Fin_COA_Code, COA_Code, Level4 AS Description, SUM(ISNULL(Debit,0)) AS Debit, SUM(ISNULL(Credit,0)) AS Credit, " & _
                                            "       ISNULL(Forex_Rate,0) AS Forex_Rate, SUM(ISNULL(Forex_Debit,0)) AS Forex_Debit, " & _
                                            "       SUM(ISNULL(Forex_Credit,0)) AS Forex_Credit, Type, COA_LevelOne_Code " & _
                                            "FROM ListCOA A WITH (NOLOCK) " & _
                                            "INNER JOIN Trx_COAMap B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                                            "     INNER JOIN Trx_Associate_TBImport C WITH (NOLOCK) ON B.AccSource = C.AccSource AND B.EntityCode = C.EntityCode " & _
                                            "WHERE B.GroupCode = '" & pf_SqlText(gCompanyCode) & "' AND " & _
                                            "      ISNULL(B.EntityCode, 0) = ISNULL('" & pf_SqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "', 0) AND " & _
                                            "      ISNULL(B.SubGroupCode, 0) = '0' AND A.GroupCode = '" & pf_SqlText(gCompanyCode) & "' AND " & _
                                            "      C.GroupCode = '" & pf_SqlText(gCompanyCode) & "' AND " & _
                                            "      ISNULL(C.EntityCode , 0) = ISNULL('" & pf_SqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "', 0) AND " & _
                                            "      CONVERT(CHAR(25), Trx_Date, 106)=CONVERT(CHAR(25), CONVERT(DATETIME, '" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'), 106) AND " & _
                                            "      AssociateType='" & pf_SqlText(sImportType) & "' AND Fin_Period_Code='" & clsExtended.gf_Period(dtDate.Value) & "' AND " & _
                                            "      (Forex_Debit <> 0 OR Forex_Credit <> 0) "
            End If


            ' The investing-company filter joins the WHERE clause before grouping, which is why
            ' GROUP BY is appended only afterwards.
            If iInvestingCompCode <> 0 Then
                sQuery = sQuery & " AND ISNULL(EntityHistoryCode,0) = '" & iInvestingCompCode & "'"
            End If

            ' Grouping by rate keeps lines at different rates apart, as in gf_PreAcqInitialize.
            sQuery = sQuery & " GROUP BY A.Fin_COA_Code, COA_Code, Level4, ISNULL(Forex_Rate,0), Type, COA_LevelOne_Code"
            ds = clsConnection.gf_ExecuteDataset(sQuery)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Rows.Add with a count creates that many empty rows at once; each is
                            ' then filled by index from the query row of the same position.
                            dgvImportedPreAcq.Rows.Add(.Rows.Count)
                            For iLoopControl = 0 To .Rows.Count - 1
                                pReturnValue = dgvImportedPreAcq.Rows(iLoopControl)

                                With .Rows(iLoopControl)
                                    pReturnValue.Cells(0).Value = .Item("COA_Code")
                                    pReturnValue.Cells(1).Value = .Item("Description")
                                    ' The visible cells show COA_Code and the description, while
                                    ' both Tags carry the internal Fin_COA_Code.
                                    pReturnValue.Cells(0).Tag = .Item("Fin_COA_Code")
                                    pReturnValue.Cells(1).Tag = .Item("Fin_COA_Code")
                                    pReturnValue.Cells(2).Value = .Item("Debit")
                                    pReturnValue.Cells(2).Value = clsExtended.FormatNumber(pReturnValue.Cells(2).Value, True)
                                    pReturnValue.Cells(3).Value = .Item("Credit")
                                    pReturnValue.Cells(3).Value = clsExtended.FormatNumber(pReturnValue.Cells(3).Value, True)

                                    ' The rate goes through the same two steps as in
                                    ' gf_PreAcqInitialize: FinmergeExRateDecimalFormat, then
                                    ' gf_NumBoxFormatNumber.
                                    lShowNewRate = Format(CDbl(.Item("Forex_Rate")), FinmergeExRateDecimalFormat)
                                    pReturnValue.Cells(4).Value = gf_NumBoxFormatNumber(lShowNewRate)
                                    pReturnValue.Cells(5).Value = Format(.Item("Forex_Debit"), FinmergeIntegerFormat)
                                    pReturnValue.Cells(6).Value = Format(.Item("Forex_Credit"), FinmergeIntegerFormat)
                                    pReturnValue.Cells(7).Value = .Item("Type")
                                    pReturnValue.Cells(7).Tag = .Item("Type")
                                    pReturnValue.Cells(8).Value = .Item("COA_LevelOne_Code")
                                    pReturnValue.Cells(8).Tag = .Item("COA_LevelOne_Code")
                                End With
                            Next
                            ' Clears any selection left after the rows are added, so no row starts
                            ' out highlighted.
                            dgvImportedPreAcq.ClearSelection()
                        End If
                    End With
                Else
                End If
            End With
            dgvImportedPreAcq.AllowUserToAddRows = True
            Return True

        Catch ex As Exception
            gf_WizardAssInitialize = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function


    ''' <summary>
    ''' Returns the group's earliest FiscalYear in M_Year as text, or "" after an error;
    ''' gf_ClearDuplicateTB passes it to gf_retrieveMaxPeriod.
    ''' </summary>
    Public Function pf_getMinYear() As String
        Try
            Dim ds As DataSet

            ' MIN without GROUP BY returns a single row even when the group has no years, holding
            ' NULL in that case.
            Dim sSQL As String = "SELECT Min(FiscalYear)AS FiscalYear FROM M_Year WITH (NOLOCK) WHERE GroupCode='" & pf_SqlText(gCompanyCode) & "'"

            ds = clsConnection.gf_ExecuteDataset(sSQL)
            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)("FiscalYear")
            Else
                Return ""
            End If
        Catch ex As Exception
            pf_getMinYear = ""
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Sets dtDate to the EndDate of period sPeriodCode within the group's fiscal year
    ''' gCurrentYear, falling back to today when no such period is found or the query fails. The
    ''' result is False only after an exception, so a missing period still returns True with today's
    ''' date.
    ''' </summary>
    Public Function gf_RetrieveRecord(ByRef dtDate As DateTimePicker, ByRef sPeriodCode As String) As Boolean

        Dim sQuery As String
        Dim ds As DataSet

        Try
            gf_RetrieveRecord = True

            sQuery = "SELECT A.EndDate FROM M_Period A WITH (NOLOCK) " & _
                     "INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                     "WHERE A.GroupCode = '" & pf_SqlText(gCompanyCode) & "' AND FiscalYear = '" & pf_SqlText(gCurrentYear) & "' AND " & _
                     "      Fin_Period_Code = '" & pf_SqlText(sPeriodCode) & "'"

            ds = clsConnection.gf_ExecuteDataset(sQuery)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dtDate.Value = .Rows(0)("EndDate")
                        Else
                            dtDate.Value = Today.Date
                        End If
                    End With
                Else
                    dtDate.Value = Today.Date
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            dtDate.Value = Today.Date
            gf_RetrieveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Returns True when no "OpenAss" set exists yet for the entity and False when one does, so
    ''' True means an opening import may go ahead. With cboEntityInvestInfo given, only sets of its
    ''' selected investing company count; with Nothing, any opening set of the entity blocks.
    ''' </summary>
    Public Function gf_ValidateAssOpeningExits(ByRef sEntityCode As String, ByRef cboEntityInvestInfo As DrateTix.FMerge_LookUp) As Boolean
        Dim tds As DataSet
        Dim sSQL As String
        Try
            sSQL = ""
            If cboEntityInvestInfo Is Nothing Then
                sSQL = "SELECT * FROM Trx_Associate_TBImport WITH (NOLOCK) WHERE GroupCode='" & pf_SqlText(gCompanyCode) & "'" & _
                       " AND       ISNULL(EntityCode,0)=ISNULL('" & pf_SqlText(sEntityCode) & "',0)" & _
                       " AND       AssociateType='OpenAss'"
            Else
                sSQL = "SELECT * FROM Trx_Associate_TBImport WITH (NOLOCK) WHERE GroupCode='" & pf_SqlText(gCompanyCode) & "'" & _
                           " AND       ISNULL(EntityCode,0)=ISNULL('" & pf_SqlText(sEntityCode) & "',0)" & _
                           " AND       AssociateType='OpenAss' AND EntityHistoryCode ='" & pf_SqlText(cboEntityInvestInfo.Text("InvestingCompanyCode")) & "'"
            End If

            tds = clsConnection.gf_ExecuteDataset(sSQL)
            If tds.Tables(0).Rows.Count > 0 Then
                Return False
            End If
            Return True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Same test for "AddAss" sets in period sPeriodCode: True when that period has none for the
    ''' entity, False when one is already stored.
    ''' </summary>
    Public Function gf_ValidateAssMonthlyTBExits(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean
        Dim tds As DataSet
        Dim sSQL As String
        Try
            sSQL = "SELECT * FROM Trx_Associate_TBImport WITH (NOLOCK) WHERE GroupCode='" & pf_SqlText(gCompanyCode) & "'" & _
                   " AND       ISNULL(EntityCode,0)=ISNULL('" & pf_SqlText(sEntityCode) & "',0)" & _
                   " AND       AssociateType='AddAss' AND Fin_Period_Code='" & pf_SqlText(sPeriodCode) & "' "


            tds = clsConnection.gf_ExecuteDataset(sSQL)
            If tds.Tables(0).Rows.Count > 0 Then
                Return False
            End If
            Return True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Checks that the acquisition date selected in cboEntityInvestInfo (its TrxDate) falls in the
    ''' right bucket for gTransactionYearType: "Year" compares year codes, "Quarter" compares
    ''' quarter codes, and any other value compares period codes directly. When the acquisition's
    ''' period has no M_Period row the result stays True.
    ''' </summary>
    Public Function gf_CheckAcqCorrectPeriod(cboEntityInvestInfo As DrateTix.FMerge_LookUp, chkImportPreAcq As CheckBox, rbtnNewAcq As RadioButton, dtDate As DateTimePicker, ByVal cboEntity As DrateTix.FMerge_LookUp) As Boolean

        Dim sCurrentyear, sCurrentQuarter, sStrDateCurrentYear As String
        Dim iPeriod, iEntityValue As Integer
        Dim ds As DataSet
        Dim sSQL As String

        Try
            gf_CheckAcqCorrectPeriod = True

            ' TrxDate comes back from the lookup as style-106 text, as set up in
            ' gf_RetrieveEntityHistoryInfo, and is parsed before gf_Period turns it into a period
            ' code.
            iPeriod = clsExtended.gf_Period(Date.Parse(cboEntityInvestInfo.Text("TrxDate")))
            ' For "Year" the reference is gf_retrieveCurrentYearCode, not dtDate: an acquisition
            ' whose period lies in year code 7 passes only if the current year code is also 7.
            If gTransactionYearType = "Year" Then
                sCurrentyear = clsExtended.gf_retrieveCurrentYearCode()
                sSQL = "SELECT Fin_Year_Code FROM M_Period WHERE Fin_Period_Code ='" & iPeriod & "'"
                ds = clsConnection.gf_ExecuteDataset(sSQL)
                With ds.Tables(0)
                    If .Rows.Count > 0 Then
                        If clsExtended.IsDBNumberNull(.Rows(0)("Fin_Year_Code")) = clsExtended.IsDBNumberNull(sCurrentyear) Then
                            gf_CheckAcqCorrectPeriod = True
                        Else
                            gf_CheckAcqCorrectPeriod = False
                            Exit Function
                        End If
                    End If
                End With
            ElseIf gTransactionYearType = "Quarter" Then
                ' For "Quarter" the reference is dtDate: its period gives the current quarter
                ' code, and the acquisition's period must belong to the same Fin_Quater_Code.
                sStrDateCurrentYear = clsExtended.gf_Period(dtDate.Value)
                sCurrentQuarter = clsExtended.gf_retrieveCurrentQuarterCode(sStrDateCurrentYear)
                sSQL = "SELECT Fin_Quater_Code FROM M_Period WHERE Fin_Period_Code ='" & iPeriod & "'"

                ds = clsConnection.gf_ExecuteDataset(sSQL)
                With ds.Tables(0)
                    If .Rows.Count > 0 Then
                        If clsExtended.IsDBNumberNull(.Rows(0)("Fin_Quater_Code")) = clsExtended.IsDBNumberNull(sCurrentQuarter) Then
                            gf_CheckAcqCorrectPeriod = True
                        Else
                            gf_CheckAcqCorrectPeriod = False
                            Exit Function
                        End If
                    End If
                End With
            Else
                sStrDateCurrentYear = clsExtended.gf_Period(dtDate.Value)

                ' iPeriod is an Integer and sStrDateCurrentYear a String; VB converts for the
                ' comparison, so period 42 matches "42".
                If iPeriod = sStrDateCurrentYear Then
                    gf_CheckAcqCorrectPeriod = True
                Else
                    gf_CheckAcqCorrectPeriod = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            gf_CheckAcqCorrectPeriod = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Decides whether period sPeriodCode may take a monthly import for the entity, based on the
    ''' period of its "OpenAss" set and the period just before the target. A target before the
    ''' opening fails, the opening period itself passes, and any later target needs a set in the
    ''' preceding period: "OpenAss" when that period is the opening, "AddAss" otherwise. Messages
    ''' appear only when sBatch is empty; an exception returns False with no message.
    ''' </summary>
    Public Function gf_ValidatePreviousMonthOpeningExits(ByRef sEntityCode As String, ByRef sPeriodCode As String, Optional ByRef sBatch As String = "") As Boolean
        Dim tds As DataSet
        Dim sSQL As String
        Dim parGroupCode, parPeriodCode, parFiscalPeriodRtn As SqlParameter
        Dim sProcedureName, sFiscalPeriod As String
        Dim iPeriod As Integer

        Try
            gf_ValidatePreviousMonthOpeningExits = True
            parGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            parPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            parFiscalPeriodRtn = New SqlParameter("@FiscalPeriodRtn", SqlDbType.NVarChar, 20)
            sProcedureName = "Movement_prevFiscalPeriod"

            parGroupCode.Value = gCompanyCode
            parPeriodCode.Value = sPeriodCode
            parFiscalPeriodRtn.Direction = ParameterDirection.Output

            ' Movement_prevFiscalPeriod returns, through its output parameter, the period that
            ' precedes sPeriodCode for the group.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                            sProcedureName, parGroupCode, parPeriodCode, parFiscalPeriodRtn)
            sFiscalPeriod = clsExtended.IsDBNumberNull(parFiscalPeriodRtn.Value)


            sSQL = "SELECT * FROM Trx_Associate_TBImport WITH (NOLOCK) WHERE GroupCode='" & pf_SqlText(gCompanyCode) & "'" & _
                       " AND       ISNULL(EntityCode,0)=ISNULL('" & pf_SqlText(sEntityCode) & "',0)" & _
                       " AND       AssociateType='OpenAss'"

            ' With no opening set iPeriod stays 0, so a positive target skips the first test and
            ' is judged by the previous-period rules; with several opening sets the first row
            ' returned is used, as the query has no ORDER BY.
            tds = clsConnection.gf_ExecuteDataset(sSQL)
            If tds.Tables(0).Rows.Count > 0 Then
                iPeriod = CInt(tds.Tables(0).Rows(0)("Fin_Period_Code"))
            End If
            ' Example with the opening in period 10: target 8 fails here; target 10 matches
            ' neither branch and keeps True; target 11 (previous 10) needs an "OpenAss" set in 10;
            ' target 12 (previous 11) needs an "AddAss" set in 11.
            If clsExtended.IsDBNumberNull(sPeriodCode) < iPeriod Then
                If sBatch = "" Then
                    gf_ValidatePreviousMonthOpeningExits = False
                    gclsError.gf_ErrorHandler("InvalidAcqPeriod", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                Else
                    gf_ValidatePreviousMonthOpeningExits = False
                End If
            ElseIf clsExtended.IsDBNumberNull(sPeriodCode) <> iPeriod Then

                ' CDbl turns the output text into a number so it can be compared with the Integer
                ' iPeriod.
                If iPeriod = CDbl(sFiscalPeriod) Then
                    sSQL = "SELECT * FROM Trx_Associate_TBImport WITH (NOLOCK) WHERE GroupCode='" & pf_SqlText(gCompanyCode) & "'" & _
                   "AND       ISNULL(EntityCode,0)=ISNULL('" & pf_SqlText(sEntityCode) & "',0)" & _
                   " AND       Fin_Period_Code ='" & pf_SqlText(sFiscalPeriod) & "' AND AssociateType='OpenAss' "
                    tds.Dispose()
                    tds = clsConnection.gf_ExecuteDataset(sSQL)
                    If tds.Tables(0).Rows.Count > 0 Then
                        gf_ValidatePreviousMonthOpeningExits = True
                    Else
                        If sBatch = "" Then

                            gf_ValidatePreviousMonthOpeningExits = False
                            gclsError.gf_ErrorHandler("InvalidPreviousTBNotExist", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        Else
                            gf_ValidatePreviousMonthOpeningExits = False
                        End If
                    End If
                Else
                    sSQL = "SELECT * FROM Trx_Associate_TBImport WITH (NOLOCK) WHERE GroupCode='" & pf_SqlText(gCompanyCode) & "'" & _
                    "AND       ISNULL(EntityCode,0)=ISNULL('" & pf_SqlText(sEntityCode) & "',0)" & _
                    " AND       Fin_Period_Code ='" & pf_SqlText(sFiscalPeriod) & "' AND AssociateType='AddAss' "
                    tds.Dispose()
                    tds = clsConnection.gf_ExecuteDataset(sSQL)
                    If tds.Tables(0).Rows.Count > 0 Then
                        gf_ValidatePreviousMonthOpeningExits = True
                    Else
                        If sBatch = "" Then
                            gf_ValidatePreviousMonthOpeningExits = False
                            gclsError.gf_ErrorHandler("InvalidPreviousTBNotExist", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        Else
                            gf_ValidatePreviousMonthOpeningExits = False
                        End If
                    End If
                End If


            End If

        Catch ex As Exception
            gf_ValidatePreviousMonthOpeningExits = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the imported set given by entity, period, type and investing company holds
    ''' a row whose AccSource maps in Trx_COAMap to the account held in gRetainedEarning. It reads
    ''' Trx_Associate_TBImport, not the workbook, so it sees only rows already inserted, for
    ''' instance by gf_ImportTrialBalance. An investing code of 0 matches rows whose
    ''' EntityHistoryCode is NULL or 0.
    ''' </summary>
    Public Function gf_ValidateAssoTBExcelFileGotRE(ByRef sEntityCode As String, ByRef sFinPeriodCode As String, ByRef sImportType As String, ByRef iInvestingCompCode As Integer) As Boolean
        Dim ds As DataSet
        Dim sQuery As String
        Try
            gf_ValidateAssoTBExcelFileGotRE = False
            sQuery = ""

            ds = New DataSet

            sQuery = "SELECT * FROM Trx_Associate_TBImport A WITH (NOLOCK) " & _
                     "INNER JOIN Trx_COAMap B WITH (NOLOCK) ON " & _
                     "     A.GroupCode = B.GroupCode And A.EntityCode = B.EntityCode And A.AccSource = B.AccSource " & _
                     "WHERE A.GroupCode = '" & pf_SqlText(gCompanyCode) & "' AND A.EntityCode = '" & pf_SqlText(sEntityCode) & "' AND " & _
                     "      Fin_Period_Code = '" & pf_SqlText(sFinPeriodCode) & "' AND AssociateType = '" & pf_SqlText(sImportType) & "' AND " & _
                     "      ISNULL(EntityHistoryCode,0) = '" & iInvestingCompCode & "' AND Fin_COA_Code = '" & pf_SqlText(gRetainedEarning) & "'"

            ds = clsConnection.gf_ExecuteDataset(sQuery)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidateAssoTBExcelFileGotRE = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Return False
        End Try
    End Function

    ' Doubles single quotes so a value can sit inside a quoted SQL literal
    Private Shared Function pf_SqlText(ByVal oValue As Object) As String
        ' CStr accepts the Object values callers pass, such as numbers and lookup cell texts, and
        ' a value like A'B becomes A''B, which SQL reads back as A'B.
        Return Replace(CStr(oValue), "'", "''")
    End Function

End Class
