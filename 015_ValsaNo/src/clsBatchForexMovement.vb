' Builds, saves and processes named batches of foreign-exchange movement reports for the current
' group, then writes each report to an Excel workbook. gf_IntializeForm sets up the entity, batch
' and period lookups and captures the ultimate holding currency. gf_dgvInitialize fills the entity
' and investing-company grid, and the form-level gf_Validate with gf_SaveRecord stores the
' selected rows as one batch inside a single transaction. Processing one row passes through the
' procedure-level gf_Validate, gf_ProcessData, the dataset-level gf_Validate and gf_ProcessReport,
' in that order. They hand on one DataSet whose tables gf_ProcessData names, plus the blnContinue
' and sErrorMsg flags that tell the caller whether to go on.
Imports FMergeBusiness
Imports DrateTix
Imports System.Data.SqlClient
Imports System.Windows.Forms
''' <summary>
''' Every query and procedure call here is scoped by clsData.GroupId. The shared fields below carry
''' values from initialization into the later validation and report steps.
''' </summary>
Public Class clsBatchForexMovement
    Inherits clsData

    ''' <summary>
    ''' Copied from strTransactionYearType in gf_IntializeForm and shown on the period label.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used only by gf_ProcessReport, which passes it the report viewer, the processed DataSet and
    ''' the output names so it can render the workbook to disk.
    ''' </summary>
    Dim pclsTrxAdvIntercoStockImportBatch As clsTrxAdvIntercoStockImportBatch = New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Supplies the fiscal-period text that becomes part of the report file and sheet names.
    ''' </summary>
    Dim pclsCommonUseCode As New clsCommonUseCode
    ''' <summary>
    ''' Looks up an entity's short name, used in the file name and the single-entity detail sheet
    ''' name.
    ''' </summary>
    Dim pclsBatchRptAdvIntercoDetails As New clsBatchRptAdvIntercoDetails
    ''' <summary>
    ''' Looks up the group short name, used in the file name when a row is processed as a group.
    ''' </summary>
    Dim pclsBatchCashFlowSimulation As New clsBatchCashFlowSimulation
    Public psUltimateCurrencyCode As String
#Region "Over Ride"
    ''' <summary>
    ''' These parameterless overrides have empty bodies, so they return False or Nothing. The
    ''' overloads in the Basic region carry the real work.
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

#End Region
#Region "Basic"

    ''' <summary>
    ''' Configures the ByRef lookups in place. Each lookup gets its query in pieces (SetQuerry,
    ''' WhereClause, OrderBy), and ReturnValue picks the displayed column. Any exception goes to the
    ''' shared error handler, and the method returns False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                     ByRef lblPeriod As System.Windows.Forms.Label) As Boolean
        Try
            Dim dsCompany As New DataSet

            pgTransactionYearType = strTransactionYearType

            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code," _
                             & "M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code" _
                             & " FROM Trx_Entity_History WITH (NOLOCK)" _
                             & " INNER JOIN M_Entity_Main WITH (NOLOCK) ON" _
                             & "      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The GROUP BY sits in WhereClause so it lands between the join and the ORDER BY.
                ' It leaves one row per entity code, description and subgroup combination, even
                ' when the history join yields several rows for an entity.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "'" & " Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                ' The lookup shows Description. Later methods read the code through
                ' cboEntity.Text("Fin_Entity_Main_Code").
                .ReturnValue = "Description"
            End With

            With cboBatch
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT BatchName AS Description" _
                           & " FROM Trx_Forex_Movement_Batch_Main WITH (NOLOCK)"
                ' No OrderBy is set for this lookup, so the sort by batch name is appended to the
                ' where clause.
                .WhereClause = "WHERE GroupCode='" & clsData.GroupId & "' ORDER BY BatchName"
                .ReturnValue = "Description"
                .AllowTextValidating = False
            End With
            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboPeriod)
            lblPeriod.Text = pgTransactionYearType

            ' Reads the currency code of the group's entity or entities with EntityTypeCode '5'.
            ' Only the first returned row is used.
            Dim strSqlStatement As String = "SELECT Fin_CurrencyCode FROM M_Entity_Main A WITH (NOLOCK)" _
                                            & " INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON" _
                                            & "      A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code" _
                                            & " WHERE Group_Code = '" & clsData.GroupId & "'" _
                                            & " AND EntityTypeCode = '5'"

            dsCompany = clsConnection.gf_ExecuteDataset(strSqlStatement)

            With dsCompany
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The guard checks both the table count and the row count, so an empty
                            ' result leaves psUltimateCurrencyCode unchanged instead of throwing.
                            psUltimateCurrencyCode = .Rows(0)("Fin_CurrencyCode")
                        End If
                    End With
                End If
            End With

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Loads the candidate entity / investing-company pairs for the group. The procedure gets a
    ''' fixed batch type of 1 and period 0. The method binds the first result table, then rebuilds
    ''' the grid's columns by position. It assumes result column 0 is the entity code, 1 the entity
    ''' name, 2 the investing code and 3 the investing name, as the fill loop below reads them.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try


            Dim sProcedureName As String
            Dim dsSelection As DataSet

            Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            ' Despite its variable name, this parameter carries @BatchType.
            Dim paramLoginID As New SqlParameter("@BatchType", SqlDbType.Int)
            Dim paramPeriod As New SqlParameter("@FinPeriodCode", SqlDbType.Int)

            sProcedureName = "Finproc_M_Entity_FormulaBasedInsert"
            'parameter
            paramGroupCode.Value = clsData.GroupId
            paramLoginID.Value = 1
            paramPeriod.Value = 0

            dsSelection = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcedureName, paramGroupCode, paramLoginID, paramPeriod)

            With dgvSummary
                ' Clearing before binding makes the grid regenerate its columns from the new
                ' table. The index-based swaps below then start from the same layout on every
                ' call.
                .Columns.Clear()
                .DataSource = dsSelection.Tables(0)
                .Refresh()

                ' The raw code columns stay in the grid but hidden. gf_Validate still reads the
                ' hidden EntityCode cell for its sub-group check.
                .Columns("EntityCode").Visible = False
                .Columns("InvestingCode").Visible = False

                ' Replaces bound column 1 with an unbound lookup column at the same index. Its
                ' cells are empty until the fill loop copies the name into Value and the code into
                ' Tag.
                .Columns.RemoveAt(1)
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Entity"
                .Columns(1).Tag = "Fin_Group_Entity_Code"
                ' Width scales with header length, for example "Entity" is 6 characters × 25 =
                ' 150.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 25
                .Columns(1).Name = "Entity"
                .Columns(1).ReadOnly = True

                ' The earlier swap kept the column count, so index 3 is still the investing-name
                ' column. Width: "Investing Company" is 17 × 25 = 425.
                .Columns.RemoveAt(3)
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Investing Company"
                .Columns(3).Tag = "Fin_Entity_Main_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 25
                .Columns(3).Name = "InvestingCompany"
                .Columns(3).ReadOnly = True

                ' Columns 4 to 8 are inserted in sequence, each pushing any remaining bound
                ' columns one place right. IsGroup is editable so the user can mark a row for
                ' group processing.
                .Columns.Insert(4, New DataGridViewCheckBoxColumn)
                .Columns(4).HeaderText = "Group"
                .Columns(4).Tag = "IsGroup"
                .Columns(4).Width = 105
                .Columns(4).Name = "IsGroup"
                .Columns(4).ReadOnly = False

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(5).HeaderText = "NCI % of Shareholding"
                .Columns(5).Tag = "Fin_Percentage_Code"
                ' "NCI % of Shareholding" is 21 characters × 10 = 210. This column is editable,
                ' and its value becomes @Percentage on save and @NCIPercantage during processing.
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 10
                .Columns(5).Name = "Percentage"

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(6).HeaderText = "Progress"
                .Columns(6).Name = "Progress"
                ' "Progress" is 8 × 16 = 128. Status is 6 × 28 = 168. Both are display-only and
                ' are not written by the methods shown here.
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 16
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(7).HeaderText = "Status"
                .Columns(7).Name = "Status"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 28
                .Columns(7).ReadOnly = True

                ' The Select checkbox is the flag that validation, save and retrieve all key on.
                .Columns.Insert(8, New DataGridViewCheckBoxColumn)
                .Columns(8).HeaderText = "Select"
                .Columns(8).Width = 90
                .Columns(8).Name = "Select"
                .Columns(8).ReadOnly = False

                ' Copies names and codes from the bound table into the unbound lookup cells by row
                ' index. Value holds what the user sees. Tag holds the numeric code that save, the
                ' duplicate check and retrieve all match on. IsGroup starts unchecked on every
                ' row.
                For intCounter As Integer = 0 To dsSelection.Tables(0).Rows.Count - 1
                    .Rows(intCounter).Cells(1).Value = dsSelection.Tables(0).Rows(intCounter)(1)
                    .Rows(intCounter).Cells(1).Tag = dsSelection.Tables(0).Rows(intCounter)(0)

                    .Rows(intCounter).Cells(3).Value = dsSelection.Tables(0).Rows(intCounter)(3)
                    .Rows(intCounter).Cells(3).Tag = dsSelection.Tables(0).Rows(intCounter)(2)

                    .Rows(intCounter).Cells(4).Value = False
                Next
                .RowHeadersVisible = False
            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Form-level validation. sType "Save" checks the batch name, and sType "Process" checks the
    ''' period and percentages. Location and selection are checked for any sType. Header checks stop
    ''' at the first failure and set the ErrorProvider on that control. Row checks collect errors on
    ''' the cells before the method decides.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                Optional ByVal sType As String = "Save") As Boolean
        Try
            Dim blnResult As Boolean = True
            ErrorProvider.Clear()
            Dim intSelect As Integer = 0

            If sType = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, FMergeBusiness.clsError.resourcesError.GetString("InvalidBatchName"))
                    Return False
                End If
                ' 255 matches the NVarChar(255) size of @BatchName in gf_SaveRecord and
                ' gf_RetrieveRecord.
                If cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, FMergeBusiness.clsError.resourcesError.GetString("Max255Char"))
                    Return False
                End If

            End If

            If txtLocation.Text.Trim() = "" Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                Return False
            End If

            ' The export location must already exist, because gf_ProcessReport writes and reopens
            ' the workbook there.
            If FMergeBusiness.clsExtended.CheckFolderExists(txtLocation.Text) = False Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("locationNotExists"))
                Return False
            End If


            If sType = "Process" Then
                If cboPeriod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboPeriod, FMergeBusiness.clsError.resourcesError.GetString("InvalidPeriod"))
                    Return False
                End If
            End If

            ' The first pass only proves that at least one row is selected. It exits at the first
            ' hit, so intSelect ends as 0 or 1.
            intSelect = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For intLoop As Integer = 0 To .Rows.Count - 1
                        If CBool(.Rows(intLoop).Cells("Select").Value) = True Then
                            intSelect = intSelect + 1
                            Exit For
                        End If
                    Next intLoop
                End If
            End With

            If intSelect = 0 Then
                ErrorProvider.SetError(dgvDetail, FMergeBusiness.clsError.resourcesError.GetString("SelectRecordProceed"))
                Return False
            End If

            ' The second pass reuses intSelect as an error counter. Clearing ErrorText first
            ' removes marks left by an earlier run on rows that now pass.
            intSelect = 0
            Dim dtSelect As New DataTable
            dtSelect.Columns.Add("Entity", GetType(Integer))
            dtSelect.Columns.Add("InvestingCompany", GetType(Integer))
            With dgvDetail
                If .Rows.Count > 0 Then
                    For intLoop As Integer = 0 To .Rows.Count - 1
                        .Rows(intLoop).Cells("Entity").ErrorText = ""
                        .Rows(intLoop).Cells("Percentage").ErrorText = ""
                        If CBool(.Rows(intLoop).Cells("Select").Value) = True Then
                            ' A row marked IsGroup must pass gf_EntityIsSubGroup using the hidden
                            ' EntityCode cell. Otherwise the Entity cell is flagged.
                            If .Rows(intLoop).Cells("IsGroup").Value = True Then
                                Dim blnResult2 As Boolean = False
                                blnResult2 = gf_EntityIsSubGroup(.Rows(intLoop).Cells("EntityCode").Value)
                                If blnResult2 = False Then
                                    .Rows(intLoop).Cells("Entity").ErrorText = clsError.resourcesError.GetString("NotSubGrpEntityType")
                                    intSelect = intSelect + 1
                                End If
                            End If
                            If sType = "Process" Then
                                ' Percentage rules apply only to Process. A blank or non-numeric
                                ' value, or a value below -100, adds to the error count. A value
                                ' above 100 flags the cell and clears blnResult instead. For
                                ' example, 150 marks the cell, skips the ErrFixErrToCont message,
                                ' goes on to the duplicate check and ends with a False result.
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(intLoop).Cells("Percentage").Value) = "" Then
                                    .Rows(intLoop).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("GW_Percentage")
                                    intSelect = intSelect + 1
                                ElseIf IsNumeric(.Rows(intLoop).Cells("Percentage").Value) = False Then
                                    .Rows(intLoop).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("MustNumeric")
                                    intSelect = intSelect + 1
                                Else
                                    If CDbl(.Rows(intLoop).Cells("Percentage").Value) < -100 Then
                                        .Rows(intLoop).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvalidPercentage")
                                        intSelect = intSelect + 1
                                    End If
                                    If CDbl(.Rows(intLoop).Cells("Percentage").Value) > 100 Then
                                        .Rows(intLoop).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvalidPercentage")
                                        blnResult = False
                                    End If
                                End If
                            End If

                            ' Every selected row adds its entity and investing-company codes,
                            ' taken from the cell Tags, so duplicates are compared by code and not
                            ' by display name.
                            dtSelect.Rows.Add(clsExtended.IsDBNumberNull(.Rows(intLoop).Cells("Entity").Tag), clsExtended.IsDBNumberNull(.Rows(intLoop).Cells("InvestingCompany").Tag))
                        End If

                    Next intLoop
                End If
            End With
            If intSelect <> 0 Then
                ErrorProvider.SetError(dgvDetail, FMergeBusiness.clsError.resourcesError.GetString("ErrFixErrToCont"))
                Return False
            End If

            If dtSelect.Rows.Count > 0 Then
                Dim intCount As Integer
                For intLoop As Integer = 0 To dtSelect.Rows.Count - 1
                    ' Counts how many selected rows share this row's pair. For example, two
                    ' selected rows with Entity 10 and InvestingCompany 20 give a count of 2,
                    ' which reports DuplicateEntityInvCo and stops.
                    intCount = dtSelect.Compute("COUNT(Entity)", "Entity='" & dtSelect.Rows(intLoop)(0) & "' " _
                                                               & "AND InvestingCompany='" & dtSelect.Rows(intLoop)(1) & "' " _
                                                   )
                    If intCount > 1 Then
                        gclsError.gf_ErrorHandler("DuplicateEntityInvCo", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If
                Next
            End If
            Return blnResult
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Returns True when the entity belongs to the current group and has a detail row with IsGroup
    ''' 'True' and EntityTypeCode '2'. Any exception returns False, which the caller treats as "not
    ''' a sub-group".
    ''' </summary>
    Private Function gf_EntityIsSubGroup(ByRef sEntityCode As String) As Boolean
        Try

            Dim blnResult As Boolean = False
            Dim sSqlStatement As String
            Dim dsFind As New DataSet

            sSqlStatement = "SELECT DISTINCT A.Fin_Entity_Main_Code, A.Description FROM M_Entity_Main A WITH (NOLOCK)" _
                                 & " INNER JOIN M_Entity_Details B WITH (NOLOCK) ON" _
                                 & "      B.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code" _
                                 & "      INNER JOIN Trx_Entity_History C WITH (NOLOCK) ON C.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code" _
                                 & " WHERE Group_Code='" & clsData.GroupId & "'" _
                                 & " AND IsGroup = 'True' AND EntityTypeCode = '2' AND" _
                                 & "       A.Fin_Entity_Main_Code = '" & sEntityCode & "'"

            dsFind = clsConnection.gf_ExecuteDataset(sSqlStatement)

            With dsFind
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            blnResult = True
                        End If
                    End With
                End If
            End With

            Return blnResult

        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True as soon as any row has IsGroup or Select checked. It returns False for an empty
    ''' grid, for no checked row, or on an exception. The result is set through the function-name
    ''' variable before the loop exits.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_ValidateCopy = False
            Dim intLoop As Integer
            With dgvDetails
                If .Rows.Count > 0 Then
                    For intLoop = 0 To .Rows.Count - 1
                        With .Rows(intLoop)
                            If .Cells("IsGroup").Value = True Or .Cells("Select").Value = True Then
                                gf_ValidateCopy = True
                                Exit For
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the batch named strBatchName in one transaction. The steps are: audit a delete if
    ''' the batch exists, delete it, then, if any row is selected, audit the insert, create the main
    ''' record and add one detail row per selected grid row. Any audit failure or exception rolls
    ''' everything back and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                                      ByRef strBatchName As String, _
                                                      ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                                      ByRef sFormName As String) As Boolean
        Try
            Dim intLoop As Integer
            Dim intCount As Integer
            Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramDirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim paramBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim paramLoginID As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim paramReturnCode As New SqlParameter("@Fin_Forex_Movement_Batch_ReturnCode", SqlDbType.Int)
            Dim sProcedureName As String = "Finproc_Trx_Forex_Movement_Batch_Delete"
            clsConnection.gf_BeginTrans()

            paramGroupCode.Value = clsData.GroupId
            paramBatchName.Value = strBatchName
            ' The existence check runs before the delete procedure, so the "Delete" audit entry is
            ' written only when a batch with this name was already stored.
            If Me.gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            ' The delete procedure runs whether or not the batch existed. If no grid row is
            ' selected, the save therefore removes the batch and commits without inserting
            ' anything.
            clsConnection.gf_ExecuteStoredProcedure(True, _
                                      CommandType.StoredProcedure, _
                                      sProcedureName, _
                                      paramGroupCode, _
                                      paramBatchName)

            'Select or not
            intCount = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For intLoop = 0 To .Rows.Count - 1
                        If .Rows(intLoop).Cells("Select").Value = True Then
                            intCount = intCount + 1
                            Exit For
                        End If
                    Next intLoop
                End If
            End With

            If intCount <> 0 Then
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                sProcedureName = "Finproc_Trx_Forex_Movement_Batch_MainInsert"
                paramDirectory.Value = Trim(txtLocation.Text)
                paramLoginID.Value = clsData.LoginId
                ' The main insert returns the new batch code through this output parameter. The
                ' code is then copied into @Fin_Forex_Movement_Batch_Code for every detail row.
                paramReturnCode.Direction = ParameterDirection.Output
                clsConnection.gf_ExecuteStoredProcedure(True, _
                                      CommandType.StoredProcedure, _
                                      sProcedureName, _
                                      paramGroupCode, _
                                      paramDirectory, _
                                      paramBatchName, _
                                      paramLoginID, _
                                      paramReturnCode)

                ' The detail parameter objects are created once and reused for each selected row,
                ' with only their values changed between calls.
                Dim paramBatchCode As New SqlParameter("@Fin_Forex_Movement_Batch_Code", SqlDbType.Int)
                Dim paramEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
                Dim paramInvestingCo As New SqlParameter("@InvestingCo", SqlDbType.Int)
                Dim paramIsGroup As New SqlParameter("@IsGroup", SqlDbType.Bit)
                Dim paramPercentage As New SqlParameter("@Percentage", SqlDbType.Decimal)

                sProcedureName = "Finproc_Trx_Forex_Movement_Batch_DetailInsert"
                paramBatchCode.Value = paramReturnCode.Value
                'Detail
                With dgvDetail
                    If .Rows.Count > 0 Then
                        For intLoop = 0 To .Rows.Count - 1
                            If .Rows(intLoop).Cells("Select").Value = True Then
                                ' Codes come from the lookup cells' Tags, which the grid fill or
                                ' retrieve set, and not from their displayed text.
                                paramEntityCode.Value = .Rows(intLoop).Cells("Entity").Tag
                                paramInvestingCo.Value = .Rows(intLoop).Cells("InvestingCompany").Tag
                                paramIsGroup.Value = .Rows(intLoop).Cells("IsGroup").Value
                                paramPercentage.Value = .Rows(intLoop).Cells("Percentage").Value
                                clsConnection.gf_ExecuteStoredProcedure(True, _
                                        CommandType.StoredProcedure, _
                                        sProcedureName, _
                                        paramBatchCode, _
                                        paramEntityCode, _
                                        paramInvestingCo, _
                                        paramIsGroup, _
                                        paramPercentage)
                            End If
                        Next
                    End If
                End With
            End If

            ' Reached only when every step succeeded. Any exception goes to the catch, which rolls
            ' back before reporting.
            clsConnection.gf_CommitTrans()
            Return True
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when the group already has a batch with this name and 0 otherwise. It also returns
    ''' 0 on any exception. Quotes in the name are doubled before being placed in the SQL text, so
    ''' A'B is searched as 'A''B'.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try
            Dim dsGroup As DataSet = New DataSet
            Dim sSqlStatement As String

            Dim intReturn As Integer = 0
            Dim intNoGroup As Integer
            Dim strName As String = sBatchName.Replace("'", "''")
            sSqlStatement = "SELECT COUNT(*) as NoOfBatch" _
                            & " FROM Trx_Forex_Movement_Batch_Main WITH (NOLOCK)" _
                            & " WHERE GroupCode = '" & clsData.GroupId _
                            & "' AND BatchName = '" & strName & "'"

            dsGroup = clsConnection.gf_ExecuteDataset(sSqlStatement)
            If dsGroup.Tables.Count > 0 Then
                With dsGroup
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            intNoGroup = .Rows(0)("NoOfBatch")
                            If intNoGroup > 0 Then
                                intReturn = 1
                            Else
                                intReturn = 0
                            End If
                        End If
                    End With
                End With
            End If


            Return intReturn

        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Loads the batch named in cboBatch. With bIsValidatedData True, it only reports whether the
    ''' batch has rows. Otherwise it resets the check-all boxes, sets bBatchValidate, marks matching
    ''' grid rows as selected, restores IsGroup and Percentage, and hides the rows that are not in
    ''' the batch.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef chkAll As System.Windows.Forms.CheckBox, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As System.Windows.Forms.CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            Dim dsRetrieve As DataSet
            Dim dtShow As DataTable
            Dim paramGroupCode As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim paramBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            Dim sProcedureName As String = "Finproc_Trx_Forex_Movement_Batch_Select"

            'Parameter
            paramGroupCode.Value = clsData.GroupId
            paramBatchName.Value = cboBatch.Text

            'Call Back the store procedure and retrieve into dataset
            dsRetrieve = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                      sProcedureName, _
                                                      paramGroupCode, _
                                                      paramBatchName)
            ' Existence-only mode: returns True only when the first result table has at least one
            ' row. The grid is left untouched.
            If bIsValidatedData = True Then
                With dsRetrieve
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End With
            Else
                With dsRetrieve
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            dtShow = dsRetrieve.Tables(0)
                            If Not chkShowAll Is Nothing Then
                                chkShowAll.Checked = False
                            End If
                            chkAll.Checked = False
                            ' bBatchValidate is set True only when the stored batch has rows. If
                            ' it comes back empty, a True flag passed in is cleared.
                            bBatchValidate = True
                        Else
                            If bBatchValidate Then
                                bBatchValidate = False
                            End If
                        End If
                    Else
                        If bBatchValidate Then
                            bBatchValidate = False
                        End If
                    End If
                End With
            End If


            Dim intRow As Integer
            With dgvDetail
                If .Rows.Count > 0 Then
                    If dsRetrieve.Tables(0).Rows.Count > 0 Then
                        ' Batch name and default directory are read from the first result row,
                        ' which every row of the batch shares.
                        cboBatch.Text = dsRetrieve.Tables(0).Rows(0)("BatchName")
                        txtLocation.Text = clsExtended.IsDBStrNull(Trim(dsRetrieve.Tables(0).Rows(0)("DefaultDirectory")))

                        For intLoop As Integer = 0 To .Rows.Count - 1
                            Dim foundRows() As DataRow
                            ' Matches by the numeric codes in the Tags, for example "EntityCode=10
                            ' AND InvestingCo=20". A found row restores IsGroup and the formatted
                            ' Percentage and selects the grid row. A grid row with no match is
                            ' deselected.
                            foundRows = dsRetrieve.Tables(0).Select("EntityCode=" & dgvDetail.Rows(intLoop).Cells("Entity").Tag & " AND " _
                                                                    & "InvestingCo=" & dgvDetail.Rows(intLoop).Cells("InvestingCompany").Tag & "")
                            If foundRows.Length > 0 Then
                                .Rows(intLoop).Cells("IsGroup").Value = foundRows(0)("IsGroup")
                                .Rows(intLoop).Cells("Percentage").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(foundRows(0)("Percentage"))
                                .Rows(intLoop).Cells("Select").Value = True
                            Else
                                .Rows(intLoop).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With

            With dsRetrieve
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        ' Only when the batch has rows, every unselected grid row is hidden, so
                        ' the grid shows just the batch members. An empty batch leaves row
                        ' visibility as it was.
                        For intRow = 0 To dgvDetail.RowCount - 1
                            If dgvDetail.Rows(intRow).Cells("Select").Value = False Then
                                dgvDetail.Rows(intRow).Visible = False
                            Else
                                dgvDetail.Rows(intRow).Visible = True
                            End If
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs the validate procedure for one entity and period, passing IsGroup and the ultimate
    ''' holding currency captured at initialization. When the output flag comes back True, the
    ''' method returns False with the NoDataProcess message and blnContinue False. Otherwise it
    ''' returns True and leaves both ByRef outputs untouched.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef blnIsGroup As Boolean, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef blnContinue As Boolean, ByRef sErrorMsg As String) As Boolean
        Try
            Dim blnResult As Boolean = True
            Dim sprocName As String = ""
            Dim dsReport As New DataSet
            Dim strEntity As String = cboEntity.Text("Fin_Entity_Main_Code")

            Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim paramFinPeriod As New SqlParameter("@FinPeriod", SqlDbType.Int)
            Dim paramIsGroup As New SqlParameter("@IsGroup", SqlDbType.Bit)
            Dim paramUltimateCurrencyCode As New SqlParameter("@UltimateHoldingCurrencyCode", SqlDbType.Int)
            Dim paramValidatePass As New SqlParameter("@ValidatePass", SqlDbType.Bit)

            sprocName = "Finproc_Trx_Forex_Movement_Batch_Validate"

            'Parameter
            paramGroupCode.Value = clsData.GroupId
            paramEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            paramFinPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            paramIsGroup.Value = blnIsGroup
            paramUltimateCurrencyCode.Value = psUltimateCurrencyCode
            paramValidatePass.Direction = ParameterDirection.Output
            'Call Back the store procedure and retrieve into dataset
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                      sprocName, _
                                                      paramGroupCode, _
                                                      paramEntityCode, _
                                                      paramFinPeriod, _
                                                      paramIsGroup, _
                                                      paramUltimateCurrencyCode, _
                                                      paramValidatePass)


            If paramValidatePass.Value = True Then
                sErrorMsg = clsError.resourcesError.GetString("NoDataProcess")
                blnResult = False
                blnContinue = False
            End If
            Return blnResult
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            blnContinue = False
            sErrorMsg = ex.Message()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the single-entity or group report procedure for one grid row. It passes that row's
    ''' Percentage, with IsDBNumberNull applied, as the NCI percentage. It then names the result
    ''' tables so the later steps can find them by name. A wrong table count sets blnContinue False
    ''' and a message but still returns True. Only an exception returns False.
    ''' </summary>
    Public Function gf_ProcessData(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef blnIsGroup As Boolean, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef intRow As Integer, ByRef lDataSet As System.Data.DataSet, ByRef blnContinue As Boolean, ByRef sErrorMsg As String) As Boolean
        Dim blnResult As Boolean = True
        Try
            Dim intLoop As Integer
            Dim sErrorDesc As String = ""
            Dim sprocName As String = ""
            Dim sDefaultErr As String = "Error occur while process Exchange Reserve Movement data"
            If blnIsGroup = False Then
                sprocName = "Finproc_Rpt_ForexMovement"
            Else
                sprocName = "Finproc_Rpt_ForexMovement_Group"
            End If

            Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim paramFinPeriod As New SqlParameter("@FinPeriod", SqlDbType.Int)
            Dim paramNCIpercentage As New SqlParameter("@NCIPercantage", SqlDbType.Decimal)
            'Parameter
            paramGroupCode.Value = clsData.GroupId
            paramEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            paramFinPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            paramNCIpercentage.Value = clsExtended.IsDBNumberNull(dgvDetail.Rows(intRow).Cells("Percentage").Value)
            'Call Back the store procedure and retrieve into dataset
            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                          sprocName, _
                                                          paramGroupCode, _
                                                          paramEntityCode, _
                                                          paramFinPeriod, paramNCIpercentage)
            With lDataSet
                If .Tables.Count > 0 Then

                    If blnIsGroup = False Then
                        ' The single-entity procedure must return exactly 2 tables: exclusions,
                        ' then details. A count of 1 gives "Export 1 table out of 2 table".
                        If .Tables.Count = 2 Then
                            For intLoop = 0 To .Tables.Count - 1
                                If intLoop = 0 Then
                                    .Tables.Item(intLoop).TableName = "dtExportExclude"
                                End If
                                If intLoop = 1 Then
                                    .Tables.Item(intLoop).TableName = "dtExportForexDetails"
                                End If
                            Next
                        Else
                            blnContinue = False
                            sErrorMsg = sDefaultErr & vbNewLine & "Export " & .Tables.Count & " table out of 2 table"
                            Return blnResult
                        End If
                    Else
                        ' The group procedure must return exactly 3 tables, in the order summary,
                        ' exclusions, details.
                        If .Tables.Count = 3 Then
                            For intLoop = 0 To .Tables.Count - 1
                                If intLoop = 0 Then
                                    .Tables.Item(intLoop).TableName = "dtExportForexSummary"
                                End If
                                If intLoop = 1 Then
                                    .Tables.Item(intLoop).TableName = "dtExportExclude"
                                End If
                                If intLoop = 2 Then
                                    .Tables.Item(intLoop).TableName = "dtExportForexDetails"
                                End If
                            Next
                        Else
                            blnContinue = False
                            sErrorMsg = sDefaultErr & vbNewLine & "Export " & .Tables.Count & " table out of 3 table"
                            Return blnResult
                        End If
                    End If
                Else
                    blnContinue = False
                    If blnIsGroup = False Then
                        sErrorMsg = sDefaultErr & vbNewLine & "Export 0 table out of 2 table"
                    Else
                        sErrorMsg = sDefaultErr & vbNewLine & "Export 0 table out of 3 table"
                    End If
                    Return blnResult
                End If
            End With

        Catch ex As Exception
            blnResult = False
            sErrorMsg = ex.Message
        End Try
        Return blnResult
    End Function

    ''' <summary>
    ''' Checks that the named tables from gf_ProcessData hold data. Each non-empty table adds 1 to
    ''' intCount, and the summary table is checked only for group runs. When all are empty, it sets
    ''' NoDataProcess and blnContinue False but returns True. A missing table name makes IndexOf
    ''' return -1, the lookup throws, and the method returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef lDataSet As System.Data.DataSet, ByRef blnIsGroup As Boolean, ByRef blnContinue As Boolean, ByRef sErrorMsg As String) As Boolean
        Dim blnResult As Boolean = True
        Try
            Dim dtForexSummary, dtExclude, dtFArexDetails As New DataTable
            Dim intCount As Integer = 0

            dtForexSummary = New DataTable
            dtExclude = New DataTable
            dtFArexDetails = New DataTable
            intCount = 0
            With lDataSet
                If .Tables.Count > 0 Then
                    If blnIsGroup = True Then
                        ' For a single-entity run, dtForexSummary stays the new empty table, so it
                        ' adds nothing to the count.
                        dtForexSummary = .Tables(.Tables.IndexOf("dtExportForexSummary"))
                    End If
                    dtExclude = .Tables(.Tables.IndexOf("dtExportExclude"))
                    dtFArexDetails = .Tables(.Tables.IndexOf("dtExportForexDetails"))
                End If

            End With

            With dtForexSummary
                If .Rows.Count > 0 Then
                    intCount = intCount + 1
                End If
            End With
            With dtExclude
                If .Rows.Count > 0 Then
                    intCount = intCount + 1
                End If
            End With
            With dtFArexDetails
                If .Rows.Count > 0 Then
                    intCount = intCount + 1
                End If
            End With

            If intCount = 0 Then
                blnContinue = False
                sErrorMsg = FMergeBusiness.clsError.resourcesError.GetString("NoDataProcess")
                Return blnResult
            End If

        Catch ex As Exception
            blnContinue = False
            blnResult = False
            sErrorMsg = ex.Message
        End Try
        Return blnResult
    End Function

    ''' <summary>
    ''' Builds the file name "Forex Movement-&lt;short name&gt;-&lt;year&gt;_&lt;period&gt;" and has
    ''' gf_ExecuteExcel render the report with the processed DataSet into sLocation. The method then
    ''' reopens that .xls with Excel, renames, trims and colours the sheets, drops an empty
    ''' exclusion sheet, chooses the sheet to open on, saves, and shuts Excel down on both success
    ''' and failure.
    ''' </summary>
    Public Function gf_ProcessReport(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef lDataSet As System.Data.DataSet, ByRef intRow As Integer, ByRef blnIsGroup As Boolean, ByRef sLocation As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef blnContinue As Boolean, ByRef sErrorMsg As String) As Boolean
        Dim blnResult As Boolean = True
        sErrorMsg = ""


        Dim xlsWB As Microsoft.Office.Interop.Excel.Workbook
        Dim xlsApp As New Microsoft.Office.Interop.Excel.Application
        Dim dtExportExclude As New DataTable
        Dim xlsRange As Microsoft.Office.Interop.Excel.Range
        Dim xlsSheet As Microsoft.Office.Interop.Excel.Worksheet

        Dim rptViewer As Microsoft.Reporting.WinForms.ReportViewer
        Dim rptFileName As String = ""
        'PathLocation
        Dim sExportDataSet, sTemplateSheet, sDefaultDirectory As String
        Dim wsSummary, wsExclude As String
        Dim sForexDetails As String = ""
        Dim sMovement As String = ""
        Dim sEntity As String = ""
        Dim sEntityShortName As String = ""
        Dim sPeriod As String = ""

        Try
            rptViewer = New Microsoft.Reporting.WinForms.ReportViewer

            If blnIsGroup = False Then
                rptFileName = "ForexMovementReport.rdlc"
            Else
                rptFileName = "ForexMovementGroupReport.rdlc"
            End If

            sExportDataSet = "DS_Temp_Rpt_QuanliyingSummary"
            sTemplateSheet = "TemplateReport"
            sDefaultDirectory = "ABC"
            ' The entity code comes from the Entity cell's Tag of the row being processed. In
            ' group mode, the same code is used to look up the group short name.
            sEntity = FMergeBusiness.clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("Entity").Tag)
            sPeriod = ""
            sMovement = ""
            sForexDetails = ""
            sEntityShortName = ""
            sEntityShortName = pclsBatchRptAdvIntercoDetails.gf_RetrieveEntityShortName(sEntity)
            ' Each name part passes through gs_ReplaceFileNameNotAllowSpecialChar before it is
            ' joined into the file and sheet names.
            FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sEntityShortName)
            If blnIsGroup = False Then
                sForexDetails = sEntityShortName
            Else
                sForexDetails = pclsBatchCashFlowSimulation.gf_RetrieveGroupShortName(sEntity)
            End If
            sPeriod = clsData.CurrentYear & "_" & pclsCommonUseCode.gf_RetriveExportSelectedFiscalPeriod(cboPeriod)
            FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sPeriod)

            sMovement = "Forex Movement" & "-" & sForexDetails & "-" & sPeriod
            FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sMovement)
            'PathLocation
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, rptViewer, lDataSet, sTemplateSheet, _
                                                              sExportDataSet, rptFileName, sMovement, sDefaultDirectory, _
                                                              "", sLocation)

            ' This path must match the one gf_ExecuteExcel wrote: sLocation, a backslash,
            ' sMovement and ".xls".
            xlsWB = xlsApp.Workbooks.Open(sLocation & "\" & sMovement & ".xls")

            'Sheet1
            wsExclude = "ExcludeSubsi"
            ' Single-entity workbooks: Sheet1 holds exclusions and Sheet2 the details. Sheet2
            ' loses its first row and is renamed after the entity's short name plus the period.
            If blnIsGroup = False Then

                xlsSheet = CType(xlsWB.Sheets("Sheet1"), Microsoft.Office.Interop.Excel.Worksheet)
                With xlsSheet
                    .Name = wsExclude & "-" & sPeriod
                    .Tab.ColorIndex = 3
                End With

                'Sheet2
                xlsSheet = CType(xlsWB.Sheets("Sheet2"), Microsoft.Office.Interop.Excel.Worksheet)
                With xlsSheet
                    .Range("A1", "A1").EntireRow.Delete()
                    .Name = sEntityShortName & "-" & sPeriod
                End With
            Else
                ' Group workbooks: Sheet1 is the summary, and Sheet2 holds exclusions and loses
                ' its first row.
                xlsSheet = CType(xlsWB.Sheets("Sheet1"), Microsoft.Office.Interop.Excel.Worksheet)
                With xlsSheet
                    .Name = "Summary-" & sPeriod
                    .Tab.ColorIndex = 6
                    ' Excel freezes panes above and to the left of the active cell. Selecting C2
                    ' first keeps row 1 and columns A to B in view while scrolling.
                    .Range("C2").Select()
                    xlsApp.ActiveWindow.FreezePanes = True
                End With
                xlsSheet = CType(xlsWB.Sheets("Sheet2"), Microsoft.Office.Interop.Excel.Worksheet)
                With xlsSheet
                    .Range("A1", "A1").EntireRow.Delete()
                    .Name = wsExclude & "-" & sPeriod
                    .Tab.ColorIndex = 3
                End With
            End If


            Dim strSheetName As String
            ' Each sheet is activated because DisplayGridlines applies to the active window. In
            ' group mode, every sheet other than summary and exclusions loses its first row, then
            ' takes its name from the new A1 text plus the period before column A is deleted. The
            ' name must be read after the row deletion and before the column deletion.
            For Each xlsSheet In xlsWB.Worksheets
                xlsSheet.Activate()
                xlsApp.ActiveWindow.DisplayGridlines = True
                If blnIsGroup = True Then
                    If xlsSheet.Name <> "Summary-" & sPeriod And xlsSheet.Name <> wsExclude & "-" & sPeriod Then
                        xlsSheet.Range("A1", "A1").EntireRow.Delete()
                        xlsRange = xlsSheet.Range("A1", "A2000")
                        strSheetName = xlsRange.Cells(1).text & "-" & sPeriod
                        FMergeBusiness.clsExtended.gs_ReplaceExcelWorksSheetNameNotAllowSpecialChar(strSheetName)
                        xlsSheet.Name = strSheetName
                        xlsApp.ActiveWindow.DisplayGridlines = True
                        xlsSheet.Columns(1).delete()
                    End If
                End If
            Next

            Dim dtExport As New DataTable
            With lDataSet
                If .Tables.Count > 0 Then
                    dtExport = .Tables(.Tables.IndexOf("dtExportExclude"))
                End If
            End With

            ' When the exclusion table is empty, its sheet is deleted. DisplayAlerts is turned off
            ' first so Excel does not stop to ask for confirmation.
            If dtExport.Rows.Count = 0 Then
                xlsApp.DisplayAlerts = False
                If blnIsGroup = False Then
                    xlsSheet = CType(xlsWB.Sheets(wsExclude & "-" & sPeriod), Microsoft.Office.Interop.Excel.Worksheet)
                    xlsSheet.Delete()
                Else
                    xlsSheet = CType(xlsWB.Sheets(wsExclude & "-" & sPeriod), Microsoft.Office.Interop.Excel.Worksheet)
                    xlsSheet.Delete()
                End If
            End If
            ' Chooses the sheet left selected when the workbook is saved. For a single entity,
            ' that is the details sheet when there are no exclusions and the exclusion sheet
            ' otherwise. For a group, it is always the summary.
            If blnIsGroup = False Then
                If dtExport.Rows.Count = 0 Then

                    xlsSheet = CType(xlsWB.Sheets(sEntityShortName & "-" & sPeriod), Microsoft.Office.Interop.Excel.Worksheet)
                    xlsSheet.Select()
                    xlsSheet.Cells(1, 1).Select()
                    xlsSheet.Select()
                Else

                    xlsSheet = CType(xlsWB.Sheets(wsExclude & "-" & sPeriod), Microsoft.Office.Interop.Excel.Worksheet)
                    xlsSheet.Select()
                    xlsSheet.Cells(1, 1).Select()
                    xlsSheet.Select()
                End If
            Else
                xlsSheet = CType(xlsWB.Sheets("Summary-" & sPeriod), Microsoft.Office.Interop.Excel.Worksheet)
                xlsSheet.Select()
                xlsSheet.Cells(1, 1).Select()
                xlsSheet.Select()
            End If



            xlsWB.Save()

            FMergeBusiness.clsExtended.gf_KillExcelProcess(xlsApp, xlsWB)

        Catch ex As Exception
            ' A file-in-use error is replaced by a shorter message. Excel is shut down here too,
            ' so a failed run leaves no workbook open.
            sErrorMsg = ex.Message
            If sErrorMsg.Contains("The process cannot access the file") = True And sErrorMsg.Contains("because it is being used by another process") = True Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            blnContinue = False
            blnResult = False
            xlsApp.DisplayAlerts = False
            FMergeBusiness.clsExtended.gf_KillExcelProcess(xlsApp, xlsWB)
        End Try
        Return blnResult
    End Function

    ''' <summary>
    ''' Checks save permission when blnIsSave is True and delete permission otherwise, both under
    ''' the form key "ImportTBSubGrp" for the user's group. An exception is reported and returns
    ''' False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("ImportTBSubGrp", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("ImportTBSubGrp", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks process permission under the same "ImportTBSubGrp" key. An exception is reported and
    ''' returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("ImportTBSubGrp", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function
#End Region

End Class
