' Builds batches of cash flow simulation workbooks, one per selected entity, for a Windows form.
' gf_IntializeForm binds the lookups and gf_dgvInitialize fills the grid with the group's
' entities. The gf_Validate overloads check the inputs, and gf_SaveRecord replaces any batch of
' the same name inside one transaction by deleting it and then writing a header plus one detail
' row per ticked entity. gf_RetrieveRecord loads a saved batch back into the controls and the
' grid. For each entity, gf_ProcessData runs the simulation procedure and names its six result
' tables by position. gf_ProcessReport then renders those tables and reopens the .xls to add
' headings, rename, colour or hide sheets, and remove the error sheets on request.
Imports DrateTix
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports System.Text.RegularExpressions
Imports FMergeBusiness

''' <summary>
''' Inherits clsData, whose GroupId (read as MyBase.GroupId below) scopes every query and procedure
''' call here except the cash flow method lookup.
''' </summary>
Public Class clsBatchCFSimulationForeign
    Inherits clsData


#Region "Declare Variable"
    ''' <summary>
    ''' Filled from clsData.strCashFlowTransactionYearType by gf_IntializeForm, which shows it in
    ''' lblPeriod.
    ''' </summary>
    Public pgTransactionCashFlowYearType As String
    ''' <summary>
    ''' Used only by gf_ProcessReport, whose gf_ExecuteExcel call renders the dataset to the
    ''' workbook file that is reopened and formatted afterwards.
    ''' </summary>
    Dim pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Supplies the period part of the default file name that gf_ProcessReport builds when a row
    ''' has no file name.
    ''' </summary>
    Dim pclsCommonUseCode As New clsCommonUseCode
    ''' <summary>
    ''' Gives gf_ProcessReport the entity short name used in the default file name.
    ''' </summary>
    Dim pclsBatchRptAdvIntercoDetails As New clsBatchRptAdvIntercoDetails
    ''' <summary>
    ''' Looks up the period end date that gf_ProcessReport prints in the heading rows of every
    ''' sheet.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod
#End Region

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
    ''' Function to initialize the form for the first time use
    ''' </summary>
    ''' <param name="cboEntity">Control FMerge_Lookup</param>
    ''' <param name="cboPeriod">Control FMerge_Lookup</param>
    ''' <param name="cboBatch">Control FMerge_Lookup</param>
    ''' <param name="lblPeriod">Control Label</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, _
                              ByRef cboPeriod As FMerge_LookUp, _
                              ByRef cboBatch As FMerge_LookUp, _
                              ByRef lblPeriod As System.Windows.Forms.Label, _
                              ByRef cboMethod As FMerge_LookUp) As Boolean


        Try

            ' Read before lblPeriod is set below, so the label shows the year type that is current
            ' when the form opens.
            pgTransactionCashFlowYearType = clsData.strCashFlowTransactionYearType

            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' Joins the entity history to the entity master, so only entities with history
                ' rows appear in this lookup. The grid built by gf_dgvInitialize reads
                ' M_Entity_Main alone.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, " & _
                             " IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code" & _
                             " FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' The grouping returns one row per entity even when the history table holds
                ' several rows for it. The GROUP BY is carried inside the where clause text, ahead
                ' of OrderBy.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                ' Shows the description, but the other query columns stay readable by name:
                ' gf_ProcessData reads the selected code with
                ' cboEntity.Text("Fin_Entity_Main_Code").
                .ReturnValue = "Description"
            End With

            With cboBatch
                .ConnectionString = clsConnection.strConnection
                ' Lists the saved batch names of the current group. The name typed or picked here
                ' is what gf_RetrieveRecord looks up and what gf_SaveRecord receives as the batch
                ' name.
                .SetQuerry = "SELECT BatchName AS Description FROM Trx_CF_SimulationForex_Batch_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & GroupId & "' ORDER BY BatchName"
                .ReturnValue = "Description"
                ' Text validation is switched off on this lookup only. The other lookups keep
                ' their default setting.
                .AllowTextValidating = False
            End With

            ' The shared helper fills the period lookup. gf_ProcessData and gf_ProcessReport later
            ' read its Fin_Period_Code column.
            Call clsExtended.gf_retrieveCashFlowLookUpPeriod(cboPeriod, "")

            lblPeriod.Text = pgTransactionCashFlowYearType

            '-----Initialize the cboMethod-----

            With cboMethod
                .ConnectionString = clsConnection.strConnection
                ' Lists the system parameters of type CFMethod. gf_SaveRecord and gf_ProcessData
                ' send the selected ParameterID, not the description.
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='CFMethod'"
                .ReturnValue = "Description"
                ' Preselects the entry whose ParameterID is "100". gf_RetrieveRecord uses the same
                ' ReturnID call to restore the method stored with a batch.
                .ReturnID("100", "ParameterID")
            End With


        Catch ex As Exception
            ' Any failure while binding controls goes to the shared handler, flagged True.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Initialize the datagridview, query the entity listing
    ''' </summary>
    ''' <param name="dgvSummary">FMerge_DataGridView</param>
    ''' <returns>true / false</returns>
    ''' <remarks></remarks>
    Function gf_dgvInitialize(ByRef dgvSummary As FMerge_DataGridViewEntry) As Boolean

        Dim dtt As New DataSet
        Dim strSql As String
        Dim iLoop As Integer
        Try

            ' Clearing both rows and columns lets the method run again and rebuild the grid from
            ' scratch without duplicating columns.
            With dgvSummary
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "Entity"
                .Columns(0).Name = "Entity"
                ' This is the column Tag. Each cell's Tag in this column gets the entity code
                ' itself (see the fill loop below).
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                ' Width follows the header length: "Entity" has 6 characters, so 6 × 8 = 48.
                .Columns(0).Width = (Len(.Columns(0).HeaderText) * 8)
                .Columns(0).ReadOnly = True

                ' The file name column is editable. An empty value makes gf_ProcessReport build a
                ' default name, and any text is trimmed and stripped of an .xls/.xlsx ending
                ' there.
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "File Name"
                .Columns(1).Name = "FileName"
                .Columns(1).Width = 180

                ' Progress bar cells, read-only here, updated by the caller while the batch runs.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(2).HeaderText = "Progress"
                .Columns(2).Name = "Progress"
                ' "Progress" has 8 characters, so 8 × 16 = 128.
                .Columns(2).Width = (Len(.Columns(2).HeaderText) * 16)
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(3).HeaderText = "Status"
                .Columns(3).Name = "Status"
                ' "Status" has 6 characters, so 6 × 28 = 168.
                .Columns(3).Width = (Len(.Columns(3).HeaderText) * 28)
                .Columns(3).ReadOnly = True

                ' The tick column drives everything downstream: validation requires one ticked
                ' row, save writes only ticked rows, and retrieve ticks the batch's entities.
                .Columns.Insert(4, New DataGridViewCheckBoxColumn)
                .Columns(4).HeaderText = "Select"
                ' "Select" has 6 characters, so 6 × 10 = 60.
                .Columns(4).Width = (Len(.Columns(4).HeaderText) * 10)
                .Columns(4).Name = "Select"
                .Columns(4).ReadOnly = False

                ' With no new-row placeholder, Rows.Count equals the number of entities, which is
                ' what the loops in validation, save and retrieve walk over.
                .AllowUserToAddRows = False
                .RowHeadersVisible = False

            End With

            ' Lists every entity of the group, ordered by description. Grid row i therefore
            ' matches result row i.
            strSql = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) " & _
                        "WHERE Group_Code = '" & GroupId & "' " & _
                        "ORDER BY Description"

            dtt = gf_ExecuteDataset(strSql)
            With dtt
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds all blank rows in one call, then fills them by index. This
                            ' relies on the grid having just been cleared, so that row indexes
                            ' start at 0.
                            dgvSummary.Rows.Add(.Rows.Count)
                            For iLoop = 0 To .Rows.Count - 1
                                dgvSummary.Rows(iLoop).Cells("Entity").Value() = .Rows(iLoop).Item("Description")
                                ' The entity code lives in the cell Tag. gf_SaveRecord sends it as
                                ' @EntityCode, gf_RetrieveRecord matches it against EntityCode,
                                ' and gf_ProcessReport uses it for the short name.
                                dgvSummary.Rows(iLoop).Cells("Entity").Tag = .Rows(iLoop).Item("Fin_Entity_Main_Code")
                            Next
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Function to do user input validation
    ''' </summary>
    ''' <param name="ErrorProvider">Object</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                         ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                         ByRef cboBatch As DrateTix.FMerge_LookUp, _
                         ByRef txtLocation As DrateTix.FMerge_TextBox, _
                         ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                         ByRef cboLevel As DrateTix.FMerge_LookUp, _
                         ByRef cboMethod As DrateTix.FMerge_LookUp, _
                         Optional ByVal sType As String = "Save") As Boolean

        Dim iSelect As Integer
        Dim iLoop As Integer
        Try
            ' Starts as valid. Each failing check sets False and jumps to ExitFunc, so only the
            ' first problem found is flagged on the form.
            gf_Validate = True
            ErrorProvider.Clear()

            ' The batch name is checked only when sType is "Save" (the default). In "Process" mode
            ' it may be blank.
            If sType = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    GoTo ExitFunc
                ElseIf cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    GoTo ExitFunc
                End If
            End If

            ' The location overload clears the ErrorProvider again. It must run before any later
            ' SetError call, or that error would be wiped.
            If gf_Validate(ErrorProvider, txtLocation) = False Then
                gf_Validate = False
                GoTo ExitFunc
            End If

            ' The period is required only in "Process" mode, because only processing reads
            ' cboPeriod.
            If sType = "Process" Then

                If cboPeriod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                    gf_Validate = False
                    GoTo ExitFunc
                End If

            End If

            ' Level and method are required in every mode, since both are saved with the batch and
            ' sent to the simulation procedure.
            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, clsError.resourcesError.GetString("InvalidLevel"))
                gf_Validate = False
                GoTo ExitFunc
            End If

            If cboMethod.Text.Trim = "" Then
                ErrorProvider.SetError(cboMethod, clsError.resourcesError.GetString("InValidCFMethod"))
                gf_Validate = False
                GoTo ExitFunc
            End If

            ' Counts ticked rows but leaves the loop at the first one, so iSelect ends as 0 or 1.
            ' An unset check cell evaluates as not ticked.
            iSelect = 0

            With dgvDetail

                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        If .Rows(iLoop).Cells("Select").Value Then
                            iSelect = iSelect + 1
                            Exit For
                        End If
                    Next
                End If

            End With

            ' With no ticked row the error is attached to the grid itself.
            If iSelect = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                GoTo ExitFunc
            End If

            gf_Validate = True


        Catch ex As Exception
            ' An exception is logged without the True flag used elsewhere and counts as a failed
            ' validation.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
' Every early exit lands here with gf_Validate already set to False.
ExitFunc:
    End Function

    ''' <summary>
    ''' Function to do user input validation
    ''' </summary>
    ''' <param name="ErrorProvider">Object</param>
    ''' <param name="txtLocation">Text Box</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                         ByRef txtLocation As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ' Clears every error on the provider, including ones set by the caller before this
            ' call.
            ErrorProvider.Clear()

            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("LocationBlank"))
                ' Only the blank case moves focus to the box. A missing folder just marks it.
                txtLocation.Focus()
                gf_Validate = False
                GoTo ExitFunc
            End If

            ' The folder must already exist. A path that is not blank but does not exist fails
            ' here.
            If CheckFolderExists(txtLocation.Text) = False Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                GoTo ExitFunc
            End If

            gf_Validate = True

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
ExitFunc:
    End Function

    ''' <summary>
    ''' Function to validate the data to copy into another batch
    ''' </summary>
    ''' <param name="dgvDetails">Data Grid View</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim iLoop As Integer
        Try
            ' Starts as False and becomes True at the first row that has file name text or a tick.
            ' An empty grid, or a grid with no names and no ticks, gives False.
            gf_ValidateCopy = False

            With dgvDetails
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        With .Rows(iLoop)
                            ' Both tests are evaluated (Or, not OrElse). A row counts if either
                            ' one holds.
                            If IsDBStrNull(.Cells("FileName").Value) <> "" Or .Cells("Select").Value = True Then
                                gf_ValidateCopy = True
                                Exit Function
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            ' An exception also gives False and is not passed to the error handler.
            gf_ValidateCopy = False
        End Try
    End Function

    ''' <summary>
    ''' Procedure to save current batch
    ''' </summary>
    ''' <param name="strBatchName">String</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                           ByRef strBatchName As String, ByRef txtLocation As DrateTix.FMerge_TextBox, _
                           ByRef chkHideVarince As System.Windows.Forms.CheckBox, ByRef sFormName As String, _
                           ByRef chkHideSubEntityNoData As System.Windows.Forms.CheckBox, _
                           ByRef cboMethod As DrateTix.FMerge_LookUp, _
                           ByRef cboLevel As DrateTix.FMerge_LookUp, _
                           ByRef chkExcludeErrorTrackingWS As System.Windows.Forms.CheckBox) As Boolean

        Dim sParamHeader As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
        Dim sParamDirectory As New SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
        Dim sParamBatchName As New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
        Dim sParamLoginCode As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
        Dim sParamHideVariance As New SqlClient.SqlParameter("@HideVariance", SqlDbType.Bit)
        Dim sParamHideSubEntityNoData As New SqlClient.SqlParameter("@HideSubEntityNoData", SqlDbType.Bit)
        Dim sParamMethod As New SqlClient.SqlParameter("@CFMethod", SqlDbType.Int)
        Dim sParamLevel As New SqlClient.SqlParameter("@ViewLevel", SqlDbType.Int)
        Dim sParamExcludeErrorTrackingWS As New SqlClient.SqlParameter("@ExcludeErrorTrackingWS", SqlDbType.Bit)
        ' The output parameter receives the code of the newly inserted header. The detail inserts
        ' use it to link each entity row to that header.
        Dim sParamBatchCode As New SqlClient.SqlParameter("@Fin_CF_SimulationForex_Batch_ReturnCode", SqlDbType.Int)

        Dim iSelect As Integer
        ' The variable is reused: it holds the delete procedure first, then the header insert and
        ' the detail insert names.
        Dim strStoreProcedure As String = "Finproc_Trx_CF_SimulationForex_Batch_Delete"
        Dim iLoop As Integer
        Dim iCount As Integer

        Try
            ' Everything up to gf_CommitTrans runs after gf_BeginTrans. Any exception reaches
            ' gf_RollbackTrans in the Catch, and so do the two audit failures.
            gf_BeginTrans()

            sParamHeader.Value = GroupId
            ' The group and name parameters set here are passed to both the delete and the header
            ' insert.
            sParamBatchName.Value = strBatchName

            ' A "Delete" audit entry is written only when a batch with this name already exists. A
            ' failed audit insert rolls back and returns False before anything is deleted.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If

            ' The delete procedure runs even when no batch with this name was found.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProcedure, sParamHeader, sParamBatchName)

            ' Checks for at least one ticked row. With none, the existing batch is deleted and
            ' nothing is inserted, and the deletion is still committed.
            iSelect = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iLoop = 0 To .Rows.Count - 1
                        If .Rows(iLoop).Cells("Select").Value = True Then
                            iSelect = iSelect + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If iSelect <> 0 Then
                ' The "Insert" audit entry comes before the inserts. If it fails, the deletion
                ' above is rolled back too.
                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                strStoreProcedure = "Finproc_Trx_CF_SimulationForex_Batch_MainInsert"
                sParamDirectory.Value = Trim(txtLocation.Text)
                sParamLoginCode.Value = LoginId
                sParamHideVariance.Value = chkHideVarince.Checked
                sParamHideSubEntityNoData.Value = chkHideSubEntityNoData.Checked
                ' Text("ParameterID") reads the ID column of the selected entry. The same applies
                ' to cboLevel on the next line.
                sParamMethod.Value = cboMethod.Text("ParameterID")
                sParamLevel.Value = cboLevel.Text("ParameterID")
                sParamExcludeErrorTrackingWS.Value = chkExcludeErrorTrackingWS.Checked

                ' Marked as output so its Value holds the new header code after the call.
                sParamBatchCode.Direction = ParameterDirection.Output

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProcedure, sParamHeader, sParamDirectory, sParamBatchName, sParamLoginCode, sParamHideVariance, sParamHideSubEntityNoData, sParamMethod, sParamLevel, sParamExcludeErrorTrackingWS, sParamBatchCode)

                Dim sParamDetailHeaderCode As New SqlClient.SqlParameter("@Fin_CF_SimulationForex_Batch_Code", SqlDbType.Int)
                Dim sParamEntity As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                Dim sParamFileName As New SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 255)

                strStoreProcedure = "Finproc_Trx_CF_SimulationForex_Batch_DetailInsert"

                ' The header code is copied once. Each detail insert below reuses this parameter
                ' and the same parameter objects with new values.
                sParamDetailHeaderCode.Value = sParamBatchCode.Value

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For iCount = 0 To .Rows.Count - 1
                            If .Rows(iCount).Cells("Select").Value = True Then
                                ' The entity code comes from the cell Tag set by gf_dgvInitialize,
                                ' and the file name is trimmed, so a row with no name saves an
                                ' empty string.
                                sParamEntity.Value = .Rows(iCount).Cells("Entity").Tag
                                sParamFileName.Value = Trim(IsDBStrNull(.Rows(iCount).Cells("FileName").Value))

                                ' Called once per ticked row. Unticked rows are not stored, so
                                ' gf_RetrieveRecord later unticks them.
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProcedure, sParamDetailHeaderCode, sParamEntity, sParamFileName)
                            End If
                        Next
                    End If
                End With

            End If

            ' Commit happens only after the delete, both audits and every detail insert have
            ' returned.
            gf_CommitTrans()

            gf_SaveRecord = True

        Catch ex As Exception
            ' Rolls back whatever ran since gf_BeginTrans, then reports the error and returns
            ' False.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Function to retrieve delete record through business logic checking
    ''' </summary>
    ''' <returns>1 when the batch exists, otherwise 0</returns>
    ''' <remarks></remarks>
    Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer

        Dim dtt As DataSet
        Dim strSql As String
        Dim iNoOfBatch As Integer
        Dim strBatchName As String

        Try

            dtt = New DataSet
            gf_RetrieveDeleteRecord = 0

            ' Doubles single quotes before the name is put into the SQL text, so a name like Q1's
            ' becomes Q1''s inside the quotes.
            strBatchName = sBatchName.Replace("'", "''")

            ' Counts matching header rows within the current group. Only whether the count is
            ' above zero is used.
            strSql = "SELECT COUNT(*) as NoOfBatch " & _
                     "FROM Trx_CF_SimulationForex_Batch_Main WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & MyBase.GroupId & "' " & _
                     "AND BatchName = '" & strBatchName & "'"

            dtt = gf_ExecuteDataset(strSql)
            With dtt
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Any count above zero maps to 1. A count of 2 from duplicate names
                            ' also returns 1.
                            iNoOfBatch = .Rows(0).Item("NoOfBatch")

                            If iNoOfBatch > 0 Then
                                gf_RetrieveDeleteRecord = 1
                            Else
                                gf_RetrieveDeleteRecord = 0
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' A failed query reads as "no batch", so gf_SaveRecord then skips the Delete audit
            ' entry.
            gf_RetrieveDeleteRecord = 0
        End Try
    End Function

    ''' <summary>
    ''' Fucntion to retrieve record from the database
    ''' </summary>
    ''' <param name="cboMethod">FMerge_Lookup Control</param>
    ''' <param name="dgvDetail">FMerge_DataGridView</param>
    ''' <param name="cboBatch">FMerge_Lookup</param>
    ''' <param name="chkAll">Check Box (EntityList)</param>
    ''' <param name="txtLocation">Text Box</param>
    ''' <param name="chkHideVariance">Check Box</param>
    ''' <param name="cboLevel"></param>
    ''' <param name="chkExcludeErrorTrackingWS">Check Box</param>
    ''' <param name="bBatchValidate"></param>
    ''' <param name="chkShowAll"></param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, _
                               ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef chkAll As System.Windows.Forms.CheckBox, _
                               ByRef chkHideVariance As System.Windows.Forms.CheckBox, ByRef chkHideSubEntityNoData As System.Windows.Forms.CheckBox, _
                               ByRef cboMethod As DrateTix.FMerge_LookUp, ByRef cboLevel As DrateTix.FMerge_LookUp, _
                               ByRef chkExcludeErrorTrackingWS As System.Windows.Forms.CheckBox, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, _
                               Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        'Declare variable for checking entity input by user
        Dim dtt As DataSet
        Dim dttTable As DataTable
        Dim sParamHeader As New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
        Dim sParamName As New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
        Dim strStoreProcedure As String = "Finproc_Trx_CF_SimulationForex_Batch_Select"
        Dim DRows() As DataRow
        Dim iLoop As Integer
        Dim iCount As Integer

        Try

            sParamHeader.Value = GroupId
            ' The batch name goes in as a parameter, so quotes need no doubling here, unlike
            ' gf_RetrieveDeleteRecord.
            sParamName.Value = cboBatch.Text

            ' The code reads the header fields (directory, method, level, flags) from the first
            ' row of table 0 and the per-entity FileName by EntityCode across all its rows.
            dtt = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoreProcedure, sParamHeader, sParamName)


            ' In check-only mode the call reports whether the batch has rows and touches no
            ' controls or ByRef flags.
            If bIsValidatedData = True Then
                With dtt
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
                With dtt
                    If .Tables.Count > 0 Then
                        ' A found batch unticks chkAll, and chkShowAll when one was passed, then
                        ' sets bBatchValidate True for the caller.
                        If .Tables(0).Rows.Count > 0 Then
                            dttTable = dtt.Tables(0)
                            If chkShowAll IsNot Nothing Then
                                chkShowAll.Checked = False
                            End If
                            chkAll.Checked = False
                            bBatchValidate = True
                        Else
                            ' No rows, or no table at all, leaves bBatchValidate False.
                            If bBatchValidate = True Then
                                bBatchValidate = False
                            End If
                        End If
                    Else
                        If bBatchValidate = True Then
                            bBatchValidate = False
                        End If
                    End If
                End With
                ' The grid is filled only if it already has rows from gf_dgvInitialize and the
                ' batch returned rows.
                With dgvDetail
                    If .Rows.Count > 0 Then
                        If dtt.Tables(0).Rows.Count > 0 Then
                            ' The box takes the batch name as stored, replacing whatever the user
                            ' typed.
                            cboBatch.Text = CStr(dtt.Tables(0).Rows(0).Item("BatchName"))

                            txtLocation.Text = IsDBStrNull(Trim(CStr(dtt.Tables(0).Rows(0).Item("DefaultDirectory"))))
                            ' Restores method and level by their stored ParameterID, the same
                            ' lookup call used at initialization for the default method.
                            cboMethod.ReturnID(CStr(dtt.Tables(0).Rows(0).Item("CFMethod")), "ParameterID")
                            cboLevel.ReturnID(CStr(dtt.Tables(0).Rows(0).Item("ViewLevel")), "ParameterID")
                            chkHideVariance.Checked = CBool(dtt.Tables(0).Rows(0).Item("HideVariance"))
                            chkHideSubEntityNoData.Checked = CBool(dtt.Tables(0).Rows(0).Item("HideSubEntityNoData"))
                            chkExcludeErrorTrackingWS.Checked = CBool(dtt.Tables(0).Rows(0).Item("ExcludeErrorTrackingWS"))

                            For iLoop = 0 To .Rows.Count - 1

                                ' Builds a numeric filter from the row's entity code. A Tag of 15
                                ' gives "EntityCode=15", and only the first matching row is used.
                                DRows = dtt.Tables(0).Select("EntityCode=" & .Rows(iLoop).Cells("Entity").Tag)

                                If DRows.Length > 0 Then
                                    ' An entity in the batch gets its stored file name, trimmed,
                                    ' and is ticked.
                                    .Rows(iLoop).Cells("FileName").Value = Trim(IsDBStrNull(DRows(0).Item("FileName")))
                                    .Rows(iLoop).Cells("Select").Value = True
                                Else
                                    ' Entities not in the batch are cleared and unticked, so ticks
                                    ' or names left from an earlier batch do not carry over.
                                    .Rows(iLoop).Cells("FileName").Value = ""
                                    .Rows(iLoop).Cells("Select").Value = False
                                End If
                            Next
                        End If
                    End If
                End With


                ' When a batch was loaded, unticked rows are hidden, so the grid shows only the
                ' batch's entities. With no batch found, row visibility is left as it was.
                With dtt
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            For iCount = 0 To CInt(dgvDetail.RowCount) - 1
                                If dgvDetail.Rows(iCount).Cells("Select").Value = False Then
                                    dgvDetail.Rows(iCount).Visible = False
                                Else
                                    dgvDetail.Rows(iCount).Visible = True
                                End If
                            Next
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Procedure to process data from server
    ''' </summary>
    ''' <param name="lDataSet">Data set</param>
    ''' <param name="blnContinue">Boolean</param>
    ''' <param name="sErrorMsg">String</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Function gf_ProcessData(ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef lDataSet As DataSet, _
                            ByRef blnContinue As Boolean, ByRef sErrorMsg As String, ByRef chkHideSubEntityNoData As System.Windows.Forms.CheckBox, _
                            ByRef cboMethod As DrateTix.FMerge_LookUp, _
                            ByRef cboLevel As DrateTix.FMerge_LookUp, _
                            ByRef chkExcludeErrorTrackingWS As System.Windows.Forms.CheckBox) As Boolean

        Dim sParamGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
        Dim sParamEntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
        Dim sParamPeriod As New SqlClient.SqlParameter("@FinPeriod", SqlDbType.Int)
        Dim sParamHideSubEntityNoData As New SqlClient.SqlParameter("@HideSubEntityNoData", SqlDbType.Bit)
        Dim sParamMethod As New SqlClient.SqlParameter("@Method", SqlDbType.Int)
        Dim sParamLevel As New SqlClient.SqlParameter("@ViewLevel", SqlDbType.Int)
        Dim sParamExcludeErrorTrackingWS As New SqlClient.SqlParameter("@ExcludeErrorTrackingWS", SqlDbType.Bit)
        Dim sParamFromDEE As New SqlClient.SqlParameter("@FromDEE", SqlDbType.Bit)

        ' Starts as True. Each failure path below sets False and an error message.
        gf_ProcessData = True

        Try

            sParamGroupCode.Value = GroupId
            ' The entity and period codes are read from named columns of the selected lookup rows,
            ' not from their display text.
            sParamEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            sParamPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            sParamHideSubEntityNoData.Value = chkHideSubEntityNoData.Checked
            sParamMethod.Value = cboMethod.Text("ParameterID")
            sParamLevel.Value = cboLevel.Text("ParameterID")
            sParamExcludeErrorTrackingWS.Value = chkExcludeErrorTrackingWS.Checked
            ' This screen always passes False for @FromDEE.
            sParamFromDEE.Value = False


            ' Replaces the caller's dataset through ByRef. The caller then hands this dataset to
            ' gf_ProcessReport.
            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                             "Movement_CF_SimulationForex", sParamGroupCode, _
                                                              sParamEntityCode, sParamPeriod, sParamHideSubEntityNoData, _
                                                              sParamMethod, sParamLevel, sParamExcludeErrorTrackingWS, sParamFromDEE)

            With lDataSet
                If .Tables.Count > 0 Then
                    ' Exactly six tables are required and are named by position. gf_ProcessReport
                    ' looks up "dtExportCFSimulationSSVariance" by this name, so the order of the
                    ' procedure's results matters.
                    If .Tables.Count = 6 Then
                        Dim i As Integer
                        For i = 0 To .Tables.Count - 1

                            If i = 0 Then .Tables(i).TableName = "dtExportCFSimulation"
                            If i = 1 Then .Tables(i).TableName = "dtExportCFSimulationSSVariance"
                            If i = 2 Then .Tables(i).TableName = "dtExportCFSimulationMissingCF"
                            If i = 3 Then .Tables(i).TableName = "dtExportCFSimulationCFDataError"
                            If i = 4 Then .Tables(i).TableName = "dtExportCFSimulationNonCashError"
                            If i = 5 Then .Tables(i).TableName = "dtExportCFSimulationSS"

                        Next
                    Else
                        ' Any other count stops the batch with a count message; for example, 4
                        ' tables gives "Export 4 table out of 6 table".
                        blnContinue = False
                        sErrorMsg = "Error occur while process cash flow simulation data" & Chr(13) & Chr(10) & _
                                    "Export " & .Tables.Count & " table out of 6 table"
                        Return False
                    End If
                Else
                    ' No tables at all gives the same message with 0.
                    blnContinue = False
                    sErrorMsg = "Error occur while process cash flow simulation data" & Chr(13) & Chr(10) & _
                                "Export 0 table out of 6 table"
                    Return False
                End If
            End With

        Catch ex As Exception
            ' An exception sets False and the message but does not set blnContinue to False,
            ' unlike the two count failures.
            gf_ProcessData = False
            sErrorMsg = ex.Message
        End Try


    End Function

    ''' <summary>
    ''' Procedure to process report
    ''' </summary>
    ''' <param name="dgvDetail"></param>
    ''' <param name="lDataSet"></param>
    ''' <param name="intRow"></param>
    ''' <param name="sLocation"></param>
    ''' <param name="cboPeriod"></param>
    ''' <param name="blnContinue"></param>
    ''' <param name="sErrorMsg"></param>
    ''' <param name="chkHideVariance"></param>
    ''' <param name="chkExcludeErrorTrackingWS"></param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Function gf_ProcessReport(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef lDataSet As DataSet, ByRef intRow As Integer, _
                              ByRef sLocation As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef blnContinue As Boolean, ByRef sErrorMsg As String, _
                              ByRef chkHideVariance As System.Windows.Forms.CheckBox, ByRef chkExcludeErrorTrackingWS As System.Windows.Forms.CheckBox) As Boolean
        ' A fresh Excel application is created for each entity. Both the success path and the
        ' Catch close it through gf_KillExcelProcess.
        Dim objExcel As New Microsoft.Office.Interop.Excel.Application
        Dim ObjWb As Microsoft.Office.Interop.Excel.Workbook
        Dim ObjWsMain, ObjWsSummary, ObjWsMissingCF, ObjWsCFSourceDataError, ObjWsNonCashError As Microsoft.Office.Interop.Excel.Worksheet
        Dim objRange As Microsoft.Office.Interop.Excel.Range
        ' The report viewer is the renderer handed to gf_ExecuteExcel, which writes the dataset
        ' into the workbook that is formatted below.
        Dim objRpView As Microsoft.Reporting.WinForms.ReportViewer
        Dim bNoService As Boolean = False
        Dim sRptName As String
        Dim sDs As String
        Dim sEntity As String
        Dim sEntityCode As String
        Dim sLocationFile As String
        Dim sFileName As String
        Dim sFolder As String = ""
        Dim sSheetName As String
        Dim sSheetTitle As String

        Try

            'Create item for the datagrid
            gf_ProcessReport = True
            sErrorMsg = ""
            sFolder = ""

            '-----Initialization-----
            objRpView = New Microsoft.Reporting.WinForms.ReportViewer

            '-----Create System Log Report-----
            'Follow the naming convention
            sRptName = "CashFlow_SimulationReport.rdlc"
            ' These fixed values are passed straight through to gf_ExecuteExcel and are not used
            ' anywhere else in this method.
            sDs = "DS_Temp_Rpt_QuanliyingSummary"
            sEntityCode = "TemplateReport"
            sFileName = "ABC"

            ' intRow selects the grid row being processed: its Tag gives the entity code and its
            ' FileName cell the target name.
            sEntity = IsDBStrNull(dgvDetail.Rows(intRow).Cells("Entity").Tag)
            sLocationFile = IsDBStrNull(dgvDetail.Rows(intRow).Cells("FileName").Value)

            ' bNoService is set to False here and not changed later in this method, so the main
            ' heading always uses the first of its two texts.
            bNoService = False

            ' With no file name entered, the name is built as "CF_Simulation_ForeignSubsi_" +
            ' short name + "_" + CurrentYear + "_" + the selected period text. Short name ENT thus
            ' gives CF_Simulation_ForeignSubsi_ENT_<year>_<period>.
            If sLocationFile = "" Then

                Dim strEntityShortName As String = ""
                strEntityShortName = pclsBatchRptAdvIntercoDetails.gf_RetrieveEntityShortName(sEntity)
                sLocationFile = "CF_Simulation_ForeignSubsi_" & strEntityShortName & "_" & CurrentYear & "_" & _
                    pclsCommonUseCode.gf_RetriveExportSelectedFiscalPeriod(cboPeriod)

            Else

                Dim strStringName As String = sLocationFile
                ' Both patterns match only at the end of the name. Case is ignored, so "Report.XLS"
                ' gives "Report".
                strStringName = Regex.Replace(strStringName, "\.xlsx$", "", RegexOptions.IgnoreCase)
                ' Running the .xlsx replacement first means "Book.xls.xlsx" ends as "Book": the
                ' first pass gives "Book.xls" and this pass removes the rest.
                strStringName = Regex.Replace(strStringName, "\.xls$", "", RegexOptions.IgnoreCase)
                sLocationFile = strStringName

            End If

            ' Runs before rendering, so the same sLocationFile text is used to write the file and,
            ' below, to reopen it.
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sLocationFile)

            ' The code below opens sLocation\sLocationFile.xls and expects sheets named Sheet1 to
            ' Sheet5 plus any further schedule sheets.
            pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, objRpView, lDataSet, sEntityCode, sDs, sRptName, sLocationFile, sFileName, sFolder, sLocation)

            '-----Format-----
            'Format header
            ObjWb = objExcel.Workbooks.Open(sLocation & "\" & sLocationFile & ".xls")

            'Format Sheet1
            ObjWsMain = ObjWb.Sheets.Item("Sheet1")

            ' Sheet1 is the main statement. It gets three columns removed, four heading rows, a
            ' new name and a tab colour.
            With ObjWsMain

                '---Remove column C, D and E---
                .Range("E1").EntireColumn.Delete()
                ' Columns go right to left (E, then D, then C), so each letter still points at its
                ' original column. Deleting C first would shift D into C.
                .Range("D1").EntireColumn.Delete()
                .Range("C1").EntireColumn.Delete()

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = ""
                .Cells(1, 1).Font.Bold = True

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                ' The period end date is fetched for the selected Fin_Period_Code and formatted as
                ' day, short month name and four-digit year. The other sheets use the full month
                ' name (dd MMMM yyyy).
                .Cells(1, 1) = resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMM yyyy")

                .Cells(1, 1).Font.Bold = True

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                If bNoService = False Then
                    .Cells(1, 1) = "Statement of Cash Flows (Simulation Foreign Subsi)"
                Else
                    .Cells(1, 1) = "Consolidated Statement of Cash Flows (Simulation Foreign Subsi)"
                End If

                .Cells(1, 1).Font.Bold = True

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                ' The entity description comes from the grid cell value, while the Tag holds its
                ' code.
                .Cells(1, 1) = IsDBStrNull(dgvDetail.Rows(intRow).Cells("Entity").Value)
                .Cells(1, 1).Font.Bold = True


                'Rename the sheet
                .Name = "CFSimulationForeignSubsi"

                'Colour the worksheet
                .Tab.ColorIndex = 6
            End With

            '-----Format Sheet2-----
            ObjWsSummary = ObjWb.Sheets.Item("Sheet2")

            With ObjWsSummary

                '---Delete empty row---
                .Range("A1", "A1").EntireRow.Delete()

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = ""
                .Cells(1, 1).Font.Bold = True

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMMM yyyy")
                .Cells(1, 1).Font.Bold = True

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = "Summary of Cash Flow Sub Category Variance"
                .Cells(1, 1).Font.Bold = True

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = IsDBStrNull(dgvDetail.Rows(intRow).Cells("Entity").Value)
                .Cells(1, 1).Font.Bold = True

                'Rename the sheet
                .Name = "Summary"

                'Colour the worksheet
                .Tab.ColorIndex = 5
            End With

            '-----Format Sheet3-----
            ObjWsMissingCF = ObjWb.Sheets.Item("Sheet3")

            With ObjWsMissingCF

                '---Delete empty row---
                .Range("A1", "A1").EntireRow.Delete()

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = ""
                .Cells(1, 1).Font.Bold = True

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMMM yyyy")
                .Cells(1, 1).Font.Bold = True

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = "Summary of Omitted Cash Flow Sub Category"
                .Cells(1, 1).Font.Bold = True

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = IsDBStrNull(dgvDetail.Rows(intRow).Cells("Entity").Value)
                .Cells(1, 1).Font.Bold = True

                'Rename the sheet
                .Name = "MissingCF"

                'Colour the worksheet
                .Tab.ColorIndex = 45
            End With

            '-----Format Sheet4-----
            ObjWsCFSourceDataError = ObjWb.Sheets.Item("Sheet4")

            With ObjWsCFSourceDataError

                '---Delete empty row---
                .Range("A1", "A1").EntireRow.Delete()

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = ""
                .Cells(1, 1).Font.Bold = True

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMMM yyyy")
                .Cells(1, 1).Font.Bold = True

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = "Cash Flow Error - Cash Flow Source Data Entry"
                .Cells(1, 1).Font.Bold = True

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = IsDBStrNull(dgvDetail.Rows(intRow).Cells("Entity").Value)
                .Cells(1, 1).Font.Bold = True

                'Rename the sheet
                .Name = "CFSourceDataError"

                'Colour the worksheet
                .Tab.ColorIndex = 38
            End With

            '-----Format Sheet5-----
            ObjWsNonCashError = ObjWb.Sheets.Item("Sheet5")

            With ObjWsNonCashError

                '---Delete empty row---
                .Range("A1", "A1").EntireRow.Delete()

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = ""
                .Cells(1, 1).Font.Bold = True

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMMM yyyy")
                .Cells(1, 1).Font.Bold = True

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = "Cash Flow Error - Non Cash Item, Finance & Investment"
                .Cells(1, 1).Font.Bold = True

                '---Input the heading---
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = IsDBStrNull(dgvDetail.Rows(intRow).Cells("Entity").Value)
                .Cells(1, 1).Font.Bold = True

                'Rename the sheet
                .Name = "NonCashError"

                'Colour the worksheet
                .Tab.ColorIndex = 39
            End With

            'Loops Through the sHeetS
            For Each Sheet As Microsoft.Office.Interop.Excel.Worksheet In ObjWb.Worksheets
                ' Each sheet is activated first, because ActiveWindow settings such as gridlines
                ' and freeze panes apply to the active sheet only.
                Sheet.Activate()
                objExcel.ActiveWindow.DisplayGridlines = True

                ' Every sheet other than the five renamed ones is treated as a sub category
                ' supporting schedule and reshaped in the same way.
                If Sheet.Name <> "CFSimulationForeignSubsi" And Sheet.Name <> "Summary" And _
                   Sheet.Name <> "MissingCF" And Sheet.Name <> "CFSourceDataError" And _
                   Sheet.Name <> "NonCashError" Then

                    With Sheet

                        'Remove merged cells
                        .Range("A1", "C5000").UnMerge()

                        ' Copies A1:A3 into B1:B3 before column A is deleted. After the row and
                        ' column deletes, original A2 sits in A1 and original A3 in A2.
                        .Cells(1, 2) = .Cells(1, 1)
                        .Cells(2, 2) = .Cells(2, 1)
                        .Cells(3, 2) = .Cells(3, 1)

                        .Range("A1").EntireRow.WrapText = False
                        .Range("A2").EntireRow.WrapText = False
                        .Range("A3").EntireRow.WrapText = False

                        'Re-arrange the row header
                        .Range("A1", "A1").EntireRow.Delete()
                        .Columns(1).delete()


                        'Retrieve ceil value
                        objRange = .Range("A1", "A2000")

                        ' The first cell's text becomes the sheet name. After the character
                        ' replacement, the same string is the SubCategoryCode looked up in the
                        ' variance table below.
                        sSheetName = objRange.Cells(1).text

                        'Replace any characters that are not allowed in a sheet name
                        clsExtended.gs_ReplaceExcelWorksSheetNameNotAllowSpecialChar(sSheetName)

                        'Rename the sheet
                        .Name = sSheetName

                        'Show the gridline
                        objExcel.ActiveWindow.DisplayGridlines = True

                        '(Sheet Title)'Header'
                        .Range("A1", "A1").EntireRow.Delete()

                        ' Reads the first cell again after the row above was deleted, so the title
                        ' comes from the row that moved up into A1.
                        sSheetTitle = objRange.Cells(1).text

                        ' Removes the title row as well, then three headings are inserted. From
                        ' the top: schedule heading, sheet title, dated heading, then the data.
                        .Range("A1", "A1").EntireRow.Delete()

                        .Range("A1").EntireRow.Insert()

                        .Range("A1").EntireRow.WrapText = False

                        .Cells(1, 1) = resourcesError.GetString("BSReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate")), "dd MMMM yyyy")

                        .Cells(1, 1).Font.Bold = True

                        .Range("A1").EntireRow.Insert()
                        .Range("A1").EntireRow.WrapText = False
                        .Cells(1, 1) = sSheetTitle
                        .Cells(1, 1).Font.Bold = True

                        .Range("A1").EntireRow.Insert()
                        .Range("A1").EntireRow.WrapText = False
                        .Cells(1, 1) = "CF Simulation Foreign Subsi Sub Category Supporting Schedule"

                        .Cells(1, 1).Font.Bold = True

                        ' Selecting C6 on the active sheet and setting FreezePanes keeps the
                        ' heading rows and first two columns in view.
                        .Range("C6").Select()
                        objExcel.ActiveWindow.FreezePanes = True

                        'To set color for changed file

                        Dim dvtSuppSchBg As New DataTable

                        With lDataSet
                            If .Tables.Count > 0 Then
                                ' Finds the variance table by the name gf_ProcessData gave it.
                                dvtSuppSchBg = .Tables(.Tables.IndexOf("dtExportCFSimulationSSVariance"))
                            End If
                        End With

                        Dim strSubCategoryCode As String = sSheetName
                        Dim DRows() As Data.DataRow

                        'Replace any ' character with double '' in sql script

                        DRows = dvtSuppSchBg.Select("SubCategoryCode = '" & strSubCategoryCode.Replace("'", "''") & "'")

                        If DRows.Length > 0 Then

                            ' A nonzero TranxAmount on the first matching row colours the tab. A
                            ' zero amount hides the sheet only when the hide variance box is
                            ' ticked. No matching row leaves the sheet as it is.
                            If IsDBNumberNull(DRows(0)("TranxAmount")) <> 0 Then
                                .Tab.ColorIndex = 3
                            Else
                                If chkHideVariance.Checked Then
                                    .Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetHidden
                                End If
                            End If
                        End If
                    End With
                End If
            Next

            'Select the sheet and freeze the pane
            ObjWsMain.Select()
            ' The four heading rows inserted on the main sheet lie above the B5 freeze point.
            ObjWsMain.Cells(1, 1).Select()
            clsExtended.gf_FreezePanel("B5", ObjWsMain, objExcel, ObjWb)

            'Select the sheet and freeze the pane
            ObjWsCFSourceDataError.Select()
            ObjWsCFSourceDataError.Cells(1, 1).Select()
            ' Both error sheets freeze at E6, after their four heading rows and the first columns.
            clsExtended.gf_FreezePanel("E6", ObjWsCFSourceDataError, objExcel, ObjWb)

            'Select the sheet and freeze the pane
            ObjWsNonCashError.Select()
            ObjWsNonCashError.Cells(1, 1).Select()
            clsExtended.gf_FreezePanel("E6", ObjWsNonCashError, objExcel, ObjWb)

            ' Alerts are turned off so that deleting the three error tracking sheets does not stop
            ' at a confirmation prompt.
            If chkExcludeErrorTrackingWS.Checked Then
                objExcel.DisplayAlerts = False
                ObjWsMissingCF.Delete()
                ObjWsCFSourceDataError.Delete()
                ObjWsNonCashError.Delete()
            End If

            ObjWsMain.Select()

            ' Saves in place under the .xls name that was opened, before the Excel process is
            ' closed.
            ObjWb.Save()

            'Close the workbook
            clsExtended.gf_KillExcelProcess(objExcel, ObjWb)

        Catch ex As Exception
            sErrorMsg = ex.Message
            ' A file-in-use error, typically because the workbook is already open, is reworded
            ' into a shorter message.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            blnContinue = False
            gf_ProcessReport = False
            ' Alerts are turned off before closing, so no save prompt can block the cleanup after
            ' a failure.
            objExcel.DisplayAlerts = False
            'Close the workbook
            clsExtended.gf_KillExcelProcess(objExcel, ObjWb)
        End Try
    End Function

#End Region

#Region "Cleas Report Function"
    ''' <summary>
    ''' Function to validate the class report permission
    ''' </summary>
    ''' <param name="blnIsSave"></param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Dim sFormName As String
        Dim sGroupId As String

        Try
            gf_ValidateUserSecurities = True

            ' True checks the save permission, False checks the delete permission, both against
            ' the form name "CFSimulation".
            If blnIsSave = True Then

                sFormName = "CFSimulation"
                ' UserGroupId is sent as a string and written back with CInt. A non-numeric value
                ' would throw here and end in False.
                sGroupId = CStr(UserGroupId)

                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(sFormName, sGroupId)
                UserGroupId = CInt(sGroupId)

            Else

                'Validate allow delete
                sGroupId = CStr(UserGroupId)
                sFormName = "CFSimulation"
                'Convert integer to string
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(sFormName, sGroupId)
                'Convert string to integer
                UserGroupId = CInt(sGroupId)

            End If
        Catch ex As Exception
            ' Any failure, including the conversion, is logged and denies the permission.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Function to validate the class batch process permission
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Dim sFormName As String
        Dim sGroupId As String
        Dim bIsContrinue As Boolean

        Try
            gf_ValidateBatchProcessUserSecurities = True

            'Validate allow process
            sGroupId = CStr(UserGroupId)
            sFormName = "CFSimulation"
            'Convert integer to string
            bIsContrinue = gf_ValidateAllowProcessForm(sFormName, sGroupId)

            'Convert string to integer
            UserGroupId = CInt(sGroupId)

            ' The result is returned only after UserGroupId is written back, so a failed
            ' conversion reaches the Catch and returns False.
            gf_ValidateBatchProcessUserSecurities = bIsContrinue

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
#End Region


End Class
