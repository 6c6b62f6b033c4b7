' Drives a batch screen that records, for each group or entity row, a rounding level and an XML
' file name under a chosen XBRL set, and later fills those XBRL instance files with amounts. The
' form-facing overloads set up the lookups and build the entity grid. They also load a saved
' batch, save one by deleting it and reinserting it inside one transaction, and validate the form
' for either saving or processing. Processing one row gathers the period dates and the currency,
' checks the XML file's rounding and year dates, and pulls amounts through gf_ProcessData into a
' table the caller owns. gf_UpdateXBRLXMLFileGotRecords then writes into elements already in the
' file, and gf_UpdateXBRLXMLFileNoRecords appends elements for rows still flagged AlreadyUpdate
' False. The grid column names created in gf_dgvInitialize (Select, LevelOfRounding, FileName,
' Etype, Fin_Entity_Main_Code) are what every other grid method reads, and GroupId scopes the
' entity, batch, set, period and linkage queries.
Imports DrateTix
Imports FMergeBusiness
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing.Color
Imports System.Xml

''' <summary>
''' Inherits clsData. The overloads below receive the form's controls ByRef and read or set them
''' directly, so the class's own state is the single year-type field; GroupId, LoginId and
''' UserGroupId are used unqualified throughout.
''' </summary>
Public Class clsW_BatchXBRL_Tranx
    Inherits clsData

#Region "Variables Declaration"

    ''' <summary>
    ''' Filled from clsData.TransactionYearType by the period-lookup overload of gf_IntializeForm
    ''' and shown on its period label; nothing else in this file reads it.
    ''' </summary>
    Public pgTransactionYearType As String

#End Region

#Region "Overridable Procedure"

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

#End Region


#Region "Function"


#Region "Forms Related Functions"

    ''' <summary>
    '''   Initialise Form Data
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>None</remarks>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As FMerge_LookUp, _
                                    ByRef cboBatch As FMerge_LookUp, _
                                    ByRef cboXBRLSet As FMerge_LookUp, _
                                    ByRef lblPeriod As Label) As Boolean

        ' Configures whichever of the batch, XBRL set and period lookups are passed; a Nothing
        ' argument skips that control, so a screen can pass only the boxes it has.
        Try
            ' Copied before any control is touched, so lblPeriod, set further down, shows the year
            ' type current at initialisation.
            pgTransactionYearType = clsData.TransactionYearType

            If cboBatch IsNot Nothing Then
                With cboBatch
                    .ConnectionString = clsConnection.strConnection
                    ' Batch names come from the batch header table, and DISTINCT keeps one entry
                    ' per name; the group filter and the sort order both go in WhereClause rather
                    ' than in the query text.
                    .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_XBRL_Tranx_Batch_Main WITH (NOLOCK)"
                    .WhereClause = "WHERE GroupCode = '" & GroupId & "' ORDER BY BatchName"
                    .ReturnValue = "Description"
                    ' Unlike the XBRL set lookup, text validation is switched off on the batch
                    ' box. gf_Validate checks this box's Text only for blank and for more than 255
                    ' characters, and gf_SaveRecord saves whatever name it holds.
                    .AllowTextValidating = False
                End With
            End If

            If Not cboXBRLSet Is Nothing Then
                With cboXBRLSet
                    .ConnectionString = clsConnection.strConnection
                    ' All three columns are loaded so later code can read the key through
                    ' cboXBRLSet.Text("Fin_XBRL_Set_Code") while the box shows Description. That
                    ' key feeds the method captions, the linkage counts, the currency lookup, the
                    ' batch save and the data processing.
                    .SetQuerry = "SELECT Fin_XBRL_Set_Code, Code, Description FROM M_XBRL_Set WITH (NOLOCK)"
                    .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                    ' Here the sort order has its own OrderBy property, whereas the batch lookup
                    ' folds ORDER BY into WhereClause.
                    .OrderBy = "ORDER BY Code"
                    .ReturnValue = "Description"
                End With
            End If

            If Not cboPeriod Is Nothing Then
                ' lblPeriod is only used when a period lookup is passed, so a caller supplying
                ' cboPeriod must also supply the label.
                lblPeriod.Text = pgTransactionYearType
                ' Filling the period list is delegated to clsExtended; the empty second argument
                ' is passed as given.
                clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Adds each statement's method description to the two checkbox captions for the currently
    ''' selected XBRL set. The set's MethodBS and MethodPL codes are read first, then each non-zero
    ''' code is resolved against M_SystemParameter under its own ParameterType.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboXBRLSet As FMerge_LookUp, _
                                     ByRef chkBS As CheckBox, _
                                     ByRef chkIS As CheckBox) As Boolean
        ' Both codes default to "0", the value that skips the description lookups below, so a
        ' missing set row leaves the captions at their base text.
        Dim strMethodBS As String = "0"
        Dim strMethodPL As String = "0"
        Dim dsResult As New DataSet
        Dim strSQL As String

        Try

            ' Resetting the captions first keeps repeated calls, for example after the set
            ' changes, from stacking suffixes such as "Profit or Loss (A) (B)".
            chkBS.Text = "Financial Position"
            chkIS.Text = "Profit or Loss"

            ' The set key comes from the lookup's Fin_XBRL_Set_Code column; only the first
            ' returned row is used.
            strSQL = "SELECT MethodBS, MethodPL FROM M_XBRL_Set WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' " & _
                     "AND Fin_XBRL_Set_Code = '" & cboXBRLSet.Text("Fin_XBRL_Set_Code") & "'"
            dsResult = clsConnection.gf_ExecuteDataset(strSQL)

            ' The guards on table count and row count keep the "0" defaults whenever the set query
            ' returns nothing.
            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The columns are assigned to strings by implicit conversion, so a
                            ' numeric code 2 becomes "2"; a NULL column cannot be converted to a
                            ' string, throws, and lands in the Catch.
                            strMethodBS = .Rows(0)("MethodBS")
                            strMethodPL = .Rows(0)("MethodPL")
                        End If
                    End With
                End If
            End With

            ' Example: MethodBS "2" looks up ParameterType 'XBRLMethodBS' with ParameterID '2'; if
            ' that row's Description is D, the caption becomes "Financial Position (D)". No
            ' matching parameter row leaves the caption unchanged.
            If strMethodBS <> "0" Then
                strSQL = "SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLMethodBS' AND ParameterID = '" & strMethodBS & "'"
                dsResult = clsConnection.gf_ExecuteDataset(strSQL)

                With dsResult
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                chkBS.Text = chkBS.Text & " (" & .Rows(0)("Description") & ")"
                            End If
                        End With
                    End If
                End With

            End If

            ' Same lookup for the profit-or-loss side, using ParameterType 'XBRLMethodPL' and
            ' writing onto chkIS.
            If strMethodPL <> "0" Then
                strSQL = "SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLMethodPL' AND ParameterID = '" & strMethodPL & "'"
                dsResult = clsConnection.gf_ExecuteDataset(strSQL)

                With dsResult
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                chkIS.Text = chkIS.Text & " (" & .Rows(0)("Description") & ")"
                            End If
                        End With
                    End If
                End With

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the entity grid from scratch. It binds the grid to the group and entity list, then
    ''' inserts the rounding, file name, progress, status and Select columns at fixed positions 3 to
    ''' 7. gf_DatagridLookupColumn relies on the rounding column being index 3, and the save,
    ''' validate and retrieve methods find the other columns by the names set here.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As FMerge_DataGridViewEntry) As Boolean

        Try

            Dim dsDataset As New DataSet
            Dim strSQL As String

            ' The first branch lists entities flagged IsGroup = 1, appends ' (Group & Entity
            ' only)' to the description and gives them Etype 1. The second branch lists the
            ' group's entities whose latest history row has entity type 1, 2 or 5, and gives them
            ' Etype 2. That history row must carry the latest TrxDate and also the highest
            ' EntityHistoryCode among open rows with no EndDate. One entity can appear in both
            ' branches, so later code identifies a row by Fin_Entity_Main_Code together with
            ' Etype. Etype 1 rows come first, then rows are ordered by description.
            strSQL = ";WITH tblTmp(Fin_Entity_Main_Code, Description, Etype) AS " & _
                        "    ( " & _
                        "        SELECT A.Fin_Entity_Main_Code, B.Description + ' (Group & Entity only)', 1 AS Etype " & _
                        "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                        "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                        "        WHERE Group_Code = '" & GroupId & "' AND IsGroup = 1 " & _
                        "        UNION ALL " & _
                        "        SELECT A.Fin_Entity_Main_Code, A.Description, 2 AS Etype " & _
                        "        FROM M_Entity_Main A WITH (NOLOCK) LEFT JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                        "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                        "             LEFT JOIN M_Entity_Details C WITH (NOLOCK) ON A.Fin_Entity_Main_Code = C.Fin_Entity_Main_Code " & _
                        "             INNER JOIN M_EntityType D WITH (NOLOCK) ON D.EntityTypeCode = B.EntityTypeCode " & _
                        "        WHERE A.Group_Code = '" & GroupId & "' AND " & _
                        "              B.TrxDate=(SELECT Max(TrxDate) FROM Trx_Entity_History WITH (NOLOCK) " & _
                        "                         WHERE Trx_Entity_History.Fin_Entity_Main_Code= A.Fin_Entity_Main_Code) AND " & _
                        "              B.EntityHistoryCode= (SELECT MAX(EntityHistoryCode) FROM Trx_Entity_History WITH (NOLOCK) " & _
                        "                                    WHERE Trx_Entity_History.Fin_Entity_Main_Code= A.Fin_Entity_Main_Code AND EndDate IS NULL) AND " & _
                        "              D.EntityTypeCode IN (1,2,5) " & _
                        "    ) " & _
                        "SELECT Fin_Entity_Main_Code, Description, Etype FROM tblTmp ORDER BY EType, Description"

            dsDataset = clsConnection.gf_ExecuteDataset(strSQL)

            dgvSummary.Columns.Clear()

            With dgvSummary
                'Clear Grid View
                .Columns.Clear()

                'Set Data Source to Grid
                .DataSource = dsDataset.Tables(0)
                ' Binding places the three selected columns at indexes 0 to 2
                ' (Fin_Entity_Main_Code, Description, Etype), which is why the inserted columns
                ' start at index 3.
                .Refresh()

                'Rename "Description"
                .Columns("Description").HeaderText = "Group && Entity"
                '---------------- End Setup Grid view Display Header ----------------

                '--------------- Start Insert Column ---------------
                'Level of rounding
                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Level of Rounding Used In FS"
                .Columns(3).Name = "LevelOfRounding"
                ' The column Tag names the lookup's key column, and gf_DatagridLookupColumn passes
                ' it to AddLookupData. Per cell, gf_RetrieveRecord stores the rounding code in Tag
                ' and the description in Value, and gf_SaveRecord reads the Tag.
                .Columns(3).Tag = "ParameterID"
                .Columns(3).Width = 210

                'File Name
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(4).HeaderText = "File Name"
                ' File names are free text; gf_Validate checks only that they are non-blank, and
                ' only when processing.
                .Columns(4).Name = "FileName"
                .Columns(4).Width = 160

                'Progress Bar
                .Columns.Insert(5, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(5).HeaderText = "Progress"
                .Columns(5).Name = "Progress"
                .Columns(5).Width = 100
                ' Progress and Status are read-only, and nothing in this file writes to them.
                .Columns(5).ReadOnly = True

                'Status
                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(6).HeaderText = "Status"
                .Columns(6).Name = "Status"
                .Columns(6).Width = 160
                .Columns(6).ReadOnly = True

                'Select CheckBox
                .Columns.Insert(7, New DataGridViewCheckBoxColumn())
                .Columns(7).HeaderText = "Select"
                .Columns(7).Width = 90
                .Columns(7).Name = "Select"
                .Columns(7).ReadOnly = False
                '--------------- End Insert Column ---------------

                'Set Column Width
                .Columns("Description").Width = 190
                ' Hidden rather than removed, because gf_SaveRecord and gf_RetrieveRecord read the
                ' entity key and Etype from these cells.
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Etype").Visible = False

            End With

            dgvSummary.RowHeadersVisible = False

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Replaces a batch by name inside one transaction. The existing batch is deleted; then, if any
    ''' row is ticked, a header row is inserted, followed by one detail row per ticked grid row.
    ''' Audit rows are written for the delete, only when the batch already existed, and for the
    ''' insert; a failed audit or any exception rolls back the transaction.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                  ByRef txtImportLocation As String, _
                                  ByRef strBatchName As String, _
                                  ByRef cboXBRLSet As FMerge_LookUp, _
                                  ByRef chkPrecedingYr As CheckBox, _
                                  ByRef chkBS As CheckBox, _
                                  ByRef chkIS As CheckBox, _
                                  ByRef chkOCI As CheckBox, _
                                  ByRef chkSOCIE As CheckBox, _
                                  ByRef chkNotes As CheckBox, _
                                  ByRef sFormName As String) As Boolean
        ' The parameters are built once. The group and batch-name pair is shared by the delete and
        ' the header insert, and each call is passed only the parameters it needs.
        Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim paramDefaultDirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
        Dim paramBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
        Dim paramFin_XBRL_Set_Code As New SqlParameter("@Fin_XBRL_Set_Code", SqlDbType.Int)
        Dim paramPrecedingYr As New SqlParameter("@PrecedingYr", SqlDbType.Bit)
        Dim paramFinancialPosition As New SqlParameter("@FinancialPosition", SqlDbType.Bit)
        Dim paramIncomeStatement As New SqlParameter("@IncomeStatement", SqlDbType.Bit)
        Dim paramSOCI As New SqlParameter("@SOCI", SqlDbType.Bit)
        Dim paramSoCF As New SqlParameter("@SoCF", SqlDbType.Bit)
        Dim paramSOCIE As New SqlParameter("@SOCIE", SqlDbType.Bit)
        Dim paramNotes As New SqlParameter("@Notes", SqlDbType.Bit)
        Dim paramLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
        ' Output parameter; after the header insert it carries the new batch key that every detail
        ' row is attached to.
        Dim paramFin_XBRL_TranxBatch_ReturnCode As New SqlParameter("@Fin_XBRL_TranxBatch_ReturnCode", SqlDbType.Int)
        Dim GetProcedureName As String
        Dim iRowsProcessed As Integer

        Try
            GetProcedureName = "Finproc_Trx_XBRL_Tranx_Batch_Delete"

            ' The transaction opens before the existence check and the delete, so a rollback at
            ' any later step covers the delete as well.
            clsConnection.gf_BeginTrans()

            'Assign Value
            paramGroupCode.Value = GroupId
            paramBatchName.Value = strBatchName
            ' gf_RetrieveDeleteRecord returns 1 only when a batch of this name exists for the
            ' group, so a brand-new batch gets no delete audit entry; its error path returns 0,
            ' which also skips the entry.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", _
                                                  "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            'True Action is delete all Entity According to Batch Name and get the row with Select Check true
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, GetProcedureName, paramGroupCode, paramBatchName)

            ' This pass only needs to know whether at least one row is ticked, so the loop exits
            ' on the first one and iRowsProcessed ends as 0 or 1.
            iRowsProcessed = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRowCount As Integer = 0 To .Rows.Count - 1
                        If .Rows(iRowCount).Cells("Select").Value = True Then
                            iRowsProcessed = iRowsProcessed + 1
                            Exit For
                        Else
                            Continue For
                        End If
                    Next
                End If
            End With


            ' With nothing ticked the method still commits, so saving an empty selection leaves
            ' the batch deleted with only the delete audit written.
            If iRowsProcessed <> 0 Then

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", _
                                                  "", "", "", "Insert", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                GetProcedureName = "Finproc_Trx_XBRL_Tranx_Batch_MainInsert"
                paramDefaultDirectory.Value = txtImportLocation
                ' The header stores the set's key from the lookup, not its visible description.
                paramFin_XBRL_Set_Code.Value = cboXBRLSet.Text("Fin_XBRL_Set_Code")
                paramPrecedingYr.Value = chkPrecedingYr.Checked
                paramFinancialPosition.Value = chkBS.Checked
                paramIncomeStatement.Value = chkIS.Checked
                paramSOCI.Value = chkOCI.Checked
                ' SoCF has no checkbox on this screen and is saved as 0; gf_ProcessData sends it
                ' the same way.
                paramSoCF.Value = 0
                paramSOCIE.Value = chkSOCIE.Checked
                paramNotes.Value = chkNotes.Checked
                paramLoginId.Value = LoginId
                paramFin_XBRL_TranxBatch_ReturnCode.Direction = ParameterDirection.Output
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, GetProcedureName, paramGroupCode, _
                                                        paramDefaultDirectory, paramBatchName, paramFin_XBRL_Set_Code, paramPrecedingYr, paramFinancialPosition, paramIncomeStatement, _
                                                        paramSOCI, paramSoCF, paramSOCIE, paramNotes, _
                                                        paramLoginId, paramFin_XBRL_TranxBatch_ReturnCode)

                ' The detail parameters are created once, and their Values are overwritten for
                ' each ticked row before each call.
                Dim paramFin_XBRL_TranxBatch_Code As New SqlParameter("@Fin_XBRL_TranxBatch_Code", SqlDbType.Int)
                Dim paramEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
                Dim paramIsGroup As New SqlParameter("@IsGroup", SqlDbType.Bit)
                Dim paramLevelOfRounding As New SqlParameter("@LevelOfRounding", SqlDbType.Int)
                Dim paramFileName As New SqlParameter("@FileName", SqlDbType.NVarChar, 255)

                GetProcedureName = "Finproc_Trx_XBRL_Tranx_Batch_DetailInsert"
                ' Copied from the output parameter the header insert has just filled, linking
                ' every detail row to that header.
                paramFin_XBRL_TranxBatch_Code.Value = paramFin_XBRL_TranxBatch_ReturnCode.Value
                With dgvDetail
                    If .Rows.Count > 0 Then
                        For iRowCount As Integer = 0 To .Rows.Count - 1
                            If .Rows(iRowCount).Cells("Select").Value = True Then
                                paramEntityCode.Value = .Rows(iRowCount).Cells("Fin_Entity_Main_Code").Value
                                ' Etype "1" marks the group branch of the grid query, so the same
                                ' entity can be saved twice, once with IsGroup True and once with
                                ' IsGroup False; gf_RetrieveRecord uses the same pair to match
                                ' rows back.
                                If .Rows(iRowCount).Cells("Etype").Value = "1" Then
                                    'If group
                                    paramIsGroup.Value = True
                                Else
                                    paramIsGroup.Value = False
                                End If
                                ' The rounding code is read from the cell Tag, not its displayed
                                ' Value, and IsDBNumberNull is applied to it before it is sent.
                                paramLevelOfRounding.Value = clsExtended.IsDBNumberNull(.Rows(iRowCount).Cells("LevelOfRounding").Tag)
                                paramFileName.Value = clsExtended.IsDBStrNull(.Rows(iRowCount).Cells("FileName").Value)

                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, GetProcedureName, paramFin_XBRL_TranxBatch_Code, paramEntityCode,
                                                                                    paramIsGroup, paramLevelOfRounding, paramFileName)
                            End If
                        Next
                    End If
                End With
            End If

            ' The commit happens only after the delete, the audits and every detail insert have
            ' succeeded.
            clsConnection.gf_CommitTrans()
            Return True

        Catch ex As Exception
            ' Any exception, including one from a single detail insert, rolls back the transaction
            ' begun above before the error is shown and False is returned.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    '''   Validate Form 
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>None</remarks>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As FMerge_TextBox, _
                                ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                ByRef cboXBRLSet As FMerge_LookUp, ByRef chkBS As CheckBox, ByRef chkIS As CheckBox, ByRef chkOCI As CheckBox, ByRef chkSOCIE As CheckBox, ByRef chkNTFS As CheckBox, _
                                ByRef btnBrowse As Button, _
                                Optional ByVal sType As String = "Save") As Boolean
        ' Checks the form before a save (sType "Save", the default) or a run (any other value, as
        ' the "Process" branches show) and stops at the first failure. Each failure puts its
        ' message on the offending control through ErrorProvider, or marks grid cells and shows a
        ' prompt. For processing it also confirms, through the private gf_RetrieveRecord overload,
        ' that the chosen XBRL set has linkage rows for every ticked statement.
        Dim iRowsProcessed As Integer
        Dim iCount As Integer
        Dim intCountBS As Integer
        Dim intCountIS As Integer
        Dim intCountOCI As Integer
        Dim intCountSOCIE As Integer
        Dim intCountNTFS As Integer
        Dim intTotalLinkage As Integer

        Try
            'Initialise
            gf_Validate = True
            ' Clears errors left by an earlier call so that only this call's failure shows.
            ErrorProvider.Clear()

            Dim strMsg As String = ""

            ' Save mode checks the batch name. Every other mode checks instead that the location
            ' folder exists, and this runs before the blank-location check below.
            If sType = "Save" Then
                ' The name must be non-blank and at most 255 characters, matching the
                ' 255-character @BatchName parameter in gf_SaveRecord; the length test counts the
                ' untrimmed text.
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    Return (False)
                ElseIf cboBatch.Text.Length > 255 Then
                    'maximum 255 alphabet
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    Return (False)
                End If
                'Check folder path
            Else
                ' In non-save modes, clsExtended.CheckFolderExists decides whether the location is
                ' acceptable, and its error goes on the text box.
                If clsExtended.CheckFolderExists(txtImportLocation.Text) = False Then
                    ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("locationNotExists"))
                    Return (False)
                End If
            End If

            If txtImportLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtImportLocation.Focus()
                Return (False)
            End If
            ' Only the displayed text is checked here; the set's key is read later from the
            ' lookup's Fin_XBRL_Set_Code column.
            If cboXBRLSet.Text.Trim = "" Then
                ErrorProvider.SetError(cboXBRLSet, clsError.resourcesError.GetString("SelectXBRLSet"))
                cboXBRLSet.Focus()
                Return (False)
            End If
            ' At least one of the five statement boxes must be ticked; the message is attached to
            ' chkBS whichever boxes are unticked.
            If chkBS.Checked = False And _
                   chkIS.Checked = False And _
                   chkOCI.Checked = False And _
                   chkSOCIE.Checked = False And _
                   chkNTFS.Checked = False Then
                ErrorProvider.SetError(chkBS, clsError.resourcesError.GetString("XBRLItemCheckBoxBlank"))
                chkBS.Focus()
                Return (False)
            End If

            ' Processing re-checks the folder with Directory.Exists and puts that error on the
            ' browse button rather than on the text box.
            If sType = "Process" Then
                If Not Directory.Exists(txtImportLocation.Text) Then
                    ErrorProvider.SetError(btnBrowse, clsError.resourcesError.GetString("DirectoryErr"))
                    Return (False)
                End If
            End If

            ' Only emptiness of the period text is checked; the period key is read later through
            ' cboPeriod.Text("Fin_Period_Code").
            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return (False)
            End If

            ' Stops at the first ticked row, so iRowsProcessed ends as 0 or 1.
            iRowsProcessed = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        If .Rows(iCount).Cells("Select").Value Then
                            iRowsProcessed = iRowsProcessed + 1
                            Exit For
                        Else
                            Continue For
                        End If
                    Next
                End If
            End With

            If iRowsProcessed = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                Return False
            End If

            ' Unlike the check above, this loop visits every ticked row. It marks each one with a
            ' blank rounding and clears the mark from rows now filled, so all offending cells show
            ' before the single prompt. Unticked rows keep whatever error text they had.
            iRowsProcessed = 0
            If dgvDetail.Rows.Count > 0 Then
                For iCount = 0 To dgvDetail.Rows.Count - 1
                    If dgvDetail.Rows(iCount).Cells("Select").Value Then
                        If dgvDetail.Rows(iCount).Cells("LevelOfRounding").Value = "" Then
                            dgvDetail.Rows(iCount).Cells("LevelOfRounding").ErrorText = clsError.resourcesError.GetString("InvalidXBRLLevelRounding")
                            iRowsProcessed = iRowsProcessed + 1
                        Else
                            dgvDetail.Rows(iCount).Cells("LevelOfRounding").ErrorText = ""
                        End If
                    Else
                        Continue For
                    End If
                Next
            End If

            If iRowsProcessed > 0 Then
                strMsg = clsError.resourcesError.GetString("ErrFixErrToCont")
                gf_MsgPrompt(strMsg)
                Return False
            End If

            ' Same pattern for file names, run only when processing, so saving accepts blank
            ' names.
            iRowsProcessed = 0
            If sType = "Process" Then
                If dgvDetail.Rows.Count > 0 Then
                    For iCount = 0 To dgvDetail.Rows.Count - 1
                        If dgvDetail.Rows(iCount).Cells("Select").Value Then
                            If dgvDetail.Rows(iCount).Cells("FileName").Value = "" Then
                                dgvDetail.Rows(iCount).Cells("FileName").ErrorText = clsError.resourcesError.GetString("FileNotExits")
                                iRowsProcessed = iRowsProcessed + 1
                            Else
                                dgvDetail.Rows(iCount).Cells("FileName").ErrorText = ""
                            End If
                        Else
                            Continue For
                        End If
                    Next
                End If
            End If
            If iRowsProcessed > 0 Then
                strMsg = clsError.resourcesError.GetString("ErrFixErrToCont")
                gf_MsgPrompt(strMsg)
                Return False
            End If

            ' Linkage check: each ticked box counts the matching linkage rows for its
            ' ObreRixSource code, which is "1", "2", "3", "5", or "6,7" for the notes box, giving
            ' IN (6,7). Unticked boxes keep a count of 0.
            iRowsProcessed = 0
            If sType = "Process" Then
                intCountBS = 0
                intCountIS = 0
                intCountOCI = 0
                intCountSOCIE = 0
                intCountNTFS = 0
                intTotalLinkage = 0

                If chkBS.Checked = True Then
                    gf_RetrieveRecord("1", cboXBRLSet, intCountBS)
                End If

                If chkIS.Checked = True Then
                    gf_RetrieveRecord("2", cboXBRLSet, intCountIS)
                End If

                If chkOCI.Checked = True Then
                    gf_RetrieveRecord("3", cboXBRLSet, intCountOCI)
                End If

                If chkSOCIE.Checked = True Then
                    gf_RetrieveRecord("5", cboXBRLSet, intCountSOCIE)
                End If

                If chkNTFS.Checked = True Then
                    gf_RetrieveRecord("6,7", cboXBRLSet, intCountNTFS)
                End If

                ' Example: chkBS and chkIS are ticked, with 4 linkage rows for "1" and none for
                ' "2". The total is 4, so the set-level check passes, and the chkIS check below
                ' fails with ErrNoXBRLLinkage. Only a total of 0 reports the set-level error.
                intTotalLinkage = intCountBS + intCountIS + intCountOCI + intCountSOCIE + intCountNTFS

                If intTotalLinkage = 0 Then
                    ErrorProvider.SetError(cboXBRLSet, clsError.resourcesError.GetString("ErrNoXBRLSetLinkage"))
                    Return False
                End If

                If chkBS.Checked = True Then
                    If intCountBS = 0 Then
                        ErrorProvider.SetError(chkBS, clsError.resourcesError.GetString("ErrNoXBRLLinkage"))
                        Return False
                    End If
                End If

                If chkIS.Checked = True Then
                    If intCountIS = 0 Then
                        ErrorProvider.SetError(chkIS, clsError.resourcesError.GetString("ErrNoXBRLLinkage"))
                        Return False
                    End If
                End If

                If chkOCI.Checked = True Then
                    If intCountOCI = 0 Then
                        ErrorProvider.SetError(chkOCI, clsError.resourcesError.GetString("ErrNoXBRLLinkage"))
                        Return False
                    End If
                End If

                If chkSOCIE.Checked = True Then
                    If intCountSOCIE = 0 Then
                        ErrorProvider.SetError(chkSOCIE, clsError.resourcesError.GetString("ErrNoXBRLLinkage"))
                        Return False
                    End If
                End If

                If chkNTFS.Checked = True Then
                    If intCountNTFS = 0 Then
                        ErrorProvider.SetError(chkNTFS, clsError.resourcesError.GetString("ErrNoXBRLLinkage"))
                        Return False

                    End If
                End If
            End If


        Catch ex As Exception
            ' Reaching the end without a failed check leaves the True assigned at the start as the
            ' result; an exception makes the form invalid.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function


    ''' <summary>
    '''   Validate Form 
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>None</remarks>
    Public Overloads Function gf_Validate(ByRef lDataSet As DataSet, ByRef sLevelOfRoundingDesc As String, _
                                ByRef cboPeriod As FMerge_LookUp, ByRef chkPrecedingYr As CheckBox, _
                                ByRef sCurrentYearStartDate As String, ByRef sCurrentEndDate As String, _
                                ByRef sPreviousYearStartDate As String, ByRef sPreviousYearEndDate As String, ByRef sErrorMsg As String) As Boolean
        ' Checks an XBRL XML file, already read into lDataSet with one table per element name,
        ' against the batch settings. It compares the rounding text, the current year start and
        ' end dates, and, when the preceding year is ticked, the previous-year dates. A missing
        ' element table gives InvalidIncorrectFile, a mismatch gives that element's own message in
        ' sErrorMsg, and only the first row of each table is compared.
        Dim dtblLevelRounding As DataTable
        Dim dtblCurrentYrStartDate As DataTable
        Dim dtblCurrentYrEndDate As DataTable
        Dim dtblPreviousYrStartDate As DataTable
        Dim dtblPreviousYrEndDate As DataTable
        Dim sValue As String

        Try

            gf_Validate = True

            With lDataSet
                ' A dataset with no tables skips every check and returns True.
                If .Tables.Count > 0 Then
                    If .Tables.IndexOf("LevelOfRoundingUsedInFinancialStatements") <> -1 Then
                        dtblLevelRounding = New DataTable
                        dtblLevelRounding = .Tables(.Tables.IndexOf("LevelOfRoundingUsedInFinancialStatements"))
                        ' The element text is read from the "_Text" column, which DataSet uses for
                        ' an element that carries attributes as well as text. The comparison
                        ' ignores case, so "abc" in the file matches "ABC" from the batch.
                        sValue = dtblLevelRounding.Rows(0)("LevelOfRoundingUsedInFinancialStatements_Text")
                        If sValue.ToLower <> sLevelOfRoundingDesc.ToLower Then
                            sErrorMsg = clsError.resourcesError.GetString("LevelRoundingXMLErr")
                            Return False
                        End If
                    Else
                        sErrorMsg = clsError.resourcesError.GetString("InvalidIncorrectFile")
                        Return False
                    End If

                    If .Tables.IndexOf("CompanyCurrentFinancialYearStartDate") <> -1 Then
                        dtblCurrentYrStartDate = New DataTable
                        dtblCurrentYrStartDate = .Tables(.Tables.IndexOf("CompanyCurrentFinancialYearStartDate"))
                        sValue = dtblCurrentYrStartDate.Rows(0)("CompanyCurrentFinancialYearStartDate_Text")
                        ' The XML date is parsed, formatted as dd MMM yyyy and parsed again, so
                        ' only the calendar date is compared. The expected date arrives as SQL
                        ' style-106 text from the period overload of gf_RetrieveRecord and is also
                        ' parsed by CDate. Text that CDate cannot read throws and ends in the
                        ' Catch.
                        sValue = Format(CDate(sValue), "dd MMM yyyy")
                        If CDate(sValue) <> CDate(sCurrentYearStartDate) Then
                            sErrorMsg = clsError.resourcesError.GetString("CurrentYrStartDateXMLErr")
                            Return False
                        End If
                    Else
                        sErrorMsg = clsError.resourcesError.GetString("InvalidIncorrectFile")
                        Return False
                    End If

                    If .Tables.IndexOf("CompanyCurrentFinancialYearEndDate") <> -1 Then
                        dtblCurrentYrEndDate = New DataTable
                        dtblCurrentYrEndDate = .Tables(.Tables.IndexOf("CompanyCurrentFinancialYearEndDate"))
                        sValue = dtblCurrentYrEndDate.Rows(0)("CompanyCurrentFinancialYearEndDate_Text")
                        sValue = Format(CDate(sValue), "dd MMM yyyy")
                        If CDate(sValue) <> CDate(sCurrentEndDate) Then
                            sErrorMsg = clsError.resourcesError.GetString("CurrentYrEndDateXMLErr")
                            Return False
                        End If
                    Else
                        sErrorMsg = clsError.resourcesError.GetString("InvalidIncorrectFile")
                        Return False
                    End If

                    ' With the preceding year ticked, the check fails early only when both
                    ' previous-year dates are blank, which is what the period overload leaves when
                    ' it finds no earlier year.
                    If chkPrecedingYr.Checked = True Then
                        If sPreviousYearStartDate = "" And sPreviousYearEndDate = "" Then
                            sErrorMsg = clsError.resourcesError.GetString("ErrNoPreviousYrStartEnd")
                            Return False
                        End If

                        If .Tables.IndexOf("CompanyPreviousFinancialYearStartDate") <> -1 Then
                            dtblPreviousYrStartDate = New DataTable
                            dtblPreviousYrStartDate = .Tables(.Tables.IndexOf("CompanyPreviousFinancialYearStartDate"))
                            sValue = dtblPreviousYrStartDate.Rows(0)("CompanyPreviousFinancialYearStartDate_Text")
                            sValue = Format(CDate(sValue), "dd MMM yyyy")
                            If CDate(sValue) <> CDate(sPreviousYearStartDate) Then
                                sErrorMsg = clsError.resourcesError.GetString("PreviousYrStartDateXMLErr")
                                Return False
                            End If
                        Else
                            sErrorMsg = clsError.resourcesError.GetString("InvalidIncorrectFile")
                            Return False
                        End If

                        If .Tables.IndexOf("CompanyPreviousFinancialYearEndDate") <> -1 Then
                            dtblPreviousYrEndDate = New DataTable
                            dtblPreviousYrEndDate = .Tables(.Tables.IndexOf("CompanyPreviousFinancialYearEndDate"))
                            sValue = dtblPreviousYrEndDate.Rows(0)("CompanyPreviousFinancialYearEndDate_Text")
                            sValue = Format(CDate(sValue), "dd MMM yyyy")
                            If CDate(sValue) <> CDate(sPreviousYearEndDate) Then
                                sErrorMsg = clsError.resourcesError.GetString("PreviousYrEndDateXMLErr")
                                Return False
                            End If
                        Else
                            sErrorMsg = clsError.resourcesError.GetString("InvalidIncorrectFile")
                            Return False
                        End If
                    End If

                End If
            End With

        Catch ex As Exception
            ' A parse failure or a missing column ends here, returning False while sErrorMsg keeps
            ' whatever it held.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Fills in, as text, the end date of the selected period and the start of the financial year
    ''' that owns it. If chkPrecedingYr is ticked, it also fills the start and end of the year
    ''' before that. SQL CONVERT style 106 gives the dd mon yyyy form that CDate parses in the
    ''' validation and XML update methods, and an output stays unchanged when its query returns no
    ''' row.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef cboPeriod As FMerge_LookUp, ByRef chkPrecedingYr As CheckBox, _
                                      ByRef sCurrentYearStartDate As String, ByRef sCurrentEndDate As String, _
                                      ByRef sPreviousYearStartDate As String, ByRef sPreviousYearEndDate As String) As Boolean
        Dim dsPeriod As DataSet
        Dim dtblPeriod As DataTable
        Dim dtblCurrentYr As DataTable
        Dim strSQL As String
        Dim dsYear As DataSet
        Dim dsPreviousYr As DataSet
        Dim dtblPreviousYr As DataTable

        Try
            gf_RetrieveRecord = True

            dsPeriod = New DataSet

            strSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) FROM M_Period WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & GroupId & "' AND Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' ORDER BY StartDate"

            dsPeriod = clsConnection.gf_ExecuteDataset(strSQL)

            With dsPeriod
                If .Tables.Count > 0 Then
                    dtblPeriod = .Tables(0)
                    If dtblPeriod.Rows.Count > 0 Then
                        sCurrentEndDate = dtblPeriod.Rows(0)(0)
                    End If
                End If
            End With

            ' The owning year is found through the period's Fin_Year_Code; if several rows came
            ' back, the one with the earliest start would be used.
            strSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), StartDate, 106))) FROM M_Year WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & GroupId & "' AND " & _
                     "      Fin_Year_Code IN (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                     "                        WHERE GroupCode = '" & GroupId & "' AND " & _
                     "                              Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "') ORDER BY StartDate"
            dsYear = clsConnection.gf_ExecuteDataset(strSQL)

            With dsYear
                If .Tables.Count > 0 Then
                    dtblCurrentYr = .Tables(0)
                    If dtblCurrentYr.Rows.Count > 0 Then
                        sCurrentYearStartDate = dtblCurrentYr.Rows(0)(0)
                    End If
                End If
            End With

            If chkPrecedingYr.Checked = True Then

                ' The previous year is this group's M_Year row with the latest StartDate earlier
                ' than the current year's StartDate. Example: with years A < B < C and the period
                ' in C, the subquery picks B's start, and B's start and end are returned. The
                ' innermost subquery must yield one start date; otherwise SQL Server raises an
                ' error and the Catch returns False.
                strSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), StartDate, 106))) AS StartDate, " & _
                            "       RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) AS EndDate FROM M_Year WITH (NOLOCK) " & _
                            "WHERE GroupCode = '" & GroupId & "' AND " & _
                            "      StartDate IN (SELECT MAX(StartDate) FROM M_Year WITH (NOLOCK) " & _
                            "                    WHERE GroupCode = '" & GroupId & "' AND " & _
                            "                          StartDate < (SELECT StartDate FROM M_Year WITH (NOLOCK) " & _
                            "                                       WHERE GroupCode = '" & GroupId & "' AND " & _
                            "                                             Fin_Year_Code IN (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                            "                                                               WHERE GroupCode = '" & GroupId & "' AND " & _
                            "                                                                     Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "')))"

                dsPreviousYr = clsConnection.gf_ExecuteDataset(strSQL)

                With dsPreviousYr
                    If .Tables.Count > 0 Then
                        dtblPreviousYr = .Tables(0)
                        If dtblPreviousYr.Rows.Count > 0 Then
                            sPreviousYearStartDate = dtblPreviousYr.Rows(0)("StartDate")
                            sPreviousYearEndDate = dtblPreviousYr.Rows(0)("EndDate")
                        End If
                    End If
                End With

            End If

        Catch ex As Exception
            ' A failure returns False and reports the error; any outputs filled before the failure
            ' keep their values.
            gf_RetrieveRecord = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Looks up the currency code of the selected XBRL set through its Fin_CurrencyCode, leaving
    ''' sCurrencyCode unchanged when no row matches. A code passed on to
    ''' gf_UpdateXBRLXMLFileNoRecords becomes the unitRef of the non-share elements it writes.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef cboXBRLSet As FMerge_LookUp, ByRef sCurrencyCode As String) As Boolean
        Dim strSQL As String
        Dim dsResult As DataSet


        Try
            gf_RetrieveRecord = True

            dsResult = New DataSet

            strSQL = "SELECT CurrencyCode FROM M_XBRL_Set A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON " & _
                     "A.Fin_CurrencyCode = B.Fin_CurrencyCode " & _
                     "WHERE A.GroupCode = '" & GroupId & "' AND Fin_XBRL_Set_Code = '" & cboXBRLSet.Text("Fin_XBRL_Set_Code") & "'"

            dsResult = clsConnection.gf_ExecuteDataset(strSQL)

            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sCurrencyCode = .Rows(0)("CurrencyCode")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Counts the linkage rows for the selected XBRL set whose ObreRixSource is in sObreRixSource.
    ''' The string is placed into IN (...) unquoted, which is how gf_Validate can pass "6,7" for two
    ''' sources. iDataCount is only assigned when rows exist, so gf_Validate sets each count to 0
    ''' before calling.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sObreRixSource As String, ByRef cboXBRLSet As FMerge_LookUp, ByRef iDataCount As Integer) As Boolean
        Dim strSQL As String
        Dim dsResult As DataSet

        Try
            gf_RetrieveRecord = True

            dsResult = New DataSet

            strSQL = "SELECT * FROM M_XBRL_Linkage_Main A WITH (NOLOCK) INNER JOIN M_XBRL_Item B WITH (NOLOCK) ON " & _
                     "     A.Fin_XBRL_Item_Code = B.Fin_XBRL_Item_Code " & _
                     "     INNER JOIN M_XBRL_SectionMain C WITH (NOLOCK) ON B.Fin_XBRL_Section_Code = C.Fin_XBRL_Section_Code " & _
                     "WHERE A.GroupCode = '" & GroupId & "' AND ObreRixSource IN (" & sObreRixSource & ") AND " & _
                     "      Fin_XBRL_Set_Code = '" & cboXBRLSet.Text("Fin_XBRL_Set_Code") & "'"

            dsResult = clsConnection.gf_ExecuteDataset(strSQL)

            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iDataCount = .Rows.Count
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    '''   Validate Copy Button
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>None</remarks>
    Public Function gf_ValidateCopy(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean

        ' Reports whether the grid holds any user input. It returns True on the first row with a
        ' file name, a rounding value or a ticked Select, and False for an empty grid, a grid with
        ' none of these, or any error.
        Try
            gf_ValidateCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For iCount As Integer = 0 To .Rows.Count - 1
                        With .Rows(iCount)
                            If (clsExtended.IsDBStrNull(.Cells("FileName").Value) <> "" Or _
                                clsExtended.IsDBStrNull(.Cells("LevelOfRounding").Value) <> "") Or _
                                .Cells("Select").Value = True Then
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
    '''   Retrieve Record 
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>None</remarks>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef txtImportLocation As FMerge_TextBox, _
                                        ByRef cboBatch As FMerge_LookUp, ByRef cboXBRLSet As FMerge_LookUp, ByRef chkPrecedingYr As CheckBox, _
                                        ByRef chkBS As CheckBox, ByRef chkIS As CheckBox, ByRef chkOCI As CheckBox, ByRef chkSOCIE As CheckBox, ByRef chkNotes As CheckBox, _
                                        ByRef chkSelectAllXBRL As CheckBox, ByRef chkAll As CheckBox, _
                                        Optional ByRef bBatchValidate As Boolean = False, _
                                        Optional ByRef chkShowAll As CheckBox = Nothing, _
                                        Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        ' Loads the saved batch named in cboBatch into the form and grid; with bIsValidatedData it
        ' only reports whether the batch has rows. Otherwise it refreshes the header controls from
        ' the first returned row and matches each grid row to a saved detail by entity code and
        ' group flag. Matched rows are ticked, the rest are cleared, and unticked rows are hidden.
        ' bBatchValidate comes back True when the batch exists and False when it does not.
        Dim dsDataset As DataSet
        Dim dtblType As DataTable
        Dim paramGroup As New SqlParameter("@Group_Code", SqlDbType.Int)
        Dim paramBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
        Dim GetProcedureName As String
        Dim bIsGroup As Boolean
        Dim resultRows() As DataRow

        Try

            'Assign the Sp to get the data from DB
            GetProcedureName = "Finproc_Trx_XBRL_Tranx_Batch_Select"

            'Assign Value
            paramGroup.Value = GroupId
            paramBatchName.Value = cboBatch.Text

            ' The procedure's first table carries header and detail fields together, one row per
            ' saved entity, which is what the reads below rely on.
            dsDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                       GetProcedureName, paramGroup, _
                                                                       paramBatchName)

            'Data retrieve from Method to validate data is invalid after import or zero record(Honorable Return)
            If bIsValidatedData Then
                ' Early exit for callers that only need to know whether the batch has saved rows;
                ' no control is touched.
                With dsDataset
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            gf_RetrieveRecord = True
                        Else
                            gf_RetrieveRecord = False
                        End If
                    Else
                        gf_RetrieveRecord = False
                    End If
                End With
                Exit Function
            End If

            ' A found batch unticks chkAll and, when supplied, chkShowAll, and sets
            ' bBatchValidate. Finding no rows turns a True bBatchValidate back to False.
            With dsDataset
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        dtblType = dsDataset.Tables(0)
                        If Not chkShowAll Is Nothing Then chkShowAll.Checked = False
                        chkAll.Checked = False
                        bBatchValidate = True
                    Else
                        'to view all data retrieve from system as not available in trx table
                        If bBatchValidate = True Then
                            bBatchValidate = False
                        End If
                    End If
                Else
                    'to view all data retrieve from system as not available in trx table
                    If bBatchValidate = True Then
                        bBatchValidate = False
                    End If
                End If
            End With

            With dgvDetail
                ' The grid must already be populated by gf_dgvInitialize; an empty grid leaves
                ' every control unchanged even when the batch exists.
                If .Rows.Count > 0 Then

                    If dsDataset.Tables(0).Rows.Count > 0 Then

                        cboBatch.Text = dsDataset.Tables(0).Rows(0)("BatchName")


                        txtImportLocation.Text = clsExtended.IsDBStrNull(Trim(dsDataset.Tables(0).Rows(0)("DefaultDirectory")))
                        ' ReturnID selects the set by its key column rather than by the shown
                        ' description.
                        cboXBRLSet.ReturnID(Trim(clsExtended.IsDBStrNull(dsDataset.Tables(0).Rows(0)("Fin_XBRL_Set_Code"))), "Fin_XBRL_Set_Code")
                        chkPrecedingYr.Checked = dsDataset.Tables(0).Rows(0)("PrecedingYr")

                        ' When all five flags are True, the select-all box is ticked and the
                        ' individual boxes are left untouched here. Otherwise each box is set from
                        ' its own flag; SoCF is not read.
                        If dsDataset.Tables(0).Rows(0)("FinancialPosition") = True And dsDataset.Tables(0).Rows(0)("IncomeStatement") = True And _
                           dsDataset.Tables(0).Rows(0)("SOCI") = True And dsDataset.Tables(0).Rows(0)("SOCIE") = True And _
                           dsDataset.Tables(0).Rows(0)("Notes") = True Then
                            chkSelectAllXBRL.Checked = True
                        Else
                            chkSelectAllXBRL.Checked = False
                            chkBS.Checked = dsDataset.Tables(0).Rows(0)("FinancialPosition")
                            chkIS.Checked = dsDataset.Tables(0).Rows(0)("IncomeStatement")
                            chkOCI.Checked = dsDataset.Tables(0).Rows(0)("SOCI")
                            chkSOCIE.Checked = dsDataset.Tables(0).Rows(0)("SOCIE")
                            chkNotes.Checked = dsDataset.Tables(0).Rows(0)("Notes")
                        End If

                        For iCount As Integer = 0 To .Rows.Count - 1
                            ' Same Etype-to-group mapping as gf_SaveRecord, so each grid row looks
                            ' for the detail that was saved from it.
                            If .Rows(iCount).Cells("Etype").Value = "1" Then
                                'If group
                                bIsGroup = 1
                            Else
                                bIsGroup = 0
                            End If

                            ' Example: entity 12 on a group row gives the filter "EntityCode=12
                            ' AND IsGroup = 'True'", because a Boolean concatenates as True or
                            ' False; DataTable.Select then compares that against the IsGroup
                            ' column.
                            resultRows = dsDataset.Tables(0).Select("EntityCode=" & .Rows(iCount).Cells("Fin_Entity_Main_Code").Value _
                                                                    & " AND " & "IsGroup = '" & bIsGroup & "'")

                            If resultRows.Length > 0 Then
                                ' Value gets the description and Tag gets the code, the split that
                                ' gf_SaveRecord and gf_Validate expect.
                                .Rows(iCount).Cells("FileName").Value = Trim(clsExtended.IsDBStrNull(resultRows(0)("FileName")))
                                .Rows(iCount).Cells("LevelOfRounding").Value = Trim(clsExtended.IsDBStrNull(resultRows(0)("LevelOfRoundingDesc")))
                                .Rows(iCount).Cells("LevelOfRounding").Tag = Trim(clsExtended.IsDBStrNull(resultRows(0)("LevelOfRounding")))
                                .Rows(iCount).Cells("Select").Value = True
                            Else
                                ' Rows not in the batch are cleared so that values from a
                                ' previously loaded batch do not linger.
                                .Rows(iCount).Cells("FileName").Value = ""
                                .Rows(iCount).Cells("LevelOfRounding").Value = ""
                                .Rows(iCount).Cells("LevelOfRounding").Tag = ""
                                .Rows(iCount).Cells("Select").Value = False

                            End If

                        Next

                    End If
                End If
            End With

            ' Runs only when the batch exists: unticked rows are hidden, leaving just the saved
            ' entities visible.
            If dsDataset.Tables(0).Rows.Count > 0 Then
                'Update each grid
                For iCount As Integer = 0 To dgvDetail.RowCount - 1
                    If dgvDetail.Rows(iCount).Cells("Select").Value = False Then
                        dgvDetail.Rows(iCount).Visible = False
                    Else
                        dgvDetail.Rows(iCount).Visible = True
                    End If
                Next
            End If

        Catch ex As Exception
            'Do Nothing
        End Try


    End Function

    ''' <summary>
    ''' Opens the rounding lookup when the clicked column is index 3, the LevelOfRounding column
    ''' inserted by gf_dgvInitialize; clicks on any other column do nothing. The options are
    ''' M_SystemParameter rows of type 'XBRLLevelRounding', ordered by ParameterID and displayed by
    ''' Description, with the column Tag naming the key column.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef iClickRow As Integer)
        Dim strSQL As String
        Dim strDisplayColumnName As String
        Dim strWhere As String

        Try
            strWhere = ""

            Select Case iClickColumn

                Case 3 'XBRL level of rounding

                    strSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                    strWhere = "WHERE ParameterType = 'XBRLLevelRounding' ORDER BY ParameterID "
                    strDisplayColumnName = "Description"

                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, _
                                             clsConnection.strConnection, _
                                             strSQL, strWhere, strDisplayColumnName, "", "", "", True)

            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Sub

    ''' <summary>
    ''' Runs Movement_XBRL_ProcessData for one entity, as group or as entity, using the form's
    ''' period, XBRL set and statement choices. It copies the result into dtblXBRLRetrieveData with
    ''' AlreadyUpdate False on every row. The caller's table must not already have these columns,
    ''' since Columns.Add throws on a duplicate name and the Catch then returns False.
    ''' </summary>
    Public Function gf_ProcessData(ByRef sEntityCode As String, ByRef blnIsGroup As Boolean, _
                                   ByRef cboPeriod As FMerge_LookUp, ByRef chkPrecedingYr As CheckBox, _
                                   ByRef cboXBRLSet As FMerge_LookUp, ByRef chkBS As CheckBox, ByRef chkIS As CheckBox, _
                                   ByRef chkOCI As CheckBox, ByRef chkSOCIE As CheckBox, ByRef chkNotes As CheckBox, _
                                   ByRef dtblXBRLRetrieveData As DataTable, _
                                   ByRef blnContinue As Boolean, ByRef sErrorMsg As String) As Boolean
        Dim dsDataset As DataSet
        Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim paramEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
        Dim paramIsGroup As New SqlParameter("@IsGroup", SqlDbType.Bit)
        Dim paramFinPeriod As New SqlParameter("@FinPeriod", SqlDbType.Int)
        Dim paramPrecedingYr As New SqlParameter("@PrecedingYr", SqlDbType.Bit)
        Dim paramFin_XBRL_Set_Code As New SqlParameter("@Fin_XBRL_Set_Code", SqlDbType.Int)
        Dim paramFinancialPosition As New SqlParameter("@FinancialPosition", SqlDbType.Bit)
        Dim paramIncomeStatement As New SqlParameter("@IncomeStatement", SqlDbType.Bit)
        Dim paramSOCI As New SqlParameter("@SOCI", SqlDbType.Bit)
        Dim paramSoCF As New SqlParameter("@SoCF", SqlDbType.Bit)
        Dim paramSOCIE As New SqlParameter("@SOCIE", SqlDbType.Bit)
        Dim paramNotes As New SqlParameter("@Notes", SqlDbType.Bit)
        Dim GetProcedureName As String
        Dim drDataRow As DataRow


        Try
            gf_ProcessData = True

            dsDataset = New DataSet

            GetProcedureName = "Movement_XBRL_ProcessData"

            'Assign Value
            paramGroupCode.Value = GroupId
            ' sEntityCode is text but the parameter is typed Int, so it must hold a number for the
            ' call to succeed.
            paramEntityCode.Value = sEntityCode
            paramIsGroup.Value = blnIsGroup
            paramFinPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            paramPrecedingYr.Value = chkPrecedingYr.Checked
            paramFin_XBRL_Set_Code.Value = cboXBRLSet.Text("Fin_XBRL_Set_Code")
            paramFinancialPosition.Value = chkBS.Checked
            paramIncomeStatement.Value = chkIS.Checked
            paramSOCI.Value = chkOCI.Checked
            ' As in gf_SaveRecord, SoCF is sent as 0.
            paramSoCF.Value = 0
            paramSOCIE.Value = chkSOCIE.Checked
            paramNotes.Value = chkNotes.Checked

            dsDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, GetProcedureName, paramGroupCode, paramEntityCode, _
              paramIsGroup, paramFinPeriod, paramPrecedingYr, paramFin_XBRL_Set_Code, _
              paramFinancialPosition, paramIncomeStatement, paramSOCI, paramSoCF, _
              paramSOCIE, paramNotes)

            With dtblXBRLRetrieveData
                .Columns.Add("EntityCode", GetType(String))
                .Columns.Add("IsGroup", GetType(Boolean))
                .Columns.Add("PrecedingYr", GetType(Boolean))
                .Columns.Add("RowElementID", GetType(String))
                .Columns.Add("ColElementID", GetType(String))
                .Columns.Add("AmountType", GetType(String))
                .Columns.Add("ValaueType", GetType(String))
                .Columns.Add("Amount", GetType(Double))
                ' AlreadyUpdate records which rows have reached the XML.
                ' gf_UpdateXBRLXMLFileGotRecords sets it for elements it finds, and
                ' gf_UpdateXBRLXMLFileNoRecords appends the remaining rows and sets it for them.
                .Columns.Add("AlreadyUpdate", GetType(Boolean))
            End With

            With dsDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Each column is copied by name, so the procedure's result must
                            ' include all eight, with ValaueType spelled as here; a missing column
                            ' throws and is caught below.
                            For iCount As Integer = 0 To .Rows.Count - 1
                                drDataRow = .Rows(iCount)
                                Dim inrow As DataRow = dtblXBRLRetrieveData.NewRow()
                                inrow("EntityCode") = drDataRow("EntityCode")
                                inrow("IsGroup") = drDataRow("IsGroup")
                                inrow("PrecedingYr") = drDataRow("PrecedingYr")
                                inrow("RowElementID") = drDataRow("RowElementID")
                                inrow("ColElementID") = drDataRow("ColElementID")
                                inrow("AmountType") = drDataRow("AmountType")
                                inrow("ValaueType") = drDataRow("ValaueType")
                                inrow("Amount") = drDataRow("Amount")
                                inrow("AlreadyUpdate") = False
                                dtblXBRLRetrieveData.Rows.Add(inrow)
                            Next
                        Else
                            ' An empty result sets blnContinue False and returns False with
                            ' NoDataProcess, leaving the caller's table with its new columns but
                            ' no rows.
                            blnContinue = False
                            sErrorMsg = clsError.resourcesError.GetString("NoDataProcess")
                            Return False
                        End If
                    End With
                Else
                    blnContinue = False
                    sErrorMsg = "Error occur while retrieving data for XBRL xml file"
                    Return False
                End If
            End With

        Catch ex As Exception
            ' An exception returns False with the exception text but leaves blnContinue as the
            ' caller set it, unlike the no-data paths above.
            gf_ProcessData = False
            sErrorMsg = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Writes amounts into elements the XML file already contains. For each retrieved row it builds
    ''' the XBRL context reference the amount belongs to and finds the table named after the element
    ''' in lMBRSXMLDataSet. It sets the text of the first row whose contextRef matches and flags the
    ''' source row AlreadyUpdate. The whole dataset is then written back to sLocation, whether or
    ''' not anything matched.
    ''' </summary>
    Public Function gf_UpdateXBRLXMLFileGotRecords(ByRef dtblXBRLRetrieveData As DataTable, _
                                                   ByRef lMBRSXMLDataSet As DataSet, ByRef sCurrentYearStartDate As String, _
                                                   ByRef sCurrentEndDate As String, ByRef sPreviousYearStartDate As String, _
                                                   ByRef sPreviousYearEndDate As String, ByRef sCurrencyCode As String, _
                                                   ByRef sLocation As String, _
                                                   ByRef blnContinue As Boolean, ByRef sErrorMsg As String) As Boolean
        Dim strContextReference As String
        Dim strElement As String
        Dim strAmount As String
        Dim arr() As String
        Dim dtblContextRef As DataTable
        Dim drContextRef() As DataRow

        Try
            gf_UpdateXBRLXMLFileGotRecords = True

            sErrorMsg = ""

            With dtblXBRLRetrieveData
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1
                        strContextReference = ""
                        ' RowElementID has the form prefix_Name; ColElementID, when not empty, is
                        ' appended to the context as a further qualifier.
                        strElement = .Rows(iRow)("RowElementID")
                        strAmount = .Rows(iRow)("ColElementID")
                        'Context reference case switcher
                        If .Rows(iRow)("ValaueType") = "1" Then
                            If .Rows(iRow)("PrecedingYr") = False Then
                                If .Rows(iRow)("AmountType") = "1" Then
                                    strContextReference = "asof_" & Format(CDate(sCurrentYearStartDate).AddDays(-1), "yyyyMMdd")
                                Else
                                    strContextReference = "asof_" & Format(CDate(sCurrentEndDate), "yyyyMMdd")
                                End If
                            End If

                            If .Rows(iRow)("PrecedingYr") = True Then
                                If .Rows(iRow)("AmountType") = "1" Then
                                    strContextReference = "asof_" & Format(CDate(sPreviousYearStartDate).AddDays(-1), "yyyyMMdd")
                                Else
                                    strContextReference = "asof_" & Format(CDate(sPreviousYearEndDate), "yyyyMMdd")
                                End If
                            End If
                        End If

                        ' ValaueType "2" is a duration context, "fromto_<start>_<end>", built from
                        ' the current or previous year's dates. Any other ValaueType leaves the
                        ' base empty, so only the suffixes below remain.
                        If .Rows(iRow)("ValaueType") = "2" Then
                            If .Rows(iRow)("PrecedingYr") = False Then
                                strContextReference = "fromto_" & Format(CDate(sCurrentYearStartDate), "yyyyMMdd") & "_" & Format(CDate(sCurrentEndDate), "yyyyMMdd")
                            End If

                            If .Rows(iRow)("PrecedingYr") = True Then
                                strContextReference = "fromto_" & Format(CDate(sPreviousYearStartDate), "yyyyMMdd") & "_" & Format(CDate(sPreviousYearEndDate), "yyyyMMdd")
                            End If
                        End If

                        ' Non-group rows get "_SeparateMember", and a non-empty ColElementID adds
                        ' "_<id>". Example: a duration, current-year, entity row with ColElementID
                        ' X gives "fromto_<start>_<end>_SeparateMember_X".
                        If .Rows(iRow)("IsGroup") = False Then
                            strContextReference = strContextReference & "_SeparateMember"
                        End If

                        If strAmount <> "" Then
                            strContextReference = strContextReference & "_" & strAmount
                        End If

                        ' arr(0) is the prefix and arr(1) the local name; the dataset table and
                        ' its text column are looked up by arr(1) alone. An element ID without an
                        ' underscore puts arr(1) out of range and ends in the Catch.
                        arr = Trim(strElement).Split("_")

                        ' Elements absent from the file are skipped here and stay flagged False
                        ' for gf_UpdateXBRLXMLFileNoRecords to append.
                        If lMBRSXMLDataSet.Tables.IndexOf(arr(1)) <> -1 Then
                            dtblContextRef = New DataTable
                            dtblContextRef = lMBRSXMLDataSet.Tables(lMBRSXMLDataSet.Tables.IndexOf(arr(1)))

                            If dtblContextRef.Rows.Count > 0 Then
                                'Find context ref exist in xml element
                                drContextRef = dtblContextRef.Select("contextRef = '" & strContextReference & "'")

                                If drContextRef.Length > 0 Then
                                    ' The "_Text" column is where DataSet keeps the element's
                                    ' text, so assigning to it replaces the value written out
                                    ' below.
                                    drContextRef(0)(arr(1) & "_Text") = .Rows(iRow)("Amount")
                                    .Rows(iRow)("AlreadyUpdate") = True
                                End If
                            End If
                        End If
                    Next
                End If
            End With

            ' Written once after the loop so that every matched amount lands in a single write;
            ' IgnoreSchema keeps an inline schema out of the file.
            lMBRSXMLDataSet.WriteXml(sLocation, XmlWriteMode.IgnoreSchema)

        Catch ex As Exception
            ' Any failure, such as a date CDate cannot parse or a missing column, stops the run:
            ' blnContinue becomes False and the exception text is returned.
            sErrorMsg = ex.Message
            blnContinue = False
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Appends an element for every row still flagged AlreadyUpdate False, which are the rows
    ''' gf_UpdateXBRLXMLFileGotRecords did not place. Each element uses that method's context rules
    ''' and adds decimals, unitRef and a namespace declaration for its taxonomy prefix. The combined
    ''' markup replaces the document element's inner XML after sXBRLXMLString, and the file is saved
    ''' to sLocation only when at least one row was appended.
    ''' </summary>
    Public Function gf_UpdateXBRLXMLFileNoRecords(ByRef dtblXBRLRetrieveData As DataTable, ByRef xmlXBRLDoc As XmlDocument, _
                                                   ByRef sXBRLXMLString As String, ByRef sCurrentYearStartDate As String, _
                                                   ByRef sCurrentEndDate As String, ByRef sPreviousYearStartDate As String, _
                                                   ByRef sPreviousYearEndDate As String, ByRef sLevelRounding As String, _
                                                   ByRef sCurrencyCode As String, ByRef sLocation As String, _
                                                   ByRef blnContinue As Boolean, ByRef sErrorMsg As String) As Boolean
        Dim strContextReference As String
        Dim strElement As String
        Dim strAmount As String
        Dim arr() As String
        Dim strXMLTagName As String
        Dim strNamespace As String
        Dim strTaxonomy As String
        Dim strDecimal As String
        Dim strElementDecimal As String
        Dim strCurrency As String
        Dim drContextRef() As DataRow

        Try
            gf_UpdateXBRLXMLFileNoRecords = True

            sErrorMsg = ""
            strDecimal = ""
            strNamespace = ""
            strElementDecimal = ""
            strCurrency = ""

            ' Maps the rounding code to the XBRL decimals attribute: "1" gives 0 (units), "2"
            ' gives -3 (thousands), "3" gives -6 (millions) and "4" gives -9 (billions). Any other
            ' code leaves decimals empty.
            Select Case sLevelRounding
                Case "1"
                    strDecimal = "0"
                Case "2"
                    strDecimal = "-3"
                Case "3"
                    strDecimal = "-6"
                Case "4"
                    strDecimal = "-9"
            End Select

            strXMLTagName = ""

            ' Selecting on the Boolean flag with 0 returns the rows still False; if the first
            ' update method was not run, every row is appended.
            drContextRef = dtblXBRLRetrieveData.Select("AlreadyUpdate = 0")

            ' With nothing left to append, the file is left untouched and True is returned.
            If drContextRef.Length > 0 Then
                For iRowCount As Integer = 0 To drContextRef.Length - 1
                    strContextReference = ""
                    strElement = drContextRef(iRowCount)("RowElementID")
                    strAmount = drContextRef(iRowCount)("ColElementID")

                    'Context reference case switcher
                    If drContextRef(iRowCount)("ValaueType") = "1" Then 'As At Date
                        If drContextRef(iRowCount)("PrecedingYr") = False Then
                            If drContextRef(iRowCount)("AmountType") = "1" Then
                                strContextReference = "asof_" & Format(CDate(sCurrentYearStartDate).AddDays(-1), "yyyyMMdd")
                            Else
                                strContextReference = "asof_" & Format(CDate(sCurrentEndDate), "yyyyMMdd")
                            End If
                        End If

                        If drContextRef(iRowCount)("PrecedingYr") = True Then
                            If drContextRef(iRowCount)("AmountType") = "1" Then
                                strContextReference = "asof_" & Format(CDate(sPreviousYearStartDate).AddDays(-1), "yyyyMMdd")
                            Else
                                strContextReference = "asof_" & Format(CDate(sPreviousYearEndDate), "yyyyMMdd")
                            End If
                        End If
                    End If

                    If drContextRef(iRowCount)("ValaueType") = "2" Then 'From and To Date
                        If drContextRef(iRowCount)("PrecedingYr") = False Then
                            strContextReference = "fromto_" & Format(CDate(sCurrentYearStartDate), "yyyyMMdd") & "_" & Format(CDate(sCurrentEndDate), "yyyyMMdd")
                        End If

                        If drContextRef(iRowCount)("PrecedingYr") = True Then
                            strContextReference = "fromto_" & Format(CDate(sPreviousYearStartDate), "yyyyMMdd") & "_" & Format(CDate(sPreviousYearEndDate), "yyyyMMdd")
                        End If
                    End If

                    If drContextRef(iRowCount)("IsGroup") = False Then
                        strContextReference = strContextReference & "_SeparateMember"
                    End If

                    If strAmount <> "" Then
                        strContextReference = strContextReference & "_" & strAmount
                    End If

                    arr = Trim(strElement).Split("_")

                    ' The prefix picks the namespace declaration that is put on each element, so
                    ' that the fragment can be parsed when it is assigned to InnerXml.
                    strTaxonomy = arr(0)

                    Select Case strTaxonomy
                        Case "ssmt-mfrs"
                            strNamespace = "xmlns:ssmt-mfrs=" & Chr(34) & "http://xbrl.ssm.com.my/taxonomy/2017-12-31/ssmt-mfrs-cor" & Chr(34)
                        Case "ifrs-full"
                            strNamespace = "xmlns:ifrs-full=" & Chr(34) & "http://xbrl.ifrs.org/taxonomy/2017-03-09/ifrs-full" & Chr(34)
                        Case "ssmt-mpers"
                            strNamespace = "xmlns:ssmt-mpers=" & Chr(34) & "http://xbrl.ssm.com.my/taxonomy/2017-12-31/ssmt-mpers-cor" & Chr(34)
                        Case "ifrs-smes"
                            strNamespace = "xmlns:ifrs-smes=" & Chr(34) & "http://xbrl.ifrs.org/taxonomy/2017-03-09/ifrs-smes" & Chr(34)
                    End Select

                    ' Share-count elements are written with decimals INF and unit "share"; every
                    ' other element uses the rounding decimals and the passed currency code as its
                    ' unitRef.
                    Select Case strElement
                        Case "ifrs-full_NumberOfSharesIssuedAndFullyPaid", "ssmt-mfrs_OtherChangesInNumberOfSharesIssuedAndFullyPaid", "ifrs-full_NumberOfSharesIssuedButNotFullyPaid", _
                         "ssmt-mfrs_OtherChangesInNumberOfSharesIssuedAndNotFullyPaid", "ifrs-full_NumberOfSharesOutstanding", "ssmt-mfrs_NumberOfOutstandingSharesIssuedDuringPeriod", _
                         "ssmt-mfrs_OtherChangesInNumberOfSharesOutstandingDuringPeriod", "ifrs-smes_NumberOfSharesIssuedAndFullyPaid", "ifrs-smes_NumberOfSharesIssuedAndFullyPaid", _
                         "ifrs-smes_NumberOfSharesIssuedButNotFullyPaid", "ssmt-mpers_OtherChangesInNumberOfSharesIssuedAndNotFullyPaid", "ifrs-smes_NumberOfSharesOutstanding", _
                         "ssmt-mpers_NumberOfSharesIssued", "ssmt-mpers_OtherChangesInNumberOfSharesOutstandingDuringPeriod"

                            strElementDecimal = "INF"
                            strCurrency = "share"
                        Case Else
                            strElementDecimal = strDecimal
                            strCurrency = sCurrencyCode
                    End Select

                    ' Elements are separated by CRLF.
                    If strXMLTagName.Length <> 0 Then strXMLTagName = strXMLTagName & vbCrLf

                    ' Example: element "prefix_Name" with context C, rounding "2" and currency K
                    ' yields <prefix:Name contextRef="C" decimals="-3" unitRef="K"
                    ' xmlns:prefix="…">amount</prefix:Name>, with the amount in its default string
                    ' form.
                    strXMLTagName = strXMLTagName & "<" & arr(0) & ":" & arr(1) & " " & _
                                "contextRef=" & Chr(34) & strContextReference & Chr(34) & " " & _
                                "decimals=" & Chr(34) & strElementDecimal & Chr(34) & " " & _
                                "unitRef=" & Chr(34) & strCurrency & Chr(34) & " " & _
                                strNamespace & ">" & _
                                drContextRef(iRowCount)("Amount") & _
                                "</" & arr(0) & ":" & arr(1) & ">"

                    ' The flag is set so that a repeated call does not append the same row again.
                    drContextRef(iRowCount)("AlreadyUpdate") = True
                Next

                ' InnerXml is replaced, not added to, so sXBRLXMLString must carry the document
                ' element's existing content or that content is dropped; markup that does not
                ' parse throws and is caught below.
                xmlXBRLDoc.DocumentElement.InnerXml = sXBRLXMLString & strXMLTagName
                xmlXBRLDoc.Save(sLocation)
            End If

        Catch ex As Exception
            sErrorMsg = ex.Message
            blnContinue = False
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Returns 1 if a batch with this name exists for the current group. It returns 0 if none
    ''' exists, if no result came back, or on any error, and gf_SaveRecord uses the result to decide
    ''' whether to log a delete.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim strSQL As String
        Dim dsResult As DataSet
        Dim iCount As Integer

        Try
            dsResult = New DataSet
            gf_RetrieveDeleteRecord = 0

            ' Single quotes are doubled for the SQL literal, so a name such as Q1's batch is
            ' matched as 'Q1''s batch'.
            Dim sTmpBatchName As String = sBatchName.Replace("'", "''")

            strSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_XBRL_Tranx_Batch_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' " & _
                     "AND BatchName = '" & sTmpBatchName & "' "

            dsResult = clsConnection.gf_ExecuteDataset(strSQL)

            If dsResult.Tables.Count > 0 Then
                With dsResult
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iCount = .Rows(0)("NoOfBatch")

                            If iCount > 0 Then
                                gf_RetrieveDeleteRecord = 1
                            Else
                                gf_RetrieveDeleteRecord = 0
                            End If
                        End If
                    End With
                End With
            End If

        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0
        End Try
    End Function

    ''' <summary>
    ''' blnIsSave True checks save permission and False checks delete permission, both for the form
    ''' key "XBRLTrans" and the user's group; an error counts as not allowed.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try

            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                'For Save
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("XBRLTrans", UserGroupId)
            Else
                'For Delete
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("XBRLTrans", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try

    End Function

    ''' <summary>
    ''' Checks process permission for the same "XBRLTrans" key; an error counts as not allowed.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("XBRLTrans", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

#End Region

#End Region

End Class
