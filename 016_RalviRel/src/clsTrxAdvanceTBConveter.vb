Imports FMergeBusiness
Imports System.Data.SqlClient
Imports System.IO
Imports FMergeControl
Imports DrateTix
Imports Microsoft.Office.Interop
Public Class clsTrxAdvanceTBConveter : Inherits clsData

#Region "Class Objects"
    ''' <summary>
    ''' Used only by gf_ValidateEffectivePeriodL5Code, which loads the effective rule's lines
    ''' through it to find lines with a blank account code before an import.
    ''' </summary>
    Dim pclsConvertingRuleSetup As New clsConvertingRuleSetup
    ''' <summary>
    ''' Shared helper for the sheet-level work: building the result table shape, locating columns
    ''' from letters, reading sheets into datasets, writing per-row error messages into the grid and
    ''' writing the output workbook.
    ''' </summary>
    Dim pclsTrxFormatTB As New clsTrxFormatTB
#End Region

#Region "Global Variables"
    ''' <summary>
    ''' Copied from clsData.TransactionYearType when the form is initialized and shown in the period
    ''' label; gf_ExportTemplate later puts that label text into default template file names.
    ''' </summary>
    Public pgTransactionYearType As String
#End Region

#Region "Excel Application Object"
    ''' <summary>
    ''' These class-level Excel objects are used only by gf_CheckExcelFileExist; gf_ExportTemplate
    ''' and gf_ExportOutput declare local Excel objects of their own, so those methods never touch
    ''' these fields.
    ''' </summary>
    Private xlApp As Excel.Application
    Private xlWorkBook As Excel.Workbook
    Private xlWorkSheet As Excel.Worksheet

#End Region

    ''' <summary>
    ''' Shared across the conversion helpers: gf_ConvertTB clears sErrorType for each entity and
    ''' passes it by reference to the file and worksheet checks, which set a key such as
    ''' FileNotExits or MissingWorksheet that is then handed to gf_ErrorMessageHandling.
    ''' </summary>
    Dim sErrorMsg As String
    Dim sErrorType As String
#Region "Procedure Sub & Function"

    ''' <summary>
    ''' The base members are overridden with empty bodies; the screen's real work is done by the
    ''' overloads and public functions below, which take the form's controls as arguments.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' Loads the group's entities into the detail grid, hides the key columns, adds the five
    ''' working columns that every other method in this class addresses by name, fills the period
    ''' lookup and points the batch lookup at the saved batches for this form.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
                                     ByRef cboPeriod As FMerge_LookUp, _
                                             ByRef lblFromPeriod As Label, _
                                     ByRef cboBatch As FMerge_LookUp, _
                                     ByRef sFormName As String) As Boolean
        Try
            Dim lDatable As DataTable
            Dim lDataset As DataSet
            Dim ParamGroupId As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim ParamIEntityType As New SqlParameter("@IEntityType", SqlDbType.Int)
            Dim lStoreProc As String

            'Populate entity
            pgTransactionYearType = clsData.TransactionYearType
            ' Entity type 0 is passed with the group code; the grid's columns come from whatever
            ' columns this procedure returns, so the names hidden below must exist in its result.
            lStoreProc = "Finproc_M_Entity_MainSelect"
            ParamGroupId.Value = clsData.GroupId
            ParamIEntityType.Value = 0
            lDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, lStoreProc, ParamGroupId, ParamIEntityType)
            lDatable = New DataTable
            With lDataset
                If .Tables.Count > 0 Then
                    ' When the procedure returns a table, a sorted copy replaces the clone; when
                    ' it returns none, the grid is bound to an empty table with no columns.
                    lDatable = .Tables(0).Clone
                    ' Sorting through a DataView and ToTable gives a new table ordered by company
                    ' description and then by group name, so the grid lists entities in that
                    ' order.
                    Dim dvEntity As DataView = New DataView(.Tables(0))
                    dvEntity.Sort = "Description, GroupName"
                    lDatable = dvEntity.ToTable("")
                End If
            End With

            ' Clearing first means a repeated call rebuilds the bound columns and does not stack a
            ' second set of the unbound columns inserted below.
            dgDetailEntry.Columns.Clear()
            With dgDetailEntry
                .DataSource = lDatable
                .Refresh()

                ' Hidden columns stay readable: Fin_Entity_Main_Code is read on every row by the
                ' save, retrieve, validation, export and conversion methods.
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False
                .Columns("GroupName").Visible = False
                .Columns("EntityType").Visible = False
                .Columns("IsGroup").Visible = False

                .Columns("Description").HeaderText = "Company"
                ' The width is the length of the header at column index 1 times 10; if that header
                ' were "Company", 7 characters would give 70 pixels.
                .Columns("Description").Width = Len(.Columns(1).HeaderText) * 10
                .Columns("Description").ReadOnly = True

                ' The inserted columns are placed at fixed indexes 8 to 12, after the bound
                ' columns; they are looked up everywhere else by the Name set here, not by index.
                .Columns.Insert(8, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(8).HeaderText = "Rounding Diff Code"
                .Columns(8).Name = "RoundDiffCode"
                ' This Tag is what gf_AdvTBDatagridLookupColumn passes as the first argument to
                ' AddLookupData, matching the [Code] alias in that lookup query.
                .Columns(8).Tag = "Code"
                ' Widths scale with header length: "Rounding Diff Code" has 18 characters, so 18 ×
                ' 20 = 360; "File Name" gives 9 × 25 = 225.
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 20

                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(9).HeaderText = "File Name"
                .Columns(9).Name = "FileName"
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 25

                ' The progress column is raised in steps during export and conversion and set to
                ' 100 on completion or 0 on failure.
                .Columns.Insert(10, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(10).HeaderText = "Progress"
                .Columns(10).Name = "Progress"
                .Columns(10).Width = Len(.Columns(10).HeaderText) * 15
                .Columns(10).ReadOnly = True

                ''Messages at Status
                .Columns.Insert(11, New FMerge_DataGridViewEntry.FMerge_TextBox)
                ' Status is read-only for the user and is written by the export, conversion and
                ' error-handling code, together with its back colour.
                .Columns(11).HeaderText = "Status"
                .Columns(11).Name = "Status"
                .Columns(11).Width = Len(.Columns(11).HeaderText) * 20
                .Columns(11).ReadOnly = True

                ' Select is the only editable flag; validation, saving, export and conversion act
                ' only on rows where it is True.
                .Columns.Insert(12, New DataGridViewCheckBoxColumn)
                .Columns(12).HeaderText = "Select"
                .Columns(12).Width = Len(.Columns(12).HeaderText) * 7
                .Columns(12).Name = "Select"
                .Columns(12).ReadOnly = False
            End With
            ' Fills the period lookup; its Fin_Period_Code value is what the effective-rule
            ' queries compare against later.
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")

            lblFromPeriod.Text = pgTransactionYearType

            'Batch Name
            cboBatch.ConnectionString = clsConnection.strConnection
            ' The batch lookup lists distinct saved batch names; its where clause below narrows
            ' them to the current group and form name, so two forms that share the table keep
            ' separate batches.
            cboBatch.SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_AdvanceTBConverter_Default WITH (NOLOCK)"
            cboBatch.WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' AND formName = '" & sFormName & "'"
            cboBatch.ReturnValue = "Description"

            ' Row headers are hidden so that the inserted columns start at the grid's left edge
            ' after the visible company column.
            dgDetailEntry.RowHeadersVisible = False


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Checks the form in a fixed order and stops at the first failure, marking that control
    ''' through ErrorProvider and returning False. sType selects the checks: "Save" adds the
    ''' batch-name checks, and any value other than "Export" adds the import-side field checks and
    ''' the per-row file-name check.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef txtImportLocation As FMerge_TextBox, _
                                                ByRef cboBatch As FMerge_LookUp, ByRef txtExportLocation As FMerge_TextBox, _
                                                ByRef txtStartRow As FMerge_NumberBox, ByRef txtAccCode As FMerge_TextBox, _
                                                ByRef txtDesc As FMerge_TextBox, ByRef txtDr As FMerge_TextBox, _
                                                ByRef txtCr As FMerge_TextBox, ByRef txtPrefix As FMerge_TextBox, _
                                                ByRef cboPeriod As FMerge_LookUp, ByRef btnBrowseExport As Button, _
                                                ByRef btnBrowseImport As Button, _
                                                ByRef sType As String, ByRef txtMinThres As FMerge_NumberBox, _
                                                ByRef txtMaxThres As FMerge_NumberBox) As Boolean
        Try
            Dim i As Integer
            gf_Validate = True

            'Clear Error 
            ErrorProvider.Clear()

            ' Only a save needs a batch name; the 250-character limit matches the size of the
            ' @BatchName parameter that gf_SaveRecordDefault sends.
            If sType = "Save" Then
                If cboBatch.Text = "" Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("InvalidDescription"))
                    gf_Validate = False
                    Exit Function
                ElseIf cboBatch.Text.Length > 250 Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("Max250Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            '------------------------------------------- Validate cboPeriod ------------------------------------
            If cboPeriod.Text = "" Then ' cboPeriod
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If


            ' The export folder is checked through the two-argument overload, which clears
            ' ErrorProvider again; no earlier mark is lost, because every earlier failure has
            ' already exited.
            If gf_Validate(ErrorProvider, txtExportLocation) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' Import-side checks: the start row must not be 0, the four column letters and the
            ' prefix must be filled, and the minimum threshold must not exceed the maximum.
            If sType <> "Export" Then
                If gf_Validate(ErrorProvider, txtImportLocation) = False Then
                    gf_Validate = False
                    Exit Function
                ElseIf FMergeBusiness.clsExtended.IsDBNumberNull(txtStartRow.Text) = 0.0 Then
                    ErrorProvider.SetError(txtStartRow, resourcesError.GetString("StartRowZero"))
                    gf_Validate = False
                    Exit Function
                ElseIf txtAccCode.Text = "" Then
                    ErrorProvider.SetError(txtAccCode, resourcesError.GetString("InvalidAccCode"))
                    gf_Validate = False
                    Exit Function
                ElseIf txtDesc.Text = "" Then
                    ErrorProvider.SetError(txtDesc, resourcesError.GetString("InvalidDescription"))
                    gf_Validate = False
                    Exit Function
                ElseIf txtDr.Text = "" Then
                    ErrorProvider.SetError(txtDr, resourcesError.GetString("InvalidDr"))
                    gf_Validate = False
                    Exit Function
                ElseIf txtCr.Text = "" Then
                    ErrorProvider.SetError(txtCr, resourcesError.GetString("InvalidCr"))
                    gf_Validate = False
                    Exit Function
                ElseIf txtPrefix.Text = "" Then
                    ErrorProvider.SetError(txtPrefix, resourcesError.GetString("InvalidPrefix"))
                    gf_Validate = False
                    Exit Function
                ElseIf FMergeBusiness.clsExtended.IsDBNumberNull(txtMinThres.Text) > FMergeBusiness.clsExtended.IsDBNumberNull(txtMaxThres.Text) Then
                    ErrorProvider.SetError(txtMinThres, resourcesError.GetString("MaxLessThanMinTresError"))
                    ErrorProvider.SetError(txtMaxThres, resourcesError.GetString("MaxLessThanMinTresError"))
                    gf_Validate = False
                    Exit Function
                End If
                
            End If

            With dgvDetails

                'Clear error txt before process validate rule 
                For i = 0 To .Rows.Count - 1
                    .Rows(i).Cells("Status").Value = ""
                    .Rows(i).Cells("Progress").Value = 0
                    .Rows(i).Cells("Status").Style.BackColor = Color.White
                Next

                ' The loop stops at the first ticked row, leaving True; if no row is ticked it
                ' ends with False. On an empty grid it does not run, and the Rows(0) access below
                ' throws, so the catch returns False.
                For i = 0 To .Rows.Count - 1
                    If CBool(.Rows(i).Cells("Select").Value) = False Then
                        gf_Validate = False
                    Else
                        gf_Validate = True
                        Exit For
                    End If
                Next

                If gf_Validate = False Then
                    ' Row 0's Select cell carries the "no entity" error for the whole grid, and it
                    ' is cleared there once any row is ticked.
                    .Rows(0).Cells("Select").ErrorText = resourcesError.GetString("InvalidcboEntity")
                    gf_Validate = False
                    Exit Function
                Else
                    .Rows(0).Cells("Select").ErrorText = ""
                End If

                ' Import-side modes also need a file name on each ticked row; the first ticked row
                ' without one gets the error and stops the check.
                If sType <> "Export" Then
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            If CBool(.Rows(i).Cells("Select").Value) Then
                                If .Rows(i).Cells("FileName").Value = "" Then
                                    .Rows(i).Cells("FileName").ErrorText = resourcesError.GetString("FileNotExits")
                                    gf_Validate = False
                                    Exit Function
                                Else
                                    .Rows(i).Cells("FileName").ErrorText = ""
                                End If
                            End If
                        Next
                    End If
                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Checks one folder text box: it must not be blank after trimming and the folder must exist.
    ''' It is reused for both the import and the export folders.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As FMerge_TextBox) As Boolean

        Try
            gf_Validate = True

            'Clear Error 
            ErrorProvider.Clear()

            If txtImportLocation.Text.Trim() = "" Then
                ErrorProvider.SetError(txtImportLocation, resourcesError.GetString("LocationBlank"))
                txtImportLocation.Focus()
                gf_Validate = False
                Exit Function
            ElseIf clsExtended.CheckFolderExists(txtImportLocation.Text) = False Then
                ErrorProvider.SetError(txtImportLocation, resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Finds the converting rule in force for row i's entity at the selected period and, for an
    ''' import, makes sure that none of that rule's lines lacks a needed account code. Failures are
    ''' written into the row's status through gf_ErrorMessageHandling; an unticked row passes with
    ''' True.
    ''' </summary>
    Private Function gf_ValidateEffectivePeriodL5Code(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, ByRef sType As String, ByRef i As Integer) As Boolean

        Dim lDataset As DataSet
        Dim sSQLStmt As String
        Dim sEntityCode As String
        Dim sRuleCode As String

        Try
            gf_ValidateEffectivePeriodL5Code = True

            With dgvDetails

                If .Rows.Count > 0 Then
                    If .Rows(i).Cells("Select").Value = True Then

                        sRuleCode = ""
                        sEntityCode = .Rows(i).Cells("Fin_Entity_Main_Code").Value

                        ' The rule chosen is the one with the latest period not after the selected
                        ' one; with rules at periods 201901 and 202001 and 201912 selected, the
                        ' 201901 rule is used. When none qualifies, ISNULL turns the subquery into
                        ' 0 and normally no row matches.
                        sSQLStmt = "SELECT Fin_ConvertingRuleCode FROM M_ConvertingRule_Setup_Main WITH (NOLOCK)" _
                                   & " WHERE GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & sEntityCode & "'" _
                                   & " AND       Fin_Period_Code = ISNULL((SELECT MAX(Fin_Period_Code)" _
                                   & "                                 FROM M_ConvertingRule_Setup_Main WITH (NOLOCK) " _
                                   & "						        WHERE GroupCode = '" & clsData.GroupId & "' AND" _
                                   & "                                       EntityCode = '" & sEntityCode & "' AND" _
                                   & "                                       Fin_Period_Code <= '" & cboPeriod.Text("Fin_Period_Code") & "'),0)"

                        lDataset = clsConnection.gf_ExecuteDataset(sSQLStmt)
                        ' An empty result, or a result with no tables, means no rule is in force
                        ' for the period; the row gets the NoEffectivePeriod message and the
                        ' method returns False.
                        If lDataset.Tables.Count > 0 Then
                            If lDataset.Tables(0).Rows.Count = 0 Then
                                'Message: TB converting rule not found
                                sErrorType = "NoEffectivePeriod"
                                pclsTrxFormatTB.gf_ErrorMessageHandling(dgvDetails, i, sErrorType, Nothing)
                                Return False
                            Else
                                sRuleCode = lDataset.Tables(0).Rows(0)("Fin_ConvertingRuleCode")
                            End If
                        Else
                            'Message: TB converting rule not found
                            sErrorType = "NoEffectivePeriod"
                            pclsTrxFormatTB.gf_ErrorMessageHandling(dgvDetails, i, sErrorType, Nothing)
                            Return False
                        End If


                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        ' check if L5 code in rule found in L4Code
                        If sType = "Import" Then
                            If sRuleCode <> "" Then
                                Dim drRow() As DataRow
                                Dim ruleCode As String
                                lDataset.Dispose()
                                'call function
                                pclsConvertingRuleSetup.gf_RetrieveL5CodeData(sRuleCode, lDataset)
                                'valiadate converting rule
                                drRow = lDataset.Tables(0).Select("CreditAccCode IS NULL OR Ori_AccCode IS NULL OR DebitAccCode IS NULL OR (WorksheetDescription <> 'TB' AND OffsetAccCode IS NULL)")
                                If drRow.Length >= 1 Then
                                    ruleCode = drRow(0).Item("ConvertingRuleCode").ToString()
                                    sErrorType = "MissingL5Code"
                                    pclsTrxFormatTB.gf_ErrorMessageHandling(dgvDetails, i, sErrorType, ruleCode)
                                    Return False
                                End If
                            End If
                        End If
                    End If

                    If gf_ValidateEffectivePeriodL5Code = False Then
                        Exit Function
                    End If

                    ' Reaching here means the row passed, so any earlier "no entity selected" mark
                    ' on row 0 is cleared.
                    .Rows(0).Cells("Select").ErrorText = ""
                End If

            End With

        Catch ex As Exception
            ' An exception fails the row without writing a message into the grid.
            gf_ValidateEffectivePeriodL5Code = False
        End Try

    End Function

    ''' <summary>
    ''' Replaces a saved batch: inside one transaction it deletes every row of the batch for this
    ''' group and form, then, unless bDelete is True, inserts one row per ticked entity, each
    ''' carrying the same header settings. A save therefore overwrites the batch, and a delete is
    ''' the same call with the insert skipped.
    ''' </summary>
    Public Function gf_SaveRecordDefault(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                         ByRef cboBatch As FMerge_LookUp, _
                                         ByRef txtImportLocation As FMerge_TextBox, _
                                             ByRef txtExportLocation As FMerge_TextBox, _
                                             ByRef txtStartRow As FMerge_NumberBox, _
                                             ByRef txtAccCode As FMerge_TextBox, _
                                             ByRef txtDesc As FMerge_TextBox, _
                                             ByRef txtDr As FMerge_TextBox, _
                                             ByRef txtCr As FMerge_TextBox, _
                                             ByRef cboPeriod As FMerge_LookUp, _
                                             ByRef txtPrefix As FMerge_TextBox, _
                                             ByRef chkIgnoreMissingWs As CheckBox, _
                                             ByRef txtMinThres As FMerge_NumberBox, _
                                             ByRef txtMaxThres As FMerge_NumberBox, _
                                             ByRef bDelete As Boolean, _
                                             ByRef sFormName As String) As Boolean
        Try
            Dim ParamGroupId As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim ParamBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 250)
            Dim ParamEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim ParamPeriod As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim ParamImportDiectory As New SqlParameter("@ImportDirectory", SqlDbType.NVarChar, 350)
            Dim ParamExportDirectory As New SqlParameter("@ExportDirectory", SqlDbType.NVarChar, 350)
            Dim ParamStartRow As New SqlParameter("@StartRow", SqlDbType.Int)
            Dim ParamAccCode As New SqlParameter("@AccountCode", SqlDbType.NVarChar, 50)
            Dim ParamDesc As New SqlParameter("@AccDefaultDescription", SqlDbType.NVarChar, 50)
            Dim ParamDr As New SqlParameter("@Debit", SqlDbType.NVarChar, 50)
            Dim ParamCr As New SqlParameter("@Credit", SqlDbType.NVarChar, 50)
            Dim ParamPrefix As New SqlParameter("@Prefix", SqlDbType.NVarChar, 20)
            Dim ParamFileName As New SqlParameter("@FileName", SqlDbType.NVarChar, 350)
            Dim ParamIsIgnoreMissingWorksheet As New SqlParameter("@IsIgnoreMissingWorksheet", SqlDbType.Bit)
            Dim ParamRoundingDiffCode As New SqlParameter("@RoundingDiffCode", SqlDbType.NVarChar)
            Dim ParamMinThres As New SqlParameter("@MinThres", SqlDbType.Decimal)
            Dim ParamMaxThres As New SqlParameter("@MaxThres", SqlDbType.Decimal)
            Dim ParamsFormName As New SqlParameter("@formName", SqlDbType.NVarChar, 100)

            Dim lStoredProc As String

            ''''''''''''''''''''''Prepare Delete Statement ---------------------------------'''''''''''''''''''''''''''

            lStoredProc = "Finproc_Trx_AdvanceTBConverter_DefaultDelete"

            'Begin Transaction
            clsConnection.gf_BeginTrans()

            ParamGroupId.Value = clsData.GroupId
            ParamBatchName.Value = cboBatch.Text
            ParamsFormName.Value = sFormName

            ' A Delete audit entry is written only when the batch already has rows; a failed audit
            ' insert rolls back and leaves the function without setting a result, so it returns
            ' False.
            If gf_RetrieveDeleteRecord(cboBatch.Text, sFormName) = RecordState.HasRecord Then

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", cboBatch.Text, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If
            End If

            ' The delete runs every time; for a new batch name it simply removes nothing.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, lStoredProc, ParamGroupId, ParamBatchName, ParamsFormName)

            'Check if this is Delete process
            If bDelete = False Then

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", cboBatch.Text, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If

                ''''''''''''''''''''''''''''''''''' Prepare Insert Statement------------------------''''''''''''''

                lStoredProc = "Finproc_Trx_AdvanceTBConverter_DefaultInsert"

                ' These header values are set once and reused unchanged for every inserted row;
                ' only the entity, file name and rounding code change inside the loop.
                ParamPeriod.Value = cboPeriod.Text("Fin_Period_Code")
                ParamImportDiectory.Value = txtImportLocation.Text
                ParamExportDirectory.Value = txtExportLocation.Text
                ParamStartRow.Value = txtStartRow.Text
                ParamAccCode.Value = txtAccCode.Text
                ParamDesc.Value = txtDesc.Text
                ParamDr.Value = txtDr.Text
                ParamCr.Value = txtCr.Text
                ParamIsIgnoreMissingWorksheet.Value = chkIgnoreMissingWs.Checked
                ParamPrefix.Value = txtPrefix.Text
                ParamMinThres.Value = clsExtended.IsDBNumberNull(txtMinThres.Text)
                ParamMaxThres.Value = clsExtended.IsDBNumberNull(txtMaxThres.Text)

                ' ComapnyCode
                With dgvDetail
                    If .Rows.Count > 0 Then
                        ' One insert runs per ticked row; unticked rows are dropped from the
                        ' batch, because the delete above already removed their earlier rows.
                        For i As Integer = 0 To .Rows.Count - 1
                            If .Rows(i).Cells("Select").Value = True Then
                                ParamEntityCode.Value = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                                ParamFileName.Value = .Rows(i).Cells("FileName").Value
                                ' The cell's Value holds the rounding account's description and
                                ' its Tag holds the code, as gf_RetrieveRecord sets them; the code
                                ' is saved only when a description is present.
                                If clsExtended.IsDBStrNull(dgvDetail.Rows(i).Cells("RoundDiffCode").Value) = "" Then
                                    ParamRoundingDiffCode.Value = ""
                                Else
                                    ParamRoundingDiffCode.Value = clsExtended.IsDBStrNull(dgvDetail.Rows(i).Cells("RoundDiffCode").Tag)
                                End If

                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, lStoredProc, ParamGroupId, _
                                                                        ParamBatchName, ParamEntityCode, ParamPeriod, ParamImportDiectory, _
                                                                        ParamExportDirectory, ParamStartRow, ParamAccCode, ParamDesc, ParamDr, _
                                                                        ParamCr, ParamPrefix, ParamFileName, ParamIsIgnoreMissingWorksheet, _
                                                                        ParamRoundingDiffCode, ParamMinThres, ParamMaxThres, ParamsFormName)
                            End If
                        Next
                    End If
                End With
            End If
            ' Commit happens only after the delete and every insert have run without an exception;
            ' the catch below rolls back everything since gf_BeginTrans.
            clsConnection.gf_CommitTrans()

            gf_SaveRecordDefault = True

        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecordDefault = False
        End Try

    End Function

    ''' <summary>
    ''' Loads a saved batch into the form: header settings from the first saved row, and per entity
    ''' the file name, the tick and the rounding-difference code. When bIsValidatedData is True it
    ''' only reports whether the batch exists. Errors are swallowed.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                      ByRef txtImportLocation As FMerge_TextBox, _
                                          ByRef cboBatch As FMerge_LookUp, _
                                          ByRef chkAll As CheckBox, _
                                          ByRef txtExportLocation As FMerge_TextBox, _
                                          ByRef txtStartRow As FMerge_NumberBox, _
                                          ByRef txtAccCode As FMerge_TextBox, _
                                          ByRef txtDesc As FMerge_TextBox, _
                                          ByRef txtDr As FMerge_TextBox, _
                                          ByRef txtCr As FMerge_TextBox, _
                                          ByRef cboPeriod As FMerge_LookUp, _
                                          ByRef txtPrefix As FMerge_TextBox, _
                                          ByRef chkIgnoreMissingWs As CheckBox, _
                                          ByRef txtMinThres As FMerge_NumberBox, _
                                          ByRef txtMaxThres As FMerge_NumberBox, _
                                          ByRef sformName As String, _
                                          ByRef bBatchValidate As Boolean, _
                                          Optional ByRef chkShowAll As CheckBox = Nothing, _
                                          Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Try
            ''''''''''''''''''''Prepare Select Statement ---------------------------------''''''''''''''''''''''''''

            Dim ParamGroupId As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim ParamBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim ParamsFormName As New SqlParameter("@formName", SqlDbType.NVarChar, 100)

            Dim lDataset As DataSet
            Dim lDatatable As DataTable
            Dim lStoreProc As String
            Dim drRow() As DataRow

            lStoreProc = "Finproc_Trx_AdvanceTBConverter_DefaultSelect"

            ParamGroupId.Value = clsData.GroupId
            ParamBatchName.Value = cboBatch.Text
            ParamsFormName.Value = sformName

            ' The batch is found by group, batch name and form name, the same key that
            ' gf_SaveRecordDefault deletes and inserts under.
            lDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, lStoreProc, ParamGroupId, ParamBatchName, ParamsFormName)

            ' Existence-check mode: returns True when the batch has at least one row and changes
            ' no control.
            If bIsValidatedData = True Then
                '---------------------------------------------------------
                If lDataset.Tables(0).Rows.Count > 0 Then
                    gf_RetrieveRecord = True
                Else
                    gf_RetrieveRecord = False
                End If
                Exit Function
            End If

            ' When the batch exists, the show-all boxes are unticked and bBatchValidate is set to
            ' True for the caller; when it does not, bBatchValidate is set to False.
            If lDataset.Tables(0).Rows.Count > 0 Then
                lDatatable = lDataset.Tables(0)

                If chkShowAll Is Nothing = False Then
                    chkShowAll.Checked = False
                End If
                chkAll.Checked = False ' alwasy hide un-selected Entity
                bBatchValidate = True
            Else
                If bBatchValidate = True Then
                    bBatchValidate = False
                End If
            End If

            With dgvDetail
                ' The controls are filled only when the grid has rows and the batch was found;
                ' with an empty grid nothing is written to the form.
                If .Rows.Count > 0 Then
                    If lDataset.Tables(0).Rows.Count > 0 Then

                        ' Header fields come from row 0 alone, because the save writes the same
                        ' header values into every row of a batch.
                        cboBatch.Text = lDataset.Tables(0).Rows(0).Item("BatchName").ToString
                        txtImportLocation.Text = lDataset.Tables(0).Rows(0).Item("ImportDirectory").ToString
                        txtExportLocation.Text = lDataset.Tables(0).Rows(0).Item("ExportDirectory").ToString

                        ' The period lookup is positioned by the saved Fin_Period_Code instead of
                        ' by its display text.
                        cboPeriod.ReturnID(clsExtended.IsDBStrNull(lDataset.Tables(0).Rows(0).Item("Fin_Period_Code")), "Fin_Period_Code")
                        txtStartRow.Text = lDataset.Tables(0).Rows(0).Item("StartRow").ToString
                        txtAccCode.Text = lDataset.Tables(0).Rows(0).Item("AccountCode").ToString
                        txtDesc.Text = lDataset.Tables(0).Rows(0).Item("AccDefaultDescription").ToString
                        txtDr.Text = lDataset.Tables(0).Rows(0).Item("Debit").ToString
                        txtCr.Text = lDataset.Tables(0).Rows(0).Item("Credit").ToString
                        txtCr.Text = lDataset.Tables(0).Rows(0).Item("Credit").ToString
                        txtPrefix.Text = lDataset.Tables(0).Rows(0).Item("Prefix").ToString
                        ' A saved minimum threshold of 0 is treated as unset, and the default
                        ' range -10.00 to 10.00 is shown; otherwise both saved thresholds are
                        ' formatted and shown.
                        If FMergeBusiness.clsExtended.IsDBNumberNull(lDataset.Tables(0).Rows(0).Item("MinThres")) = 0.0 Then
                            txtMinThres.Text = "-10.00"
                            txtMaxThres.Text = "10.00"
                        Else
                            txtMinThres.Text = clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(lDataset.Tables(0).Rows(0).Item("MinThres")), True)
                            txtMaxThres.Text = clsExtended.FormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(lDataset.Tables(0).Rows(0).Item("MaxThres")), True)
                        End If

                        'Beside Final User checked Check Box 
                        If lDataset.Tables(0).Rows(0).Item("IsIgnoreMissingWorksheet") = True Then
                            chkIgnoreMissingWs.Checked = True
                        Else
                            chkIgnoreMissingWs.Checked = False
                        End If


                        ' Each grid entity is matched to its saved row by entity code; the filter
                        ' is unquoted, so a grid row with code 12 produces "EntityCode=12".
                        For i = 0 To .Rows.Count - 1
                            drRow = lDataset.Tables(0).Select("EntityCode=" & .Rows(i).Cells("Fin_Entity_Main_Code").Value & "")

                            If drRow.Length > 0 Then
                                .Rows(i).Cells("FileName").Value = drRow(0)("FileName").ToString
                                .Rows(i).Cells("Select").Value = True

                                ' The description goes into Value and the code into Tag, the split
                                ' that the save and the conversion read back.
                                If clsExtended.IsDBStrNull(drRow(0)("Description")) <> "" Then
                                    .Rows(i).Cells("RoundDiffCode").Value = clsExtended.IsDBStrNull(drRow(0)("Description"))
                                    .Rows(i).Cells("RoundDiffCode").Tag = clsExtended.IsDBStrNull(drRow(0)("RoundingDiffCode"))
                                Else
                                    .Rows(i).Cells("RoundDiffCode").Value = ""
                                    .Rows(i).Cells("RoundDiffCode").Tag = ""
                                End If
                            Else
                                .Rows(i).Cells("RoundDiffCode").Value = ""
                                .Rows(i).Cells("RoundDiffCode").Tag = ""
                                .Rows(i).Cells("FileName").Value = ""
                                .Rows(i).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With

            'Un-select entity will be not visible in grid
            If lDataset.Tables(0).Rows.Count > 0 Then

                ' After a batch loads, only its ticked entities stay visible; when no batch is
                ' found, row visibility is left as it was.
                For i = 0 To dgvDetail.RowCount - 1
                    If dgvDetail.Rows(i).Cells("Select").Value = False Then
                        dgvDetail.Rows(i).Visible = False
                    Else
                        dgvDetail.Rows(i).Visible = True
                    End If
                Next

            End If

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Counts the saved rows for a batch in this group and form; returns 1 when there is at least
    ''' one row and 0 when there is none, when no table comes back or when the query fails. The save
    ''' compares the result with RecordState.HasRecord to decide whether to audit a delete.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String, _
                        ByRef sFormName As String) As Integer

        'Delete Indicator = 1 : CanDelete==True
        '2 kinds Delete: Hard Delete, Soft Delete(de_activeyes)
        'when CanDelete=False, Soft Delete by update De_Active=Yes
        'when CanDelete=True, Hard Delete by count(*) >0, Soft delete by de_active=yes

        Try

            Dim lDataset As New DataSet
            Dim lSQLStr As String
            Dim ParamGroupId As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim ParamBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 250)
            Dim ParamsFormName As New SqlParameter("@formName", SqlDbType.NVarChar, 100)
            gf_RetrieveDeleteRecord = 0

            ParamGroupId.Value = clsData.GroupId
            ParamBatchName.Value = sBatchName
            ParamsFormName.Value = sFormName
            ' This query passes its values through parameters and runs as CommandType.Text through
            ' the stored-procedure helper.
            lSQLStr = "SELECT COUNT(*) as NoOfBatch FROM Trx_AdvanceTBConverter_Default WITH (NOLOCK) WHERE GroupCode = @GroupCode" _
                            & " AND BatchName = @BatchName AND       formName = @formName"

            lDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, lSQLStr, ParamGroupId, ParamBatchName, ParamsFormName)

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        Dim iExist As Integer
                        If .Rows.Count > 0 Then
                            iExist = CInt(.Rows(0)("NoOfBatch"))
                            If iExist > 0 Then
                                gf_RetrieveDeleteRecord = 1 'can delete
                            Else
                                gf_RetrieveDeleteRecord = 0 'can't delete
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0 ' can't delete
        End Try

    End Function

    ''' <summary>
    ''' Opens the rounding-difference lookup for the row of the first selected cell when the clicked
    ''' column is RoundDiffCode; clicks on any other column do nothing.
    ''' </summary>
    Public Sub gf_AdvTBDatagridLookupColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
                                                ByRef iClickColumn As Integer)
        Try
            Dim strAccSQLstmt As String
            Dim strAccWhereCondition As String
            Dim sReturnID As String


            strAccWhereCondition = ""
            With dgDetailEntry
                If .Columns(iClickColumn).Name = "RoundDiffCode" Then 'ClickColumn - RoundDiffCode 

                    strAccSQLstmt = "SELECT AccSource, AccSource AS [Code], Description FROM Trx_COAImport_TB WITH (NOLOCK) "
                    ' The choices are the imported account codes of that row's entity within the
                    ' group, excluding the two codes '0001' and 'Fin999', ordered by code.
                    strAccWhereCondition = "WHERE GroupCode = '" & clsData.GroupId & "' AND " _
                                  & "      EntityCode = '" & .Item("Fin_Entity_Main_Code", .SelectedCells(0).RowIndex).Value & "' AND " _
                                  & "      AccSource NOT IN ('0001','Fin999') " _
                                  & "ORDER BY AccSource"

                    sReturnID = "Description"

                    ' The column Tag "Code" names the value kept from the lookup row, and
                    ' sReturnID "Description" names the field shown in the cell.
                    .AddLookupData(.Columns(iClickColumn).Tag, clsConnection.strConnection, strAccSQLstmt, strAccWhereCondition, sReturnID, "", "ObreRix", "Trx_COAMap_Additional", True)

                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one Excel template per ticked entity that has an effective rule: a TB sheet with
    ''' Code, Description, Debit and Credit headers, plus one sheet per non-TB rule worksheet
    ''' listing that worksheet's imported account codes and descriptions. Each template is saved
    ''' into strImportLocation, its file name is written back to the grid and an Export audit entry
    ''' is recorded.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef strImportLocation As String, _
                                      ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label, _
                                      ByRef sFormName As String) As Boolean
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim xlBook As Excel.Workbook = Nothing
        Try

            Dim i, iRowCounter, iNumAllCOA As Integer
            Dim dProgressSteps As Double = 0
            Dim lDataset As New DataSet
            Dim lDatasetRule As New DataSet
            Dim missing As Object = System.Reflection.Missing.Value
            Dim sEntityCode, sEntityDesc, sWorksheetName As String
            Dim xLSheet, xlSheetTo As Excel.Worksheet
            Dim drRow() As DataRow
            Dim j, iAccCodeCount, r As Integer
            Dim sSelectedYear, sSelectedPeriod, sFileName As String

            gf_ExportTemplate = True
            iRowCounter = 0
            iNumAllCOA = 0
            dProgressSteps = 0

            With dgvDetails
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' The effective-rule check runs in "Export" mode, so only the existence of
                        ' a rule is required and no rule line is checked for blank codes.
                        If .Rows(i).Cells("Select").Value = True Then
                            'Validate for Effective Period
                            If gf_ValidateEffectivePeriodL5Code(dgvDetails, cboPeriod, "Export", i) = True Then
                                ' Two reads follow: the distinct worksheet names of the effective
                                ' rule and, for "All", the account code, description and worksheet
                                ' of each rule line whose original code was imported for this
                                ' entity. TB is excluded from both.
                                sEntityCode = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                                sEntityDesc = .Rows(i).Cells("Description").Value
                                ' Retrieve ConvertingRule Code and Entity Code for export
                                gf_RetrieveExportConvertingRule(lDatasetRule, sEntityCode, cboPeriod, "Worksheet")

                                ' Retrieve ConvertingRule Code, OriAccCode for export
                                gf_RetrieveExportConvertingRule(lDataset, sEntityCode, cboPeriod, "All")

                                'Create an Instance of Excel 
                                xlApp = CreateObject("Excel.Application")

                                ' Create a new  workbook
                                xlBook = xlApp.Workbooks.Add(missing)

                                'Set Worksheet 
                                xLSheet = xlBook.Sheets("Sheet1")

                                'Insert Header for Column A and B
                                xLSheet.Cells(1) = "Code"
                                ' Header cells are addressed by linear index, so Cells(1) to
                                ' Cells(4) are A1 to D1.
                                xLSheet.Cells(2) = "Description"
                                xLSheet.Cells(3) = "Debit"
                                xLSheet.Cells(4) = "Credit"

                                With xLSheet
                                    'Format Cell 
                                    .Range("A1", "D1").Interior.ColorIndex = 15 ' Set pattern
                                    .Range("A1", "D1").ColumnWidth = 22
                                    .Columns(2).ColumnWidth = 50
                                    .Columns(2).WrapText = True
                                    .Range("A1", "D1").Font.Bold = True
                                    .Range("A1", "D1").HorizontalAlignment = Excel.Constants.xlCenter

                                    ' Change Sheet Name
                                    .Name = "TB"

                                    ' The 0.00 formats are replaced at once by
                                    ' GlobalModule.FinmergeDecimalFormat; Code and Description are
                                    ' set to text format so that codes with leading zeros keep
                                    ' them.
                                    .Columns(3).NumberFormat = "0.00"
                                    .Columns(4).NumberFormat = "0.00"
                                    .Columns(3).NumberFormat = GlobalModule.FinmergeDecimalFormat
                                    .Columns(4).NumberFormat = GlobalModule.FinmergeDecimalFormat
                                    .Columns(1).NumberFormat = "@"
                                    .Columns(2).NumberFormat = "@"
                                End With

                                ' Each worksheet adds an equal share of 100 to the progress; four
                                ' rule worksheets give steps of 25.
                                dProgressSteps = 100 / lDatasetRule.Tables(0).Rows.Count
                                If lDatasetRule.Tables.Count > 0 Then
                                    If lDatasetRule.Tables(0).Rows.Count > 0 Then 'loop all worksheet 
                                        For j = 0 To lDatasetRule.Tables(0).Rows.Count - 1
                                            ' Sheets are looked up by the name "Sheet" & (j + 2),
                                            ' so the code expects the new workbook to already hold
                                            ' Sheet2 and Sheet3 and appends a sheet only from the
                                            ' third rule worksheet on, expecting each appended
                                            ' sheet to take the next number.
                                            If j > 1 Then
                                                xlBook.Sheets.Add(After:=xlBook.Worksheets(xlBook.Worksheets.Count))
                                            End If

                                            ' Each rule sheet first receives a copy of TB's
                                            ' columns A to D, so it inherits the header row and
                                            ' number formats before it is renamed to the rule's
                                            ' worksheet name.
                                            Dim sheetName As String = "Sheet" & j + 2
                                            xlSheetTo = xlBook.Sheets(sheetName)

                                            'Copy From TB Sheet
                                            xLSheet.Columns("A:D").copy()
                                            xlSheetTo.Paste()

                                            'Rename the sheet
                                            xlSheetTo.Name = lDatasetRule.Tables(0).Rows(j).Item("WorksheetDescription")

                                            'filter datset based on worksheet name
                                            drRow = lDataset.Tables(0).Select("WorksheetDescription = '" & xlSheetTo.Name.Replace("'", "''") & "'")

                                            'Paste the data
                                            If drRow.Length > 0 Then
                                                ' The first two columns of the "All" rows, account
                                                ' code and description, are written from row 2 under
                                                ' the copied header; rows with the same worksheet
                                                ' name are picked by a quote-escaped filter.
                                                For r = 0 To drRow.Length - 1
                                                    xlSheetTo.Cells(r + 2, 1) = drRow(r)(0)
                                                    xlSheetTo.Cells(r + 2, 2) = drRow(r)(1)
                                                Next
                                            End If


                                            'format 
                                            xlSheetTo.Activate()
                                            ' Activating and selecting A2 leaves each sheet's
                                            ' cursor at its first data row when the workbook is
                                            ' opened.
                                            xlSheetTo.Range("A2").Select()

                                            'Update Status and Progress
                                            .Rows(i).Cells("Status").Value = "Processing..."
                                            ' Progress grows by the share computed above and
                                            ' DoEvents lets the grid repaint while Excel works.
                                            .Rows(i).Cells("Progress").Value = .Rows(i).Cells("Progress").Value + dProgressSteps
                                            Windows.Forms.Application.DoEvents()

                                        Next
                                    End If
                                End If

                                ' The expected sheet count is the rule worksheets plus TB; with
                                ' one rule worksheet the workbook holds TB, the renamed Sheet2 and
                                ' an unused Sheet3, so 3 − 2 = 1 sheet is deleted.
                                iNumAllCOA = lDatasetRule.Tables(0).Rows.Count + 1 'add 1 for master Account CodeswithDesc from L4 code

                                iAccCodeCount = xlBook.Worksheets.Count

                                xLSheet.Select(missing) 'back to sheet 1

                                'Delete Additional Sheet from converter
                                If (iAccCodeCount - iNumAllCOA) = 0 Then
                                Else
                                    ' Surplus sheets are deleted from the highest number down, by
                                    ' their default names sheet3, sheet2 and so on, which only the
                                    ' unrenamed sheets still carry.
                                    For j = 0 To iAccCodeCount - iNumAllCOA - 1
                                        xLSheet = xlBook.Sheets("sheet" & iAccCodeCount - j & "")
                                        xLSheet.Delete()
                                    Next
                                End If

                                Try
                                    'Display Excel Alert False - No display Alert Asking to save change
                                    xlApp.DisplayAlerts = False

                                    ' With no file name in the grid the default is "TB_" + company
                                    ' description + "_" + period label + period text; otherwise
                                    ' the grid's name is used, and ".xls" is added when saving.
                                    If .Rows(i).Cells("FileName").Value = "" Then
                                        sFileName = "TB_" & sEntityDesc & "_" & lblPeriod.Text & cboPeriod.Text
                                    Else
                                        sFileName = .Rows(i).Cells("FileName").Value
                                    End If

                                    Dim strPath As String
                                    strPath = xlBook.Path
                                    ' A newly created workbook has an empty Path, so the SaveAs
                                    ' branch into strImportLocation is the one taken for these
                                    ' templates.
                                    If strPath.Contains("http") = False Then
                                        xlBook.SaveAs(strImportLocation & "\" & sFileName & ".xls", True)
                                    Else
                                        xlBook.Save()
                                    End If

                                    clsExtended.gf_KillExcelProcess(xlApp, xlBook)

                                    'Fill back file path inside datagrid
                                    .Rows(i).Cells("FileName").Value = sFileName

                                    'Export action for audit trial
                                    sSelectedYear = "" : sSelectedPeriod = ""
                                    ' The period code is split into financial year and period for
                                    ' the Export audit entry; a failed audit marks the row
                                    ' ErrorOccur and stops the whole export with False.
                                    clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sSelectedYear, sSelectedPeriod)
                                    If clsExtended.gf_AuditTrialInsert(sFormName, sFileName, "", "", "", "", "", "", sEntityDesc, "", "", sSelectedYear, sSelectedPeriod, "", "Export", False, "") = False Then
                                        pclsTrxFormatTB.gf_ErrorMessageHandling(dgvDetails, i, "ErrorOccur", Nothing)
                                        Return False
                                    End If

                                    .Rows(i).Cells("Status").Value = "Completed. your template had been exported to " & strImportLocation
                                    .Rows(i).Cells("Status").Style.BackColor = Color.LimeGreen
                                    .Rows(i).Cells("Progress").Value = 100
                                Catch Ex As Exception
                                    'Message: Export file is opened , please close your Export file 
                                    sErrorType = "FileIsOpened"

                                    ' Any failure while saving or auditing is reported on the row
                                    ' as FileIsOpened and the Excel process is closed; the loop
                                    ' then goes on to the next entity.
                                    pclsTrxFormatTB.gf_ErrorMessageHandling(dgvDetails, i, sErrorType, Nothing)

                                    'Kill Process
                                    clsExtended.gf_KillExcelProcess(xlApp, xlBook)

                                End Try
                            End If                  'gf_ValidateEffectivePeriodL5Code
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' The outer catch closes the last Excel instance and returns False, so later entities
            ' are not exported.
            clsExtended.gf_KillExcelProcess(xlApp, xlBook)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Builds and runs the rule query for gf_ExportTemplate. "Worksheet" returns the distinct
    ''' non-TB worksheet names of the entity's effective rule; "All" returns account code,
    ''' description and worksheet for each rule line whose original code exists in the entity's
    ''' imported accounts. The result replaces lDataset by reference, and errors leave it unchanged.
    ''' </summary>
    Private Function gf_RetrieveExportConvertingRule(ByRef lDataset As DataSet, ByRef sEntity As String, _
                                                    ByRef cboPeriod As FMerge_LookUp, ByRef sRetrieveType As String) As Boolean

        Dim sSQLStmt As String

        Try

            sSQLStmt = ""
            If sRetrieveType = "Worksheet" Then
                sSQLStmt = "SELECT DISTINCT WorksheetDescription "
            ElseIf sRetrieveType = "All" Then
                sSQLStmt = "SELECT AccSource, Description, WorksheetDescription "
            End If

            sSQLStmt = sSQLStmt _
                        & "FROM M_ConvertingRule_Setup_Detail A WITH (NOLOCK)" _
                        & "      INNER JOIN M_ConvertingRule_Setup_Main B WITH (NOLOCK) ON" _
                        & "      B.Fin_ConvertingRuleCode = A.Fin_ConvertingRuleCode" _
                        & "      INNER JOIN M_ConvertingRule_WorksheetName C WITH (NOLOCK) ON" _
                        & "      C.Fin_WorksheetNameCode = A.Fin_WorksheetCode "

            ' The join to the imported chart of accounts keeps only rule lines whose original code
            ' was imported for the same group and entity, so the template lists no codes the
            ' entity does not have.
            If sRetrieveType = "All" Then
                sSQLStmt = sSQLStmt _
                           & "INNER JOIN Trx_COAImport_TB D WITH (NOLOCK) ON D.GroupCode = B.GroupCode AND D.EntityCode = B.EntityCode AND D.AccSource = A.Ori_AccCode "
            End If

            ' The effective rule is picked as in gf_ValidateEffectivePeriodL5Code: the latest rule
            ' period not after the selected one, falling back to 0 when there is none.
            sSQLStmt = sSQLStmt _
                            & "WHERE B.GroupCode = '" & clsData.GroupId & "' AND" _
                            & "       B.EntityCode = '" & sEntity & "' AND WorksheetDescription <> 'TB' AND" _
                            & "       B.Fin_Period_Code = ISNULL((SELECT MAX(Fin_Period_Code) FROM M_ConvertingRule_Setup_Main WITH (NOLOCK)" _
                            & "                                   WHERE GroupCode = '" & clsData.GroupId & "' AND" _
                            & "                                         EntityCode = '" & sEntity & "' AND" _
                            & "                                         Fin_Period_Code <= '" & cboPeriod.Text("Fin_Period_Code") & "'),0) "

            lDataset = clsConnection.gf_ExecuteDataset(sSQLStmt)

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Converts each ticked entity's workbook. For each entity it checks the rule, locates and
    ''' opens the file, checks its worksheets, reads every kept sheet, derives revised and offset
    ''' lines, then writes the output through gf_ExportOutput and records a Process audit. Each
    ''' entity's outcome is written into its grid row; the result is False if any entity failed,
    ''' while later entities are still processed unless an exception escapes.
    ''' </summary>
    Public Function gf_ConvertTB(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef strImportLocation As String, _
                                  ByRef strExportLocation As String, ByRef cboPeriod As FMerge_LookUp, ByRef chkIgnoreMissingWs As CheckBox, _
                                  ByRef txtAccountCode As FMerge_TextBox, ByRef txtDesc As FMerge_TextBox, _
                                  ByRef txtDebit As FMerge_TextBox, ByRef txtCredit As FMerge_TextBox, _
                                  ByRef txtStartRow As FMerge_NumberBox, ByRef txtPrefix As FMerge_TextBox, _
                                  ByRef txtMinThres As FMerge_NumberBox, ByRef txtMaxThres As FMerge_NumberBox, _
                                  ByRef sFormName As String) As Boolean
        ' Starting at -1 lets the catch tell whether a row index is current; after the reset loop
        ' i equals Rows.Count, so an exception before the main loop marks no row.
        Dim i As Integer = -1
        Try
            Dim iAccCodeColumn, iDescColumn, iDebitColumn, iCreditColumn, iSheetCount As Integer
            Dim dProgressSteps As Double
            Dim sFileName, sEntityCode, sTBPath As String
            Dim sTBDataset As New DataSet
            Dim mergeDSGroupBy As New DataSet
            Dim sRuleCode As String = ""
            Dim sWorksheetName, sAccCode, sDesc, sDebit, sCredit As String
            Dim dsRule As New DataSet ' find COA Code in ConvertingRule for revised and offset COA Code
            Dim dsConvertedData As New DataSet
            Dim GrpAccDataset As New DataSet
            Dim mergeExcelDS As New DataSet
            Dim mergeExcelDSGroupBy As New DataSet
            Dim dblMinThres As Double
            Dim dblMaxThres As Double
            Dim sRoundDiffCode As String = ""
            Dim sRoundDiffDesc As String = ""

            Dim arrErr As New ArrayList
            Dim objChkBoxUseValueInStart As New CheckBox
            gf_ConvertTB = True
            objChkBoxUseValueInStart.Checked = False
            ' The TB sheet is copied into this temporary file in the export folder before it is
            ' read; the file is deleted after the read and again after the export.
            sTBPath = strExportLocation & "\TempFilezzz000999.xls"

            'Initialize Progress and status
            With dgvDetails
                ' Every row is reset first, ticked or not, so the results shown are only from this
                ' run.
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            .Cells("Status").Value = ""
                            .Cells("Progress").Value = 0
                            .Cells("Status").Style.BackColor = Color.White
                        End With
                    Next
                    ' The thresholds are read once and reused for every entity's rounding check in
                    ' gf_ExportOutput.
                    dblMaxThres = FMergeBusiness.clsExtended.IsDBNumberNull(txtMaxThres.Text)
                    dblMinThres = FMergeBusiness.clsExtended.IsDBNumberNull(txtMinThres.Text)

                    ' The grid's scroll position is recorded before the loop scrolls to each
                    ' processed row, and it is restored after the loop.
                    .Get_UserChoose_first_VerticalScrollRowIndex_Display()
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If .Cells("Select").Value = True Then
                                dgvDetails.AutoChanged_VerticalScrollRowIndex_Display_ByLoop(i)
                                'Validate for Effective Period
                                If gf_ValidateEffectivePeriodL5Code(dgvDetails, cboPeriod, "Import", i) = True Then

                                    .Cells("Status").Value = "Processing..."
                                    .Cells("Progress").Value = 1
                                    Windows.Forms.Application.DoEvents()

                                    ' A fresh dataset for each entity keeps one entity's TB rows
                                    ' from being exported with the next entity.
                                    sTBDataset = New DataSet

                                    Dim bValidate As Boolean = True
                                    sEntityCode = .Cells("Fin_Entity_Main_Code").Value
                                    sErrorType = ""
                                    ' The rounding account code comes from the cell Tag and its
                                    ' description from the cell Value, the split set by the lookup
                                    ' and by gf_RetrieveRecord.
                                    sRoundDiffCode = clsExtended.IsDBStrNull(.Cells("RoundDiffCode").Tag)
                                    sRoundDiffDesc = clsExtended.IsDBStrNull(.Cells("RoundDiffCode").Value)

                                    ' Two rule reads follow: dsRule gets every column of the rule
                                    ' lines not flagged as group accounts, and GrpAccDataset gets
                                    ' the group-flagged lines joined to the entity's
                                    ' chart-of-accounts mapping. Later code reads both by column
                                    ' position.
                                    pclsTrxFormatTB.gf_CreateTableColumn(dsConvertedData)

                                    'Retrieve Level 5 AccCode with CreditCode("") and DebitCode("")
                                    gf_RetrieveRuleAndL4Data(dsRule, cboPeriod, sEntityCode, "RuleCode", False)

                                    'Retrieve GroupAccCode that mapped in COA based on same entity 
                                    gf_RetrieveRuleAndL4Data(GrpAccDataset, cboPeriod, sEntityCode, "GroupAccCode", True)

                                    .Cells("Status").Value = "Accessing Excel File..."
                                    .Cells("Progress").Value = 5
                                    Windows.Forms.Application.DoEvents()

                                    sFileName = .Cells("FileName").Value

                                    If arrErr.Count > 0 Then arrErr.Clear()
                                    ' arrErr is emptied first because the check appends the
                                    ' workbook's worksheet names to it. sFileName is passed by
                                    ' reference and comes back as the full path with its
                                    ' extension, which the non-TB sheet reads below use directly.
                                    If gf_CheckExcelFileExist(dgvDetails, sFileName, strImportLocation, sErrorType, arrErr) = False Then
                                        pclsTrxFormatTB.gf_ErrorMessageHandling(dgvDetails, i, sErrorType, Nothing)
                                        gf_ConvertTB = False
                                        bValidate = False
                                    End If

                                    If bValidate = True Then

                                        ' This check may replace arrErr with only the worksheets
                                        ' that the rule covers plus TB when missing worksheets are
                                        ' ignored; it fails when TB is absent or, with ignoring
                                        ' off, when a rule worksheet is missing.
                                        If gf_CheckMissingWorksheet(arrErr, chkIgnoreMissingWs, cboPeriod, sEntityCode, sErrorType, sRuleCode) = False Then
                                            pclsTrxFormatTB.gf_ErrorMessageHandling(dgvDetails, i, sErrorType, sRuleCode)
                                            gf_ConvertTB = False
                                            bValidate = False
                                        End If

                                        If bValidate = True Then

                                            .Cells("Status").Value = "Processing Excel File..."
                                            .Cells("Progress").Value = 25
                                            Windows.Forms.Application.DoEvents()

                                            ' The 25 to 50 progress band is shared by the sheets;
                                            ' with group accounts it is split with a second pass
                                            ' that gets the other 25. For four sheets that gives
                                            ' 6.25 per sheet in each pass; without group accounts
                                            ' each sheet gets 12.5.
                                            If GrpAccDataset.Tables.Count > 0 Then
                                                If GrpAccDataset.Tables(0).Rows.Count > 0 Then
                                                    dProgressSteps = 25 / arrErr.Count
                                                Else
                                                    dProgressSteps = 50 / arrErr.Count
                                                End If
                                            Else
                                                dProgressSteps = 50 / arrErr.Count
                                            End If

                                            For iSheetCount = 0 To arrErr.Count - 1
                                                Dim drRow() As DataRow
                                                Dim drGrpOfRow() As DataRow
                                                'select use for find accCode(level5 and L4) that not mapping in COA Code 
                                                drRow = dsRule.Tables(0).Select("worksheetDescription = '" & arrErr(iSheetCount).ToString().Replace("'", "''") & "'") 'find Level5 Acccode 
                                                ' Both filters escape single quotes in the sheet
                                                ' name, so a name such as O'Neil becomes O''Neil in
                                                ' the filter.
                                                drGrpOfRow = GrpAccDataset.Tables(0).Select("worksheetDescription = '" & arrErr(iSheetCount).ToString().Replace("'", "''") & "'") 'find group AccCode

                                                If arrErr(iSheetCount) = "TB" Then
                                                    'Check column number for TB Worksheet
                                                    iAccCodeColumn = pclsTrxFormatTB.gf_FindColumnNumber(txtAccountCode.Text, txtAccountCode.Text.Length)
                                                    ' For the TB sheet the column positions come from
                                                    ' the letters typed on the form, while the other
                                                    ' sheets use the fixed template layout.
                                                    iDescColumn = pclsTrxFormatTB.gf_FindColumnNumber(txtDesc.Text, txtDesc.Text.Length)
                                                    iDebitColumn = pclsTrxFormatTB.gf_FindColumnNumber(txtDebit.Text, txtDebit.Text.Length)
                                                    iCreditColumn = pclsTrxFormatTB.gf_FindColumnNumber(txtCredit.Text, txtCredit.Text.Length)
                                                    sAccCode = txtAccountCode.Text.ToUpper.Trim
                                                    sDesc = txtDesc.Text.ToUpper.Trim

                                                    'Create TB Worksook
                                                    Dim iastcolumn As Integer = 0
                                                    Dim istartRowTB As Integer = 0

                                                    ' retrieve last column number
                                                    iastcolumn = pclsTrxFormatTB.gf_RetrieveLastColumn(iAccCodeColumn, iDescColumn, iDebitColumn, iCreditColumn)

                                                    'Copy the original into temp file 
                                                    pclsTrxFormatTB.gf_CreateTempFile(sFileName, arrErr(iSheetCount), strExportLocation, sTBPath, iastcolumn, sAccCode, sDesc)

                                                    ' The read starts one row after the start row typed
                                                    ' on the form; a start row of 5 gives 6.
                                                    istartRowTB = clsExtended.IsDBNumberNull(txtStartRow.Text) + 1
                                                    'Generate Source File
                                                    pclsTrxFormatTB.ExcelConnection(sTBPath, mergeDSGroupBy, Nothing, "Sheet1", istartRowTB, _
                                                                                    iAccCodeColumn, iDescColumn, iDebitColumn, iCreditColumn, _
                                                                                    objChkBoxUseValueInStart.Checked, False, False, "", False, "")

                                                    'merge logic 2 time 
                                                    If GrpAccDataset.Tables.Count > 0 Then
                                                        ' A second read of the same sheet, with group
                                                        ' handling switched on and the sheet name passed,
                                                        ' fills mergeExcelDSGroupBy only when the entity has
                                                        ' group-flagged rule lines.
                                                        If GrpAccDataset.Tables(0).Rows.Count > 0 Then
                                                            pclsTrxFormatTB.ExcelConnection(sTBPath, mergeExcelDSGroupBy, Nothing, "Sheet1", istartRowTB, _
                                                                       iAccCodeColumn, iDescColumn, iDebitColumn, iCreditColumn, _
                                                                       objChkBoxUseValueInStart.Checked, False, False, "", True, arrErr(iSheetCount))
                                                        End If
                                                    End If

                                                    'Delete temp file created for handling COA .xls
                                                    If System.IO.File.Exists(sTBPath) = True Then
                                                        System.IO.File.Delete(sTBPath)
                                                    End If

                                                Else
                                                    'if drRow.length>0 - handled Level5 AccCode, else level 4 AcctCode 
                                                    If drRow.Length > 0 Or drGrpOfRow.Length > 0 Then

                                                        ' Non-TB sheets are read in the template layout
                                                        ' written by gf_ExportTemplate: columns 1 to 4 are
                                                        ' code, description, debit and credit, and data
                                                        ' starts at row 2. A sheet with neither a rule line
                                                        ' nor a group line is not read.
                                                        iAccCodeColumn = 1
                                                        iDescColumn = 2
                                                        iDebitColumn = 3
                                                        iCreditColumn = 4
                                                        ' The header check is switched on for these sheets;
                                                        ' a mismatch comes back as WrongHeader through
                                                        ' sErrorType.
                                                        pclsTrxFormatTB.ExcelConnection(sFileName, mergeDSGroupBy, Nothing, arrErr(iSheetCount), "2", _
                                                                                        iAccCodeColumn, iDescColumn, iDebitColumn, iCreditColumn, _
                                                                                        objChkBoxUseValueInStart.Checked, False, True, sErrorType, False, "")

                                                        ' A wrong header stops this entity's sheet loop with
                                                        ' an ImportTBError naming the worksheet; the entity
                                                        ' is not exported.
                                                        If sErrorType = "WrongHeader" Then
                                                            sErrorMsg = "The header description in " & arrErr(iSheetCount) & " Worksheet are incorrect."
                                                            sErrorType = "ImportTBError"
                                                            pclsTrxFormatTB.gf_ErrorMessageHandling(dgvDetails, i, sErrorType, sErrorMsg)
                                                            gf_ConvertTB = False
                                                            bValidate = False
                                                            Exit For
                                                        End If

                                                        If bValidate = True Then
                                                            If GrpAccDataset.Tables.Count > 0 Then
                                                                If GrpAccDataset.Tables(0).Rows.Count > 0 Then
                                                                    pclsTrxFormatTB.ExcelConnection(sFileName, mergeExcelDSGroupBy, Nothing, arrErr(iSheetCount), "2", _
                                                                                       iAccCodeColumn, iDescColumn, iDebitColumn, iCreditColumn, _
                                                                                       objChkBoxUseValueInStart.Checked, False, True, sErrorType, True, arrErr(iSheetCount))
                                                                End If
                                                            End If
                                                        End If
                                                    End If

                                                End If

                                                ' put value inside one DS which already added in the COA Code
                                                If bValidate = True Then
                                                    ' The sheet's rows are merged only for sheets that
                                                    ' were read; a failure in gf_HandleExcelColumn ends
                                                    ' this entity's sheet loop.
                                                    If drRow.Length > 0 Or arrErr(iSheetCount) = "TB" Or drGrpOfRow.Length > 0 Then
                                                        If pclsTrxFormatTB.gf_HandleExcelColumn(mergeDSGroupBy, dgvDetails, i, arrErr(iSheetCount)) = False Then
                                                            gf_ConvertTB = False
                                                            bValidate = False
                                                            Exit For
                                                        Else
                                                            If bValidate = True Then
                                                                If mergeDSGroupBy.Tables.Count > 0 Then
                                                                    If mergeDSGroupBy.Tables(0).Rows.Count > 0 Then

                                                                        ' The TB sheet's rows are kept aside as the base of
                                                                        ' the output; the other sheets contribute only
                                                                        ' revised and offset lines.
                                                                        If arrErr(iSheetCount) = "TB" Then
                                                                            sTBDataset = mergeDSGroupBy.Copy
                                                                        End If

                                                                        ' The rule lines of this sheet turn its rows into
                                                                        ' revised and offset lines that are added to
                                                                        ' dsConvertedData.
                                                                        If dsRule.Tables.Count > 0 Then
                                                                            If dsRule.Tables(0).Rows.Count > 0 Then
                                                                                gf_FindRevisedOffset(dsRule, dsConvertedData, mergeDSGroupBy, arrErr(iSheetCount), sEntityCode)
                                                                            End If
                                                                        End If

                                                                        If GrpAccDataset.Tables.Count > 0 Then
                                                                            If GrpAccDataset.Tables(0).Rows.Count > 0 Then
                                                                                'capture origianl value and offset value for storewide data
                                                                                If mergeExcelDSGroupBy.Tables.Count > 0 Then
                                                                                    If mergeExcelDSGroupBy.Tables(0).Rows.Count > 0 Then
                                                                                        ' At the first sheet position the group rows are
                                                                                        ' copied; at later positions they are merged into
                                                                                        ' the same table, building one table across all
                                                                                        ' sheets for the group pass.
                                                                                        If iSheetCount = 0 Then
                                                                                            'GrpAccDataset didn't contains WrkSheetName coloumns
                                                                                            mergeExcelDS = mergeExcelDSGroupBy.Copy
                                                                                        Else
                                                                                            'Merge for multiple Sheet
                                                                                            mergeExcelDS.Tables(0).Merge(mergeExcelDSGroupBy.Tables(0))
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End If

                                                                        ' Both working tables are cleared after each sheet
                                                                        ' so that the next sheet is read into empty tables;
                                                                        ' gf_FindRevisedOffset has already copied what it
                                                                        ' needed.
                                                                        mergeDSGroupBy.Clear() ' Clear Datatable - sec1 - only clear inside sheet data
                                                                        mergeExcelDSGroupBy.Clear()
                                                                    End If
                                                                End If
                                                            End If

                                                        End If
                                                    End If
                                                    ' Progress rises by one step per sheet position,
                                                    ' including sheets that had no rule lines and were
                                                    ' skipped.
                                                    If bValidate = True Then
                                                        .Cells("Status").Value = "Processing Excel File..."
                                                        .Cells("Progress").Value = .Cells("Progress").Value + dProgressSteps
                                                        Windows.Forms.Application.DoEvents()
                                                    End If
                                                End If
                                            Next

                                            'start processing new rule after all worksheet complete loop
                                            If bValidate = True Then ' processing new group rule depends on bValidate
                                                'End of sheet loop, to do new rule for group - new converting rule
                                                If GrpAccDataset.Tables.Count > 0 Then
                                                    ' The group pass runs once per kept sheet over the
                                                    ' rows gathered from all sheets, because group
                                                    ' balances are netted across sheets.
                                                    If GrpAccDataset.Tables(0).Rows.Count > 0 Then
                                                        ' The remaining 25 of the progress band is split
                                                        ' over the sheets, matching the halved step used in
                                                        ' the first pass.
                                                        dProgressSteps = 25 / arrErr.Count
                                                        'Process all COA for Mapped Account to COA of group before export 
                                                        If arrErr.Count > 0 Then
                                                            For iSheetCount = 0 To arrErr.Count - 1
                                                                If mergeExcelDS.Tables.Count > 0 Then
                                                                    If mergeExcelDS.Tables(0).Rows.Count > 0 Then
                                                                        gf_FindNewGroupRevisedOffset(GrpAccDataset, mergeExcelDS, dsConvertedData, cboPeriod, sEntityCode, arrErr(iSheetCount))
                                                                    End If
                                                                End If
                                                                .Cells("Status").Value = "Processing Excel File..."
                                                                .Cells("Progress").Value = .Cells("Progress").Value + dProgressSteps
                                                                Windows.Forms.Application.DoEvents()
                                                            Next iSheetCount
                                                        End If
                                                    End If
                                                End If
                                                'Export Entity after the congvert for each entity
                                                sFileName = .Cells("FileName").Value
                                                ' The file name is read again from the grid, because
                                                ' sFileName was replaced by the full path during the
                                                ' file check. gf_ExportOutput may append ".xls" to
                                                ' it, so the audit below records that form of the
                                                ' name.
                                                If gf_ExportOutput(sTBDataset, dsConvertedData, strExportLocation, sFileName, txtPrefix.Text, sRoundDiffCode, sRoundDiffDesc, dgvDetails, i, dblMinThres, dblMaxThres) = True Then

                                                    'Export action for audit trial
                                                    Dim sYear, sPeriod As String
                                                    sYear = "" : sPeriod = ""
                                                    clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sYear, sPeriod)
                                                    ' The audit records the import path built from the
                                                    ' name returned by gf_ExportOutput, the export
                                                    ' folder and the company; a failed audit shows Error
                                                    ' on the row even though the file was written.
                                                    If clsExtended.gf_AuditTrialInsert(sFormName, "", strImportLocation & "\" & sFileName, strExportLocation, "", "", "", "", dgvDetails.Rows(i).Cells("Description").Value, "", "", sYear, sPeriod, "", "Process", False, "") = False Then
                                                        .Cells("Status").Value = "Error"
                                                        .Cells("Progress").Value = 0
                                                        .Cells("Status").Style.BackColor = Color.Red
                                                        Windows.Forms.Application.DoEvents()
                                                    Else
                                                        .Cells("Status").Value = "Completed. "
                                                        .Cells("Status").Style.BackColor = Color.LimeGreen
                                                        .Cells("Progress").Value = 100
                                                        Windows.Forms.Application.DoEvents()
                                                    End If
                                                End If

                                                ' The temporary TB copy is deleted again in case an
                                                ' earlier step left it in place.
                                                If System.IO.File.Exists(sTBPath) = True Then
                                                    System.IO.File.Delete(sTBPath)
                                                End If
                                            End If
                                        End If
                                    End If

                                End If              'gf_ValidateEffectivePeriodL5Code
                            End If
                        End With
                    Next i
                    ' Restores the scroll position that was recorded before the loop.
                    .SetBack_UserChoose_first_VerticalScrollRowIndex_Display()
                End If
            End With

        Catch ex As Exception
            ' On an exception the current row is marked ErrorOccur when i points at a real row;
            ' the error is also reported to the user and the result is False.
            If i >= 0 AndAlso i < dgvDetails.Rows.Count Then
                pclsTrxFormatTB.gf_ErrorMessageHandling(dgvDetails, i, "ErrorOccur", Nothing)
            End If
            gclsError.gf_ErrorHandler(ex, True)
            gf_ConvertTB = False
        End Try

    End Function

    ''' <summary>
    ''' Builds and runs a rule query for the conversion. "Level4" returns the distinct Fin_COA_Code
    ''' values of mapped rule lines; every other type returns all columns. "Level4" and
    ''' "GroupAccCode" also join the chart-of-accounts mapping. blnIsGroup selects group-flagged or
    ''' unflagged lines. The result replaces lDataset by reference, and errors leave it unchanged.
    ''' </summary>
    Private Function gf_RetrieveRuleAndL4Data(ByRef lDataset As DataSet, ByRef cboPeriod As FMerge_LookUp, ByRef sEntity As String, ByRef sRetrieveType As String, ByRef blnIsGroup As Boolean) As Boolean

        Dim sSelectedData As String
        Dim sSQLStmt As String
        Dim sSQlRest As String

        Try

            If sRetrieveType = "Level4" Then
                sSelectedData = "SELECT DISTINCT D.Fin_COA_Code "
            Else
                ' With SELECT *, the detail table's columns come first, and callers read positions
                ' 2 to 5 of each row, so the column order of these tables is part of how the
                ' conversion finds its codes.
                sSelectedData = "SELECT * "
            End If

            sSQlRest = "FROM M_ConvertingRule_Setup_Detail A WITH (NOLOCK)" _
                       & " INNER JOIN M_ConvertingRule_Setup_Main B WITH (NOLOCK) ON B.Fin_ConvertingRuleCode = A.Fin_ConvertingRuleCode" _
                       & " INNER JOIN M_ConvertingRule_WorksheetName C WITH (NOLOCK) ON C.Fin_WorksheetNameCode = A.Fin_WorksheetCode "

            ' The mapping join keeps only rule lines whose original code is mapped for the same
            ' group and entity.
            If sRetrieveType = "Level4" Or sRetrieveType = "GroupAccCode" Then
                sSQlRest = sSQlRest _
                           & "INNER JOIN Trx_COAMap D WITH (NOLOCK) ON D.AccSource = A.Ori_AccCode AND D.GroupCode = B.GroupCode AND D.EntityCode = B.EntityCode "
            End If

            ' The Boolean is concatenated as the text True or False, which SQL Server converts to
            ' 1 or 0 when comparing with a bit column.
            sSQlRest = sSQlRest _
                                & "WHERE B.GroupCode = '" & clsData.GroupId & "' AND B.EntityCode = '" & sEntity & "' AND" _
                                & "       GroupAccCode = '" & blnIsGroup & "' AND" _
                                & "       Fin_Period_Code = ISNULL((SELECT MAX(Fin_Period_Code) FROM M_ConvertingRule_Setup_Main WITH (NOLOCK)" _
                                & "                                 WHERE GroupCode = '" & clsData.GroupId & "' AND" _
                                & "                                       EntityCode = '" & sEntity & "' AND" _
                                & "                                       Fin_Period_Code <= '" & cboPeriod.Text("Fin_Period_Code") & "')," _
                                & "0)"

            sSQLStmt = sSelectedData & sSQlRest

            lDataset = clsConnection.gf_NewExecuteDataset(sSQLStmt)

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Resolves the grid file name against the import folder, accepting the exact name or the name
    ''' plus ".xls" or ".xlsx", and opens the workbook to list its worksheet names into
    ''' arrListWorksheetName. On success sFileName is replaced by the full path; failures set
    ''' sErrorType to FileNotExits, SpecifyFileExtension or FileIsOpened and return False.
    ''' </summary>
    Private Function gf_CheckExcelFileExist(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef sFileName As String, _
                                            ByRef strImportLocation As String, ByRef sErrorType As String, _
                                            ByRef arrListWorksheetName As ArrayList) As Boolean

        gf_CheckExcelFileExist = True
        Dim iCountExcelFileExist As Integer = 0
        Dim sFullFileName As String = ""
        Try
            'Check filename exist
            If File.Exists(strImportLocation & "\" & sFileName) = True Then
                ' A name that already exists as typed, for example with its extension, is used
                ' without trying the extensions.
                iCountExcelFileExist = iCountExcelFileExist + 1
            End If
        Catch ex As Exception
        End Try

        ' Check filename.xls exist
        If iCountExcelFileExist <= 0 Then
            ' Both extensions are tried so that the count shows an ambiguous name; with only
            ' "ABC.xls" present, "ABC" becomes "ABC.xls".
            Try
                If File.Exists(strImportLocation & "\" & sFileName & ".xls") = True Then
                    iCountExcelFileExist = iCountExcelFileExist + 1
                    sFullFileName = sFileName & ".xls"
                End If
            Catch ex As Exception
            End Try

            ' Check filename.xlsx exist
            Try
                If File.Exists(strImportLocation & "\" & sFileName & ".xlsx") = True Then
                    iCountExcelFileExist = iCountExcelFileExist + 1
                    sFullFileName = sFileName & ".xlsx"
                End If
            Catch ex As Exception
                gf_CheckExcelFileExist = False
                iCountExcelFileExist = 0
                Exit Function
            End Try

            ' Specify Filename Extension xls or xlsx
            If iCountExcelFileExist > 1 Then
                ' When both ABC.xls and ABC.xlsx exist the user must type the extension; the check
                ' stops there without opening Excel.
                sErrorType = "SpecifyFileExtension"
                gf_CheckExcelFileExist = False
                Exit Function
            Else
                ' With no match sFullFileName is still empty, so sFileName becomes empty too and
                ' the count of 0 leads to FileNotExits below.
                sFileName = sFullFileName
            End If
        End If

        If iCountExcelFileExist > 0 Then
            Try
                ' Opening and closing a plain stream first makes a file that another program holds
                ' open fail here, which is reported as FileIsOpened.
                Dim fs As New FileStream(strImportLocation & "\" & sFileName, System.IO.FileMode.Open)
                fs.Close()

                'Create Excel File
                xlApp = CreateObject("Excel.Application")

                'Open Workbook 
                xlWorkBook = xlApp.Workbooks.Open(strImportLocation & "\" & sFileName)
                ' The full path replaces the short name for the caller, which passes it to the
                ' sheet reads.
                sFileName = strImportLocation & "\" & sFileName

            Catch ex As Exception
                sErrorType = "FileIsOpened"

                gf_CheckExcelFileExist = False

            End Try
        Else
            sErrorType = "FileNotExits"
            gf_CheckExcelFileExist = False
        End If


        ' Names are collected only when sErrorType is still empty, so the caller must clear it
        ' before calling; gf_ConvertTB does so for each entity.
        If sErrorType = "" Then
            For Each xlWorkSheet In xlWorkBook.Worksheets
                arrListWorksheetName.Add(xlWorkSheet.Name)
            Next
        End If

        ' The Excel instance is closed at every exit that reaches this line, after the names have
        ' been copied into the list.
        clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)

    End Function

    ''' <summary>
    ''' Checks the workbook's worksheet names against the entity's effective rule. A TB sheet is
    ''' always required. With ignoring off, every rule worksheet must be present; with ignoring on,
    ''' the list is cut down to TB plus the sheets that the rule covers. Any failure returns False
    ''' with sErrorType set.
    ''' </summary>
    Private Function gf_CheckMissingWorksheet(ByRef arrListWorksheetName As ArrayList, _
                                              ByRef chkIgnoreMissingWs As CheckBox, _
                                              ByRef cboPeriod As FMerge_LookUp, _
                                              ByRef sEntity As String, _
                                              ByRef sErrorType As String, ByRef sRuleCode As String) As Boolean
        Try
            'Initialize
            gf_CheckMissingWorksheet = True
            Dim bHasTBWs As Boolean = False
            Dim bHasMissingWorksheet As Boolean = False
            Dim listIgnoreWorksheetName As New ArrayList

            'Retrieve UnRuled Worksheet Data
            Dim lSQLstmt As String
            Dim lDataset As DataSet

            ' Returns each rule worksheet name with its rule code for the effective rule, found by
            ' the same latest-period-not-after-the-selection rule used elsewhere.
            lSQLstmt = "SELECT DISTINCT WorksheetDescription, ConvertingRuleCode FROM M_ConvertingRule_Setup_Detail A WITH (NOLOCK)" _
                       & " INNER JOIN M_ConvertingRule_Setup_Main B WITH (NOLOCK) ON" _
                       & "      B.Fin_ConvertingRuleCode = A.Fin_ConvertingRuleCode" _
                       & "      INNER JOIN M_ConvertingRule_WorksheetName C WITH (NOLOCK) ON" _
                       & "      C.Fin_WorksheetNameCode = A.Fin_WorksheetCode" _
                       & " WHERE B.GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & sEntity & "'" _
                       & " AND       Fin_Period_Code = ISNULL((SELECT MAX(Fin_Period_Code) FROM M_ConvertingRule_Setup_Main" _
                       & "                                 WHERE B.GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & sEntity & "' AND" _
                       & "                                       Fin_Period_Code <= '" & cboPeriod.Text("Fin_Period_Code") & "'),0)"

            'Check Common Worksheet
            lDataset = clsConnection.gf_ExecuteDataset(lSQLstmt)

            'retrieve TB worksheet from excel file name
            For iFileSheetCount = 0 To arrListWorksheetName.Count - 1
                If arrListWorksheetName(iFileSheetCount) = "TB" Then
                    bHasTBWs = True
                    Exit For
                End If
            Next

            ' Without a sheet named TB the file is rejected before any rule comparison.
            If bHasTBWs = False Then
                gf_CheckMissingWorksheet = False
                sErrorType = "MissingTBWorksheet"
                Exit Function
            End If

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' When the rule has no lines the list is left unchanged and the check
                        ' passes.
                        If .Rows.Count > 0 Then
                            Dim iRuleCount, i As Integer
                            iRuleCount = 0
                            'Case 1- if no ignore missing worksheet = required to ensure all mandatory worksheet were ruled 
                            If chkIgnoreMissingWs.Checked = False Then
                                'Check Mandatory Worksheet and Travel all the worksheet of objects
                                ' Loop Rule Worksheet
                                For i = 0 To .Rows.Count - 1
                                    ' Each rule worksheet starts as missing until a workbook sheet
                                    ' with the same name, compared in lower case, is found;
                                    ' "Notes" in the rule matches a sheet named "NOTES".
                                    bHasMissingWorksheet = True
                                    ' loop all excel worksheet
                                    For j = 0 To arrListWorksheetName.Count - 1
                                        If .Rows(i)("WorksheetDescription").ToString.ToLower = arrListWorksheetName(j).ToString.ToLower Then
                                            bHasMissingWorksheet = False
                                            Exit For
                                        End If
                                    Next
                                    If bHasMissingWorksheet = True Then
                                        gf_CheckMissingWorksheet = False
                                        sErrorType = "MissingWorksheet"
                                        ' The first missing worksheet stops the check, and its
                                        ' rule code goes into the message.
                                        sRuleCode = .Rows(i)("ConvertingRuleCode")
                                        Exit For
                                    End If
                                Next
                            Else
                                'Case 2- if ignore missing worksheet = will eliminate and ensure all missing worksheet not included in allow template 
                                Dim drRow() As DataRow
                                Dim iCount As Integer
                                ' DataTable.Select compares text without case by default, so a
                                ' workbook sheet matches a rule worksheet regardless of case, and
                                ' the rule's spelling is what is kept.
                                For iCount = 0 To arrListWorksheetName.Count - 1
                                    drRow = lDataset.Tables(0).Select("WorksheetDescription = '" & arrListWorksheetName(iCount).ToString().Replace("'", "''") & "' ")
                                    If drRow.Length > 0 Then
                                        listIgnoreWorksheetName.Add(drRow(0).Item("WorksheetDescription"))
                                    Else
                                        ' TB has no rule lines of its own but must stay in the
                                        ' list, because the TB sheet supplies the base rows of the
                                        ' output.
                                        If arrListWorksheetName(iCount) = "TB" Then
                                            listIgnoreWorksheetName.Add(arrListWorksheetName(iCount))
                                        End If
                                    End If
                                Next

                                arrListWorksheetName.Clear()

                                ' Because the list is passed by reference, the caller's list now
                                ' holds only the kept names; with sheets TB, BS and Notes and rule
                                ' worksheets BS and PL, it becomes TB and BS.
                                arrListWorksheetName = listIgnoreWorksheetName.Clone
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_CheckMissingWorksheet = False
        End Try
    End Function

    ''' <summary>
    ''' Turns one sheet's rows into revised and offset lines for rule lines not flagged as group
    ''' accounts. For each rule line of the sheet, every sheet row whose COA equals the rule's code
    ''' at position 2 is netted as debit minus credit, and a non-zero balance is posted to a target
    ''' code and reversed on the offset code through gf_SumRevisedOffset.
    ''' </summary>
    Private Function gf_FindRevisedOffset(ByRef RuleDataset As DataSet, ByRef offsetDataset As DataSet, ByRef ExcelDataset As DataSet, ByRef sWorksheetName As String, ByRef sEntity As String) As Boolean
        Try
            gf_FindRevisedOffset = True
            Dim dDiff As Double = 0
            Dim sRevisedCode As String = ""
            Dim sDescStatus As String
            Dim drRow(), drRow2() As DataRow
            With RuleDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then ' have conve ruling
                            drRow = .Select("WorksheetDescription = '" & sWorksheetName.Replace("'", "''") & "'")
                            If drRow.Length > 0 Then ' have worksheet match on the converting rule
                                Dim i, m As Integer
                                For i = 0 To drRow.Length - 1
                                    ' The match is on the rule value at position 2, the code the
                                    ' rule converts from; position 3 is the target for a debit
                                    ' balance, position 4 the target for a credit balance, and
                                    ' position 5 the offset code.
                                    drRow2 = ExcelDataset.Tables(0).Select("COA = '" & drRow(i).Item(2) & "' ")

                                    If drRow2.Length > 0 Then
                                        dDiff = 0
                                        For m = 0 To drRow2.Length - 1
                                            dDiff = 0
                                            ' Each matching row is judged on its own balance,
                                            ' column 2 minus column 3; a row with debit 500 and
                                            ' credit 0 gives 500.
                                            dDiff = dDiff + FMergeBusiness.clsExtended.IsDBNumberNull(drRow2(m).Item(2)) - FMergeBusiness.clsExtended.IsDBNumberNull(drRow2(m).Item(3))

                                            If dDiff <> 0 Then
                                                ' A positive balance picks the target at position 3
                                                ' and a negative one picks position 4; rows that net
                                                ' to 0 post nothing.
                                                If dDiff > 0 Then 'Debit > 0
                                                    sDescStatus = drRow(i).Item(3)
                                                Else
                                                    sDescStatus = drRow(i).Item(4)
                                                End If

                                                sRevisedCode = drRow(i).Item(5)
                                                ' A blank or "0" offset code falls back to the code
                                                ' at position 2, so the balance is taken off the
                                                ' original account.
                                                If clsExtended.IsDBStrNull(sRevisedCode) = "" Or clsExtended.IsDBStrNull(sRevisedCode) = "0" Then sRevisedCode = drRow(i).Item(2)

                                                ' checking and create TB file only
                                                If sDescStatus <> sRevisedCode Then
                                                    ' When the target differs from the offset code, the
                                                    ' row's amounts are posted under the target and the
                                                    ' same amounts, swapped, under the offset code. With
                                                    ' code 1000 at Dr 500, target 2000 and no offset
                                                    ' code, this posts 2000 Dr 500 and 1000 Cr 500; when
                                                    ' the two codes are equal, nothing is posted.
                                                    gf_SumRevisedOffset(offsetDataset, sEntity, sDescStatus, drRow2(m), "Revised")
                                                    gf_SumRevisedOffset(offsetDataset, sEntity, sRevisedCode, drRow2(m), "Offset")
                                                End If
                                            End If

                                        Next
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_FindRevisedOffset = False
        End Try
    End Function

    ''' <summary>
    ''' Does the revised and offset work for group-flagged rule lines. Balances are pooled by mapped
    ''' chart-of-accounts code across all sheets, and the pooled sign decides the target for every
    ''' row of this sheet under that code. It runs once per sheet after the sheet loop of
    ''' gf_ConvertTB.
    ''' </summary>
    Private Function gf_FindNewGroupRevisedOffset(ByRef GrpAccDataset As DataSet, ByRef mergeExcelDSGroupBy As DataSet, ByRef offsetDataset As DataSet, _
                                                  ByRef cboPeriod As FMerge_LookUp, ByRef sEntity As String, ByRef sWorksheetName As String) As Boolean
        Try
            gf_FindNewGroupRevisedOffset = True

            Dim lDataset As New DataSet
            Dim drGrpOfRow() As DataRow ' tempTB for lev5 otherwise group AccCode
            Dim sFilter_ConvAccCode As String = ""
            Dim sFilter_TBGrpAccCode As String = ""
            Dim sAccCode As String = ""
            Dim sRevisedCode As String = ""
            Dim sQuery As String = ""
            Dim sDescStatus As String = ""
            Dim dDiff As Double = 0
            ' to Proces all Trusy Accout 
            ' Retrieve GroupAccCode that mapped in COA based on same entity - used already, use group by in mergeRuleExcelDS
            gf_RetrieveRuleAndL4Data(lDataset, cboPeriod, sEntity, "Level4", True)

            ' lDataset holds the distinct Fin_COA_Code values of mapped group lines, each handled
            ' below as one pool of source codes.
            With lDataset
                If .Tables.Count > 0 Then ' Level4 Code, Map with Accodeo not in empty
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim j As Integer
                            Dim c As Integer
                            For j = 0 To .Rows.Count - 1
                                sFilter_ConvAccCode = "Fin_COA_Code = '" & .Rows(j).Item("Fin_COA_Code") & "'"
                                ' All group rule lines mapped to the current code are gathered,
                                ' and their source codes at position 2 form the pool.
                                drGrpOfRow = GrpAccDataset.Tables(0).Select(sFilter_ConvAccCode) ' Group Acc.COa
                                If drGrpOfRow.Length > 0 Then
                                    sAccCode = ""
                                    For iCount = 0 To drGrpOfRow.Length - 1
                                        sAccCode = sAccCode & "'" & drGrpOfRow(iCount).Item(2) & "',"
                                    Next
                                    ' The list is closed with a trailing 0 so that the last comma
                                    ' stays valid; codes A and B give 'A','B',0.
                                    sAccCode = sAccCode & "0"

                                    Dim drTBGrpOfRow() As DataRow ' tempTB for lev5 otherwise group AccCode
                                    'find matching for credit and debit
                                    drTBGrpOfRow = mergeExcelDSGroupBy.Tables(0).Select("COA IN (" & sAccCode & ") AND WorksheetName = '" & sWorksheetName.Replace("'", "''") & "'")

                                    ' Rows of this sheet in the pool are found first; the pool's
                                    ' balance is then taken over every sheet, so a debit on one
                                    ' sheet and a credit on another net against each other.
                                    dDiff = 0

                                    If drTBGrpOfRow.Length > 0 Then
                                        Dim drGrpOfRow1() As DataRow ' tempTB for Lev 4 and up, use for debit and credit
                                        drGrpOfRow1 = mergeExcelDSGroupBy.Tables(0).Select("COA IN (" & sAccCode & ")")
                                        For c = 0 To drGrpOfRow1.Length - 1
                                            ' With A at Dr 300 on BS and B at Cr 100 on PL, the
                                            ' pooled balance is 300 − 100 = 200.
                                            dDiff = dDiff + FMergeBusiness.clsExtended.IsDBNumberNull(drGrpOfRow1(c).Item(2)) - FMergeBusiness.clsExtended.IsDBNumberNull(drGrpOfRow1(c).Item(3))

                                        Next


                                        ' A pool that nets to 0 posts nothing for any of its rows.
                                        If dDiff <> 0 Then
                                            With drTBGrpOfRow
                                                For k = 0 To .Length - 1
                                                    Dim drAccCode() As DataRow
                                                    ' Each row of this sheet finds its own group rule
                                                    ' line by source code and worksheet name, with
                                                    ' quotes in the name escaped.
                                                    sQuery = "Ori_AccCode = '" & drTBGrpOfRow(k).Item(0) & "' AND " _
                                                                            & "WorksheetDescription = '" & drTBGrpOfRow(k).Item("WorksheetName").ToString().Replace("'", "''") & "'"

                                                    drAccCode = GrpAccDataset.Tables(0).Select(sQuery)

                                                    If drAccCode.Length > 0 Then

                                                        ' The target follows the pooled sign, not the row's
                                                        ' own balance; in the 200 example even B's credit
                                                        ' row takes the debit-side target at position 3.
                                                        If dDiff > 0 Then 'Debit > 0
                                                            sDescStatus = drAccCode(0).Item(3)
                                                        Else
                                                            sDescStatus = drAccCode(0).Item(4)
                                                        End If
                                                        sRevisedCode = drAccCode(0).Item(5)

                                                        ' As in gf_FindRevisedOffset, a blank or "0" offset
                                                        ' code falls back to the source code at position 2.
                                                        If clsExtended.IsDBStrNull(sRevisedCode) = "" Or clsExtended.IsDBStrNull(sRevisedCode) = "0" Then sRevisedCode = drAccCode(0).Item(2)
                                                        ' checking and create TB file only
                                                        If sDescStatus <> sRevisedCode Then

                                                            ' The revised line carries the row's amounts under
                                                            ' the target and the offset line carries them
                                                            ' swapped, only when the two codes differ.
                                                            gf_SumRevisedOffset(offsetDataset, sEntity, sDescStatus, drTBGrpOfRow(k), "Revised")

                                                            gf_SumRevisedOffset(offsetDataset, sEntity, sRevisedCode, drTBGrpOfRow(k), "Offset")
                                                        End If

                                                    End If
                                                Next
                                            End With
                                        End If ' diff=0
                                    End If ' tempTB for Grp of Acc
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_FindNewGroupRevisedOffset = False
        End Try
    End Function

    ''' <summary>
    ''' Adds one line to offsetDataset for sRevisedCode with the entity's imported description for
    ''' that code, copying the row's debit and credit for "Revised" and swapping them for "Offset".
    ''' It then folds every line with the same code into one net line through
    ''' gf_CheckOffsetMultipleRow.
    ''' </summary>
    Private Function gf_SumRevisedOffset(ByRef offsetDataset As DataSet, _
                                         ByRef sEntity As String, ByRef sRevisedCode As String, _
                                         ByRef drRow As DataRow, ByRef sAccCodeType As String) As Boolean
        Try
            gf_SumRevisedOffset = True
            Dim drOffset As DataRow
            Dim sDesc As String = ""
            ' retrieve revised Descriptions
            Dim lDataset As DataSet
            Dim lSQLStmt As String
            Dim ParamGroupId As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim ParamEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim ParamAccSource As New SqlParameter("@AccSource", SqlDbType.NVarChar)
            ParamGroupId.Value = clsData.GroupId
            ParamEntityCode.Value = sEntity
            ParamAccSource.Value = clsExtended.IsDBStrNull(sRevisedCode)
            ' When the code has no imported description, the line keeps an empty description.
            lSQLStmt = "SELECT Description FROM Trx_COAImport_TB WITH (NOLOCK)" _
                    & "WHERE GroupCode = @GroupCode AND EntityCode = @EntityCode" _
                    & " AND AccSource = @AccSource "


            lDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, lSQLStmt, ParamGroupId, ParamEntityCode, ParamAccSource)

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sDesc = .Rows(0)("Description")
                        End If
                    End With
                End If
            End With

            drOffset = offsetDataset.Tables(0).NewRow
            drOffset(0) = sRevisedCode
            drOffset(1) = sDesc
            ' Positions 2 and 3 of the source row are its debit and credit; for an offset, Dr 500
            ' Cr 0 becomes Dr 0 Cr 500.
            If sAccCodeType = "Revised" Then
                drOffset(2) = drRow(2)
                drOffset(3) = drRow(3)
            ElseIf sAccCodeType = "Offset" Then
                drOffset(2) = drRow(3)
                drOffset(3) = drRow(2)
            End If


            With offsetDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        .Rows.Add(drOffset) ' add the item into the offsetDS

                        'handled multiple revised description in rule that has the same Revised Description from the rule .
                        If .Rows.Count > 0 Then
                            ' The fold runs after every added line, so offsetDataset never holds
                            ' two lines for the same code.
                            gf_CheckOffsetMultipleRow(offsetDataset, sRevisedCode, sDesc)
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_SumRevisedOffset = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces every offsetDataset line whose Code equals sRevisedCode with one line holding their
    ''' net, on the debit side when positive and on the credit side otherwise, under the given
    ''' description.
    ''' </summary>
    Private Function gf_CheckOffsetMultipleRow(ByRef offsetDataset As DataSet, ByRef sRevisedCode As String, _
                                               ByRef sRevisedDesc As String) As Boolean
        Try
            gf_CheckOffsetMultipleRow = True
            Dim drOffset As DataRow
            Dim iCount As Integer
            With offsetDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim dblDebitDiff As Double = 0
                            Dim drOffsetFilter() As DataRow
                            'select a row to find out if any same revised code with the critea rule, then append value in 1 level code based on same entity
                            drOffsetFilter = .Select("Code = '" & sRevisedCode & "'")

                            ' The filter reads the first column by the name Code, the name it has
                            ' before gf_ExportOutput renames it to COA.
                            If drOffsetFilter.Length > 0 Then
                                For iCount = 0 To drOffsetFilter.Length - 1
                                    dblDebitDiff = dblDebitDiff + FMergeBusiness.clsExtended.IsDBNumberNull(drOffsetFilter(iCount).Item(2)) - FMergeBusiness.clsExtended.IsDBNumberNull(drOffsetFilter(iCount).Item(3))
                                Next
                                ' Delete all the similar revised account
                                For iCount = drOffsetFilter.Length - 1 To 0 Step -1
                                    ' Rows are deleted from the last to the first; lines that were
                                    ' added and never accepted leave the table at once when
                                    ' deleted, so only the summary line below remains for the
                                    ' code.
                                    drOffsetFilter(iCount).Delete()
                                Next

                                ' Summarize updated value into offsetDS
                                drOffset = offsetDataset.Tables(0).NewRow
                                drOffset(0) = sRevisedCode
                                drOffset(1) = sRevisedDesc
                                ' A net of 300 gives Dr 300 Cr 0 and a net of -120 gives Dr 0 Cr
                                ' 120; a net of 0 gives a line of zeros, not no line.
                                If dblDebitDiff > 0 Then
                                    drOffset(2) = dblDebitDiff
                                    drOffset(3) = 0
                                Else
                                    drOffset(2) = 0
                                    drOffset(3) = dblDebitDiff * (-1)
                                End If
                                .Rows.Add(drOffset)
                            End If ' to Summarizing single entry account into same code account level 1 - multiple tagging in rule 
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_CheckOffsetMultipleRow = False
        End Try
    End Function

    ''' <summary>
    ''' Builds the output table from the TB rows and then the offset lines, both rounded to 2
    ''' decimals, balances any net difference to the rounding account when it lies within the
    ''' thresholds, writes the workbook through gf_ExecuteExcel, then reopens it to colour the
    ''' offset and rounding rows and set formats. On a failure the row's status explains it and the
    ''' result is False.
    ''' </summary>
    Private Function gf_ExportOutput(ByRef TBDataset As DataSet, ByRef offsetDataset As DataSet, ByRef strExportLocation As String, _
                                     ByRef sFileName As String, ByRef sPrefix As String, _
                                     ByRef sRoundingDiffCode As String, ByRef sRoundingDiffDesc As String, _
                                     ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iRowNo As Integer, _
                                     ByRef dblMinThres As Double, ByRef dblMaxThres As Double) As Boolean

        Try
            Dim i As Integer
            Dim dblDebitTB As Double = 0
            Dim dblCreditTB As Double = 0
            Dim dblProcessAmt As Double = 0
            Dim iVWTB As Integer = 0
            Dim iVWTBOffset As Integer = 0
            Dim dsConvertedData As New DataSet
            gf_ExportOutput = True

            ' The row counts are taken before the tables are copied, for the colouring ranges used
            ' after the file is written.
            iVWTB = TBDataset.Tables(0).Rows.Count
            iVWTBOffset = offsetDataset.Tables(0).Rows.Count

            ' Create table column for code and desc column, esp all table except reference Table, Set column name for offset table into TB Column - Code and Desc 
            pclsTrxFormatTB.gf_CreateTableColumn(dsConvertedData)

            With dsConvertedData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Both tables get their first two columns renamed COA and Level4, so the
                        ' copying below can use the same names for TB and offset rows.
                        .Columns(0).ColumnName = "COA"
                        .Columns(1).ColumnName = "Level4" ' renamethe column 2 for TB Desc
                    End With
                End If
            End With

            ' Set Definition columns for offset table into TB Column - Code and Desc 
            With offsetDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        .Columns(0).ColumnName = "COA"
                        .Columns(1).ColumnName = "Level4" ' renamethe column 2 for TB Desc
                    End With
                End If
            End With

            With TBDataset
                If .Tables.Count > 0 Then ' Already there level5 in Rule
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim drRow As DataRow
                            ' TB rows are copied first so that in the written sheet they fill the
                            ' rows directly under the header, with the offset lines after them.
                            For i = 0 To .Rows.Count - 1
                                drRow = dsConvertedData.Tables(0).NewRow
                                drRow("COA") = clsExtended.IsDBStrNull(.Rows(i).Item("COA"))
                                drRow("Level4") = clsExtended.IsDBStrNull(.Rows(i).Item("Level4"))
                                drRow("Debit") = clsExtended.IsDBNumberNull(.Rows(i).Item("Debit"))
                                drRow("Credit") = clsExtended.IsDBNumberNull(.Rows(i).Item("Credit"))
                                drRow("Debit") = Math.Round(drRow("Debit"), 2)
                                drRow("Credit") = Math.Round(drRow("Credit"), 2)

                                dsConvertedData.Tables(0).Rows.Add(drRow)
                            Next
                        End If
                    End With
                End If
            End With

            ' offset data 
            With offsetDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim k As Integer
                            Dim drOffset, drRow, drTest() As DataRow
                            ' Offset lines follow the TB rows and are rounded the same way, so
                            ' small variances below a cent do not reach the balance check.
                            For k = 0 To .Rows.Count - 1
                                drRow = dsConvertedData.Tables(0).NewRow
                                drRow("COA") = clsExtended.IsDBStrNull(offsetDataset.Tables(0).Rows(k).Item("COA"))
                                drRow("Level4") = clsExtended.IsDBStrNull(offsetDataset.Tables(0).Rows(k).Item("Level4"))
                                drRow("Debit") = clsExtended.IsDBNumberNull(offsetDataset.Tables(0).Rows(k).Item("Debit"))
                                drRow("Credit") = clsExtended.IsDBNumberNull(offsetDataset.Tables(0).Rows(k).Item("Credit"))
                                drRow("Debit") = Math.Round(drRow("Debit"), 2) ' rouding to 2 decimal to ignor the small variance value
                                drRow("Credit") = Math.Round(drRow("Credit"), 2) ' rouding to 2 decimal to ignor the small variance value
                                dsConvertedData.Tables(0).Rows.Add(drRow)
                            Next
                        End If
                    End With
                End If
            End With

            ' The net is total debit minus total credit over rows whose COA is not null, rounded
            ' to 2 decimals; a balanced output gives 0 and needs no rounding line.
            dblProcessAmt = dsConvertedData.Tables(0).Compute("SUM(Debit) - SUM(Credit)", "COA IS NOT NULL")
            dblProcessAmt = Math.Round(dblProcessAmt, 2)
            If dblProcessAmt <> 0 Then
                ' A non-zero net needs a rounding account on the row; without one the entity fails
                ' with DefineRoundingDiff and no file is written.
                If clsExtended.IsDBStrNull(sRoundingDiffCode) <> "" Then

                    Dim drRoundingDiff As DataRow

                    ' The limits are inclusive: with -10 and 10, a net of 3.25 or -10 is balanced,
                    ' while 12 fails the row with the threshold message and no file is written.
                    If dblProcessAmt <= clsExtended.IsDBNumberNull(dblMaxThres) And dblProcessAmt >= clsExtended.IsDBNumberNull(dblMinThres) Then

                        drRoundingDiff = dsConvertedData.Tables(0).NewRow
                        drRoundingDiff("COA") = sRoundingDiffCode
                        drRoundingDiff("Level4") = sRoundingDiffDesc

                        ' The rounding line takes the opposite side of the net: a net of 3.25
                        ' becomes Cr 3.25 and a net of -4 becomes Dr 4, so the totals then
                        ' balance.
                        If dblProcessAmt > 0 Then
                            drRoundingDiff("Debit") = 0
                            drRoundingDiff("Credit") = dblProcessAmt
                        Else
                            drRoundingDiff("Debit") = dblProcessAmt * (-1)
                            drRoundingDiff("Credit") = 0
                        End If
                        dsConvertedData.Tables(0).Rows.Add(drRoundingDiff)
                    Else
                        ' An out-of-range difference sets the status text directly instead of
                        ' going through gf_ErrorMessageHandling, and sets the progress to 0 with
                        ' the row's failure colour.
                        dgvDetails.Rows(iRowNo).Cells("Status").Value = resourcesError.GetString("TBConvertFailNotWIthinTresNoExport")
                        dgvDetails.Rows(iRowNo).Cells("Progress").Value = 0
                        dgvDetails.Rows(iRowNo).Cells("Status").Style.BackColor = Color.Red
                        Return False
                    End If

                Else
                    ' Roundind Diff Code not yet define
                    sErrorMsg = resourcesError.GetString("DefineRoundingDiff")
                    sErrorType = "ImportTBError"
                    pclsTrxFormatTB.gf_ErrorMessageHandling(dgvDetails, iRowNo, sErrorType, sErrorMsg)
                    Return False
                End If
            End If

            'trancate all code value with space
            pclsTrxFormatTB.gf_TrancateCodeSpace(dsConvertedData)

            'export excel
            Try
                ' A failure to write the file is shown as ExcelFileOpened on the row and returns
                ' False before the colouring step.
                pclsTrxFormatTB.gf_ExecuteExcel(dsConvertedData, strExportLocation, sFileName, "", sPrefix, "")
            Catch ex As Exception
                dgvDetails.Rows(iRowNo).Cells("Status").Value = resourcesError.GetString("ExcelFileOpened")
                dgvDetails.Rows(iRowNo).Cells("Progress").Value = 0
                dgvDetails.Rows(iRowNo).Cells("Status").Style.BackColor = Color.Red
                gf_ExportOutput = False
                Exit Function

            End Try


            'give backcolor for Debit and Credit amount columns that will be CoaOffset if balance sheet as offset the retained earnings
            Dim xlApp As Excel.Application
            Dim xlBooks As Excel.Workbook
            Dim xLTBSheet As Excel.Worksheet
            Try
                xlApp = New Excel.Application
                xLTBSheet = New Excel.Worksheet

                Dim sPath As String = ""
                Dim iExcelpos As Integer = 0
                ' ".xlsx" also contains ".xls", so ".xls" is appended only when neither appears;
                ' "ABC" becomes "ABC.xls" and "ABC.xlsx" stays as it is.
                iExcelpos = sFileName.IndexOf(".xls")

                If iExcelpos = -1 Then
                    sFileName = sFileName & ".xls"
                End If

                ' The written file is expected at export folder + "\" + prefix + "_" + file name,
                ' the path built from the prefix and name given to gf_ExecuteExcel.
                sPath = strExportLocation & "\" & sPrefix & "_" & sFileName

                'Open Template workbook for the converting output
                xlBooks = xlApp.Workbooks.Open(sPath)

                xLTBSheet = xlBooks.Sheets("TB")

                ' With the header on row 1, TB rows fill rows 2 to iVWTB + 1 and offset lines
                ' follow; 10 TB rows and 4 offset lines shade A12:D15 with palette index 35.
                If iVWTBOffset <> 0 Then
                    xLTBSheet.Range("A" & (iVWTB + 2) & ":D" & (iVWTB + 1 + iVWTBOffset) & "").Interior.ColorIndex = 35
                End If

                If dblProcessAmt <> 0 Then
                    ' The rounding line is the last table row, so it sits on sheet row count + 1;
                    ' 10 TB rows, 4 offset lines and the rounding line make 15 rows, and row 16 is
                    ' shaded.
                    Dim lastRowPos As Integer = dsConvertedData.Tables(0).Rows.Count
                    xLTBSheet.Range("A" & lastRowPos + 1 & ":D" & lastRowPos + 1).Interior.ColorIndex = 8
                End If

                'change cell type into text format 
                xLTBSheet.Columns(1).NumberFormat = "@"
                ' Column widths and formats are set again after writing; amounts are formatted
                ' down to row 10000, so rows beyond that keep the default format.
                xLTBSheet.Columns(2).ColumnWidth = 50
                xLTBSheet.Columns(2).autofit()

                xLTBSheet.Range("C1", "C10000").NumberFormat = GlobalModule.FinmergeDecimalFormat
                xLTBSheet.Range("D1", "D10000").NumberFormat = GlobalModule.FinmergeDecimalFormat

                'Display Excel Alert False - No display Alert Asking to save change
                xlApp.DisplayAlerts = False

                'Save Template 1st Sheet
                Dim strPath As String
                strPath = xlBooks.Path
                ' A workbook opened from disk has a local path, so it is saved in place through
                ' SaveAs with the same path; paths containing "http" use Save.
                If strPath.Contains("http") = False Then
                    xlBooks.SaveAs(sPath, True)
                Else
                    xlBooks.Save()
                End If

                'Export Sucessful inform to user
                clsExtended.gf_KillExcelProcess(xlApp, xlBooks)

            Catch ex As Exception
                ' A failure while colouring or saving returns False after closing Excel; the file
                ' written by gf_ExecuteExcel stays in the export folder.
                Try
                    gf_ExportOutput = False
                    clsExtended.gf_KillExcelProcess(xlApp, xlBooks)
                Catch Exp As Exception
                    gf_ExportOutput = False
                End Try
            End Try

        Catch ex As Exception
            gf_ExportOutput = False
        End Try


    End Function

    ''' <summary>
    ''' Returns True when at least one row has a file name or is ticked, and False for an empty grid
    ''' or on error.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try
            gf_ValidateCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If clsExtended.IsDBStrNull(.Cells("FileName").Value) <> "" _
                                Or .Cells("Select").Value = True Then
                                gf_ValidateCopy = True
                                Exit For
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gf_ValidateCopy = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the "TBConverter" save right when blnIsSave is True and the delete right otherwise,
    ''' for the current user group; an error is reported without stopping and counts as not allowed.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("TBConverter", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("TBConverter", clsData.UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False

        End Try
    End Function

    ''' <summary>
    ''' Checks the "TBConverter" batch-process right for the current user group; an error is
    ''' reported and counts as not allowed.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("TBConverter", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

#End Region


End Class
