' Builds and runs batches of intercompany-associate transactions for error tracking. The batch
' screen calls gf_IntializeForm to lay out an eight-column grid with one row per transaction of
' the current group, then gf_DatagridLookupColumn to fill the two entity lookups. gf_SaveRecord
' stores the ticked rows under a batch name, and gf_RetrieveRecord loads a saved batch back onto
' that grid. For each transaction, gs_ProcessData runs the tracking procedure and reads its flags,
' and gs_ProcessReport writes the remaining tables to an Excel workbook and uses those flags to
' prune sheets. Lookup, save and retrieve share one format for the entity cells' Tag: the key, a
' '|', then "No" for a main entity or "Yes" for an entity reference.
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports Microsoft.Reporting.WinForms
Imports System.Data.Sql
Imports System.Linq

Public Class clsBatchAdvIntercoAssoUnrealProfErrT : Inherits clsData

    ''' <summary>
    ''' Set from clsData.TransactionYearType during gf_IntializeForm and shown on the period label
    ''' there.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used by gs_ProcessReport to read the EndDate of the chosen period for the report header.
    ''' </summary>
    Private pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Only its gf_ExecuteExcel export is used, in gs_ProcessReport.
    ''' </summary>
    Private pclsTrxAdvIntercoStockEntry As New clsTrxAdvIntercoStockEntry

    ''' <summary>
    ''' The base overrides have empty bodies, so the Boolean ones return False and gf_RetrieveRecord
    ''' returns Nothing; the screen works through the Overloads below, which take its controls.
    ''' </summary>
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

    ''' <summary>
    ''' The column names set here are the keys that every other method uses to read and write cells,
    ''' so renaming or reordering a column also needs matching changes in the lookup's Select Case,
    ''' the save loop and the retrieve loop.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As FMerge_LookUp, ByRef cboBatch As FMerge_LookUp, ByRef dgvSummary As FMerge_DataGridViewEntry, ByRef lblPeriod As Label) As Boolean
        Try
            Dim lDataSet As DataSet
            Dim sSQLCmd As String

            pgTransactionYearType = clsData.TransactionYearType
            lDataSet = New System.Data.DataSet

            With dgvSummary
                'Initialize Datagrid
                .Rows.Clear()
                .Columns.Clear()

                ' Hidden key column holding the transaction code that ps_RetrieveEntityRecord,
                ' gf_SaveRecord and the filter in gf_RetrieveRecord all read.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).Name = "Fin_AdvIntercoAsso_Code"
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Transaction"
                .Columns(1).Name = "Fin_Interco_Description"
                .Columns(1).Width = 120
                .Columns(1).ReadOnly = True

                ' When ticked, gf_SaveRecord sends 0 for both entity codes, and gf_RetrieveRecord
                ' clears and locks the two entity cells.
                .Columns.Insert(2, New DataGridViewCheckBoxColumn)
                .Columns(2).HeaderText = "All Entity"
                ' Width scales with the header text length: "All Entity" is 10 characters, so 10 *
                ' 15 = 150 pixels; the same rule gives 200 for "Entity 1", 128 for "Progress", 126
                ' for "Status" and 60 for "Select".
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 15
                .Columns(2).Name = "AllEntity"
                .Columns(2).ReadOnly = False

                ' Columns 3 and 4 are the indexes that gf_DatagridLookupColumn reacts to. The Tag
                ' names the key field handed to AddLookupData. They start locked and beige, and
                ' gf_RetrieveRecord unlocks them and turns them white for rows that are not
                ' all-entity.
                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Entity 1"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 25
                .Columns(3).Tag = "Fin_Entity_Main_Code"
                .Columns(3).Name = "EntityI"
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Entity 2"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 25
                .Columns(4).Tag = "Fin_Entity_Main_Code"
                .Columns(4).Name = "EntityII"
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige

                ' This class never writes to the Progress and Status columns.
                .Columns.Insert(5, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(5).HeaderText = "Progress"
                .Columns(5).Name = "Progress"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 16
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(6).HeaderText = "Status"
                .Columns(6).Name = "Status"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 21
                .Columns(6).ReadOnly = True

                ' Only rows ticked here are written by gf_SaveRecord; gf_RetrieveRecord ticks
                ' exactly the rows found in the loaded batch.
                .Columns.Insert(7, New DataGridViewCheckBoxColumn)
                .Columns(7).HeaderText = "Select"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 10
                .Columns(7).Name = "Select"
                .Columns(7).ReadOnly = False

                'all entity default
                For iCount As Integer = 0 To .Rows.Count - 1
                    .Rows(iCount).Cells("AllEntity").Value = True
                Next
            End With
            dgvSummary.RowHeadersVisible = False

            ' Lists the group's transactions sorted by description; each result row becomes one
            ' grid row below.
            sSQLCmd = "SELECT Fin_AdvIntercoAsso_Code, " & _
                            "Fin_Interco_Description  " & _
                      "FROM M_AdvInterco_EliminationAsso_Main WITH (NOLOCK) " & _
                      "WHERE Groupcode = '" & GroupId & "' " & _
                      "ORDER BY Fin_Interco_Description"

            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLCmd)
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCount As Integer = 0 To .Rows.Count - 1
                                ' The grid was cleared above, so the row just added has index
                                ' iCount and can be addressed by that index.
                                dgvSummary.Rows.Add()
                                dgvSummary.Rows(iCount).Cells("Fin_AdvIntercoAsso_Code").Value = .Rows(iCount)("Fin_AdvIntercoAsso_Code")
                                dgvSummary.Rows(iCount).Cells("Fin_Interco_Description").Value = .Rows(iCount)("Fin_Interco_Description")
                                ' Every new row defaults to all entities, which matches the beige,
                                ' read-only entity cells.
                                dgvSummary.Rows(iCount).Cells("AllEntity").Value = True
                            Next
                        End If
                    End With
                End If
            End With

            ' BatchName is aliased as Description so that it matches ReturnValue, and the WHERE
            ' clause limits the list to the current group's batches.
            With cboBatch

                .ConnectionString = FMergeBusiness.clsConnection.strConnection

                .SetQuerry = "SELECT BatchName AS Description FROM Trx_AdvInterCoAsso_UP_ET_Batch_Main WITH (NOLOCK) "

                .WhereClause = "WHERE GroupCode='" & GroupId & "' "

                .ReturnValue = "Description"

                .AllowTextValidating = False

            End With

            lblPeriod.Text = pgTransactionYearType
            ' The period lookup is filled by the shared helper; gs_ProcessData and
            ' gs_ProcessReport later read its Fin_Period_Code.
            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
        Catch ex As Exception
            ' Any failure during setup goes to the shared error handler, leaving the grid partly
            ' built.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
    ''' <summary>
    ''' Clicks on columns other than 3 and 4 fall through the Select Case and do nothing. For an
    ''' entity column, it limits the choices to the entities listed in the row's transaction details
    ''' and leaves out the entity already chosen in the other column.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, _
                                ByVal iClickRow As Integer)
        Try
            Dim sResultCode As String = ""
            Dim sSQLCmd As String
            Dim sColumnName As String
            Dim sWhere_EntityCode As String = ""

            Select Case iClickColumn
                Case 3, 4
                    ' Fills sResultCode with quoted keys, each followed by a comma, for example
                    ' "'12|No','5|Yes',"; the IN lists below close it with '0'.
                    Call ps_RetrieveEntityRecord(dgvDetails, iClickRow, sResultCode)
                    ' The CTE merges main entities and entity references into one key column with
                    ' a "|No" or "|Yes" suffix, so the same number from the two tables gives
                    ' distinct keys such as "5|No" and "5|Yes".
                    sSQLCmd = ";WITH tblTemp(Fin_Entity_Main_Code, Description) AS   " & _
                                   "(       " & _
                                          "SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|No' , Description FROM M_Entity_Main WITH (NOLOCK)       " & _
                                          "WHERE Group_Code='" & GroupId & "'       " & _
                                          "UNION ALL       " & _
                                          "SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|Yes', Description FROM M_EntityReference WITH (NOLOCK)       " & _
                                          "WHERE GroupCode = '" & GroupId & "'   " & _
                                      ") " & _
                                  "SELECT * FROM tblTemp "

                    If iClickColumn = 3 Then
                        ' With details 12 and 5 and an empty EntityII, the filter becomes IN
                        ' ('12|No','5|Yes','0'). Every key carries a '|' suffix, so '0' matches
                        ' nothing, and a transaction with no details gets an empty list.
                        If IsDBStrNull(dgvDetails.Rows(iClickRow).Cells("EntityII").Value) = "" Then
                            sWhere_EntityCode = ("WHERE Fin_Entity_Main_Code IN (" & sResultCode & "'0')")
                        Else
                            ' The other cell's Tag holds a key of the same form, so excluding it
                            ' stops the user from picking the same entity for both sides.
                            sWhere_EntityCode = ("WHERE Fin_Entity_Main_Code IN (" & sResultCode & "'0') AND Fin_Entity_Main_Code NOT IN ('" & dgvDetails.Rows(iClickRow).Cells("EntityII").Tag & "', '0')")
                        End If
                    Else
                        If IsDBStrNull(dgvDetails.Rows(iClickRow).Cells("EntityI").Value) = "" Then
                            sWhere_EntityCode = ("WHERE Fin_Entity_Main_Code IN (" & sResultCode & "'0')")
                        Else
                            sWhere_EntityCode = ("WHERE Fin_Entity_Main_Code IN (" & sResultCode & "'0') AND Fin_Entity_Main_Code NOT IN ('" & dgvDetails.Rows(iClickRow).Cells("EntityI").Tag & "', '0') ")
                        End If
                    End If
                    ' The ordering travels inside the where-clause argument, so it has to come
                    ' last.
                    sWhere_EntityCode = sWhere_EntityCode & " ORDER BY Description"

                    sColumnName = "Description"
                    ' The lookup shows the Description column and uses the column Tag,
                    ' Fin_Entity_Main_Code, as its key field; the chosen key ends up in the cell
                    ' Tag that gf_SaveRecord splits.
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, sSQLCmd, sWhere_EntityCode, sColumnName, "", "ObreRix", "M_Entity", True)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Appends to sObjReturn instead of replacing it, so the caller has to start with an empty
    ''' string. Exceptions are swallowed, which leaves whatever was appended, and callers use only
    ''' sObjReturn, not the Boolean result.
    ''' </summary>
    Private Function ps_RetrieveEntityRecord(ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                    ByRef iClickRow As Integer, _
                                    ByRef sObjReturn As String) As Boolean
        Try
            Dim lDataSet As New DataSet
            Dim sSQLCmd As String

            ' For each detail row, a nonzero EntityReferenceCode wins: a row with EntityCode 12
            ' and a NULL reference gives "12|No", and a row with reference 5 gives "5|Yes",
            ' matching the keys built by the lookup query.
            sSQLCmd = ";WITH tblTemp(EntityCode, EnReference) AS     " & _
                            "(         " & _
                                "SELECT CASE WHEN ISNULL(EntityReferenceCode,0) <> 0 THEN EntityReferenceCode ELSE EntityCode END,                " & _
                                       "CASE WHEN ISNULL(EntityReferenceCode,0) <> 0 THEN 'Yes' ELSE 'No' END         " & _
                                "FROM M_AdvInterco_EliminationAsso_Detail A WITH (NOLOCK)         " & _
                                "WHERE Fin_AdvIntercoAsso_Code = '" & dgvDetails.Rows(iClickRow).Cells("Fin_AdvIntercoAsso_Code").Value & "' " & _
                            "    ) " & _
                        "SELECT CAST(EntityCode AS NVARCHAR) + '|' + EnReference AS EntityCode FROM tblTemp"

            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLCmd)


            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For kcount As Integer = 0 To .Rows.Count - 1
                                With .Rows(kcount)
                                    ' Each key is quoted and followed by a comma;
                                    ' gf_DatagridLookupColumn ends the list with '0' to close it.
                                    sObjReturn = sObjReturn & "'" & .Item("EntityCode") & "',"
                                End With
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Deletes and rebuilds the whole batch inside one transaction. An audit-trail failure rolls
    ''' back and returns False, and any exception rolls back, is reported and returns False;
    ''' otherwise the transaction commits and returns True, even when no row was selected.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef txtLocation As FMerge_TextBox, _
                                       ByRef strBatchName As String, ByRef sFormName As String) As Boolean

        Dim sProcName As String
        Dim prmGroupCode As SqlParameter
        Dim prmDefaultDirectory As SqlParameter
        Dim prmBatchName As SqlParameter
        Dim prmLoginId As SqlParameter
        Dim prmReturnCode As SqlParameter
        Dim ihdrCount As Integer
        Dim lintCount As Integer

        Try

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmDefaultDirectory = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            prmBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            ' An output parameter that receives the batch code created by the main insert; that
            ' code is then passed into every detail insert.
            prmReturnCode = New SqlParameter("@Fin_AdvIntercoAsso_UP_ErrT_ReturnCode", SqlDbType.Int)

            sProcName = "Finproc_Trx_AdvInterCoAsso_UP_ET_Batch_Delete"

            ' The transaction begins before the delete, so the delete and the inserts that follow
            ' are committed or rolled back together.
            FMergeBusiness.clsConnection.gf_BeginTrans()

            prmGroupCode.Value = GroupId
            prmBatchName.Value = strBatchName

            ' A Delete audit entry is written only when a batch with this name already exists in
            ' the group.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            ' The delete procedure runs on every save with the group and batch name, so the
            ' inserts below rebuild the batch under that name.
            Call FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmGroupCode, prmBatchName)

            lintCount = 0

            ' This loop only tests whether any row is ticked and stops at the first one, so
            ' lintCount ends as 0 or 1.
            With dgvDetail
                If .Rows.Count > 0 Then
                    For ihdrCount = 0 To .Rows.Count - 1
                        If .Rows(ihdrCount).Cells("Select").Value = True Then
                            lintCount = lintCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            ' With nothing ticked, the batch stays deleted, no Insert audit or rows are written,
            ' and the transaction still commits below.
            If Not lintCount = 0 Then

                If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") Then
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    Return False
                End If

                ' Insert Batch 
                sProcName = "Finproc_Trx_AdvInterCoAsso_UP_ET_Batch_MainInsert"

                prmDefaultDirectory.Value = Trim(txtLocation.Text)
                prmLoginId.Value = LoginId
                prmReturnCode.Direction = ParameterDirection.Output

                Call FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmGroupCode, prmDefaultDirectory, prmBatchName, prmLoginId, prmReturnCode)

                ' Insert Batch Details

                Dim prmBatchReturn As New SqlParameter("@Fin_AdvIntercoAsso_UP_ErrT_Batch_Code", SqlDbType.Int)

                ' These parameters are created once and reused for every detail call; each branch
                ' below sets all four entity values before the call, so no value is carried over
                ' from the previous row.
                Dim prmEstRecOnCode As New SqlParameter("@Fin_AdvIntercoAsso_Code", SqlDbType.Int)

                Dim prmAllEntity As New SqlParameter("@AllEntity", SqlDbType.Bit)

                Dim prmEntity1 As New SqlParameter("@EntityCode1", SqlDbType.Int)
                Dim prmEntity2 As New SqlParameter("@EntityCode2", SqlDbType.Int)
                Dim prmEntityIsRef1 As New SqlParameter("@Entity1IsReference", SqlDbType.Bit)
                Dim prmEntityIsRef2 As New SqlParameter("@Entity2IsReference", SqlDbType.Bit)

                Dim iResult As Integer
                Dim sResults() As String

                sProcName = "Finproc_Trx_AdvInterCoAsso_UP_ET_Batch_DetailsInsert"

                ' Copies the new batch code from the main insert's output into the input of each
                ' detail insert.
                prmBatchReturn.Value = prmReturnCode.Value

                With dgvDetail
                    If .Rows.Count > 0 Then

                        For iResult = 0 To .Rows.Count - 1
                            If .Rows(iResult).Cells("Select").Value = True Then

                                prmEstRecOnCode.Value = .Rows(iResult).Cells("Fin_AdvIntercoAsso_Code").Value
                                prmAllEntity.Value = .Rows(iResult).Cells("AllEntity").Value

                                ' All-entity rows send code 0 with both reference flags False,
                                ' whatever their entity cells hold.
                                If .Rows(iResult).Cells("AllEntity").Value = True Then
                                    prmEntity1.Value = 0
                                    prmEntity2.Value = 0
                                    prmEntityIsRef1.Value = False
                                    prmEntityIsRef2.Value = False
                                Else
                                    'Entity 1
                                    sResults = Split(Trim(CStr(.Rows(iResult).Cells("EntityI").Tag)), "|")
                                    ' The Tag "12|No" splits into "12" and "No", giving code 12
                                    ' and flag False, while "5|Yes" gives code 5 and flag True;
                                    ' any text other than "No" after the bar counts as a
                                    ' reference.
                                    If sResults.Length > 0 Then
                                        prmEntity1.Value = sResults(0)
                                        If sResults(1) = "No" Then
                                            prmEntityIsRef1.Value = False
                                        Else
                                            prmEntityIsRef1.Value = True
                                        End If
                                    End If

                                    'Entity 2
                                    If IsDBStrNull(.Rows(iResult).Cells("EntityII").Tag) = "" Then
                                        ' An empty second entity is stored as code 0 with flag
                                        ' False, which gf_RetrieveRecord reads back as an empty
                                        ' EntityII cell.
                                        prmEntity2.Value = 0
                                        prmEntityIsRef2.Value = False
                                    Else
                                        sResults = Split(Trim(CStr(.Rows(iResult).Cells("EntityII").Tag)), "|")
                                        If sResults.Length > 0 Then
                                            prmEntity2.Value = sResults(0)
                                            prmEntityIsRef2.Value = sResults(1)
                                            If sResults(1) = "No" Then
                                                prmEntityIsRef2.Value = False
                                            Else
                                                prmEntityIsRef2.Value = True
                                            End If
                                        End If
                                    End If
                                End If


                                ' One detail insert for each ticked row, all under the same batch
                                ' code.
                                Call FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, prmBatchReturn, prmEstRecOnCode, prmAllEntity, prmEntity1, prmEntity2, prmEntityIsRef1, prmEntityIsRef2)
                            End If
                        Next
                    End If
                End With
            End If

            FMergeBusiness.clsConnection.gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' Rolls back everything since gf_BeginTrans, including the delete, so on failure the
            ' previous batch is left as it was.
            FMergeBusiness.clsConnection.gf_RollbackTrans()

            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns 1 when the group already has a batch with this name and 0 otherwise. The function
    ''' result is set to 0 first, so an empty result or an exception also gives 0.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim lDataset As System.Data.DataSet
        Dim strSQlCmd As String
        Dim iBatch As Integer
        Dim sAdjustedBatch As String
        Try
            lDataset = New Data.DataSet
            gf_RetrieveDeleteRecord = 0
            ' Doubles single quotes so that a name such as Q'1 becomes Q''1 inside the SQL
            ' literal.
            sAdjustedBatch = sBatchName.Replace("'", "''")

            strSQlCmd = "SELECT COUNT(*) as NoOfBatch" & _
                    " FROM Trx_AdvInterCoAsso_UP_ET_Batch_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & GroupId & "' AND BatchName = '" & sAdjustedBatch & "'"
            lDataset = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQlCmd)

            If lDataset.Tables.Count > 0 Then
                With lDataset
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iBatch = CInt(.Rows(0).Item("NoOfBatch"))
                            If iBatch > 0 Then
                                Return 1
                            Else
                                Return 0
                            End If
                        End If
                    End With
                End With
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Loads the batch named in cboBatch through the select procedure. With bIsValidatedData True,
    ''' it only reports whether the batch has rows and leaves the grid alone. Otherwise it sets
    ''' bBatchValidate to show whether the batch was found and copies the batch onto the rows
    ''' already in the grid. Exceptions are swallowed.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                    ByRef cboBatch As FMerge_LookUp, ByRef txtLocation As FMerge_TextBox, _
                                    ByRef chkAll As CheckBox, _
                                    Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, _
                                    Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Dim lDataSet As System.Data.DataSet
        Dim lDataTable As System.Data.DataTable
        ' A bound of 1 gives two slots, for the group code and the batch name.
        Dim prmTo(1) As System.Data.SqlClient.SqlParameter
        Dim sProcName As String
        Dim dvValRow() As DataRow
        Dim iCount As Integer
        Dim iDetailCount As Integer

        Try
            prmTo(0) = New SqlParameter("@Group_Code", SqlDbType.Int)
            prmTo(1) = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            sProcName = "Finproc_Trx_AdvInterCoAsso_UP_ET_Batch_Select"

            prmTo(0).Value = GroupId
            prmTo(1).Value = cboBatch.Text

            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcName, prmTo)

            ' Validation mode returns before any control is touched.
            If bIsValidatedData = True Then
                With lDataSet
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

            With lDataSet
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        lDataTable = lDataSet.Tables(0)
                        ' chkShowAll is optional, so it is only cleared when the caller passes
                        ' one.
                        If chkShowAll IsNot Nothing Then
                            chkShowAll.Checked = False
                        End If
                        chkAll.Checked = False
                        bBatchValidate = True
                    Else
                        ' Whether or not it was True before, bBatchValidate ends False when the
                        ' batch has no rows.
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

            ' The grid must already hold the transaction rows from gf_IntializeForm, because only
            ' existing rows are matched; batch rows whose code has no grid row are ignored.
            With dgvDetail
                If .Rows.Count > 0 Then
                    If lDataSet.Tables(0).Rows.Count > 0 Then
                        ' The batch name and default directory are read from the first result row.
                        cboBatch.Text = lDataSet.Tables(0).Rows(0).Item("BatchName")
                        txtLocation.Text = Trim(IsDBStrNull(lDataSet.Tables(0).Rows(0).Item("DefaultDirectory")))

                        'AssignDataSet
                        For iCount = 0 To .Rows.Count - 1
                            ' Builds a DataTable filter such as "Fin_AdvIntercoAsso_Code=7" to
                            ' find this grid row's entry in the batch.
                            dvValRow = lDataSet.Tables(0).Select("Fin_AdvIntercoAsso_Code=" & .Rows(iCount).Cells("Fin_AdvIntercoAsso_Code").Value & "")
                            If dvValRow.Length > 0 Then
                                .Rows(iCount).Cells("Select").Value = True
                                .Rows(iCount).Cells("AllEntity").Value = dvValRow(0).Item("AllEntity")

                                ' All-entity rows get cleared, locked, beige entity cells, the
                                ' same state gf_IntializeForm gives new rows.
                                If dvValRow(0).Item("AllEntity") = True Then
                                    .Rows(iCount).Cells("EntityI").Value = ""
                                    .Rows(iCount).Cells("EntityI").Tag = ""
                                    .Rows(iCount).Cells("EntityI").ReadOnly = True
                                    .Rows(iCount).Cells("EntityI").Style.BackColor = Color.Beige
                                    .Rows(iCount).Cells("EntityII").Value = ""
                                    .Rows(iCount).Cells("EntityII").Tag = ""
                                    .Rows(iCount).Cells("EntityII").ReadOnly = True
                                    .Rows(iCount).Cells("EntityII").Style.BackColor = Color.Beige
                                Else
                                    .Rows(iCount).Cells("EntityI").Value = dvValRow(0).Item("EntityCode1Desc")
                                    ' The Tag is rebuilt as code, a bar and the reference flag, so
                                    ' gf_SaveRecord can split it at '|' again on the next save.
                                    .Rows(iCount).Cells("EntityI").Tag = dvValRow(0).Item("EntityCode1") & "|" & dvValRow(0).Item("En1IsReference")
                                    .Rows(iCount).Cells("EntityI").ReadOnly = False
                                    .Rows(iCount).Cells("EntityI").Style.BackColor = Color.White
                                    ' A second entity code of 0 is how gf_SaveRecord stores an
                                    ' empty EntityII, so it is shown here as an empty cell.
                                    If dvValRow(0).Item("EntityCode2") = "0" Then
                                        .Rows(iCount).Cells("EntityII").Value = ""
                                        .Rows(iCount).Cells("EntityII").Tag = ""
                                    Else
                                        .Rows(iCount).Cells("EntityII").Value = dvValRow(0).Item("EntityCode2Desc")
                                        .Rows(iCount).Cells("EntityII").Tag = dvValRow(0).Item("EntityCode2") & "|" & dvValRow(0).Item("En2IsReference")
                                    End If
                                    ' Both entity cells are unlocked even when EntityII is empty,
                                    ' so the user can still add a second entity.
                                    .Rows(iCount).Cells("EntityII").ReadOnly = False
                                    .Rows(iCount).Cells("EntityII").Style.BackColor = Color.White
                                End If
                            Else
                                ' Grid rows with no entry in the batch are unticked here and
                                ' hidden by the loop below.
                                .Rows(iCount).Cells("Select").Value = False
                            End If
                        Next
                    End If
                End If
            End With

            ' Rows are hidden only when a batch was found, so an unknown batch name leaves the
            ' grid fully visible.
            With lDataSet
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        For iDetailCount = 0 To dgvDetail.RowCount - 1
                            If dgvDetail.Rows(iDetailCount).Cells("Select").Value = False Then
                                dgvDetail.Rows(iDetailCount).Visible = False
                            Else
                                dgvDetail.Rows(iDetailCount).Visible = True
                            End If
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' The error tracking screen hands one flag more, before the two reference flags; it gets the
    ''' combined-error result, which the screen passes on to gs_ProcessReport as bCompineError.
    ''' </summary>
    Public Sub gs_ProcessData(ByRef sFinAdvIntercoAssoCode As String, ByRef bIsAllEntity As Boolean, ByRef sEntityCode1 As String, ByRef sEntityCode2 As String, _
                              ByRef cboPeriod As FMerge_LookUp, ByRef lDataSet As DataSet, ByRef bNoJournal As Boolean, ByRef bMultipleJournal As Boolean, _
                              ByRef bCompineError As Boolean, ByRef bJEGroupDiff As Boolean, ByRef bJEAggregateOneDiff As Boolean, ByRef bNoError As Boolean, _
                              ByRef blnContinue As Boolean, ByRef bCompineErrorReport As Boolean, ByRef bIsEntity1Reference As Boolean, ByRef bIsEntity2Reference As Boolean)
        ' bCompineError changes only when the Result table has a bCompineError row, so otherwise
        ' bCompineErrorReport gets whatever value the caller passed in.
        gs_ProcessData(sFinAdvIntercoAssoCode, bIsAllEntity, sEntityCode1, sEntityCode2, cboPeriod, lDataSet, bNoJournal, bMultipleJournal, bCompineError, _
                       bJEGroupDiff, bJEAggregateOneDiff, bNoError, blnContinue, bIsEntity1Reference, bIsEntity2Reference)
        bCompineErrorReport = bCompineError
    End Sub

    ''' <summary>
    ''' Runs the tracking procedure for one transaction and period and expects exactly four result
    ''' tables. It names them by position, copies the flags from the Result table into the ByRef
    ''' arguments, and then removes Result so that lDataSet is left with the three tables the report
    ''' exports.
    ''' </summary>
    Public Sub gs_ProcessData(ByRef sFinAdvIntercoAssoCode As String, _
                              ByRef bIsAllEntity As Boolean, _
                              ByRef sEntityCode1 As String, _
                              ByRef sEntityCode2 As String, _
                              ByRef cboPeriod As FMerge_LookUp, ByRef lDataSet As DataSet, _
                              ByRef bNoJournal As Boolean, _
                              ByRef bMultipleJournal As Boolean, _
                              ByRef bCompineError As Boolean, _
                              ByRef bJEGroupDiff As Boolean, _
                              ByRef bJEAggregateOneDiff As Boolean, _
                              ByRef bNoError As Boolean, _
                              ByRef blnContinue As Boolean, ByRef bIsEntity1Reference As Boolean, ByRef bIsEntity2Reference As Boolean)
        Try
            Dim prmTo(7) As System.Data.SqlClient.SqlParameter
            Dim sProcName As String
            ' Set to True first and cleared only on the failure paths below, so callers can rely
            ' on it after the call.
            blnContinue = True

            prmTo(0) = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmTo(1) = New SqlParameter("@Fin_AdvIntercoAsso_Code", SqlDbType.Int)
            prmTo(2) = New SqlParameter("@bIsAllEntity", SqlDbType.Bit)
            prmTo(3) = New SqlParameter("@EntityCode1", SqlDbType.Int)
            prmTo(4) = New SqlParameter("@EntityCode2", SqlDbType.Int)
            prmTo(5) = New SqlParameter("@Fin_To_Period", SqlDbType.Int)
            prmTo(6) = New SqlParameter("@Entity1IsReference", SqlDbType.Bit)
            prmTo(7) = New SqlParameter("@Entity2IsReference", SqlDbType.Bit)


            prmTo(0).Value = GroupId
            prmTo(1).Value = sFinAdvIntercoAssoCode
            prmTo(2).Value = bIsAllEntity
            prmTo(3).Value = sEntityCode1
            prmTo(4).Value = sEntityCode2
            ' Reads the period code column from the selected lookup entry, not the displayed text.
            prmTo(5).Value = cboPeriod.Text("Fin_Period_Code")
            prmTo(6).Value = bIsEntity1Reference
            prmTo(7).Value = bIsEntity2Reference

            sProcName = "Movement_AdvIntercoAsso_UnrealProf_ErrT_Batch"

            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcName, prmTo)

            With lDataSet
                If .Tables.Count > 0 Then
                    ' Any other table count, for example three, sets blnContinue False and exits
                    ' with the flags untouched and the tables unnamed.
                    If .Tables.Count = 4 Then
                        For iCount As Integer = 0 To .Tables.Count - 1
                            ' Names are given by position, so the procedure must return Summary,
                            ' Multiple, Single and Result in that order.
                            If iCount = 0 Then .Tables(iCount).TableName = "Summary"
                            If iCount = 1 Then .Tables(iCount).TableName = "Multiple"
                            If iCount = 2 Then .Tables(iCount).TableName = "Single"
                            If iCount = 3 Then .Tables(iCount).TableName = "Result"
                        Next
                    Else
                        blnContinue = False

                        Exit Sub
                    End If
                Else
                    blnContinue = False

                    Exit Sub
                End If

            End With

            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("Result"))
                        If .Rows.Count > 0 Then
                            For iCount As Integer = 0 To .Rows.Count - 1
                                ' Each Result row names a flag in RType and gives its value in
                                ' Result. Unknown names are skipped, and any flag with no row
                                ' keeps the value the caller passed in.
                                Select Case .Rows(iCount)("RType")
                                    Case "bNoJournal" : bNoJournal = CType(.Rows(iCount)("Result"), Boolean)
                                    Case "bMultipleJournal" : bMultipleJournal = CType(.Rows(iCount)("Result"), Boolean)
                                    Case "bCompineError" : bCompineError = CType(.Rows(iCount)("Result"), Boolean)
                                    Case "bJEGroupDiff" : bJEGroupDiff = CType(.Rows(iCount)("Result"), Boolean)
                                    Case "bJEAggregateOneDiff" : bJEAggregateOneDiff = CType(.Rows(iCount)("Result"), Boolean)
                                    Case "bNoError" : bNoError = CType(.Rows(iCount)("Result"), Boolean)
                                End Select
                            Next
                        End If
                    End With
                End If
            End With

            With lDataSet
                ' Removing Result leaves Summary, Multiple and Single for gs_ProcessReport to
                ' export.
                .Tables.Remove(.Tables(.Tables.IndexOf("Result")))
            End With
        Catch ex As Exception
            ' An exception here can leave lDataSet partly renamed or still holding Result; callers
            ' should stop when blnContinue is False.
            blnContinue = False
        End Try
    End Sub

    ''' <summary>
    ''' This exports the three tables to an .xls in sLocation, reopens it, adds a header to the
    ''' error list, renames the sheets and removes the ones the flags make irrelevant. Failures are
    ''' returned through blnContinue and sErrorMsg, never thrown; the result is blnContinue.
    ''' </summary>
    Public Function gs_ProcessReport(ByRef lDataSet As DataSet, _
                                ByRef sIntercoDescription As String, _
                                ByRef sLocation As String, _
                                ByRef cboPeriod As FMerge_LookUp, _
                                ByRef bNoJournal As Boolean, _
                                ByRef bMultipleJournal As Boolean, _
                                ByRef bCompineError As Boolean, _
                                ByRef blnContinue As Boolean, ByRef sErrorMsg As String) As Boolean
        ' Excel is started when this line runs, before the Try, so every path that follows,
        ' including the Catch, ends the process through gf_KillExcelProcess.
        Dim xlApplication As New Microsoft.Office.Interop.Excel.Application
        Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim reportViewer As ReportViewer
        Dim sDataSetName As String
        Dim sRptName As String
        Dim sHour As String
        Dim xlSource As Microsoft.Office.Interop.Excel.Worksheet
        Dim sFullPath As String
        Dim xlWorkSheet1 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet2 As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlWorkSheet3 As Microsoft.Office.Interop.Excel.Worksheet
        Dim resultList As String
        Dim sHeaderTitle As String
        Dim sRptFullName As String
        Dim sFileName As String
        Dim sHeaderPeriod As String


        Try
            blnContinue = True

            resultList = ""
            sRptFullName = ""
            sHeaderPeriod = ""
            sHeaderTitle = ""
            sRptName = ""


            reportViewer = New ReportViewer
            sDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            ' CurrentPeriod is padded to two digits, so period 3 gives "03" and the file name
            ' becomes description_CurrentYear_03_ followed by today's date as yyyyMMdd.
            sHour = CurrentPeriod
            If sHour.Length = 1 Then
                sHour = "0" & sHour
            End If
            sFileName = sIntercoDescription & "_" & clsData.CurrentYear & "_" & sHour & "_" & Format(Now, "yyyyMMdd")

            ' The header combines a resource label with the end date of the chosen period,
            ' formatted as dd MMM yyyy.
            sHeaderPeriod = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(CInt(cboPeriod.Text("Fin_Period_Code")), "EndDate")), "dd MMM yyyy")
            sRptFullName = "AdvInterco_Unrealprof_ErrTrack.rdlc"
            sHeaderTitle = "ObreRix Advance Interco Associate Transation Error Tracking Report"
            sRptName = sFileName

            resultList = sIntercoDescription

            With lDataSet
                If .Tables.Count > 0 Then

                    '''''''''''''''''''''''''''''''''''
                    ''''''''''''' REPORTING ''''''''''''
                    '''''''''''''''''''''''''''''''''''

                    If CheckFolderExists(sLocation) Then
                        ' Exports only when the folder exists. The workbook is then opened from
                        ' sLocation\sRptName.xls, so a missing folder or file makes the Open fail,
                        ' and the Catch reports it through sErrorMsg.
                        pclsTrxAdvIntercoStockEntry.gf_ExecuteExcel(reportViewer, lDataSet, resultList, sDataSetName, sRptFullName, sRptName, resultList, sHeaderPeriod, sLocation)
                    End If

                    'Transaction Error list detail
                    ' open workbook
                    xlWorkBook = xlApplication.Workbooks.Open(sLocation & "\" & sRptName & ".xls")
                    ' The first sheet is renamed ErrorList. Each of the six row inserts below
                    ' pushes the exported content down one row, so after them the data starts at
                    ' row 7 under the title, "Error List", the period, a blank row, "Type of Error
                    ' Found:" and another blank row.
                    xlSource = xlWorkBook.Sheets("Sheet1")
                    xlSource.Name = "ErrorList"

                    xlSource.Range("A1").EntireRow.Insert()
                    xlSource.Range("A1").EntireRow.WrapText = False
                    xlSource.Cells(1, 1) = sHeaderTitle
                    xlSource.Cells(1, 1).Font.Bold = True

                    xlSource.Range("A2").EntireRow.Insert()
                    xlSource.Range("A2").EntireRow.WrapText = False
                    xlSource.Cells(2, 1) = "Error List"
                    xlSource.Cells(2, 1).Font.Bold = True

                    xlSource.Range("A3").EntireRow.Insert()
                    xlSource.Range("A3").EntireRow.WrapText = False
                    xlSource.Cells(3, 1) = sHeaderPeriod

                    xlSource.Range("A4").EntireRow.Insert()
                    xlSource.Range("A4").EntireRow.WrapText = False

                    xlSource.Range("A5").EntireRow.Insert()
                    xlSource.Range("A5").EntireRow.WrapText = False
                    xlSource.Cells(5, 1) = "Type of Error Found:"

                    xlSource.Range("A6").EntireRow.Insert()
                    xlSource.Range("A6").EntireRow.WrapText = False

                    'Multiple Journal Check
                    xlWorkSheet2 = xlWorkBook.Sheets("Sheet2")
                    ' The second and third sheets lose their first exported row and are renamed
                    ' MultipleJrList and JrVariance.
                    xlWorkSheet2.Range("A1", "A1").EntireRow.Delete()
                    xlWorkSheet2.Name = "MultipleJrList"

                    'Journal Variance
                    xlWorkSheet3 = xlWorkBook.Sheets("Sheet3")
                    xlWorkSheet3.Range("A1", "A1").EntireRow.Delete()
                    xlWorkSheet3.Name = "JrVariance"

                    xlApplication.Visible = False

                    ' If formatting fails, the Excel process is ended here and execution resumes
                    ' after this inner block.
                    Try
                        ' formatting excel
                        For Each xlWorkSheet1 In xlWorkBook.Worksheets
                            xlWorkSheet1.Activate()
                            xlApplication.ActiveWindow.DisplayGridlines = True
                            ' Unmerging and unwrapping a fixed range, A1 to J10000, on every sheet
                            ' flattens the cell layout produced by the export.
                            xlWorkSheet1.Range("A1", "J10000").UnMerge()
                            xlWorkSheet1.Range("A1", "J10000").WrapText = False
                        Next
                    Catch Excep As Exception
                        gf_KillExcelProcess(xlApplication, xlWorkBook)

                        Exit Try
                    End Try

                    'delete empty sheet
                    If bCompineError = True Then
                        xlApplication.DisplayAlerts = False
                        xlWorkSheet2.Delete()
                    End If
                    If bMultipleJournal = True Then
                        xlApplication.DisplayAlerts = False
                        xlWorkSheet3.Delete()
                    End If

                    If bNoJournal = True Then
                        xlApplication.DisplayAlerts = False
                        xlWorkSheet2.Delete()
                        xlWorkSheet3.Delete()
                    End If

                    ' Selecting the first remaining sheet makes the saved workbook open on it.
                    xlWorkSheet1 = xlWorkBook.Sheets(1)
                    xlWorkSheet1.Select()


                    xlApplication.DisplayAlerts = False

                    sFullPath = xlWorkBook.Path


                    ' A workbook whose path contains "http" is saved in place; any other path is
                    ' saved again under the same folder and file name.
                    If Not sFullPath.Contains("http") Then
                        xlWorkBook.SaveAs(sLocation & "\" & sRptName & ".xls", True)
                    Else
                        xlWorkBook.Save()
                    End If

                    xlApplication.DisplayAlerts = True

                    ' Ends the Excel process once the workbook has been saved.
                    gf_KillExcelProcess(xlApplication, xlWorkBook)
                End If
            End With
        Catch ex As Exception
            ' Replaces the file-in-use message with a shorter one for the screen, then clears
            ' blnContinue and ends Excel so no process is left running.
            sErrorMsg = ex.Message
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If

            blnContinue = False
            xlApplication.DisplayAlerts = False
            gf_KillExcelProcess(xlApplication, xlWorkBook)
        End Try
        Return blnContinue
    End Function

End Class
