' Saves, reloads and validates named report batches that pair a group's entities with chosen
' comparison versions, and exports one multi-version variance workbook per entity. The form calls
' gf_IntializeForm to fill the period and batch lookups and the version grid, and gf_Validate
' before acting. It then calls gf_SaveRecord to rewrite a batch inside one transaction, or
' gf_RetrieveRecord to load one back into the grids. For export, gf_ExportVarRpt resets the ten
' shared tables of lDSExport, fills them in gf_InitializeExcel from a single stored procedure,
' renders them to an .xls file, then reopens it in Excel to rename and format its sheets.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports FMergeBusiness
Imports RalviRel
Imports Microsoft.Office.Interop
Imports Microsoft.Reporting.WinForms
''' <summary>
''' The overloads below take the form's controls ByRef and read or set them directly. The entity
''' grid the caller passes must carry cells named "Select", "Fin_Entity_Main_Code" and "FileName".
''' The version grid must carry the columns built by the one-argument gf_IntializeForm. The
''' lDSExport tables are instance state, reused by every export call made on the same object.
''' </summary>
Public Class clsRptCompareRptBatch : Inherits clsData

#Region "Declaration"

    'Local variable(s) to hold property value(s)
    Private pclsTrxAdvIntercoStockImportBatch As New clsTrxAdvIntercoStockImportBatch
    ''' <summary>
    ''' Used only to look up the entity short name that goes into the default export file name. The
    ''' field above it is used only to render lDSExport into the .xls file.
    ''' </summary>
    Private pclsBatchRptAdvIntercoDetails As New clsBatchRptAdvIntercoDetails
    ''' <summary>
    ''' Set from clsData.TransactionYearType in gf_IntializeForm and copied into the period label;
    ''' nothing else in this class reads it.
    ''' </summary>
    Public pgTransactionYearType As String

    'Worksheet name
    Dim strVarL2WsName As String = "Var_L2"
    ''' <summary>
    ''' gf_ExportVarRpt gives these names to the rendered sheets, mapping them in order onto the
    ''' sheets named "Sheet1" to "Sheet7". Changing a value here changes the tab label in every
    ''' exported workbook.
    ''' </summary>
    Dim strVarL3WsName As String = "Var_L3"
    Dim strVarL4WsName As String = "Var_L4"
    Dim strVarL4DisclWsName As String = "Var_L4_Discl"
    Dim strCOAL2WsName As String = "L2_List"
    Dim strCOAL3WsName As String = "L3_List"
    Dim strCOAL4WsName As String = "L4_List"

    '1.dataset to be used in this form
    Dim lDSExport As New DataSet("DsExport")

    '2. Version data definition for this form.
    Dim dtExportVarL2 As DataTable = lDSExport.Tables.Add("dtExportVarL2")
    ''' <summary>
    ''' Each table is created and added to lDSExport when the object is built, so the dataset always
    ''' holds these ten tables under these names. gf_ClearDatatable rebuilds their columns.
    ''' gf_InitializeExcel finds them again by name with Tables.IndexOf and fills them, and the
    ''' whole dataset then goes to the renderer. A table name changed here must therefore change in
    ''' gf_InitializeExcel too.
    ''' </summary>
    Dim dtExportVarL3 As DataTable = lDSExport.Tables.Add("dtExportVarL3")
    Dim dtExportVarL4 As DataTable = lDSExport.Tables.Add("dtExportVarL4")
    Dim dtExportVarL4Discl As DataTable = lDSExport.Tables.Add("dtExportVarL4Discl")

    ''' <summary>
    ''' The three list tables hold only a code and a description per account level. The trial
    ''' balance, mapped-account and level-four detail tables carry per-version rows with amounts.
    ''' </summary>
    Dim dtExportCOAL2List As DataTable = lDSExport.Tables.Add("dtExportCOAL2List")
    Dim dtExportCOAL3List As DataTable = lDSExport.Tables.Add("dtExportCOAL3List")
    Dim dtExportCOAList As DataTable = lDSExport.Tables.Add("dtExportCOAList")
    Dim dtExportTB As DataTable = lDSExport.Tables.Add("dtExportTB")
    Dim dtExportCOA As DataTable = lDSExport.Tables.Add("dtExportCOA")
    Dim dtExportL4Detail As DataTable = lDSExport.Tables.Add("dtExportL4Detail")

#End Region

#Region "Menu Action"
    'Procedure/Function to delete data
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    'Procedure/Function for form initialization (Call Form_Load)
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    'Procedure/Function to retrieve record from database
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    'Procedure/Function to save record class
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    'Procedure/Function to validate control in the form
    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region


#Region "Custom Procedure/Function"
    'To Initiliaze form's control(s) and its related data.
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef lblPeriod As Label, _
                                     ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                     ByRef dgvVersion As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try

            'initialize year type
            pgTransactionYearType = clsData.TransactionYearType 'Fiscal Yr/Calendar Yr
            ' The label gets the same year-type text, so it names the kind of period the lookup
            ' lists.
            lblPeriod.Text = pgTransactionYearType 'Period

            'initialize FinPeriod combo box
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")

            'initialize Batch Name
            With cboBatch
                ' The batch lookup lists only the current group's saved batch names, sorted by
                ' name. BatchName is aliased to Description so that it matches the ReturnValue
                ' column below. gf_RetrieveRecord later reads the chosen name back from
                ' cboBatch.Text to load the batch.
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT BatchName AS Description FROM Rpt_Compare_Rpt_Batch_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY BatchName"
                .ReturnValue = "Description"
                .AllowTextValidating = False
            End With

            'initialize report version
            gf_IntializeForm(dgvVersion)

        Catch ex As Exception
            ' A failure while filling the controls goes to the shared error handler with its
            ' second argument True. Controls not yet reached at that point keep their previous
            ' state.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    'To Initiliaze form's control(s) and its related data.
    Public Overloads Function gf_IntializeForm(ByRef dgvVersion As DrateTix.FMerge_DataGridViewEntry) As Boolean
        ' The version grid is rebuilt from scratch on every call, so calling this again does not
        ' stack extra columns or rows.
        Try
            Dim intCnt As Integer
            Dim ds As New DataSet
            Dim strSQL As String

            'initialize report version
            With dgvVersion
                ' Rows and columns are cleared in separate Try blocks, so a failure clearing the
                ' rows still lets the columns be cleared. Either exception is dropped.
                Try
                    .Rows.Clear()
                Catch ex As Exception
                    'Nothing to clear
                End Try
                Try
                    .Columns.Clear()
                Catch ex As Exception
                    'Nothing to clear
                End Try
                ' Other methods read cells by these column names. gf_Validate, gf_SaveRecord,
                ' gf_RetrieveRecord, gf_ValidateCompareCommonCopy and gf_InitializeExcel use
                ' "Select" or "Fin_CompareVer_Code", so renaming a column breaks them. The hidden
                ' first column carries the version key, Code and Description are read-only for
                ' display, and only the tick box can be edited.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Fin_CompareVer_Code"
                .Columns(0).Name = "Fin_CompareVer_Code"
                .Columns(0).Visible = False
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Code"
                .Columns(1).Name = "Code"
                .Columns(1).ReadOnly = True
                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "Description"
                .Columns(2).Name = "Description"
                .Columns(2).ReadOnly = True
                ' A tick box the user has never touched holds Nothing rather than False. The
                ' checks elsewhere still treat it as unticked, because Nothing converts to False
                ' in a Boolean test.
                .Columns.Insert(3, New DataGridViewCheckBoxColumn)
                .Columns(3).HeaderText = "Select"
                .Columns(3).Name = "Select"
                .Columns(3).ReadOnly = False
                .Columns(1).Width = 90
                .Columns(2).Width = 100
                .Columns(3).Width = 70
                .RowHeadersVisible = False
            End With

            'get report version
            strSQL = "SELECT Fin_CompareVer_Code, Code, Description FROM M_Compare_Version WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY Code"
            ' Only the current group's versions are returned, ordered by Code. With no result
            ' table or no rows, the grid keeps its new columns and stays empty.
            ds = clsConnection.gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvVersion.Rows.Clear()
                            ' Rows.Add with a count creates that many blank rows in one call, and
                            ' the loop then fills them by index. For three versions it adds rows
                            ' 0, 1 and 2 and writes each row's key, code and description. The
                            ' Clear just before it makes the indexes start at zero.
                            dgvVersion.Rows.Add(.Rows.Count)
                            For intCnt = 0 To .Rows.Count - 1
                                dgvVersion.Rows(intCnt).Cells("Fin_CompareVer_Code").Value = clsExtended.IsDBStrNull(.Rows(intCnt)("Fin_CompareVer_Code"))
                                dgvVersion.Rows(intCnt).Cells("Code").Value = clsExtended.IsDBStrNull(.Rows(intCnt)("Code"))
                                dgvVersion.Rows(intCnt).Cells("Description").Value = clsExtended.IsDBStrNull(.Rows(intCnt)("Description"))
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Data validation
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider _
                                , ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry _
                                , ByRef cboBatch As DrateTix.FMerge_LookUp _
                                , ByRef cboPeriod As DrateTix.FMerge_LookUp _
                                , ByRef dgvVersion As DrateTix.FMerge_DataGridViewEntry _
                                , ByRef txtLocation As DrateTix.FMerge_TextBox _
                                , Optional ByVal sType As String = "Save") As Boolean
        Try
            Dim intCnt As Integer
            Dim intCount As Integer

            ' The result starts as True. Each failing check marks its control on the ErrorProvider
            ' and exits at once, so only the first problem found is shown. Clear first removes
            ' marks left by an earlier run.
            gf_Validate = True
            ErrorProvider.Clear()

            ' The batch name is checked only in the default "Save" mode; any other sType goes
            ' straight to the period, location and selection checks. A 256-character name fails
            ' here, which keeps names within the 255-character @BatchName parameter used when
            ' saving.
            If sType = "Save" Then
                'Checking on batch name
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                ElseIf cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'Checking on FinPeriod
            If cboPeriod.Text = "" Then
                ' Unlike the batch name and the location, the period text is compared without
                ' trimming, so a value of only spaces passes this check.
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            ' A blank location also moves focus to the text box before returning False, so the
            ' user lands on the field to correct.
            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                gf_Validate = False
                Exit Function
            End If

            'Check location path exists
            If clsExtended.CheckFolderExists(txtLocation.Text) = False Then
                ' The folder must already exist; clsExtended.CheckFolderExists decides this from
                ' the text as typed.
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                Exit Function
            End If

            'check if no record is selected
            intCount = 0
            ' The loop stops at the first ticked row, so intCount ends as 0 or 1 and only flags
            ' whether any entity is selected. An empty grid leaves it at 0 and fails the check.
            With dgvDetail
                If .Rows.Count > 0 Then
                    For intCnt = 0 To .Rows.Count - 1
                        If .Rows(intCnt).Cells("Select").Value Then
                            intCount = intCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With
            If intCount = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            'check if no version is selected
            intCount = 0
            ' The version grid gets the same test: at least one version must be ticked, or the
            ' grid is marked with the DefineData message.
            With dgvVersion
                If .Rows.Count > 0 Then
                    For intCnt = 0 To .Rows.Count - 1
                        If .Rows(intCnt).Cells("Select").Value Then
                            intCount = intCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With
            If intCount = 0 Then
                ErrorProvider.SetError(dgvVersion, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

            Return gf_Validate
        Catch ex As Exception
            'Error handling class    
            gclsError.gf_ErrorHandler(ex)
            ' An unexpected error goes to the handler without the second argument used elsewhere,
            ' and validation then reports failure.
            Return False
        End Try
    End Function

    'Save Record
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry _
                                  , ByRef strBatchName As String _
                                  , ByRef txtLocation As DrateTix.FMerge_TextBox _
                                  , ByRef sFormName As String _
                                  , ByRef dgvVersion As DrateTix.FMerge_DataGridViewEntry _
                                  , ByRef chkHideCOAAmt As CheckBox _
                                  , ByRef chkHideVar As CheckBox _
                                  , ByRef chkHideNetVar As CheckBox) As Boolean
        ' Saving replaces a batch wholesale. The batch of that name is deleted first. Then the
        ' code inserts the header, one detail row per ticked entity and one version row per ticked
        ' version. All of this runs between gf_BeginTrans and gf_CommitTrans. An audit failure or
        ' any exception calls gf_RollbackTrans before returning False.
        Try

            ' The parameter objects are created once and reused. Group code and batch name go to
            ' both the delete and the header insert. The detail and version parameters get new
            ' values on each loop pass.
            Dim pmGroupCode As SqlParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pmBatchName As SqlParameter = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim pmDefaultDir As SqlParameter = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim pmHideCOAAmt As SqlParameter = New SqlParameter("@HideCOAAmt", SqlDbType.Bit)
            Dim pmHideVar As SqlParameter = New SqlParameter("@HideVar", SqlDbType.Bit)
            Dim pmHideNetVar As SqlParameter = New SqlParameter("@HideNetVar", SqlDbType.Bit)

            ' This parameter becomes an output parameter only at the header insert, where its
            ' Direction is set before the call. The batch code it brings back is then copied into
            ' @Fin_Compare_Rpt_Batch_Code for every detail and version row.
            Dim pmOutRptBatchCode As SqlParameter = New SqlParameter("@Fin_Compare_Rpt_Batch_ReturnCode", SqlDbType.Int)
            Dim strSQLCommand As String = "Finproc_Rpt_Compare_Rpt_Batch_Delete"

            Dim intCnt As Integer
            Dim intCount As Integer

            'Begin Transaction
            clsConnection.gf_BeginTrans()

            pmGroupCode.Value = clsData.GroupId
            pmBatchName.Value = strBatchName
            'Delete record on main table
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", _
                                                    "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If

            ' The delete procedure runs whether or not a batch of this name was found.
            clsConnection.gf_ExecuteStoredProcedure(True, _
                                            CommandType.StoredProcedure, _
                                            strSQLCommand, _
                                            New SqlParameter() _
                                            {pmGroupCode, _
                                            pmBatchName})

            'checking on grid data 
            intCount = 0
            ' When no entity is ticked, the insert block is skipped and the transaction commits
            ' with only the delete done. Saving with an empty entity selection therefore removes
            ' the batch of that name. gf_Validate rejects this case when it runs first.
            With dgvDetail
                If .Rows.Count > 0 Then
                    For intCnt = 0 To .Rows.Count - 1
                        If .Rows(intCnt).Cells("Select").Value = True Then
                            intCount = intCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With
            If intCount <> 0 Then
                ' An Insert audit entry is written before any rows go in. A failure here rolls
                ' back the delete as well.
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", _
                                                   "", "", "", "", "", "", "Insert", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                strSQLCommand = "Finproc_Rpt_Compare_Rpt_Batch_MainInsert"
                ' The stored directory is the trimmed location text. The three hide flags are
                ' stored as bits from the tick boxes, so gf_RetrieveRecord can restore them.
                pmDefaultDir.Value = Trim(txtLocation.Text)
                pmHideCOAAmt.Value = chkHideCOAAmt.Checked
                pmHideVar.Value = chkHideVar.Checked
                pmHideNetVar.Value = chkHideNetVar.Checked
                pmOutRptBatchCode.Direction = ParameterDirection.Output
                clsConnection.gf_ExecuteStoredProcedure(True, _
                                                        CommandType.StoredProcedure, _
                                                        strSQLCommand, _
                                                        New SqlParameter() _
                                                        {pmGroupCode, _
                                                         pmBatchName, _
                                                         pmDefaultDir, _
                                                         pmHideCOAAmt, _
                                                         pmHideVar, _
                                                         pmHideNetVar, _
                                                         pmOutRptBatchCode})

                ' These detail parameters are created only once a header exists. pmRptBatchCode
                ' takes the value read back from the output parameter after the header insert ran.
                Dim pmRptBatchCode As SqlParameter = New SqlParameter("@Fin_Compare_Rpt_Batch_Code", SqlDbType.Int)
                Dim pmEntityCode As SqlParameter = New SqlParameter("@EntityCode", SqlDbType.Int)
                Dim pmFileName As SqlParameter = New SqlParameter("@FileName", SqlDbType.NVarChar, 255)
                strSQLCommand = "Finproc_Rpt_Compare_Rpt_Batch_DetailInsert"
                pmRptBatchCode.Value = pmOutRptBatchCode.Value

                'insert into report batch detail table 
                With dgvDetail
                    If .Rows.Count > 0 Then
                        For intCnt = 0 To .Rows.Count - 1
                            ' Each ticked entity becomes one detail row, keyed on the new batch
                            ' code and the entity key. The file name may be blank; gf_ExportVarRpt
                            ' builds a default name when the grid's file name is empty.
                            If .Rows(intCnt).Cells("Select").Value = True Then
                                pmEntityCode.Value = .Rows(intCnt).Cells("Fin_Entity_Main_Code").Value
                                pmFileName.Value = clsExtended.IsDBStrNull(.Rows(intCnt).Cells("FileName").Value)
                                clsConnection.gf_ExecuteStoredProcedure(True, _
                                                                        CommandType.StoredProcedure, _
                                                                        strSQLCommand, _
                                                                        New SqlParameter() _
                                                                        {pmRptBatchCode, pmEntityCode, pmFileName})
                            End If
                        Next
                    End If
                End With

                'insert into report batch version table
                Dim pmRptCompareVer As SqlParameter = New SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)
                ' Versions are stored the same way, one row per ticked version, keyed on the batch
                ' code and the hidden Fin_CompareVer_Code cell.
                strSQLCommand = "Finproc_Rpt_Compare_Rpt_Batch_VerInsert"
                With dgvVersion
                    If .Rows.Count > 0 Then
                        For intCnt = 0 To .Rows.Count - 1
                            If .Rows(intCnt).Cells("Select").Value = True Then
                                pmRptCompareVer.Value = .Rows(intCnt).Cells("Fin_CompareVer_Code").Value
                                clsConnection.gf_ExecuteStoredProcedure(True, _
                                                                        CommandType.StoredProcedure, _
                                                                        strSQLCommand, _
                                                                        New SqlParameter() _
                                                                        {pmRptBatchCode, pmRptCompareVer})
                            End If
                        Next
                    End If
                End With
            End If
            ' Commit is reached only when every procedure call above returned without throwing.
            clsConnection.gf_CommitTrans()

            Return True
        Catch ex As Exception
            ' An exception from any procedure, including the delete, leads to gf_RollbackTrans
            ' before the error handler runs, and the form sees False.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    'Check whether it is allow to delete record
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        ' Counts the batches with the given name in the current group. It returns 1 when at least
        ' one exists. It returns 0 when there are none, when no result table comes back, or when
        ' an error occurs; the error is swallowed without being logged. gf_SaveRecord uses the
        ' result to decide whether to write the Delete audit entry.
        Try
            Dim ds As New DataSet
            Dim intCount As Integer
            Dim strSQL As String
            Dim dtTab As DataTable
            Dim pmBatchName As SqlParameter = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            gf_RetrieveDeleteRecord = 0
            pmBatchName.Value = sBatchName
            ' The batch name is bound as @BatchName. A count of 1 or 2 gives a result of 1, and a
            ' count of 0 gives 0.
            strSQL = "SELECT COUNT(*) as NoOfBatch FROM Rpt_Compare_Rpt_Batch_Main WITH (NOLOCK)" _
                     + " WHERE GroupCode = '" & clsData.GroupId & "'" _
                     + " AND BatchName = @BatchName"
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                                                                strSQL, _
                                                                New SqlParameter() {pmBatchName})
            With ds
                If .Tables.Count > 0 Then
                    dtTab = .Tables(0)
                    If dtTab.Rows.Count > 0 Then
                        intCount = CType(dtTab.Rows(0)("NoOfBatch"), Integer)
                        If intCount > 0 Then
                            gf_RetrieveDeleteRecord = 1     'Record is allowed to delete
                        Else
                            gf_RetrieveDeleteRecord = 0     'Record is not allowed to delete
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0
        End Try
    End Function

    'Retrieve record from database
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry _
                                    , ByRef cboBatch As DrateTix.FMerge_LookUp _
                                    , ByRef txtLocation As DrateTix.FMerge_TextBox _
                                    , ByRef chkAll As CheckBox _
                                    , ByRef sFormName As String _
                                    , ByRef dgvVersion As DrateTix.FMerge_DataGridViewEntry _
                                    , ByRef chkHideCOAAmt As CheckBox _
                                    , ByRef chkHideVar As CheckBox _
                                    , ByRef chkHideNetVar As CheckBox _
                                    , Optional ByRef bBatchValidate As Boolean = False _
                                    , Optional ByRef chkShowAll As CheckBox = Nothing _
                                    , Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        ' Loads the batch named in cboBatch.Text. With bIsValidatedData True it only reports
        ' whether the batch exists and touches no control. Otherwise it restores the location and
        ' hide flags, ticks and shows the batch's entities while hiding the rest, and ticks the
        ' batch's versions. bBatchValidate goes back to the caller as True when the batch was
        ' found and False when not.
        Try

            Dim dsRetrieve As New DataSet
            Dim dtVersion As DataTable
            Dim intCnt As Integer
            Dim pmGroupCode As SqlParameter = New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim pmBatchName As SqlParameter = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim strSQLCommand As String = "Finproc_Rpt_Compare_Rpt_Batch_Select"

            pmGroupCode.Value = clsData.GroupId
            pmBatchName.Value = cboBatch.Text

            ' The code treats the first table as one row per entity in the batch, each row
            ' repeating the header columns. That is why the header values are read from row 0 and
            ' the entities are matched row by row below.
            dsRetrieve = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                        strSQLCommand, _
                                                                        New SqlParameter() _
                                                                        {pmGroupCode, pmBatchName})

            ' This is the existence check only. It returns True when the first table has at least
            ' one row, and False for no table or no rows.
            If bIsValidatedData Then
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
            End If

            ' A found batch clears the "all" tick box and, when supplied, the "show all" tick box
            ' before the rows are ticked from the batch. A missing batch only forces
            ' bBatchValidate to False; the grids below are then left as they are.
            With dsRetrieve
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        dtVersion = dsRetrieve.Tables(0)
                        If chkShowAll IsNot Nothing Then
                            chkShowAll.Checked = False
                        End If
                        chkAll.Checked = False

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

            ' The header fields are filled only when the entity grid already has rows. An empty
            ' grid leaves the location and the hide flags unchanged even when the batch is found.
            With dgvDetail
                If .Rows.Count > 0 Then
                    If dsRetrieve.Tables(0).Rows.Count > 0 Then
                        cboBatch.Text = CType(dsRetrieve.Tables(0).Rows(0)("BatchName"), String)
                        txtLocation.Text = clsExtended.IsDBStrNull(dsRetrieve.Tables(0).Rows(0)("DefaultDirectory"))

                        chkHideCOAAmt.Checked = CType(dsRetrieve.Tables(0).Rows(0)("HideCOAAmt"), Boolean)
                        chkHideVar.Checked = CType(dsRetrieve.Tables(0).Rows(0)("HideVar"), Boolean)
                        chkHideNetVar.Checked = CType(dsRetrieve.Tables(0).Rows(0)("HideNetVar"), Boolean)

                        For intCnt = 0 To .Rows.Count - 1
                            ' Each grid row is matched by building a filter from its entity key;
                            ' for key 17 the filter is "EntityCode=17". A match copies the saved
                            ' file name and ticks the row; no match clears the name and unticks
                            ' it. An empty key cell gives "EntityCode=", which Select rejects with
                            ' an exception that ends in the Catch.
                            Dim aryResult As DataRow() = dsRetrieve.Tables(0).Select("EntityCode=" & .Rows(intCnt).Cells("Fin_Entity_Main_Code").Value & "")
                            If aryResult.Length > 0 Then
                                .Rows(intCnt).Cells("FileName").Value = clsExtended.IsDBStrNull(aryResult(0)("FileName"))
                                .Rows(intCnt).Cells("Select").Value = True
                            Else
                                .Rows(intCnt).Cells("FileName").Value = ""
                                .Rows(intCnt).Cells("Select").Value = False
                            End If
                        Next
                    End If

                End If
            End With

            ' With a found batch, every row left unticked is hidden, so the grid shows only the
            ' batch's entities. When no batch is found, row visibility is not changed.
            If dsRetrieve.Tables(0).Rows.Count > 0 Then
                For intCnt = 0 To dgvDetail.RowCount - 1
                    If dgvDetail.Rows(intCnt).Cells("Select").Value = False Then
                        dgvDetail.Rows(intCnt).Visible = False
                    Else
                        dgvDetail.Rows(intCnt).Visible = True
                    End If
                Next
            End If

            ' The version links come from a second procedure called with the same group and name
            ' parameters, after the first dataset is disposed.
            strSQLCommand = "Finproc_Rpt_Compare_Rpt_Batch_VerSelect"
            dsRetrieve.Dispose()
            dsRetrieve = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                        strSQLCommand, _
                                                                        New SqlParameter() _
                                                                        {pmGroupCode, pmBatchName})

            With dgvVersion
                If .Rows.Count > 0 Then
                    If dsRetrieve.Tables(0).Rows.Count > 0 Then
                        For intCnt = 0 To .Rows.Count - 1
                            ' Version rows are ticked the same way, matching each grid row's
                            ' hidden key against the saved version rows; for code 5 the filter is
                            ' "Fin_CompareVer_Code=5". The ticks are rewritten only when the
                            ' procedure returns at least one row.
                            Dim aryResult As DataRow() = dsRetrieve.Tables(0).Select("Fin_CompareVer_Code=" & .Rows(intCnt).Cells("Fin_CompareVer_Code").Value & "")
                            If aryResult.Length > 0 Then
                                .Rows(intCnt).Cells("Select").Value = True
                            Else
                                .Rows(intCnt).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With
        Catch ex As Exception
            ' Any failure goes to the error handler, including reading Tables(0) when a procedure
            ' returned no table.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns True as soon as either grid holds something worth keeping. That means an entity that
    ''' is ticked or has a file name, or a ticked version; versions are checked only when no entity
    ''' qualifies. Empty grids or any exception give False.
    ''' </summary>
    Public Function gf_ValidateCompareCommonCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry _
                                      , ByRef dgvVersion As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try

            Dim intCnt As Integer

            gf_ValidateCompareCommonCopy = False

            ' Check Entity grid
            With dgvDetails
                If .Rows.Count > 0 Then
                    For intCnt = 0 To .Rows.Count - 1
                        With .Rows(intCnt)
                            ' Or evaluates both sides, so the file name cell is read even on a
                            ' ticked row. An unticked row whose file name is "Report A" still
                            ' makes the result True.
                            If .Cells("Select").Value = True Or FMergeBusiness.clsExtended.IsDBStrNull(.Cells("FileName").Value) <> "" Then
                                gf_ValidateCompareCommonCopy = True
                                Exit For
                            End If
                        End With
                    Next
                End If
            End With

            'check Version grid
            If gf_ValidateCompareCommonCopy = False Then
                With dgvVersion
                    If .Rows.Count > 0 Then
                        For intCnt = 0 To .Rows.Count - 1
                            With .Rows(intCnt)
                                If .Cells("Select").Value = True Then
                                    gf_ValidateCompareCommonCopy = True
                                    Exit For
                                End If
                            End With
                        Next
                    End If
                End With
            End If

            Return gf_ValidateCompareCommonCopy
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Empties and redefines all ten export tables, so each export starts from the same schema
    ''' whatever an earlier run left behind. These column names must match the ones
    ''' gf_InitializeExcel writes into, or the copy there throws. Rows are cleared before columns.
    ''' Any exception here is dropped, leaving the tables as far as they got.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            Dim clsTable As DataTable
            dtExportVarL2.Rows.Clear()
            dtExportVarL2.Columns.Clear()
            dtExportVarL3.Rows.Clear()
            dtExportVarL3.Columns.Clear()
            dtExportVarL4.Rows.Clear()
            dtExportVarL4.Columns.Clear()
            dtExportVarL4Discl.Rows.Clear()
            dtExportVarL4Discl.Columns.Clear()

            dtExportCOAL2List.Rows.Clear()
            dtExportCOAL2List.Columns.Clear()
            dtExportCOAL3List.Rows.Clear()
            dtExportCOAL3List.Columns.Clear()
            dtExportCOAList.Rows.Clear()
            dtExportCOAList.Columns.Clear()
            dtExportTB.Rows.Clear()
            dtExportTB.Columns.Clear()
            dtExportCOA.Rows.Clear()
            dtExportCOA.Columns.Clear()
            dtExportL4Detail.Rows.Clear()
            dtExportL4Detail.Columns.Clear()

            ' clsTable is only an alias, so each With block targets one field table; the columns
            ' are added in the order listed.
            clsTable = dtExportVarL2
            With clsTable
                .Columns.Add("Fin_CompareVer_Code", GetType(String))
                .Columns.Add("VersionCode", GetType(String))
                .Columns.Add("VersionDesc", GetType(String))
                .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
                .Columns.Add("COA_LevelTwo_Code", GetType(String))
                .Columns.Add("Level2", GetType(String))
                ' Amount columns are Decimal and code columns are String, even where the source
                ' value is numeric. Each value copied in gf_InitializeExcel is converted on
                ' assignment. DBNull is stored as it is, and a value that cannot become Decimal
                ' throws there.
                .Columns.Add("L2Amt", GetType(Decimal))
                .Columns.Add("ExpAmt", GetType(Decimal))
                .Columns.Add("Edit", GetType(String))
                .Columns.Add("Variance", GetType(Decimal))
                .Columns.Add("Adj", GetType(Decimal))
                .Columns.Add("NetVar", GetType(Decimal))
                .Columns.Add("Note", GetType(String))
            End With

            clsTable = dtExportVarL3
            With clsTable
                .Columns.Add("Fin_CompareVer_Code", GetType(String))
                .Columns.Add("VersionCode", GetType(String))
                .Columns.Add("VersionDesc", GetType(String))
                .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
                .Columns.Add("COA_LevelThree_Code", GetType(String))
                .Columns.Add("Level3", GetType(String))
                .Columns.Add("L3Amt", GetType(Decimal))
                .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
                .Columns.Add("ExpAmt", GetType(Decimal))
                .Columns.Add("Edit", GetType(String))
                .Columns.Add("Variance", GetType(Decimal))
                .Columns.Add("Adj", GetType(Decimal))
                .Columns.Add("NetVar", GetType(Decimal))
                .Columns.Add("Note", GetType(String))
            End With

            clsTable = dtExportVarL4
            With clsTable
                .Columns.Add("Fin_CompareVer_Code", GetType(String))
                .Columns.Add("VersionCode", GetType(String))
                .Columns.Add("VersionDesc", GetType(String))
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Level4", GetType(String))
                .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
                .Columns.Add("L4Amt", GetType(Decimal))
                .Columns.Add("ExpAmt", GetType(Decimal))
                .Columns.Add("Variance", GetType(Decimal))
                .Columns.Add("Adj", GetType(Decimal))
                .Columns.Add("NetVar", GetType(Decimal))
                .Columns.Add("Note", GetType(String))
            End With

            clsTable = dtExportVarL4Discl
            With clsTable
                .Columns.Add("Fin_CompareVer_Code", GetType(String))
                .Columns.Add("VersionCode", GetType(String))
                .Columns.Add("VersionDesc", GetType(String))
                .Columns.Add("Fin_SubCategoryCode", GetType(String))
                .Columns.Add("SubCategoryCode", GetType(String))
                .Columns.Add("SubCategory", GetType(String))
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Level4", GetType(String))
                .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
                .Columns.Add("L4Amt", GetType(Decimal))
                .Columns.Add("ExpAmt", GetType(Decimal))
                .Columns.Add("Variance", GetType(Decimal))
                .Columns.Add("Adj", GetType(Decimal))
                .Columns.Add("NetVar", GetType(Decimal))
                .Columns.Add("Note", GetType(String))
            End With

            ' The three list tables keep only the code and its description for level two, level
            ' three and level four accounts.
            clsTable = dtExportCOAL2List
            With clsTable
                .Columns.Add("COA_LevelTwo_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
            End With

            clsTable = dtExportCOAL3List
            With clsTable
                .Columns.Add("COA_LevelThree_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
            End With

            clsTable = dtExportCOAList
            With clsTable
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
            End With

            ' Trial balance rows keep Debit and Credit apart. The mapped-account and level-four
            ' detail tables below carry a single TBAmt instead.
            clsTable = dtExportTB
            With clsTable
                .Columns.Add("Fin_CompareVer_Code", GetType(String))
                .Columns.Add("VersionCode", GetType(String))
                .Columns.Add("VersionDesc", GetType(String))
                .Columns.Add("Prefix", GetType(String))
                .Columns.Add("AccSource", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Debit", GetType(Decimal))
                .Columns.Add("Credit", GetType(Decimal))
            End With

            clsTable = dtExportCOA
            With clsTable
                .Columns.Add("Fin_CompareVer_Code", GetType(String))
                .Columns.Add("VersionCode", GetType(String))
                .Columns.Add("VersionDesc", GetType(String))
                .Columns.Add("Prefix", GetType(String))
                .Columns.Add("AccSource", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
                .Columns.Add("Fin_COA_LevelTwo_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Level4", GetType(String))
                ' iMapped is kept as text, not as a Boolean.
                .Columns.Add("iMapped", GetType(String))
                .Columns.Add("TBAmt", GetType(Decimal))
            End With

            clsTable = dtExportL4Detail
            With clsTable
                .Columns.Add("Fin_CompareVer_Code", GetType(String))
                .Columns.Add("VersionCode", GetType(String))
                .Columns.Add("VersionDesc", GetType(String))
                .Columns.Add("Prefix", GetType(String))
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Level4", GetType(String))
                .Columns.Add("AccSource", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("TBAmt", GetType(Decimal))
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the workbook for the entity on row intRow of dgvDetail. Returns False with sErrorMsg
    ''' set when the report data cannot be retrieved, when the file already exists and re-import is
    ''' not ticked, or when any step throws.
    ''' </summary>
    Public Function gf_ExportVarRpt(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry _
                                    , ByRef cboPeriod As DrateTix.FMerge_LookUp _
                                    , ByRef strLocation As String _
                                    , ByRef intRow As Integer _
                                    , ByRef chkAllowReimport As CheckBox _
                                    , ByRef dgvVersion As DrateTix.FMerge_DataGridViewEntry _
                                    , ByRef sFormName As String _
                                    , ByRef sErrorMsg As String _
                                    , ByRef chkHideCOAAmt As CheckBox _
                                    , ByRef chkHideVar As CheckBox _
                                    , ByRef chkHideNetVar As CheckBox) As Boolean
        ' The Excel instance is created before the Try, so every exit path can hand it to
        ' gf_KillExcelProcess, including the early returns. On those early paths xlWorkBk has not
        ' been opened and is still Nothing.
        Dim xlApp As New Excel.ApplicationClass
        Dim xlWorkBk As Microsoft.Office.Interop.Excel.Workbook
        Dim intCnt As Integer
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlRptViewer As Microsoft.Reporting.WinForms.ReportViewer
        Dim strReportName As String
        Dim strDSName As String
        Dim strEntityCode As String
        Dim strFileName As String
        Dim strTemplateRptName As String
        Dim strTemplateName As String
        Dim strRptName As String

        strRptName = ""
        ' The report viewer, report file, dataset name and template names are fixed here and
        ' passed unchanged to gf_ExecuteExcel, which turns lDSExport into the .xls file.
        xlRptViewer = New ReportViewer
        strReportName = "Comparison_MultiVarRpt.rdlc"
        strDSName = "DS_Temp_Rpt_QuanliyingSummary"
        strTemplateRptName = "TemplateReport"
        strTemplateName = "ABC"
        Try
            gf_ExportVarRpt = True
            ' The entity comes from row intRow of the entity grid, so each call exports exactly
            ' one entity.
            strEntityCode = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value)

            ' The schema reset must come before gf_InitializeExcel, which only clears rows and
            ' then adds new ones into these columns.
            Call gf_ClearDatatable()
            'Initialize Excel sheet
            If gf_InitializeExcel(cboPeriod, strEntityCode, sErrorMsg, chkHideCOAAmt, chkHideVar, chkHideNetVar, dgvVersion) = False Then
                ' On this path sErrorMsg has already been set inside gf_InitializeExcel. Excel is
                ' shut down with alerts off before returning False.
                xlApp.DisplayAlerts = False
                clsExtended.gf_KillExcelProcess(xlApp, xlWorkBk)
                Return False
            End If

            strFileName = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("FileName").Value)
            ' A blank file name gets a default built from the current year and period, the entity
            ' short name and a twelve-digit timestamp running from year to minute. Two exports of
            ' the same entity in different minutes therefore produce different files.
            If strFileName = "" Then
                strFileName = "Multi-Version Comparison Var_" & clsData.CurrentYear & "_" & clsData.CurrentPeriod & "_" & pclsBatchRptAdvIntercoDetails.gf_RetrieveEntityShortName(strEntityCode) & "_" & Date.Now.ToString("yyyyMMddHHmm")
            Else
                'Remove .xls extension if exists
                Dim newFileName As String = strFileName
                ' The name is kept without an extension because ".xls" is appended when the file is
                ' checked and opened.
                newFileName = Regex.Replace(newFileName, "\.xlsx$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                ' The .xlsx suffix is stripped before .xls, both ignoring case. So "Budget.XLS"
                ' becomes "Budget", and "Budget.xls.xlsx" also becomes "Budget" after both passes.
                newFileName = Regex.Replace(newFileName, "\.xls$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                strFileName = newFileName
            End If
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFileName)
            'Check whether allow re-import otherwise display msg
            If System.IO.File.Exists(strLocation & "\" & strFileName & ".xls") Then
                ' An existing file of the same name is overwritten only when re-import is ticked.
                ' Otherwise the export stops with the NoOverWriteExcel message and returns False.
                ' The path checked is the location, a backslash, the name and ".xls".
                If chkAllowReimport.Checked = False Then
                    sErrorMsg = clsError.resourcesError.GetString("NoOverWriteExcel")
                    xlApp.DisplayAlerts = False
                    clsExtended.gf_KillExcelProcess(xlApp, xlWorkBk)
                    gf_ExportVarRpt = False
                    Exit Function
                End If
            End If

            'save excel
            Call pclsTrxAdvIntercoStockImportBatch.gf_ExecuteExcel(True, xlRptViewer, lDSExport, strTemplateRptName, strDSName, strReportName, strFileName, strTemplateName, strRptName, strLocation)

            'Load Excel sheet
            xlWorkBk = xlApp.Workbooks.Open(strLocation & "\" & strFileName & ".xls")
            ' The rendered file is expected to hold sheets named "Sheet1" to "Sheet7". They are
            ' renamed in order to the level two, three, four and four-disclosure variance sheets,
            ' then the level two, three and four lists. If any of these names is missing,
            ' Sheets.Item throws into the Catch.
            Dim xlWsVarL2 As Microsoft.Office.Interop.Excel.Worksheet = xlWorkBk.Sheets.Item("Sheet1")
            xlWsVarL2.Name = strVarL2WsName
            xlWsVarL2.Tab.ColorIndex = 6 'Yellow
            Dim xlWsVarL3 As Microsoft.Office.Interop.Excel.Worksheet = xlWorkBk.Sheets.Item("Sheet2")
            With xlWsVarL3
                ' The first row is deleted on every named sheet from the second on, but kept on
                ' the first variance sheet.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strVarL3WsName
                .Tab.ColorIndex = 6 'Yellow
            End With
            Dim xlWsVarL4 As Microsoft.Office.Interop.Excel.Worksheet = xlWorkBk.Sheets.Item("Sheet3")
            With xlWsVarL4
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strVarL4WsName
                .Tab.ColorIndex = 6 'Yellow
            End With

            Dim xlWsVarL4Discl As Microsoft.Office.Interop.Excel.Worksheet = xlWorkBk.Sheets.Item("Sheet4")
            With xlWsVarL4Discl
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strVarL4DisclWsName
                .Tab.ColorIndex = 40 ' Orange
            End With

            Dim xlWsCOAL2List As Microsoft.Office.Interop.Excel.Worksheet = xlWorkBk.Sheets.Item("Sheet5")
            With xlWsCOAL2List
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAL2WsName
                ' Each list sheet then gets a bold title in A1 and an empty second row, so its
                ' data starts on row 3.
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Account Level Two Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            Dim xlWsCOAL3List As Microsoft.Office.Interop.Excel.Worksheet = xlWorkBk.Sheets.Item("Sheet6")
            With xlWsCOAL3List
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAL3WsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Account Level Three Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            Dim xlWsCOAL4List As Microsoft.Office.Interop.Excel.Worksheet = xlWorkBk.Sheets.Item("Sheet7")
            With xlWsCOAL4List
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAL4WsName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Chart of Account Level Four Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With


            ' Sheets after the seventh are level-four detail sheets. On each, the first row is
            ' deleted, the text then in A1 becomes the sheet name, two more top rows are deleted,
            ' and panes are frozen at C2. Excel rejects sheet names over 31 characters or
            ' containing characters such as a slash or colon, and that error ends the export
            ' through the Catch.
            If xlWorkBk.Worksheets.Count > 7 Then
                For intCnt = 8 To xlWorkBk.Worksheets.Count
                    Dim xlWsCOAL4DetailList As Microsoft.Office.Interop.Excel.Worksheet = xlWorkBk.Worksheets(intCnt)
                    xlWsCOAL4DetailList.Activate()
                    With xlWsCOAL4DetailList
                        .Range("A1", "A1").EntireRow.Delete()
                        .Name = .Cells(1, 1).value
                        .Range("A1", "A1").EntireRow.Delete()
                        .Range("A1", "A1").EntireRow.Delete()
                        .Cells(1, 1).Select()
                        .Range("C2").Select()
                        ' FreezePanes acts on the active window at its selected cell, which is why
                        ' the sheet is activated and C2 selected first. This keeps row 1 and
                        ' columns A and B fixed.
                        xlApp.ActiveWindow.FreezePanes = True
                    End With
                Next
            End If
            'set all sheet display grid lines
            Dim xlWs As Microsoft.Office.Interop.Excel.Worksheet
            ' Gridlines are a window setting rather than a sheet property, so each sheet is
            ' activated in turn and the window's gridlines switched on for it.
            For Each xlWs In xlWorkBk.Worksheets
                xlWs.Activate()
                xlApp.ActiveWindow.DisplayGridlines = True
            Next

            'Format all work sheet, added on 22 JAN 2010 for formating the export to Excel
            xlWsVarL2.Select()
            xlWsVarL2.Cells(1, 1).Select()
            ' The four variance sheets are frozen at C3 through clsExtended.gf_FreezePanel, each
            ' after its top-left cell is selected. The list sheets get no freeze.
            clsExtended.gf_FreezePanel("C3", xlWsVarL2, xlApp, xlWorkBk)

            xlWsVarL3.Select()
            xlWsVarL3.Cells(1, 1).Select()
            clsExtended.gf_FreezePanel("C3", xlWsVarL3, xlApp, xlWorkBk)


            xlWsVarL4.Select()
            xlWsVarL4.Cells(1, 1).Select()
            clsExtended.gf_FreezePanel("C3", xlWsVarL4, xlApp, xlWorkBk)

            xlWsVarL4Discl.Select()
            xlWsVarL4Discl.Cells(1, 1).Select()
            clsExtended.gf_FreezePanel("C3", xlWsVarL4Discl, xlApp, xlWorkBk)

            ' Selecting the level-two sheet again before saving makes it the active sheet when the
            ' workbook is next opened.
            xlWsVarL2.Select()
            ' The workbook is saved over the rendered file under the same name, then the Excel
            ' process is released.
            xlWorkBk.Save()

            'To unload excel that been open while comparing
            clsExtended.gf_KillExcelProcess(xlApp, xlWorkBk)

        Catch ex As Exception
            ' The exception text becomes sErrorMsg. Excel is then closed with alerts off inside
            ' its own Try, so a failure while closing cannot replace the original message.
            sErrorMsg = ex.Message

            Try
                xlApp.DisplayAlerts = False
                clsExtended.gf_KillExcelProcess(xlApp, xlWorkBk)
            Catch
            End Try

            ' Both phrases must appear, as in the file-access message raised when the .xls is
            ' already open elsewhere. That text is swapped for a shorter one telling the user the
            ' file is open. And evaluates both tests.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If

            gf_ExportVarRpt = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the multi-version comparison for one entity, the chosen period and the ticked versions,
    ''' then copies its ten result sets into the export tables. Returns False with sErrorMsg set
    ''' when the result set count is wrong, and False with the exception message on any other error.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef sEntityCode As String,
                                        ByRef sErrorMsg As String,
                                        ByRef chkHideCOAAmt As CheckBox, _
                                        ByRef chkHideVar As CheckBox, _
                                        ByRef chkHideNetVar As CheckBox, _
                                        ByRef dgvVersion As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim intCnt As Integer
            Dim ds As New DataSet
            Dim pmGroupCode As SqlParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pmEntityCode As SqlParameter = New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim pmFinPeriodCode As SqlParameter = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            ' The list of selected version keys travels as one NVarChar value capped at 2000
            ' characters.
            Dim pmFin_CompareVerCode As SqlParameter = New SqlParameter("@Fin_CompareVer_Code", SqlDbType.NVarChar, 2000)
            Dim pmPRemoveZero As SqlParameter = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim pmPHideCOAAmt As SqlParameter = New SqlParameter("@HideCOAAmt", SqlDbType.Bit)
            Dim pmPHideVar As SqlParameter = New SqlParameter("@HideVar", SqlDbType.Bit)
            Dim pmPHideNetVar As SqlParameter = New SqlParameter("@HideNetVar", SqlDbType.Bit)
            Dim arySelectedVersion As String
            Dim dr, dr1, drL2, dr2, dr3, dr4, drL4Dic, drCOA, drCOATB, drL4Detail As System.Data.DataRow
            Dim dtA, dtB, dtC, dtD, dtE, dtF, dtG, dtH, dtI, dtJ As New DataTable

            gf_InitializeExcel = True
            arySelectedVersion = ""

            ' The ticked versions are joined as a comma list of their keys with "0" appended.
            ' Ticks on versions 3 and 7 give "3,7,0", and no ticks give "0". The appended 0 also
            ' means the list never ends with a comma.
            With dgvVersion
                If .Rows.Count > 0 Then
                    For intCnt = 0 To .Rows.Count - 1
                        If .Rows(intCnt).Cells("Select").Value = True Then
                            arySelectedVersion &= .Rows(intCnt).Cells("Fin_CompareVer_Code").Value & ","
                        End If
                    Next
                End If
            End With
            arySelectedVersion = arySelectedVersion & "0"

            ' These fresh tables are placeholders, replaced at once by the lookup below. lDSExport
            ' always holds its ten named tables, so dtA to dtJ end up as the same objects as the
            ' class fields.
            dtA = New DataTable
            dtB = New DataTable
            dtC = New DataTable
            dtD = New DataTable
            dtE = New DataTable
            dtF = New DataTable
            dtG = New DataTable
            dtH = New DataTable
            dtI = New DataTable
            dtJ = New DataTable

            'Clear all the data
            With lDSExport
                If .Tables.Count > 0 Then
                    dtA = .Tables(.Tables.IndexOf("dtExportVarL2"))
                    dtB = .Tables(.Tables.IndexOf("dtExportVarL3"))
                    dtC = .Tables(.Tables.IndexOf("dtExportVarL4"))
                    dtD = .Tables(.Tables.IndexOf("dtExportVarL4Discl"))
                    dtE = .Tables(.Tables.IndexOf("dtExportCOAL2List"))
                    dtF = .Tables(.Tables.IndexOf("dtExportCOAL3List"))
                    dtG = .Tables(.Tables.IndexOf("dtExportCOAList"))
                    dtH = .Tables(.Tables.IndexOf("dtExportTB"))
                    dtI = .Tables(.Tables.IndexOf("dtExportCOA"))
                    dtJ = .Tables(.Tables.IndexOf("dtExportL4Detail"))
                End If
            End With
            ' Rows are cleared again, so the copy below starts from empty tables whatever they
            ' held before.
            dtA.Rows.Clear()
            dtB.Rows.Clear()
            dtC.Rows.Clear()
            dtD.Rows.Clear()
            dtE.Rows.Clear()
            dtF.Rows.Clear()
            dtG.Rows.Clear()
            dtH.Rows.Clear()
            dtI.Rows.Clear()
            dtJ.Rows.Clear()

            pmGroupCode.Value = clsData.GroupId
            pmEntityCode.Value = sEntityCode
            pmFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            pmFin_CompareVerCode.Value = arySelectedVersion
            ' @bRemoveZero is always sent as 0 from here, while the three hide flags follow the
            ' form's tick boxes.
            pmPRemoveZero.Value = 0
            pmPHideCOAAmt.Value = chkHideCOAAmt.Checked
            pmPHideVar.Value = chkHideVar.Checked
            pmPHideNetVar.Value = chkHideNetVar.Checked

            ' One procedure call returns every result set the workbook needs, for the entity, the
            ' period and the version list built above.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Compare_MultiVarRpt", New SqlParameter() {pmGroupCode, pmEntityCode, pmFinPeriodCode, pmFin_CompareVerCode, _
                                                                                                                                                pmPRemoveZero, pmPHideCOAAmt, pmPHideVar, pmPHideNetVar})
            With ds
                If .Tables.Count > 0 Then
                    ' Exactly ten result sets are accepted; any other count, including none, fails
                    ' with the same message. Names are assigned by position, so the order in which
                    ' the procedure returns its sets decides which export table each one feeds.
                    If .Tables.Count = 10 Then

                        'assign table name 
                        For intCnt = 0 To .Tables.Count - 1
                            If intCnt = 0 Then
                                .Tables(intCnt).TableName = "VarL2"
                            End If
                            If intCnt = 1 Then
                                .Tables(intCnt).TableName = "VarL3"
                            End If
                            If intCnt = 2 Then
                                .Tables(intCnt).TableName = "VarL4"
                            End If
                            If intCnt = 3 Then
                                .Tables(intCnt).TableName = "VarL4Discl"
                            End If
                            If intCnt = 4 Then
                                .Tables(intCnt).TableName = "COAL2"
                            End If
                            If intCnt = 5 Then
                                .Tables(intCnt).TableName = "COAL3"
                            End If
                            If intCnt = 6 Then
                                .Tables(intCnt).TableName = "COAL4"
                            End If
                            If intCnt = 7 Then
                                .Tables(intCnt).TableName = "TB"
                            End If
                            If intCnt = 8 Then
                                .Tables(intCnt).TableName = "COA"
                            End If
                            If intCnt = 9 Then
                                .Tables(intCnt).TableName = "L4Detail"
                            End If
                        Next
                    Else
                        sErrorMsg = "Error occur while retrieve report data"
                        Return False
                    End If
                Else
                    sErrorMsg = "Error occur while retrieve report data"
                    Return False
                End If
            End With

            'update dataset that will be binding to the report
            With ds
                ' Each result set is copied row by row into its export table, column by named
                ' column. A column missing from a result throws, and the error is reported through
                ' sErrorMsg.
                If .Tables.Count > 0 Then
                    'Insert Data into lDSExport
                    With .Tables(.Tables.IndexOf("VarL2"))
                        ' An empty result set adds nothing, leaving its export table with no rows;
                        ' the matching sheet is then rendered without data.
                        If .Rows.Count > 0 Then
                            For intCnt = 0 To .Rows.Count - 1
                                dr = dtA.NewRow
                                dr("Fin_CompareVer_Code") = .Rows(intCnt)("Fin_CompareVer_Code")
                                dr("VersionCode") = .Rows(intCnt)("VersionCode")
                                dr("VersionDesc") = .Rows(intCnt)("VersionDesc")
                                dr("Fin_COA_LevelTwo_Code") = .Rows(intCnt)("Fin_COA_LevelTwo_Code")
                                dr("COA_LevelTwo_Code") = .Rows(intCnt)("COA_LevelTwo_Code")
                                dr("Level2") = .Rows(intCnt)("Level2")
                                dr("L2Amt") = .Rows(intCnt)("L2Amt")
                                dr("ExpAmt") = .Rows(intCnt)("ExpAmt")
                                dr("Edit") = .Rows(intCnt)("Edit")
                                dr("Variance") = .Rows(intCnt)("Variance")
                                dr("Adj") = .Rows(intCnt)("Adj")
                                dr("NetVar") = .Rows(intCnt)("NetVar")
                                dr("Note") = .Rows(intCnt)("Note")

                                dtA.Rows.Add(dr)
                            Next
                        End If
                    End With

                    With .Tables(.Tables.IndexOf("VarL3"))
                        If .Rows.Count > 0 Then
                            For intCnt = 0 To .Rows.Count - 1
                                dr1 = dtB.NewRow
                                dr1("Fin_CompareVer_Code") = .Rows(intCnt)("Fin_CompareVer_Code")
                                dr1("VersionCode") = .Rows(intCnt)("VersionCode")
                                dr1("VersionDesc") = .Rows(intCnt)("VersionDesc")
                                dr1("Fin_COA_LevelThree_Code") = .Rows(intCnt)("Fin_COA_LevelThree_Code")
                                dr1("COA_LevelThree_Code") = .Rows(intCnt)("COA_LevelThree_Code")
                                dr1("Level3") = .Rows(intCnt)("Level3")
                                dr1("L3Amt") = .Rows(intCnt)("L3Amt")
                                dr1("Fin_COA_LevelTwo_Code") = .Rows(intCnt)("Fin_COA_LevelTwo_Code")
                                dr1("ExpAmt") = .Rows(intCnt)("ExpAmt")
                                dr1("Edit") = .Rows(intCnt)("Edit")
                                dr1("Variance") = .Rows(intCnt)("Variance")
                                dr1("Adj") = .Rows(intCnt)("Adj")
                                dr1("NetVar") = .Rows(intCnt)("NetVar")
                                dr1("Note") = .Rows(intCnt)("Note")
                                dtB.Rows.Add(dr1)
                            Next
                        End If
                    End With


                    With .Tables(.Tables.IndexOf("VarL4"))
                        If .Rows.Count > 0 Then
                            For intCnt = 0 To .Rows.Count - 1
                                dr2 = dtC.NewRow
                                dr2("Fin_CompareVer_Code") = .Rows(intCnt)("Fin_CompareVer_Code")
                                dr2("VersionCode") = .Rows(intCnt)("VersionCode")
                                dr2("VersionDesc") = .Rows(intCnt)("VersionDesc")
                                dr2("Fin_COA_Code") = .Rows(intCnt)("Fin_COA_Code")
                                dr2("COA_Code") = .Rows(intCnt)("COA_Code")
                                dr2("Level4") = .Rows(intCnt)("Level4")
                                dr2("Fin_COA_LevelThree_Code") = .Rows(intCnt)("Fin_COA_LevelThree_Code")
                                dr2("L4Amt") = .Rows(intCnt)("L4Amt")
                                dr2("ExpAmt") = .Rows(intCnt)("ExpAmt")
                                dr2("Variance") = .Rows(intCnt)("Variance")
                                dr2("Adj") = .Rows(intCnt)("Adj")
                                dr2("NetVar") = .Rows(intCnt)("NetVar")
                                dr2("Note") = .Rows(intCnt)("Note")
                                dtC.Rows.Add(dr2)
                            Next
                        End If
                    End With

                    'Add L4Discl table
                    With .Tables(.Tables.IndexOf("VarL4Discl"))
                        If .Rows.Count > 0 Then
                            For intCnt = 0 To .Rows.Count - 1
                                drL4Dic = dtD.NewRow
                                drL4Dic("Fin_CompareVer_Code") = .Rows(intCnt)("Fin_CompareVer_Code")
                                drL4Dic("VersionCode") = .Rows(intCnt)("VersionCode")
                                drL4Dic("VersionDesc") = .Rows(intCnt)("VersionDesc")
                                drL4Dic("Fin_SubCategoryCode") = .Rows(intCnt)("Fin_SubCategoryCode")
                                drL4Dic("SubCategoryCode") = .Rows(intCnt)("SubCategoryCode")
                                drL4Dic("SubCategory") = .Rows(intCnt)("SubCategory")
                                drL4Dic("Fin_COA_Code") = .Rows(intCnt)("Fin_COA_Code")
                                drL4Dic("COA_Code") = .Rows(intCnt)("COA_Code")
                                drL4Dic("Level4") = .Rows(intCnt)("Level4")
                                drL4Dic("Fin_COA_LevelThree_Code") = .Rows(intCnt)("Fin_COA_LevelThree_Code")
                                drL4Dic("L4Amt") = .Rows(intCnt)("L4Amt")
                                drL4Dic("ExpAmt") = .Rows(intCnt)("ExpAmt")
                                drL4Dic("Variance") = .Rows(intCnt)("Variance")
                                drL4Dic("Adj") = .Rows(intCnt)("Adj")
                                drL4Dic("NetVar") = .Rows(intCnt)("NetVar")
                                drL4Dic("Note") = .Rows(intCnt)("Note")
                                dtD.Rows.Add(drL4Dic)
                            Next
                        End If
                    End With

                    ' The three list result sets feed only the code and the description into their
                    ' tables; any other columns they carry are ignored.
                    With .Tables(.Tables.IndexOf("COAL2"))
                        If .Rows.Count > 0 Then
                            For intCnt = 0 To .Rows.Count - 1
                                drL2 = dtE.NewRow
                                drL2("COA_LevelTwo_Code") = .Rows(intCnt)("COA_LevelTwo_Code")
                                drL2("Description") = .Rows(intCnt)("Description")
                                dtE.Rows.Add(drL2)
                            Next
                        End If
                    End With

                    With .Tables(.Tables.IndexOf("COAL3"))
                        If .Rows.Count > 0 Then
                            For intCnt = 0 To .Rows.Count - 1
                                dr3 = dtF.NewRow
                                dr3("COA_LevelThree_Code") = .Rows(intCnt)("COA_LevelThree_Code")
                                dr3("Description") = .Rows(intCnt)("Description")
                                dtF.Rows.Add(dr3)
                            Next
                        End If
                    End With

                    With .Tables(.Tables.IndexOf("COAL4"))
                        If .Rows.Count > 0 Then
                            For intCnt = 0 To .Rows.Count - 1
                                dr4 = dtG.NewRow
                                dr4("COA_Code") = .Rows(intCnt)("COA_Code")
                                dr4("Description") = .Rows(intCnt)("Description")
                                dtG.Rows.Add(dr4)
                            Next
                        End If
                    End With

                    ' Trial balance rows are copied with Debit and Credit kept apart, together
                    ' with the version, prefix, account source and description.
                    With .Tables(.Tables.IndexOf("TB"))
                        If .Rows.Count > 0 Then
                            For intCnt = 0 To .Rows.Count - 1
                                drCOATB = dtH.NewRow
                                drCOATB("Fin_CompareVer_Code") = .Rows(intCnt)("Fin_CompareVer_Code")
                                drCOATB("VersionCode") = .Rows(intCnt)("VersionCode")
                                drCOATB("VersionDesc") = .Rows(intCnt)("VersionDesc")
                                drCOATB("Prefix") = .Rows(intCnt)("Prefix")
                                drCOATB("AccSource") = .Rows(intCnt)("AccSource")
                                drCOATB("Description") = .Rows(intCnt)("Description")
                                drCOATB("Debit") = .Rows(intCnt)("Debit")
                                drCOATB("Credit") = .Rows(intCnt)("Credit")
                                dtH.Rows.Add(drCOATB)
                            Next
                        End If
                    End With

                    ' Mapped-account rows keep keys for all three account levels, the iMapped
                    ' marker and the TBAmt amount.
                    With .Tables(.Tables.IndexOf("COA"))
                        If .Rows.Count > 0 Then
                            For intCnt = 0 To .Rows.Count - 1
                                drCOA = dtI.NewRow
                                drCOA("Fin_CompareVer_Code") = .Rows(intCnt)("Fin_CompareVer_Code")
                                drCOA("VersionCode") = .Rows(intCnt)("VersionCode")
                                drCOA("VersionDesc") = .Rows(intCnt)("VersionDesc")
                                drCOA("Prefix") = .Rows(intCnt)("Prefix")
                                drCOA("AccSource") = .Rows(intCnt)("AccSource")
                                drCOA("Description") = .Rows(intCnt)("Description")
                                drCOA("Fin_COA_Code") = .Rows(intCnt)("Fin_COA_Code")
                                drCOA("Fin_COA_LevelThree_Code") = .Rows(intCnt)("Fin_COA_LevelThree_Code")
                                drCOA("Fin_COA_LevelTwo_Code") = .Rows(intCnt)("Fin_COA_LevelTwo_Code")
                                drCOA("COA_Code") = .Rows(intCnt)("COA_Code")
                                drCOA("Level4") = .Rows(intCnt)("Level4")
                                drCOA("iMapped") = .Rows(intCnt)("iMapped")
                                drCOA("TBAmt") = .Rows(intCnt)("TBAmt")
                                dtI.Rows.Add(drCOA)
                            Next
                        End If
                    End With

                    'COA Detail
                    With .Tables(.Tables.IndexOf("L4Detail"))
                        ' Level-four detail rows pair each account with its source lines and
                        ' TBAmt.
                        If .Rows.Count > 0 Then
                            For intCnt = 0 To .Rows.Count - 1
                                drL4Detail = dtJ.NewRow
                                drL4Detail("Fin_CompareVer_Code") = .Rows(intCnt)("Fin_CompareVer_Code")
                                drL4Detail("VersionCode") = .Rows(intCnt)("VersionCode")
                                drL4Detail("VersionDesc") = .Rows(intCnt)("VersionDesc")
                                drL4Detail("Prefix") = .Rows(intCnt)("Prefix")
                                drL4Detail("Fin_COA_Code") = .Rows(intCnt)("Fin_COA_Code")
                                drL4Detail("COA_Code") = .Rows(intCnt)("COA_Code")
                                drL4Detail("Level4") = .Rows(intCnt)("Level4")
                                drL4Detail("AccSource") = .Rows(intCnt)("AccSource")
                                drL4Detail("Description") = .Rows(intCnt)("Description")
                                drL4Detail("TBAmt") = .Rows(intCnt)("TBAmt")
                                dtJ.Rows.Add(drL4Detail)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' The message of any error goes back through sErrorMsg and the function returns False,
            ' which makes gf_ExportVarRpt stop for this entity.
            sErrorMsg = ex.Message
            Return False
        End Try
    End Function

#End Region

#Region "Batch Process Function"

    ''' <summary>
    ''' Checks whether the user may run the batch. The result comes from
    ''' clsData.gf_ValidateAllowProcessForm for "CompareModuleRpt" and the user's group, which
    ''' replaces the initial True. An exception is passed to the handler with False and denies the
    ''' run.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("CompareModuleRpt", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

#End Region

End Class
