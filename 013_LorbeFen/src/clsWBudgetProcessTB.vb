' Imports budget trial balances for one entity and budget plan. It fills the form's lookups, reads
' a TB sheet from an Excel workbook, stores the sheet's rows through stored procedures, and then
' runs the movement, unclassified/unallocated and foreign exchange procedures. Each import or
' posting step handles either the period in cboPeriod or a loop over IntQP periods. Every pass of
' that loop calls ReturnID on cboPeriod with CurrentYear or the loop index, chosen by
' pgTransactionYearType, and then reads Fin_Period_Code from it. A multi-period import calls
' gs_CreateMultiplePeriodTable first, then gf_ImportTrialBalance, which bulk copies into the table
' named in sTempMultiPeriodDBTableName, and gf_DropTable last. Template export, validation and
' year-to-date helpers complete the class.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports FMergeBusiness

''' <summary>
''' Instances keep state between calls in public fields: the period type that every multi-period
''' loop reads, the source plan and entity for copies, and the name of the temporary multi-period
''' table.
''' </summary>
Public Class clsWBudgetProcessTB
    Inherits clsData
    ''' <summary>
    ''' Copied from strTransactionYearType by gf_IntializeForm. Every loop here compares it with
    ''' "Year" and "Quarter" and treats any other value as single periods, so that method must run
    ''' before any multi-period call.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Second period lookup, read only by the copy branch of gf_ImportTrialBalance to find the
    ''' source period's code. ReturnID is called on it with the same year, quarter or period number
    ''' as on cboPeriod, so prmPeriod can keep the target period taken from cboPeriod.
    ''' </summary>
    Public tcboPeriod As New DrateTix.FMerge_LookUp
    ''' <summary>
    ''' Plan code of the source budget in a copy. The copy query in gf_ImportTrialBalance reads it
    ''' together with PrevEntityCode, with single quotes doubled before both go into the SQL text.
    ''' </summary>
    Public PrevPlanCode As String
    Public PrevEntityCode As String
    Public chkEntity As New CheckBox
    ''' <summary>
    ''' Set by gs_CreateMultiplePeriodTable. gf_ImportTrialBalance bulk copies into this table and
    ''' passes the name to the multi-period insert procedure, and gf_DropTable drops the table only
    ''' when the name is not empty.
    ''' </summary>
    Public sTempMultiPeriodDBTableName As String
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
    ''' Sets up the form's lookups. Each lookup that is passed gets the connection string, a base
    ''' query, a WHERE clause scoped to intGroupId and a sort order. A lookup passed as Nothing is
    ''' skipped, but cboPeriod always goes to gf_retrieveLookUpPeriod. The label and multi-period
    ''' checkbox are then captioned from the period type.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPlan As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label, ByRef chkMultiplePeriod As CheckBox) As Boolean
        ' Comes first because the label, the checkbox text below and every later multi-period loop
        ' read this copy of the period type.
        pgTransactionYearType = strTransactionYearType
        chkEntity.Checked = True

        Dim pFMergeLookUp As DrateTix.FMerge_LookUp

        ' This reads as (cboGroup Is Nothing) = False, so the lookup is set up only when a control
        ' was passed; the same pattern guards cboEntity and cboPlan.
        If cboGroup Is Nothing = False Then
            pFMergeLookUp = cboGroup
            With pFMergeLookUp
                .ConnectionString = strConnection
                ' Group lookup: entities of the current group flagged IsGroup='True', joined to
                ' M_Entity_Details for their description and sorted by that description.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " &
                     "FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "Where M_Entity_Main.Group_Code='" & intGroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With
        End If

        If cboEntity Is Nothing = False Then
            pFMergeLookUp = cboEntity
            With pFMergeLookUp
                .ConnectionString = strConnection
                ' Entity lookup: the join to Trx_Entity_History can produce one row per history
                ' record of the same entity, which DISTINCT collapses. Only history rows with
                ' EntityTypeCode 2 or 5 qualify.
                .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, " &
                             "M_Entity_Main.Description " &
                             "FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code=Trx_Entity_History.Fin_Entity_Main_Code "
                .WhereClause = "Where Group_Code='" & intGroupId & "' AND Trx_Entity_History.EntityTypeCode IN (2, 5)"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
        End If

        If cboPlan Is Nothing = False Then
            pFMergeLookUp = cboPlan
            With pFMergeLookUp
                .ConnectionString = strConnection
                ' Plan lookup: every budget plan whose GroupCode is the current group, with no
                ' sort order set.
                .SetQuerry = "SELECT DISTINCT Fin_BudgetPlan_Code," &
                     "Code,Description " &
                     "FROM M_BudgetPlan WITH (NOLOCK) "
                .WhereClause = "Where GroupCode='" & intGroupId & "'"
                .ReturnValue = "Description"
            End With
        End If

        '-- Initialize period
        gf_retrieveLookUpPeriod(cboPeriod, "")

        If Not lblPeriod Is Nothing Then
            lblPeriod.Text = pgTransactionYearType
        End If

        ' For a period type of "Quarter" the checkbox reads "Multiple Quarter". For "Year" it
        ' reads just "Year", since the Year loops run over CurrentYear alone.
        If Not chkMultiplePeriod Is Nothing Then
            If pgTransactionYearType = "Year" Then
                chkMultiplePeriod.Text = "Year"
            Else
                chkMultiplePeriod.Text = "Multiple " & pgTransactionYearType
            End If
        End If
    End Function

    ''' <summary>
    ''' Creates the work table for one multi-period import and keeps its name in
    ''' sTempMultiPeriodDBTableName. The name joins the group, the entity and the current time down
    ''' to milliseconds. For group 3 and entity 15 it starts Trx_3_15_BudgetMulti_ and continues
    ''' with year, month, day, hour, minute, second and millisecond separated by underscores.
    ''' Imports of the same entity started at different moments therefore get different tables.
    ''' </summary>
    Public Sub gs_CreateMultiplePeriodTable(ByRef sEntityCode As String)
        Dim sSQLQuerry As String
        sTempMultiPeriodDBTableName = ""
        sTempMultiPeriodDBTableName = "Trx_" & GroupId & "_" & sEntityCode & "_BudgetMulti_" & Now.Year & "_" & Now.Month & "_" & Now.Day & "_" & Now.Hour & "_" & Now.Minute & "_" & Now.Second & "_" & Now.Millisecond

        ' The column order here must match the DataTable that gf_ImportTrialBalance fills.
        ' SqlBulkCopy with no column mappings pairs source and destination columns by position.
        sSQLQuerry = "CREATE TABLE " & sTempMultiPeriodDBTableName &
                       "(Fin_BudgetPlan_Code Fin_Code_Int NULL, " &
                         "GroupCode Fin_Code_Int NULL, " &
                         "EntityCode Fin_Code_Int NULL, " &
                         "Fin_Period_Code Fin_Code_Int NULL, " &
                         "AccSource Fin_Description NULL, " &
                         "Debit Fin_Value NULL, " &
                         "Credit Fin_Value NULL)"
        ' The CREATE TABLE statement runs through gf_ExecuteDataset, and any error it raises is
        ' not caught here but reaches the caller.
        gf_ExecuteDataset(sSQLQuerry)
    End Sub

    ''' <summary>
    ''' Loads TB lines into the budget import store through stored procedures. CopyType picks the
    ''' source: "" reads and validates the four-column TB sheet, "ImportMultiple" reads the
    ''' multi-period sheet, and any other value uses lExcelDataset as passed. ImportType "" stores
    ''' the single period in cboPeriod; any other value loops over IntQP periods. CopyTB sends rows
    ''' through the copy procedure instead, and for multi-period it takes the source rows from the
    ''' database rather than the sheet. A failed read, validation or bulk copy, or any exception,
    ''' returns False.
    ''' </summary>
    Public Function gf_ImportTrialBalance(ByRef lExcelDataset As DataSet, ByRef txtLocation As DrateTix.FMerge_TextBox,
                                             ByVal cboEntity As DrateTix.FMerge_LookUp, ByVal cboPlan As DrateTix.FMerge_LookUp,
                                             ByVal cboPeriod As DrateTix.FMerge_LookUp, ByRef sErrorMsg As String, ByRef blnIsBatch As Boolean,
                                             Optional ByRef CopyType As String = "", Optional ByVal ImportType As String = "",
                                             Optional IntQP As Integer = 0, Optional ByRef CopyTB As Boolean = False) As Boolean
        Dim sSql As String
        Dim noDebit, noCredit, noPeriod, intCounter As Integer
        Dim dtrMovement As DataRow
        Dim ds As New DataSet

        Try
            ' The parameter objects are built once and only their values change per row, so each
            ' procedure call carries the current row's account and amounts.
            Dim pgAccSource As New SqlClient.SqlParameter("@AccSource", SqlDbType.NVarChar, 100) ' DB column value
            Dim prmGroup As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmEntity As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmSubGroup As New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim prmPlan As New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
            Dim prmPeriod As New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim pgDebit As New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)  ' DB column value
            Dim pgCredit As New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)  ' DB column value
            ' Processes pending window messages so the form stays responsive before the file work
            ' starts; the row loops do the same on every pass.
            Application.DoEvents()

            If CopyType = "" Then
                lExcelDataset = New DataSet
                ' An open workbook is refused first. The message is shown only when blnIsBatch is
                ' False; batch callers get the text back through the ByRef sErrorMsg instead.
                If gf_ValidateExcelFileIsOpen(txtLocation.Text, sErrorMsg) = False Then
                    If blnIsBatch = False Then
                        gclsError.gf_ErrorHandler(sErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    End If
                    gf_ImportTrialBalance = False
                    Exit Function
                Else
                    ' The single-period sheet is read from TB$ and must pass
                    ' pf_ImportCOAExcelValidation. Either failure returns False before anything in
                    ' the database is touched.
                    If (ExcelConnection(txtLocation.Text, lExcelDataset, "TB$", False, "")) Then
                        If pf_ImportCOAExcelValidation(lExcelDataset) = False Then
                            gf_ImportTrialBalance = False
                            Exit Function
                        End If
                    Else
                        gf_ImportTrialBalance = False
                        Exit Function
                    End If
                End If
            ElseIf CopyType = "ImportMultiple" Then
                lExcelDataset = New DataSet
                If gf_ValidateExcelFileIsOpen(txtLocation.Text, sErrorMsg) = False Then
                    If blnIsBatch = False Then
                        gclsError.gf_ErrorHandler(sErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    End If
                    gf_ImportTrialBalance = False
                    Exit Function
                Else
                    ' The empty Then branch lets a successful read fall through to the import.
                    ' ExcelConnectionMP shows its own message on failure, so only False is
                    ' returned here.
                    If ExcelConnectionMP(txtLocation.Text, lExcelDataset, "TB$") Then
                    Else
                        gf_ImportTrialBalance = False
                        Exit Function
                    End If
                End If
            End If

            ' Set before any database work. From here on, only a failed bulk copy or the Catch
            ' block turns the result back to False.
            gf_ImportTrialBalance = True

            sSql = "Finproc_Trx_TBImport_Budget_Insert"

            ' Plan, group, sub-group (always 0) and entity stay the same for every call below.
            ' Only the period changes, and only in the multi-period branch.
            prmPlan.Value = cboPlan.Text("Fin_BudgetPlan_Code")
            prmGroup.Value = intGroupId
            prmSubGroup.Value = 0
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")

            If ImportType = "" Then
                prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
                ' The period's existing rows are deleted before the inserts, so importing the same
                ' period twice replaces its lines instead of adding to them.
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_TBImport_Budget_Delete", prmPlan, prmGroup, prmSubGroup, prmEntity, prmPeriod)
                With lExcelDataset.Tables(0)
                    For intCounter = 0 To .Rows.Count - 1
                        Application.DoEvents()

                        ' Rows with a blank Code are skipped. Column 1, the description, is never
                        ' stored; columns 2 and 3 supply debit and credit.
                        If IsDBStrNull(lExcelDataset.Tables(0).Rows(intCounter).Item(0).ToString) <> "" Then
                            pgAccSource.Value = IsDBStrNull(.Rows(intCounter).Item(0))
                            pgDebit.Value = IsDBNumberNull(.Rows(intCounter).Item(2)) ' Debit
                            pgCredit.Value = IsDBNumberNull(.Rows(intCounter).Item(3)) ' Credit
                            ' With CopyTB the rows still come from lExcelDataset but go through
                            ' Finproc_Trx_TBImport_Budget_Copy with the same parameters. sSql then
                            ' keeps that procedure name for the rest of the loop.
                            If CopyTB = False Then
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, prmPlan, prmGroup, prmSubGroup, prmEntity, prmPeriod, pgAccSource, pgDebit, pgCredit)
                            Else
                                sSql = "Finproc_Trx_TBImport_Budget_Copy"
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, prmPlan, prmGroup, prmSubGroup, prmEntity, prmPeriod, pgAccSource, pgDebit, pgCredit)
                            End If
                        End If
                    Next
                End With
            Else
                ' In the multi-period sheet every period has a debit and credit pair after Code
                ' and Description. The indexes grow by 2 at the end of each pass, so period 1
                ' reads columns 2 and 3, period 2 reads 4 and 5, and period 3 reads 6 and 7.
                noDebit = 2
                noCredit = 3
                ' Collects the rows of every period in memory for a single bulk copy after the
                ' loop. Its columns follow the order of the table made by
                ' gs_CreateMultiplePeriodTable.
                Dim dtb As New DataTable
                With dtb
                    .Columns.Add("Fin_BudgetPlan_Code", GetType(String))
                    .Columns.Add("GroupCode", GetType(String))
                    .Columns.Add("EntityCode", GetType(String))
                    .Columns.Add("Fin_Period_Code", GetType(String))
                    .Columns.Add("AccSource", GetType(String))
                    .Columns.Add("Debit", GetType(Double))
                    .Columns.Add("Credit", GetType(Double))
                End With
                'Process according to number of period that were selected
                For noPeriod = 1 To IntQP
                    ' For Year every pass calls ReturnID with CurrentYear. For Quarter and for
                    ' periods the loop index is used, so pass 2 asks for quarter 2 or fiscal
                    ' period 2.
                    If pgTransactionYearType = "Year" Then
                        cboPeriod.ReturnID(CurrentYear, "FiscalYear")
                    ElseIf pgTransactionYearType = "Quarter" Then
                        cboPeriod.ReturnID(noPeriod, "Fin_Quater_Code")
                    Else
                        cboPeriod.ReturnID(noPeriod, "FiscalPeriod")
                    End If
                    prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
                    ' Each period's stored rows are deleted inside the loop, before the one bulk
                    ' insert that follows the loop.
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_TBImport_Budget_Delete", prmPlan, prmGroup, prmSubGroup, prmEntity, prmPeriod)
                    If CopyTB = False Then
                        With lExcelDataset.Tables(0)
                            ' Starts at row 1, leaving out the first data row of the multi-period
                            ' sheet. gf_TBValidation also starts at row 1 for multi-period data.
                            For intCounter = 1 To .Rows.Count - 1
                                Application.DoEvents()

                                If IsDBStrNull(lExcelDataset.Tables(0).Rows(intCounter).Item(0).ToString) <> "" Then
                                    dtrMovement = dtb.NewRow
                                    ' Plan, group, entity and period are copied from the
                                    ' parameters into the row. Each row therefore carries its own
                                    ' Fin_Period_Code, and one insert call after the loop can
                                    ' cover all periods.
                                    dtrMovement("Fin_BudgetPlan_Code") = prmPlan.Value
                                    dtrMovement("GroupCode") = prmGroup.Value
                                    dtrMovement("EntityCode") = prmEntity.Value
                                    dtrMovement("Fin_Period_Code") = prmPeriod.Value
                                    dtrMovement("AccSource") = IsDBStrNull(.Rows(intCounter).Item(0))
                                    dtrMovement("Debit") = IsDBNumberNull(.Rows(intCounter).Item(noDebit)) ' Debit
                                    dtrMovement("Credit") = IsDBNumberNull(.Rows(intCounter).Item(noCredit)) ' Credit
                                    dtb.Rows.Add(dtrMovement)
                                End If
                            Next
                        End With
                    Else
                        ' Copy branch: tcboPeriod is given the same year, quarter or period number
                        ' to locate the source period. prmPeriod keeps the target period read from
                        ' cboPeriod.
                        If pgTransactionYearType = "Year" Then
                            tcboPeriod.ReturnID(CurrentYear, "FiscalYear")
                        ElseIf pgTransactionYearType = "Quarter" Then
                            tcboPeriod.ReturnID(noPeriod, "Fin_Quater_Code")
                        Else
                            tcboPeriod.ReturnID(noPeriod, "FiscalPeriod")
                        End If
                        ' Selects the source rows as AccSource, a NULL placeholder, Debit and
                        ' Credit, so indexes 2 and 3 apply just as for a sheet. noDebit and
                        ' noCredit stay at 2 and 3 here because they grow only when CopyTB is
                        ' False.
                        sSql = "SELECT AccSource,NULL AS DES,Debit,Credit " &
                               "FROM Trx_TBImport_Budget WITH (NOLOCK) " &
                               "WHERE GroupCode='" & GroupId & "' AND " &
                               "Fin_BudgetPlan_Code='" & Replace(PrevPlanCode, "'", "''") & "' AND " &
                               "EntityCode='" & Replace(PrevEntityCode, "'", "''") & "'  AND " &
                               "Fin_Period_Code='" & tcboPeriod.Text("Fin_Period_Code") & "' " &
                               "ORDER BY AccSource"
                        ds = gf_ExecuteDataset(sSql)
                        With ds.Tables(0)
                            For intCounter = 0 To .Rows.Count - 1
                                Application.DoEvents()
                                If IsDBStrNull(.Rows(intCounter).Item(0).ToString) <> "" Then
                                    pgAccSource.Value = IsDBStrNull(.Rows(intCounter).Item(0))
                                    pgDebit.Value = IsDBNumberNull(.Rows(intCounter).Item(noDebit)) ' Debit
                                    pgCredit.Value = IsDBNumberNull(.Rows(intCounter).Item(noCredit)) ' Credit

                                    sSql = "Finproc_Trx_TBImport_Budget_Copy"
                                    ' Each source row is written to the current plan, entity and
                                    ' target period through the copy procedure, one call per
                                    ' account.
                                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, prmPlan, prmGroup, prmSubGroup, prmEntity, prmPeriod, pgAccSource, pgDebit, pgCredit)
                                End If
                            Next
                        End With
                    End If
                    If CopyTB = False Then
                        noDebit = noDebit + 2
                        noCredit = noCredit + 2
                    End If
                Next
                If CopyTB = False Then
                    ' All periods' rows go to the work table in one bulk copy. The insert
                    ' procedure then gets only the table name, plan, group, sub-group and entity,
                    ' and takes the periods from the rows. A failed bulk copy returns False after
                    ' the per-period deletes have already run.
                    If gf_BulkCopy(sTempMultiPeriodDBTableName, dtb) = False Then
                        gf_ImportTrialBalance = False
                        Exit Function
                    Else
                        sSql = "Finproc_Trx_TBImport_Budget_MultiplePeriodInsert"
                        Dim PrmTableName As New SqlClient.SqlParameter("@sTableName", SqlDbType.NVarChar, 150)
                        PrmTableName.Value = sTempMultiPeriodDBTableName
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, PrmTableName, prmPlan, prmGroup, prmSubGroup, prmEntity)
                    End If
                End If
            End If
        Catch iex As Exception
            gf_ImportTrialBalance = False
            gclsError.gf_ErrorHandler(iex, True)
        End Try
    End Function

    ''' <summary>
    ''' Writes every row of dtbl to sTableName over a new connection opened on strConnection. A
    ''' failure while writing returns False with the message sent only to the console. A failure to
    ''' connect is reported through gclsError. In both cases the Using blocks dispose the connection
    ''' and the bulk copy object.
    ''' </summary>
    Private Function gf_BulkCopy(ByRef sTableName As String, ByRef dtbl As DataTable) As Boolean
        Try
            gf_BulkCopy = True
            Dim destinationConnectionString As String = strConnection
            Using destinationConnection As New SqlClient.SqlConnection(destinationConnectionString)
                destinationConnection.Open()
                Using bulkCopy As New SqlClient.SqlBulkCopy(destinationConnection)
                    bulkCopy.DestinationTableName = sTableName
                    Try
                        bulkCopy.WriteToServer(dtbl)
                    Catch ex As Exception
                        destinationConnection.Close()
                        Console.WriteLine(ex.Message)
                        Return False
                    End Try

                    destinationConnection.Close()
                End Using
            End Using
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Drops the work table named in sTempMultiPeriodDBTableName; with an empty name no statement
    ''' is sent. Call it only after gf_ImportTrialBalance has finished with the table.
    ''' </summary>
    Public Function gf_DropTable() As Boolean
        Try
            If sTempMultiPeriodDBTableName <> "" Then
                Dim sSql As String
                sSql = "DROP TABLE " & sTempMultiPeriodDBTableName
                gf_ExecuteDataset(sSql)
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Posts imported lines by running Movement_TBImport_Budget and then
    ''' Movement_TBImport_Budget_Segmentation. It does this for the period in cboPeriod, or for each
    ''' of IntQP periods when ImportType is given, passing average and closing rates and the P&amp;L
    ''' filter flag. With CopyTB each period's posted movements are first cleared through
    ''' gf_ClearDuplicateTB. A failed clear skips the procedures and returns False.
    ''' </summary>
    Public Function gf_InsertTrialBalance(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPlan As DrateTix.FMerge_LookUp,
                                          ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef txtPLCurRate As DrateTix.FMerge_NumberBox,
                                          txtCurClosingRate As DrateTix.FMerge_NumberBox,
                                          ByRef txtTotalDebit As DrateTix.FMerge_NumberBox, ByRef txtTotalCredit As DrateTix.FMerge_NumberBox,
                                          ByRef txtDifferences As DrateTix.FMerge_NumberBox, ByRef rbtnYTD As RadioButton,
                                          Optional ByVal ImportType As String = "", Optional IntQP As Integer = 0, Optional ByVal CopyTB As Boolean = False) As Boolean
        Dim noPeriod As Integer

        Try
            gf_InsertTrialBalance = True
            Dim pgDebit As New DrateTix.FMerge_TextBox
            Dim pgCredit As New DrateTix.FMerge_TextBox
            Dim ds2 As New DataSet
            Dim prmPlan As New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
            Dim prmGroup As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmEntity As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmSubGroup As New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim prmPeriod As New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim prmForexAverageRate As New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            Dim prmExPLCur As New SqlClient.SqlParameter("@ExchangeDiff", SqlDbType.Decimal)
            Dim prmFilterPLItem As New SqlClient.SqlParameter("@FilterPLItem", SqlDbType.Bit)
            Dim prmForexClosingRate As New SqlClient.SqlParameter("@Forex_ClosingRate", SqlDbType.Decimal)
            Dim PrmImportBudget As New SqlClient.SqlParameter("@Fin_TBImport_Return", SqlDbType.Int)
            Dim prmTotalDebit As New SqlClient.SqlParameter("@Total_Debit", SqlDbType.Decimal)
            Dim prmTotalCredit As New SqlClient.SqlParameter("@Total_Credit", SqlDbType.Decimal)
            Application.DoEvents()
            prmGroup.Value = intGroupId
            prmPlan.Value = cboPlan.Text("Fin_BudgetPlan_Code")
            prmSubGroup.Value = 0
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' The starting rates are taken from the two number boxes as text. The copy and
            ' multi-period branches below read the boxes again after refreshing them.
            prmForexAverageRate.Value = txtPLCurRate.Text
            prmForexClosingRate.Value = txtCurClosingRate.Text
            prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            prmExPLCur.Value = 0
            ' A checked rbtnYTD sends 1 and an unchecked one sends 0. When no button is passed at
            ' all, the flag defaults to 1.
            If Not rbtnYTD Is Nothing Then
                If rbtnYTD.Checked = True Then
                    prmFilterPLItem.Value = 1 ' True flag = 1
                Else
                    prmFilterPLItem.Value = 0 ' False flag = 0
                End If
            Else
                prmFilterPLItem.Value = 1 ' True flag = 1
            End If
            PrmImportBudget.Direction = ParameterDirection.Output
            prmTotalDebit.Direction = ParameterDirection.Output
            prmTotalCredit.Direction = ParameterDirection.Output

            If ImportType = "" Then
                If CopyTB = True Then
                    ' In a single-period copy, gf_retrieveBudgetCurrency is called for the closing
                    ' box and the average box before the period and rate parameters are read
                    ' again. The parameters take whatever the boxes hold after those calls.
                    gf_retrieveBudgetCurrency(cboEntity, txtCurClosingRate, pgDebit, pgCredit, cboPeriod, "Closing")
                    gf_retrieveBudgetCurrency(cboEntity, txtPLCurRate, pgDebit, pgCredit, cboPeriod, "Average")
                    gf_RetrieveImportRate(cboEntity, cboPeriod, "BS", cboPlan, prmForexClosingRate)
                    gf_RetrieveImportRate(cboEntity, cboPeriod, "PL", cboPlan, prmForexAverageRate)
                    prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
                    prmForexAverageRate.Value = txtPLCurRate.Text
                    prmForexClosingRate.Value = txtCurClosingRate.Text

                    ' Clearing before posting makes a re-posted copy replace the period's
                    ' movements. If the clear fails, nothing is posted and the result is False.
                    If gf_ClearDuplicateTB(cboEntity, cboPlan, cboPeriod, "", 0) = False Then
                        gf_InsertTrialBalance = False
                    Else
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Movement_TBImport_Budget",
                                              prmGroup, prmSubGroup, prmEntity, prmPlan, prmPeriod, prmForexAverageRate, prmForexClosingRate,
                                              prmExPLCur, prmFilterPLItem, PrmImportBudget, prmTotalDebit, prmTotalCredit)

                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Movement_TBImport_Budget_Segmentation",
                                                  prmGroup, prmSubGroup, prmEntity, prmPlan, prmPeriod, prmForexAverageRate, prmForexClosingRate,
                                                  prmExPLCur, prmFilterPLItem)
                    End If
                Else
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Movement_TBImport_Budget",
                                              prmGroup, prmSubGroup, prmEntity, prmPlan, prmPeriod, prmForexAverageRate, prmForexClosingRate,
                                              prmExPLCur, prmFilterPLItem, PrmImportBudget, prmTotalDebit, prmTotalCredit)

                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Movement_TBImport_Budget_Segmentation",
                                              prmGroup, prmSubGroup, prmEntity, prmPlan, prmPeriod, prmForexAverageRate, prmForexClosingRate,
                                              prmExPLCur, prmFilterPLItem)
                End If
            Else
                ' Multi-period: on each pass the period is looked up, both boxes are refreshed
                ' through gf_retrieveBudgetCurrency for that period, and the same two procedures
                ' run. Each period is therefore posted with the rates read for it.
                For noPeriod = 1 To IntQP
                    If pgTransactionYearType = "Year" Then
                        cboPeriod.ReturnID(CurrentYear, "FiscalYear")
                    ElseIf pgTransactionYearType = "Quarter" Then
                        cboPeriod.ReturnID(noPeriod, "Fin_Quater_Code")
                    Else
                        cboPeriod.ReturnID(noPeriod, "FiscalPeriod")
                    End If

                    gf_retrieveBudgetCurrency(cboEntity, txtCurClosingRate, pgDebit, pgCredit, cboPeriod, "Closing")
                    gf_retrieveBudgetCurrency(cboEntity, txtPLCurRate, pgDebit, pgCredit, cboPeriod, "Average")
                    prmForexClosingRate.Value = txtCurClosingRate.Text
                    prmForexAverageRate.Value = txtPLCurRate.Text

                    prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")

                    ' A failed clear returns False at once; periods posted in earlier passes stay
                    ' posted.
                    If CopyTB = True Then
                        If gf_ClearDuplicateTB(cboEntity, cboPlan, cboPeriod, "", 0) = False Then
                            gf_InsertTrialBalance = False
                            Exit Function
                        End If
                    End If

                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Movement_TBImport_Budget",
                                              prmGroup, prmSubGroup, prmEntity, prmPlan, prmPeriod, prmForexAverageRate, prmForexClosingRate,
                                              prmExPLCur, prmFilterPLItem, PrmImportBudget, prmTotalDebit, prmTotalCredit)

                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Movement_TBImport_Budget_Segmentation",
                                              prmGroup, prmSubGroup, prmEntity, prmPlan, prmPeriod, prmForexAverageRate, prmForexClosingRate,
                                              prmExPLCur, prmFilterPLItem)
                Next
            End If

        Catch iex As Exception
            gf_InsertTrialBalance = False
            gclsError.gf_ErrorHandler(iex, True)
        End Try
    End Function

    ''' <summary>
    ''' Looks up a stored import rate for the entity, period and plan in Trx_COA_Summary_Budget and
    ''' writes it into paramSQLParameter. sType "BS" restricts to BS accounts whose
    ''' COA_LevelOne_Code is below '50'; any other value restricts to PL accounts above '60'. Both
    ''' tests compare text. Only rates above zero count. When no row matches, or the query fails,
    ''' the parameter keeps its previous value, so callers fill it before calling.
    ''' </summary>
    Private Sub gf_RetrieveImportRate(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sType As String, ByRef cboPlan As DrateTix.FMerge_LookUp, ByRef paramSQLParameter As SqlClient.SqlParameter)
        Try
            Dim sSql As String
            Dim sTypeName As String = ""
            Dim dsCurrency As New DataSet
            If sType = "BS" Then
                sTypeName = " AND Type = 'BS' AND COA_LevelOne_Code < '50'"
            Else
                sTypeName = " AND Type = 'PL' AND COA_LevelOne_Code > '60'"
            End If

            ' ISNULL(Fin_BudgetPlan_Code,0) lets rows stored without a plan match plan code 0.
            sSql = "SELECT TOP 1 Forex_ImportRate " &
            "FROM Trx_COA_Summary_Budget WITH (NOLOCK) INNER JOIN ListCOA WITH (NOLOCK) ON " &
            "     Trx_COA_Summary_Budget.Fin_COA_Code = ListCOA.Fin_COA_Code " &
            "WHERE Trx_COA_Summary_Budget.GroupCode = '" & GroupId & "' AND " &
            "      EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " &
            "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND " &
            "      ISNULL(Forex_ImportRate,0) > 0 AND ISNULL(Fin_BudgetPlan_Code,0) = '" & cboPlan.Text("Fin_BudgetPlan_Code") & "' " &
            sTypeName

            dsCurrency = gf_ExecuteDataset(sSql)
            With dsCurrency
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            paramSQLParameter.Value = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' True when Trx_COAImport_TB holds at least one row for the group and entity with sub-group 0
    ''' or NULL. When there is none, the COANotFound message is shown only when sBatch is empty;
    ''' batch callers get False with no message. Errors are reported and return False.
    ''' </summary>
    Public Function gf_CheckIsCOAExits(ByRef sEntityCode As String, Optional ByRef sBatch As String = "") As Boolean
        Try
            Dim sSql As String
            Dim dsChkDuplicate As New DataSet
            gf_CheckIsCOAExits = True
            ' ISNULL('0',0) is simply '0', so this term matches rows whose SubGroupCode is NULL as
            ' well as rows holding 0.
            sSql = "SELECT * FROM Trx_COAImport_TB WITH (NOLOCK) WHERE GroupCode='" & intGroupId & "' AND " &
                   "ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "',0) AND " &
                   "      ISNULL(SubGroupCode,0)=ISNULL('0',0) "
            dsChkDuplicate = gf_ExecuteDataset(sSql)
            If dsChkDuplicate.Tables(0).Rows.Count > 0 Then
                gf_CheckIsCOAExits = True
            Else
                If sBatch = "" Then
                    gf_CheckIsCOAExits = False
                    gclsError.gf_ErrorHandler("COANotFound", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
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
    ''' True when Trx_TBImport_Budget already holds rows for the group, entity, period and plan with
    ''' sub-group 0 or NULL, otherwise False. The entity, plan and period texts have their single
    ''' quotes doubled before going into the query.
    ''' </summary>
    Public Function gf_CheckDuplicateTB(ByRef sEntityCode As String, ByVal sPlanCode As String, ByRef sPeriodCode As String) As Boolean
        Try
            Dim sSql As String
            Dim dsChkDuplicate As DataSet
            sSql = "SELECT * FROM Trx_TBImport_Budget WITH (NOLOCK) WHERE GroupCode='" & intGroupId & "' AND " &
                   "      ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "',0) AND " &
                   "      ISNULL(SubGroupCode,0)=ISNULL('0',0) AND" &
                   " Fin_Period_Code ='" & Replace(sPeriodCode, "'", "''") & "' AND " &
                   "      ISNULL(Fin_BudgetPlan_Code,0)='" & Replace(sPlanCode, "'", "''") & "'"
            dsChkDuplicate = gf_ExecuteDataset(sSql)
            If dsChkDuplicate.Tables(0).Rows.Count > 0 Then
                gf_CheckDuplicateTB = True
            Else
                gf_CheckDuplicateTB = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Removes posted movements through Movement_TBImport_Budget_Delete. It does this for the
    ''' period in cboPeriod, or, when ImportType is given, for the period read after each ReturnID
    ''' call in a loop of IntQP passes. prmPeriod is filled from cboPeriod before the branch and
    ''' overwritten on every pass. Any exception is reported and returns False.
    ''' </summary>
    Public Function gf_ClearDuplicateTB(cboEntity As DrateTix.FMerge_LookUp, cboPlan As DrateTix.FMerge_LookUp, cboPeriod As DrateTix.FMerge_LookUp, Optional ByVal ImportType As String = "", Optional IntQP As Integer = 0) As Boolean
        Try
            Dim prmGroup As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmPlan As New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
            Dim prmEntity As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmSubGroup As New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim prmPeriod As New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim sMovementStoredProcedure As String
            Dim intCounter As Integer
            Application.DoEvents()

            sMovementStoredProcedure = "Movement_TBImport_Budget_Delete"

            prmGroup.Value = intGroupId
            prmPlan.Value = cboPlan.Text("Fin_BudgetPlan_Code")
            prmSubGroup.Value = 0
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            If ImportType = "" Then
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sMovementStoredProcedure, prmGroup, prmPlan, prmSubGroup, prmEntity, prmPeriod)
            Else
                For intCounter = 1 To IntQP
                    If pgTransactionYearType = "Year" Then
                        cboPeriod.ReturnID(CurrentYear, "FiscalYear")
                    ElseIf pgTransactionYearType = "Quarter" Then
                        cboPeriod.ReturnID(intCounter, "Fin_Quater_Code")
                    Else
                        cboPeriod.ReturnID(intCounter, "FiscalPeriod")
                    End If
                    prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sMovementStoredProcedure, prmGroup, prmPlan, prmSubGroup, prmEntity, prmPeriod)
                Next
            End If

            Return True
        Catch ex As Exception
            gf_ClearDuplicateTB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    Public Function gf_CalculateForex(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, cboPlan As DrateTix.FMerge_LookUp,
                                        ByRef txtCurRate As DrateTix.FMerge_NumberBox,
                                        ByRef txtCurClosingRate As DrateTix.FMerge_NumberBox,
                                        ByRef sType As String, ByRef bIsReversal As Boolean,
                                        Optional ByVal ImportType As String = "", Optional IntQP As Integer = 0, Optional ByRef CopyTB As Boolean = False) As Boolean
        Dim prmGroup As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
        Dim prmEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
        Dim prmPeriod As New SqlClient.SqlParameter("@FinFromPeriod", SqlDbType.Int)
        Dim prmPlan As New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
        Dim prmLoginId As New SqlClient.SqlParameter("@User_Id", SqlDbType.Int)
        Dim prmPLCurExchangeRate As New SqlClient.SqlParameter("@ForexAverageRate", SqlDbType.Float)
        Dim prmBSCurExchangeRate As New SqlClient.SqlParameter("@ForexClosingRate", SqlDbType.Decimal)
        Dim prmJournalNo As New SqlClient.SqlParameter("@JournalNo", SqlDbType.VarChar, 50)
        Dim prmForeinExchange As New SqlClient.SqlParameter("@ForeinExchange", SqlDbType.Float)
        Dim prmReverseJournalGL As New SqlClient.SqlParameter("@ReverseJournal", SqlDbType.VarChar, 50)
        Dim prmForexType As New SqlClient.SqlParameter("@Forex_Type", SqlDbType.VarChar, 20)
        Dim prmTrx_Date As New SqlClient.SqlParameter("@Trx_Date", SqlDbType.DateTime)
        Dim sStoredProcedure As String = "Movement_Budget_ExchangedForex_TB_CashFlow"
        Dim sReverseJournalNo As String = "0"
        Dim intCounter As Integer = 0
        Dim txtCurClosingRate1 As New DrateTix.FMerge_TextBox
        Dim txtCurRate1 As New DrateTix.FMerge_TextBox

        Try

            prmGroup.Value = GroupId
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmLoginId.Value = LoginId
            prmForexType.Value = sType
            prmPlan.Value = cboPlan.Text("Fin_BudgetPlan_Code")
            prmJournalNo.Direction = ParameterDirection.Output
            prmForeinExchange.Direction = ParameterDirection.Output
            If ImportType = "" Then
                prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
                ' The transaction date is the period's start date, the same date
                ' gf_RetrieveEXJournalNo uses to match journals.
                prmTrx_Date.Value = gf_SearchDate(prmPeriod.Value)
                If CopyTB = True Then
                    gf_retrieveBudgetCurrency(cboEntity, txtCurClosingRate, txtCurClosingRate1, txtCurRate1, cboPeriod, "Closing")
                    gf_retrieveBudgetCurrency(cboEntity, txtCurRate, txtCurClosingRate1, txtCurRate1, cboPeriod, "Average")
                    prmPLCurExchangeRate.Value = txtCurRate.Text
                    prmBSCurExchangeRate.Value = txtCurClosingRate.Text
                    ' The rates are first read from the boxes after gf_retrieveBudgetCurrency,
                    ' then replaced by a stored import rate wherever gf_RetrieveImportRate finds
                    ' one. A stored rate therefore takes precedence over the box value.
                    gf_RetrieveImportRate(cboEntity, cboPeriod, "BS", cboPlan, prmBSCurExchangeRate)
                    gf_RetrieveImportRate(cboEntity, cboPeriod, "PL", cboPlan, prmPLCurExchangeRate)
                    If bIsReversal = True Then
                        sReverseJournalNo = "0"
                        ' gf_RetrieveEXJournalNo returns "0" when no journal matches. Here that
                        ' means there is nothing to reverse, so the procedure is not called.
                        sReverseJournalNo = gf_RetrieveEXJournalNo(cboEntity, cboPeriod.Text("Fin_Period_Code"), "EX", cboPlan)
                        If sReverseJournalNo <> "0" Then
                            prmReverseJournalGL.Value = sReverseJournalNo
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure,
                                              prmGroup, prmEntity, prmPeriod, prmLoginId, prmBSCurExchangeRate,
                                              prmPLCurExchangeRate, prmReverseJournalGL, prmForexType, prmTrx_Date, prmPlan,
                                              prmJournalNo, prmForeinExchange)
                        End If
                    Else
                        prmReverseJournalGL.Value = 0
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure,
                                                  prmGroup, prmEntity, prmPeriod, prmLoginId, prmBSCurExchangeRate, prmPLCurExchangeRate,
                                                  prmReverseJournalGL, prmForexType, prmTrx_Date, prmPlan, prmJournalNo, prmForeinExchange)
                    End If
                Else
                    If bIsReversal = True Then
                        prmBSCurExchangeRate.Value = 0
                        prmPLCurExchangeRate.Value = 0
                        sReverseJournalNo = gf_RetrieveEXJournalNo(cboEntity, cboPeriod.Text("Fin_Period_Code"), "EX", cboPlan)
                        If sReverseJournalNo <> "0" Then
                            prmReverseJournalGL.Value = sReverseJournalNo
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure,
                                                  prmGroup, prmEntity, prmPeriod, prmLoginId, prmBSCurExchangeRate, prmPLCurExchangeRate,
                                                  prmReverseJournalGL, prmForexType, prmTrx_Date, prmPlan, prmJournalNo, prmForeinExchange)
                        End If
                    Else 'Reverse 0
                        ' Single period, no copy, no reversal: the rates are sent exactly as typed
                        ' in the two boxes, with no lookup.
                        prmPLCurExchangeRate.Value = txtCurRate.Text
                        prmBSCurExchangeRate.Value = txtCurClosingRate.Text
                        prmReverseJournalGL.Value = 0
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure,
                                          prmGroup, prmEntity, prmPeriod, prmLoginId, prmBSCurExchangeRate,
                                          prmPLCurExchangeRate, prmReverseJournalGL, prmForexType, prmTrx_Date, prmPlan, prmJournalNo, prmForeinExchange)
                    End If
                End If
            Else
                ' Per period: the period is looked up, both boxes are refreshed, stored import
                ' rates replace the box values where found, and the date is the period start. The
                ' reversal rule is the same as for one period, including the skip when no EX
                ' journal exists.
                For intCounter = 1 To IntQP
                    If pgTransactionYearType = "Year" Then
                        cboPeriod.ReturnID(CurrentYear, "FiscalYear")
                    ElseIf pgTransactionYearType = "Quarter" Then
                        cboPeriod.ReturnID(intCounter, "Fin_Quater_Code")
                    Else
                        cboPeriod.ReturnID(intCounter, "FiscalPeriod")
                    End If
                    gf_retrieveBudgetCurrency(cboEntity, txtCurClosingRate, txtCurClosingRate1, txtCurRate1, cboPeriod, "Closing")
                    gf_retrieveBudgetCurrency(cboEntity, txtCurRate, txtCurClosingRate1, txtCurRate1, cboPeriod, "Average")
                    prmBSCurExchangeRate.Value = txtCurClosingRate.Text
                    prmPLCurExchangeRate.Value = txtCurRate.Text
                    gf_RetrieveImportRate(cboEntity, cboPeriod, "BS", cboPlan, prmBSCurExchangeRate)
                    gf_RetrieveImportRate(cboEntity, cboPeriod, "PL", cboPlan, prmPLCurExchangeRate)
                    prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
                    prmTrx_Date.Value = gf_SearchDate(cboPeriod.Text("Fin_Period_Code"))
                    If bIsReversal = True Then
                        sReverseJournalNo = "0"
                        sReverseJournalNo = gf_RetrieveEXJournalNo(cboEntity, cboPeriod.Text("Fin_Period_Code"), "EX", cboPlan)
                        If sReverseJournalNo <> "0" Then
                            prmReverseJournalGL.Value = sReverseJournalNo
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure,
                                                  prmGroup, prmEntity, prmPeriod, prmLoginId, prmBSCurExchangeRate, prmPLCurExchangeRate,
                                                  prmReverseJournalGL, prmForexType, prmTrx_Date, prmPlan, prmJournalNo, prmForeinExchange)
                        End If
                    Else
                        prmReverseJournalGL.Value = 0
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure,
                                           prmGroup, prmEntity, prmPeriod, prmLoginId, prmBSCurExchangeRate, prmPLCurExchangeRate, prmReverseJournalGL,
                                           prmForexType, prmTrx_Date, prmPlan, prmJournalNo, prmForeinExchange)
                    End If
                Next
            End If
            gf_CalculateForex = True
        Catch ex As Exception
            gf_CalculateForex = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
    ''' <summary>
    ''' Returns the StartDate of the given period from M_Period. When no row matches, or an error is
    ''' reported, the function returns the default Date value.
    ''' </summary>
    Private Function gf_SearchDate(ByVal Fin_Period_Code As String) As Date
        Try
            Dim sSql As String
            Dim ds As New DataSet

            sSql = "SELECT StartDate FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code='" & Replace(Fin_Period_Code, "'", "''") & "'"

            ds = gf_ExecuteDataset(sSql)
            With ds.Tables(0)
                If .Rows.Count > 0 Then

                    gf_SearchDate = .Rows(0)("StartDate")
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Returns the code of the journal of type sJournalType for the group, entity and plan whose
    ''' JournalDate falls on the period's start date. This class passes "EX" or "EX2". The result is
    ''' "0" when nothing matches or the query fails, and callers read "0" as no journal.
    ''' </summary>
    Private Function gf_RetrieveEXJournalNo(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef sFinPeriodCode As String, ByRef sJournalType As String, ByRef cboPlan As DrateTix.FMerge_LookUp) As String
        Try

            ' Starting at "0" means a query that finds no row still returns the no-journal marker.
            gf_RetrieveEXJournalNo = "0"
            Dim sSql As String
            Dim ds As New DataSet

            ' Both sides go through CONVERT style 106 (dd mon yyyy), which drops the time of day,
            ' so journals are compared by calendar day. The start date is written as "dd MMM yyyy"
            ' with the invariant culture so month names do not follow the user's locale.
            sSql = "SELECT Fin_BudgetJournalCode FROM Trx_Budget_Journal_Main  WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND JournalType = '" & sJournalType & "' AND " &
                   "      EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " &
                   "      CONVERT(DATETIME, CONVERT(CHAR(50), JournalDate, 106)) = " &
                   "      CONVERT(DATETIME, CONVERT(CHAR(50), '" & gf_SearchDate(sFinPeriodCode).ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "', 106)) AND " &
                   "      ISNULL(Fin_BudgetPlan_Code,0) = '" & cboPlan.Text("Fin_BudgetPlan_Code") & "'"
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            gf_RetrieveEXJournalNo = .Rows(0).Item("Fin_BudgetJournalCode")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveEXJournalNo = "0"
        End Try

    End Function


    ''' <summary>
    ''' Works like gf_CalculateForex but for the average (PL) rate only. It calls
    ''' Movement_Budget_ExchangedForex_TB_CashFlow_PL, refreshes only txtCurRate, consults only the
    ''' PL import rate and looks for reversal journals of type EX2. The branches otherwise match:
    ''' the skip when no journal is found, the zero rate for a single-period reversal outside a
    ''' copy, and the per-period loop.
    ''' </summary>
    Public Function gf_CalculateEX2Forex(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, cboPlan As DrateTix.FMerge_LookUp, ByRef txtCurRate As DrateTix.FMerge_NumberBox, ByRef sType As String, ByRef bIsReversal As Boolean, Optional ByVal ImportType As String = "", Optional IntQP As Integer = 0, Optional ByRef CopyTB As Boolean = False) As Boolean
        Dim prmGroup As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
        Dim prmEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
        Dim prmPeriod As New SqlClient.SqlParameter("@FinFromPeriod", SqlDbType.Int)
        Dim prmPlan As New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
        Dim prmLoginId As New SqlClient.SqlParameter("@User_Id", SqlDbType.Int)
        Dim prmPLCurExchangeRate As New SqlClient.SqlParameter("@ForexAverageRate", SqlDbType.Float)
        Dim prmJournalNo As New SqlClient.SqlParameter("@JournalNo", SqlDbType.VarChar, 50)
        Dim prmForeinExchange As New SqlClient.SqlParameter("@ForeinExchange", SqlDbType.Float)
        Dim prmReverseJournalGL As New SqlClient.SqlParameter("@ReverseJournal", SqlDbType.VarChar, 50)
        Dim prmForexType As New SqlClient.SqlParameter("@Forex_Type", SqlDbType.VarChar, 20)
        Dim prmTrx_Date As New SqlClient.SqlParameter("@Trx_Date", SqlDbType.DateTime)
        Dim sStoredProcedure As String = "Movement_Budget_ExchangedForex_TB_CashFlow_PL"
        Dim sReverseJournalNo As String = "0"
        Dim intCounter As Integer = 0
        Dim txtCurClosingRate1 As New DrateTix.FMerge_TextBox
        Dim txtCurRate1 As New DrateTix.FMerge_TextBox

        Try

            prmGroup.Value = GroupId
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmLoginId.Value = LoginId
            prmForexType.Value = sType
            prmPlan.Value = cboPlan.Text("Fin_BudgetPlan_Code")
            prmJournalNo.Direction = ParameterDirection.Output
            prmForeinExchange.Direction = ParameterDirection.Output
            If ImportType = "" Then
                prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
                prmTrx_Date.Value = gf_SearchDate(prmPeriod.Value)
                If CopyTB = True Then
                    gf_retrieveBudgetCurrency(cboEntity, txtCurRate, txtCurClosingRate1, txtCurRate1, cboPeriod, "Average")
                    prmPLCurExchangeRate.Value = txtCurRate.Text
                    ' A stored PL import rate, when found, replaces the average rate just read
                    ' from txtCurRate.
                    gf_RetrieveImportRate(cboEntity, cboPeriod, "PL", cboPlan, prmPLCurExchangeRate)
                    If bIsReversal = True Then
                        sReverseJournalNo = "0"
                        sReverseJournalNo = gf_RetrieveEXJournalNo(cboEntity, cboPeriod.Text("Fin_Period_Code"), "EX2", cboPlan)
                        If sReverseJournalNo <> "0" Then
                            prmReverseJournalGL.Value = sReverseJournalNo
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure,
                                                  prmGroup, prmEntity, prmPeriod, prmLoginId, prmPLCurExchangeRate,
                                                  prmReverseJournalGL, prmForexType, prmTrx_Date, prmPlan, prmJournalNo, prmForeinExchange)
                        End If
                    Else
                        prmReverseJournalGL.Value = 0
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure,
                                                  prmGroup, prmEntity, prmPeriod, prmLoginId, prmPLCurExchangeRate, prmReverseJournalGL, prmForexType, prmTrx_Date, prmPlan, prmJournalNo, prmForeinExchange)
                    End If
                Else
                    If bIsReversal = True Then
                        prmPLCurExchangeRate.Value = 0
                        sReverseJournalNo = gf_RetrieveEXJournalNo(cboEntity, cboPeriod.Text("Fin_Period_Code"), "EX2", cboPlan)
                        If sReverseJournalNo <> "0" Then
                            prmReverseJournalGL.Value = sReverseJournalNo
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure,
                                                  prmGroup, prmEntity, prmPeriod, prmLoginId, prmPLCurExchangeRate,
                                                  prmReverseJournalGL, prmForexType, prmTrx_Date, prmPlan, prmJournalNo, prmForeinExchange)
                        End If
                    Else
                        prmPLCurExchangeRate.Value = txtCurRate.Text
                        prmReverseJournalGL.Value = 0
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure,
                                              prmGroup, prmEntity, prmPeriod, prmLoginId, prmPLCurExchangeRate, prmReverseJournalGL, prmForexType, prmTrx_Date, prmPlan, prmJournalNo, prmForeinExchange)
                    End If
                End If
            Else
                For intCounter = 1 To IntQP
                    If pgTransactionYearType = "Year" Then
                        cboPeriod.ReturnID(CurrentYear, "FiscalYear")
                    ElseIf pgTransactionYearType = "Quarter" Then
                        cboPeriod.ReturnID(intCounter, "Fin_Quater_Code")
                    Else
                        cboPeriod.ReturnID(intCounter, "FiscalPeriod")
                    End If
                    gf_retrieveBudgetCurrency(cboEntity, txtCurRate, txtCurClosingRate1, txtCurRate1, cboPeriod, "Average")
                    prmPLCurExchangeRate.Value = txtCurRate.Text
                    gf_RetrieveImportRate(cboEntity, cboPeriod, "PL", cboPlan, prmPLCurExchangeRate)
                    prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
                    prmTrx_Date.Value = gf_SearchDate(cboPeriod.Text("Fin_Period_Code"))
                    If bIsReversal = True Then
                        sReverseJournalNo = "0"
                        sReverseJournalNo = gf_RetrieveEXJournalNo(cboEntity, cboPeriod.Text("Fin_Period_Code"), "EX2", cboPlan)
                        If sReverseJournalNo <> "0" Then
                            prmReverseJournalGL.Value = sReverseJournalNo
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure,
                                                  prmGroup, prmEntity, prmPeriod, prmLoginId, prmPLCurExchangeRate,
                                                  prmReverseJournalGL, prmForexType, prmTrx_Date, prmPlan, prmJournalNo, prmForeinExchange)
                        End If
                    Else
                        prmReverseJournalGL.Value = 0
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure,
                                           prmGroup, prmEntity, prmPeriod, prmLoginId, prmPLCurExchangeRate, prmReverseJournalGL, prmForexType, prmTrx_Date, prmPlan, prmJournalNo, prmForeinExchange)
                    End If
                Next
            End If

            gf_CalculateEX2Forex = True
        Catch ex As Exception
            gf_CalculateEX2Forex = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Reads WeightedPLCompute for the entity, with NULL read as 0, and returns it as the Boolean
    ''' result. No row or any error gives False, and errors are not shown.
    ''' </summary>
    Public Function gf_RetrieveWeightedPLSetting(ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_RetrieveWeightedPLSetting = False
            Dim sSql As String
            Dim dsWeightedPL As DataSet
            sSql = "SELECT ISNULL(WeightedPLCompute,0) AS WeightedPLCompute " &
                   "FROM M_Entity_Main WITH (NOLOCK) " &
                   "WHERE Group_Code = '" & GroupId & "' AND " &
                   "      Fin_Entity_Main_Code = '" & cboEntity.Text("Fin_Entity_Main_Code") & "'"
            dsWeightedPL = gf_ExecuteDataset(sSql)
            With dsWeightedPL
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveWeightedPLSetting = .Rows(0).Item("WeightedPLCompute")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveWeightedPLSetting = False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether the period after sPeriodCode already has a budget TB for the entity and plan.
    ''' The next period is the smallest Fin_Period_Code above sPeriodCode within the group's
    ''' CurrentYear. When it exists, the answer is True only if Trx_TBImport_Budget has rows there.
    ''' Errors are reported and return False.
    ''' </summary>
    Public Function gf_VerifyNextPeriodExits(ByRef sEntityCode As String, ByRef sPlanCode As String, ByRef sPeriodCode As String) As Boolean
        Try
            Dim sSql As String
            Dim dsNextPeriod As DataSet
            Dim dsChkDuplicateTB As DataSet
            sSql = "SELECT Min(Fin_Period_Code) AS MaxFinPeriodCode FROM M_Period WITH (NOLOCK) INNER JOIN M_Year WITH (NOLOCK) ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code WHERE M_Period.GroupCode='" & intGroupId & "' AND " &
                    "M_Year.GroupCode='" & intGroupId & "' AND " &
                   "      M_Year.FiscalYear='" & CurrentYear & "' AND " &
                   "      M_Period.Fin_Period_Code>'" & Replace(sPeriodCode, "'", "''") & "'"
            dsNextPeriod = gf_ExecuteDataset(sSql)
            ' MIN over no rows still returns one row holding NULL, hence the IsDBNull test. When
            ' the given period is the last in the year, the answer is True.
            If dsNextPeriod.Tables(0).Rows.Count > 0 AndAlso Not IsDBNull(dsNextPeriod.Tables(0).Rows(0).Item("MaxFinPeriodCode")) Then
                sSql = "SELECT * FROM Trx_TBImport_Budget WITH (NOLOCK) WHERE GroupCode='" & intGroupId & "'AND " &
                  "      ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "',0) AND " &
                  "ISNULL(SubGroupCode,0)=ISNULL('0',0) AND " &
                  "      Fin_Period_Code ='" & dsNextPeriod.Tables(0).Rows(0).Item("MaxFinPeriodCode") & "' AND " &
                  "      ISNULL(Fin_BudgetPlan_Code,0)='" & Replace(sPlanCode, "'", "''") & "'"
                dsChkDuplicateTB = gf_ExecuteDataset(sSql)
                If dsChkDuplicateTB.Tables(0).Rows.Count > 0 Then
                    gf_VerifyNextPeriodExits = True
                Else
                    gf_VerifyNextPeriodExits = False
                End If
            Else
                gf_VerifyNextPeriodExits = True
            End If
        Catch ex As Exception
            gf_VerifyNextPeriodExits = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Totals the Forex_ImportDebit and Forex_ImportCredit cells of every grid row into the two
    ''' total boxes, with empty cells passed through IsDBNumberNull. The running sum is kept in each
    ''' box's Text and relies on Option Strict Off to convert text and number on every addition.
    ''' Both boxes start at 0, so repeated calls do not accumulate. Formatting runs only after the
    ''' loop, so the additions work on plain numbers.
    ''' </summary>
    Public Function gf_RecalculateDbCr(ByRef dgvImportedTB As DrateTix.FMerge_DataGridViewEntry, txtTotalDebit As DrateTix.FMerge_NumberBox, txtTotalCredit As DrateTix.FMerge_NumberBox, txtDifferences As DrateTix.FMerge_NumberBox) As Boolean
        Dim i As Integer
        txtTotalDebit.Text = 0
        txtTotalCredit.Text = 0
        If dgvImportedTB.RowCount > 0 Then

            For i = 0 To dgvImportedTB.RowCount - 1
                txtTotalDebit.Text = txtTotalDebit.Text + IsDBNumberNull(dgvImportedTB.Rows(i).Cells("Forex_ImportDebit").Value)
                txtTotalCredit.Text = txtTotalCredit.Text + IsDBNumberNull(dgvImportedTB.Rows(i).Cells("Forex_ImportCredit").Value)
            Next
        End If
        txtTotalDebit.Text = FormatNumber(txtTotalDebit.Text, True)
        txtTotalCredit.Text = FormatNumber(txtTotalCredit.Text, True)
    End Function
    ''' <summary>
    ''' Sets IntQP to the number of units the multi-period loops will cover in CurrentYear: matching
    ''' fiscal years for Year, distinct quarters for Quarter, otherwise periods. Unless ImportType
    ''' is "CopyType", it then reads the sheet into dsTemplate and checks that there is one debit
    ''' and one credit column per unit after Code and Description. A mismatch or an unreadable sheet
    ''' returns False. IntQP is set before the sheet check.
    ''' </summary>
    Public Function gf_CheckMultiPeriod(ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef IntQP As Integer, ByRef dsTemplate As DataSet, Optional ByVal ImportType As String = "") As Boolean
        Try
            Dim sSql As String
            Dim dsQP As New DataSet
            gf_CheckMultiPeriod = True

            If pgTransactionYearType = "Year" Then
                sSql = "SELECT COUNT(FiscalYear) FROM M_Year WITH (NOLOCK)  WHERE GroupCode='" & GroupId & "' AND FiscalYear='" & CurrentYear & "' "
            ElseIf pgTransactionYearType = "Quarter" Then
                sSql = "SELECT COUNT (DISTINCT Fin_Quater_code) FROM M_Period WITH (NOLOCK) INNER JOIN M_Year WITH (NOLOCK) ON M_Period.Fin_Year_Code=M_Year.Fin_Year_Code WHERE M_Period.GroupCode='" & GroupId & "' AND M_Year.GroupCode='" & GroupId & "' AND M_Year.FiscalYear='" & CurrentYear & "' "
            Else
                sSql = "SELECT COUNT(*) FROM M_Period WITH (NOLOCK) INNER JOIN M_Year WITH (NOLOCK) ON M_Period.Fin_Year_Code=M_Year.Fin_Year_Code WHERE M_Period.GroupCode='" & GroupId & "' AND M_Year.GroupCode='" & GroupId & "' AND M_Year.FiscalYear='" & CurrentYear & "' "
            End If

            dsQP = gf_ExecuteDataset(sSql)
            With dsQP.Tables(0)
                If .Rows.Count > 0 Then
                    IntQP = .Rows(0).Item(0)
                End If
            End With

            ' A copy from the database needs only IntQP, so the sheet is not read.
            If ImportType <> "CopyType" Then
                If ExcelConnectionMP(txtLocation.Text, dsTemplate, "TB$") Then
                    Dim sMessage As String
                    ' The count of columns after the first two, halved: a 12-period year needs 26
                    ' columns, and 26 / 2 - 1 = 12. With 4 quarters the expected count is 4 * 2 +
                    ' 2 = 10. A 12-column sheet gives 5 and gets the excess message reporting 12
                    ' columns; an 8-column sheet gives 3 and gets the too-few message.
                    Dim cntTotalColumn As Integer = (dsTemplate.Tables(0).Columns.Count / 2) - 1
                    If cntTotalColumn <> IntQP Then
                        sMessage = ""
                        If cntTotalColumn > IntQP Then
                            sMessage = "The budget template should have " & (IntQP * 2) + 2 & " columns which include Code (Column A), Description (Column B) and one debit & one credit column for each period/quarter. " & vbNewLine & " " & vbNewLine &
                            "System detects that there are " & (cntTotalColumn * 2) + 2 & " columns in imported budget file. Please delete the excess columns"
                        Else
                            sMessage = "The budget template should have " & (IntQP * 2) + 2 & " columns which include Code (Column A), Description (Column B) and one debit & one credit column for each period/quarter. " & vbNewLine & " " & vbNewLine &
                         "System detects that the columns in imported budget file are less than " & (IntQP * 2) + 2 & ". Please export and use new budget template."
                        End If
                        gclsError.gf_ErrorHandler(sMessage, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        gf_CheckMultiPeriod = False
                        Exit Function
                    End If
                Else
                    gf_CheckMultiPeriod = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            gf_CheckMultiPeriod = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
    ''' <summary>
    ''' Reads ExcelSheetName through the ACE OLE DB provider with the first row as headers (HDR=YES)
    ''' and mixed columns read as text (IMEX=1). A first pass loads the whole sheet and looks for
    ''' rows whose first column is blank but whose second is filled; any such row rejects the file
    ''' with InvalidIncorrectFile. Otherwise a second query loads into lDataset, as table
    ''' ImportTable, only the rows where both first columns hold values. Any exception shows the
    ''' same message and returns False.
    ''' </summary>
    Public Function ExcelConnectionMP(ByRef strLocation As String, ByRef lDataset As DataSet, ByRef ExcelSheetName As String) As Boolean

        Dim strConn As String
        strConn = "Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & strLocation & "; Extended Properties=""Excel 12.0 Xml;HDR=YES;IMEX=1;"""

        ExcelConnectionMP = True
        Dim connection As New OleDb.OleDbConnection(strConn)
        Dim command As OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand()
        Dim adapter As New OleDb.OleDbDataAdapter
        Dim ds As New DataSet
        Try
            command.CommandText = "SELECT * FROM [" & ExcelSheetName & "]"
            adapter.SelectCommand = command
            adapter.SelectCommand.Connection = connection
            Dim dsSheet As New DataSet
            connection.Open()
            adapter.Fill(dsSheet, "ImportTable")
            connection.Close()
            Dim dr() As DataRow
            ' What counts as blank depends on the type the provider inferred for the first column:
            ' a numeric column treats 0 or NULL as blank, any other type NULL or an empty string.
            ' F1 and F2 are the names the provider gives to columns whose header cell is empty, so
            ' this filter expects the first two header cells to be blank.
            If dsSheet.Tables(0).Columns(0).DataType.ToString = "System.Double" Or
               dsSheet.Tables(0).Columns(0).DataType.ToString = "System.Decimal" Or
               dsSheet.Tables(0).Columns(0).DataType.ToString = "System.Int32" Or
               dsSheet.Tables(0).Columns(0).DataType.ToString = "System.Int16" Or
               dsSheet.Tables(0).Columns(0).DataType.ToString = "System.Int64" Then
                dr = dsSheet.Tables(0).Select("ISNULL(F1,0) = 0 AND ISNULL(F2,'') <> ''")
            Else
                dr = dsSheet.Tables(0).Select("ISNULL(F1,'') = '' AND ISNULL(F2,'') <> ''")
            End If
            If dr.Length = 0 Then
                ' IsNull and IsEmpty run in the provider's own SQL dialect, keeping only rows
                ' where both of the first two cells hold a value.
                command.CommandText = "SELECT * FROM [" & ExcelSheetName & "] WHERE IsNull([F1])=False AND IsNull([F2])=False AND IsEmpty([F1])=False AND IsEmpty([F2])=False"
                adapter.SelectCommand = command
                adapter.SelectCommand.Connection = connection
                connection.Open()
                adapter.Fill(lDataset, "ImportTable")
                connection.Close()
            Else
                ExcelConnectionMP = False
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
            End If

        Catch exError As Exception
            ExcelConnectionMP = False
            gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally
            ' Runs on every path, including after the early rejection, so the command is disposed
            ' and the connection closed.
            command.Dispose()
            connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Binds the budget TB returned by gf_ProcessReport to the grid and refreshes the totals. With
    ''' FinalPlan True the grid becomes editable, headers and widths are set, codes, descriptions
    ''' and amounts are locked, and the key and rate columns are hidden. With FinalPlan False the
    ''' raw imported lines are shown read-only. gf_RecalculateDbCr runs last so the totals match the
    ''' rows just bound, and any error returns False.
    ''' </summary>
    Public Function gf_TrialBalanceInitialize(ByRef dgvImportedTB As DrateTix.FMerge_DataGridViewEntry, ByRef cboSubGroup As DrateTix.FMerge_LookUp, cboEntity As DrateTix.FMerge_LookUp, cboPeriod As DrateTix.FMerge_LookUp, cboPlan As DrateTix.FMerge_LookUp, txtTotalDebit As DrateTix.FMerge_NumberBox, txtTotalCredit As DrateTix.FMerge_NumberBox, txtDifferences As DrateTix.FMerge_NumberBox, FinalPlan As Boolean) As Boolean
        Try
            Dim dsTemp As New DataSet
            gf_TrialBalanceInitialize = True

            If FinalPlan = True Then
                dgvImportedTB.ReadOnly = False
                dsTemp = gf_ProcessReport(cboPeriod, cboPeriod, cboEntity, cboPlan, FinalPlan)
                ' The columns are cleared before binding so columns made for the previous data
                ' source do not remain when the view changes between the two shapes.
                dgvImportedTB.Columns.Clear()
                dgvImportedTB.DataSource = dsTemp.Tables(0)
                dgvImportedTB.Refresh()
                dgvImportedTB.Columns("COA_Code").HeaderText = "Account Code"
                dgvImportedTB.Columns("Description").HeaderText = "Description"
                dgvImportedTB.Columns("ImportDebit").HeaderText = "TB Debit"
                dgvImportedTB.Columns("ImportCredit").HeaderText = "TB Credit"
                dgvImportedTB.Columns("Forex_ImportRate").HeaderText = "Exchange Rate"
                dgvImportedTB.Columns("Forex_ImportDebit").HeaderText = "Debit"
                dgvImportedTB.Columns("Forex_ImportCredit").HeaderText = "Credit"
                dgvImportedTB.Columns("COA_Code").Width = 100
                dgvImportedTB.Columns("Description").Width = 180
                dgvImportedTB.Columns("ImportDebit").Width = 80
                dgvImportedTB.Columns("ImportCredit").Width = 80
                ' Columns 5 to 7 are sized by position, which depends on the column order returned
                ' by Finproc_Initialize_TrialBalance_Budget.
                dgvImportedTB.Columns(5).Width = 50
                dgvImportedTB.Columns(6).Width = 50
                dgvImportedTB.Columns(7).Width = 50


                dgvImportedTB.Columns("ImportDebit").ReadOnly = True
                dgvImportedTB.Columns("ImportCredit").ReadOnly = True
                dgvImportedTB.Columns("Forex_ImportDebit").ReadOnly = True
                dgvImportedTB.Columns("Forex_ImportCredit").ReadOnly = True
                dgvImportedTB.Columns("COA_Code").ReadOnly = True
                dgvImportedTB.Columns("Description").ReadOnly = True
                dgvImportedTB.Columns("Fin_COA_Summary_Budget_Code").Visible = False
                dgvImportedTB.Columns("Forex_ImportRate").Visible = False
                dgvImportedTB.Columns("Fin_COA_Code").Visible = False
                dgvImportedTB.Columns("ImportDebit").DefaultCellStyle.Format = FinmergeDecimalFormat
                dgvImportedTB.Columns("ImportCredit").DefaultCellStyle.Format = FinmergeDecimalFormat
                dgvImportedTB.Columns("Forex_ImportDebit").DefaultCellStyle.Format = FinmergeIntegerFormat
                dgvImportedTB.Columns("Forex_ImportCredit").DefaultCellStyle.Format = FinmergeIntegerFormat

            Else
                dsTemp = gf_ProcessReport(cboPeriod, cboPeriod, cboEntity, cboPlan, FinalPlan)
                dgvImportedTB.Columns.Clear()
                dgvImportedTB.DataSource = dsTemp.Tables(0)
                dgvImportedTB.Refresh()
                dgvImportedTB.Columns("Accsource").HeaderText = "Account Code"
                dgvImportedTB.Columns("Description").HeaderText = "Description"
                dgvImportedTB.Columns("Debit").HeaderText = "Debit"
                dgvImportedTB.Columns("Credit").HeaderText = "Credit"
                dgvImportedTB.ReadOnly = True
            End If
            gf_RecalculateDbCr(dgvImportedTB, txtTotalDebit, txtTotalCredit, txtDifferences)
        Catch ex As Exception
            gf_TrialBalanceInitialize = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    Public Function gf_ProcessReport(ByVal cboFromPeriod As DrateTix.FMerge_LookUp, ByVal cboToPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByVal cboPlan As DrateTix.FMerge_LookUp, ByVal FinalPlan As Boolean) As DataSet
        Try
            Dim prmGroup As New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmEntity As New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmPeriod As New SqlClient.SqlParameter("@FinPeriod", SqlDbType.Int)
            Dim prmPlan As New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
            Dim prmFinalPlan As New SqlClient.SqlParameter("@FinalPlan", SqlDbType.Bit)
            Dim dsTemp As DataSet

            prmGroup.Value = intGroupId
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmPeriod.Value = cboToPeriod.Text("Fin_Period_Code")
            prmPlan.Value = cboPlan.Text("Fin_BudgetPlan_Code")
            prmFinalPlan.Value = FinalPlan

            dsTemp = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Initialize_TrialBalance_Budget", prmGroup, prmEntity, prmPeriod, prmPlan, prmFinalPlan)

            Return dsTemp
        Catch ex As Exception
            gf_ProcessReport = Nothing
        End Try
    End Function

    ''' <summary>
    ''' For sType "ImportTB" this checks the group setup (profit and loss, retained earnings,
    ''' miscellaneous and exchange difference accounts), then the file location, then the form
    ''' fields. Every check runs and adds its own message or ErrorProvider mark, so all problems
    ''' show at once; only a blank file location stops early. Any other sType performs no checks and
    ''' returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, cboPeriod As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPlan As DrateTix.FMerge_LookUp, ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef sType As String, txtCurRate As DrateTix.FMerge_NumberBox) As Boolean
        Try
            ErrorProvider.Clear()
            Select Case sType
                Case "ImportTB"
                    gf_Validate = True
                    If gf_DetermineIsProfitAndLossExists() = False Then
                        gclsError.gf_ErrorHandler("ProfitAndLossBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        gf_Validate = False
                    End If

                    If gf_DetermineRetainEarningExists() = False Then
                        gclsError.gf_ErrorHandler("RetainedEarningBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        gf_Validate = False
                    End If

                    If gf_DetermineMiscAccExists() = False Then
                        gclsError.gf_ErrorHandler("MiscAccCodeBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        gf_Validate = False
                    End If

                    If gf_DetermineExDifferenceExists() = False Then
                        gclsError.gf_ErrorHandler("ExDifferenceCodeBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        gf_Validate = False
                    End If

                    ' The two-argument overload clears the ErrorProvider again before checking the
                    ' location. The account checks above report through message boxes, so no mark
                    ' has been set yet at this point.
                    If gf_Validate(ErrorProvider, txtLocation) = False Then
                        gf_Validate = False
                        Exit Function
                    End If

                    If cboPeriod.Text = "" Then
                        ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("PeriodBlank"))
                        gf_Validate = False
                    End If
                    If cboEntity.Text = "" Then
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("SubGroupEntityBlank"))
                        gf_Validate = False
                    End If

                    ' A Fin_Entity_Main_Code of 0 marks the entity as not found, separately from
                    ' the blank-text check above.
                    If cboEntity.Text("Fin_Entity_Main_Code") = 0 Then
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("EnityNotFound"))
                        gf_Validate = False
                    End If

                    If cboPlan.Text = "" Then
                        ErrorProvider.SetError(cboPlan, clsError.resourcesError.GetString("PlanBlank"))
                        gf_Validate = False
                    End If

                    ' The rate must be above zero; under Option Strict Off the box text is
                    ' compared as a number.
                    If Not txtCurRate.Text > 0 Then
                        ErrorProvider.SetError(txtCurRate, clsError.resourcesError.GetString("InvalidForex"))
                        gf_Validate = False
                    End If

            End Select
        Catch iex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(iex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks only that a file location was entered, marking txtLocation when it is blank. It is
    ''' called directly and from the ImportTB checks.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtLocation As DrateTix.FMerge_TextBox) As Boolean

        Try
            ErrorProvider.Clear()
            gf_Validate = True
            If txtLocation.Text = "" Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("InvalidFile"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Returns False and shows NoMapDataCont when Trx_TBImport_Budget holds rows with an empty or
    ''' NULL AccSource for the entity, period and plan; otherwise returns True. Query errors are not
    ''' caught here and reach the caller.
    ''' </summary>
    Public Function gf_Validation(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPlan As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim sSql As String
        Dim dsTemp As DataSet

        gf_Validation = True

        sSql = "SELECT AccSource,NULL AS DES,Debit,Credit " &
               "FROM Trx_TBImport_Budget WITH (NOLOCK) " &
               "WHERE GroupCode='" & GroupId & "' AND " &
               "EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " &
               "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND " &
               "      ISNULL(AccSource,'') = '' AND ISNULL(Fin_BudgetPlan_Code,0) = '" & cboPlan.Text("Fin_BudgetPlan_Code") & "' "
        dsTemp = gf_ExecuteDataset(sSql)

        If dsTemp.Tables(0).Rows.Count <> 0 Then
            gclsError.gf_ErrorHandler("NoMapDataCont", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            gf_Validation = False
        End If
    End Function

    ''' <summary>
    ''' Lists every sheet code that has no Trx_COAMap entry for the entity, shows the list in
    ''' dgvErrorlist when one is given, and returns False if any code is missing. An error, such
    ''' as a failed map query, is shown and returns False.
    ''' </summary>
    Public Function gf_TBValidation(ByRef dgvImportedTB As DrateTix.FMerge_DataGridViewEntry,
                                    ByRef lExcelDataset As DataSet, ByRef dgvErrorlist As DrateTix.FMerge_DataGridView, ByRef blnIsMultiplePeriod As Boolean, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef label19 As Label) As Boolean
        Dim dsMap As DataSet
        Try
            gf_TBValidation = True
            Dim dtErrorTb As New DataTable("ErrorList")
            dtErrorTb.Rows.Clear()
            dtErrorTb.Columns.Clear()
            dtErrorTb.Columns.Add("Code", GetType(System.String))
            dtErrorTb.Columns.Add("Description", GetType(System.String))
            Dim drErrorTb As DataRow
            label19.Text = "Please assign chart of account mapping for the following item"
            Dim sAccSource As String
            Dim sDes As String
            Dim i As Integer
            Dim cnt As Integer
            Dim iStart As Integer
            cnt = 0
            ' Multi-period sheets start at row 1 and are read by column position, matching
            ' gf_ImportTrialBalance, which also skips row 0 of such sheets. Single-period sheets
            ' are read through their Code and Description headers.
            If blnIsMultiplePeriod = False Then
                iStart = 0
            Else
                iStart = 1
            End If
            dsMap = New DataSet
            ' The whole map is loaded once, and every code is then looked up in memory instead of
            ' by a query per row.
            gf_RetrieveTBValidation(dsMap, cboEntity)
            With lExcelDataset.Tables(0)
                If .Rows.Count > 0 Then
                    For i = iStart To .Rows.Count - 1
                        Dim drImportTB As DataRow
                        drImportTB = .Rows(i)
                        If blnIsMultiplePeriod = False Then
                            sAccSource = drImportTB("Code")
                            sDes = drImportTB("Description")
                        Else
                            sAccSource = drImportTB(0)
                            sDes = drImportTB(1)
                        End If


                        ' With a DataSet and a String as arguments, overload resolution picks the
                        ' private lookup version, not this method.
                        If gf_TBValidation(dsMap, sAccSource) = False Then
                            cnt = cnt + 1
                            drErrorTb = dtErrorTb.NewRow
                            drErrorTb("Code") = sAccSource
                            drErrorTb("Description") = sDes
                            dtErrorTb.Rows.Add(drErrorTb)
                        End If
                    Next
                End If
            End With

            ' The error list is bound even when it is empty, which replaces any list left from an
            ' earlier run.
            If dgvErrorlist Is Nothing = False Then
                dgvErrorlist.DataSource = dtErrorTb
                dgvErrorlist.Refresh()
            End If


            If cnt > 0 Then
                gf_TBValidation = False
            End If
            Return gf_TBValidation
        Catch ex As Exception
            gf_TBValidation = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Loads every Trx_COAMap row of the group and entity and hands the DataSet back through the
    ''' ByRef dsMap.
    ''' </summary>
    Private Sub gf_RetrieveTBValidation(ByRef dsMap As DataSet, ByRef cboEntity As DrateTix.FMerge_LookUp)
        Dim sSql As String
        sSql = "SELECT * FROM Trx_COAMap WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "'"
        dsMap = gf_ExecuteDataset(sSql)

    End Sub
    ''' <summary>
    ''' True when some map row's AccSource equals sAccSource. An empty or absent table, or a filter
    ''' error, gives False, so every code fails when the entity has no mapping at all. Single quotes
    ''' are doubled for the DataTable.Select filter: code 12'A becomes AccSource = '12''A'.
    ''' </summary>
    Private Function gf_TBValidation(ByRef dsMap As DataSet, ByRef sAccSource As String) As Boolean
        Try
            With dsMap
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim dr() As DataRow
                            Dim FilterStr As String
                            FilterStr = sAccSource
                            FilterStr = FilterStr.Replace("'", "''")
                            dr = .Select("AccSource = '" & FilterStr & "'")
                            If dr.Length > 0 Then
                                gf_TBValidation = True
                            Else
                                gf_TBValidation = False
                            End If
                        Else
                            gf_TBValidation = False
                        End If
                    End With
                Else
                    gf_TBValidation = False
                End If
            End With

            Exit Function
        Catch ex As Exception
            gf_TBValidation = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Checks the single-period sheet before anything is stored and stops at the first problem with
    ''' a message. There must be rows, and the first four headers must read Code, Description, Debit
    ''' and Credit in any case. Each row needs a code of 1 to 20 characters and a description of 1
    ''' to 100. A non-empty debit or credit must be numeric, below 10,000,000,000,000 and have at
    ''' most two decimals. An exception returns False without a message.
    ''' </summary>
    Public Function pf_ImportCOAExcelValidation(ByRef lExcelDataset As DataSet) As Boolean
        Try
            pf_ImportCOAExcelValidation = True

            With lExcelDataset.Tables(0)
                If .Rows.Count = 0 Then
                    gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    pf_ImportCOAExcelValidation = False
                    Exit Function
                End If
                If .Columns(0).Caption.ToLower <> "code" Then
                    gclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    pf_ImportCOAExcelValidation = False
                    Exit Function
                End If

                If .Columns(1).Caption.ToLower <> "description" Then
                    gclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    pf_ImportCOAExcelValidation = False
                    Exit Function
                End If
                If .Columns(2).Caption.ToLower <> "debit" Then
                    gclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    pf_ImportCOAExcelValidation = False
                    Exit Function
                End If
                If .Columns(3).Caption.ToLower <> "credit" Then
                    gclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    pf_ImportCOAExcelValidation = False
                    Exit Function
                End If
                Dim iCount As Integer
                For iCount = 0 To .Rows.Count - 1
                    If IsDBStrNull(.Rows(iCount)(0)).Length <= 0 Then
                        ' Row numbers in messages add 2, one for the header row and one because
                        ' the sheet counts from 1, so index 0 is reported as row 2.
                        gclsError.gf_ErrorHandler("Not allow to blank," & Chr(13) & Chr(10) & "at row " & iCount + 2 & " in Code", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        pf_ImportCOAExcelValidation = False
                        Exit Function
                    End If
                    If IsDBStrNull(.Rows(iCount)(1)).Length <= 0 Then
                        gclsError.gf_ErrorHandler("Not allow to blank," & Chr(13) & Chr(10) & "at row " & iCount + 2 & "In Description", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        pf_ImportCOAExcelValidation = False
                        Exit Function
                    End If

                    If IsDBStrNull(.Rows(iCount)(0)).Length > 20 Then
                        gclsError.gf_ErrorHandler("Code is over 20 characters, at Row " & iCount + 2 & Chr(13) & Chr(10) & "please truncate the number of character before import", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        pf_ImportCOAExcelValidation = False
                        Exit Function
                    End If
                    If IsDBStrNull(.Rows(iCount)(1)).Length > 100 Then
                        gclsError.gf_ErrorHandler("Description is over 100 characters, at Row " & iCount + 2 & Chr(13) & Chr(10) & "please truncate the number of character before import", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        pf_ImportCOAExcelValidation = False
                        Exit Function
                    End If
                    If IsDBStrNull(.Rows(iCount)(2)) <> "" Then


                        ' IsNumeric comes first, so text such as abc skips this size test and is
                        ' caught by the number-only check below. The comparison itself turns the
                        ' text into a number under Option Strict Off.
                        If IsNumeric(.Rows(iCount)(2)) AndAlso IsDBStrNull(.Rows(iCount)(2)) >= 10000000000000 Then
                            gclsError.gf_ErrorHandler("Invalid Value,Please enter value less than 13 digits, " & Chr(13) & Chr(10) & "at row " & iCount + 2 & " in Debit", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            pf_ImportCOAExcelValidation = False
                            Exit Function
                        End If
                    End If
                    If IsDBStrNull(.Rows(iCount)(3)) <> "" Then

                        If IsNumeric(.Rows(iCount)(3)) AndAlso IsDBStrNull(.Rows(iCount)(3)) >= 10000000000000 Then
                            gclsError.gf_ErrorHandler("Invalid Value,Please enter value less than 13 digits, " & Chr(13) & Chr(10) & "at row " & iCount + 2 & " in Credit", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            pf_ImportCOAExcelValidation = False
                            Exit Function
                        End If
                    End If
                    If IsDBStrNull(.Rows(iCount)(2)).Length > 0 Then
                        If IsNumeric(.Rows(iCount)(2)) = False Then
                            gclsError.gf_ErrorHandler("Invalid value in debit," & Chr(13) & Chr(10) & "at row " & iCount + 2 & " , is allow number only", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            pf_ImportCOAExcelValidation = False
                            Exit Function
                        Else
                            ' Decimals are counted on the text: 1234.567 splits on '.' into 1234
                            ' and 567, three digits, and is rejected, while 1234.5 passes. A value
                            ' with no '.' has one part and is never checked here.
                            Dim sValue As String = Trim(IsDBStrNull(.Rows(iCount)(2)))
                            Dim arrStr() As String = sValue.Split("."c)
                            If arrStr.Length > 1 Then
                                If arrStr(1).Length > 2 Then ' must enter only max 2 decimal places
                                    gclsError.gf_ErrorHandler("Invalid value in debit," & Chr(13) & Chr(10) & "at row " & iCount + 2 & " , You are only allowed to enter amount with maximum 2 decimal places", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                                    pf_ImportCOAExcelValidation = False
                                    Exit Function
                                End If
                            End If
                        End If
                    End If
                    If IsDBStrNull(.Rows(iCount)(3)).Length > 0 Then
                        If IsNumeric(.Rows(iCount)(3)) = False Then
                            gclsError.gf_ErrorHandler("Invalid value in credit," & Chr(13) & Chr(10) & "at row " & iCount + 2 & " , is allow number only", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            pf_ImportCOAExcelValidation = False
                            Exit Function
                        Else
                            Dim sValue As String = Trim(IsDBStrNull(.Rows(iCount)(3)))
                            Dim arrStr() As String = sValue.Split("."c)
                            If arrStr.Length > 1 Then
                                If arrStr(1).Length > 2 Then ' must enter only max 2 decimal places
                                    gclsError.gf_ErrorHandler("Invalid value in credit," & Chr(13) & Chr(10) & "at row " & iCount + 2 & " , You are only allowed to enter amount with maximum 2 decimal places", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                                    pf_ImportCOAExcelValidation = False
                                    Exit Function
                                End If
                            End If
                        End If
                    End If

                Next
            End With
        Catch ex As Exception
            pf_ImportCOAExcelValidation = False

        End Try
    End Function


    Public Function gf_InsertUnclasifiedUnallocatedTrialBalance(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, cboPlan As DrateTix.FMerge_LookUp, Optional ByVal ImportType As String = "", Optional IntQP As Integer = 0) As Boolean
        Try
            gf_InsertUnclasifiedUnallocatedTrialBalance = True
            Dim sMovementStoredProcedure As String
            Dim prmGroup As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmSubGroup As New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim prmEntity As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmPeriod As New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim prmPlan As New SqlClient.SqlParameter("@Fin_BudgetPlan_Code", SqlDbType.Int)
            Dim intCounter As Integer
            sMovementStoredProcedure = "Movement_TB_Import_Budget_UnclassifiedUnallocated"

            Application.DoEvents()
            prmGroup.Value = intGroupId
            prmSubGroup.Value = 0
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")

            prmPlan.Value = cboPlan.Text("Fin_BudgetPlan_Code")
            If ImportType = "" Then
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sMovementStoredProcedure, prmGroup, prmSubGroup, prmEntity, prmPeriod, prmPlan)
            Else
                For intCounter = 1 To IntQP
                    If pgTransactionYearType = "Year" Then
                        cboPeriod.ReturnID(CurrentYear, "FiscalYear")
                    ElseIf pgTransactionYearType = "Quarter" Then
                        cboPeriod.ReturnID(intCounter, "Fin_Quater_Code")
                    Else
                        cboPeriod.ReturnID(intCounter, "FiscalPeriod")
                    End If
                    prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sMovementStoredProcedure, prmGroup, prmSubGroup, prmEntity, prmPeriod, prmPlan)
                Next
            End If

        Catch ex As Exception
            gf_InsertUnclasifiedUnallocatedTrialBalance = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Exports a budget template with no amounts to ExportPath as an Excel file. Single-period
    ''' gives BudgetTB.xls from TB.rdlc, with Code, Description, Debit and Credit columns.
    ''' Multi-period adds a TransactionType column with one label row per year, quarter or period of
    ''' CurrentYear, renders Rpt_Budget_Matrix.rdlc to BudgetMultipleTB_ plus the period type plus
    ''' .xls, and then renames its sheet in Excel. An existing file is replaced only after the user
    ''' confirms.
    ''' </summary>
    Public Function gf_ExecuteReport(ExportPath As String, ByRef chkMultiperiod As CheckBox) As Boolean
        Dim myExcelApp As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass
        Dim objBook As Microsoft.Office.Interop.Excel.Workbook = Nothing

        Try
            gf_ExecuteReport = True
            Dim dtbTempTable As DataTable
            Dim dsTempDS As New DataSet("inDataset")
            Dim rptResult As System.Windows.Forms.DialogResult
            Dim rptTestView As Microsoft.Reporting.WinForms.ReportViewer
            Dim rptName, rptText, rptDataSet, rptEmbeddedName, rptPeriodName As String
            Dim dsRptDataSet As DataSet
            Dim strRptPeriod As String
            Dim intRows As Integer
            Dim dtrNewRow As DataRow = Nothing

            ' Named Export because gf_ExecuteExcel registers each table under its TableName, so
            ' the report's dataset must carry the same name.
            dtbTempTable = dsTempDS.Tables.Add("Export")
            With dtbTempTable
                .Columns.Add("Code", GetType(System.String))
                .Columns.Add("Description", GetType(System.String))
                If chkMultiperiod.Checked = True Then
                    .Columns.Add("TransactionType", GetType(System.String))
                End If
                .Columns.Add("Debit", GetType(System.String))
                .Columns.Add("Credit", GetType(System.String))
            End With

            If chkMultiperiod.Checked = True Then

                dsRptDataSet = New DataSet
                Dim sSql As String
                If pgTransactionYearType = "Year" Then
                    sSql = "SELECT FiscalYear FROM  M_Year WITH (NOLOCK)  WHERE GroupCode='" & GroupId & "' AND FiscalYear='" & CurrentYear & "' "
                ElseIf pgTransactionYearType = "Quarter" Then
                    sSql = "SELECT  DISTINCT Fin_Quater_code FROM M_Period WITH (NOLOCK) INNER JOIN M_Year WITH (NOLOCK) ON M_Period.Fin_Year_Code=M_Year.Fin_Year_Code WHERE M_Period.GroupCode='" & GroupId & "' AND M_Year.GroupCode='" & GroupId & "' AND M_Year.FiscalYear='" & CurrentYear & "' "
                Else
                    ' Periods are sorted numerically by casting FiscalPeriod, so period 10 follows
                    ' 9, not 1. The year and quarter queries set no order.
                    sSql = "SELECT FiscalPeriod FROM M_Period WITH (NOLOCK) INNER JOIN M_Year WITH (NOLOCK) ON M_Period.Fin_Year_Code=M_Year.Fin_Year_Code WHERE M_Period.GroupCode='" & GroupId & "' AND M_Year.GroupCode='" & GroupId & "' AND M_Year.FiscalYear='" & CurrentYear & "'  ORDER BY CAST (FiscalPeriod AS INT)"
                End If
                dsRptDataSet = gf_ExecuteDataset(sSql)
                With dsRptDataSet.Tables(0)
                    If .Rows.Count > 0 Then
                        For intRows = 0 To .Rows.Count - 1
                            dtrNewRow = dsTempDS.Tables(0).NewRow

                            ' Code, Description, Debit and Credit hold a single space; only the
                            ' TransactionType cell carries a label such as "Quarter 2".
                            dtrNewRow(0) = " "
                            dtrNewRow(1) = " "
                            dtrNewRow(2) = pgTransactionYearType & " " & .Rows(intRows).Item(0)
                            dtrNewRow(3) = " "
                            dtrNewRow(4) = " "
                            dsTempDS.Tables(0).Rows.Add(dtrNewRow)
                        Next
                    End If
                End With
            End If

            '-- Initialize Report Variable
            rptPeriodName = ""
            rptTestView = New Microsoft.Reporting.WinForms.ReportViewer

            If chkMultiperiod.Checked = True Then
                rptText = "Rpt_Budget_Matrix.rdlc"
            Else
                rptText = "TB.rdlc"
            End If

            rptDataSet = "DS_Temp_Rpt_QuanliyingSummary"
            rptName = "MultiplePeriod"
            strRptPeriod = ""
            If chkMultiperiod.Checked = True Then
                ' These names must match the ones gf_ExecuteExcel builds from strLocation and
                ' strType. The overwrite check here and the Excel step below both look for the
                ' file it writes.
                rptEmbeddedName = "BudgetMultipleTB_" & pgTransactionYearType & ".xls"
            Else
                rptEmbeddedName = "BudgetTB.xls"
            End If

            ' Declining the overwrite shows NoOverWriteExcel and returns False before anything is
            ' rendered.
            If File.Exists(ExportPath & "\" & rptEmbeddedName) Then
                rptResult = gclsError.gf_DialogResult("OverWriteExcel")
                If Not rptResult = System.Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExecuteReport = False
                    Exit Function
                End If
            End If

            ' strRptPeriod and rptPeriodName, both empty, fill the company name and period
            ' arguments. ExportPath and the period type decide the file name.
            gf_ExecuteExcel(True, rptTestView, dsTempDS, rptName, rptDataSet, rptText, chkMultiperiod, strRptPeriod,
                            rptPeriodName, ExportPath, pgTransactionYearType)

            If chkMultiperiod.Checked = True Then
                objBook = myExcelApp.Workbooks.Open(ExportPath & "\BudgetMultipleTB_" & pgTransactionYearType & ".xls", Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value)
                ' Renaming the sheet to TB lets the exported template be read back by
                ' ExcelConnectionMP, which queries [TB$].
                Dim myExcelWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = objBook.Sheets.Item("Rpt_Budget_Matrix")
                myExcelWorkSheet.Name = "TB"
                objBook.Save()
                gf_KillExcelProcess(myExcelApp, objBook)
            End If
            Exit Function
        Catch ex As Exception
            ' Alerts are turned off before the Excel process is ended so no dialog can stop it.
            myExcelApp.DisplayAlerts = False
            gf_KillExcelProcess(myExcelApp, objBook)

            Dim sErrMsg As String = ex.Message
            ' A file-in-use error is replaced by a shorter message that names the Excel file as
            ' the locked one.
            If sErrMsg.Contains("The process cannot access the file") _
            And sErrMsg.Contains("because it is being used by another process") Then
                sErrMsg = "The process cannot access to the Excel file because it is already open"
            End If

            gclsError.gf_ErrorHandler(sErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)

            gf_ExecuteReport = False
        End Try
    End Function

    ''' <summary>
    ''' Renders the embedded report sEmbeddedReportName with the tables of inDataset and writes it
    ''' as an Excel file under strLocation. The file is named BudgetMultipleTB_ plus strType plus
    ''' .xls when the checkbox is checked, and BudgetTB.xls otherwise. FileMode.Create replaces an
    ''' existing file. A DataSet with no tables stops before rendering. The viewer is disposed after
    ''' the write, so the caller cannot reuse it.
    ''' </summary>
    Public Function gf_ExecuteExcel(ByRef blnSpecial As Boolean, ByRef RptViewer As Microsoft.Reporting.WinForms.ReportViewer, _
                                    ByVal inDataset As DataSet, ByRef sReportName As String, ByRef sDatasetSource As String, _
                                    ByRef sEmbeddedReportName As String, ByRef chkMuliplePeriod As CheckBox, _
                                    Optional ByVal sCompanyName As String = "", Optional ByVal sPeriod As String = "", _
                                    Optional ByVal strLocation As String = "", Optional ByVal strType As String = "") As Boolean

        Dim warnings As Microsoft.Reporting.WinForms.Warning() = Nothing
        Dim streamIds As String() = Nothing
        Dim mimeType As String = ""
        Dim strEncoding As String = ""
        Dim strExtension As String = ""
        Dim intCount As Integer
        Dim parameters(2) As Microsoft.Reporting.WinForms.ReportParameter
        Dim bytes As Byte()
        Dim stream As FileStream
        Dim strFileName As String

        If chkMuliplePeriod.Checked = True Then
            strFileName = strLocation & "\" & "BudgetMultipleTB_" & strType & ".xls"
        Else
            strFileName = strLocation & "\" & "BudgetTB.xls"
        End If

        ' Reset clears the viewer before use. The resource name that follows is LorbeFen plus the
        ' .rdlc file name, so the report must be built in as an embedded resource under that name.
        RptViewer.Reset()

        '-- Determine Location of Report File
        RptViewer.LocalReport.ReportEmbeddedResource = "LorbeFen." & sEmbeddedReportName
        '-- Set Name of Reporting Viewer
        RptViewer.Name = sReportName

        '-- Bind datasource
        If inDataset.Tables.Count > 0 Then
            ' Each table is bound as a data source under its TableName; the report's dataset names
            ' must match those names.
            For intCount = 0 To inDataset.Tables.Count - 1
                RptViewer.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource(inDataset.Tables(intCount).TableName, inDataset.Tables(intCount)))
            Next intCount
        Else
            gf_ExecuteExcel = False
            Exit Function
        End If


        '-- Bind Report Parameters 
        parameters(0) = New Microsoft.Reporting.WinForms.ReportParameter("ReportName", sReportName)
        ' The report receives three parameters: ReportName, CompanyName and a Period that is
        ' always sent empty.
        parameters(1) = New Microsoft.Reporting.WinForms.ReportParameter("CompanyName", sCompanyName)
        parameters(2) = New Microsoft.Reporting.WinForms.ReportParameter("Period", "")
        RptViewer.LocalReport.SetParameters(New Microsoft.Reporting.WinForms.ReportParameter() {parameters(0), parameters(1), parameters(2)})

        RptViewer.Refresh()

        ' Rendering to the "Excel" format returns the whole file as bytes in memory, which are
        ' written out in one call below.
        bytes = RptViewer.LocalReport.Render("Excel", Nothing, mimeType, strEncoding, strExtension, streamIds, warnings)

        stream = New FileStream(strFileName, FileMode.Create)

        Try
            stream.Write(bytes, 0, bytes.Length)
        Catch ex As Exception
            gf_ExecuteExcel = False
            Exit Function
        Finally
            ' Flush and Dispose run in Finally, so the file is closed even after a failed write,
            ' and the viewer is disposed along with it.
            stream.Flush()
            stream.Dispose()
            RptViewer.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' The year to date figures of one group account (COA_Code) of an entity in a budget plan up to
    ''' a period, from its budget TB mapped through Trx_COAMap: Column1 and Column2 the debit and
    ''' credit of the year before the period (opening), Column3 and Column4 those up to and with the
    ''' period. The four figures are also handed back through the ByRef arguments.
    ''' </summary>
    Public Function RetrieveYearToDate(ByVal sCOACode As String, ByVal sEntityCode As String, ByVal sPeriodCode As String, ByVal sPlanCode As String,
                                       ByRef decOpeningDebit As Decimal, ByRef decOpeningCredit As Decimal,
                                       ByRef decMovementDebit As Decimal, ByRef decMovementCredit As Decimal,
                                       ByVal sSelectType As String) As DataSet
        Dim dsYTD As DataSet
        ' Only rows in the fiscal year of @FinPeriodCode, up to and including that period, are
        ' summed, and the first two sums keep only smaller period codes. For example, debits of
        ' 100, 200 and 50 in the year's first three periods, with period 3 requested, give 300 as
        ' the opening debit and 350 in the third column.
        dsYTD = gf_ExecuteStoredProcedureDataSet(CommandType.Text,
            "SELECT ISNULL(SUM(CASE WHEN A.Fin_Period_Code < @FinPeriodCode THEN A.Debit ELSE 0 END),0), " &
            "       ISNULL(SUM(CASE WHEN A.Fin_Period_Code < @FinPeriodCode THEN A.Credit ELSE 0 END),0), " &
            "       ISNULL(SUM(A.Debit),0), ISNULL(SUM(A.Credit),0) " &
            "FROM Trx_TBImport_Budget A WITH (NOLOCK) INNER JOIN Trx_COAMap B WITH (NOLOCK) ON " &
            "     A.GroupCode = B.GroupCode AND A.EntityCode = B.EntityCode AND A.AccSource = B.AccSource " &
            "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON B.Fin_COA_Code = C.Fin_COA_Code " &
            "     INNER JOIN M_Period P WITH (NOLOCK) ON A.Fin_Period_Code = P.Fin_Period_Code " &
            "WHERE A.GroupCode = @GroupCode AND A.EntityCode = @EntityCode AND C.COA_Code = @COACode AND " &
            "      ISNULL(A.Fin_BudgetPlan_Code,0) = @PlanCode AND A.Fin_Period_Code <= @FinPeriodCode AND " &
            "      P.Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code = @FinPeriodCode)",
            New SqlClient.SqlParameter("@GroupCode", IsDBNumberNull(intGroupId)), New SqlClient.SqlParameter("@EntityCode", IsDBNumberNull(sEntityCode)),
            New SqlClient.SqlParameter("@COACode", IsDBStrNull(sCOACode)), New SqlClient.SqlParameter("@PlanCode", IsDBNumberNull(sPlanCode)),
            New SqlClient.SqlParameter("@FinPeriodCode", IsDBNumberNull(sPeriodCode)))
        ' The ISNULL wrappers turn empty sums into 0, so CDec never receives DBNull. If no row
        ' came back, the ByRef figures would keep the values the caller passed.
        With dsYTD.Tables(0)
            If .Rows.Count > 0 Then
                decOpeningDebit = CDec(.Rows(0)(0))
                decOpeningCredit = CDec(.Rows(0)(1))
                decMovementDebit = CDec(.Rows(0)(2))
                decMovementCredit = CDec(.Rows(0)(3))
            End If
        End With
        Return dsYTD
    End Function

End Class
