' Backs the domestic cash flow simulation batch screen, plus template, result and short-name
' checks that other batches can call. All database work is scoped to the base class's GroupId. The
' screen calls gf_IntializeForm and gf_dgvInitialize first, because gf_RetrieveRecord,
' gf_SaveRecord and gf_ProcessReport read the grid cells by the column names gf_dgvInitialize
' gives them (Entity with its code in Tag, Etype, FileName, Select). For each ticked row,
' gf_ProcessData fills a DataSet of six named tables, gf_Validate(DataSet) checks it holds any
' rows, and gf_ProcessReport exports it and reshapes the workbook, finding the variance table by
' its name. Input and permission checks are passed to a new clsBatchCFSimulationForeign instance
' on each call.
Imports System.Data.SqlClient
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness

''' <summary>
''' Batch logic of the cash flow simulation that the foreign subsidiary simulation and the forex
''' movement batch share: whether an entity or group has a cash flow template, whether a simulation
''' returned any data, and a group's short name for file and sheet names; and the domestic batch
''' screen's own set-up, batch save/load, simulation run and workbook.
''' </summary>
Public Class clsBatchCashFlowSimulation
    Inherits clsData

#Region " IClass override method"
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region "My Function"

    ''' <summary>
    ''' Searches Trx_CashFlow_TemplateMain from the most specific match to the least: a group as a
    ''' sub-group; an entity as an entity, then as a sub-group; last the group-level template of
    ''' the lowest entity main code of the group. Any failure counts as "no template".
    ''' </summary>
    Public Function gf_IsGotCashFlowTemplate(ByRef sEntityCode As String, ByRef blnIsGroup As Boolean) As Boolean
        ' Default code for the last template search. MIN always returns one row, holding NULL when
        ' the group has no entities, so the value then comes from whatever IsDBStrNull makes of
        ' NULL.
        Dim sGroupCode As String = "0"
        Dim lDataSet As DataSet

        Try
            ' Only entities with a details row are counted. The lowest main code stands for the
            ' group, e.g. entities 105 and 112 give "105".
            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                        "SELECT MIN(A.Fin_Entity_Main_Code) FROM M_Entity_Main A WITH (NOLOCK) " & _
                        "INNER JOIN M_Entity_Details B WITH (NOLOCK) ON A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                        "WHERE Group_Code = @GroupCode", _
                        New SqlParameter("@GroupCode", GroupId))
            If lDataSet.Tables.Count > 0 AndAlso lDataSet.Tables(0).Rows.Count > 0 Then
                sGroupCode = IsDBStrNull(lDataSet.Tables(0).Rows(0)(0))
            End If

            ' A sub-group is searched only as a sub-group template before the group fallback.
            If blnIsGroup Then
                If pf_GotTemplate(sEntityCode, "0") Then Return True
            Else
                ' An entity is tried as an entity template, then as a code stored in
                ' SubGroup_Code. E.g. entity 112 in a group whose lowest code is 105 tries
                ' (0,112), then (112,0), then (105,0) at the last line.
                If pf_GotTemplate("0", sEntityCode) Then Return True
                If pf_GotTemplate(sEntityCode, "0") Then Return True
            End If

            ' The shared fallback for both kinds: the template stored under the group's lowest
            ' entity main code as a sub-group.
            Return pf_GotTemplate(sGroupCode, "0")

        Catch ex As Exception
            ' A database error here reads to the caller exactly like a missing template.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A missing sub-group or entity code compares as 0, so a template is for one or the other.
    ''' </summary>
    Private Function pf_GotTemplate(ByVal sSubGroupCode As String, ByVal sEntityCode As String) As Boolean
        ' Because of ISNULL(…,0), passing "0" for one code matches rows where that column is NULL
        ' or 0. Each search therefore finds templates set for only one of sub-group or entity.
        Dim lDataSet As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                    "SELECT * FROM Trx_CashFlow_TemplateMain WITH (NOLOCK) " & _
                    "WHERE GroupCode = @GroupCode AND ISNULL(SubGroup_Code,0) = @SubGroupCode AND ISNULL(Entity_Code,0) = @EntityCode", _
                    New SqlParameter("@GroupCode", GroupId), _
                    New SqlParameter("@SubGroupCode", IsDBNumberNull(sSubGroupCode)), _
                    New SqlParameter("@EntityCode", IsDBNumberNull(sEntityCode)))
        ' Any number of matching rows counts; duplicates are not an error.
        Return lDataSet.Tables.Count > 0 AndAlso lDataSet.Tables(0).Rows.Count > 0
    End Function

    ''' <summary>
    ''' Passes when at least one table of the simulation result has rows. When all are empty, or
    ''' there is no table at all, it clears blnContinue with the "no data" message and the row's
    ''' report is not made.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef lDataSet As DataSet, ByRef blnContinue As Boolean, ByRef sErrorMsg As String) As Boolean
        Try
            ' Stops at the first table with a row, so a single non-empty table among six is
            ' enough.
            For Each dtTable As DataTable In lDataSet.Tables
                If dtTable.Rows.Count > 0 Then Return True
            Next

            ' The result is still True here. Only blnContinue and the message tell the caller
            ' there was no data, so callers must test blnContinue, not just the return value.
            blnContinue = False
            sErrorMsg = clsError.resourcesError.GetString("NoDataProcess")
            Return True

        Catch ex As Exception
            ' Also reached when lDataSet is Nothing, since reading its Tables then throws.
            blnContinue = False
            sErrorMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The group's short name from M_Entity_Details, or "" when it has none or the query fails.
    ''' </summary>
    Public Function gf_RetrieveGroupShortName(ByRef sGroupCode As String) As String
        Try
            ' The code is matched against Fin_Entity_Main_Code, so a sub-group is looked up by its
            ' own entity main code.
            Dim lDataSet As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                        "SELECT Short_Description FROM M_Entity_Details WITH (NOLOCK) WHERE Fin_Entity_Main_Code = @EntityCode", _
                        New SqlParameter("@EntityCode", IsDBNumberNull(sGroupCode)))
            If lDataSet.Tables.Count > 0 AndAlso lDataSet.Tables(0).Rows.Count > 0 Then
                ' Only the first row is used if several match.
                Return IsDBStrNull(lDataSet.Tables(0).Rows(0).Item("Short_Description"))
            End If
        Catch ex As Exception
        End Try
        ' Reached when no row is found or the query fails. gf_ProcessReport then builds a file
        ' name with an empty short name, leaving two underscores together.
        Return ""
    End Function

#End Region

#Region "Domestic batch"

    ''' <summary>
    ''' Filled from clsData.strCashFlowTransactionYearType in gf_IntializeForm.
    ''' </summary>
    Public pgTransactionCashFlowYearType As String

    ''' <summary>
    ''' Sub-groups (Etype 1) first, then entities (Etype 2), each by description, as the batch
    ''' grid lists them; the entity lookup takes the same codes so that a row can be chosen in it.
    ''' </summary>
    Private Function pf_RetrieveEntities() As DataTable
        ' The first half takes members flagged IsGroup = 1 that have a details row; the second
        ' takes every entity of the group with no flag filter. A sub-group code therefore appears
        ' twice, once as Etype 1 and once as Etype 2, and the pair (code, Etype) is what tells
        ' rows apart everywhere else. The holding company column is the highest code in the
        ' entity's history, NULL when it has none.
        Return gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                    ";WITH tblTmp(Fin_Entity_Main_Code, Description, Etype) AS (" & _
                    "SELECT A.Fin_Entity_Main_Code, B.Description, 1 AS Etype FROM M_Entity_Main A WITH (NOLOCK) " & _
                    "INNER JOIN M_Entity_Details B WITH (NOLOCK) ON A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                    "WHERE Group_Code = @GroupCode AND IsGroup = 1 " & _
                    "UNION ALL SELECT Fin_Entity_Main_Code, Description, 2 AS Etype FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = @GroupCode) " & _
                    "SELECT Fin_Entity_Main_Code, Description, Etype, (SELECT MAX(H.Imediate_Holding_Company_Code) FROM Trx_Entity_History H WITH (NOLOCK) " & _
                    "WHERE H.Fin_Entity_Main_Code = tblTmp.Fin_Entity_Main_Code) AS Imediate_Holding_Company_Code FROM tblTmp ORDER BY Etype, Description", _
                    New SqlParameter("@GroupCode", GroupId)).Tables(0)
    End Function

    ''' <summary>
    ''' Sets up the entity, batch, period and method lookups of the domestic batch screen.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                               ByRef cboBatch As FMerge_LookUp, ByRef lblPeriod As System.Windows.Forms.Label, _
                                               ByRef cboMethod As FMerge_LookUp) As Boolean
        Try
            ' Copied once at set-up; a later change to the shared value is not picked up until the
            ' form is set up again.
            pgTransactionCashFlowYearType = clsData.strCashFlowTransactionYearType

            cboEntity.ReturnValue = "Description"
            ' Built from the same query as the grid, so a row's Tag code can be found among the
            ' lookup's Fin_Entity_Main_Code values.
            cboEntity.LookupDataBinding = pf_RetrieveEntities()

            With cboBatch
                .ReturnValue = "Description"
                .AllowTextValidating = False
                .LookupDataBinding = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                            "SELECT BatchName AS Description FROM Trx_CashFlow_Simulation_Batch_Main WITH (NOLOCK) " & _
                            "WHERE GroupCode = @GroupCode ORDER BY BatchName", New SqlParameter("@GroupCode", GroupId)).Tables(0)
            End With

            ' The period list comes from the shared helper; the label below shows the year type
            ' read at the start.
            Call clsExtended.gf_retrieveCashFlowLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionCashFlowYearType

            With cboMethod
                .ConnectionString = clsConnection.strConnection
                ' Only CFMethod system parameters are listed, and ReturnID preselects the one
                ' whose ParameterID is 100.
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='CFMethod'"
                .ReturnValue = "Description"
                .ReturnID("100", "ParameterID")
            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Builds the batch grid (Entity with its code in Tag, hidden Etype, FileName, Progress,
    ''' Status, Select) and lists the group's sub-groups and entities in it.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As FMerge_DataGridViewEntry) As Boolean
        Try
            ' Columns are inserted by index but read elsewhere only by Name, so renaming one
            ' breaks gf_SaveRecord, gf_RetrieveRecord and gf_ProcessReport.
            With dgvSummary
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "Sub Group / Entity"
                .Columns(0).Name = "Entity"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                ' Widths scale with header length, e.g. "Sub Group / Entity" has 18 characters, so
                ' 18 × 8 = 144 pixels.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 8
                .Columns(0).ReadOnly = True
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Etype"
                .Columns(1).Name = "Etype"
                ' Kept hidden but read to tell a sub-group row (value 1) from an entity row (value
                ' 2) sharing the same code.
                .Columns(1).Visible = False
                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "File Name"
                .Columns(2).Name = "FileName"
                .Columns(2).Width = 180
                .Columns.Insert(3, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(3).HeaderText = "Progress"
                .Columns(3).Name = "Progress"
                ' "Progress" is 8 characters × 16 = 128, "Status" 6 × 28 = 168 and "Select" below
                ' 6 × 10 = 60.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 16
                .Columns(3).ReadOnly = True
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(4).HeaderText = "Status"
                .Columns(4).Name = "Status"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 28
                .Columns(4).ReadOnly = True
                .Columns.Insert(5, New DataGridViewCheckBoxColumn)
                .Columns(5).HeaderText = "Select"
                .Columns(5).Name = "Select"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 10
                .Columns(5).ReadOnly = False
                ' With no blank new-row, Rows.Count equals the number of listed sub-groups and
                ' entities, which the later loops rely on.
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            Dim dtEntity As DataTable = pf_RetrieveEntities()
            ' Rows.Add(count) rejects a count below 1, hence the guard when the group has no
            ' members.
            If dtEntity.Rows.Count > 0 Then dgvSummary.Rows.Add(dtEntity.Rows.Count)
            ' The grid was cleared above, so grid row i lines up with table row i.
            For iLoop As Integer = 0 To dtEntity.Rows.Count - 1
                dgvSummary.Rows(iLoop).Cells("Entity").Value = dtEntity.Rows(iLoop).Item("Description")
                ' The code lives in the cell's Tag, not a visible cell; save, load and report all
                ' read it from there.
                dgvSummary.Rows(iLoop).Cells("Entity").Tag = dtEntity.Rows(iLoop).Item("Fin_Entity_Main_Code")
                dgvSummary.Rows(iLoop).Cells("Etype").Value = dtEntity.Rows(iLoop).Item("Etype")
            Next
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The batch screen's input rules are the foreign simulation's: batch name (on save),
    ''' location, period (on process), level, method and at least one ticked row.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                          ByRef cboBatch As FMerge_LookUp, ByRef txtLocation As FMerge_TextBox, ByRef cboPeriod As FMerge_LookUp, _
                                          ByRef cboLevel As FMerge_LookUp, ByRef cboMethod As FMerge_LookUp, Optional ByVal sType As String = "Save") As Boolean
        ' sType selects the save checks (batch name) or the process checks (period). It defaults
        ' to "Save".
        Return New clsBatchCFSimulationForeign().gf_Validate(ErrorProvider, dgvDetail, cboBatch, txtLocation, cboPeriod, cboLevel, cboMethod, sType)
    End Function

    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtLocation As FMerge_TextBox) As Boolean
        Return New clsBatchCFSimulationForeign().gf_Validate(ErrorProvider, txtLocation)
    End Function

    Public Function gf_ValidateCopy(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Return New clsBatchCFSimulationForeign().gf_ValidateCopy(dgvDetails)
    End Function

    ''' <summary>
    ''' Both simulations share the "CFSimulation" permissions.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        ' blnIsSave chooses between the save permission and the other permission of the shared
        ' set.
        Return New clsBatchCFSimulationForeign().gf_ValidateUserSecurities(blnIsSave)
    End Function

    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Return New clsBatchCFSimulationForeign().gf_ValidateBatchProcessUserSecurities()
    End Function

    ''' <summary>
    ''' 1 when the group has a domestic simulation batch of this name, otherwise 0.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try
            ' COUNT(*) always returns one row, so the checks below fail only when the query itself
            ' fails.
            Dim dtt As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                        "SELECT COUNT(*) AS NoOfBatch FROM Trx_CashFlow_Simulation_Batch_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = @GroupCode AND BatchName = @BatchName", _
                        New SqlParameter("@GroupCode", GroupId), New SqlParameter("@BatchName", sBatchName))
            ' Relies on late binding to compare the Object count with 0.
            If dtt.Tables.Count > 0 AndAlso dtt.Tables(0).Rows.Count > 0 AndAlso dtt.Tables(0).Rows(0).Item("NoOfBatch") > 0 Then Return 1
        Catch ex As Exception
        End Try
        ' Also returned on a query error, so gf_SaveRecord then treats the batch as new and writes
        ' no "Delete" audit row.
        Return 0
    End Function

    ''' <summary>
    ''' Replaces the batch in one transaction: the old batch is deleted, and when any row is
    ''' ticked the header (location, the nine Interco CF exclusions, options) and one detail row
    ''' per ticked sub-group or entity are inserted. Saving with no row ticked deletes the batch.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef strBatchName As String, ByRef txtLocation As FMerge_TextBox, _
                                            ByRef chkIntercoCF1 As CheckBox, ByRef chkIntercoCF2 As CheckBox, ByRef chkIntercoCF3 As CheckBox, _
                                            ByRef chkIntercoCF4 As CheckBox, ByRef chkIntercoCF5 As CheckBox, ByRef chkIntercoCF6 As CheckBox, _
                                            ByRef chkIntercoCF7 As CheckBox, ByRef chkIntercoCF8 As CheckBox, ByRef chkIntercoCF9 As CheckBox, _
                                            ByRef chkHideVariance As CheckBox, ByRef sFormName As String, ByRef chkHideSubEntityNoData As CheckBox, _
                                            ByRef cboMethod As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp, ByRef chkExcludeErrorTrackingWS As CheckBox) As Boolean
        ' Group and batch name parameters are shared by the delete and the header insert. The
        ' output parameter receives the new batch code that every detail insert needs.
        Dim sParamGroup As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim sParamBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
        Dim sParamBatchCode As New SqlParameter("@Fin_CashFlow_Simulation_Batch_ReturnCode", SqlDbType.Int)
        ' Read before the transaction starts, only to decide whether a "Delete" audit row is
        ' written.
        Dim blnExist As Boolean = gf_RetrieveDeleteRecord(strBatchName) = 1
        Dim blnSelect As Boolean = False

        For iLoop As Integer = 0 To dgvDetail.Rows.Count - 1
            ' A checkbox cell never touched holds Nothing, which compares as not True, so it
            ' counts as unticked.
            If dgvDetail.Rows(iLoop).Cells("Select").Value = True Then blnSelect = True
        Next

        Try
            ' Every statement from here to gf_CommitTrans runs between gf_BeginTrans and either
            ' commit or rollback. A failure at any step keeps the old batch as it was.
            gf_BeginTrans()
            sParamGroup.Value = GroupId
            sParamBatchName.Value = strBatchName

            ' The audit "Delete" is written only for an existing batch, and a failed audit write
            ' abandons the whole save.
            If blnExist AndAlso gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                gf_RollbackTrans()
                Return False
            End If
            ' Runs whether or not the batch exists, so a save always starts from an empty batch of
            ' that name.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_CashFlow_Simulation_Batch_Delete", sParamGroup, sParamBatchName)

            ' With nothing ticked only the delete above is committed, which is how an empty save
            ' removes a batch.
            If blnSelect Then
                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    gf_RollbackTrans()
                    Return False
                End If

                ' Must be marked as output before the insert runs, or sParamBatchCode.Value would
                ' not carry the new code into the detail rows.
                sParamBatchCode.Direction = ParameterDirection.Output
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_CashFlow_Simulation_Batch_MainInsert", sParamGroup, _
                        New SqlParameter("@DefaultDirectory", Trim(txtLocation.Text)), sParamBatchName, _
                        New SqlParameter("@IntercoCF1", chkIntercoCF1.Checked), New SqlParameter("@IntercoCF2", chkIntercoCF2.Checked), _
                        New SqlParameter("@IntercoCF3", chkIntercoCF3.Checked), New SqlParameter("@IntercoCF4", chkIntercoCF4.Checked), _
                        New SqlParameter("@IntercoCF5", chkIntercoCF5.Checked), New SqlParameter("@IntercoCF6", chkIntercoCF6.Checked), _
                        New SqlParameter("@IntercoCF7", chkIntercoCF7.Checked), New SqlParameter("@IntercoCF8", chkIntercoCF8.Checked), _
                        New SqlParameter("@IntercoCF9", chkIntercoCF9.Checked), New SqlParameter("@LoginId", LoginId), _
                        New SqlParameter("@HideVariance", chkHideVariance.Checked), New SqlParameter("@HideSubEntityNoData", chkHideSubEntityNoData.Checked), _
                        New SqlParameter("@CFMethod", IsDBNumberNull(cboMethod.Text("ParameterID"))), New SqlParameter("@ViewLevel", IsDBNumberNull(cboLevel.Text("ParameterID"))), _
                        New SqlParameter("@ExcludeErrorTrackingWS", chkExcludeErrorTrackingWS.Checked), sParamBatchCode)

                For iLoop As Integer = 0 To dgvDetail.Rows.Count - 1
                    With dgvDetail.Rows(iLoop)
                        If .Cells("Select").Value = True Then
                            ' IsGroup is derived from Etype, so the same code ticked as both a
                            ' sub-group and an entity is stored as two distinct details. An empty
                            ' file name is saved as empty and later means "generate a name".
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_CashFlow_Simulation_Batch_DetailInsert", _
                                    New SqlParameter("@Fin_CashFlow_Simulation_Batch_Code", sParamBatchCode.Value), _
                                    New SqlParameter("@EntityCode", .Cells("Entity").Tag), _
                                    New SqlParameter("@IsGroup", CStr(.Cells("Etype").Value) = "1"), _
                                    New SqlParameter("@FileName", Trim(IsDBStrNull(.Cells("FileName").Value))))
                        End If
                    End With
                Next
            End If

            gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' Undoes the delete as well, so a failed insert never leaves the batch missing.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the batch named in cboBatch. With bIsValidatedData True it only tells whether the
    ''' batch exists. Otherwise it loads the header into the controls (ticking Exclude All when all
    ''' nine Interco CF boxes are stored ticked), ticks the stored sub-group and entity rows with
    ''' their file names, shows only those rows and sets bBatchValidate when the batch is found.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef txtLocation As FMerge_TextBox, _
                                                ByRef chkIntercoCF1 As CheckBox, ByRef chkIntercoCF2 As CheckBox, ByRef chkIntercoCF3 As CheckBox, _
                                                ByRef chkIntercoCF4 As CheckBox, ByRef chkIntercoCF5 As CheckBox, ByRef chkIntercoCF6 As CheckBox, _
                                                ByRef chkIntercoCF7 As CheckBox, ByRef chkIntercoCF8 As CheckBox, ByRef chkIntercoCF9 As CheckBox, _
                                                ByRef chkExcludeAll As CheckBox, ByRef chkAll As CheckBox, ByRef chkHideVariance As CheckBox, _
                                                ByRef chkHideSubEntityNoData As CheckBox, ByRef cboMethod As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp, _
                                                ByRef chkExcludeErrorTrackingWS As CheckBox, ByRef bBatchValidate As Boolean, ByRef chkShowAll As CheckBox, _
                                                ByVal bIsValidatedData As Boolean) As Boolean
        Try
            ' Each returned row carries the header columns alongside one detail's EntityCode,
            ' IsGroup and FileName. The header is read from the first row and the details are
            ' matched by filter below.
            Dim dtBatch As DataTable = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Trx_CashFlow_Simulation_Batch_Select", _
                        New SqlParameter("@Group_Code", GroupId), New SqlParameter("@BatchName", cboBatch.Text)).Tables(0)
            ' Set before any return, so the caller always learns whether the batch exists.
            bBatchValidate = dtBatch.Rows.Count > 0
            ' In validate-only mode, or when the batch is not found, no control is touched; not
            ' found returns False.
            If bIsValidatedData OrElse dtBatch.Rows.Count = 0 Then Return bBatchValidate

            ' Index i of this array holds box i + 1, matching the column names IntercoCF1 to
            ' IntercoCF9 built below.
            Dim chkInterco() As CheckBox = {chkIntercoCF1, chkIntercoCF2, chkIntercoCF3, chkIntercoCF4, chkIntercoCF5, chkIntercoCF6, chkIntercoCF7, chkIntercoCF8, chkIntercoCF9}
            Dim blnAllExcluded As Boolean = True
            With dtBatch.Rows(0)
                cboBatch.Text = CStr(.Item("BatchName"))
                txtLocation.Text = Trim(IsDBStrNull(.Item("DefaultDirectory")))
                cboMethod.ReturnID(CStr(.Item("CFMethod")), "ParameterID")
                cboLevel.ReturnID(CStr(.Item("ViewLevel")), "ParameterID")
                chkHideVariance.Checked = CBool(.Item("HideVariance"))
                chkHideSubEntityNoData.Checked = CBool(.Item("HideSubEntityNoData"))
                chkExcludeErrorTrackingWS.Checked = CBool(.Item("ExcludeErrorTrackingWS"))
                For iLoop As Integer = 0 To 8
                    If Not CBool(.Item("IntercoCF" & (iLoop + 1))) Then blnAllExcluded = False
                Next
                ' Exclude All ticks and locks the nine boxes; unticking it clears them, so the
                ' stored boxes are set after it.
                chkExcludeAll.Checked = blnAllExcluded
                If Not blnAllExcluded Then
                    For iLoop As Integer = 0 To 8
                        chkInterco(iLoop).Checked = CBool(.Item("IntercoCF" & (iLoop + 1)))
                    Next
                End If
            End With
            ' chkShowAll may be passed as Nothing by callers without that box.
            If chkShowAll IsNot Nothing Then chkShowAll.Checked = False
            ' Cleared before the rows are ticked one by one below.
            chkAll.Checked = False

            For iLoop As Integer = 0 To dgvDetail.Rows.Count - 1
                With dgvDetail.Rows(iLoop)
                    ' The filter is built from the Tag as an integer and the Boolean text, e.g.
                    ' Tag 105 on an Etype 1 row gives "EntityCode = 105 AND IsGroup = True".
                    Dim DRows() As DataRow = dtBatch.Select("EntityCode = " & CInt(.Cells("Entity").Tag) & _
                                                            " AND IsGroup = " & CStr(CStr(.Cells("Etype").Value) = "1"))
                    If DRows.Length > 0 Then
                        ' Only the first match is used; a row not in the batch has its file name
                        ' and tick cleared, so no leftovers from an earlier batch remain.
                        .Cells("FileName").Value = Trim(IsDBStrNull(DRows(0).Item("FileName")))
                        .Cells("Select").Value = True
                    Else
                        .Cells("FileName").Value = ""
                        .Cells("Select").Value = False
                    End If
                    ' Rows outside the loaded batch are hidden, not removed, so gf_SaveRecord
                    ' still loops over them but skips them because they are unticked.
                    .Visible = DRows.Length > 0
                End With
            Next
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs Movement_CF_Simulation for the sub-group or entity chosen in cboEntity and the period,
    ''' with the nine Interco CF exclusions, and names its six result tables; any other number of
    ''' tables stops the row.
    ''' </summary>
    Public Function gf_ProcessData(ByRef cboEntity As FMerge_LookUp, ByRef blnIsGroup As Boolean, ByRef cboPeriod As FMerge_LookUp, _
                                   ByRef chkIntercoCF1 As CheckBox, ByRef chkIntercoCF2 As CheckBox, ByRef chkIntercoCF3 As CheckBox, _
                                   ByRef chkIntercoCF4 As CheckBox, ByRef chkIntercoCF5 As CheckBox, ByRef chkIntercoCF6 As CheckBox, _
                                   ByRef chkIntercoCF7 As CheckBox, ByRef chkIntercoCF8 As CheckBox, ByRef chkIntercoCF9 As CheckBox, _
                                   ByRef lDataSet As DataSet, ByRef blnContinue As Boolean, ByRef sErrorMsg As String, _
                                   ByRef chkHideSubEntityNoData As CheckBox, ByRef cboMethod As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp, _
                                   ByRef chkExcludeErrorTrackingWS As CheckBox) As Boolean
        ' Names for the result tables in the order the procedure returns them. gf_ProcessReport
        ' finds the variance table by the second name.
        Dim sTableNames() As String = {"dtExportCFSimulation", "dtExportCFSimulationSSVariance", "dtExportCFSimulationMissingCF", _
                                       "dtExportCFSimulationCFDataError", "dtExportCFSimulationNonCashError", "dtExportCFSimulationSS"}
        Try
            ' The entity code comes from cboEntity's Fin_Entity_Main_Code, so the caller must
            ' point cboEntity at the row being run and pass its Etype as blnIsGroup. @FromDEE is
            ' always False from this screen.
            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_CF_Simulation", _
                        New SqlParameter("@GroupCode", GroupId), _
                        New SqlParameter("@EntityCode", IsDBNumberNull(cboEntity.Text("Fin_Entity_Main_Code"))), _
                        New SqlParameter("@IsGroup", blnIsGroup), _
                        New SqlParameter("@FinPeriod", IsDBNumberNull(cboPeriod.Text("Fin_Period_Code"))), _
                        New SqlParameter("@IntercoCF1", chkIntercoCF1.Checked), New SqlParameter("@IntercoCF2", chkIntercoCF2.Checked), _
                        New SqlParameter("@IntercoCF3", chkIntercoCF3.Checked), New SqlParameter("@IntercoCF4", chkIntercoCF4.Checked), _
                        New SqlParameter("@IntercoCF5", chkIntercoCF5.Checked), New SqlParameter("@IntercoCF6", chkIntercoCF6.Checked), _
                        New SqlParameter("@IntercoCF7", chkIntercoCF7.Checked), New SqlParameter("@IntercoCF8", chkIntercoCF8.Checked), _
                        New SqlParameter("@IntercoCF9", chkIntercoCF9.Checked), _
                        New SqlParameter("@HideSubEntityNoData", chkHideSubEntityNoData.Checked), _
                        New SqlParameter("@Method", IsDBNumberNull(cboMethod.Text("ParameterID"))), _
                        New SqlParameter("@ViewLevel", IsDBNumberNull(cboLevel.Text("ParameterID"))), _
                        New SqlParameter("@ExcludeErrorTrackingWS", chkExcludeErrorTrackingWS.Checked), _
                        New SqlParameter("@FromDEE", False))

            ' Exactly six tables are required. E.g. five returned gives "Export 5 table out of 6
            ' table" and the row stops.
            If lDataSet.Tables.Count <> 6 Then
                blnContinue = False
                sErrorMsg = "Error occur while process cash flow simulation data" & Chr(13) & Chr(10) & _
                            "Export " & lDataSet.Tables.Count & " table out of 6 table"
                Return False
            End If
            ' Names are assigned only after the count check, so indexes 0 to 5 all exist.
            For i As Integer = 0 To 5
                lDataSet.Tables(i).TableName = sTableNames(i)
            Next
            Return True
        Catch ex As Exception
            ' Unlike the count check, an exception leaves blnContinue as the caller set it.
            sErrorMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one bold heading row at the top of the sheet.
    ''' </summary>
    Private Sub ps_InsertHeading(ByVal objSheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal sText As String)
        ' Inserting above row 1 pushes earlier content down, so headings inserted one after
        ' another stack with the last one on top.
        objSheet.Range("A1").EntireRow.Insert()
        objSheet.Range("A1").EntireRow.WrapText = False
        objSheet.Cells(1, 1) = sText
        objSheet.Cells(1, 1).Font.Bold = True
    End Sub

    ''' <summary>
    ''' Exports the row's simulation to sLocation and lays the workbook out as the foreign
    ''' simulation does: the statement (consolidated for a sub-group), the variance summary,
    ''' the omitted sub categories, the two error sheets (deleted when chkExcludeErrorTrackingWS
    ''' is ticked) and one supporting schedule per sub category, coloured when it has a variance
    ''' and hidden when it has none and chkHideVariance is ticked.
    ''' </summary>
    Public Function gf_ProcessReport(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef lDataSet As DataSet, ByRef intRow As Integer, _
                                     ByRef sLocation As String, ByRef cboPeriod As FMerge_LookUp, ByRef blnContinue As Boolean, ByRef sErrorMsg As String, _
                                     ByRef chkHideVariance As CheckBox, ByRef chkExcludeErrorTrackingWS As CheckBox) As Boolean
        ' Each call starts its own Excel instance; both the success path and the Catch hand it to
        ' gf_KillExcelProcess.
        Dim objExcel As New Microsoft.Office.Interop.Excel.Application
        Dim ObjWb As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim objSheet As Microsoft.Office.Interop.Excel.Worksheet
        ' The first five sheet names in report order. The schedule loop later uses this list to
        ' tell these sheets from sub category sheets.
        Dim sSheetNames() As String = {"CFSimulation", "Summary", "MissingCF", "CFSourceDataError", "NonCashError"}
        Dim sSheetTitles() As String = {"", "Summary of Cash Flow Sub Category Variance", "Summary of Omitted Cash Flow Sub Category", _
                                        "Cash Flow Error - Cash Flow Source Data Entry", "Cash Flow Error - Non Cash Item, Finance & Investment"}
        ' Tab colour indexes, taken in the same order as sSheetNames.
        Dim iColours() As Integer = {6, 5, 45, 38, 39}
        Dim sFolder As String = ""
        ' These fixed names and the empty folder are handed to gf_ExecuteExcel together with
        ' lDataSet.
        Dim sFileName As String = "ABC"
        Dim sReportName As String = "TemplateReport"
        Dim sDs As String = "DS_Temp_Rpt_QuanliyingSummary"
        Dim sRptName As String = "CashFlow_SimulationReport.rdlc"

        Try
            sErrorMsg = ""
            Dim sEntity As String = IsDBStrNull(dgvDetail.Rows(intRow).Cells("Entity").Tag)
            Dim sEntityName As String = IsDBStrNull(dgvDetail.Rows(intRow).Cells("Entity").Value)
            ' Etype 1 marks a sub-group row; it chooses the short-name source and the consolidated
            ' title.
            Dim blnIsGroup As Boolean = CStr(dgvDetail.Rows(intRow).Cells("Etype").Value) = "1"
            Dim sLocationFile As String = IsDBStrNull(dgvDetail.Rows(intRow).Cells("FileName").Value)
            ' The period's end date is printed in the date heading of every sheet.
            Dim sEndDate As Date = CDate(New clsPeriod().gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate"))

            If sLocationFile = "" Then
                ' Sub-groups take their short name from M_Entity_Details through
                ' gf_RetrieveGroupShortName; entities take theirs through the entity helper.
                Dim sShortName As String = If(blnIsGroup, gf_RetrieveGroupShortName(sEntity), New clsBatchRptAdvIntercoDetails().gf_RetrieveEntityShortName(sEntity))
                ' The generated name is "CF_Simulation_", then the short name, CurrentYear and the
                ' fiscal period text, each joined by "_".
                sLocationFile = "CF_Simulation_" & sShortName & "_" & CurrentYear & "_" & New clsCommonUseCode().gf_RetriveExportSelectedFiscalPeriod(cboPeriod)
            Else
                ' Extensions are removed case-insensitively and only at the end: "Report.XLSX"
                ' becomes "Report", and "a.xls.xlsx" loses ".xlsx" then ".xls" to become "a".
                sLocationFile = System.Text.RegularExpressions.Regex.Replace(sLocationFile, "\.xlsx$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                sLocationFile = System.Text.RegularExpressions.Regex.Replace(sLocationFile, "\.xls$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            End If
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sLocationFile)

            ' The workbook is then reopened as sLocation\name.xls, so the export must leave an
            ' .xls file under the cleaned name.
            Call New clsTrxAdvIntercoStockImportBatch().gf_ExecuteExcel(True, New Microsoft.Reporting.WinForms.ReportViewer, lDataSet, sReportName, sDs, sRptName, sLocationFile, sFileName, sFolder, sLocation)
            ObjWb = objExcel.Workbooks.Open(sLocation & "\" & sLocationFile & ".xls")

            ' The first title depends on the row kind; the other four titles are fixed.
            sSheetTitles(0) = If(blnIsGroup, "Consolidated Statement of Cash Flows (Simulation)", "Statement of Cash Flows (Simulation)")
            ' Sheet1 to Sheet5 receive the names in sSheetNames, which line up with the first five
            ' table names of gf_ProcessData in the same order.
            For iSheet As Integer = 0 To 4
                objSheet = ObjWb.Sheets.Item("Sheet" & (iSheet + 1))
                If iSheet = 0 Then
                    ' Columns go right to left so each letter still names an original column.
                    objSheet.Range("E1").EntireColumn.Delete()
                    objSheet.Range("D1").EntireColumn.Delete()
                    objSheet.Range("C1").EntireColumn.Delete()
                    ' The four stacked headings end as: row 1 entity name, row 2 sheet title, row
                    ' 3 date line, row 4 blank, with the report below.
                    ps_InsertHeading(objSheet, "")
                    ps_InsertHeading(objSheet, resourcesError.GetString("PLReportMonthly") & " " & Format(sEndDate, "dd MMM yyyy"))
                Else
                    ' The other four sheets lose their first row instead of columns, and their
                    ' date uses the full month name where sheet one uses three letters.
                    objSheet.Range("A1", "A1").EntireRow.Delete()
                    ps_InsertHeading(objSheet, "")
                    ps_InsertHeading(objSheet, resourcesError.GetString("BSReportTitle") & " " & Format(sEndDate, "dd MMMM yyyy"))
                End If
                ps_InsertHeading(objSheet, sSheetTitles(iSheet))
                ps_InsertHeading(objSheet, sEntityName)
                ' Renamed only after the headings are in; gf_FreezePanel and the deletions below
                ' address these sheets by the new names.
                objSheet.Name = sSheetNames(iSheet)
                objSheet.Tab.ColorIndex = iColours(iSheet)
            Next

            ' Every other sheet is a sub category supporting schedule: its first texts move into
            ' column A, the sub category code names the sheet, and the variance table colours it.
            Dim dtVariance As DataTable = lDataSet.Tables(lDataSet.Tables.IndexOf("dtExportCFSimulationSSVariance"))
            ' Covers all sheets, the five named ones included. Activation is needed because
            ' gridlines and FreezePanes act on the active window.
            For Each Sheet As Microsoft.Office.Interop.Excel.Worksheet In ObjWb.Worksheets
                Sheet.Activate()
                objExcel.ActiveWindow.DisplayGridlines = True
                ' Any sheet not in sSheetNames is a sub category supporting schedule.
                If Array.IndexOf(sSheetNames, Sheet.Name) < 0 Then
                    With Sheet
                        ' Unmerging first lets the copies and the row and column deletions work on
                        ' single cells.
                        .Range("A1", "C5000").UnMerge()
                        ' Column A's first three texts are copied to column B before column A is
                        ' deleted. The text first in A2 thus ends in A1 after one row and one
                        ' column go, and the text first in A3 follows it.
                        .Cells(1, 2) = .Cells(1, 1)
                        .Cells(2, 2) = .Cells(2, 1)
                        .Cells(3, 2) = .Cells(3, 1)
                        .Range("A1").EntireRow.WrapText = False
                        .Range("A2").EntireRow.WrapText = False
                        .Range("A3").EntireRow.WrapText = False
                        .Range("A1", "A1").EntireRow.Delete()
                        .Columns(1).delete()
                        ' The Range follows the cells as rows are deleted, so objRange.Cells(1)
                        ' always reads the current first cell.
                        Dim objRange As Microsoft.Office.Interop.Excel.Range = .Range("A1", "A2000")
                        Dim sSheetName As String = objRange.Cells(1).text
                        clsExtended.gs_ReplaceExcelWorksSheetNameNotAllowSpecialChar(sSheetName)
                        ' Excel rejects a duplicate or too long sheet name; that error ends the
                        ' report through the Catch.
                        .Name = sSheetName
                        .Range("A1", "A1").EntireRow.Delete()
                        Dim sSheetTitle As String = objRange.Cells(1).text
                        .Range("A1", "A1").EntireRow.Delete()
                        ps_InsertHeading(Sheet, resourcesError.GetString("BSReportTitle") & " " & Format(sEndDate, "dd MMMM yyyy"))
                        ps_InsertHeading(Sheet, sSheetTitle)
                        ps_InsertHeading(Sheet, "CF Simulation Sub Category Supporting Schedule")
                        ' Freezing at C6 keeps the five rows above and the first two columns in
                        ' view.
                        .Range("C6").Select()
                        objExcel.ActiveWindow.FreezePanes = True

                        ' Matched on the cleaned sheet name with quotes doubled for the filter
                        ' syntax. If cleaning changed the code, no row is found and the sheet
                        ' keeps its default tab and visibility.
                        Dim DRows() As DataRow = dtVariance.Select("SubCategoryCode = '" & sSheetName.Replace("'", "''") & "'")
                        If DRows.Length > 0 Then
                            ' A non-zero variance colours the tab. A zero variance hides the sheet
                            ' only when chkHideVariance is ticked. A missing row changes neither.
                            If IsDBNumberNull(DRows(0)("TranxAmount")) <> 0 Then
                                .Tab.ColorIndex = 3
                            ElseIf chkHideVariance.Checked Then
                                .Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetHidden
                            End If
                        End If
                    End With
                End If
            Next

            ' Done before the error sheets may be deleted, since these calls address them by name.
            clsExtended.gf_FreezePanel("B5", ObjWb.Sheets.Item("CFSimulation"), objExcel, ObjWb)
            clsExtended.gf_FreezePanel("E6", ObjWb.Sheets.Item("CFSourceDataError"), objExcel, ObjWb)
            clsExtended.gf_FreezePanel("E6", ObjWb.Sheets.Item("NonCashError"), objExcel, ObjWb)
            If chkExcludeErrorTrackingWS.Checked Then
                ' Alerts are turned off so Excel deletes the sheets without asking for
                ' confirmation.
                objExcel.DisplayAlerts = False
                ObjWb.Sheets.Item("MissingCF").Delete()
                ObjWb.Sheets.Item("CFSourceDataError").Delete()
                ObjWb.Sheets.Item("NonCashError").Delete()
            End If
            ' The workbook is saved with the statement sheet selected, so it opens on that sheet.
            ObjWb.Sheets.Item("CFSimulation").Select()
            ' Saved in place under the name it was opened with.
            ObjWb.Save()
            clsExtended.gf_KillExcelProcess(objExcel, ObjWb)
            Return True

        Catch ex As Exception
            sErrorMsg = ex.Message
            ' A locked file, usually because the workbook is already open, gets a shorter message.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            blnContinue = False
            ' Alerts are turned off so closing Excel after a failure raises no prompt.
            objExcel.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(objExcel, ObjWb)
            Return False
        End Try
    End Function

#End Region

End Class
