' Handles the disposal TB steps for one entity of the current group. It sets up the group, entity
' and period lookups, checks the entity type, and checks whether a disposal TB already exists for
' the chosen period. It loads the "TB$" sheet of an Excel file row by row into
' Trx_Associate_TBImport through a stored procedure, and later lists, deletes or turns those
' imports into a journal. The literal tag "DispAss" links the methods: the import writes it,
' gf_CheckPreviousDisp and gf_RetrieveAvailablePreAcq filter on it, and
' gf_ClearDuplicateAssociateTB deletes by it. gf_RetrieveAvailablePreAcq builds the grid whose
' "Select", "Trx_Date" and "Description" columns gf_DeleteSelectedPreAcq reads, and that method
' runs its audit and delete calls inside one shared transaction. State comes from shared globals
' such as gCompanyCode, gTransactionYearType and gCurrentPeriod, and most methods report failure
' through gclsError and a False result rather than by throwing.
Imports DrateTix
Imports System.Data.SqlClient
Imports System.Windows.Forms
Public Class clsWProcessAssociateDisposal
    Inherits clsWProcessTB
    Dim pclsPeriod As New clsPeriod()
    ''' <summary>
    ''' Helper that receives the journal dataset, the result grid and the supporting-schedule flag
    ''' at the end of gf_GenerateJournal.
    ''' </summary>
    Dim pclsCommonUseCode As New clsCommonUseCode
    ''' <summary>
    ''' Only sets query text and connection details on the lookups. There is no Try block, so an
    ''' exception from the control setup reaches the caller, and the result is True whenever the
    ''' method returns normally.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef lblPeriod As Label) _
                                        As Boolean

        '/*********************************************
        ' * Populate the group and entity combo boxes,
        ' * the period lookup and the period type label
        ' ********************************************/

        pgTransactionYearType = gTransactionYearType
        ' Investing_Company is aliased as Fin_Entity_Main_Code because gf_GenerateJournal reads
        ' that column name from this lookup as the pre-acquisition entity. Only investing
        ' companies of the current group that also have entity history rows are listed.
        With cboGroup
            .ConnectionString = strConnection
            .SetQuerry = "Select DISTINCT Trx_Investing_Company.Investing_Company as Fin_Entity_Main_Code , M_Entity_Main.Description,Imediate_Holding_Company_Code FROM Trx_Investing_Company INNER JOIN M_Entity_Main ON Trx_Investing_Company.Investing_Company  = M_Entity_Main.Fin_Entity_Main_Code INNER JOIN Trx_Entity_History ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code  "
            .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "'"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            .ReturnValue = "Description"
        End With

        ' The entity list is limited to entities with history rows of EntityTypeCode 3.
        ' gf_IsAssociate tests for the same code when it checks a single entity.
        With cboEntity
            .ConnectionString = strConnection
            .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code=Trx_Entity_History.Fin_Entity_Main_Code "
            .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND Trx_Entity_History.EntityTypeCode IN (3)"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            .ReturnValue = "Description"
        End With

        Call gf_retrieveLookUpPeriod(cboPeriod, "")

        ' The label shows the transaction year type copied at the start. gf_ChecDispCorrectPeriod
        ' branches on the same global, testing for "Year" and "Quarter".
        lblPeriod.Text = pgTransactionYearType
        Return True

    End Function
    Public Function gf_GenerateJournal(ByVal cboEntity As DrateTix.FMerge_LookUp, _
                                       ByVal cboGroup As DrateTix.FMerge_LookUp, _
                                       ByVal dtDate As System.Windows.Forms.DateTimePicker, _
                                       ByVal sPercentage As Decimal, _
                                       ByRef cboInvestmentCOA As DrateTix.FMerge_LookUp, _
                                       ByRef cboSharePnlCOA As DrateTix.FMerge_LookUp, _
                                       ByRef cboTaxCOA As DrateTix.FMerge_LookUp, _
                                       ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef blnIsSupportingSchedule As Boolean) _
                                       As Boolean
        ' Runs the disposal journal procedure for one entity and one period, then hands the
        ' returned DataSet to gs_InitializeAssociatesJr. On any exception the result is False and
        ' the error is shown.
        Try
            Dim dsJournal As New DataSet
            Dim prmGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmFromPeriod As SqlParameter
            Dim prmToPeriod As SqlParameter
            Dim prmPercentage As SqlParameter
            Dim prmPreAcqEntity As SqlParameter

            Dim prmInvestment As SqlParameter
            Dim prmPnlShare As SqlParameter
            Dim prmTax As SqlParameter

            prmGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@FinEntity", SqlDbType.Int)
            prmFromPeriod = New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            prmToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            prmPercentage = New SqlParameter("@Percentage", SqlDbType.Decimal)

            ' Unlike the other codes, this one is sent as VarChar. Its value is the
            ' Fin_Entity_Main_Code alias taken from the group lookup.
            prmPreAcqEntity = New SqlParameter("@FinPreAcqEntity", SqlDbType.VarChar, 50)
            prmInvestment = New SqlParameter("@FinInvestmentCode", SqlDbType.Int)
            prmPnlShare = New SqlParameter("@FinPnlShareCode", SqlDbType.Int)
            prmTax = New SqlParameter("@FinTaxCode", SqlDbType.Int)

            Dim blnRetVal As Boolean = True
            Dim strSPCallProc As String = "Movement_Associate_Journal_Disposal"

            prmGroupCode.Value = gCompanyCode
            prmPreAcqEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' From and to periods both come from the same picked date, so the procedure always
            ' covers a single period.
            prmFromPeriod.Value = gf_Period(dtDate.Value)

            prmToPeriod.Value = gf_Period(dtDate.Value)
            prmPercentage.Value = sPercentage
            ' The three account codes are read from the Fin_COA_Code column of each account
            ' lookup; this method does not check whether an account has been chosen.
            prmInvestment.Value = cboInvestmentCOA.Text("Fin_COA_Code")
            prmPnlShare.Value = cboSharePnlCOA.Text("Fin_COA_Code")
            prmTax.Value = cboTaxCOA.Text("Fin_COA_Code")

            dsJournal = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                         strSPCallProc, _
                                                         prmGroupCode, _
                                                         prmEntityCode, _
                                                         prmFromPeriod, _
                                                         prmToPeriod, _
                                                         prmPercentage, _
                                                         prmPreAcqEntity, _
                                                         prmInvestment, _
                                                         prmPnlShare, _
                                                         prmTax)

            ' blnIsSupportingSchedule is passed through unchanged to the helper that fills
            ' dgResult.
            pclsCommonUseCode.gs_InitializeAssociatesJr(dsJournal, dgResult, blnIsSupportingSchedule)
            Return True
        Catch ex As Exception
            gf_GenerateJournal = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Function gf_IsAssociate(ByVal cboEntity As Integer) As Boolean
        ' The parameter holds an entity code despite its name. Only a current history row (EndDate
        ' IS NULL) with a type other than 3, or an exception, makes the result False.
        Try
            Dim ds As DataSet
            Dim Query As String

            ' This default makes an entity with no current history row count as True. For example,
            ' no matching row gives True, a row with EntityTypeCode 3 gives True, and a row with 5
            ' gives False.
            gf_IsAssociate = True

            Query = "SELECT EntityTypeCode FROM M_Entity_Main Inner Join Trx_Entity_History " & _
                    "ON M_Entity_Main.Fin_Entity_Main_Code= Trx_Entity_History.Fin_Entity_Main_Code " & _
                    "Where M_Entity_Main.Fin_Entity_main_Code=" & cboEntity & " AND Trx_Entity_History.Fin_Entity_main_Code=" & cboEntity & _
                    " AND M_Entity_Main.Group_Code=" & gCompanyCode & " AND Trx_Entity_History.EndDate IS NULL"

            ds = gf_ExecuteDataset(Query)
            With ds.Tables(0)
                If .Rows.Count > 0 Then
                    ' If several open history rows come back, only the first one decides the
                    ' result.
                    If CInt(.Rows(0)("EntityTypeCode")) = 3 Then
                        gf_IsAssociate = True
                    Else
                        gf_IsAssociate = False
                    End If
                End If
            End With
        Catch ex As Exception
            gf_IsAssociate = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Function gf_CheckPreviousDisp(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                         ByRef dtDate As Windows.Forms.DateTimePicker) As Boolean
        ' Returns False only when disposal rows for this group, entity and period already exist
        ' under a different date, and it shows a message in that case. No rows, or rows on the
        ' same date, give True, so re-importing on the same date overwrites the earlier import.
        Try
            gf_CheckPreviousDisp = True

            Dim strSQL As String
            Dim ds As New DataSet
            Dim dteExisted As Date

            ' CONVERT style 106 turns Trx_Date into a day-month-year string and back, which drops
            ' the time part so that imports made at different times on one day collapse into one
            ' DISTINCT row.
            strSQL = "SELECT DISTINCT CONVERT(DATETIME, CONVERT(CHAR(25), Trx_Date, 106)) FROM Trx_Associate_TBImport A WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND AssociateType = 'DispAss' AND       EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND       Fin_Period_Code = '" & gf_Period(dtDate.Value) & "'"

            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dteExisted = CDate(.Rows(0)(0))
                            ' The picker's .Date is used so that its time of day does not cause a
                            ' mismatch against the time-stripped value. For example, an import on
                            ' the 15th checked with a picker set to the 20th of the same period
                            ' fails, while a picker set to the 15th passes. Only the first
                            ' returned date is compared.
                            If dteExisted <> dtDate.Value.Date Then
                                Dim strError As String = "Disposal TB has been imported on " & _
                                                     Format(dteExisted, "dd MMM yyyy") & _
                                                                 ", you may choose the same disposal date to overwrite the imported disposal TB, or you may delete the imported disposal TB and reimport disposal TB on another disposal date."
                                gclsError.gf_ErrorHandler(strError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                                gf_CheckPreviousDisp = False
                                Exit Function
                            End If
                        End If
                    End With 'ds.Tables(0)
                End If
            End With

        Catch ex As Exception
            gf_CheckPreviousDisp = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ' Import Supersede by Pre-Tb Adjustment
    Public Function gf_ImportDisposalTB(ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                          ByRef sEntityCode As String, _
                                          ByVal dtDate As Windows.Forms.DateTimePicker, _
                                          ByRef cboEntityInvestInfo As DrateTix.FMerge_LookUp, _
                                          ByVal txtPLCurRate As DrateTix.FMerge_NumberBox, _
                                          ByVal txtCurClosingRate As DrateTix.FMerge_NumberBox, _
                                          ByRef lExcelDataset As DataSet) As Boolean
        ' Reads the "TB$" sheet into lExcelDataset, validates it, inserts one "DispAss" row per
        ' non-blank line, and then runs the pre-TB adjustment procedure once. If ExcelConnection
        ' returns False, no branch assigns the result, so the Boolean function returns its default
        ' of False.
        Try
            Dim dsTempCOAMapCode As New DataSet
            ' The caller's dataset is replaced with a fresh one, so whatever the caller gets back
            ' reflects this import only.
            lExcelDataset = New DataSet


            Dim prmGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmPeriod As SqlParameter
            Dim prmAccSource As SqlParameter
            Dim prmDebit As SqlParameter
            Dim prmCredit As SqlParameter
            Dim prmDateJournal As SqlParameter
            Dim prmAccSourceLast As SqlParameter
            Dim prmEntityHistoryCode As SqlParameter
            Dim prmForexRate As SqlParameter
            Dim prmForexClosingRate As SqlParameter
            Dim prmAccSourceDesc As SqlParameter
            Dim prmEffectCode As SqlParameter

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmPeriod = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmAccSource = New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            prmDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            prmCredit = New SqlParameter("@Credit", SqlDbType.Decimal)
            prmDateJournal = New SqlParameter("@Trx_Date", SqlDbType.SmallDateTime)
            ' This parameter carries the "DispAss" tag. Every query and delete in this class
            ' filters imported rows by that tag.
            prmAccSourceLast = New SqlParameter("@AssociateType", SqlDbType.NVarChar)
            prmEntityHistoryCode = New SqlParameter("@EntityHistoryCode", SqlDbType.Int)
            prmForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            prmForexClosingRate = New SqlParameter("@Forex_ClosingRate", SqlDbType.Decimal)
            prmAccSourceDesc = New SqlParameter("@AccSourceDesc", SqlDbType.NVarChar, 100)
            prmEffectCode = New SqlParameter("@Fin_Effect_COA_Code", SqlDbType.Int)


            ' Lets the form repaint before the file check and the per-row database work begin.
            Application.DoEvents()

            Dim sMsg As String = ""

            ' The import stops with False before any database write if the Excel file check fails,
            ' and the message filled into sMsg is shown.
            If Not gf_ValidateExcelFileIsOpen(txtLocation.Text, sMsg) Then
                gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                gf_ImportDisposalTB = False
                Exit Function
            End If


            '--------------------------------------------------------------------------
            'create connection : Prepare to read the data in Selected Excel Template
            If ExcelConnection(txtLocation.Text, lExcelDataset, "TB$", False, "") Then

                If (Not pf_ImportCOAExcelValidation(lExcelDataset)) Then
                    gf_ImportDisposalTB = False
                    Exit Function
                End If
                ' From here the result stays True unless an exception is caught. Rows inserted
                ' before such an exception are not removed by this method.
                gf_ImportDisposalTB = True

                Dim sSPCallProc As String = "Finproc_Trx_Associate_TBImport_Insert"
                Dim sPrd As String
                sPrd = gf_Period(dtDate.Value)

                ' Values shared by every row are set once before the loop; inside the loop only
                ' the account source, description, amounts and mapped code change.
                prmDateJournal.Value = dtDate.Value
                prmAccSourceLast.Value = "DispAss"
                prmGroupCode.Value = gCompanyCode
                prmEntityCode.Value = sEntityCode
                prmPeriod.Value = sPrd
                ' The entity history code is taken from the InvestingCompanyCode column of the
                ' investment info lookup.
                prmEntityHistoryCode.Value = cboEntityInvestInfo.Text("InvestingCompanyCode")
                ' Both rates are assigned as the number boxes' text. The conversion to the Decimal
                ' parameter type happens when the command runs.
                prmForexRate.Value = txtPLCurRate.Text
                prmForexClosingRate.Value = txtCurClosingRate.Text
                Dim dtExcel As DataTable

                dtExcel = lExcelDataset.Tables(0)

                Dim sSQL As String
                For i As Integer = 0 To dtExcel.Rows.Count - 1
                    Application.DoEvents()
                    ' Rows with a blank first column are skipped, so empty lines in the sheet
                    ' insert nothing. Columns are read by position: account source, description,
                    ' debit and credit.
                    If IsDBStrNull(lExcelDataset.Tables(0).Rows(i)(0).ToString) <> "" Then
                        prmAccSource.Value = IsDBStrNull(dtExcel.Rows(i)(0))
                        prmAccSourceDesc.Value = IsDBStrNull(dtExcel.Rows(i)(1))
                        prmDebit.Value = IsDBNumberNull(dtExcel.Rows(i)(2))
                        prmCredit.Value = IsDBNumberNull(dtExcel.Rows(i)(3))
                        ' Reset for every row so that a mapping found for a previous row does not
                        ' carry over when this row's account source has no mapping; unmapped rows
                        ' are inserted with 0.
                        prmEffectCode.Value = 0

                        ' Single quotes in the account source are doubled so the literal stays
                        ' valid SQL; for example, "Owner's equity" is sent as "Owner''s equity".
                        sSQL = "SELECT Fin_COA_Code FROM Trx_COAMap WITH (NOLOCK) " & _
                               "WHERE GroupCode = '" & gCompanyCode & "' AND EntityCode = '" & prmEntityCode.Value & "' AND " & _
                               "      AccSource = '" & Replace(CStr(prmAccSource.Value), "'", "''") & "'"

                        dsTempCOAMapCode = gf_ExecuteDataset(sSQL)

                        With dsTempCOAMapCode
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        ' If several mappings match, the first row's Fin_COA_Code
                                        ' is used.
                                        prmEffectCode.Value = .Rows(0)("Fin_COA_Code")
                                    End If
                                End With
                            End If
                        End With

                        gf_ExecuteStoredProcedure(True, _
                                               CommandType.StoredProcedure, _
                                               sSPCallProc, _
                                               prmGroupCode, _
                                               prmEntityCode, _
                                               prmPeriod, _
                                               prmDateJournal, _
                                               prmAccSource, _
                                               prmDebit, _
                                               prmCredit, _
                                               prmAccSourceLast, _
                                               prmEntityHistoryCode, _
                                               prmForexRate, _
                                               prmForexClosingRate, _
                                               prmAccSourceDesc, _
                                               prmEffectCode)
                    End If
                Next

                ' The adjustment runs once after all rows are inserted. It reuses the parameter
                ' objects filled before the loop, so it sees the same group, entity, period, date,
                ' tag and history code as the inserts.
                sSPCallProc = "Movement_Associate_TBImport_PreTBAdjustment"
                gf_ExecuteStoredProcedure(True, _
                                       CommandType.StoredProcedure, _
                                       sSPCallProc, _
                                       prmGroupCode, _
                                       prmEntityCode, _
                                       prmPeriod, _
                                       prmDateJournal, _
                                       prmAccSourceLast, _
                                       prmEntityHistoryCode)

            End If

        Catch ex As Exception
            gf_ImportDisposalTB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the "DispAss" import rows for the entity on the given date, through the delete
    ''' procedure with history code 0. gf_DeleteSelectedPreAcq relies on this returning False on
    ''' failure so that it can roll back.
    ''' </summary>
    Public Function gf_ClearDuplicateAssociateTB(ByRef sEntityCode As String, ByVal dtDate As Windows.Forms.DateTimePicker) As Boolean
        Dim prmGroupCode As SqlParameter
        Dim prmEntityCode As SqlParameter
        Dim prmPeriod As SqlParameter
        Dim prmDateJournal As SqlParameter
        Dim prmAccSourceLast As SqlParameter
        Dim prmEntityHistoryCode As SqlParameter

        Dim strSPCallProc As String
        Dim sPeriod As String

        Try

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmPeriod = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmDateJournal = New SqlParameter("@Trx_Date", SqlDbType.NVarChar)
            prmAccSourceLast = New SqlParameter("@AssociateType", SqlDbType.NVarChar)
            prmEntityHistoryCode = New SqlParameter("@EntityHistoryCode", SqlDbType.Int)

            ' This period lookup only acts as a gate. When it yields an empty string nothing is
            ' deleted, yet the method still returns True.
            sPeriod = gf_retrieveMaxPeriod(pf_getMinYear())

            If sPeriod <> "" Then
                Application.DoEvents()

                prmGroupCode.Value = gCompanyCode
                prmEntityCode.Value = sEntityCode
                prmPeriod.Value = sPeriod
                ' The date is sent as "dd MMM yyyy" text in an NVarChar parameter, not as a date
                ' value.
                prmDateJournal.Value = Format(dtDate.Value, "dd MMM yyyy")
                prmAccSourceLast.Value = "DispAss"
                prmEntityHistoryCode.Value = 0

                strSPCallProc = "Finproc_Trx_Associate_TBImport_Delete"

                ' Overwrites the gate value with the picked date's own period, so the delete
                ' targets the period of the imported date.
                prmPeriod.Value = gf_Period(dtDate.Value)

                gf_ExecuteStoredProcedure(True, _
                                        CommandType.StoredProcedure, _
                                        strSPCallProc, _
                                        prmGroupCode, _
                                        prmEntityCode, _
                                        prmDateJournal, _
                                        prmAccSourceLast, _
                                        prmPeriod, _
                                        prmEntityHistoryCode)
            End If
            Return True
        Catch ex As Exception
            gf_ClearDuplicateAssociateTB = False
            gclsError.gf_ErrorHandler(ex, True)


        End Try
    End Function

    ''' <summary>
    ''' Returns the group's earliest FiscalYear as a string, which gf_ClearDuplicateAssociateTB
    ''' passes to gf_retrieveMaxPeriod. Any exception is shown and turned into an empty string.
    ''' </summary>
    Public Function pf_getMinYear() As String
        Try
            Dim strSQL As String
            Dim ds As DataSet

            strSQL = "SELECT Min(FiscalYear)AS FiscalYear FROM M_Year WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'"

            ds = gf_ExecuteDataset(strSQL)

            ' MIN without GROUP BY still returns one row, so this branch is taken even for a group
            ' with no years. In that case FiscalYear is NULL, CStr raises, and the Catch returns
            ' an empty string.
            If ds.Tables(0).Rows.Count > 0 Then
                Return CStr(ds.Tables(0).Rows(0)("FiscalYear"))
            Else
                Return ""
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Lists the distinct disposal import dates for the entity, with the parameter description from
    ''' M_SystemParameter, and appends an editable "Select" checkbox. gf_DeleteSelectedPreAcq reads
    ''' the "Select", "Trx_Date" and "Description" columns by these names.
    ''' </summary>
    Public Function gf_RetrieveAvailablePreAcq(ByRef dgvPreAcqList As FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dgCheckbox As DataGridViewCheckBoxColumn
            Dim ds As New DataSet
            Dim strSQL As String

            With dgvPreAcqList
                .Columns.Clear()

                dgCheckbox = New DataGridViewCheckBoxColumn()
                dgCheckbox.HeaderText = "Select"
                dgCheckbox.Name = "Select"
                dgCheckbox.ThreeState = False
                dgCheckbox.ReadOnly = False

                ' ISNULL on both sides makes rows with a NULL EntityCode compare as 0.
                strSQL = "SELECT DISTINCT A.Trx_Date,A.AssociateType, B.Description FROM Trx_Associate_TBImport A WITH (NOLOCK) INNER JOIN M_SystemParameter B WITH (NOLOCK) ON      A.AssociateType = B.ParameterID WHERE A.GroupCode= '" & gCompanyCode & "' AND A.AssociateType='DispAss' AND       ISNULL(A.EntityCode, 0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0)"
                ds = gf_ExecuteDataset(strSQL)


                With dgvPreAcqList
                    ' The columns are cleared again just before binding, so the checkbox added
                    ' afterwards always ends up after the bound Trx_Date, AssociateType and
                    ' Description columns.
                    .Columns.Clear()
                    .DataSource = ds.Tables(0)
                    .Refresh()
                    .Columns.Add(dgCheckbox)
                    .ReadOnly = False
                    ' AssociateType is kept in the grid but hidden; it is always "DispAss" here
                    ' because of the WHERE filter.
                    .Columns("AssociateType").Visible = False
                    .Columns("Trx_Date").HeaderText = "Date"
                    .Columns("Trx_Date").ReadOnly = True
                    .Columns("Description").ReadOnly = True
                    .AllowUserToAddRows = False
                End With

            End With


            Return True
        Catch ex As Exception
            gf_RetrieveAvailablePreAcq = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    Public Function gf_DeleteSelectedPreAcq(ByRef dgvList As FMerge_DataGridViewEntry, _
                                             ByRef cboEntity As FMerge_LookUp, _
                                             ByRef ProgressBarCOA As ProgressBar, _
                                             ByRef sFormName As String) _
                                             As Boolean

        ' This picker is never shown. It only carries each row's date into gf_ValidateYearLock and
        ' gf_ClearDuplicateAssociateTB, which take a DateTimePicker.
        Dim dtDate As New DateTimePicker
        Dim i As Integer
        Dim sLocking As String

        Try


            gf_DeleteSelectedPreAcq = True

            ' All deletions in the loop share one transaction. An audit or delete failure, or an
            ' exception, rolls back every row already processed in this call.
            gf_BeginTrans()

            For i = 0 To dgvList.Rows.Count - 1


                ' The maximum is reset to the full row count on every pass, and the bar advances
                ' once per row, whether or not the row was checked.
                ProgressBarCOA.Maximum = dgvList.Rows.Count
                If dgvList.Rows(i).Cells("Select").Value = True Then
                    dtDate.Value = CDate(dgvList.Rows(i).Cells("Trx_Date").Value)

                    ' sLocking is passed to gf_ValidateYearLock, and whatever it holds after that
                    ' call becomes the cell's error text when the check fails.
                    sLocking = "a"

                    If gf_ValidateYearLock(dtDate, False, sLocking) Then

                        ' The audit entry is written before the delete, so a failed audit stops
                        ' the run before that row is removed.
                        If Not gf_AuditTrialInsert(sFormName, _
                                     dgvList.Rows(i).Cells("Description").Value, _
                                     Format(dtDate.Value, "dd MMM yyyy"), _
                                     "", _
                                     "", _
                                     "", _
                                     "", _
                                     "", _
                                     cboEntity.Text.Trim, _
                                     "", _
                                     "", _
                                     "", _
                                     "", _
                                     "", _
                                     "Delete", True, "") Then

                            gf_RollbackTrans()
                            gf_DeleteSelectedPreAcq = False
                            gclsError.gf_ErrorHandler("Deletion of records fail", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                            Exit Function
                        End If

                        If Not gf_ClearDuplicateAssociateTB(cboEntity.Text("Fin_Entity_Main_Code"), dtDate) Then
                            gf_RollbackTrans()
                            gf_DeleteSelectedPreAcq = False
                            Exit Function
                        End If


                    Else
                        ' A locked year marks only this row and sets the result to False. The loop
                        ' carries on, and the other checked rows are still deleted and committed.
                        dgvList.Rows(i).Cells("Select").ErrorText = sLocking
                        gf_DeleteSelectedPreAcq = False
                    End If


                End If
                ProgressBarCOA.Increment(1)
            Next
            ' The commit runs even when some rows failed the year-lock check, so the deletions of
            ' the remaining rows stand.
            gf_CommitTrans()


        Catch ex As Exception
            ' gf_ClearDuplicateAssociateTB catches its own exceptions and returns False, so its
            ' failures roll back through the check after the delete call; this Catch handles
            ' exceptions raised directly in this loop.
            gf_RollbackTrans()
            gf_DeleteSelectedPreAcq = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
    Public Function gf_ChecDispCorrectPeriod(ByRef dtDate As Windows.Forms.DateTimePicker) As Boolean
        Try

            ' Returns True when the picked date falls inside the range allowed by
            ' gTransactionYearType. "Year" allows any period of the current year, "Quarter" allows
            ' periods of the current period's quarter, and any other value allows only the current
            ' period itself.
            gf_ChecDispCorrectPeriod = True

            Dim dsTemp As New DataSet
            Dim sQuery As String
            Dim stmpQuarter As String = "0"
            Dim stmpPeriodcode As String = "0"

            Dim sCurrentPeriod As String = gCurrentPeriod
            ' The current period is quote-escaped because it is placed inside a string literal of
            ' the query.
            sCurrentPeriod = sCurrentPeriod.Replace("'", "''")
            Dim sCurrentYear As String = gf_retrieveCurrentYearCode()

            ' The first query finds the code and quarter of the current fiscal period. If no row
            ' matches, both stay "0", and the quarter and period branches then match only periods
            ' stored with code 0.
            sQuery = "SELECT Fin_Period_Code, Fin_Quater_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Year_Code = '" & sCurrentYear & "' AND "
            sQuery = sQuery + "      FiscalPeriod = '" & sCurrentPeriod & "'"
            dsTemp = gf_ExecuteDataset(sQuery)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            stmpPeriodcode = CStr(.Rows(0)("Fin_Period_Code"))
                            stmpQuarter = CStr(.Rows(0)("Fin_Quater_Code"))
                        End If
                    End With
                End If
            End With

            If gTransactionYearType = "Year" Then
                ' The invariant culture keeps the month abbreviation in the date literal
                ' independent of the machine's regional settings.
                sQuery = "SELECT * FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Year_Code = '" & sCurrentYear & "' AND " & _
                                "      CAST('" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' AS DATETIME) BETWEEN StartDate AND EndDate"
            Else
                ' For example, if the current period's Fin_Quater_Code is 2, a date inside any
                ' period of quarter 2 of the current year passes and a date in quarter 3 fails.
                If gTransactionYearType = "Quarter" Then
                    sQuery = "SELECT * FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Year_Code = '" & sCurrentYear & "' AND " & _
                                "      Fin_Quater_Code = '" & stmpQuarter & "' AND " & _
                                "      CAST('" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' AS DATETIME) BETWEEN StartDate AND EndDate"
                Else
                    sQuery = "SELECT * FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_Period_Code = '" & stmpPeriodcode & "' AND " & _
                                       "      CAST('" & dtDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' AS DATETIME) BETWEEN StartDate AND EndDate"

                End If
            End If
            dsTemp.Dispose()
            dsTemp = gf_ExecuteDataset(sQuery)

            ' If the second query returns no table at all, the result stays True from the default
            ' set at the start.
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ChecDispCorrectPeriod = True
                        Else
                            gf_ChecDispCorrectPeriod = False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Unlike the other methods, this one fails silently: any exception gives False and no
            ' error is shown.
            gf_ChecDispCorrectPeriod = False
        End Try
    End Function
End Class
