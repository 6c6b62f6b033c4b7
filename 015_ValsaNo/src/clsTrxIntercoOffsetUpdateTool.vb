' Sets up and runs an intercompany offset update for a group's entities, one grid row at a time.
' gf_IntializeForm fills the entity lookup and a summary grid from one query that joins regular
' entities and reference entities. It adds Progress, Status and Select columns to the grid.
' gf_Validate checks that a period is chosen, that a row is ticked and that the year is not
' locked. The caller then calls gf_UpdateIntercoOffSetTrans for each row index; it runs a stored
' procedure in a transaction, writes audit entries and reports its progress and result back into
' that row's Status and Progress cells.
Imports DrateTix
Imports FMergeBusiness

Public Class clsTrxIntercoOffsetUpdateTool
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Copied from clsData.TransactionYearType when the form is initialised, and shown as the
    ''' period label's caption.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used only to load the header fields of an existing offset entry before the audit entries are
    ''' written.
    ''' </summary>
    Private pclsTrxIntercoOffsetEntry As New clsTrxIntercoOffsetEntry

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
    ''' Binds the entity lookup and the summary grid to the same query and sort, so each grid row
    ''' has a matching lookup entry. gf_UpdateIntercoOffSetTrans needs that match when it looks up a
    ''' row by FinCode. Any exception goes to gclsError.gf_ErrorHandler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As System.Windows.Forms.Label, ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            pgTransactionYearType = clsData.TransactionYearType
            Dim dsReturn As New DataSet
            Dim strQuery As String
            Dim strOrderBy As String
            Dim strSQL As String

            ' The CTE unions entities that have history in the current group (tagged 'No') with
            ' the group's reference entities (tagged 'Yes'). FinCode joins the code and the tag,
            ' so code 12 can appear twice, as "12|No" and "12|Yes", and still be a distinct key.
            strQuery = ";WITH tblTemp(FinCode, Fin_Entity_Main_Code, Description, RefEntity) AS   (" & _
                        "       SELECT DISTINCT CAST(A.Fin_Entity_Main_Code AS NVARCHAR) + '|' + 'No', A.Fin_Entity_Main_Code, " & _
                        "                      B.Description, 'No'" & _
                        "       FROM Trx_Entity_History A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                        "           A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code" & _
                        "       WHERE Group_Code = '" & clsData.GroupId & "'" & _
                        "       UNION ALL" & _
                        "       SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|' + 'Yes', Fin_EntityReference_Code, Description, 'Yes'" & _
                        "       FROM M_EntityReference WITH (NOLOCK)" & _
                        "       WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'" & _
                        "   ) SELECT * FROM tblTemp"
            ' Reference entities sort apart from regular ones, because 'No' sorts before 'Yes',
            ' and are then ordered by name.
            strOrderBy = "ORDER BY RefEntity, Description"


            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strQuery
                .WhereClause = ""
                .OrderBy = strOrderBy
                ' The lookup shows the Description column, and its other columns stay readable
                ' through Text("column") once an entry is chosen.
                .ReturnValue = "Description"
            End With


            lblPeriod.Text = pgTransactionYearType
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")


            ' Runs the lookup's query again, with its ORDER BY, so the grid lists entities in the
            ' same order as the combo.
            strSQL = strQuery & " " & strOrderBy
            dsReturn = clsConnection.gf_ExecuteDataset(strSQL)

            dgvSummary.Columns.Clear()
            With dgvSummary
                .Columns.Clear()
                .DataSource = dsReturn.Tables(0)
                .Refresh()

                ' FinCode and the raw entity code stay in the grid as hidden columns, because the
                ' update reads them per row.
                .Columns("FinCode").Visible = False
                .Columns("Fin_Entity_Main_Code").Visible = False

                .Columns("Description").HeaderText = "Company"
                .Columns("Description").Width = 130
                .Columns("Description").ReadOnly = True

                .Columns("RefEntity").HeaderText = "Is Reference Entity"
                .Columns("RefEntity").Width = 130
                .Columns("RefEntity").ReadOnly = True

                ' The query returns four columns (indices 0 to 3), so inserting at 4, 5 and 6
                ' appends Progress, Status and Select in that order. The widths come from the
                ' header length: "Progress" is 8 × 16 = 128, "Status" is 6 × 21 = 126 and "Select"
                ' is 6 × 10 = 60.
                .Columns.Insert(4, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(4).HeaderText = "Progress"
                .Columns(4).Name = "Progress"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 16
                .Columns(4).ReadOnly = True

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(5).HeaderText = "Status"
                .Columns(5).Name = "Status"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 21
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New DataGridViewCheckBoxColumn)
                .Columns(6).HeaderText = "Select"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 10
                .Columns(6).Name = "Select"
                ' Select is the only editable column; validation and the update both read it.
                .Columns(6).ReadOnly = False

            End With

            dgvSummary.RowHeadersVisible = False

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns False at the first failing check: empty period, then no ticked row, then a locked
    ''' year. An exception is reported and also gives False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim intRowCount As Integer
            gf_Validate = True
            ErrorProvider.Clear()

            ' The error is set on the period combo itself, so ErrorProvider shows it next to that
            ' control.
            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            ' The result ends True as soon as one row is ticked. If the grid has no rows, the loop
            ' never runs and the result stays True from the assignment above.
            For intRowCount = 0 To dgvDetail.Rows.Count - 1
                If Not CBool(dgvDetail.Rows(intRowCount).Cells("Select").Value) Then
                    gf_Validate = False
                Else
                    gf_Validate = True
                    Exit For
                End If
            Next

            If Not gf_Validate Then
                ' With nothing ticked, the message is attached to the Select cell of the first
                ' row, not to a form control.
                dgvDetail.Rows(0).Cells("Select").ErrorText = clsError.resourcesError.GetString("InvalidcboEntity")
                gf_Validate = False
                Exit Function
            End If

            ' Clears a message that an earlier failed run may have left on the first row.
            dgvDetail.Rows(0).Cells("Select").ErrorText = ""

            ' The year-lock check works from the chosen period and reports through the same
            ' ErrorProvider.
            If Not clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                gf_Validate = False
                Exit Function
            End If

            gf_Validate = gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Processes the single row at intRow. The four rate boxes and three text boxes receive the
    ''' currency data retrieved for that entity. Returns True only when a Completed status is
    ''' written. An unticked row, a failed audit insert, an exception or the NoForexRequired outcome
    ''' all return False.
    ''' </summary>
    Public Function gf_UpdateIntercoOffSetTrans(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                            ByRef intRow As Integer, _
                                            ByRef numAddAvrRate As DrateTix.FMerge_NumberBox, _
                                            ByRef numAddAvrCode As DrateTix.FMerge_TextBox, _
                                            ByRef numAddAvrDesc As DrateTix.FMerge_TextBox, _
                                            ByRef numClosingRate As DrateTix.FMerge_NumberBox, _
                                            ByRef numClosingCode As DrateTix.FMerge_TextBox, _
                                            ByRef numClosingDesc As DrateTix.FMerge_TextBox, _
                                            ByRef sFormName As String) As Boolean
        Try
            ' Unticked rows return at once, before any cell or control is changed.
            If Not CBool(dgvDetail.Rows(intRow).Cells("Select").Value) Then
                gf_UpdateIntercoOffSetTrans = False
                Exit Function
            End If

            Dim IsReference As Boolean
            Dim WeightedAverage As Boolean
            Dim dsTemp As DataSet
            Dim strSQL As String

            WeightedAverage = False
            dsTemp = New DataSet

            ' Moves the entity lookup to this row's entry by its FinCode. Every later
            ' cboEntity.Text("...") call then reads this row's columns, so this must come first.
            cboEntity.ReturnID(dgvDetail.Rows(intRow).Cells("FinCode").Value, "FinCode")

            ' Regular entities get live average and closing rates and their weighted P&L flag.
            ' Reference entities get rates of "0" and no weighted average.
            If cboEntity.Text("RefEntity") = "No" Then
                clsExtended.gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")
                clsExtended.gf_RetrieveCurrency(cboEntity, numClosingRate, numClosingCode, numClosingDesc, cboPeriod, "Closing")
                IsReference = False

                ' ISNULL turns a missing flag into 0, so a NULL column gives WeightedAverage =
                ' False; if no row matches, it stays at False.
                strSQL = "SELECT ISNULL(WeightedPLCompute,0) FROM M_Entity_Main WITH (NOLOCK)" & _
                   " WHERE Group_Code = " & clsData.GroupId & " AND Fin_Entity_Main_Code = '" & cboEntity.Text("Fin_Entity_Main_Code") & "'"
                dsTemp = clsConnection.gf_ExecuteDataset(strSQL)
                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                WeightedAverage = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With
            Else
                numAddAvrRate.Text = "0"
                numClosingRate.Text = "0"
                IsReference = True
                WeightedAverage = False
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Initialize data.."
            ' Progress adds up from the cell's current value: +10 here, +30 and +10 below. A row
            ' that starts at 0 shows 50 before the stored procedure runs.
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10


            Dim strIntercoOffSetCode As String
            strIntercoOffSetCode = "0"

            ' Looks for an existing offset header for this group, entity, period and reference
            ' flag. The Boolean IsReference concatenates as the text 'True' or 'False'.
            strSQL = "SELECT * FROM Trx_Interco_OffSet_Main WITH (NOLOCK)" & " WHERE GroupCode = '" & clsData.GroupId & _
                      "' AND EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " & _
                      "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND IsReference = '" & IsReference & "' "

            dsTemp = clsConnection.gf_ExecuteDataset(strSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' With no matching header the code stays "0". That value is passed to
                            ' the stored procedure and also decides which audit branch runs below.
                            strIntercoOffSetCode = .Rows(0)("Fin_Interco_Offset_Code")
                        End If
                    End With
                End If
            End With

            dgvDetail.Rows(intRow).Cells("Status").Value = "Compute data........."
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 30
            ' DoEvents lets the grid repaint the new status and progress before the long
            ' stored-procedure call.
            Application.DoEvents()

            Dim strStoredProcedure As String = "Movement_Update_Interco_Offset_Tool"
            Dim prmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmIsRef As New SqlClient.SqlParameter("@IsReference", SqlDbType.Bit)
            Dim prmPeriodCode As New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim prmIntercoCode As New SqlClient.SqlParameter("@Fin_Interco_Offset_Code", SqlDbType.Int)
            ' Despite the variable names, @CurrentAverageRate gets the average-rate box and
            ' @CurrentClosingRate gets the closing-rate box, which matches the parameter names.
            Dim prmAddClyRate As New SqlClient.SqlParameter("@CurrentAverageRate", SqlDbType.Float)
            Dim prmAddAvrRate As New SqlClient.SqlParameter("@CurrentClosingRate", SqlDbType.Float)
            Dim prmIsWtAvrg As New SqlClient.SqlParameter("@WeightedAverage", SqlDbType.Bit)
            Dim prmLoginId As New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)

            prmGroupCode.Value = clsData.GroupId
            ' The entity code comes from the grid row's hidden column, while the SQL text above
            ' takes it from the lookup. Both refer to the same entity because of the ReturnID
            ' step.
            prmEntityCode.Value = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            prmIsRef.Value = IsReference
            prmPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            prmIntercoCode.Value = strIntercoOffSetCode
            prmAddClyRate.Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numAddAvrRate.Text))
            prmAddAvrRate.Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(numClosingRate.Text))
            prmIsWtAvrg.Value = WeightedAverage
            prmLoginId.Value = clsData.LoginId


            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 10
            Application.DoEvents()

            ' Only the stored procedure runs inside the transaction. The audit inserts below
            ' happen after the commit, so a failed audit does not undo the update.
            clsConnection.gf_BeginTrans()
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                            New SqlClient.SqlParameter() {prmGroupCode, prmEntityCode, prmIsRef, prmPeriodCode, _
                                                                        prmIntercoCode, prmAddClyRate, prmAddAvrRate, prmIsWtAvrg, prmLoginId})
            clsConnection.gf_CommitTrans()


            ' Counts the forex rows left for this entity and period after the procedure has run.
            ' This count decides the outcome only when no offset header existed before.
            strSQL = "SELECT * FROM Trx_Interco_Offset_Forex_Main WITH (NOLOCK)" & " WHERE GroupCode = '" & clsData.GroupId & _
                                         "' AND Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & _
                                         "' AND " & _
                                         "      EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' " & _
                                         "AND IsReference = '" & IsReference & "'"

            Dim intRecordCount As Integer
            dsTemp.Dispose()
            dsTemp = clsConnection.gf_ExecuteDataset(strSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            intRecordCount = 0
                        Else
                            intRecordCount = .Rows.Count
                        End If
                    End With
                Else
                    intRecordCount = 0
                End If
            End With


            Dim strMaxYear As String = ""
            Dim strMaxPeriod As String = ""
            Dim strFinCode As String = cboPeriod.Text("Fin_Period_Code")

            ' Gets the financial year and period for the chosen period code; the audit entries are
            ' tagged with both.
            clsExtended.gs_RetrieveFinancialYearNPeriod(strFinCode, strMaxYear, strMaxPeriod)

            ' A header that already existed means an update happened. Two audit entries are
            ' written: an "Update" against Trx_Interco_Offset_Entry, then a "Process" against the
            ' calling form's name.
            If strIntercoOffSetCode <> "0" Then
                Dim strYearCode As String = ""
                Dim strEntityCode As String = ""
                Dim strPeriodCode As String = ""
                Dim strCreditGL As String = ""
                Dim strDebitGL As String = ""

                ' The header's year, entity, period and GL codes are read into the local strings
                ' through ByRef arguments.
                pclsTrxIntercoOffsetEntry.gf_RetrieveRecord(strIntercoOffSetCode, strYearCode, strEntityCode, strPeriodCode, strCreditGL, strDebitGL)
                'Audit Trail
                Dim stableName As String = "Trx_Interco_Offset_Entry"
                Dim sfieldName As String = ""
                Dim svalueBefore As String = ""
                Dim svalueAfter As String = ""
                Dim sscreenName As String = ""
                Dim sdescription As String = ""
                Dim sgroupName As String = ""
                Dim ssubGroupName As String = ""
                Dim objEntityCombo As DrateTix.FMerge_LookUp

                objEntityCombo = cboEntity
                ' Keeps the lookup's display text before the audit call and puts it back
                ' afterwards, on both the failure path and the success path.
                Dim sEntity As String = objEntityCombo.Text
                Dim sbatchNo As String = ""
                Dim ssourceLocationCode As String = ""
                Dim sdestinationLocationCode As String = ""
                Dim staskName As String = "Update"
                Dim blnPost As Boolean = False
                Dim ssourceEntityString As String = ""

                If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(stableName, sfieldName, _
                        svalueBefore, svalueAfter, sscreenName, sdescription, _
                        sgroupName, ssubGroupName, sEntity, _
                        sbatchNo, ssourceLocationCode, _
                        strMaxYear, strMaxPeriod, sdestinationLocationCode, _
                        staskName, blnPost, ssourceEntityString) Then
                    ' On a failed audit the row shows Error with zero progress on yellow and
                    ' returns False. The stored procedure's committed changes stay in place.
                    cboEntity.Text = sEntity
                    gf_UpdateIntercoOffSetTrans = False
                    dgvDetail.Rows(intRow).Cells("Status").Value = "Error"
                    dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Exit Function
                End If
                cboEntity.Text = sEntity


                'Audit Trail
                sfieldName = ""
                svalueBefore = ""
                svalueAfter = ""
                sscreenName = ""
                sdescription = ""
                sgroupName = ""
                ssubGroupName = ""

                sEntity = cboEntity.Text
                sbatchNo = ""
                ssourceLocationCode = ""
                sdestinationLocationCode = ""
                staskName = "Process"
                blnPost = False
                ssourceEntityString = ""


                If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, sfieldName, _
                        svalueBefore, svalueAfter, sscreenName, sdescription, _
                        sgroupName, ssubGroupName, sEntity, _
                        sbatchNo, ssourceLocationCode, _
                        strMaxYear, strMaxPeriod, sdestinationLocationCode, _
                        staskName, blnPost, ssourceEntityString) Then
                    cboEntity.Text = sEntity
                    gf_UpdateIntercoOffSetTrans = False
                    dgvDetail.Rows(intRow).Cells("Status").Value = "Error"
                    dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    Exit Function
                End If
                cboEntity.Text = sEntity

                ' Both audit entries succeeded: the row is marked complete at 100% on green.
                dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
                dgvDetail.Rows(intRow).Cells("Progress").Value = 100
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen
                gf_UpdateIntercoOffSetTrans = True
            Else
                ' No earlier header, but forex rows now exist, so the run produced data: one
                ' "Process" audit entry is written and the row is marked complete.
                If intRecordCount > 0 Then

                    'Audit Trail
                    Dim sfieldName As String = ""
                    Dim svalueBefore As String = ""
                    Dim svalueAfter As String = ""
                    Dim sscreenName As String = ""
                    Dim sdescription As String = ""
                    Dim sgroupName As String = ""
                    Dim ssubGroupName As String = ""

                    Dim sEntity As String = cboEntity.Text
                    Dim sbatchNo As String = ""
                    Dim ssourceLocationCode As String = ""
                    Dim sdestinationLocationCode As String = ""
                    Dim staskName As String = "Process"
                    Dim blnPost As Boolean = False
                    Dim ssourceEntityString As String = ""


                    If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, sfieldName, _
                            svalueBefore, svalueAfter, sscreenName, sdescription, _
                            sgroupName, ssubGroupName, sEntity, _
                            sbatchNo, ssourceLocationCode, _
                            strMaxYear, strMaxPeriod, sdestinationLocationCode, _
                            staskName, blnPost, ssourceEntityString) Then
                        cboEntity.Text = sEntity
                        gf_UpdateIntercoOffSetTrans = False
                        dgvDetail.Rows(intRow).Cells("Status").Value = "Error"
                        dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        Exit Function
                    End If
                    cboEntity.Text = sEntity
                    dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
                    dgvDetail.Rows(intRow).Cells("Progress").Value = 100
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen
                    gf_UpdateIntercoOffSetTrans = True
                Else
                    ' Nothing existed and nothing was produced. The row shows the NoForexRequired
                    ' message on yellow, and the function returns False because no value is
                    ' assigned on this path.
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("NoForexRequired")
                    dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                End If
            End If
        Catch ex As Exception
            ' Rolls back the transaction opened before the stored procedure. The exception text is
            ' shown in the row's Status cell, and no dialog is raised.
            clsConnection.gf_RollbackTrans()
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            gf_UpdateIntercoOffSetTrans = False
        End Try
    End Function
End Class
