' Keeps named default batches for advance interco error tracking and runs the tracking for the
' selected rows. gf_IntializeForm must run first, because every other method reaches grid cells by
' column name, and gf_DatagridLookupColumn also relies on columns 3 and 4 being the entity
' lookups. Entity choices live in each cell's Tag as "code|No" for an entity or "code|Yes" for an
' entity reference; the lookup, save and reload methods all build or split that form. Saving
' deletes and rewrites the batch inside one transaction, and gf_RetrieveRecord reads it back into
' the same grid. For each run, gs_ProcessData must come before gs_ProcessReport, because it names
' the four returned tables, reads the flags and drops the "Result" table, leaving three tables for
' the Excel report.
Option Explicit On
Imports FMergeBusiness
Imports DrateTix
Imports MelbeTor
Imports RalviRel
Imports FMergeControl
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Math
Imports Microsoft.Reporting.WinForms
Imports System.IO

''' <summary>
''' The parameterless overrides required by clsData return their default values; the screen's work
''' is done by the overloads below, which take the form's controls by reference.
''' </summary>
Public Class clsBatchAdvIntercoUnrealProfErrorTrack
    Inherits clsData
    ''' <summary>
    ''' Copied from clsData.TransactionYearType during initialization and shown in the period label.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used only by gs_ProcessReport to look up the end date of the chosen period for the report
    ''' caption.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Its gf_ExecuteExcel renders the report data set into an .xls file, which gs_ProcessReport
    ''' then reopens and reshapes.
    ''' </summary>
    Dim pclsTrxAdvIntercoStockEntry As New clsTrxAdvIntercoStockEntry

    Public Overrides Function gf_IntializeForm() As Boolean
        'NOT USE
    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        'NOT USE
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        'NOT USE
    End Function

    Public Overrides Function gf_Validate() As Boolean
        'NOT USE
    End Function

    Public Overrides Function gf_DeleteRecord() As Boolean
        'NOT USE
    End Function

    ''' <summary>
    ''' Rebuilds the grid with eight columns at fixed indexes and loads one row per elimination code
    ''' of the group. It then points the batch lookup at the saved batch names and fills the period
    ''' lookup. Later methods find cells by the names given here, so renaming a column breaks them.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As FMerge_LookUp, ByRef cboBatch As FMerge_LookUp, ByRef dgvSummary As FMerge_DataGridViewEntry, ByRef lblPeriod As Label) As Boolean
        Dim dsTemp As New DataSet
        Dim strSQL, sFilterExpression As String
        Dim iLoop As Integer
        Dim iCount As Integer

        Try

            pgTransactionYearType = clsData.TransactionYearType

            dsTemp = New DataSet
            With dgvSummary
                ' Clearing both rows and columns lets a second call rebuild the grid instead of
                ' adding duplicate columns.
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).Name = "Fin_AdvInterco_Code"
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Transaction"
                .Columns(1).Name = "Fin_Interco_Description"
                .Columns(1).Width = 120
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewCheckBoxColumn())
                .Columns(2).HeaderText = "All Entity"
                ' Widths scale with the header length: "All Entity" is 10 characters × 15 = 150,
                ' "Entity 1" is 8 × 25 = 200, "Progress" 8 × 16 = 128, "Status" 6 × 21 = 126 and
                ' "Select" 6 × 10 = 60.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 15
                .Columns(2).Name = "AllEntity"
                .Columns(2).ReadOnly = False

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Entity 1"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 25
                ' This Tag is handed to AddLookupData as the key field, and it matches the column
                ' alias produced by the query in gf_DatagridLookupColumn.
                .Columns(3).Tag = "Fin_Entity_Main_Code"
                .Columns(3).Name = "EntityI"
                ' The entity columns start locked and beige; gf_RetrieveRecord unlocks the cells
                ' of each row whose saved batch row is not "all entity".
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Entity 2"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 25
                .Columns(4).Tag = "Fin_Entity_Main_Code"
                .Columns(4).Name = "EntityII"
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(5, New FMerge_DataGridViewEntry.ProgressColumn())
                .Columns(5).HeaderText = "Progress"
                .Columns(5).Name = "Progress"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 16
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_TextBox())
                .Columns(6).HeaderText = "Status"
                .Columns(6).Name = "Status"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 21
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New DataGridViewCheckBoxColumn())
                .Columns(7).HeaderText = "Select"
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 10
                .Columns(7).Name = "Select"
                .Columns(7).ReadOnly = False
                For iCount = 0 To .Rows.Count - 1
                    .Rows(iCount).Cells("AllEntity").Value = True
                Next
            End With
            dgvSummary.RowHeadersVisible = False

            ' Each elimination code of the current group becomes one grid row, sorted by
            ' description.
            strSQL = "SELECT Fin_AdvInterco_Code, Fin_Interco_Description " & _
                     "FROM M_AdvInterco_Elimination_Main WITH (NOLOCK) " & _
                     "WHERE Groupcode = '" & GroupId & "' " & _
                     "ORDER BY Fin_Interco_Description"

            dsTemp = clsConnection.gf_ExecuteDataset(strSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoop = 0 To .Rows.Count - 1
                                ' Row iLoop is the row just added, because the grid was emptied
                                ' above. Every loaded row starts with AllEntity checked, so it
                                ' means "all entities" until it is unchecked.
                                dgvSummary.Rows.Add()
                                dgvSummary.Rows(iLoop).Cells("Fin_AdvInterco_Code").Value = .Rows(iLoop).Item("Fin_AdvInterco_Code")
                                dgvSummary.Rows(iLoop).Cells("Fin_Interco_Description").Value = .Rows(iLoop).Item("Fin_Interco_Description")
                                dgvSummary.Rows(iLoop).Cells("AllEntity").Value = True
                            Next
                        End If
                    End With
                End If
            End With

            ' The batch lookup lists the batch names saved for this group. Its returned text is
            ' the name that gf_RetrieveRecord and gf_SaveRecord pass to the stored procedures.
            With cboBatch
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT BatchName AS Description FROM Trx_AdvInterCo_UP_ET_Default_Main WITH (NOLOCK) "

                .WhereClause = "WHERE GroupCode='" & GroupId & "' "
                .ReturnValue = "Description"
                .AllowTextValidating = False
            End With
            lblPeriod.Text = pgTransactionYearType
            ' gs_ProcessData and gs_ProcessReport later read the "Fin_Period_Code" of the period
            ' chosen here.
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod)

        Catch ex As Exception
            ' Errors are reported through gclsError and are not rethrown, so the form stays open
            ' with whatever was built so far.
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Acts only when column 3 (Entity 1) or column 4 (Entity 2) is clicked. It builds the lookup
    ''' list from both entities and entity references, limits it to the keys listed in the
    ''' elimination detail of that row's code, and leaves out whatever the other entity column
    ''' already holds. Other columns fall through the Select Case and do nothing.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByVal iClickRow As Integer)
        Dim strEntity, strColumnName, stSQL, sFilter, sDataSourceName, stColumn As String

        Try
            strEntity = ""
            sFilter = ""

            Select Case iClickColumn
                Case 3, 4

                    'Entity I, Entity II
                    ps_RetrieveEntityRecord(dgvDetails, iClickRow, strEntity)

                    ' Both halves of the union are aliased to Fin_Entity_Main_Code, which lets the
                    ' filter and the column Tag use one key name. The "|No" and "|Yes" suffix
                    ' keeps an entity and a reference that share a number apart.
                    stSQL = ";WITH tblTemp(Fin_Entity_Main_Code, Description) AS   " & _
                            "( " & _
                            "      SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|No' , Description FROM M_Entity_Main WITH (NOLOCK) " & _
                            "      WHERE Group_Code='" & GroupId & "' " & _
                            "      UNION ALL " & _
                            "      SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|Yes', Description FROM M_EntityReference WITH (NOLOCK) " & _
                            "      WHERE GroupCode = '" & GroupId & "' " & _
                            "  ) SELECT * FROM tblTemp "

                    ' strEntity ends with a comma, and the literal '0' closes the IN list. For
                    ' example, detail keys 12 (entity) and 7 (reference) give IN
                    ' ('12|No','7|Yes','0'). Every key contains "|", so '0' matches nothing. When
                    ' the detail has no rows, the list is just ('0') and the lookup shows no
                    ' entities.
                    If iClickColumn = 3 Then

                        If clsExtended.IsDBStrNull(dgvDetails.Rows(iClickRow).Cells("EntityII").Value) = "" Then
                            sFilter = "WHERE Fin_Entity_Main_Code IN (" & strEntity & "'0')"
                        Else
                            ' Excluding the Entity 2 Tag stops the same entity from being chosen
                            ' for both columns of one row. The Entity 2 branch below does the same
                            ' the other way round.
                            sFilter = "WHERE Fin_Entity_Main_Code IN (" & strEntity & _
                                      "'0') AND Fin_Entity_Main_Code NOT IN ('" & dgvDetails.Rows(iClickRow).Cells("EntityII").Tag & "', '0')"
                        End If

                    Else

                        If clsExtended.IsDBStrNull(dgvDetails.Rows(iClickRow).Cells("EntityI").Value) = "" Then
                            sFilter = "WHERE Fin_Entity_Main_Code IN (" & strEntity & "'0')"
                        Else
                            sFilter = "WHERE Fin_Entity_Main_Code IN (" & strEntity & _
                                      "'0') AND Fin_Entity_Main_Code NOT IN ('" & dgvDetails.Rows(iClickRow).Cells("EntityI").Tag & "', '0') "
                        End If

                    End If

                    ' The ORDER BY goes after the WHERE, so it is appended to the filter rather
                    ' than to the CTE query.
                    sFilter = sFilter & " ORDER BY Description"

                    stColumn = "Description"

                    ' Lists the display column "Description" and stores the "code|flag" key as the
                    ' cell Tag under the column's Tag name.
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, clsConnection.strConnection, stSQL, sFilter, stColumn, , "ObreRix", "M_Entity")

            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Appends each entity key from the elimination detail of the clicked row's code to sObjReturn,
    ''' each one quoted and followed by a comma. In every detail row, a nonzero EntityReferenceCode
    ''' wins over EntityCode. For example, reference 7 gives '7|Yes', and a null or 0 reference with
    ''' EntityCode 12 gives '12|No'.
    ''' </summary>
    Private Function ps_RetrieveEntityRecord(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iClickRow As Integer, ByRef sObjReturn As String) As Boolean
        Dim dsTemp As DataSet
        Dim sSQL As String
        Dim iCount As Integer

        Try
            dsTemp = New DataSet
            sSQL = ";WITH tblTemp(EntityCode, EnReference) AS " & _
                   "    ( " & _
                   "        SELECT CASE WHEN ISNULL(EntityReferenceCode,0) <> 0 THEN EntityReferenceCode ELSE EntityCode END, " & _
                   "               CASE WHEN ISNULL(EntityReferenceCode,0) <> 0 THEN 'Yes' ELSE 'No' END " & _
                   "        FROM M_AdvInterco_Elimination_Detail A WITH (NOLOCK) " & _
                   "        WHERE Fin_AdvInterco_Code = '" & dgvDetails.Rows(iClickRow).Cells("Fin_AdvInterco_Code").Value & "' " & _
                   "    ) " & _
                   "SELECT CAST(EntityCode AS NVARCHAR) + '|' + EnReference AS EntityCode FROM tblTemp"

            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCount = 0 To .Rows.Count - 1
                                With .Rows(iCount)
                                    ' The method appends and never resets, so the caller must pass
                                    ' an empty string. A key repeated in the detail is simply
                                    ' listed twice in the IN clause.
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
    ''' Runs its checks in a fixed order and stops at the first failure, marking the control in
    ''' ErrorProvider and returning False. The batch name is checked only when saving, the location
    ''' always, and the period only when not saving. Then at least one row must be selected, and
    ''' every selected row with "All Entity" unchecked needs an Entity 1. Entity 2 is optional.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboBatch As FMerge_LookUp, _
                                ByRef txtLocation As FMerge_TextBox, ByRef cboPeriod As FMerge_LookUp, _
                                ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef bIsSave As Boolean) As Boolean
        Dim i, j As Integer

        Try

            gf_Validate = True
            Dim iSelectCnt As Integer = 0
            ' Clears markers left by the previous call, so only errors from this pass are shown.
            ErrorProvider.Clear()

            If bIsSave = True Then

                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    Return False
                ElseIf cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    Return False
                End If

            End If

            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                Return False
            End If

            If Not bIsSave Then
                If cboPeriod.Text = "" Then
                    ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                    Return False
                End If
            End If

            'SELECT GRID
            With dgvDetails
                ' The loop stops at the first selected row, so iSelectCnt here can only be 0 or 1.
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value Then
                            iSelectCnt += 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If iSelectCnt = 0 Then
                ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("SelectRecordProceed"))
                Return False
            End If

            'ENTITY I
            iSelectCnt = 0

            With dgvDetails
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Every row has its error text reset, including unselected ones, and the
                        ' loop does not stop early. As a result, all offending rows are marked at
                        ' once.
                        .Rows(i).Cells("EntityI").ErrorText = ""

                        If .Rows(i).Cells("Select").Value Then
                            If .Rows(i).Cells("AllEntity").Value = False Then
                                ' Entity 1 is judged by its Tag, the stored key, not by the text
                                ' shown in the cell.
                                If clsExtended.IsDBStrNull(.Rows(i).Cells("EntityI").Tag) = "" Then
                                    .Rows(i).Cells("EntityI").ErrorText = clsError.resourcesError.GetString("InvalidcboEntity")
                                    iSelectCnt += 1
                                End If
                            End If
                        End If

                    Next
                End If
            End With

            If iSelectCnt <> 0 Then
                ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("InvalidcboEntity"))
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes the grid as a named default batch in one transaction. It logs a "Delete" audit if the
    ''' name exists and always runs the delete procedure. If any row is selected, it logs an
    ''' "Insert" audit, inserts the main row and then adds one detail row per selected grid row.
    ''' With nothing selected, only the deletion is committed, so the batch is removed.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                  ByRef txtLocation As FMerge_TextBox, _
                                  ByRef strBatchName As String, ByRef sFormName As String) As Boolean

        Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim prmDefaultDirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
        Dim prmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
        Dim prmLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
        Dim prmReturnCode As New SqlParameter("@Fin_AdvInterco_UP_ETrack_ReturnCode", SqlDbType.Int)
        Dim prmAllEntity As SqlParameter
        Dim prmEntityCode1 As SqlParameter
        Dim prmEntityCode2 As SqlParameter
        Dim prmEntity1IsReference As SqlParameter
        Dim prmEntity2IsReference As SqlParameter
        Dim prmAdvIntercoCode As SqlParameter
        Dim prmBatchCode As SqlParameter

        Dim iSelect As Integer
        Dim sSP As String
        Dim i, j As Integer

        Try

            sSP = "Finproc_Trx_AdvInterCo_UP_ET_Default_Delete"
            ' The transaction starts before the first write, and every exit below either commits
            ' or rolls back.
            clsConnection.gf_BeginTrans()

            'Delete old Default record first
            prmGroupCode.Value = GroupId
            prmBatchName.Value = strBatchName

            ' The audit entry for the delete is written only when the batch already exists. The
            ' delete procedure itself runs either way.
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If clsExtended.gf_AuditTrialInsert(sFormName, , , , , strBatchName, , , , , , , , , "Delete") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If
            ' prmGroupCode and prmBatchName keep their values and are passed again to the main
            ' insert below.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, prmGroupCode, prmBatchName)

            iSelect = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            iSelect += 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If iSelect <> 0 Then

                If clsExtended.gf_AuditTrialInsert(sFormName, , , , , strBatchName, , , , , , , , , "Insert") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
                sSP = "Finproc_Trx_AdvInterCo_UP_ET_Default_MainInsert"
                prmDefaultDirectory.Value = Trim(txtLocation.Text)
                prmLoginId.Value = LoginId
                prmReturnCode.Direction = ParameterDirection.Output
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, prmGroupCode, prmDefaultDirectory, prmBatchName, prmLoginId, prmReturnCode)


                'INSERT 
                prmBatchCode = New SqlParameter("@Fin_AdvInterco_UP_ETrack_Batch_Code", SqlDbType.Int)

                prmAdvIntercoCode = New SqlParameter("@Fin_AdvInterco_Code", SqlDbType.Int)

                prmAllEntity = New SqlParameter("@AllEntity", SqlDbType.Bit)

                prmEntityCode1 = New SqlParameter("@EntityCode1", SqlDbType.Int)

                prmEntityCode2 = New SqlParameter("@EntityCode2", SqlDbType.Int)

                prmEntity1IsReference = New SqlParameter("@Entity1IsReference", SqlDbType.Bit)

                prmEntity2IsReference = New SqlParameter("@Entity2IsReference", SqlDbType.Bit)

                sSP = "Finproc_Trx_AdvInterCo_UP_ET_Default_DetailsInsert"
                prmBatchCode.Value = prmReturnCode.Value

                Dim strArrEntity1() As String
                Dim strArrEntity2() As String

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For j = 0 To .Rows.Count - 1
                            If .Rows(j).Cells("Select").Value = True Then

                                prmAdvIntercoCode.Value = .Rows(j).Cells("Fin_AdvInterco_Code").Value
                                prmAllEntity.Value = .Rows(j).Cells("AllEntity").Value
                                ' "All entity" rows are stored with codes 0 and both reference
                                ' flags False.
                                If .Rows(j).Cells("AllEntity").Value = True Then
                                    prmEntityCode1.Value = 0
                                    prmEntityCode2.Value = 0
                                    prmEntity1IsReference.Value = False
                                    prmEntity2IsReference.Value = False
                                Else
                                    ' A Tag of "12|No" splits into code 12 with reference False,
                                    ' and "7|Yes" gives code 7 with reference True. Any second
                                    ' part other than "No" is treated as a reference.
                                    strArrEntity1 = Split(Trim(.Rows(j).Cells("EntityI").Tag), "|")
                                    If strArrEntity1.Length > 0 Then
                                        prmEntityCode1.Value = strArrEntity1(0)

                                        If strArrEntity1(1) = "No" Then
                                            prmEntity1IsReference.Value = False
                                        Else
                                            prmEntity1IsReference.Value = True
                                        End If
                                    End If

                                    ' An empty Entity 2 is stored as code 0 with reference False;
                                    ' gf_RetrieveRecord reads EntityCode2 "0" back as blank.
                                    If clsExtended.IsDBStrNull(.Rows(j).Cells("EntityII").Tag) = "" Then
                                        prmEntityCode2.Value = 0
                                        prmEntity2IsReference.Value = False
                                    Else
                                        strArrEntity2 = Split(Trim(.Rows(j).Cells("EntityII").Tag), "|")
                                        If strArrEntity2.Length > 0 Then
                                            prmEntityCode2.Value = strArrEntity2(0)
                                            prmEntity2IsReference.Value = strArrEntity2(1)

                                            If strArrEntity2(1) = "No" Then
                                                prmEntity2IsReference.Value = False
                                            Else
                                                prmEntity2IsReference.Value = True
                                            End If
                                        End If
                                    End If

                                End If

                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, prmBatchCode, prmAdvIntercoCode, prmAllEntity, _
                                                                        prmEntityCode1, prmEntityCode2, _
                                                                        prmEntity1IsReference, prmEntity2IsReference)

                            End If
                        Next
                    End If
                End With

            End If

            'Commit Transaction
            clsConnection.gf_CommitTrans()
            Return True

        Catch ex As Exception
            ' Rolling back also undoes the delete at the start, so the previously saved batch
            ' stays as it was when any later step fails.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns 1 when the current group already has a batch with this name and 0 otherwise,
    ''' including when the query fails.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim dsTemp As DataSet
        Dim sSQL As String
        Dim isBatchExist As Integer
        Dim ExistsBatchName As String
        Try
            dsTemp = New DataSet
            gf_RetrieveDeleteRecord = 0

            ' Doubling single quotes keeps a name such as "Q1's run" inside the SQL literal as
            ' 'Q1''s run'.
            ExistsBatchName = sBatchName.Replace("'", "''")

            sSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_AdvInterCo_UP_ET_Default_Main WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & GroupId & "' AND BatchName = '" & ExistsBatchName & "'"

            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' COUNT(*) always yields one row, so any count above zero maps to 1.
                            isBatchExist = .Rows(0)("NoOfBatch")
                            If isBatchExist > 0 Then
                                gf_RetrieveDeleteRecord = 1
                            Else
                                gf_RetrieveDeleteRecord = 0
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0
        End Try

    End Function

    ''' <summary>
    ''' Reads the saved detail rows of the batch named in cboBatch. With bIsValidatedData set, it
    ''' only returns whether the batch has rows and changes nothing on the form. Otherwise it clears
    ''' the two check boxes, sets bBatchValidate to show whether rows were found, fills the matching
    ''' grid rows and hides every row the batch did not select.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, _
                                      ByRef txtLocation As FMerge_TextBox, ByRef chkAll As CheckBox, Optional ByRef bBatchValidate As Boolean = False, _
                                      Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Dim dsTemp As DataSet
        Dim dtData As DataTable
        Dim prmGroupCode As SqlParameter
        Dim prmBatchName As SqlParameter
        Dim sSP As String
        Dim iRowCout As Integer
        Dim rowsSelect() As DataRow
        Dim i, j As Integer

        Try

            prmGroupCode = New SqlParameter("@Group_Code", SqlDbType.Int)
            prmBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            sSP = "Finproc_Trx_AdvInterCo_UP_ET_Detail_Default_Select"

            prmGroupCode.Value = GroupId
            prmBatchName.Value = cboBatch.Text

            ' The result carries BatchName, DefaultDirectory, AllEntity, the entity codes, their
            ' descriptions and the reference flags, one row per saved elimination code; the loops
            ' below read all of these.
            dsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSP, prmGroupCode, prmBatchName)

            If bIsValidatedData Then
                With dsTemp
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

                With dsTemp
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            dtData = dsTemp.Tables(0)

                            If Not chkShowAll Is Nothing Then
                                chkShowAll.Checked = False
                            End If
                            chkAll.Checked = False
                            bBatchValidate = True
                        Else

                            ' bBatchValidate becomes False whenever the batch returned no rows,
                            ' which tells the caller that the name has nothing saved.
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

                'GENERATE GRID VALUE
                With dgvDetail
                    ' The grid must already hold the rows from gf_IntializeForm; this method only
                    ' updates them and never adds any.
                    If .Rows.Count > 0 Then
                        If dsTemp.Tables(0).Rows.Count > 0 Then
                            ' The batch text and location are replaced with the stored name and
                            ' directory from the first result row.
                            cboBatch.Text = dsTemp.Tables(0).Rows(0).Item("BatchName")
                            txtLocation.Text = Trim(clsExtended.IsDBStrNull(dsTemp.Tables(0).Rows(0).Item("DefaultDirectory")))

                            For i = 0 To .Rows.Count - 1
                                ' This builds a filter such as "Fin_AdvInterco_Code=15" for each
                                ' grid row. Only the first match is used, and grid rows with no
                                ' match are unselected.
                                rowsSelect = dsTemp.Tables(0).Select("Fin_AdvInterco_Code=" & .Rows(i).Cells("Fin_AdvInterco_Code").Value & "")

                                If rowsSelect.Length > 0 Then
                                    .Rows(i).Cells("Select").Value = True
                                    .Rows(i).Cells("AllEntity").Value = rowsSelect(0).Item("AllEntity")

                                    ' "All entity" rows clear and lock both entity cells. The
                                    ' other rows rebuild the "code|flag" Tag from the stored code
                                    ' and reference column, in the form gf_SaveRecord splits and
                                    ' gf_DatagridLookupColumn excludes.
                                    If rowsSelect(0).Item("AllEntity") = True Then
                                        .Rows(i).Cells("EntityI").Value = ""
                                        .Rows(i).Cells("EntityI").Tag = ""
                                        .Rows(i).Cells("EntityI").ReadOnly = True
                                        .Rows(i).Cells("EntityI").Style.BackColor = Color.Beige

                                        .Rows(i).Cells("EntityII").Value = ""
                                        .Rows(i).Cells("EntityII").Tag = ""
                                        .Rows(i).Cells("EntityII").ReadOnly = True
                                        .Rows(i).Cells("EntityII").Style.BackColor = Color.Beige
                                    Else
                                        'assume Entity1ID <> 0
                                        .Rows(i).Cells("EntityI").Value = rowsSelect(0).Item("EntityCode1Desc")
                                        .Rows(i).Cells("EntityI").Tag = rowsSelect(0).Item("EntityCode1") & "|" & rowsSelect(0).Item("En1IsReference")
                                        .Rows(i).Cells("EntityI").ReadOnly = False
                                        .Rows(i).Cells("EntityI").Style.BackColor = Color.White

                                        ' Code "0" stands for no second entity, the value
                                        ' gf_SaveRecord writes for a blank Entity 2.
                                        If rowsSelect(0).Item("EntityCode2") = "0" Then
                                            .Rows(i).Cells("EntityII").Value = ""
                                            .Rows(i).Cells("EntityII").Tag = ""
                                        Else
                                            .Rows(i).Cells("EntityII").Value = rowsSelect(0).Item("EntityCode2Desc")
                                            .Rows(i).Cells("EntityII").Tag = rowsSelect(0).Item("EntityCode2") & "|" & rowsSelect(0).Item("En2IsReference")
                                        End If

                                        .Rows(i).Cells("EntityII").ReadOnly = False
                                        .Rows(i).Cells("EntityII").Style.BackColor = Color.White
                                    End If

                                Else
                                    .Rows(i).Cells("Select").Value = False
                                End If
                            Next
                        End If
                    End If
                End With
            End If

            ' Rows are hidden only when the batch had data. Loading a name with nothing saved
            ' therefore leaves every grid row visible, and unselected rows stay in the grid, only
            ' hidden.
            With dsTemp
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        For j = 0 To dgvDetail.RowCount - 1
                            If dgvDetail.Rows(j).Cells("Select").Value = False Then
                                dgvDetail.Rows(j).Visible = False
                            Else
                                dgvDetail.Rows(j).Visible = True
                            End If
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Runs the tracking procedure for one elimination code, with its entity choices and the chosen
    ''' period as the end period. It returns the data set and the result flags through the ByRef
    ''' arguments. blnContinue turns False when the procedure does not return exactly four tables or
    ''' when anything throws. A flag whose RType is not returned keeps the value the caller passed
    ''' in.
    ''' </summary>
    Public Sub gs_ProcessData(ByRef sFinAdvIntercoCode As String, ByRef bIsAllEntity As Boolean, _
                              ByRef sEntityCode1 As String, ByRef sEntityCode2 As String, _
                              ByRef cboPeriod As FMerge_LookUp, ByRef lDataSet As DataSet, _
                              ByRef bNoJournal As Boolean, ByRef bMultipleJournal As Boolean, _
                              ByRef bCompineError As Boolean, ByRef bJEGroupDiff As Boolean, ByRef bJEAggregateOneDiff As Boolean, _
                              ByRef bNoError As Boolean, ByRef blnContinue As Boolean, ByRef bIsEntity1Reference As Boolean, _
                              ByRef bIsEntity2Reference As Boolean)
        Try

            Dim prmGroupCode As SqlParameter
            Dim prmFinAdvIntercoCode As SqlParameter
            Dim prmbIsAllEntity As SqlParameter
            Dim prmEntityCode1 As SqlParameter
            Dim prmEntityCode2 As SqlParameter
            Dim prmFin_To_Period As SqlParameter
            Dim prmEntity1IsReference As SqlParameter
            Dim prmEntity2IsReference As SqlParameter

            Dim i As Integer

            blnContinue = True

            'Pass value parameter
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmFinAdvIntercoCode = New SqlParameter("@FinAdvIntercoCode", SqlDbType.Int)
            prmbIsAllEntity = New SqlParameter("@bIsAllEntity", SqlDbType.Bit)
            prmEntityCode1 = New SqlParameter("@EntityCode1", SqlDbType.Int)
            prmEntityCode2 = New SqlParameter("@EntityCode2", SqlDbType.Int)
            prmFin_To_Period = New SqlParameter("@Fin_To_Period", SqlDbType.Int)
            prmEntity1IsReference = New SqlParameter("@Entity1IsReference", SqlDbType.Bit)
            prmEntity2IsReference = New SqlParameter("@Entity2IsReference", SqlDbType.Bit)

            prmGroupCode.Value = GroupId
            prmFinAdvIntercoCode.Value = sFinAdvIntercoCode
            prmbIsAllEntity.Value = bIsAllEntity
            prmEntityCode1.Value = sEntityCode1
            prmEntityCode2.Value = sEntityCode2
            ' The period code of the selected lookup entry is sent as the end period of the run.
            prmFin_To_Period.Value = cboPeriod.Text("Fin_Period_Code")
            prmEntity1IsReference.Value = bIsEntity1Reference
            prmEntity2IsReference.Value = bIsEntity2Reference

            'Execute the store procedure based on the condition
            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                         "Movement_AdvInterco_UnrealProf_ErrorTracking_Batch", _
                                         prmGroupCode, _
                                         prmFinAdvIntercoCode, _
                                         prmbIsAllEntity, _
                                         prmEntityCode1, _
                                         prmEntityCode2, _
                                         prmFin_To_Period, _
                                         prmEntity1IsReference, _
                                         prmEntity2IsReference)


            With lDataSet
                If .Tables.Count > 0 Then
                    ' Tables are named by position, so the procedure must return them in the order
                    ' Summary, Multiple, Single, Result.
                    If .Tables.Count = 4 Then
                        For i = 0 To lDataSet.Tables.Count - 1
                            If i = 0 Then lDataSet.Tables(i).TableName = "Summary"
                            If i = 1 Then lDataSet.Tables(i).TableName = "Multiple"
                            If i = 2 Then lDataSet.Tables(i).TableName = "Single"
                            If i = 3 Then lDataSet.Tables(i).TableName = "Result"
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

            'Assign parameters value
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("Result"))
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' Each row of the "Result" table pairs an RType name with a value
                                ' that is copied into the matching ByRef flag. Unknown RType names
                                ' are ignored.
                                Select Case .Rows(i).Item("RType")
                                    Case "bNoJournal"
                                        bNoJournal = .Rows(i).Item("Result")
                                    Case "bMultipleJournal"
                                        bMultipleJournal = .Rows(i).Item("Result")
                                    Case "bCompineError"
                                        bCompineError = .Rows(i).Item("Result")
                                    Case "bJEGroupDiff"
                                        bJEGroupDiff = .Rows(i).Item("Result")
                                    Case "bJEAggregateOneDiff"
                                        bJEAggregateOneDiff = .Rows(i).Item("Result")
                                    Case "bNoError"
                                        bNoError = .Rows(i).Item("Result")
                                End Select
                            Next i
                        End If
                    End With

                End If
            End With

            With lDataSet
                ' The "Result" table is removed only after its flags are read, leaving the three
                ' report tables for gs_ProcessReport.
                .Tables.Remove(.Tables(.Tables.IndexOf("Result")))
            End With
        Catch ex As Exception
            ' A failure sets only blnContinue; no message is shown, so the caller has to check it.
            blnContinue = False
        End Try

    End Sub

    ''' <summary>
    ''' Renders the data set to an .xls file in sLocation and then reopens it in Excel. There it
    ''' adds a six-row heading to the first sheet, trims and renames the other two, flattens merged
    ''' cells and deletes sheets according to the flags before saving. On failure, sErrorMsg holds
    ''' the reason and blnContinue is False.
    ''' </summary>
    Public Sub gs_ProcessReport(ByRef lDataSet As DataSet, ByRef sIntercoDescription As String, _
                                ByRef sLocation As String, ByRef cboPeriod As FMerge_LookUp, _
                                ByRef bNoJournal As Boolean, ByRef bMultipleJournal As Boolean, _
                                ByRef bCompineError As Boolean, _
                                ByRef blnContinue As Boolean, ByRef sErrorMsg As String)

        Dim oXls As New Excel.Application
        Dim oWB As Excel.Workbook
        Dim oWSErrList, oWSMultipleJrList, oWSJrVariance As Excel.Worksheet
        Dim lReportViewer As ReportViewer
        Dim sTemplateFileName, sReportFileName, sTitle, sAgingPeriod, sSaveFileName, sReportName As String
        Dim sDSN_Name, sPeriod As String

        Try

            blnContinue = True
            sReportName = ""
            sTemplateFileName = ""
            sAgingPeriod = ""
            sTitle = ""
            sSaveFileName = ""

            lReportViewer = New ReportViewer
            sDSN_Name = "DS_Temp_Rpt_QuanliyingSummary"
            sPeriod = clsData.CurrentPeriod
            ' A one-digit period is padded, so period 3 gives "03". The file name then reads
            ' description, year, padded period and today's date in yyyyMMdd, for example
            ' "X_<year>_03_<yyyyMMdd>".
            If sPeriod.Length = 1 Then sPeriod = "0" & sPeriod
            sReportFileName = sIntercoDescription & "_" & clsData.CurrentYear & "_" & sPeriod & "_" & Format(Now(), "yyyyMMdd")

            ' The caption is the resource text followed by the end date of the chosen period,
            ' formatted like "31 Mar ..." through the "dd MMM yyyy" pattern.
            sAgingPeriod = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(CInt(cboPeriod.Text("Fin_Period_Code")), "EndDate")), "dd MMM yyyy")

            sTemplateFileName = "AdvInterco_Unrealprof_ErrTrack.rdlc"

            sTitle = "ObreRix Advance Interco Transation Error Tracking Report"

            sSaveFileName = sReportFileName

            sReportName = sIntercoDescription

            If lDataSet.Tables.Count > 0 Then
                ' The report is rendered only when the target folder exists. Both the open and the
                ' save below use the same folder and file name.
                If clsExtended.CheckFolderExists(sLocation) Then
                    pclsTrxAdvIntercoStockEntry.gf_ExecuteExcel(lReportViewer, lDataSet, _
                                                                sReportName, sDSN_Name, sTemplateFileName, sSaveFileName, _
                                                                sReportName, sAgingPeriod, sLocation)
                End If

                'This part is to modify the existing excel in the column width and wraptext
                oWB = oXls.Workbooks.Open(sLocation & "\" & sSaveFileName & ".xls", , , , , , , , , , , , , , )

                ' The code expects the rendered workbook to contain sheets named Sheet1, Sheet2
                ' and Sheet3; these are renamed ErrorList, MultipleJrList and JrVariance.
                oWSErrList = oWB.Sheets.Item("Sheet1")
                oWSErrList.Name = "ErrorList"

                With oWSErrList
                    ' Each insert pushes the rendered content down a row, so the six inserts move
                    ' it below six heading rows. These are the title, "Error List", the period
                    ' caption, a blank row, "Type of Error Found:" and another blank row.
                    .Range("A1").EntireRow.Insert()
                    .Range("A1").EntireRow.WrapText = False
                    .Cells(1, 1) = sTitle
                    .Cells(1, 1).Font.Bold = True

                    .Range("A2").EntireRow.Insert()
                    .Range("A2").EntireRow.WrapText = False
                    .Cells(2, 1) = "Error List"
                    .Cells(2, 1).Font.Bold = True

                    .Range("A3").EntireRow.Insert()
                    .Range("A3").EntireRow.WrapText = False
                    .Cells(3, 1) = sAgingPeriod

                    .Range("A4").EntireRow.Insert()
                    .Range("A4").EntireRow.WrapText = False

                    .Range("A5").EntireRow.Insert()
                    .Range("A5").EntireRow.WrapText = False
                    .Cells(5, 1) = "Type of Error Found:"

                    .Range("A6").EntireRow.Insert()
                    .Range("A6").EntireRow.WrapText = False
                End With

                oWSMultipleJrList = oWB.Sheets.Item("Sheet2")
                ' Removes the top row of the rendered content on the second and third sheets.
                oWSMultipleJrList.Range("A1", "A1").EntireRow.Delete()
                oWSMultipleJrList.Name = "MultipleJrList"

                oWSJrVariance = oWB.Sheets.Item("Sheet3")
                oWSJrVariance.Range("A1", "A1").EntireRow.Delete()
                oWSJrVariance.Name = "JrVariance"

                oXls.Visible = False

                Try
                    Dim oWorkSheet As Excel.Worksheet
                    For Each oWorkSheet In oWB.Worksheets
                        oWorkSheet.Activate()

                        oXls.ActiveWindow.DisplayGridlines = True
                        ' Only the block A1:J10000 is unmerged and unwrapped; cells outside those
                        ' ten columns and 10000 rows keep their rendered formatting.
                        oWorkSheet.Range("A1", "J10000").UnMerge()
                        oWorkSheet.Range("A1", "J10000").WrapText = False
                    Next
                Catch ex As Exception
                    ' A failure while formatting shuts Excel down through gf_KillExcelProcess and
                    ' does not rethrow here.
                    clsExtended.gf_KillExcelProcess(oXls, oWB)
                End Try


                'Remove the Multiple Journal
                If bCompineError Then
                    oXls.DisplayAlerts = False
                    oWSMultipleJrList.Delete()
                End If


                If bMultipleJournal Then
                    oXls.DisplayAlerts = False
                    oWSJrVariance.Delete()
                End If

                If bNoJournal Then
                    oXls.DisplayAlerts = False
                    oWSMultipleJrList.Delete()
                    oWSJrVariance.Delete()
                End If

                ' Selecting the first sheet makes the saved file open on ErrorList.
                oWSErrList = oWB.Sheets(1)
                oWSErrList.Select()

                oXls.DisplayAlerts = False

                Dim sPath As String
                sPath = oWB.Path
                ' A local path is saved over the same file with SaveAs, with alerts off so there
                ' is no overwrite prompt. When the workbook path is a web address, the file is
                ' saved in place.
                If sPath.Contains("http") = False Then
                    oWB.SaveAs(sLocation & "\" & sSaveFileName & ".xls", True, , , , , Excel.XlSaveAsAccessMode.xlNoChange)
                Else
                    'If accessed via http, oWB.Path returns a web address
                    oWB.Save()
                End If

                oXls.DisplayAlerts = True
                ' Shutting Excel down after saving releases the process and its lock on the file.
                clsExtended.gf_KillExcelProcess(oXls, oWB)

            End If

        Catch ex As Exception
            sErrorMsg = ex.Message

            ' The message for a file held by another process is replaced with a shorter one; every
            ' other exception message is passed on as it is.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            blnContinue = False
            oXls.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(oXls, oWB)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True as soon as any row has text in Entity 1 or Entity 2, or has Select checked.
    ''' Returns False for an empty grid, for a grid with no such row, or when an error occurs.
    ''' Hidden rows count the same as visible ones.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Dim iRow As Integer

        Try
            gf_ValidateCopy = False

            'No Entity and Select
            With dgvDetails
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        With .Rows(iRow)

                            If (clsExtended.IsDBStrNull(.Cells("EntityI").Value) <> "" _
                               Or clsExtended.IsDBStrNull(.Cells("EntityII").Value) <> "") _
                               Or .Cells("Select").Value = True Then
                                Return True
                            End If

                        End With
                    Next iRow
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateCopy = False
        End Try

    End Function

    ''' <summary>
    ''' Checks the "AdvInterCoRpt" rights of the user's group: save rights when blnIsSave is True
    ''' and delete rights otherwise. Any error gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try

            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("AdvInterCoRpt", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("AdvInterCoRpt", clsData.UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Checks the process rights of the user's group on "AdvInterCoRpt"; any error gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try

            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("AdvInterCoRpt", clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function
End Class
